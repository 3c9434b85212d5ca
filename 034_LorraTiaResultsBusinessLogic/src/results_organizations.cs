/*
 * Maps an organization row with a key, a name and audit and sync fields; its add, edit and
 * validate hooks do nothing, so rows are stored as given.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_organizations")]
    [Revision("1.0.0.0")]
    public class results_organizations : RelationalMapping
    {
        [Field("organizationid")]
        [SqlType("int")]
        [NotNull]
        [PrimaryKey]
        public int? organizationid;

        [Field("organizationname")]
        [SqlType("varchar", 100)]
        public string organizationname;

        [Field("addedby")]
        [SqlType("varchar", 20)]
        public string addedby;

        [Field("addedon")]
        [SqlType("datetime")]
        public DateTime? addedon;

        [Field("updatedby")]
        [SqlType("varchar", 20)]
        public string updatedby;

        [Field("updatedon")]
        [SqlType("datetime")]
        public DateTime? updatedon;

        [Field("syncaction")]
        [SqlType("varchar", 20)]
        public string syncaction;

        /// <summary>
        /// Unlike the line-item mapping, addedby and addedon are not stamped here, so they keep
        /// whatever value the caller sets.
        /// </summary>
        public override void computeAdd()
        {
            return;
        }

        public override void computeEdit()
        {
            return;
        }

        public override void validate()
        {
            return;
        }

        public results_organizations(QueryParams q) : base(q) { }
    }
}
