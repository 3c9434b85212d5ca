/*
 * An empty ResultsBaseBusinessLogic subclass; its Table Lookup_ActivityDurations and Endpoint
 * activitydurations attributes are all it adds.
 */
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_ActivityDurations")]
    [Endpoint("activitydurations")]
    [Revision("1.0.0.0")]
    public class LookupActivityDurationsLogic : ResultsBaseBusinessLogic
    {
    }
}
