/*
 * Prepares the results_purchaseordersdetail mappings for the add and edit flows: requested is read
 * from the request, and final is obtained as its own mapping.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [ProcessClass("results_purchaseordersdetail")]
    [Revision("1.0.0.0")]
    public class PurchaseOrdersDetailProcess : RequestProcessor
    {
        private void init(QueryParams req)
        {
            requested = MappingMeta.get("results_purchaseordersdetail", req);
            requested.readFromRequest();
            final = MappingMeta.get("results_purchaseordersdetail", req);

        }

        /// <summary>
        /// Edit runs init first and then loads current from the database, so current sits alongside
        /// requested and final.
        /// </summary>
        protected override void InitiateEditProcess(QueryParams req)
        {
            init(req);
            current = MappingMeta.get("results_purchaseordersdetail", req);
            current.readFromDatabase();
        }

        protected override void InitiateAddProcess(QueryParams req)
        {
            init(req);
        }
    }
}
