/*
 * A constructor sets securityModule and childrenStructure on a ResultsBaseBusinessLogic subclass
 * tagged Table Lookup_ContactRelationType.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_ContactRelationType")]
    [Endpoint("contactrelationtype")]
    [Revision("1.0.0.0")]
    public class LookupContactRelationTypeLogic : ResultsBaseBusinessLogic
    {
        public LookupContactRelationTypeLogic()
        {
            securityModule = "&Lookup Table Maintenance";
            // Both pairs name results_contactrelations first, with relationtype and
            // relationtypereverse as the second strings, so the list holds the same first string
            // twice.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_contactrelations", "relationtype"),
                new Tuple<String, String>("results_contactrelations", "relationtypereverse")
            };
        }
    }
}
