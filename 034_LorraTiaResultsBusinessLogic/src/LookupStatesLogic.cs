/*
 * A ResultsBaseBusinessLogic subclass tagged Table Lookup_States and Endpoint states, whose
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
    [Table("Lookup_States")]
    [Endpoint("states")]
    [Revision("1.0.0.0")]
    public class LookupStatesLogic : ResultsBaseBusinessLogic
    {
        public LookupStatesLogic()
        {
            securityModule = "&Lookup Table Maintenance";
            // Two pairs share the second string state, one for results_contacts and one for
            // results_contactassociates.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_contacts", "state"),
                new Tuple<String, String>("results_contactassociates", "state")
            };
        }
    }
}
