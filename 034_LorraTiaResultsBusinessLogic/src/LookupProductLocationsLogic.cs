/*
 * A ResultsBaseBusinessLogic subclass tagged Table Lookup_ProductLocations and Endpoint
 * productlocations, whose constructor sets securityModule and childrenStructure.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_ProductLocations")]
    [Endpoint("productlocations")]
    [Revision("1.0.0.0")]
    public class LookupProductLocationsLogic : ResultsBaseBusinessLogic
    {
        public LookupProductLocationsLogic()
        {
            securityModule = "&Lookup Table Maintenance";
            // Five pairs, all with productlocation as the second string. The first strings are
            // results_products plus the detail forms of orders, purchase orders, quotes and sales
            // orders.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_products", "productlocation"),
                new Tuple<String, String>("results_ordersdetail", "productlocation"),
                new Tuple<String, String>("results_purchaseordersdetail", "productlocation"),
                new Tuple<String, String>("results_quotesdetail", "productlocation"),
                new Tuple<String, String>("results_salesordersdetail", "productlocation")
            };
        }
    }
}
