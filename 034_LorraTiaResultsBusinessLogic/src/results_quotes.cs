/*
 * Maps one quote row to the results_quotes table through attribute-tagged public fields, and keeps
 * the quote's header totals in step with its line items. computeAdd stamps the audit fields and
 * zeroes the three amounts. computeEdit recomputes the amounts through CalculateTotals and then
 * stamps the update fields. Each results_quotesdetail also calls CalculateTotals with itself as
 * the updated item, so adding or editing a line refreshes taxableamount, taxamount and quoteamount
 * on its parent quote.
 */
using System;
using System.Collections.Generic;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_quotes")]
    [Revision("1.0.0.0")]
    public class results_quotes : FinancialHeadMapping
    {
        /// <summary>
        /// rowid is marked NotNull but is not the key. quoteid carries PrimaryKey, and
        /// results_quotesdetail looks up its parent by that value. Both are int?, so an unset value
        /// is null rather than zero.
        /// </summary>
        [Field("rowid"), SqlType("int", -1), NotNull]
        public int? rowid;

        [Field("quoteid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? quoteid;

        [Field("contactid"), SqlType("int", -1)]
        public int? contactid;

        [Field("linkedcontactid"), SqlType("int", -1)]
        public int? linkedcontactid;

        [Field("billtoassociateid"), SqlType("int", -1)]
        public int? billtoassociateid;

        [Field("shiptoassociateid"), SqlType("int", -1)]
        public int? shiptoassociateid;

        [Field("billtocontactid"), SqlType("int", -1)]
        public int? billtocontactid;

        [Field("categorycode"), SqlType("varchar", 85)]
        public string categorycode;

        [Field("classcode"), SqlType("varchar", 159)]
        public string classcode;

        [Field("quotedate"), SqlType("datetime", -1)]
        public DateTime? quotedate;

        [Field("quotestatus"), SqlType("varchar", 20)]
        public string quotestatus;

        [Field("printeddate"), SqlType("datetime", -1)]
        public DateTime? printeddate;

        [Field("validfor"), SqlType("smallint", -1)]
        public int? validfor;

        [Field("validthru"), SqlType("datetime", -1)]
        public DateTime? validthru;

        [Field("salesrep"), SqlType("varchar", 20)]
        public string salesrep;

        [Field("purchaseorder"), SqlType("varchar", 30)]
        public string purchaseorder;

        [Field("term"), SqlType("varchar", 20)]
        public string term;

        [Field("totalweight"), SqlType("float", -1)]
        public double? totalweight;

        /// <summary>
        /// Columns of SQL type money, such as this one and the amounts below, are carried as
        /// double? rather than decimal.
        /// </summary>
        [Field("grossmargin"), SqlType("money", -1)]
        public double? grossmargin;

        [Field("shipdate"), SqlType("datetime", -1)]
        public DateTime? shipdate;

        [Field("shipvia"), SqlType("varchar", 20)]
        public string shipvia;

        [Field("fob"), SqlType("varchar", 20)]
        public string fob;

        [Field("taxrate"), SqlType("float", -1)]
        public double? taxrate;

        [Field("discountrate"), SqlType("float", -1)]
        public double? discountrate;

        /// <summary>
        /// quoteamount, taxableamount and taxamount are the three totals written by computeAdd and
        /// CalculateTotals. A value set on them directly is replaced on the next add or edit of the
        /// quote or of one of its lines.
        /// </summary>
        [Field("quoteamount"), SqlType("money", -1)]
        public double? quoteamount;

        [Field("taxableamount"), SqlType("money", -1)]
        public double? taxableamount;

        [Field("taxamount"), SqlType("money", -1)]
        public double? taxamount;

        [Field("paymentamount"), SqlType("money", -1)]
        public double? paymentamount;

        [Field("balancedueamount"), SqlType("money", -1)]
        public double? balancedueamount;

        [Field("remarks"), SqlType("varchar", 254)]
        public string remarks;

        [Field("notes"), SqlType("varchar", -1)]
        public string notes;

        /// <summary>
        /// Each conversion target is recorded as a target id, a time and a user identifier. Sales
        /// orders and purchase orders follow the same pattern, while activities keep only the time
        /// and the user.
        /// </summary>
        [Field("convertedtoinvoiceid"), SqlType("int", -1)]
        public int? convertedtoinvoiceid;

        [Field("convertedtoinvoiceon"), SqlType("datetime", -1)]
        public DateTime? convertedtoinvoiceon;

        [Field("convertedtoinvoiceby"), SqlType("varchar", 20)]
        public string convertedtoinvoiceby;

        [Field("convertedtosalesorderid"), SqlType("int", -1)]
        public int? convertedtosalesorderid;

        [Field("convertedtosalesorderon"), SqlType("datetime", -1)]
        public DateTime? convertedtosalesorderon;

        [Field("convertedtosalesorderby"), SqlType("varchar", 20)]
        public string convertedtosalesorderby;

        [Field("convertedtoactivitieson"), SqlType("datetime", -1)]
        public DateTime? convertedtoactivitieson;

        [Field("convertedtoactivitiesby"), SqlType("varchar", 20)]
        public string convertedtoactivitiesby;

        [Field("convertedtopurchaseorderid"), SqlType("int", -1)]
        public int? convertedtopurchaseorderid;

        [Field("convertedtopurchaseorderon"), SqlType("datetime", -1)]
        public DateTime? convertedtopurchaseorderon;

        [Field("convertedtopurchaseorderby"), SqlType("varchar", 20)]
        public string convertedtopurchaseorderby;

        /// <summary>
        /// The qbi_ fields are plain stored columns; no code here reads or writes them.
        /// </summary>
        [Field("qbi_txnid"), SqlType("varchar", 36)]
        public string qbi_txnid;

        [Field("qbi_exportby"), SqlType("varchar", 20)]
        public string qbi_exportby;

        [Field("qbi_exporton"), SqlType("datetime", -1)]
        public DateTime? qbi_exporton;

        [Field("qbi_importby"), SqlType("varchar", 20)]
        public string qbi_importby;

        [Field("qbi_importon"), SqlType("datetime", -1)]
        public DateTime? qbi_importon;

        [Field("qbi_qbestimateno"), SqlType("varchar", 25)]
        public string qbi_qbestimateno;

        [Field("qbi_match"), SqlType("varchar", 254)]
        public string qbi_match;

        [Field("leaseprogram"), SqlType("varchar", 100)]
        public string leaseprogram;

        [Field("leasefactor"), SqlType("float", -1)]
        public double? leasefactor;

        [Field("leasepayments"), SqlType("smallint", -1)]
        public int? leasepayments;

        [Field("leasedown"), SqlType("money", -1)]
        public double? leasedown;

        [Field("leasebuyout"), SqlType("varchar", 20)]
        public string leasebuyout;

        [Field("leasemonthlypayment"), SqlType("money", -1)]
        public double? leasemonthlypayment;

        [Field("pricingadjusttype"), SqlType("varchar", 1)]
        public string pricingadjusttype;

        [Field("pricingadjustdiscount"), SqlType("money", -1)]
        public double? pricingadjustdiscount;

        [Field("pricingadjustsellfor"), SqlType("money", -1)]
        public double? pricingadjustsellfor;

        [Field("pricingadjustmargin"), SqlType("float", -1)]
        public double? pricingadjustmargin;

        [Field("syncaction"), SqlType("varchar", 20)]
        public string syncaction;

        [Field("userfield01"), SqlType("varchar", 100)]
        public string userfield01;

        [Field("userfield02"), SqlType("varchar", 100)]
        public string userfield02;

        [Field("userfield03"), SqlType("varchar", 100)]
        public string userfield03;

        [Field("productsorderedid"), SqlType("int", -1)]
        public int? productsorderedid;

        // standard add by update on fields
        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby;

        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon;

        [Field("updatedby"), SqlType("varchar", 20)]
        public string updatedby;

        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon;

        /// <summary>
        /// compute is empty, so the work here is the stamping below. addedby and updatedby get the
        /// same identifier, but DateTime.Now is read twice, so addedon and updatedon can differ by
        /// a few ticks. Both are local time, not UTC.
        /// </summary>
        override public void computeAdd()
        {
            compute();
            // new quote, so...
            this.quoteamount = 0.00;
            this.taxamount = 0.00;
            this.taxableamount = 0.00;
            this.addedby = user.getIdentifier();
            this.addedon = DateTime.Now;
            this.updatedby = user.getIdentifier();
            this.updatedon = DateTime.Now;
        }

        override public void computeEdit()
        {
            compute();
            // instead of asking each quote item to update the quote total,
            // recalculate the quote totals now
            this.CalculateTotals();
            // The stamps come after CalculateTotals, so they record the save that carries the
            // recomputed totals. CalculateTotals is called here with no updated item.
            this.updatedby = user.getIdentifier();
            this.updatedon = DateTime.Now;
        }

        private void compute()
        {
        }

        public override void validate()
        {
        }

        /// <summary>
        /// Asks getTotals for sums over the quotesdetail rows whose quoteid equals this quote's,
        /// passing along the line item being saved, if any. A results_quotesdetail passed as
        /// updated supplies MatchesRow and UpdateRow, which pick its row by quotesdetailid and copy
        /// its totalprice, taxamount, taxable and vatcode into it. The tuple is read by position:
        /// Item1 goes to taxableamount, Item2 to taxamount and Item3 to quoteamount.
        /// </summary>
        override public void CalculateTotals(FinancialLineItemMapping updated = null)
        {
            var sums = getTotals("quotesdetail", "quoteid", this.quoteid, updated);
            this.taxableamount = sums.Item1;
            this.taxamount = sums.Item2;
            this.quoteamount = sums.Item3;
        }

        /// <summary>
        /// Either a QueryParams or a dictionary of column values is passed straight to the base
        /// mapping; neither constructor sets any field itself.
        /// </summary>
        public results_quotes(QueryParams q) : base(q) { }

        public results_quotes(Dictionary<string, object> q) : base(q) { }
    }
}
