/*
 * Serves the projects endpoint over Results_Projects, a table that holds both projects and sales
 * opportunities, told apart by isopportunity == "Y". Each write picks its module and process from
 * that flag. Opportunities use "&Sales Opportunities Management" and the results_salesopps
 * process; everything else uses "&Projects && Contracts Management" and the results_projects
 * process. Create and Update parse the request into a results_projects object to read the flag,
 * then dispatch to a SalesOpp or Project method that does its own ValidUser and read-only check.
 * Update adds a check on the stored record when the flag changes, and Delete takes the flag from
 * the stored record.
 */
using LorraTia.Results.Framework;
using System.Collections.Generic;
using Newtonsoft.Json.Linq;
using System;

namespace LorraTia.Results.BusinessLogic
{
	[Logic(),
	Table("Results_Projects"),
    Endpoint("projects"),
	Revision("1.0.0.0")]
	public class ResultsProjectsLogic : ResultsBaseBusinessLogic
	{

        public ResultsProjectsLogic() 
        {
            //Replace List Type and content when defining how to handle children of this table
            this.childrenStructure = new List<Tuple<string, string>>()
            {
                //Tuple.Create("results_projects","acc_id") is required.  "acc_id" is the foreign key in the childtable
                //You can use more than one child if need be Tuple.Create("results_projects", "acc_id"),Tuple.Create("results_projectresources","acc_id")

                Tuple.Create("results_quotes","categorycode"),
                Tuple.Create("results_orders","categorycode"),
                Tuple.Create("results_ordersdetail","categorycode"),
                Tuple.Create("results_salesorders","categorycode"),
                Tuple.Create("results_purchaseorders","categorycode"),
                Tuple.Create("results_payments","categorycode"),
                Tuple.Create("results_expenses","categorycode"),
                Tuple.Create("results_projectresources","categorycode"),
                Tuple.Create("results_products","categorycode"),
                Tuple.Create("results_contactrelations","categorycode"),
                Tuple.Create("results_activities","categorycode"),
                Tuple.Create("results_documents","categorycode")
            };

        }

		public override CreateResponse Create(QueryParams request)
		{
            // The request is parsed into a results_projects object only to learn isopportunity;
            // any value other than exactly "Y", null included, creates a project.
            results_projects j = new results_projects(request);
            j.readFromRequest();
            if (j.isopportunity == "Y") return CreateSalesOpp(request);
            else
                return CreateProject(request);
		}

        /// <summary>
        /// Checks the opportunities module and creates through the results_salesopps process; it
        /// does not look at isopportunity itself, which is why Create does the routing.
        /// </summary>
        public CreateResponse CreateSalesOpp(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Sales Opportunities Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    ProcessMeta.get("results_salesopps").ProcessAdd(request);
                    CreateResponse retVal = new CreateResponse();
                    retVal.rowsAdded = 1;
                    retVal.success = true;
                    // primaryKey stays null, so a created opportunity is reported with rowsAdded 1
                    // and no key.
                    retVal.primaryKey = null;
                    return retVal;
                }
                else
                {
                    CreateResponse resp = new CreateResponse();
                    resp.success = false;
                    resp.errorCode = ApiError.ACCESS_DENIED; //LOGGED_IN_USER_IS_READ_ONLY
                    resp.usrMessage = "Sales Opportunities are read only for this user.";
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
        /// <summary>
        /// Checks the projects module and creates through the results_projects process, again
        /// returning no key.
        /// </summary>
        public CreateResponse CreateProject(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Projects && Contracts Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    ProcessMeta.get("results_projects").ProcessAdd(request);
                    CreateResponse retVal = new CreateResponse();
                    retVal.rowsAdded = 1;
                    retVal.success = true;
                    retVal.primaryKey = null;
                    return retVal;
                }
                else
                {
                    CreateResponse resp = new CreateResponse();
                    resp.success = false;
                    resp.errorCode = ApiError.ACCESS_DENIED; //LOGGED_IN_USER_IS_READ_ONLY
                    resp.usrMessage = "Projects are read only for this user.";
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
            // applySecurity is called before ValidUser; the read itself happens only when
            // ValidUser passes.
            applySecurity(request);
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Projects && Contracts Management", ref readOnly))
            {                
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
            // The incoming flag comes from the request and the stored flag from the database, so a
            // change of type is seen before anything is written.
            results_projects j = new results_projects(request);
            j.readFromRequest();
            results_projects stored = (results_projects)MappingMeta.get("results_projects", request.key, QueryCommand.READ);
            // The extra check runs only when the record exists and its flag changes. It requires
            // modify rights on the module of the stored type, while the dispatch below checks the
            // module of the new type. Example: turning a project into an opportunity needs
            // CanModify on "&Projects && Contracts Management" and a valid, non-read-only user on
            // "&Sales Opportunities Management".
            if (stored != null && (stored.isopportunity == "Y") != (j.isopportunity == "Y"))
            {
                String storedModule = stored.isopportunity == "Y" ? "&Sales Opportunities Management" : "&Projects && Contracts Management";
                if (!ResultsDesktopAuthProvider.CanModify(storedModule, request))
                {
                    UpdateResponse resp = new UpdateResponse();
                    resp.success = false;
                    resp.errorCode = ApiError.ACCESS_DENIED;
                    // This denial carries no user message, unlike the read-only branches.
                    return resp;
                }
            }
            // applySecurity runs once here; UpdateSalesOpp and UpdateProject do not call it
            // themselves, so it has to run before either is invoked.
            applySecurity(request);
            if (j.isopportunity == "Y") return UpdateSalesOpp(request);
            else
                return UpdateProject(request);
        }

        /// <summary>
        /// Checks the opportunities module and edits through the results_salesopps process.
        /// </summary>
        public UpdateResponse UpdateSalesOpp(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Sales Opportunities Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    int rowsModified = (int)ProcessMeta.get("results_salesopps").ProcessEdit(request);
                    UpdateResponse retVal = new UpdateResponse();
                    retVal.rowsModified = rowsModified;
                    // success is true only if the edit changed at least one row.
                    retVal.success = (rowsModified > 0);
                    return retVal;
                }
                else
                {
                    UpdateResponse resp = new UpdateResponse();
                    resp.success = false;
                    resp.errorCode = ApiError.ACCESS_DENIED; //LOGGED_IN_USER_IS_READ_ONLY
                    resp.usrMessage = "Sales Opportunities are read only for this user.";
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

        /// <summary>
        /// Checks the projects module and edits through the results_projects process.
        /// </summary>
        public UpdateResponse UpdateProject(QueryParams request)
        {
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "&Projects && Contracts Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    int rowsModified = (int)ProcessMeta.get("results_projects").ProcessEdit(request);
                    UpdateResponse retVal = new UpdateResponse();
                    retVal.success = true;
                    return retVal;
                }
                else
                {
                    UpdateResponse resp = new UpdateResponse();
                    resp.success = false;
                    resp.errorCode = ApiError.ACCESS_DENIED; //LOGGED_IN_USER_IS_READ_ONLY
                    resp.usrMessage = "Projects are read only for this user.";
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
            // The stored record decides which module is checked, so the rights match what is
            // actually being deleted; when no record is found, an object built from the request
            // supplies the flag instead.
            results_projects j = (results_projects)MappingMeta.get("results_projects", request.key, QueryCommand.READ);
            if (j == null)
            {
                j = new results_projects(request);
            }
            String module = "";
            String type = "";
            if (j.isopportunity == "Y")
            {
                module = "&Sales Opportunities Management";
                type = "sales opportunities";
            }
            else
            {
                module = "&Projects && Contracts Management";
                type = "projects";
            }

            if (!ResultsDesktopAuthProvider.CanModify(module, request))
            {
                // type fills in the message: for an opportunity it reads "This user cannot delete
                // sales opportunities.".
                throw new ApiException(string.Format("This user cannot delete {0}.", type), null, ApiError.ACCESS_DENIED);
            }
            applySecurity(request);
            // Any command result above 0 is success; a key that matches nothing gives success
            // false.
            int status = DatabaseHelper.Command(request);
            DeleteResponse retVal = new DeleteResponse();
            retVal.success = (status > 0);
            return retVal;
        }

        public override CountResponse Count(QueryParams request)
        {
            // applySecurity runs first, then the first returned row's "Count" value is read, and
            // it has to be a boxed int.
            applySecurity(request);
            List<Dictionary<string, object>> x = DatabaseHelper.Read(request);
            CountResponse retVal = new CountResponse();
            retVal.count = (int)x[0]["Count"];
            return retVal;
        }

        public override string limitToAssigned(string t)
        {
            // Unlike the orders filters, this one has two placeholders, both filled with t. A row
            // passes first if its own AssignedTo equals @P0; otherwise its linked contact must be
            // assigned to @P0 or have Private = 'E'. Example: a project assigned to @P0 with
            // ContactID 0 passes on the first test, while an unassigned project with no matching
            // contact row does not pass.
            return string.Format("(({0}.AssignedTo = @P0) OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = {1}.ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private = 'E')))", t, t);
        }
    }
}
