/*
 * Maps the four integer columns of the refgridslink table, all marked NotNull, to fields, with
 * col_id as the declared PrimaryKey and no logic beyond forwarding QueryParams to the
 * RelationalMapping base.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("refgridslink")]
    [Revision("1.0.0.0")]
    public class refgridslink : RelationalMapping
    {
        [Field("child_col_id"), SqlType("int", -1), NotNull]
        public int? child_col_id;

        [Field("col_id"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? col_id;

        [Field("grid_id"), SqlType("int", -1), NotNull]
        public int? grid_id;

        [Field("tab_linkid"), SqlType("int", -1), NotNull]
        public int? tab_linkid;


        /// <summary>
        /// Empty body, as are computeEdit and validate below.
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

        public refgridslink(QueryParams q)
            : base(q)
        {

        }
    }
}
