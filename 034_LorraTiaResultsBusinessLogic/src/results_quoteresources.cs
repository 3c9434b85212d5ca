/*
 * Maps one results_quoteresources row, linking a quote by quoteid to a user id with effective and
 * expire dates and remarks.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_quoteresources")]
    [Revision("1.0.0.0")]

    public class results_quoteresources : RelationalMapping
    {
        [Field("quoteresourceid")]
        [SqlType("int", -1)]
        [NotNull]
        [PrimaryKey]
        public int? quoteresourceid;
        [Field("quoteid")]
        [SqlType("int", -1)]
        public int? quoteid;
        [Field("userid")]
        [SqlType("varchar", 20)]
        public string userid;
        [Field("effective")]
        [SqlType("datetime", -1)]
        public DateTime? effective;
        [Field("expire")]
        [SqlType("datetime", -1)]
        public DateTime? expire;
        [Field("remarks")]
        [SqlType("varchar", 254)]
        public string remarks;
        [Field("syncaction")]
        [SqlType("varchar", 20)]
        public string syncaction;
        /// <summary>
        /// No hook in this class fills these audit columns, unlike the purchase order mappings, so
        /// they keep whatever values the row was built with.
        /// </summary>
        [Field("addedby")]
        [SqlType("varchar", 20)]
        public string addedby;
        [Field("addedon")]
        [SqlType("datetime", -1)]
        public DateTime? addedon;
        [Field("updatedby")]
        [SqlType("varchar", 20)]
        public string updatedby;
        [Field("updatedon")]
        [SqlType("datetime", -1)]
        public DateTime? updatedon;

        /// <summary>
        /// computeAdd, computeEdit and validate are all empty, so this class adds no computed
        /// fields or checks of its own.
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
        /// <summary>
        /// Only the query-parameter constructor exists; unlike the purchase order classes, there is
        /// no dictionary overload.
        /// </summary>
        public results_quoteresources(QueryParams q) : base(q) { }
    }
}
