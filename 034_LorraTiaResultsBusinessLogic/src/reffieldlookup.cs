/*
 * Maps reffieldlookup rows onto fields; no field is marked PrimaryKey, and tab_linkid, col_id and
 * clookup are NotNull.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("reffieldlookup")]
    public class reffieldlookup : RelationalMapping
    {
        [Field("tab_linkid")]
        [SqlType("int", -1)]
        [NotNull]
        public int? tab_linkid;

        [Field("col_id")]
        [SqlType("int", -1)]
        [NotNull]
        public int? col_id;

        /// <summary>
        /// Required and up to 100 characters; cdescript below is optional and up to 254.
        /// </summary>
        [Field("clookup")]
        [SqlType("varchar", 100)]
        [NotNull]
        public string clookup;

        [Field("cdescript")]
        [SqlType("varchar", 254)]
        public string cdescript;


        /// <summary>
        /// The hooks have empty bodies and add no computation or checks.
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

        public reffieldlookup(QueryParams q) : base(q) { }

    }
}
