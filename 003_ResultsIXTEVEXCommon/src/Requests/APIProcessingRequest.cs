/*
 * Carries the target URL and user token for one API call, plus an optional body, form data or
 * query.
 */
using LorraTia.Results.Framework;

namespace ResultsIXTEVEXCommon.Requests
{
    public class APIProcessingRequest
    {
        public string URL { get; set; }

        public string UserToken { get; set; }

        public object Body { get; set; }

        public NameValueCollectionTransferDictionary FormData { get; set; }

        public QueryCommand QueryCommand { get; set; }
    }
}
