/*
 * Describes a POST request to the /kill/{initiator} route that carries an initiator Guid.
 */
using AlneBex.Common.ServiceModel.Http.Requests;

namespace AlneBex.ServiceModel.Http.Requests
{
    [RequestRoute("/kill/{initiator}")]
    public class KillRequest : IPost
    {
        public System.Guid Initiator { get; set; }
    }
}
