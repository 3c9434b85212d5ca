/*
 * A ResultsBaseBusinessLogic subclass tagged Table Lookup_WageType and Endpoint wagetype, whose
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
    [Table("Lookup_WageType")]
    [Endpoint("wagetype")]
    [Revision("1.0.0.0")]
    public class LookupWageTypeLogic : ResultsBaseBusinessLogic
    {
        public LookupWageTypeLogic()
        {
            securityModule = "&Lookup Table Maintenance";
            // Two pairs share the second string qbi_wagetype, with results_activities and
            // results_projectresources as the first strings.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_activities", "qbi_wagetype"),
                new Tuple<String, String>("results_projectresources", "qbi_wagetype")
            };
        }
    }
}
