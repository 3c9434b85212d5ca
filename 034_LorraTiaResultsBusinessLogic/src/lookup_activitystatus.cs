/*
 * Maps lookup_activitystatus, keyed by a code of up to 20 characters, with a description, a
 * syncaction value, audit columns and a display sequence. None of the add, edit or validate hooks
 * contain any logic, so no checks or defaults are applied here.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("lookup_activitystatus")]
    [Revision("1.0.0.0")]
    public class lookup_activitystatus : RelationalMapping
    {

        [Field("code")]
        [SqlType("varchar"
                , 20)]
        [NotNull]
        [PrimaryKey]
        public string code;

        [Field("description")]
        [SqlType("varchar"
                , 100)]
        public string description;

        [Field("syncaction")]
        [SqlType("varchar"
                , 20)]
        public string syncaction;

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

        /// <summary>
        /// Held as int? in memory, but the smallint column only stores -32768 to 32767.
        /// </summary>
        [Field("displaysequence")]
        [SqlType("smallint")]
        public int? displaysequence;

        public override void computeAdd()
        {

        }

        public override void computeEdit()
        {
            
        }

        public override void validate()
        {
            
        }

        public lookup_activitystatus(QueryParams q)
            : base(q)
        {
        }

    }

}
