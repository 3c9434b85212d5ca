/*
 * A ResultsBaseBusinessLogic subclass tagged Table Lookup_MailingCodes and Endpoint mailingcodes,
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
    [Table("Lookup_MailingCodes")]
    [Endpoint("mailingcodes")]
    [Revision("1.0.0.0")]
    public class LookupMailingCodesLogic : ResultsBaseBusinessLogic
    {
        public LookupMailingCodesLogic()
        {
            securityModule = "&Lookup Table Maintenance";
            // Two pairs share the second string mailingcode, one for results_contactassociates and
            // one for results_contacts.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_contactassociates", "mailingcode"),
                new Tuple<String, String>("results_contacts", "mailingcode")
            };
        }
    }
}
