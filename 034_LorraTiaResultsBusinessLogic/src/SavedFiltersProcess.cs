/*
 * Handles saved filter records in results_savedfilters. init gets requested and calls
 * readFromRequest on it, then gets a fresh final mapping. An edit also loads current from the
 * database before processing continues. An add stops after init because it has no stored record to
 * compare against.
 */
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [ProcessClass("results_savedfilters")]
    [Revision("1.0.0.0")]
    public class SavedFiltersProcess : RequestProcessor
    {
        void init(QueryParams req) // Request Mapping
        {
            this.requested = MappingMeta.get("results_savedfilters", req);
            this.requested.readFromRequest();

            this.final = MappingMeta.get("results_savedfilters", req);
        }

        protected override void InitiateEditProcess(QueryParams req) // Edit records only
        {
            init(req);

            this.current = MappingMeta.get("results_savedfilters", req);
            this.current.readFromDatabase();
        }

        protected override void InitiateAddProcess(QueryParams req) // Add only
        {
            init(req);
        }

    }

}
