/*
 * A ResultsBaseBusinessLogic subclass tagged Table Lookup_VAT and Endpoint vat, whose constructor
 * sets securityModule and childrenStructure.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_VAT")]
    [Endpoint("vat")]
    [Revision("1.0.0.0")]
    public class LookupVATLogic : ResultsBaseBusinessLogic
    {
        public LookupVATLogic()
        {
            securityModule = "&Lookup Table Maintenance";
            // Seven pairs, all with vatcode as the second string. The first strings are
            // results_activitiesproducts, results_contacts, results_products and the detail forms
            // of orders, purchase orders, quotes and sales orders.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_activitiesproducts", "vatcode"),
                new Tuple<String, String>("results_contacts", "vatcode"),
                new Tuple<String, String>("results_ordersdetail", "vatcode"),
                new Tuple<String, String>("results_products", "vatcode"),
                new Tuple<String, String>("results_purchaseordersdetail", "vatcode"),
                new Tuple<String, String>("results_quotesdetail", "vatcode"),
                new Tuple<String, String>("results_salesordersdetail", "vatcode")
            };
        }
    }
}
