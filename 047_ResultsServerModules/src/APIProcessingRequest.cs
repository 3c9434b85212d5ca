/*
 * Defines the request type routed to /APIProcessing/Process, carrying a target URL, user token,
 * untyped body, form data and query command.
 */
using LorraTia.Results.Framework;
using AlneBex.Common.ServiceModel.Http.Requests;
using ResultsIXTEVEXCommon;

namespace ResultsServer.Modules
{
    [RequestRoute("/APIProcessing/Process")] 
    public class APIProcessingRequest : IPost<object>
    {
        public string URL { get; set; }
        public string UserToken { get; set; }
        public object Body { get; set; }
        public NameValueCollectionTransferDictionary FormData { get; set; }
        public QueryCommand QueryCommand { get; set; }
    }
}
