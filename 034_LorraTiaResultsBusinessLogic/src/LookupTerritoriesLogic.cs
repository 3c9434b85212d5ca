/*
 * A ResultsBaseBusinessLogic subclass tagged Table Lookup_Territories and Endpoint territories,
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
    [Table("Lookup_Territories")]
    [Endpoint("territories")]
    [Revision("1.0.0.0")]
    public class LookupTerritoriesLogic : ResultsBaseBusinessLogic
    {
        public LookupTerritoriesLogic()
        {
            securityModule = "&Lookup Table Maintenance";
            // One pair, with results_contacts as the first string and territory as the second.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_contacts", "territory")
            };
        }
    }
}
