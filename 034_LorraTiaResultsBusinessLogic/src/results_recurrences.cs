/*
 * Maps one row of results_recurrences, keyed by recurrenceid. A row holds a start date, a count, a
 * total duration, an end-by date, an all-day flag, a pattern number and two short text parameters.
 * Values are stored exactly as they are set on the fields.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_recurrences")]
    [Revision("1.0.0.0")]
    public class results_recurrences : RelationalMapping
    {
        /// <summary>
        /// In each SqlType, the second argument is the varchar length, and -1 is given where the
        /// column type takes no length.
        /// </summary>
        [Field("recurrenceid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? recurrenceid;

        [Field("recurrences"), SqlType("int", -1)]
        public int? recurrences;

        [Field("startdate"), SqlType("datetime", -1)]
        public DateTime? startdate;

        [Field("durationtotal"), SqlType("int", -1)]
        public int? durationtotal;

        [Field("endbydate"), SqlType("datetime", -1)]
        public DateTime? endbydate;

        [Field("alldayactivity"), SqlType("varchar", 1)]
        public string alldayactivity;

        [Field("pattern"), SqlType("smallint", -1)]
        public int? pattern;

        [Field("parameter1"), SqlType("varchar", 10)]
        public string parameter1;

        [Field("parameter2"), SqlType("varchar", 10)]
        public string parameter2;

        [Field("syncaction"), SqlType("varchar", 20)]
        public string syncaction;

        public override void computeAdd()
        {

        }

        public override void computeEdit()
        {

        }

        public override void validate()
        {
        }

        public results_recurrences(QueryParams q) : base(q) { }
    }
}
