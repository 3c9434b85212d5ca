/*
 * Request processor for results_salesorders. Both paths call init, which fills requested from the
 * incoming request and fetches a separate final mapping. Only the edit path creates current and
 * loads it from the database, so current is not set on adds.
 */
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [ProcessClass("results_salesorders")]
    [Revision("1.0.0.0")]
    public class SalesOrdersProcess : RequestProcessor
    {
        void init(QueryParams req) // Request Mapping
        {
            this.requested = MappingMeta.get("results_salesorders", req);
            this.requested.readFromRequest();

            this.final = MappingMeta.get("results_salesorders", req);
        }

        protected override void InitiateEditProcess(QueryParams req) // Edit records only
        {
            init(req);

            this.current = MappingMeta.get("results_salesorders", req);
            this.current.readFromDatabase();
        }

        protected override void InitiateAddProcess(QueryParams req) // Add only
        {
            init(req);
        }

    }

}
