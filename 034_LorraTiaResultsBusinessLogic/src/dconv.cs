/*
 * Maps the dconv table: a code of up to 30 characters, a run date and a run value of up to 100
 * characters. All the compute and validate hooks are empty, so rows are saved as supplied.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("dconv")]
    [Revision("1.0.0.0")]
    public class dconv : RelationalMapping
    {

        [Field("code")]
        [SqlType("varchar"
                , 30)]
        public string code;

        /// <summary>
        /// Nullable, so a row with no run date maps to null rather than a default date.
        /// </summary>
        [Field("rundate")]
        [SqlType("datetime")]
        public DateTime? rundate;

        [Field("runvalue")]
        [SqlType("varchar"
                , 100)]
        public string runvalue;

        public override void computeAdd()
        {

        }

        public override void computeEdit()
        {
            
        }

        public override void validate()
        {
            
        }

        public dconv(QueryParams q)
            : base(q)
        {
        }

    }

}
