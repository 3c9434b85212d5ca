/*
 * Maps the secgroups table. field1 to field3 have the same 60-character sizes as in secaccess,
 * field4 allows 200, and four added and updated columns follow. The overrides are empty.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("secgroups")]
    public class secgroups : RelationalMapping
    {
        /// <summary>
        /// field1 is the sole key, so each field1 value can appear in only one row.
        /// </summary>
        [Field("field1"), SqlType("varchar", 60)]
        [NotNull]
        [PrimaryKey]
        public string field1;
        [Field("field2"), SqlType("varchar", 60)]
        [NotNull]
        public string field2;
        [Field("field3"), SqlType("varchar", 60)]
        public string field3;
        [Field("field4"), SqlType("varchar", 200)]
        public string field4;
        /// <summary>
        /// Nothing in this class fills the added and updated columns, because computeAdd and
        /// computeEdit are empty.
        /// </summary>
        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby;
        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon;
        [Field("updatedby"), SqlType("varchar", 20)]
        public string updatedby;
        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon;
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public secgroups (QueryParams q)
            : base(q)
        {
        }
    }
}
