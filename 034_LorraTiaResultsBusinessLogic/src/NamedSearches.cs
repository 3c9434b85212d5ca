/*
 * Serves a dashboard endpoint and table-bound endpoints for activities, activity products, contact
 * associates, contact categories and contact relations. NamedSearches lists saved searches and
 * runs the SQL stored for one of them, narrowing its columns and rows for the calling user. The
 * other classes are placed by their attributes and configured through childrenStructure and
 * securityModule. Most CRUD overrides share one pattern: cast request.user, ask
 * ResultsDesktopAuthProvider whether the user may use a module (which also sets readOnly by ref),
 * then write through ProcessMeta or read through DatabaseHelper. The limitToAssigned and
 * defaultSecurity overrides return SQL filter fragments that use @P0 and a table name passed in as
 * t.
 */
using LorraTia.Results.Framework;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;

namespace LorraTia.Results.BusinessLogic
{
    /// <summary>
    /// Exposes two custom methods under the "dashboard" endpoint: getSearches lists the saved
    /// searches and getSearchResult runs one of them by its HPNamedSearchID.
    /// </summary>
    [Logic, CustomEndpoint("dashboard"), Revision("1.0.0.0")]
    public class NamedSearches : ResultsBaseBusinessLogic
    {
        /// <summary>
        /// Returns the data center id, search id and description of each search row; results are
        /// filtered only when the user is limited to assigned records.
        /// </summary>
        [CustomMethod("searches")]
        public object getSearches(NameValueCollection args, ResultsUser user)
        {
            SqlTable searchesTable = Schema.get("results_homepages", true);
            QueryParams qpSearches = new QueryParams
            {
                table = searchesTable,
                verb = QueryCommand.READ,
                columns = new List<SqlColumn> { searchesTable["hpdatacenterid"], searchesTable["hpnamedsearchid"], searchesTable["hpsearchdescr"] },
            };
            // The two clauses are joined with OR, so a user sees searches assigned to their user
            // name plus those assigned to the literal "<All Users>"; without this flag no where
            // block is set and every row is read.
            if (user.limitToAssigned)
            {
                qpSearches.where = new WhereBlock(ClauseBooleanArgument.OR, new Where[]
                {
                    new WhereClause(searchesTable["hpassignedto"],WhereType.EQUALS, user.userName),
                    new WhereClause(searchesTable["hpassignedto"],WhereType.EQUALS, "<All Users>"),
                });
            }
            var searchesOut = DatabaseHelper.Read(qpSearches);
            // recordCount is taken from the same list that is returned, so the two always agree.
            return new ReadResponse
            {
                success = true,
                records = searchesOut,
                recordCount = searchesOut.Count,
            };
        }

        /// <summary>
        /// Works in steps: find the main table of the search's data center, fetch the stored SQL,
        /// optionally rewrite its column list from the "fields" argument, run it, then drop rows
        /// not assigned to the user.
        /// </summary>
        [CustomKeyMethod("getresults")]
        public object getSearchResult(object key, NameValueCollection args, ResultsUser user)
        {
            // `key as string` is null for a non-string key, and int.Parse then throws; non-numeric
            // text also throws, so the key must be a string of digits.
            int intKey = int.Parse(key as string);
            //Look up the data center of this search and the main data center table
            string assignedColumn = null;
            // Becomes true only when the assignment column was added just so the row filter can
            // read it, and must be stripped before returning.
            bool hideAssigned = false;
            // The subquery takes the data center of the first homepage row with this id; an
            // unknown search id or a data center id with no lookup row both give an empty list.
            var listTables = DatabaseHelper.Read("SELECT dcmaintable FROM Lookup_DataCenters where DATACENTERID = (SELECT TOP(1) HPDataCenterID from Results_Homepages WHERE HPNamedSearchID = @nsid)",
                new Dictionary<string, object>
            {
                {"nsid", intKey },
            });

            // Returning the empty list keeps the response successful, with zero records.
            if (listTables.Count == 0)
            {
                //This search does not have a data center, return empty results
                return new ReadResponse
                {
                    success = true,
                    records = listTables,
                    recordCount = listTables.Count
                };
            }

            // The first lookup row names the table whose schema validates requested field names
            // and supplies the assignment column.
            SqlTable searchTable = Schema.get((listTables[0]["dcmaintable"] as string).ToLower(), false);

            // assignedColumn stays null unless the table has an assignedto column and the user is
            // limited to assigned rows; a non-null value later triggers both the extra field and
            // the row filter.
            if (searchTable.hasColumn("assignedto") && user.limitToAssigned)
            {
                assignedColumn = searchTable["assignedto"].name;
            }

            //Get the sql statement from the database for this search
            var listSql = DatabaseHelper.Read("SELECT TOP(1) sqlstatement FROM Results_Homepages WHERE HPNamedSearchID = @nsid", new Dictionary<string, object>
            {
                {"nsid", intKey },
            });
            // Indexing [0] relies on the earlier lookup: it found a data center only through a
            // Results_Homepages row with this same id, so at least one row exists here.
            string sqlStatement = listSql[0]["sqlstatement"] as string;

            //Copy the arguments into a dictionary keyed by lowercase name
            Dictionary<string, string> dictArgs = new Dictionary<string, string>();
            // Enumerating a NameValueCollection yields its keys; lowercasing them lets "Fields" or
            // "FIELDS" match the "fields" lookup below.
            foreach (string s in args)
            {
                dictArgs.Add(s.ToLower(), args[s]);
            }

            //We only want the FIELDS argument to be used for this, the other arguments are for non-SQL searches
            if (dictArgs.ContainsKey("fields"))
            {
                // The argument must be a JSON array of strings; names the table lacks (checked
                // lowercased) are dropped, e.g. ["Name","Bogus"] becomes ["Name"] when only name
                // exists. If none survive, the stored statement runs unchanged.
                string[] reqFields = JsonConvert.DeserializeObject<List<string>>(dictArgs["fields"]).Where(x => searchTable.hasColumn(x.ToLower())).ToArray();
                if (reqFields.Length > 0)
                {
                    // The row filter needs the assignment value in each row, so the column is
                    // appended when the client did not ask for it (compared ignoring case), and
                    // hideAssigned marks it for removal.
                    if (assignedColumn != null && !reqFields.Any(f => string.Equals(f, assignedColumn, StringComparison.OrdinalIgnoreCase)))
                    {
                        reqFields = reqFields.Concat(new[] { assignedColumn }).ToArray();
                        hideAssigned = true;
                    }
                    //Now we fake a query, for best results the SQL statement should contain a * followed by a from for us to replace
                    //We need to split the statement here to add out results in
                    string reformed = String.Join(", ", reqFields);
                    // With "SELECT * FROM X" and fields ["Name","City"], start is "SELECT " and
                    // reformed is "Name, City"; end is joined from the pieces sub selects with no
                    // separator, so any further '*' characters in the statement do not reappear.
                    string[] test = sqlStatement.Split('*');
                    string start = test[0];
                    string end = String.Join("", test.sub(1, test.Length - 1));
                    sqlStatement = start + " " + reformed + " " + end;
                }
            }
            // The final statement, rewritten or not, is run as plain text.
            var list = DatabaseHelper.Read(sqlStatement);
            if (assignedColumn != null)
            {
                // Rows whose assignment cell is missing or belongs to another user are removed
                // from the result.
                list.RemoveAll(r => !isAssignedTo(r, assignedColumn, user.userName));
                if (hideAssigned)
                {
                    // The key is matched ignoring case because the column name returned in each
                    // row may differ in casing from the schema name.
                    list.ForEach(r => r.Remove(r.Keys.First(k => string.Equals(k, assignedColumn, StringComparison.OrdinalIgnoreCase))));
                }
            }
            return new ReadResponse
            {
                success = true,
                records = list,
                recordCount = list.Count
            };
        }

        /// <summary>
        /// Finds the cell by case-insensitive key; when none matches, FirstOrDefault yields a
        /// default pair with a null Key and the result is false. Values are compared after TrimEnd
        /// and ignoring case, so "jsmith   " matches "JSmith"; a non-string value becomes null and
        /// matches only a null userName.
        /// </summary>
        private static bool isAssignedTo(Dictionary<string, object> row, string column, string userName)
        {
            var cell = row.FirstOrDefault(kv => string.Equals(kv.Key, column, StringComparison.OrdinalIgnoreCase));
            return cell.Key != null && string.Equals((cell.Value as string)?.TrimEnd(), userName?.TrimEnd(), StringComparison.OrdinalIgnoreCase);
        }
    }

    /// <summary>
    /// Handles Results_Activities under the "&amp;Activities Management" module, with its own row
    /// filters for assigned and default access.
    /// </summary>
    [Logic, Table("Results_Activities"), Endpoint("activities"), Revision("1.0.0.0")]
    public class ActivitiesLogic : ResultsBaseBusinessLogic
    {
        public ActivitiesLogic()
        {
            // Each pair is a child table and the column in it that refers to an activity;
            // activities refer to themselves through Followup_ActivityID.
            childrenStructure = new List<Tuple<string, string>>
            {
                Tuple.Create("results_activities", "Followup_ActivityID"),
                Tuple.Create("results_activitiesproducts", "activityid"),
                Tuple.Create("results_documents", "activityid"),
            };
        }

        /// <summary>
        /// Denies access when the module check fails and refuses with a message when the user is
        /// read-only; otherwise ProcessAdd's result is cast to int and returned as the new primary
        /// key.
        /// </summary>
        public override CreateResponse Create(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            bool readOnly = false;
            #region Security
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Activities Management", ref readOnly))
            {
                return new CreateResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            if (!readOnly)
            {
                int pk = (int)ProcessMeta.get("results_activities").ProcessAdd(request);
                return new CreateResponse { rowsAdded = 1, success = true, primaryKey = pk.ToString() };
            }
            else
            {
                return new CreateResponse { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Activities are read only for this user." };
            }
        }

        /// <summary>
        /// applySecurity runs before the module check here; the response carries readOnly so the
        /// caller can tell if the rows may be edited.
        /// </summary>
        public override ReadResponse Read(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            applySecurity(request);
            bool readOnly = false;
            #region Security
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Activities Management", ref readOnly))
            {
                return new ReadResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            List<Dictionary<string, object>> records = DatabaseHelper.Read(request);
            return new ReadResponse { records = records, recordCount = records.Count, readOnly = readOnly };
        }

        /// <summary>
        /// applySecurity is applied only after the read-only check passes; success means at least
        /// one row was changed.
        /// </summary>
        public override UpdateResponse Update(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            bool readOnly = false;
            #region Security
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Activities Management", ref readOnly))
            {
                return new UpdateResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            if (!readOnly)
            {
                applySecurity(request);
                int rows = (int)ProcessMeta.get("results_activities").ProcessEdit(request);
                return new UpdateResponse { rowsModified = rows, success = rows > 0 };
            }
            else
            {
                return new UpdateResponse { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Activities are read only for this user." };
            }
        }

        /// <summary>
        /// Unlike the other operations this throws instead of returning a failure response, and
        /// deletes through DatabaseHelper.Command rather than ProcessMeta.
        /// </summary>
        public override DeleteResponse Delete(QueryParams request)
        {
            if (!ResultsDesktopAuthProvider.CanModify("&Activities Management", request))
            {
                throw new ApiException("This user cannot delete activities.", eCode: ApiError.ACCESS_DENIED);
            }
            applySecurity(request);
            int rows = DatabaseHelper.Command(request);
            return new DeleteResponse { success = rows > 0 };
        }

        /// <summary>
        /// Expects the read to return a first row holding an int under "Count"; an empty result or
        /// another type would throw.
        /// </summary>
        public override CountResponse Count(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            #region Security
            bool readOnly = false;
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Activities Management", ref readOnly))
            {
                return new CountResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            applySecurity(request);
            List<Dictionary<string, object>> records = DatabaseHelper.Read(request);
            return new CountResponse { count = (int)records[0]["Count"] };
        }

        public override string limitToAssigned(string t)
        {
            return $"(({t}.AssignedTo = @P0) OR ({t}.ContactID IS Null OR {t}.ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = {t}.ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private = 'E'))))";
        }

        public override string defaultSecurity(string t)
        {
            return $"(({t}.AssignedTo = @P0 OR {t}.Private <> 'Y') AND ({t}.ContactID IS Null OR {t}.ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = {t}.ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private <> 'Y'))))";
        }
    }

    /// <summary>
    /// Adds no code, so all behavior comes from the base class and the attributes.
    /// </summary>
    [Logic, Table("Results_ActivitiesProducts"), Endpoint("activitiesproducts"), Revision("1.0.0.0")]
    public class ResultsActivitiesProductsLogic : ResultsBaseBusinessLogic
    {
    }

    /// <summary>
    /// Handles Results_ContactAssociates under "&amp;Contacts Management"; access is decided only
    /// through the contact the associate belongs to.
    /// </summary>
    [Logic, Table("Results_ContactAssociates"), Endpoint("contactassociates"), Revision("1.0.0.0")]
    public class ResultsContactAssociatesLogic : ResultsBaseBusinessLogic
    {
        public ResultsContactAssociatesLogic()
        {
            // Several tables appear twice, once for each column that can hold an associate id,
            // such as the ship-to and bill-to columns on quotes and orders.
            childrenStructure = new List<Tuple<string, string>>
            {
                Tuple.Create("results_contactrelations", "associateid"),
                Tuple.Create("results_contactrelations", "relationwithassociate"),
                Tuple.Create("results_quotes", "shiptoassociateid"),
                Tuple.Create("results_quotes", "billtoassociateid"),
                Tuple.Create("results_orders", "shiptoassociateid"),
                Tuple.Create("results_orders", "billtoassociateid"),
                Tuple.Create("results_salesorders", "shiptoassociateid"),
                Tuple.Create("results_salesorders", "billtoassociateid"),
                Tuple.Create("results_purchaseorders", "shiptoassociateid"),
                Tuple.Create("results_purchaseorders", "billtoassociateid"),
                Tuple.Create("results_payments", "associateid"),
                Tuple.Create("results_activities", "associateid"),
                Tuple.Create("results_projects", "associateid"),
            };
        }

        /// <summary>
        /// Same flow as activity creation, checked against the contacts module and with an
        /// associates message.
        /// </summary>
        public override CreateResponse Create(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            bool readOnly = false;
            #region Security
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Contacts Management", ref readOnly))
            {
                return new CreateResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            if (!readOnly)
            {
                int pk = (int)ProcessMeta.get("results_contactassociates").ProcessAdd(request);
                return new CreateResponse { rowsAdded = 1, success = true, primaryKey = pk.ToString() };
            }
            else
            {
                return new CreateResponse { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Associates are read only for this user." };
            }
        }

        /// <summary>
        /// applySecurity runs before the module check, as in the activities read.
        /// </summary>
        public override ReadResponse Read(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            applySecurity(request);
            bool readOnly = false;
            #region Security
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Contacts Management", ref readOnly))
            {
                return new ReadResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            List<Dictionary<string, object>> records = DatabaseHelper.Read(request);
            return new ReadResponse { records = records, recordCount = records.Count, readOnly = readOnly };
        }

        /// <summary>
        /// Changes are allowed only for users who are neither denied nor read-only.
        /// </summary>
        public override UpdateResponse Update(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            bool readOnly = false;
            #region Security
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Contacts Management", ref readOnly))
            {
                return new UpdateResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            if (!readOnly)
            {
                applySecurity(request);
                int rows = (int)ProcessMeta.get("results_contactassociates").ProcessEdit(request);
                return new UpdateResponse { rowsModified = rows, success = rows > 0 };
            }
            else
            {
                return new UpdateResponse { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Associates are read only for this user." };
            }
        }

        /// <summary>
        /// Throws on a denied user, then deletes directly with the security filter applied.
        /// </summary>
        public override DeleteResponse Delete(QueryParams request)
        {
            if (!ResultsDesktopAuthProvider.CanModify("&Contacts Management", request))
            {
                throw new ApiException("This user cannot delete associates.", eCode: ApiError.ACCESS_DENIED);
            }
            applySecurity(request);
            int rows = DatabaseHelper.Command(request);
            return new DeleteResponse { success = rows > 0 };
        }

        /// <summary>
        /// Reads the count from the "Count" column of the first returned row.
        /// </summary>
        public override CountResponse Count(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            bool readOnly = false;
            #region Security
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Contacts Management", ref readOnly))
            {
                return new CountResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            applySecurity(request);
            List<Dictionary<string, object>> records = DatabaseHelper.Read(request);
            return new CountResponse { count = (int)records[0]["Count"] };
        }

        /// <summary>
        /// Associates have no AssignedTo of their own, so only the owning contact's assignment or
        /// Private 'E' value, or having no contact, lets a row through.
        /// </summary>
        public override string limitToAssigned(string t)
        {
            return $"(({t}.ContactID IS Null OR {t}.ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = {t}.ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private = 'E'))))";
        }

        public override string defaultSecurity(string t)
        {
            return $"(({t}.ContactID IS Null OR {t}.ContactID = 0 OR EXISTS(SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = {t}.ContactID AND (Results_Contacts.AssignedTo = @P0 OR Results_Contacts.Private <> 'Y'))))";
        }
    }

    /// <summary>
    /// Only names the module used for security checks; every operation comes from the base class.
    /// </summary>
    [Logic, Table("Results_ContactCategories"), Endpoint("contactcategories"), Revision("1.0.0.0")]
    public class ResultsContactCategoriesLogic : ResultsBaseBusinessLogic
    {
        public ResultsContactCategoriesLogic()
        {
            securityModule = "&Contacts Management";
        }
    }

    /// <summary>
    /// Sets the same module as its categories sibling and also overrides CRUD with explicit checks;
    /// none of these overrides calls applySecurity.
    /// </summary>
    [Logic, Table("Results_ContactRelations"), Endpoint("contactrelations"), Revision("1.0.0.0")]
    public class ContactRelationsLogic : ResultsBaseBusinessLogic
    {
        public ContactRelationsLogic()
        {
            securityModule = "&Contacts Management";
        }

        public override CreateResponse Create(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            bool readOnly = false;
            #region Security
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Contacts Management", ref readOnly))
            {
                return new CreateResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            if (!readOnly)
            {
                int pk = (int)ProcessMeta.get("results_contactrelations").ProcessAdd(request);
                return new CreateResponse { rowsAdded = 1, success = true, primaryKey = pk.ToString() };
            }
            else
            {
                return new CreateResponse { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Contact Relations are read only for this user." };
            }
        }

        public override ReadResponse Read(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            bool readOnly = false;
            #region Security
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Contacts Management", ref readOnly))
            {
                return new ReadResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            List<Dictionary<string, object>> records = DatabaseHelper.Read(request);
            return new ReadResponse { records = records, recordCount = records.Count, readOnly = readOnly };
        }

        public override UpdateResponse Update(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            bool readOnly = false;
            #region Security
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Contacts Management", ref readOnly))
            {
                return new UpdateResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            if (!readOnly)
            {
                // Edits go through ProcessMeta without adding a security filter to the request.
                int rows = (int)ProcessMeta.get("results_contactrelations").ProcessEdit(request);
                return new UpdateResponse { rowsModified = rows, success = rows > 0 };
            }
            else
            {
                return new UpdateResponse { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Contacts are read only for this user." };
            }
        }

        public override DeleteResponse Delete(QueryParams request)
        {
            if (!ResultsDesktopAuthProvider.CanModify("&Contacts Management", request))
            {
                throw new ApiException("This user cannot delete contact relations.", eCode: ApiError.ACCESS_DENIED);
            }
            // After the module check the delete is left to the base implementation.
            return base.Delete(request);
        }

        public override CountResponse Count(QueryParams request)
        {
            ResultsUser _user = (ResultsUser)request.user;
            bool readOnly = false;
            #region Security
            if (!ResultsDesktopAuthProvider.ValidUser(_user, "&Contacts Management", ref readOnly))
            {
                return new CountResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            #endregion
            // Counts without a security filter, taking the value from the "Count" column of the
            // first row.
            List<Dictionary<string, object>> records = DatabaseHelper.Read(request);
            return new CountResponse { count = (int)records[0]["Count"] };
        }
    }
}
