/*
 * A ResultsBaseBusinessLogic subclass tagged Table Lookup_InvoiceTerms and Endpoint invoiceterms,
 * whose constructor sets securityModule and childrenStructure.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_InvoiceTerms")]
    [Endpoint("invoiceterms")]
    [Revision("1.0.0.0")]
    public class LookupInvoiceTermsLogic : ResultsBaseBusinessLogic
    {
        public LookupInvoiceTermsLogic()
        {
            securityModule = "&Lookup Table Maintenance";
            // Five pairs. results_contacts pairs with invterm, while results_orders,
            // results_purchaseorders, results_quotes and results_salesorders each pair with term,
            // so the second string differs between entries.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_contacts", "invterm"),
                new Tuple<String, String>("results_orders", "term"),
                new Tuple<String, String>("results_purchaseorders", "term"),
                new Tuple<String, String>("results_quotes", "term"),
                new Tuple<String, String>("results_salesorders", "term")
            };
        }
    }
}
