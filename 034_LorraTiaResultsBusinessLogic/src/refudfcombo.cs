/*
 * Maps the refudfcombo table's five columns to public fields through attributes, keyed by the
 * ten-character code, with no logic beyond forwarding QueryParams to the RelationalMapping base.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("refudfcombo")]
    [Revision("1.0.0.0")]
    public class refudfcombo : RelationalMapping
    {
        /// <summary>
        /// Only code is marked PrimaryKey, so col_id and tab_linkid, though NotNull, are outside
        /// the key as declared.
        /// </summary>
        [Field("code"), SqlType("varchar", 10), NotNull, PrimaryKey]
        public string code;

        [Field("col_id"), SqlType("int", -1), NotNull]
        public int? col_id;

        [Field("description"), SqlType("varchar", 50)]
        public string description;

        [Field("tab_linkid"), SqlType("int", -1), NotNull]
        public int? tab_linkid;

        [Field("sortorder"), SqlType("int", -1)]
        public int? sortorder;


        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public refudfcombo(QueryParams q)
            : base(q)
        {

        }
    }
}
