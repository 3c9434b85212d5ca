/*
 * Maps each column of the refgridsfields table to a public field through attributes, with empty
 * hook overrides and a constructor that only forwards QueryParams to the RelationalMapping base.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("refgridsfields")]
    [Revision("1.0.0.0")]
    public class refgridsfields : RelationalMapping
    {
        /// <summary>
        /// child_col_id is the only PrimaryKey here; column_ref, grid_id and tab_linkid are also
        /// NotNull but, being int?, can still hold null in the object until set.
        /// </summary>
        [Field("child_col_id"), SqlType("int", -1), PrimaryKey, NotNull]
        public int? child_col_id;

        [Field("column_ref"), SqlType("int", -1), NotNull]
        public int? column_ref;

        [Field("csize"), SqlType("int", -1)]
        public int? csize;

        [Field("grid_id"), SqlType("int", -1), NotNull]
        public int? grid_id;

        [Field("link"), SqlType("varchar", 1)]
        public string link;

        [Field("link_col_id"), SqlType("int", -1)]
        public int? link_col_id;

        [Field("link_disp_col_id"), SqlType("int", -1)]
        public int? link_disp_col_id;

        [Field("link_tab_linkid"), SqlType("int", -1)]
        public int? link_tab_linkid;

        /// <summary>
        /// Label lengths are reversed from refgrid: slabel allows 20 characters and the three
        /// translated labels allow 40, so a 30-character Spanish label fits slabelspanish but not
        /// slabel.
        /// </summary>
        [Field("slabel"), SqlType("varchar", 20)]
        public string slabel;

        [Field("sort"), SqlType("varchar", 1)]
        public string sort;

        [Field("sumfield"), SqlType("varchar", 1)]
        public string sumfield;

        [Field("tab_linkid"), SqlType("int", -1), NotNull]
        public int? tab_linkid;

        [Field("slabelchinese"), SqlType("varchar", 40)]
        public string slabelchinese;

        [Field("slabelspanish"), SqlType("varchar", 40)]
        public string slabelspanish;

        [Field("weblink"), SqlType("varchar", 1)]
        public string weblink;

        [Field("slabelrv"), SqlType("varchar", 40)]
        public string slabelrv;


        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public refgridsfields(QueryParams q)
            : base(q)
        {

        }
    }
}
