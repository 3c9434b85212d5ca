/*
 * Serves the ordersdetail endpoint over the Results_OrdersDetail table and gates every operation
 * on the "&Quotes Management" module. Create and Update need a valid user who is not read only,
 * and they hand the request to the results_ordersdetail process. Read and Count also accept
 * read-only users, and Read returns that flag in ReadResponse. Delete is the one path that touches
 * another table: it reads the line item first, deletes it, then loads the parent order by
 * invoiceid and recalculates and saves its totals. limitToAssigned supplies the SQL row filter for
 * this table.
 */
using LorraTia.Results.Framework;
using System.Collections.Generic;
using Newtonsoft.Json.Linq;

namespace LorraTia.Results.BusinessLogic
{
	[Logic(),
	Table("Results_OrdersDetail"),
    Endpoint("ordersdetail"),
	Revision("1.0.0.0")]
	public class OrdersDetailLogic : ResultsBaseBusinessLogic
	{
        /// <summary>
        /// A denied call comes back in one of two forms. A user who fails ValidUser gets
        /// ACCESS_DENIED with no message. A valid user who is read only gets ACCESS_DENIED plus a
        /// user message.
        /// </summary>
        public override CreateResponse Create(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            // readOnly starts false and only ValidUser can change it, through the ref argument, so
            // it means something only after that call.
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Quotes Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    int pk;
                    // ProcessAdd's result is unboxed as an int and returned as the new row's key
                    // in string form; rowsAdded is set to 1 rather than taken from the process.
                    pk = (int)ProcessMeta.get("results_ordersdetail").ProcessAdd(request);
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
                    resp.errorCode = ApiError.ACCESS_DENIED; //LOGGED_IN_USER_IS_READ_ONLY
                    resp.usrMessage = "Invoices are read only for this user.";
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
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Quotes Management", ref readOnly))
            {
                // applySecurity runs only after ValidUser has passed, so a denied caller never
                // reaches the query.
                applySecurity(request);
                ReadResponse retVal = new ReadResponse();
                retVal.records = DatabaseHelper.Read(request);
                retVal.recordCount = retVal.records.Count;
                // Read-only users still get the records; the flag tells the client that edits will
                // be refused.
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
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Quotes Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    applySecurity(request);
                    int rowsModified = (int)ProcessMeta.get("results_ordersdetail").ProcessEdit(request);
                    UpdateResponse retVal = new UpdateResponse();
                    retVal.rowsModified = rowsModified;
                    // success follows the row count, so an edit that matches no rows returns
                    // success false with no error code.
                    retVal.success = (rowsModified > 0);
                    return retVal;
                }
                else
                {
                    UpdateResponse resp = new UpdateResponse();
                    resp.success = false;
                    resp.errorCode = ApiError.ACCESS_DENIED;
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
            // delete the line item, then update the order total
            if (!ResultsDesktopAuthProvider.CanModify("&Quotes Management", request))
            {
                // Unlike the other methods here, a denied delete throws an ApiException instead of
                // returning a failed response.
                throw new ApiException("This user cannot delete quote line items.", null, ApiError.ACCESS_DENIED);
            }
            // The line item is loaded before the delete because its invoiceid is needed afterwards
            // to find the parent order, and the row no longer exists once base.Delete has run.
            results_ordersdetail t = (results_ordersdetail)MappingMeta.get("results_ordersdetail", request.key, QueryCommand.READ);
            applySecurity(request);
            DeleteResponse retVal = base.Delete(request);

            // Example: deleting a line whose invoiceid is 42 loads order 42, recomputes its totals
            // with a null argument, and persist writes them back; retVal still reports only the
            // outcome of the line delete.
            results_orders x = (results_orders)MappingMeta.get("results_orders", t.invoiceid);
            x.CalculateTotals(null);
            x.persist();
            return retVal;
        }

        public override CountResponse Count(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Quotes Management", ref readOnly))
            {
                applySecurity(request);
                List<Dictionary<string, object>> x = DatabaseHelper.Read(request);

                CountResponse retVal = new CountResponse();
                // Count expects the security-filtered read to return at least one row whose
                // "Count" value is a boxed int; the unboxing cast throws for any other numeric
                // type.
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
            // Builds a SQL condition for table alias t, and all three placeholders receive t. A
            // row passes if its ContactID is null or 0, or if a Results_Contacts row with that ID
            // is assigned to parameter @P0 or has Private = 'E'. For t = "Results_OrdersDetail"
            // the text begins "((Results_OrdersDetail.ContactID IS Null OR
            // Results_OrdersDetail.ContactID = 0 OR EXISTS ...". @P0 is left for the caller to
            // bind.
            return string.Format("(({0}.ContactID IS Null OR {1}.ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = {2}.ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private = 'E'))))", t, t, t);
        }

    }

}
