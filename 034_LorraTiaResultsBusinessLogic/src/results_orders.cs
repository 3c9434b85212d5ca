using System;
using LorraTia.Results.Framework;


namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("results_orders", "invoices")]
    [Revision("1.0.0.0")]
    public class results_orders : FinancialHeadMapping
    {
        [Field("invoiceid"), SqlType("int", -1), NotNull, PrimaryKey()]
        public int? invoiceid;

        [Field("rowid"), SqlType("int", -1), NotNull()]
        public int? rowid;

        [Field("contactid"), SqlType("int", -1)]
        public int? contactid;

        [Field("billtoassociateid"), SqlType("int", -1)]
        public int? billtoassociateid;

        [Field("shiptoassociateid"), SqlType("int", -1)]
        public int? shiptoassociateid;

        [Field("billtocontactid"), SqlType("int", -1)]
        public int? billtocontactid;

        [Field("linkedcontactid"), SqlType("int", -1)]
        public int? linkedcontactid;

        [Field("categorycode"), SqlType("varchar", 85)]
        public string categorycode;

        [Field("classcode"), SqlType("varchar", 159)]
        public string classcode;

        [Field("invoicedate"), SqlType("datetime", -1)]
        public DateTime? invoicedate;

        [Field("printeddate"), SqlType("datetime", -1)]
        public DateTime? printeddate;

        [Field("purchaseorder"), SqlType("varchar", 30)]
        public string purchaseorder;

        [Field("term"), SqlType("varchar", 20)]
        public string term;

        [Field("totalweight"), SqlType("float", -1)]
        public double? totalweight;

        [Field("salesrep"), SqlType("varchar", 20)]
        public string salesrep;

        [Field("taxrate"), SqlType("float", -1)]
        public double? taxrate;

        [Field("discountrate"), SqlType("float", -1)]
        public double? discountrate;

        [Field("shipdate"), SqlType("datetime", -1)]
        public DateTime? shipdate;

        [Field("shipvia"), SqlType("varchar", 20)]
        public string shipvia;

        [Field("shiptrackingnumber"), SqlType("varchar", 254)]
        public string shiptrackingnumber;

        [Field("fob"), SqlType("varchar", 20)]
        public string fob;

        [Field("invoiceamount"), SqlType("money", -1)]
        public double? invoiceamount;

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

        [Field("estimateonly"), SqlType("varchar", 1)]
        public string estimateonly;

        [Field("shiptoline1"), SqlType("varchar", 50)]
        public string shiptoline1;

        [Field("shiptoline2"), SqlType("varchar", 50)]
        public string shiptoline2;

        [Field("shiptoline3"), SqlType("varchar", 50)]
        public string shiptoline3;

        [Field("shiptoline4"), SqlType("varchar", 50)]
        public string shiptoline4;

        [Field("shiptoline5"), SqlType("varchar", 50)]
        public string shiptoline5;

        [Field("convertedfromquoteid"), SqlType("int", -1)]
        public int? convertedfromquoteid;

        [Field("convertedfromquoteon"), SqlType("datetime", -1)]
        public DateTime? convertedfromquoteon;

        [Field("convertedfromquoteby"), SqlType("varchar", 20)]
        public string convertedfromquoteby;

        [Field("convertedfromsalesorderid"), SqlType("int", -1)]
        public int? convertedfromsalesorderid;

        [Field("convertedfromsalesorderon"), SqlType("datetime", -1)]
        public DateTime? convertedfromsalesorderon;

        [Field("convertedfromsalesorderby"), SqlType("varchar", 20)]
        public string convertedfromsalesorderby;

        [Field("convertedtopurchaseorderid"), SqlType("int", -1)]
        public int? convertedtopurchaseorderid;

        [Field("convertedtopurchaseorderon"), SqlType("datetime", -1)]
        public DateTime? convertedtopurchaseorderon;

        [Field("convertedtopurchaseorderby"), SqlType("varchar", 20)]
        public string convertedtopurchaseorderby;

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

        [Field("qbi_qbinvoiceno"), SqlType("varchar", 25)]
        public string qbi_qbinvoiceno;

        [Field("qbi_match"), SqlType("varchar", 254)]
        public string qbi_match;

        [Field("syncaction"), SqlType("varchar", 20)]
        public string syncaction;

        [Field("qbtemplatename"), SqlType("varchar", 32)]
        public string qbtemplatename;

        [Field("userfield01"), SqlType("varchar", 100)]
        public string userfield01;

        [Field("userfield02"), SqlType("varchar", 100)]
        public string userfield02;

        [Field("userfield03"), SqlType("varchar", 100)]
        public string userfield03;

        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby;

        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon;

        [Field("updatedby"), SqlType("varchar", 20)]
        public string updatedby;

        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon;

        public override void computeAdd()
        {
            /*NON-EDITABLE VALUES: When adding, set only the NON-EDITABLE-SCREEN values. This happens when NOT in edit mode. For editable fields, set the values in Default();*/           
            /*EDITABLE VALUES: Totalling fields are initialized to 0 when adding a record. */
            compute();

            this.invoiceamount = 0;
            this.taxamount = 0;
            this.taxableamount = 0;
            
            this.addedby = user.getIdentifier();
            this.addedon = DateTime.Now;
            this.updatedby = user.getIdentifier();
            this.updatedon = DateTime.Now;

        }
        public override void computeAfterAdd()
            {
            var c = (results_contacts) MappingMeta.get("results_contacts", this.contactid);
                c.invlastinvoiceadded = invoiceid;
                c.persist();

        }
        public override void computeEdit()
        {
            /*NON-EDITABLE VALUES: When editing, set only the NON-EDITABLE-SCREEN values. This happens when in edit mode. For editable fields, set the values in Default();*/
            compute();
            this.CalculateTotals();

            this.updatedby = user.getIdentifier();
            this.updatedon = DateTime.Now;

        }
        private void compute()
        {
        }
        public override void validate()
        {
        }
        public override void CalculateTotals(FinancialLineItemMapping updated = null)
            {
            /* With the line item mapping passed in (updated != null), no query for line items will be done. */

            var r =
                this.getTotals("ordersdetail", "invoiceid", this.invoiceid, updated);
            this.taxableamount = r.Item1;
            this.taxamount = r.Item2;
            this.invoiceamount = r.Item3;

        }
        public results_orders(QueryParams q)
            : base(q)
        {

        }
    }
}
