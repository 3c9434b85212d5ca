/*
 * Handles requests for results_salesordersdetail. init builds a requested mapping through
 * readFromRequest and a separate final mapping. Edits also load current through readFromDatabase,
 * while adds skip that because no stored record exists yet.
 */
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [ProcessClass("results_salesordersdetail")]
    [Revision("1.0.0.0")]
    public class SalesOrderDetailProcess : RequestProcessor
    {
        void init(QueryParams req) // Request Mapping
        {
            this.requested = MappingMeta.get("results_salesordersdetail", req);
            this.requested.readFromRequest();

            // Nothing is read into final here; it is fetched as a fresh mapping.
            this.final = MappingMeta.get("results_salesordersdetail", req);
        }

        protected override void InitiateEditProcess(QueryParams req) // Edit records only
        {
            init(req);

            this.current = MappingMeta.get("results_salesordersdetail", req);
            this.current.readFromDatabase();
        }

        protected override void InitiateAddProcess(QueryParams req) // Add only
        {
            init(req);
        }

    }

}
