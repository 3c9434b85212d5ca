/*
 * Maps refcombo rows onto fields. col_id is the PrimaryKey, and five further int columns are
 * NotNull. The compute and validate overrides have empty bodies, so nothing is derived or checked
 * here.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("refcombo")]
    public class refcombo : RelationalMapping
    {
        /// <summary>
        /// The sole PrimaryKey; like refcolumn.col_id it is an int and NotNull.
        /// </summary>
        [Field("col_id")]
        [SqlType("int", -1)]
        [NotNull]
        [PrimaryKey]
        public int? col_id;

        /// <summary>
        /// col2bind, col2sort, branchcol and dispnode are single-character columns, and every other
        /// field in the class is an int.
        /// </summary>
        [Field("col2bind")]
        [SqlType("varchar", 1)]
        public string col2bind;

        [Field("combo_col_id")]
        [SqlType("int", -1)]
        [NotNull]
        public int? combo_col_id;

        [Field("combo_ref")]
        [SqlType("int", -1)]
        [NotNull]
        public int? combo_ref;

        [Field("combo_tab_linkid")]
        [SqlType("int", -1)]
        [NotNull]
        public int? combo_tab_linkid;

        /// <summary>
        /// csize is the only int here without NotNull, so among the ints only it may be null.
        /// </summary>
        [Field("csize")]
        [SqlType("int", -1)]
        public int? csize;

        [Field("tab_linkid")]
        [SqlType("int", -1)]
        [NotNull]
        public int? tab_linkid;

        [Field("col2sort")]
        [SqlType("varchar", 1)]
        public string col2sort;

        [Field("add_col_id")]
        [SqlType("int", -1)]
        [NotNull]
        public int? add_col_id;

        [Field("branchcol")]
        [SqlType("varchar", 1)]
        public string branchcol;

        [Field("dispnode")]
        [SqlType("varchar", 1)]
        public string dispnode;


        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public refcombo(QueryParams q) : base(q) { }

    }
}
