/*
 * Maps lookup_activitydurations, which pairs a display string of up to 30 characters, used as the
 * primary key, with an integer duration. It also has audit columns addedby, updatedby, addedon and
 * updatedon. The hooks are empty, so those audit fields are stored only as the caller supplies
 * them.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("lookup_activitydurations")]
    [Revision("1.0.0.0")]
    public class lookup_activitydurations : RelationalMapping
    {

        [Field("timedisplay")]
        [SqlType("varchar"
                , 30)]
        [NotNull]
        [PrimaryKey]
        public string timedisplay;

        /// <summary>
        /// Nullable, so a row without a duration reads as null, not 0.
        /// </summary>
        [Field("timeduration")]
        [SqlType("int")]
        public int? timeduration;

        [Field("addedby")]
        [SqlType("varchar"
                , 20)]
        public string addedby;

        [Field("addedon")]
        [SqlType("datetime")]
        public DateTime? addedon;

        [Field("updatedby")]
        [SqlType("varchar"
                , 20)]
        public string updatedby;

        [Field("updatedon")]
        [SqlType("datetime")]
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

        public lookup_activitydurations(QueryParams q)
            : base(q)
        {
        }

    }

}
