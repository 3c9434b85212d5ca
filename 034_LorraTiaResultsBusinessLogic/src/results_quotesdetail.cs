/*
 * Maps one quote line item to results_quotesdetail and, on every add or edit, recalculates and
 * saves the quote it belongs to. compute looks up the parent by quoteid and defaults a missing
 * totalprice to zero. It then asks the parent to rebuild its totals with this item passed in, and
 * persists the parent. MatchesRow and UpdateRow let a row dictionary be recognised as this item's
 * and refreshed with its current values.
 */
using System;
using System.Collections.Generic;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_quotesdetail", "quote line items")]
    [Revision("1.0.0.0")]
    public class results_quotesdetail : FinancialLineItemMapping
    {
        [Field("quotesdetailid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? quotesdetailid;

        [Field("quoteid"), SqlType("int", -1)]
        public int? quoteid;

        [Field("contactid"), SqlType("int", -1)]
        public int? contactid;

        [Field("activityid"), SqlType("int", -1)]
        public int? activityid;

        [Field("productgroupid"), SqlType("int", -1)]
        public int? productgroupid;

        [Field("categorycode"), SqlType("varchar", 85)]
        public string categorycode;

        [Field("classcode"), SqlType("varchar", 159)]
        public string classcode;

        [Field("printsequence"), SqlType("smallint", -1)]
        public int? printsequence;

        [Field("productcode"), SqlType("varchar", 35)]
        public string productcode;

        [Field("ordereddate"), SqlType("datetime", -1)]
        public DateTime? ordereddate;

        [Field("description"), SqlType("varchar", -1)]
        public string description;

        [Field("unitofmeasure"), SqlType("varchar", 5)]
        public string unitofmeasure;

        [Field("totalweight"), SqlType("float", -1)]
        public double? totalweight;

        [Field("qtyordered"), SqlType("float", -1)]
        public double? qtyordered;

        [Field("qtyshipped"), SqlType("float", -1)]
        public double? qtyshipped;

        [Field("qtybackordered"), SqlType("float", -1)]
        public double? qtybackordered;

        [Field("discountrate"), SqlType("float", -1)]
        public double? discountrate;

        [Field("unitprice"), SqlType("money", -1)]
        public double? unitprice;

        [Field("costatpos"), SqlType("money", -1)]
        public double? costatpos;

        [Field("totalprice"), SqlType("money", -1)]
        public double? totalprice;

        [Field("taxable"), SqlType("varchar", 1)]
        public string taxable;

        [Field("vatcode"), SqlType("varchar", 100)]
        public string vatcode;

        [Field("salesrep"), SqlType("varchar", 20)]
        public string salesrep;

        [Field("taxrate"), SqlType("float", -1)]
        public double? taxrate;

        [Field("taxamount"), SqlType("money", -1)]
        public double? taxamount;

        [Field("remarks"), SqlType("varchar", -1)]
        public string remarks;

        [Field("qbi_txnlineid"), SqlType("varchar", 36)]
        public string qbi_txnlineid;

        [Field("qbi_match"), SqlType("varchar", 254)]
        public string qbi_match;

        [Field("qtyonpurchaseorder"), SqlType("float", -1)]
        public double? qtyonpurchaseorder;

        [Field("productlocation"), SqlType("varchar", 31)]
        public string productlocation;

        // additional properties that are non-DB
        private results_quotes parentQuote;
        private results_quotesdetail original;

        // standard fields that keep track of creation and update
        [Field("syncaction"), SqlType("varchar", 20)]
        public string syncaction;

        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby;

        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon;

        [Field("updatedby"), SqlType("varchar", 20)]
        public string updatedby;

        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon;

        /// <summary>
        /// compute runs first, so the parent quote is recomputed and persisted before this item's
        /// audit fields are set. The user identifier and DateTime.Now are read separately for the
        /// added and updated stamps, so the two times can differ slightly.
        /// </summary>
        override public void computeAdd()
        {
            compute();
            // new quoteitem
            this.addedby = user.getIdentifier();
            this.addedon = DateTime.Now;
            this.updatedby = user.getIdentifier();
            this.updatedon = DateTime.Now;
        }

        override public void computeEdit()
        {
            compute();
            // record edit
            this.updatedby = user.getIdentifier();
            this.updatedon = DateTime.Now;
        }

        /// <summary>
        /// The order matters: the parent must be loaded before either call, and totalprice must be
        /// defaulted before the parent sums the lines. A lookup result that is not a results_quotes
        /// makes the cast throw InvalidCastException. A null result leaves parentQuote null, so
        /// CalculateParentTotal throws NullReferenceException.
        /// </summary>
        private void compute()
        {
            this.parentQuote = (results_quotes)MappingMeta.get("results_quotes", this.quoteid);
            this.CalculateTotal();
            this.CalculateParentTotal();
        }

        /// <summary>
        /// Only fills a missing value: null becomes 0.00 while 12.50 stays 12.50. Nothing is
        /// derived here from qtyordered, unitprice or discountrate.
        /// </summary>
        private void CalculateTotal()
        {
            if (!this.totalprice.HasValue)
                this.totalprice = 0.00;
        }

        private void CalculateParentTotal()
        {
            // Passing this lets the parent's totals draw on this item's current fields rather than
            // only on what is already stored.
            parentQuote.CalculateTotals(this);
            parentQuote.persist();
        }

        override public bool MatchesRow(Dictionary<string, object> row)
        {
            // The stored value is unboxed as int, which throws InvalidCastException if it holds
            // any other boxed type. When quotesdetailid is null the lifted comparison is false, so
            // an unsaved item matches no row.
            return (int)row["quotesdetailid"] == this.quotesdetailid;
        }

        override public void UpdateRow(Dictionary<string, object> row)
        {
            // Only these four columns are overwritten; qtyordered, unitprice and every other
            // column in the row keep their existing values.
            row["totalprice"] = this.totalprice;
            row["taxamount"] = this.taxamount;
            row["taxable"] = this.taxable;
            row["vatcode"] = this.vatcode;
        }

        public override void validate()
        {
        }

        public results_quotesdetail(QueryParams q) : base(q) { }

        public results_quotesdetail(Dictionary<string, object> q) : base(q) { }
    }
}
