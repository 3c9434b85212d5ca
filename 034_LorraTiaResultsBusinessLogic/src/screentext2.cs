/*
 * Maps the screentext2 table, keyed by rowid, with every column of screentext plus three nullable
 * bit columns: valrorix, wam and isreport. Its overrides are empty, and the constructor only
 * forwards QueryParams to the base.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("screentext2")]
    public class screentext2 : RelationalMapping
    {
        /// <summary>
        /// This is the same required, int?-typed key as in screentext.
        /// </summary>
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
        /// <summary>
        /// Each of valrorix, wam and isreport is a bool?, so it can be true, false or null. Code
        /// testing them has to decide how null counts, because a null is neither true nor false.
        /// </summary>
        [Field("valrorix"), SqlType("bit", -1)]
        public bool? valrorix;
        [Field("wam"), SqlType("bit", -1)]
        public bool? wam;
        [Field("isreport"), SqlType("bit", -1)]
        public bool? isreport;
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public screentext2 (QueryParams q)
            : base(q)
        {
        }
    }
}
