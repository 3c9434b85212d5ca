/*
 * A ResultsBaseBusinessLogic subclass tagged Table Lookup_ActivityTypes and Endpoint
 * activitytypes; its constructor fills the inherited securityModule and childrenStructure members.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_ActivityTypes")]
    [Endpoint("activitytypes")]
    [Revision("1.0.0.0")]
    public class LookupActivityTypesLogic : ResultsBaseBusinessLogic
    {
        public LookupActivityTypesLogic()
        {
            securityModule = "&Lookup Table Maintenance";
            // Three pairs share the second string activitytype, with first strings
            // results_activities, results_eventsdetail and results_projectresources.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_activities", "activitytype"),
                new Tuple<String, String>("results_eventsdetail", "activitytype"),
                new Tuple<String, String>("results_projectresources", "activitytype")
            };
        }
    }
}
