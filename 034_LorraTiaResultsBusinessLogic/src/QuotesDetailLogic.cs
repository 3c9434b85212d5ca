/*
 * Handles line items of quotes in Results_QuotesDetail, and every method checks the "&Quotes
 * Management" permission. Create and Update are refused for read-only users. Read and Count go
 * straight to DatabaseHelper with no row filter added here. Delete removes a line and then
 * recomputes and saves the totals of the quote that owned it.
 */
using System;
using System.Collections.Generic;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[Logic]
	[Table("Results_QuotesDetail")]
	[Endpoint("quotesdetail")]
	[Revision("1.0.0.0")]

    //EXTEND THE BASE BUSINESS LOGIC FOR RESULTS DESKTOP
	public class QuotesDetailLogic : ResultsBaseBusinessLogic
	{
        public override CreateResponse Create(QueryParams request)
		{
			ResultsUser user = (ResultsUser)request.user;
			// The flag starts false and is overwritten only through the ref parameter of
			// ValidUser. A write is refused only when that call sets it to true.
			bool read_only = false;
            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Quotes Management", ref read_only))
            {
                return new CreateResponse() { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            
			if(!read_only) {
				// The response always reports one added row. The primary key is the ProcessAdd
				// result turned into a string.
				return new CreateResponse() {rowsAdded=1, success = true, primaryKey = ProcessMeta.get("results_quotesdetail").ProcessAdd(request).ToString()};
			}
			return new CreateResponse() { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Quotes are read only for this user." };
		}

		public override ReadResponse Read(QueryParams request)
		{
            ResultsUser user = (ResultsUser)request.user;
            bool read_only = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Quotes Management", ref read_only))
            {
                // No applySecurity call is made on line items, so the rows come back as
                // DatabaseHelper.Read returns them for this request.
                List<Dictionary<string, object>> dataSet = DatabaseHelper.Read(request);
                return new ReadResponse() { records = dataSet, recordCount = dataSet.Count, readOnly = read_only };
            }
            return new ReadResponse() { success = false, errorCode = ApiError.ACCESS_DENIED };
			
		}

		public override UpdateResponse Update(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool read_only = false;
            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Quotes Management", ref read_only))
            {
                return new UpdateResponse() { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            

			if(!read_only) {
				int modified = (int)ProcessMeta.get("results_quotesdetail").ProcessEdit(request);
				// success follows the row count, so an edit that touches 0 rows reports failure
				// without an error code.
				return new UpdateResponse() {rowsModified=modified, success=(modified > 0)};
			}
			return new UpdateResponse() { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Quotes are read only for this user." };
		}

        public override DeleteResponse Delete(QueryParams request)
        {
            // CanModify takes the whole request rather than a user and a flag, and a refusal
            // throws instead of returning a response.
            if (!ResultsDesktopAuthProvider.CanModify("&Quotes Management", request))
            {
                throw new ApiException("This user cannot delete quote line items.", null, ApiError.ACCESS_DENIED);
            }

            // The record is fetched while it still exists, because after base.Delete its quoteid
            // could no longer be read.
            var detail_record=(results_quotesdetail)MappingMeta.get("results_quotesdetail",(int)request.key, QueryCommand.DELETE) ;            
            var response= base.Delete(request);
            var main_record = (results_quotes)MappingMeta.get("results_quotes", detail_record.quoteid);
            // CalculateTotals is called with null and the quote is persisted. This is done on
            // every permitted delete, whatever base.Delete reported.
            main_record.CalculateTotals(null);
            main_record.persist();
            return response;
        }

        public override CountResponse Count(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool read_only = false;
            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Quotes Management", ref read_only))
            {
                return new CountResponse() { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            List<Dictionary<string, object>> dataSet = DatabaseHelper.Read(request);
            // The count comes from the Count column of the first returned row. An empty result
            // would throw here.
            return new CountResponse() { count = (int)dataSet[0]["Count"] };
        }
	}
}
