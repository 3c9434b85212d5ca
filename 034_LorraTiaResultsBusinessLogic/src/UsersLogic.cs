/*
 * Serves the users endpoint over SecUsers, and every operation requires "&Users Maintenance"
 * rights. Field2 and Field3 are passed through r4w_crypt on write and r4w_uncrypt on read. Keys
 * and Field4 filter values are uppercased and encrypted before the base query sees them. Create
 * and Update route the values through the secusers process. renameKey and mergeKey first redirect
 * child references, then change or delete the SecUsers row.
 */
using LorraTia.Results.Framework;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("SecUsers")]
    [Endpoint("users")]
    [Revision("1.0.0.0")]
    public class UsersLogic:ResultsBaseBusinessLogic
    {

        public UsersLogic()
        {
            // Same module name that each method below checks with ValidUser or CanModify.
            securityModule = "&Users Maintenance";
            
            // Twenty-six pairs of table name and column name; results_activities appears four
            // times with different columns.
            childrenStructure = new List<Tuple<string, string>>{
                Tuple.Create("lookup_activitytypes", "defaultassignedtofixed"),
                Tuple.Create("lookup_contactcategorycodes", "assignedto"),
                Tuple.Create("lookup_datacenters", "dcassignedtofield"),
                Tuple.Create("results_activities", "assignedto"),
                Tuple.Create("results_contacts", "assignedto"),
                Tuple.Create("results_eventsdetail", "defaultassignedto"),
                Tuple.Create("results_homepages", "hpassignedto"),
                Tuple.Create("results_projectresources", "assignedto"),
                Tuple.Create("results_projects", "assignedto"),
                Tuple.Create("results_activities", "estsalesrep"),
                Tuple.Create("results_activities", "srvsalesrep"),
                Tuple.Create("results_activitiesproducts", "salesrep"),
                Tuple.Create("results_contacts", "contactsalesrep"),
                Tuple.Create("results_fenmedor_productsordered", "salesrep"),
                Tuple.Create("results_orders", "salesrep"),
                Tuple.Create("results_ordersdetail", "salesrep"),
                Tuple.Create("results_projects", "salesrep"),
                Tuple.Create("results_purchaseorders", "salesrep"),
                Tuple.Create("results_purchaseordersdetail", "salesrep"),
                Tuple.Create("results_quotes", "salesrep"),
                Tuple.Create("results_quotesdetail", "salesrep"),
                Tuple.Create("results_salesorders", "salesrep"),
                Tuple.Create("results_salesordersdetail", "salesrep"),
                Tuple.Create("results_documents", "owner"),
                Tuple.Create("results_expenses", "expenseby"),
                Tuple.Create("results_activities", "srvprovidedby")
            };
        }

        /// <summary>
        /// Checks rights, encodes the key and any Field4 filters, runs the base read, and then
        /// post-processes each record.
        /// </summary>
        public override ReadResponse Read(QueryParams request)
        {
            var currentUser = (ResultsUser)request.user;
            var isAccessRights = false;

            if(!ResultsDesktopAuthProvider.ValidUser(currentUser,"&Users Maintenance", ref isAccessRights))
            {
                return new ReadResponse { success = false, errorCode = Framework.ApiError.ACCESS_DENIED };
            }

            updateKey(request);
            // The per-record check below needs userid, so it is added when the caller restricts
            // columns; a null or empty list already returns all columns.
            if (request.columns != null && request.columns.Count > 0 && !request.columns.Contains(request.table["userid"]))
            {
                request.columns.Add(request.table["userid"]);
            }

            // Only when there is no key, since updateKey already rewrote the key clause. Only
            // direct subclauses are visited; entries that are not clauses are skipped.
            if (request.key == null && request.where != null) {

                foreach (Where w in request.where.subClauses)
                {
                    if (w.isClause())
                    {
                        WhereClause wc = (WhereClause)w;
                        if (wc.column == request.table["field4"])
                        {
                            // Uppercasing before r4w_crypt matches how Create stores Field4, so a
                            // filter of jsmith is compared as r4w_crypt("JSMITH").
                            wc.value = ResultsDesktopAuthProvider.r4w_crypt(wc.value.ToString().ToUpper());
                        }
                    }
                }
            }

            ReadResponse res = base.Read(request);
            foreach (Dictionary<string, object> entry in (List<Dictionary<string, object>>)res.records)
            {
               
                decryptField(entry, "Field2");
                decryptField(entry, "Field3");
                // Each decryptField call matches the column name case-insensitively and changes
                // only the first match.
                decryptField(entry, "Field4");

                string encryptedColumn = "";
                string IDColumn = "";

                // Finds the actual spelling of the field4 and userid keys, whatever case the query
                // returned.
                foreach (string key in entry.Keys)
                {
                    switch (key.ToLower())
                    {
                        case "field4":
                            encryptedColumn = key;
                            break;
                        case "userid":
                            IDColumn = key;
                            break;
                    }
                }

                // After decryption, Field4 is compared with the uppercased userid. Create stores
                // exactly that for a new user, so userid jsmith with Field4 JSMITH matches, and
                // Field4 is replaced by jsmith.
                if (encryptedColumn.Length > 0 && IDColumn.Length > 0
                    && (entry[IDColumn] as string).ToUpper() == (entry[encryptedColumn] as string))
                {
                    // unencrypted password, expose it.
                    entry[encryptedColumn] = entry[IDColumn];
                }

                
            }

            return res;
        }

        /// <summary>
        /// Applies the same rights check and Field4 filter encoding as Read; there is no key
        /// handling.
        /// </summary>
        public override CountResponse Count(QueryParams request)
        {
            var currentUser = (ResultsUser)request.user;
            var isAccessRights = false;

            if (!ResultsDesktopAuthProvider.ValidUser(currentUser, "&Users Maintenance", ref isAccessRights))
            {
                return new CountResponse { success = false, errorCode = Framework.ApiError.ACCESS_DENIED };
            }
            if (request.where != null)
            {

                foreach (Where w in request.where.subClauses)
                {
                    if (w.isClause())
                    {
                        WhereClause wc = (WhereClause)w;
                        if (wc.column == request.table["field4"])
                        {
                            wc.value = ResultsDesktopAuthProvider.r4w_crypt(wc.value.ToString().ToUpper());
                        }
                    }
                }
            }
            return base.Count(request);
        }

        /// <summary>
        /// Adds through the secusers process, not base.Create. On success it reports one row added
        /// and the plain userid as the primary key. request.values must contain a string Field4
        /// entry.
        /// </summary>
        public override CreateResponse Create(QueryParams request)
        {
            var currentUser = (ResultsUser)request.user;
            var isAccessRights = false;
            if (!ResultsDesktopAuthProvider.ValidUser(currentUser, "&Users Maintenance", ref isAccessRights))
            {
                return new CreateResponse { success = false, errorCode = Framework.ApiError.ACCESS_DENIED };
            }
            encryptField(request.values, "Field2");
            encryptField(request.values, "Field3");
            // The order matters: userid takes Field4 as sent, before it is uppercased and
            // encrypted. So Field4 jsmith gives userid jsmith and stored Field4
            // r4w_crypt("JSMITH").
            request.values[request.table["userid"]] = request.values[request.table["field4"]];
            request.values[request.table["field4"]] = ((request.values[request.table["field4"]]as string).ToUpper());
            encryptField(request.values, "Field4");

            RequestProcessor processMeta = ProcessMeta.get("secusers");

            secusers secusersProcess = (secusers)processMeta.ProcessAdd(request);
            return new CreateResponse { rowsAdded = 1, success = true, primaryKey = request.values[request.table["userid"]].ToString() };
        }

        /// <summary>
        /// The key, Field2 and Field3 are encrypted, and Field4 is left as sent. The same modified
        /// request then goes to the secusers edit process and then to base.Update.
        /// </summary>
        public override UpdateResponse Update(QueryParams request)
        {
            var currentUser = (ResultsUser)request.user;
            var isAccessRights = false;

            if (!ResultsDesktopAuthProvider.ValidUser(currentUser, "&Users Maintenance", ref isAccessRights))
            {
                return new UpdateResponse { success = false, errorCode = Framework.ApiError.ACCESS_DENIED };
            }
            updateKey(request);
            encryptField(request.values, "Field2");
            encryptField(request.values, "Field3");

            RequestProcessor processMeta = ProcessMeta.get("secusers");
            secusers secusersProcess = (secusers)processMeta.ProcessEdit(request);

            return base.Update(request);
        }

        /// <summary>
        /// Delete checks with CanModify and throws ApiException, where the other operations return
        /// a failed response.
        /// </summary>
        public override DeleteResponse Delete(QueryParams request)
        {
            if(!ResultsDesktopAuthProvider.CanModify("&Users Maintenance", request))
            {
                throw new ApiException("This user cannot delete users.", null, Framework.ApiError.ACCESS_DENIED);
            }
            updateKey(request);
            return base.Delete(request);
        }

        /// <summary>
        /// Replaces a non-null key with r4w_crypt of its uppercase form and writes it into the
        /// first where subclause, which must be a WhereClause. For example, key jsmith becomes
        /// r4w_crypt("JSMITH").
        /// </summary>
        private void updateKey(QueryParams request) {
            if (request.key != null)
            {
                string str = request.key as string;
                request.key = ResultsDesktopAuthProvider.r4w_crypt(str.ToUpper());
                ((WhereClause)request.where.subClauses[0]).value = request.key;
            }
        }
        /// <summary>
        /// Encrypts the first column whose name matches field case-insensitively; if none matches,
        /// the record is unchanged. The break right after the assignment stops enumerating the keys
        /// of the dictionary just changed.
        /// </summary>
        private void encryptField(Dictionary<SqlColumn, object> record, string field)
        {
            field = field.ToLower();
            foreach (SqlColumn key in record.Keys)
            {
                if (key.name.ToLower() == field)
                {
                    record[key] = ResultsDesktopAuthProvider.r4w_crypt(record[key] as string);
                    break;
                }
            }
        }
        /// <summary>
        /// Decrypts the first key that matches field case-insensitively and breaks at once, for the
        /// same reason as encryptField.
        /// </summary>
        private void decryptField(Dictionary<String, object> record, string field)
        {
            field = field.ToLower();
            foreach (String key in record.Keys)
            {
                if (key.ToLower() == field)
                {
                    record[key] = ResultsDesktopAuthProvider.r4w_uncrypt(record[key] as string);
                    break;
                }
            }
        }

        /// <summary>
        /// Children are redirected before the row itself is renamed. Field4 is rewritten as
        /// r4w_crypt of the uppercased new key, the same form Create stores. The values are passed
        /// as parameters.
        /// </summary>
        public override void renameKey(Framework.QueryParams request, string oldKey, string newKey)
        {
            redirectChildren(oldKey, newKey);

            string encryptedNewKey = ResultsDesktopAuthProvider.r4w_crypt(newKey.ToUpper());
            DatabaseHelper.CommandScalar("UPDATE SecUsers SET Field4 = @encrypted, UserID = @new WHERE UserID = @old", new Dictionary<string, object>
            {
                { "old", oldKey },
                { "new", newKey },
                { "encrypted", encryptedNewKey }
            });

        }

        /// <summary>
        /// Child references move to newKey, and then the old SecUsers row is deleted; the newKey
        /// row is left unchanged.
        /// </summary>
        public override void mergeKey(Framework.QueryParams request, string oldKey, string newKey)
        {
            redirectChildren(oldKey, newKey);
            DatabaseHelper.CommandScalar("DELETE FROM SecUsers WHERE UserID = @old", new Dictionary<string, object>
            {
                { "old", oldKey }
            });
        }

        /// <summary>
        /// Requires an id argument. The id is uppercased and encrypted the same way as keys, then
        /// the secusers row is read and SendEmail is called on it.
        /// </summary>
        [CustomMethod("resendemail")]
        public Object resendemail(NameValueCollection args, ResultsUser user, QueryParams request)
        {
            var isAccessRights = false;
            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Users Maintenance", ref isAccessRights))
            {
                throw new ApiException("This user cannot resend user emails.", null, Framework.ApiError.ACCESS_DENIED);
            }
            secusers usersProcess = (secusers)MappingMeta.get("secusers", ResultsDesktopAuthProvider.r4w_crypt(args.Get("id").ToUpper()), QueryCommand.READ);
            usersProcess.SendEmail();
            return new ApiResponse
            {
               success = true, usrMessage = "Email resent successfully"
            };
        }


    }
}
