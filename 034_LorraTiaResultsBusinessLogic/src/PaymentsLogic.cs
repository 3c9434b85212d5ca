/*
 * Serves the payments endpoint over Results_Payments and checks the "&Payments Management" module
 * in every method except Delete. Create and Update need a valid, non-read-only user and go through
 * the results_payments process. Read and Count accept read-only users and call applySecurity
 * before reading. Delete never removes a row for any caller: it always returns a VALIDATION
 * failure that tells the user to set the amount to zero instead. limitToAssigned and
 * defaultSecurity supply the same contact-based SQL filters as the orders logic.
 */
using LorraTia.Results.Framework;
using System.Collections.Generic;
using Newtonsoft.Json.Linq;

namespace LorraTia.Results.BusinessLogic
{
	[Logic(),
	Table("Results_Payments"),
    Endpoint("payments"),
	Revision("1.0.0.0")]
	public class PaymentsLogic : ResultsBaseBusinessLogic
	{

        public override CreateResponse Create(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            // ValidUser both grants access to the module and, through the ref argument, may mark
            // the user as read only.
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Payments Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    int pk;
                    // The boxed int returned by ProcessAdd becomes the primaryKey string in the
                    // response.
                    pk = (int)ProcessMeta.get("results_payments").ProcessAdd(request);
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
                    // A valid user who is read only is refused with ACCESS_DENIED and a message,
                    // unlike the invalid-user branch below, which sets no message.
                    resp.errorCode = ApiError.ACCESS_DENIED; //LOGGED_IN_USER_IS_READ_ONLY
                    resp.usrMessage = "Quotes are read only for this user.";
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

        public override ReadResponse Read(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Payments Management", ref readOnly))
            {
                // applySecurity runs only once ValidUser has passed, just before the read.
                applySecurity(request);
                ReadResponse retVal = new ReadResponse();
                retVal.records = DatabaseHelper.Read(request);
                retVal.recordCount = retVal.records.Count;
                retVal.readOnly = readOnly;
                return retVal;
            }
            else
            {
                ReadResponse resp = new ReadResponse();
                resp.success = false;
                resp.errorCode = ApiError.ACCESS_DENIED;
                return resp;
            }
        }

        public override UpdateResponse Update(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Payments Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    int rowsModified;
                    applySecurity(request);
                    rowsModified = (int)ProcessMeta.get("results_payments").ProcessEdit(request);
                    UpdateResponse retVal = new UpdateResponse();
                    retVal.rowsModified = rowsModified;
                    // An edit that matches no rows returns success false but no error code, so
                    // callers must check success or rowsModified rather than errorCode.
                    retVal.success = (rowsModified > 0);                    
                    return retVal;
                }
                else
                {
                    UpdateResponse resp = new UpdateResponse();
                    resp.success = false;
                    resp.errorCode = ApiError.ACCESS_DENIED; //LOGGED_IN_USER_IS_READ_ONLY
                    resp.usrMessage = "Quotes are read only for this user.";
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
            // The refusal is unconditional and checks no user, so even full-access users cannot
            // delete; a payment is neutralised by editing its amount to 0 through Update.
            DeleteResponse resp = new DeleteResponse();
            resp.success = false;
            resp.errorCode = ApiError.VALIDATION;
            resp.usrMessage = "In order to keep a proper audit trail, payment records cannot be deleted. Instead, you can change the payment amount to 0.";
            return resp;
        }

        public override CountResponse Count(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Payments Management", ref readOnly))
            {
                applySecurity(request);
                List<Dictionary<string, object>> x = DatabaseHelper.Read(request);
                CountResponse retVal = new CountResponse();
                // The read must yield at least one row whose "Count" entry is a boxed int;
                // anything else fails the cast.
                retVal.count = (int)x[0]["Count"];
                return retVal;
            }
            else
            {
                CountResponse resp = new CountResponse();
                resp.success = false;
                resp.errorCode = ApiError.ACCESS_DENIED;
                return resp;
            }
        }

        public override string limitToAssigned(string t)
        {
            // A row passes when it has no contact (ContactID null or 0), or when its contact is
            // assigned to @P0 or has Private = 'E'.
            return string.Format("(({0}.ContactID IS Null OR {1}.ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = {2}.ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private = 'E'))))", t, t, t);
        }
        public override string defaultSecurity(string t)
        {
            // Broader than limitToAssigned: any contact whose Private is not 'Y' qualifies, so 'N'
            // passes here but not there. A NULL Private passes neither, because SQL comparisons
            // with NULL are not true.
            return string.Format("(({0}.ContactID IS Null OR {1}.ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = {2}.ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private <> 'Y'))))", t, t, t);
        }
    }

}
