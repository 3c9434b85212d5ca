/*
 * Maps one purchase order header to the results_purchaseorders table, binding each public field to
 * a column through its Field and SqlType attributes. computeAdd and computeEdit, overriding the
 * base, both stamp audit fields from the current user and the local clock. An edit also rederives
 * the three money totals from the order's rows in purchaseordersdetail through CalculateTotals.
 * Detail lines call CalculateTotals with themselves and then persist this header, so header totals
 * follow line changes. The two constructors pass their input straight to the base.
 */
using System;
using System.Collections.Generic;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_purchaseorders", "purchase orders")]
    [Revision("1.0.0.0")]

    public class results_purchaseorders : FinancialHeadMapping
    {
        /// <summary>
        /// Primary key; detail lines point at an order through their own purchaseorderid column,
        /// and CalculateTotals passes this value as the key to sum over.
        /// </summary>
        [Field("purchaseorderid")]
        [SqlType("int", -1)]
        [NotNull]
        [PrimaryKey]
        public int? purchaseorderid;
        /// <summary>
        /// Required, but not the key; nothing in this class assigns it.
        /// </summary>
        [Field("rowid")]
        [SqlType("int", -1)]
        [NotNull]
        public int? rowid;
        [Field("contactid")]
        [SqlType("int", -1)]
        public int? contactid;
        [Field("linkedcontactid")]
        [SqlType("int", -1)]
        public int? linkedcontactid;
        [Field("shiptoassociateid")]
        [SqlType("int", -1)]
        public int? shiptoassociateid;
        [Field("billtoassociateid")]
        [SqlType("int", -1)]
        public int? billtoassociateid;
        [Field("billtocontactid")]
        [SqlType("int", -1)]
        public int? billtocontactid;
        [Field("categorycode")]
        [SqlType("varchar", 85)]
        public string categorycode;
        /// <summary>
        /// One-character flag column; this class neither sets nor reads it, and the same holds for
        /// open_order and opensalesorder at the end.
        /// </summary>
        [Field("openpurchaseorder")]
        [SqlType("varchar", 1)]
        public string openpurchaseorder;
        [Field("orderdate")]
        [SqlType("datetime", -1)]
        public DateTime? orderdate;
        [Field("duedate")]
        [SqlType("datetime", -1)]
        public DateTime? duedate;
        [Field("expecteddate")]
        [SqlType("datetime", -1)]
        public DateTime? expecteddate;
        [Field("printeddate")]
        [SqlType("datetime", -1)]
        public DateTime? printeddate;
        [Field("classcode")]
        [SqlType("varchar", 159)]
        public string classcode;
        [Field("salesrep")]
        [SqlType("varchar", 20)]
        public string salesrep;
        [Field("purchaseorder")]
        [SqlType("varchar", 30)]
        public string purchaseorder;
        [Field("term")]
        [SqlType("varchar", 20)]
        public string term;
        [Field("shipvia")]
        [SqlType("varchar", 20)]
        public string shipvia;
        [Field("fob")]
        [SqlType("varchar", 20)]
        public string fob;
        /// <summary>
        /// Stored header rates; CalculateTotals takes its amounts from getTotals and does not apply
        /// taxrate or discountrate itself.
        /// </summary>
        [Field("taxrate")]
        [SqlType("float", -1)]
        public double? taxrate;
        [Field("totalweight")]
        [SqlType("float", -1)]
        public double? totalweight;
        [Field("discountrate")]
        [SqlType("float", -1)]
        public double? discountrate;
        /// <summary>
        /// totalamount, taxableamount and taxamount are derived: computeAdd sets all three to 0,
        /// and CalculateTotals overwrites them. Values a caller assigns do not survive a
        /// computeEdit.
        /// </summary>
        [Field("totalamount")]
        [SqlType("money", -1)]
        public double? totalamount;
        [Field("taxableamount")]
        [SqlType("money", -1)]
        public double? taxableamount;
        [Field("taxamount")]
        [SqlType("money", -1)]
        public double? taxamount;
        /// <summary>
        /// paymentamount and balancedueamount are stored as given; neither compute method touches
        /// them.
        /// </summary>
        [Field("paymentamount")]
        [SqlType("money", -1)]
        public double? paymentamount;
        [Field("shiptrackingnumber")]
        [SqlType("varchar", 254)]
        public string shiptrackingnumber;
        [Field("balancedueamount")]
        [SqlType("money", -1)]
        public double? balancedueamount;
        [Field("remarks")]
        [SqlType("varchar", 254)]
        public string remarks;
        [Field("notes")]
        [SqlType("varchar", -1)]
        public string notes;
        [Field("qbi_txnid")]
        [SqlType("varchar", 36)]
        public string qbi_txnid;
        [Field("qbi_exportby")]
        [SqlType("varchar", 20)]
        public string qbi_exportby;
        [Field("qbi_exporton")]
        [SqlType("datetime", -1)]
        public DateTime? qbi_exporton;
        [Field("qbi_importby")]
        [SqlType("varchar", 20)]
        public string qbi_importby;
        [Field("qbi_importon")]
        [SqlType("datetime", -1)]
        public DateTime? qbi_importon;
        [Field("qbi_qborderno")]
        [SqlType("varchar", 25)]
        public string qbi_qborderno;
        [Field("qbi_match")]
        [SqlType("varchar", 254)]
        public string qbi_match;
        [Field("convertedfromquoteid")]
        [SqlType("int", -1)]
        public int? convertedfromquoteid;
        [Field("convertedfromquoteon")]
        [SqlType("datetime", -1)]
        public DateTime? convertedfromquoteon;
        [Field("convertedfromquoteby")]
        [SqlType("varchar", 20)]
        public string convertedfromquoteby;
        [Field("convertedfromsalesorderid")]
        [SqlType("int", -1)]
        public int? convertedfromsalesorderid;
        [Field("convertedfromsalesorderon")]
        [SqlType("datetime", -1)]
        public DateTime? convertedfromsalesorderon;
        [Field("convertedfromsalesorderby")]
        [SqlType("varchar", 20)]
        public string convertedfromsalesorderby;
        [Field("convertedfrominvoiceid")]
        [SqlType("int", -1)]
        public int? convertedfrominvoiceid;
        [Field("convertedfrominvoiceon")]
        [SqlType("datetime", -1)]
        public DateTime? convertedfrominvoiceon;
        [Field("convertedfrominvoiceby")]
        [SqlType("varchar", 20)]
        public string convertedfrominvoiceby;
        [Field("convertedfromactivitieson")]
        [SqlType("datetime", -1)]
        public DateTime? convertedfromactivitieson;
        [Field("convertedfromactivitiesby")]
        [SqlType("varchar", 20)]
        public string convertedfromactivitiesby;
        [Field("syncaction")]
        [SqlType("varchar", 20)]
        public string syncaction;
        /// <summary>
        /// Audit columns: computeAdd fills all four, and computeEdit fills only the updated pair,
        /// each from user.getIdentifier() and local DateTime.Now.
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
        [Field("open_order")]
        [SqlType("varchar", 1)]
        public string open_order;
        [Field("opensalesorder")]
        [SqlType("varchar", 1)]
        public string opensalesorder;

        /// <summary>
        /// A new header starts with all three totals at 0 rather than null, and later line saves
        /// rederive them through CalculateTotals. addedon and updatedon each read the clock
        /// separately, so they can differ by a few ticks.
        /// </summary>
        public override void computeAdd()
        {
            compute();
            totalamount = 0;
            taxamount = 0;
            taxableamount = 0;
            addedby = user.getIdentifier();
            addedon = DateTime.Now;
            updatedby = user.getIdentifier();
            updatedon = DateTime.Now;
        }

        /// <summary>
        /// Recalculates with no updated line, so the totals rest only on what getTotals returns for
        /// this purchaseorderid. It then refreshes the update stamp and leaves the creation stamp
        /// as it was.
        /// </summary>
        public override void computeEdit()
        {
            compute();
            CalculateTotals();
            updatedby = user.getIdentifier();
            updatedon = DateTime.Now;
        }

        private void compute()
        {
        }

        public override void validate()
        {
        }

        /// <summary>
        /// Asks getTotals for sums over purchaseordersdetail rows keyed by this order's
        /// purchaseorderid and unpacks the tuple by position: Item1 is the taxable amount, Item2
        /// the tax and Item3 the total. The positions must match what getTotals returns, or all
        /// three columns get the wrong values. A detail line passes itself as updated before
        /// persisting this header; computeEdit passes nothing.
        /// </summary>
        public override void CalculateTotals(FinancialLineItemMapping updated = null)
        {
            Tuple<double?, double?, double?> totals =
			getTotals("purchaseordersdetail", "purchaseorderid", purchaseorderid, updated);

            taxableamount = totals.Item1;
            taxamount = totals.Item2;
            totalamount = totals.Item3;
        }

        /// <summary>
        /// Both constructors only forward to the base: one takes query parameters, the other a
        /// string-keyed dictionary.
        /// </summary>
        public results_purchaseorders(QueryParams q) : base(q) { }
        public results_purchaseorders(Dictionary<string, object> q) : base(q) { }
    }
}
