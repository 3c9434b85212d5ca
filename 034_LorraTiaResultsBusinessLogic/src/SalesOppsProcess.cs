/*
 * Handles the process registered as results_salesopps by working on results_projects mappings. It
 * overrides the add and edit flows so that, after the framework transfer, the opportunity fields
 * are computed and validated on final before Persist.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [ProcessClass("results_salesopps")]
    [Revision("1.0.0.0")]
    public class SalesOppsProcess : RequestProcessor
    {
        private void init(QueryParams req)
        {
            requested = MappingMeta.get("results_projects", req);
            requested.readFromRequest();
            final = MappingMeta.get("results_projects", req);
        }

        protected override void InitiateEditProcess(QueryParams req)
        {
            init(req);
            current = MappingMeta.get("results_projects", req);
            current.readFromDatabase();
        }

        protected override void InitiateAddProcess(QueryParams req)
        {
            init(req);
        }

        /// <summary>
        /// Order matters: the transfer fills final first, computeOppEdit then works on it, and
        /// validateOpp checks the computed result before anything is saved.
        /// </summary>
        public override object ProcessEdit(QueryParams req)
        {
            InitiateEditProcess(req);
            TransferForEdit();
            (final as results_projects).computeOppEdit();
            (final as results_projects).validateOpp();
            return Persist();
        }

        /// <summary>
        /// Same sequence as edit, using the add variants of the transfer and computation.
        /// </summary>
        public override object ProcessAdd(QueryParams req)
        {
            InitiateAddProcess(req);
            TransferForAdd();
            (final as results_projects).computeOppAdd();
            (final as results_projects).validateOpp();
            return Persist();
        }
    }
}
