/*
 * Request processor for secusers records. init fills requested from the request and fetches final.
 * An edit also reads current from the database, and an add leaves current unset, so any later step
 * that uses current applies only to edits.
 */
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [ProcessClass("secusers")]
    [Revision("1.0.0.0")]
    public class UsersProcess : RequestProcessor
    {
        void init(QueryParams req) // Request Mapping
        {
            this.requested = MappingMeta.get("secusers", req);
            this.requested.readFromRequest();

            this.final = MappingMeta.get("secusers", req);
        }

        protected override void InitiateEditProcess(QueryParams req) // Edit records only
        {
            init(req);

            this.current = MappingMeta.get("secusers", req);
            this.current.readFromDatabase();
        }

        protected override void InitiateAddProcess(QueryParams req) // Add only
        {
            init(req);
        }

    }

}
