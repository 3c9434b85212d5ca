/*
 * Binds the Results_EventsDetail table to the eventsdetail endpoint and keeps all base-class
 * behaviour unchanged.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Results_EventsDetail")]
    [Endpoint("eventsdetail")]
    [Revision("1.0.0.0")]
    public class ResultsEventsDetailLogic : ResultsBaseBusinessLogic
    {
        public ResultsEventsDetailLogic()
        {
        }
    }
}
