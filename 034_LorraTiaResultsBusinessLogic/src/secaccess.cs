/*
 * Maps the secaccess table's three 60-character varchar columns. field1 is the key, field1 and
 * field2 are required, and field3 may be null. The class adds no logic to the base.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("secaccess")]
    public class secaccess : RelationalMapping
    {
        [Field("field1"), SqlType("varchar", 60)]
        [NotNull]
        [PrimaryKey]
        public string field1;
        [Field("field2"), SqlType("varchar", 60)]
        [NotNull]
        public string field2;
        [Field("field3"), SqlType("varchar", 60)]
        public string field3;
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public secaccess (QueryParams q)
            : base(q)
        {
        }
    }
}
