/*
 * A ResultsBaseBusinessLogic subclass tagged Table Lookup_Countries and Endpoint countries, whose
 * constructor sets securityModule and childrenStructure.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_Countries")]
    [Endpoint("countries")]
    [Revision("1.0.0.0")]
    public class LookupCountriesLogic : ResultsBaseBusinessLogic
    {
        public LookupCountriesLogic()
        {
            securityModule = "&Lookup Table Maintenance";
            // Two pairs share the second string country, one for results_contactassociates and one
            // for results_contacts.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_contactassociates", "country"),
                new Tuple<String, String>("results_contacts", "country")
            };
        }
    }
}
