/*
 * Sets up the results_expenses mappings for add and edit: requested is filled by readFromRequest
 * and final is obtained as a separate mapping.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [ProcessClass("results_expenses")]
    [Revision("1.0.0.0")]
    public class ExpensesProcess : RequestProcessor
    {

        private void init(QueryParams req)
        {
            requested = MappingMeta.get("results_expenses", req);
            requested.readFromRequest();
            final = MappingMeta.get("results_expenses", req);
        }

        /// <summary>
        /// Edit also needs current, so after init the stored row is loaded into it with
        /// readFromDatabase.
        /// </summary>
        protected override void InitiateEditProcess(QueryParams req)
        {
            init(req);
            current = MappingMeta.get("results_expenses", req);
            current.readFromDatabase();
        }

        protected override void InitiateAddProcess(QueryParams req)
        {
            init(req);
        }

    }
}
