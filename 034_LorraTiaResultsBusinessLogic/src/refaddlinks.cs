/*
 * Maps refaddlinks rows onto fields through Field and SqlType attributes; its compute and validate
 * overrides have empty bodies and do no work.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("refaddlinks")]
    public class refaddlinks : RelationalMapping
    {
        /// <summary>
        /// No field here carries PrimaryKey; col_id, column_ref, link_col_id and link_tab_linkid
        /// share their names and int type with refcolumn fields.
        /// </summary>
        [Field("col_id")]
        [SqlType("int", -1)]
        public int? col_id;

        [Field("column_ref")]
        [SqlType("int", -1)]
        public int? column_ref;

        [Field("grid_id")]
        [SqlType("int", -1)]
        public int? grid_id;

        [Field("link_col_id")]
        [SqlType("int", -1)]
        public int? link_col_id;

        [Field("link_tab_linkid")]
        [SqlType("int", -1)]
        public int? link_tab_linkid;

        /// <summary>
        /// NotNull comes only from the attribute, since the string type itself accepts null; the
        /// column is one character wide.
        /// </summary>
        [Field("linktype")]
        [SqlType("varchar", 1)]
        [NotNull]
        public string linktype;

        [Field("parent_col_id")]
        [SqlType("int", -1)]
        public int? parent_col_id;

        [Field("tab_linkid")]
        [SqlType("int", -1)]
        [NotNull]
        public int? tab_linkid;


        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public refaddlinks(QueryParams q) : base(q) { }

    }
}
