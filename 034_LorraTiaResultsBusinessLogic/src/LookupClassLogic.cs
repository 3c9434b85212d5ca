/*
 * A ResultsBaseBusinessLogic subclass tagged Table Lookup_Class and Endpoint class, whose
 * constructor assigns the inherited securityModule and childrenStructure members.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_Class")]
    [Endpoint("class")]
    [Revision("1.0.0.0")]
    public class LookupClassLogic : ResultsBaseBusinessLogic
    {
        public LookupClassLogic()
        {
            // Every lookup constructor in this group assigns this same securityModule string.
            securityModule = "&Lookup Table Maintenance";
            // Twelve pairs, all with classcode as the second string. The first strings cover
            // activities, activitiesproducts, contacts, payments, and both the header and the
            // detail form of orders, purchase orders, quotes and sales orders.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_activities", "classcode"),
                new Tuple<String, String>("results_activitiesproducts", "classcode"),
                new Tuple<String, String>("results_contacts", "classcode"),
                new Tuple<String, String>("results_orders", "classcode"),
                new Tuple<String, String>("results_ordersdetail", "classcode"),
                new Tuple<String, String>("results_payments", "classcode"),
                new Tuple<String, String>("results_purchaseorders", "classcode"),
                new Tuple<String, String>("results_purchaseordersdetail", "classcode"),
                new Tuple<String, String>("results_quotes", "classcode"),
                new Tuple<String, String>("results_quotesdetail", "classcode"),
                new Tuple<String, String>("results_salesorders", "classcode"),
                new Tuple<String, String>("results_salesordersdetail", "classcode")
            };
        }
    }
}
