/*
 * Maps the secgroupusers table's two required 60-character columns, with field1 alone as the key.
 * A given field1 value can therefore sit in only one row, paired with a single field2 value. The
 * class adds no logic to the base.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("secgroupusers")]
    public class secgroupusers : RelationalMapping
    {
        [Field("field1"), SqlType("varchar", 60)]
        [NotNull]
        [PrimaryKey]
        public string field1;
        [Field("field2"), SqlType("varchar", 60)]
        [NotNull]
        public string field2;
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public secgroupusers (QueryParams q)
            : base(q)
        {
        }
    }
}
