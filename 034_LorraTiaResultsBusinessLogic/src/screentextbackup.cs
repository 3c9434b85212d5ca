/*
 * Maps the screentextbackup table with exactly the columns that screentext declares, keyed by
 * rowid. The two classes are separate declarations, so changing a column in one leaves the other
 * as it was. Its overrides are empty.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("screentextbackup")]
    public class screentextbackup : RelationalMapping
    {
        [Field("rowid"), SqlType("int", -1)]
        [NotNull]
        [PrimaryKey]
        public int? rowid;
        [Field("section1"), SqlType("varchar", 255)]
        public string section1;
        [Field("subsection"), SqlType("varchar", 255)]
        public string subsection;
        [Field("menuorder"), SqlType("int", -1)]
        public int? menuorder;
        [Field("textorder"), SqlType("int", -1)]
        public int? textorder;
        /// <summary>
        /// screenlink, submenu, pictureurl and target each allow 255 characters, the same limit
        /// they have in screentext.
        /// </summary>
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

        public screentextbackup (QueryParams q)
            : base(q)
        {
        }
    }
}
