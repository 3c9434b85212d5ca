/*
 * Maps an invoice line-item row and keeps dependent records in step when a line is added or
 * edited. The add and edit hooks both run compute. It loads the parent invoice by invoiceid and
 * defaults a missing total to zero. It then has the invoice recalculate and persist its totals
 * from this line, and adjusts the contact's billed and balance-due figures and the product's sold
 * and on-hand quantities. On edit those adjustments are deltas against the stored copy of the
 * line, and a change of contact or product moves the old amounts off the old record. After an add,
 * the contact also records this line's key.
 */
using System;
using System.Collections.Generic;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_ordersdetail", "invoice line items")]
    [Revision("1.0.0.0")]
    public class results_ordersdetail : FinancialLineItemMapping
    {
        /// <summary>
        /// Primary key; MatchesRow compares on it, and computeAfterAdd copies it onto the contact
        /// as its last added line.
        /// </summary>
        [Field("ordersdetailid")]
        [SqlType("int")]
        [NotNull]
        [PrimaryKey]
        public int? ordersdetailid;

        [Field("invoiceid")]
        [SqlType("int")]
        public int? invoiceid;

        [Field("contactid")]
        [SqlType("int")]
        public int? contactid;

        [Field("activityid")]
        [SqlType("int")]
        public int? activityid;

        [Field("categoryid")]
        [SqlType("int")]
        public int? categoryid;

        [Field("productgroupid")]
        [SqlType("int")]
        public int? productgroupid;

        [Field("categorycode")]
        [SqlType("varchar", 85)]
        public string categorycode;

        [Field("classcode")]
        [SqlType("varchar", 159)]
        public string classcode;

        [Field("fromsalesordersdetailid")]
        [SqlType("int")]
        public int? fromsalesordersdetailid;

        [Field("fromsalesorderid")]
        [SqlType("int")]
        public int? fromsalesorderid;

        [Field("productcode")]
        [SqlType("varchar", 35)]
        public string productcode;

        [Field("printsequence")]
        [SqlType("smallint")]
        public int? printsequence;

        [Field("ordereddate")]
        [SqlType("datetime")]
        public DateTime? ordereddate;

        [Field("description")]
        [SqlType("varchar")]
        public string description;

        [Field("unitofmeasure")]
        [SqlType("varchar", 5)]
        public string unitofmeasure;

        [Field("totalweight")]
        [SqlType("float")]
        public double? totalweight;

        [Field("qtyordered")]
        [SqlType("float")]
        public double? qtyordered;

        [Field("qtyshipped")]
        [SqlType("float")]
        public double? qtyshipped;

        [Field("qtybackordered")]
        [SqlType("float")]
        public double? qtybackordered;

        [Field("discountrate")]
        [SqlType("float")]
        public double? discountrate;

        [Field("unitprice")]
        [SqlType("money")]
        public double? unitprice;

        [Field("costatpos")]
        [SqlType("money")]
        public double? costatpos;

        [Field("totalprice")]
        [SqlType("money")]
        public double? totalprice;

        [Field("taxable")]
        [SqlType("varchar", 1)]
        public string taxable;

        [Field("vatcode")]
        [SqlType("varchar", 100)]
        public string vatcode;

        [Field("taxrate")]
        [SqlType("float")]
        public double? taxrate;

        [Field("taxamount")]
        [SqlType("money")]
        public double? taxamount;

        [Field("salesrep")]
        [SqlType("varchar", 20)]
        public string salesrep;

        [Field("remarks")]
        [SqlType("varchar")]
        public string remarks;

        [Field("qbi_txnlineid")]
        [SqlType("varchar", 36)]
        public string qbi_txnlineid;

        [Field("qbi_match")]
        [SqlType("varchar", 254)]
        public string qbi_match;

        [Field("qtyonpurchaseorder")]
        [SqlType("float")]
        public double? qtyonpurchaseorder;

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
        [SqlType("datetime")]
        public DateTime? addedon;

        [Field("updatedby")]
        [SqlType("varchar", 20)]
        public string updatedby;

        [Field("updatedon")]
        [SqlType("datetime")]
        public DateTime? updatedon;

        [Field("convertedfromsalesordersdetailid")]
        [SqlType("int")]
        public int? convertedfromsalesordersdetailid;

        /// <summary>
        /// Loaded fresh by compute on every add or edit and read only by CalculateParentTotal, so
        /// it holds the invoice matching the current invoiceid.
        /// </summary>
        private results_orders parentInvoice;

        /// <summary>
        /// compute runs first, so the invoice, contact and product are updated before the audit
        /// fields are set; the added and updated fields get the same user and nearly the same time.
        /// </summary>
        public override void computeAdd()
        {
            compute();

            addedby = user.getIdentifier();
            addedon = DateTime.Now;

            updatedby = user.getIdentifier();
            updatedon = DateTime.Now;
        }

        public override void computeAfterAdd()
        {
            // Runs after the add, so ordersdetailid holds the new line's key; the contact is
            // loaded by this line's contactid and saved at once.
            results_contacts c = (results_contacts)MappingMeta.get("results_contacts", contactid);
            c.invlastdetailadded = ordersdetailid;
            c.persist();
        }

        /// <summary>
        /// Unlike computeAdd, this leaves addedby and addedon as they are and stamps only the
        /// update fields.
        /// </summary>
        public override void computeEdit()
        {
            compute();

            updatedby = user.getIdentifier();
            updatedon = DateTime.Now;
        }

        /// <summary>
        /// Order matters: totalprice must be defaulted before the invoice and contact totals read
        /// it, and the invoice is loaded here because CalculateParentTotal works on it.
        /// </summary>
        private void compute()
        {
            parentInvoice = (results_orders)MappingMeta.get("results_orders", invoiceid);

            CalculateTotal();
            CalculateParentTotal();
            CalculateContactTotals();
        }

        private void CalculateTotal()
        {
            // A missing total becomes zero so that the subtotal sums below do not turn null under
            // lifted nullable arithmetic.
            if (!totalprice.HasValue)
            {
                totalprice = 0;
            }
        }

        private void CalculateParentTotal()
        {
            // Hands the whole line to the invoice to recompute its totals, then saves the invoice.
            parentInvoice.CalculateTotals(this);

            parentInvoice.persist();
        }

        private void CalculateContactTotals()
        {
            results_ordersdetail oldDetail = null;
            // The product is loaded by code with the UPDATE command; the contact is loaded by the
            // current contactid.
            results_products product = (results_products)MappingMeta.get("results_products", productcode, QueryCommand.UPDATE);
            results_products oldProduct = null;
            results_contacts contact = (results_contacts)MappingMeta.get("results_contacts", contactid);
            results_contacts oldContact = null;

            // Only an edit has a stored copy of the line; on an add oldDetail stays null and the
            // final else branches apply.
            if(request.verb == QueryCommand.UPDATE)
            {
                // Reads the line as currently stored, before this edit is saved, so its totals and
                // quantities can be backed out.
                oldDetail = (results_ordersdetail)MappingMeta.get("results_ordersdetail", ordersdetailid);

                // 1. Find old, for update
                if (oldDetail.contactid != contactid)
                {
                    oldContact = (results_contacts)MappingMeta.get("results_contacts", oldDetail.contactid);
                }

                if(oldDetail.productcode != productcode)
                {
                    oldProduct = (results_products)MappingMeta.get("results_products", oldDetail.productcode, QueryCommand.UPDATE);
                }
            }

            /*  
                2. Make changes on old
                - I get this to allow a change of contact for whatever reason, though this should be highly regulated
            */
            double? detailSubtotal = totalprice + (taxamount ?? 0);
            // Contact changed: the old contact loses the whole old subtotal and the new one gains
            // the whole new one. For example, an old 100 plus 10 tax takes 110 off the old
            // contact, while a new 120 plus 12 tax adds 132 to the new contact.
            if(oldContact != null)
            {
                double? oldDetailSubtotal = oldDetail.totalprice + (oldDetail.taxamount ?? 0);

                oldContact.invhtdbilled = oldContact.invhtdbilled - oldDetailSubtotal;
                oldContact.invytdbilled = oldContact.invytdbilled - oldDetailSubtotal;
                oldContact.invbalancedue = oldContact.invbalancedue - oldDetailSubtotal;

                // 3. Make changes on the current one
                contact.invhtdbilled = contact.invhtdbilled + detailSubtotal;
                contact.invytdbilled = contact.invytdbilled + detailSubtotal;
                contact.invbalancedue = contact.invbalancedue + detailSubtotal;
            } 
            else if (oldDetail != null)
            {
                // Same contact: only the change is applied, e.g. an old subtotal of 110 and a new
                // one of 132 add 22 to each of the three figures.
                double? oldDetailSubtotal = oldDetail.totalprice + (oldDetail.taxamount ?? 0);
                double? difference = detailSubtotal - oldDetailSubtotal;

                contact.invhtdbilled = contact.invhtdbilled + difference;
                contact.invytdbilled = contact.invytdbilled + difference;
                contact.invbalancedue = contact.invbalancedue + difference;
            } 
            else
            {
                // New line: the full subtotal including tax is added to each figure.
                contact.invhtdbilled = contact.invhtdbilled + detailSubtotal;
                contact.invytdbilled = contact.invytdbilled + detailSubtotal;
                contact.invbalancedue = contact.invbalancedue + detailSubtotal;
            }

            if(oldProduct != null)
            {
                // Product changed: the old product gets back its ordered count and, when it tracks
                // stock, its shipped count; the new product takes the full current quantities.
                oldProduct.soldqtytodate = oldProduct.soldqtytodate - oldDetail.qtyordered;

                if (oldProduct.trackqtyonhand == "Y")
                {
                    oldProduct.qtyonhand = oldProduct.qtyonhand + oldDetail.qtyshipped;
                }

                product.soldqtytodate = product.soldqtytodate + qtyordered;

                if (product.trackqtyonhand == "Y")
                {
                    product.qtyonhand = product.qtyonhand - qtyshipped;
                }
            }
            else if (oldDetail != null)
            {
                // Same product: deltas are applied, e.g. ordered going from 3 to 5 adds 2 sold,
                // and shipped going from 1 to 4 takes 3 off hand when trackqtyonhand is Y.
                product.soldqtytodate = product.soldqtytodate + (qtyordered - oldDetail.qtyordered);
                if (product.trackqtyonhand == "Y")
                {
                    product.qtyonhand = product.qtyonhand - (qtyshipped - oldDetail.qtyshipped);
                }
            }
            else
            {
                product.soldqtytodate = product.soldqtytodate + qtyordered;
                if (product.trackqtyonhand == "Y")
                {
                    product.qtyonhand = product.qtyonhand - qtyshipped;
                }
            }
            
            // Records are saved only after every figure is adjusted; the old contact and old
            // product are saved only when they were loaded.
            contact.persist();

            if (oldContact != null)
            {
                oldContact.persist();
            }

            product.persist();

            if (oldProduct != null)
            {
                oldProduct.persist();
            }
            
        }

        public override bool MatchesRow(Dictionary<string, object> row)
        {
            // Identifies this line's row by key; a null ordersdetailid never matches.
            return ((int)row["ordersdetailid"] == ordersdetailid);
        }

        public override void UpdateRow(Dictionary<string, object> row)
        {
            // Copies only the price and tax fields into the row and leaves its other entries
            // untouched.
            row["totalprice"] = totalprice;
            row["taxamount"] = taxamount;
            row["taxable"] = taxable;
            row["vatcode"] = vatcode;
        }

        /// <summary>
        /// No checks are made, so any field values are accepted.
        /// </summary>
        public override void validate()
        {
            return;
        }

        public results_ordersdetail(QueryParams q) : base(q) { }
    }
}
