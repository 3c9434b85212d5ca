/*
 * Maps the screentext table: a required int rowid key, varchar columns of up to 255 characters and
 * three nullable ints. screentext2 and screentextbackup declare the same columns, with screentext2
 * adding three bit columns. None of the three classes adds logic to the base.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("screentext")]
    public class screentext : RelationalMapping
    {
        /// <summary>
        /// rowid is both key and NotNull, yet it is typed int?, so an object not yet saved can
        /// still hold null.
        /// </summary>
        [Field("rowid"), SqlType("int", -1)]
        [NotNull]
        [PrimaryKey]
        public int? rowid;
        [Field("section1"), SqlType("varchar", 255)]
        public string section1;
        [Field("subsection"), SqlType("varchar", 255)]
        public string subsection;
        /// <summary>
        /// menuorder and textorder are nullable, so a row without them carries null rather than a
        /// position of zero.
        /// </summary>
        [Field("menuorder"), SqlType("int", -1)]
        public int? menuorder;
        [Field("textorder"), SqlType("int", -1)]
        public int? textorder;
        [Field("screenlink"), SqlType("varchar", 255)]
        public string screenlink;
        [Field("submenu"), SqlType("varchar", 255)]
        public string submenu;
        [Field("pictureurl"), SqlType("varchar", 255)]
        public string pictureurl;
        [Field("target"), SqlType("varchar", 255)]
        public string target;
        [Field("english"), SqlType("varchar", 255)]
        public string english;
        [Field("field6"), SqlType("int", -1)]
        public int? field6;
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public screentext (QueryParams q)
            : base(q)
        {
        }
    }
}
