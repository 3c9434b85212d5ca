/*
 * Maps refdelete rows onto four NotNull fields, with col_id as the PrimaryKey; the hook overrides
 * have empty bodies.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("refdelete")]
    public class refdelete : RelationalMapping
    {
        [Field("col_id")]
        [SqlType("int", -1)]
        [NotNull]
        [PrimaryKey]
        public int? col_id;

        [Field("tab_linkid")]
        [SqlType("int", -1)]
        [NotNull]
        public int? tab_linkid;

        /// <summary>
        /// xref_cname allows 30 characters and xref_tablename only 20; longer names exceed their
        /// columns.
        /// </summary>
        [Field("xref_cname")]
        [SqlType("varchar", 30)]
        [NotNull]
        public string xref_cname;

        [Field("xref_tablename")]
        [SqlType("varchar", 20)]
        [NotNull]
        public string xref_tablename;


        /// <summary>
        /// No hook adds or checks anything, so the attributes are the only rules stated in this
        /// class.
        /// </summary>
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public refdelete(QueryParams q) : base(q) { }

    }
}
