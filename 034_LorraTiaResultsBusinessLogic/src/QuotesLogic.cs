/*
 * Serves the quote header endpoint for Results_Quotes under the "&Quotes Management" permission.
 * After the user check, Read, Update, Delete and Count pass the request through applySecurity
 * before it reaches the database. The two overrides at the end supply SQL conditions that limit
 * quotes by their linked contact. The constructor registers the line-item table as this record's
 * child, with the column that points back to the quote.
 */
using System;
using System.Collections.Generic;
using System.IO;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[Logic]
	[Table("Results_Quotes")]
	[Endpoint("quotes")]
	[Revision("1.0.0.0")]

    //EXTEND THE BASE BUSINESS LOGIC FOR RESULTS DESKTOP
	public class QuotesLogic : ResultsBaseBusinessLogic
	{

        /// <summary>
        /// childrenStructure holds pairs of child table and foreign key column. Here there is one
        /// pair, results_quotesdetail keyed by quoteid.
        /// </summary>
        public QuotesLogic()
        {
            childrenStructure = new List<Tuple<string, string>>()
            {
                Tuple.Create("results_quotesdetail", "quoteid") //table, fk_masterid
            };
        }
        
        public override CreateResponse Create(QueryParams request)
		{
			ResultsUser user = (ResultsUser)request.user;
			bool read_only = false;
            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Quotes Management", ref read_only))
            {
                return new CreateResponse() { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            
			if(!read_only) {
				return new CreateResponse() {rowsAdded=1, success = true, primaryKey = ProcessMeta.get("results_quotes").ProcessAdd(request).ToString()};
			}
			return new CreateResponse() { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Quotes are read only for this user." };
		}

		public override ReadResponse Read(QueryParams request)
		{
            ResultsUser user = (ResultsUser)request.user;
            bool read_only = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Quotes Management", ref read_only))
            {
                // Security is applied to the request after the permission check and before the
                // query runs, so Read returns only what the request allows once it has been
                // adjusted.
                applySecurity(request);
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
				// applySecurity runs only on the writable path, just before ProcessEdit, so the
				// edit uses the adjusted request.
				applySecurity(request);
				int modified = (int)ProcessMeta.get("results_quotes").ProcessEdit(request);
				return new UpdateResponse() {rowsModified=modified, success=(modified > 0)};
            }
			return new UpdateResponse() { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Quotes are read only for this user." };
		}

        public override DeleteResponse Delete(QueryParams request)
        {
            if (!ResultsDesktopAuthProvider.CanModify("&Quotes Management", request))
            {
                throw new ApiException("This user cannot delete quotes.", null, ApiError.ACCESS_DENIED);
            }
            // Unlike the line-item logic, this delete runs DatabaseHelper.Command on the secured
            // request instead of calling base.Delete. It does no recalculation.
            applySecurity(request);
            int results = DatabaseHelper.Command(request);
            // A command that affects 0 rows gives success false.
            return new DeleteResponse() { success = results > 0 };
        }

        public override CountResponse Count(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool read_only = false;
            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Quotes Management", ref read_only))
            {
                return new CountResponse() { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            applySecurity(request);
            List<Dictionary<string, object>> dataSet = DatabaseHelper.Read(request);
            return new CountResponse() { count= (int)dataSet[0]["Count"] };
        }

        public override string limitToAssigned(string t)
        {
            return "(("+t+".ContactID IS Null OR "+ t + ".ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = "+t+".ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private = 'E'))))";
        }
        public override string defaultSecurity(string t)
        {
            return "((" + t + ".ContactID IS Null OR " + t + ".ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = " + t + ".ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private <> 'Y'))))";
        }
    }

   }
