/*
 * Maps one purchase order line to results_purchaseordersdetail and keeps its parent header in
 * step. On add or edit, compute loads the header named by purchaseorderid and defaults a missing
 * totalprice to 0. It then has the header recalculate its totals with this line passed in,
 * persists the header and stamps the update audit fields; add also stamps the creation pair.
 * MatchesRow and UpdateRow let this line be found in, and copied into, a row dictionary by its
 * purchaseordersdetailid.
 */
using System;
using System.Collections.Generic;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_purchaseordersdetail", "purchase order line items")]
    [Revision("1.0.0.0")]

    public class results_purchaseordersdetail : FinancialLineItemMapping
    {
        [Field("purchaseordersdetailid")]
        [SqlType("int", -1)]
        [NotNull]
        [PrimaryKey]
        public int? purchaseordersdetailid;
        /// <summary>
        /// Foreign key to the header. compute looks the parent up by this value, so it must name an
        /// existing order before any add or edit.
        /// </summary>
        [Field("purchaseorderid")]
        [SqlType("int", -1)]
        public int? purchaseorderid;
        [Field("custcontactid")]
        [SqlType("int", -1)]
        public int? custcontactid;
        [Field("contactid")]
        [SqlType("int", -1)]
        public int? contactid;
        [Field("productgroupid")]
        [SqlType("int", -1)]
        public int? productgroupid;
        [Field("openpurchaseorder")]
        [SqlType("varchar", 1)]
        public string openpurchaseorder;
        [Field("categorycode")]
        [SqlType("varchar", 85)]
        public string categorycode;
        [Field("classcode")]
        [SqlType("varchar", 159)]
        public string classcode;
        [Field("printsequence")]
        [SqlType("smallint", -1)]
        public int? printsequence;
        [Field("manufacturerpartnumber")]
        [SqlType("varchar", 50)]
        public string manufacturerpartnumber;
        [Field("productcode")]
        [SqlType("varchar", 35)]
        public string productcode;
        [Field("ordereddate")]
        [SqlType("datetime", -1)]
        public DateTime? ordereddate;
        [Field("description")]
        [SqlType("varchar", -1)]
        public string description;
        [Field("unitofmeasure")]
        [SqlType("varchar", 5)]
        public string unitofmeasure;
        [Field("totalweight")]
        [SqlType("float", -1)]
        public double? totalweight;
        [Field("qtyreceived")]
        [SqlType("float", -1)]
        public double? qtyreceived;
        [Field("qtyordered")]
        [SqlType("float", -1)]
        public double? qtyordered;
        [Field("qtyshipped")]
        [SqlType("float", -1)]
        public double? qtyshipped;
        [Field("discountrate")]
        [SqlType("float", -1)]
        public double? discountrate;
        /// <summary>
        /// unitprice, qtyordered and discountrate are not combined into totalprice here; totalprice
        /// is only defaulted, never computed from them.
        /// </summary>
        [Field("unitprice")]
        [SqlType("money", -1)]
        public double? unitprice;
        [Field("costatpos")]
        [SqlType("money", -1)]
        public double? costatpos;
        [Field("totalprice")]
        [SqlType("money", -1)]
        public double? totalprice;
        [Field("taxable")]
        [SqlType("varchar", 1)]
        public string taxable;
        [Field("salesrep")]
        [SqlType("varchar", 20)]
        public string salesrep;
        [Field("vatcode")]
        [SqlType("varchar", 100)]
        public string vatcode;
        [Field("taxrate")]
        [SqlType("float", -1)]
        public double? taxrate;
        /// <summary>
        /// May stay null on the line; UpdateRow writes 0 in its place, so a copied row always
        /// carries a number.
        /// </summary>
        [Field("taxamount")]
        [SqlType("money", -1)]
        public double? taxamount;
        [Field("remarks")]
        [SqlType("varchar", -1)]
        public string remarks;
        [Field("qbi_txnlineid")]
        [SqlType("varchar", 36)]
        public string qbi_txnlineid;
        [Field("qbi_match")]
        [SqlType("varchar", 254)]
        public string qbi_match;
        [Field("fromquotesdetailid")]
        [SqlType("int", -1)]
        public int? fromquotesdetailid;
        [Field("fromquoteid")]
        [SqlType("int", -1)]
        public int? fromquoteid;
        [Field("fromsalesordersdetailid")]
        [SqlType("int", -1)]
        public int? fromsalesordersdetailid;
        [Field("fromsalesordersid")]
        [SqlType("int", -1)]
        public int? fromsalesordersid;
        [Field("fromordersdetailid")]
        [SqlType("int", -1)]
        public int? fromordersdetailid;
        [Field("fromordersid")]
        [SqlType("int", -1)]
        public int? fromordersid;
        [Field("fromactivityid")]
        [SqlType("int", -1)]
        public int? fromactivityid;
        [Field("productlocation")]
        [SqlType("varchar", 31)]
        public string productlocation;
        [Field("syncaction")]
        [SqlType("varchar", 20)]
        public string syncaction;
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
        [Field("purchaseordesrdetailid")]
        [SqlType("int", -1)]
        public int? purchaseordesrdetailid;

        /// <summary>
        /// Assigned by compute on every add or edit and read by CalculateParentTotal straight
        /// after.
        /// </summary>
        private results_purchaseorders parentOrder;

        /// <summary>
        /// compute already stamps updatedby and updatedon, so a new line gets both audit pairs,
        /// with addedon read slightly after updatedon.
        /// </summary>
        public override void computeAdd()
        {
            compute();
            addedby = user.getIdentifier();
            addedon = DateTime.Now;
        }

        public override void computeEdit()
        {
            compute();
        }

        /// <summary>
        /// The cast throws InvalidCastException if the lookup returns another mapping type, and a
        /// null result makes CalculateParentTotal throw NullReferenceException. totalprice is
        /// defaulted before the parent recalculation, so the line handed to the header never has a
        /// null price.
        /// </summary>
        private void compute()
        {
            parentOrder = (results_purchaseorders)MappingMeta.get("results_purchaseorders", purchaseorderid);
            // CONVENTION - product quantity were added/removed from parent
            //              order, parent order is updated
            CalculateTotal();
            CalculateParentTotal();
            updatedby = user.getIdentifier();
            updatedon = DateTime.Now;
        }

        /// <summary>
        /// Fills only a missing price: a null totalprice becomes 0, and an existing value such as
        /// 125.50 stays unchanged.
        /// </summary>
        private void CalculateTotal()
        {
            if (!totalprice.HasValue)
            {
                totalprice = 0;
            }
        }

        /// <summary>
        /// Each line save also writes the header, so saving five lines of one order persists that
        /// header five times. It must run after parentOrder is assigned.
        /// </summary>
        private void CalculateParentTotal()
        {
            parentOrder.CalculateTotals(this);
            parentOrder.persist();
        }

        /// <summary>
        /// Compares on the line key only. The cast from object throws if the row lacks
        /// purchaseordersdetailid or holds null or a non-int there. A row value of 42 matches a
        /// line keyed 42, and a line whose own key is still null never matches.
        /// </summary>
        public override bool MatchesRow(Dictionary<string, object> row)
        {
            int ourPoid = (int)row["purchaseordersdetailid"];

            return ourPoid == purchaseordersdetailid;
        }

        /// <summary>
        /// Overwrites price, tax amount, taxable flag and tax code in the given row in place; other
        /// columns, such as qtyordered, keep what they held.
        /// </summary>
        public override void UpdateRow(Dictionary<string, object> row)
        {
            row["totalprice"] = totalprice;
            row["taxamount"] = taxamount.HasValue ? taxamount : 0;
            row["taxable"] = taxable;
            row["vatcode"] = vatcode;
        }

        public override void validate()
        {
        }

        public results_purchaseordersdetail(QueryParams q) : base(q) { }
        public results_purchaseordersdetail(Dictionary<string, object> q) : base(q) { }
    }
}
