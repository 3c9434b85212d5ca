/*
 * Serves the projectresources endpoint over Results_ProjectResources and guards writes with the
 * "&Projects && Contracts Management" module. That is the same module the projects logic uses for
 * records that are not opportunities. Create and Update need a valid user who is not read only and
 * go through the results_projectresources process. Delete needs CanModify and then uses
 * base.Delete. Read and Count are inherited from ResultsBaseBusinessLogic.
 */
using LorraTia.Results.Framework;
using Newtonsoft.Json.Linq;

namespace LorraTia.Results.BusinessLogic
{
	[Logic(),
	Table("Results_ProjectResources"),
    Endpoint("projectresources"),
	Revision("1.0.0.0")]
	public class ResultsProjectResourcesLogic : ResultsBaseBusinessLogic
	{
        public override CreateResponse Create(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Projects && Contracts Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    int pk;
                    // ProcessAdd's result is unboxed with an int cast, so it has to be a boxed
                    // int; it reaches the client as a string.
                    pk = (int)ProcessMeta.get("results_projectresources").ProcessAdd(request);
                    CreateResponse retVal = new CreateResponse();
                    retVal.rowsAdded = 1;
                    retVal.success = true;
                    retVal.primaryKey = pk.ToString();
                    return retVal;
                }
                else
                {
                    CreateResponse resp = new CreateResponse();
                    resp.success = false;
                    // A read-only user is told why the call was refused; a user who fails
                    // ValidUser gets only the error code.
                    resp.errorCode = ApiError.ACCESS_DENIED; //LOGGED_IN_USER_IS_READ_ONLY
                    resp.usrMessage = "Project resources are read only for this user.";
                    return resp;
                }
            }
            else
            {
                CreateResponse resp = new CreateResponse();
                resp.success = false;
                resp.errorCode = ApiError.ACCESS_DENIED;
                return resp;
            }
        }
        public override UpdateResponse Update(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Projects && Contracts Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    int rowsModified = (int)ProcessMeta.get("results_projectresources").ProcessEdit(request);
                    UpdateResponse retVal = new UpdateResponse();
                    retVal.rowsModified = rowsModified;
                    // success mirrors rowsModified > 0, so an edit that finds no row reports
                    // failure without an error code.
                    retVal.success = (rowsModified > 0);
                    return retVal;
                }
                else
                {
                    UpdateResponse resp = new UpdateResponse();
                    resp.success = false;
                    resp.errorCode = ApiError.ACCESS_DENIED; //LOGGED_IN_USER_IS_READ_ONLY
                    resp.usrMessage = "Project resources are read only for this user.";
                    return resp;
                }
            }
            else
            {
                UpdateResponse resp = new UpdateResponse();
                resp.success = false;
                resp.errorCode = ApiError.ACCESS_DENIED;
                return resp;
            }
        }
        public override DeleteResponse Delete(QueryParams request)
        {
            if (!ResultsDesktopAuthProvider.CanModify("&Projects && Contracts Management", request))
            {
                // A denied delete throws, so callers see an exception rather than a response with
                // success false.
                throw new ApiException("This user cannot delete project resources.", null, ApiError.ACCESS_DENIED);
            }
            return base.Delete(request);
        }
    }

}
