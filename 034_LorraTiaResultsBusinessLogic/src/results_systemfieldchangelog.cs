/*
 * Maps the results_systemfieldchangelog table onto public fields keyed by changelogid. The
 * overrides are empty and the constructor only passes QueryParams to the base, so all behaviour
 * comes from RelationalMapping.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("results_systemfieldchangelog")]
    public class results_systemfieldchangelog : RelationalMapping
    {
        /// <summary>
        /// NotNull and PrimaryKey mark changelogid as required and unique per row. Its int? type
        /// still lets an unsaved object hold null, so the attributes, not the type, carry the rule.
        /// </summary>
        [Field("changelogid"), SqlType("int", -1)]
        [NotNull]
        [PrimaryKey]
        public int? changelogid;
        [Field("modulename"), SqlType("varchar", 30)]
        public string modulename;
        [Field("recordid"), SqlType("varchar", 100)]
        public string recordid;
        [Field("changedby"), SqlType("varchar", 20)]
        public string changedby;
        [Field("changedon"), SqlType("datetime", -1)]
        public DateTime? changedon;
        [Field("screenlabel"), SqlType("varchar", 100)]
        public string screenlabel;
        /// <summary>
        /// A single-character column: any value longer than one character does not fit.
        /// </summary>
        [Field("editordelete"), SqlType("varchar", 1)]
        public string editordelete;
        /// <summary>
        /// oldvalue and newvalue are each capped at 254 characters, so a longer value does not fit
        /// either column.
        /// </summary>
        [Field("oldvalue"), SqlType("varchar", 254)]
        public string oldvalue;
        [Field("newvalue"), SqlType("varchar", 254)]
        public string newvalue;
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public results_systemfieldchangelog (QueryParams q)
            : base(q)
        {
        }
    }
}
