/*
 * Binds the refgrid table's columns to public fields through attributes; beyond those
 * declarations, the class only has empty hook overrides and a constructor that forwards
 * QueryParams to the RelationalMapping base.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("refgrid")]
    [Revision("1.0.0.0")]
    public class refgrid : RelationalMapping
    {
        /// <summary>
        /// rowid is the only field marked PrimaryKey here; like every NotNull field in this class
        /// it is still int?, so the C# type allows null and only the attribute records the column
        /// rule.
        /// </summary>
        [Field("rowid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? rowid;

        [Field("col_id"), SqlType("int", -1), NotNull]
        public int? col_id;

        [Field("csize"), SqlType("int", -1)]
        public int? csize;

        [Field("grid_ref"), SqlType("int", -1), NotNull]
        public int? grid_ref;

        [Field("link"), SqlType("varchar", 1)]
        public string link;

        [Field("link_col_id"), SqlType("int", -1)]
        public int? link_col_id;

        [Field("link_disp_col_id"), SqlType("int", -1)]
        public int? link_disp_col_id;

        [Field("link_tab_linkid"), SqlType("int", -1)]
        public int? link_tab_linkid;

        /// <summary>
        /// slabel allows up to 30 characters, while the other label columns of this class allow 20,
        /// so a 25-character label fits here but not in slabelchinese, slabelspanish or slabelrv.
        /// </summary>
        [Field("slabel"), SqlType("varchar", 30)]
        public string slabel;

        [Field("sort"), SqlType("varchar", 1)]
        public string sort;

        [Field("sortsearch"), SqlType("varchar", 1)]
        public string sortsearch;

        [Field("sumfield"), SqlType("varchar", 1)]
        public string sumfield;

        [Field("tab_linkid"), SqlType("int", -1), NotNull]
        public int? tab_linkid;

        [Field("display"), SqlType("varchar", 1)]
        public string display;

        [Field("slabelchinese"), SqlType("varchar", 20)]
        public string slabelchinese;

        [Field("slabelspanish"), SqlType("varchar", 20)]
        public string slabelspanish;

        [Field("disablehyperlink"), SqlType("varchar", 1)]
        public string disablehyperlink;

        [Field("slabelrv"), SqlType("varchar", 20)]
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

        public refgrid(QueryParams q)
            : base(q)
        {

        }
    }
}
