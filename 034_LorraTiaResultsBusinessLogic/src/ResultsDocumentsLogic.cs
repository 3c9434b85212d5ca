/*
 * Serves the documents endpoint over Results_Documents, with every operation checked against the
 * "&Documents Management" module. Create and Update refuse users whose access is read-only, while
 * Read returns rows with the readOnly flag. Read, Update, Delete and Count all narrow the request
 * with applySecurity first. Delete runs DatabaseHelper.Command directly instead of the base
 * delete. The two security fragments join a document-level owner/private test with a check that
 * any linked contact is itself visible to the user.
 */
using System;
using System.Collections.Generic;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Results_Documents")]
    [Endpoint("documents")]
    [Revision("1.0.0.0")]
    public class ResultsDocumentsLogic : ResultsBaseBusinessLogic
    {
        public ResultsDocumentsLogic()
        {
            // Activities refer to a document through their documentid column.
            childrenStructure = new List<Tuple<string, string>>
            {
                Tuple.Create("results_activities", "documentid")
            };
        }

        public override CreateResponse Create(QueryParams request)
        {
            bool readOnly = false;
            ResultsUser user = (ResultsUser)request.user;
            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Documents Management", ref readOnly))
            {
                return new CreateResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            else if (readOnly)
            {
                return new CreateResponse { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Contacts are read only for this user." };
            }

            // The variable named contactId holds the key ProcessAdd returns for the new document
            // row, unboxed to int.
            int contactId = (int)ProcessMeta.get("results_documents").ProcessAdd(request);

            return new CreateResponse { rowsAdded = 1, success = true, primaryKey = contactId.ToString() };
        }

        public override ReadResponse Read(QueryParams request)
        {
            ResultsUser user = ((ResultsUser)request.user);
            this.applySecurity(request);
            bool readOnly = false;

            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Documents Management", ref readOnly))
            {
                return new ReadResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }

            List<Dictionary<string, object>> records = DatabaseHelper.Read(request, false);

            return new ReadResponse { records = records, recordCount = records.Count, readOnly = readOnly };
        }

        public override UpdateResponse Update(QueryParams request)
        {
            bool readOnly = false;
            ResultsUser user = ((ResultsUser)request.user);

            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Documents Management", ref readOnly))
            {
                return new UpdateResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            else if (readOnly)
            {
                return new UpdateResponse { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Contacts are read only for this user." };
            }

            // Unlike the contacts update, this path narrows the edit through applySecurity, so a
            // document hidden from the user is simply not modified.
            this.applySecurity(request);
            int rowsModified = (int)ProcessMeta.get("results_documents").ProcessEdit(request);

            return new UpdateResponse { rowsModified = rowsModified, success = (rowsModified > 0) };
        }

        public override DeleteResponse Delete(QueryParams request)
        {
            if (!ResultsDesktopAuthProvider.CanModify("&Documents Management", request))
            {
                throw new ApiException("This user cannot delete contacts.", null, ApiError.ACCESS_DENIED);
            }

            applySecurity(request);
            // The outcome depends only on whether the command touched at least one row. Zero rows,
            // including rows removed by the security filter, reports failure.
            int rows = DatabaseHelper.Command(request);
            return new DeleteResponse { success = (rows > 0) };
        }

        public override CountResponse Count(QueryParams request)
        {
            bool readOnly = false;
            ResultsUser user = ((ResultsUser)request.user);

            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Documents Management", ref readOnly))
            {
                return new CountResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }

            this.applySecurity(request);
            var records = DatabaseHelper.Read(request, false);

            // Like the other Count methods, this reads the first row's Count column, so the query
            // must return one.
            return new CountResponse { count = (int)records[0]["Count"] };
        }

        public override string limitToAssigned(string t)
        {
            // A document passes when its owner is the @P0 user or it is not Private 'Y', and also
            // when it has no contact (ContactID null or 0) or its contact is assigned to @P0 or
            // not Private 'Y'. For example, a private document owned by someone else fails, while
            // ContactID 0 skips the contact test.
            return $"(({ t }.Owner = @P0 OR NOT ({ t }.Private = 'Y')) AND ({ t }.ContactID IS Null OR { t }.ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = { t }.ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private <> 'Y'))))";
        }

        public override string defaultSecurity(string t)
        {
            // This gives the same result as limitToAssigned, since NOT (Private = 'Y') and Private
            // <> 'Y' agree for every value, null included.
            return $"(({ t }.Owner = @P0 OR { t }.Private <> 'Y') AND ({ t }.ContactID IS Null OR { t }.ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = { t }.ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private <> 'Y'))))";
        }
    }
}
