/*
 * Serves the contacts endpoint over Results_Contacts. Create, read, update, count and the
 * duplicate search first check the user against the "&Contacts Management" module through
 * ResultsDesktopAuthProvider.ValidUser, and the write paths refuse the request when that check
 * reports read-only access. Read, Count and Delete narrow the query with the inherited
 * applySecurity before touching the database, while Update and findDuplicates build the same
 * assigned/private rule themselves. ConvertCustomWhereClause turns named filter clauses into SQL
 * with positional @P parameters and passes any name it does not recognise to the base class.
 * limitToAssigned and defaultSecurity return that same visibility rule as SQL fragments.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using Newtonsoft.Json.Linq;

using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    /// <summary>
    /// The attributes bind this logic class to the Results_Contacts table and the "contacts"
    /// endpoint.
    /// </summary>
    [Logic]
    [Table("Results_Contacts")]
    [Endpoint("contacts")]
    [Revision("1.0.0.0")]
    public class ContactsLogic : ResultsBaseBusinessLogic
    {
        public ContactsLogic()
        {
            securityModule = "&Contacts Management";

            // Each pair is a table and a column in it that holds a contact id. A table appears
            // twice when two of its columns refer to a contact, such as results_quotes through
            // both contactid and billtocontactid, and secusers refers to a contact through
            // employeecontactid.
            childrenStructure = new List<Tuple<string, string>>
            {
                Tuple.Create("results_contactassociates", "contactid"),
                Tuple.Create("results_contactcategories", "contactid"),
                Tuple.Create("results_contactrelations", "contactid"),
                Tuple.Create("results_contactrelations", "relationwith"),
                Tuple.Create("results_quotes", "contactid"),
                Tuple.Create("results_quotes", "billtocontactid"),
                Tuple.Create("results_orders", "contactid"),
                Tuple.Create("results_orders", "billtocontactid"),
                Tuple.Create("results_salesorders", "contactid"),
                Tuple.Create("results_salesorders", "billtocontactid"),
                Tuple.Create("results_purchaseorders", "contactid"),
                Tuple.Create("results_purchaseorders", "billtocontactid"),
                Tuple.Create("results_payments", "contactid"),
                Tuple.Create("results_payments", "billtocontactid"),
                Tuple.Create("results_activities", "contactid"),
                Tuple.Create("results_projects", "contactid"),
                Tuple.Create("results_documents", "contactid"),
                Tuple.Create("secusers", "employeecontactid")
            };
        }

        /// <summary>
        /// ValidUser fills readOnly through its ref argument, which gives two refusals: no access
        /// at all, or access that is read-only, and only the second carries a user message.
        /// </summary>
        public override CreateResponse Create(QueryParams request)
        {
            bool readOnly = false;
            ResultsUser user = (ResultsUser)request.user;
            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Contacts Management", ref readOnly))
            {
                return new CreateResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            else if (readOnly)
            {
                return new CreateResponse { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Contacts are read only for this user." };
            }

            // The key returned by ProcessAdd is unboxed straight to int, so it must be a boxed
            // int. That key is the primary key in the response.
            int contactId = (int)ProcessMeta.get("results_contacts").ProcessAdd(request);

            // The new id is kept on the user object as lastContactID, so it outlives this request
            // for as long as that user object does.
            user.lastContactID = contactId;
            return new CreateResponse { rowsAdded = 1, success = true, primaryKey = contactId.ToString() };
        }

        /// <summary>
        /// Security is applied to the request before access is checked. For a read-only user the
        /// read still goes ahead, and the readOnly flag is sent back with the records instead of
        /// refusing them.
        /// </summary>
        public override ReadResponse Read(QueryParams request)
        {
            ResultsUser user = ((ResultsUser)request.user);
            this.applySecurity(request);
            bool readOnly = false;

            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Contacts Management", ref readOnly))
            {
                return new ReadResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }

            List<Dictionary<string, object>> records = DatabaseHelper.Read(request, false);

            return new ReadResponse { records = records, recordCount = records.Count, readOnly = readOnly };
        }

        /// <summary>
        /// A worked case is "noquotes". It yields (SELECT COUNT(*) FROM Results_Quotes WHERE
        /// ContactID=Results_Contacts.ContactID AND &lt;comparison on QuoteDate&gt;) = 0, which
        /// keeps contacts that have no quote matching the date comparison.
        /// </summary>
        public override void ConvertCustomWhereClause(CustomWhereClause clause)
        {
            // Names that begin with "no" but are not among the four cases below, such as "notes",
            // reach the default branch and go to the base method.
            if (clause.name.Substring(0, 2) == "no")
            {
                string table = "";
                string dateField = "";

                switch(clause.name) {
                    case "noactivities":
                        table = "Results_Activities";
                        dateField = "StartDateTime";
                        break;

                    case "noquotes":
                        table = "Results_Quotes";
                        dateField = "QuoteDate";
                        break;

                    case "nosalesorders":
                        table = "Results_SalesOrders";
                        dateField = "OrderDate";
                        break;

                    case "noinvoices":
                        table = "Results_Orders";
                        dateField = "InvoiceDate";
                        break;

                    default:
                        // No valid clause, default to the base method.
                        base.ConvertCustomWhereClause(clause);
                        return;
                }

                clause.SQL = $"(SELECT COUNT(*) FROM { table } WHERE ContactID=Results_Contacts.ContactID AND " + clause.getComparisonSQL(dateField, "") + ") = 0";
            }
            else if (clause.name == "fulladdress")
            {
                clause.SQL = clause.getComparisonSQL("(AddressLine1 + ' ' + AddressLine2 + ' ' + CityStateZip)", "");
            }
            else if (clause.name == "firstname" || clause.name == "lastname" || clause.name == "fullname" || clause.name == "companyname")
            {
                // The comparison SQL is built once and used twice: a contact matches on its own
                // name column or when any associate row of that contact matches. This needs a
                // column of the same name on Results_ContactAssociates.
                string comparisonSQL = clause.getComparisonSQL(clause.name, "");

                clause.SQL = "(" + comparisonSQL + " OR (SELECT COUNT(*) FROM Results_ContactAssociates WHERE ContactID=Results_Contacts.ContactID AND " + comparisonSQL + ") <> 0)";
            }
            else if (clause.name == "groups")
            {
                // With type "any" the per-category tests are ORed, and with any other type they
                // are ANDed. Type "none" makes each test require a count of zero, so "none" means
                // the contact has none of the listed categories.
                string type = clause.json["type"].ToString();
                JArray groups = (JArray)clause.json["groups"];
                string joiner = (type == "any" ? "OR" : "AND");
                string predicate = (type == "none" ? "= 0" : "<> 0");
                List<string> advancedPortions = new List<string>();
                List<string> snippets = new List<string>();

                // A JSON boolean true prints as "True" through ToString, so only that value turns
                // on the date and remarks filters.
                if (clause.json["isAdvanced"].ToString() == "True")
                {
                    if (clause.json["expiresAfter"].Type != JTokenType.Null)
                    {
                        // The placeholder index is read from parameters.Count before the value is
                        // added, so each @P number lines up with its value. For example, with two
                        // parameters already present, expiresAfter becomes @P2 and is stored at
                        // index 2.
                        advancedPortions.Add($"ExpirationDate > @P{clause.parameters.Count}");
                        clause.parameters.Add(clause.json["expiresAfter"].ToString());
                    }

                    if (clause.json["expiresBefore"].Type != JTokenType.Null)
                    {
                        advancedPortions.Add($"ExpirationDate < @P{clause.parameters.Count}");
                        clause.parameters.Add(clause.json["expiresBefore"].ToString());
                    }

                    if (clause.json["effectiveAfter"].Type != JTokenType.Null)
                    {
                        advancedPortions.Add($"EffectiveDate > @P{clause.parameters.Count}");
                        clause.parameters.Add(clause.json["effectiveAfter"].ToString());
                    }

                    if (clause.json["effectiveBefore"].Type != JTokenType.Null)
                    {
                        advancedPortions.Add($"EffectiveDate < @P{clause.parameters.Count}");
                        clause.parameters.Add(clause.json["effectiveBefore"].ToString());
                    }

                    // Remarks is skipped when it is JSON null or empty. Otherwise it is wrapped in
                    // % wildcards, so LIKE matches it anywhere in the text.
                    if (clause.json["remarks"].Type != JTokenType.Null && !string.IsNullOrEmpty(clause.json["remarks"].ToString()))
                    {
                        advancedPortions.Add($"Remarks LIKE @P{clause.parameters.Count}");
                        clause.parameters.Add($"%{clause.json["remarks"]}%");
                    }
                }

                string joinSnippet = "";

                if (advancedPortions.Count > 0)
                {
                    // The advanced conditions are added inside every category subquery, so they
                    // apply to the matching category row itself and not to the contact.
                    joinSnippet = " AND " + string.Join(" AND ", advancedPortions);
                }

                // The advanced parameters were added first, so the group codes take the higher
                // indices. With no advanced filters and an empty list, groups "A" and "B" become
                // @P0 and @P1.
                foreach (var group in groups)
                {
                    string iteratedResult = group.ToString();

                    snippets.Add($"(SELECT COUNT(*) FROM Results_ContactCategories WHERE ContactID=Results_Contacts.ContactID AND CategoryCode=@P{clause.parameters.Count}{joinSnippet}) {predicate}");
                    clause.parameters.Add(iteratedResult);

                }

                clause.SQL = String.Join(joiner, snippets);
            }
            else
            {
                base.ConvertCustomWhereClause(clause);
            }
        }

        public override UpdateResponse Update(QueryParams request)
        {
            bool readOnly = false;
            ResultsUser user = ((ResultsUser)request.user);

            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Contacts Management", ref readOnly))
            {
                return new UpdateResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }
            else if (readOnly)
            {
                return new UpdateResponse { success = false, errorCode = ApiError.ACCESS_DENIED, usrMessage = "Contacts are read only for this user." };
            }

            // This filter is combined here and not through applySecurity. A limited user may
            // update only contacts assigned to them or marked Private 'E'. Any other user, unless
            // overridePrivate is set, may update contacts that are not Private 'Y' or are assigned
            // to them.
            if (user.limitToAssigned)
            {
                // The &= operator keeps the caller's existing where conditions and adds this OR
                // block alongside them.
                request.where &= new WhereBlock(ClauseBooleanArgument.OR, new WhereClause(request.table["assignedto"], WhereType.EQUALS, user.userName), new WhereClause(request.table["private"], WhereType.EQUALS, "E"));
            }
            else if (!user.overridePrivate)
            {
                request.where &= new WhereBlock(ClauseBooleanArgument.OR, new WhereClause(request.table["private"], WhereType.NOTEQUALS, "Y"), new WhereClause(request.table["assignedto"], WhereType.EQUALS, user.userName));
            }

            int rowsModified = (int)ProcessMeta.get("results_contacts").ProcessEdit(request);

            // When the security filter excludes the target row, no row is modified. The response
            // then reports failure, not access denied.
            return new UpdateResponse { rowsModified = rowsModified, success = (rowsModified > 0) };
        }

        /// <summary>
        /// A failed permission check throws ApiException instead of returning a response object.
        /// Security is applied before the base delete, so only rows visible to this user can be
        /// deleted.
        /// </summary>
        public override DeleteResponse Delete(QueryParams request)
        {
            if (!ResultsDesktopAuthProvider.CanModify("&Contacts Management", request))
            {
                throw new ApiException("This user cannot delete contacts.", null, ApiError.ACCESS_DENIED);
            }

            applySecurity(request);
            return base.Delete(request);
        }

        public override CountResponse Count(QueryParams request)
        {
            bool readOnly = false;
            ResultsUser user = ((ResultsUser)request.user);

            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Contacts Management", ref readOnly))
            {
                return new CountResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }

            this.applySecurity(request);
            var records = DatabaseHelper.Read(request, false);

            // Expects DatabaseHelper.Read to return at least one row with a Count column for this
            // request. That value is unboxed directly to int.
            return new CountResponse { count = (int)records[0]["Count"] };
        }

        /// <summary>
        /// Exposed as the custom "duplicates" method. The key from 1 to 9 chooses which column or
        /// column pair defines a duplicate. Each case builds a normalised Duplicates column, a
        /// WHERE test that keeps values occurring more than once, and an ordering that places
        /// duplicates next to each other.
        /// </summary>
        [CustomKeyMethod("duplicates")]
        public object findDuplicates(int key, NameValueCollection args, ResultsUser user)
        {
            string strFields = "";
            string strDupeWhere = "";
            string strOrderBy = "";

            switch (key)
            {
                case 1:     //DisplayName
                    strFields = "SELECT *, UPPER(RTrim(LTrim([DisplayName]))) as Duplicates ";
                    strDupeWhere = " DisplayName In (SELECT [DISPLAYNAME] FROM [{0}] GROUP BY [DISPLAYNAME] HAVING Count(*)>1 )";
                    strOrderBy = "ORDER BY {0}.DisplayName";
                    break;

                case 2:     //firstname,lastname
                    strFields = "SELECT *, UPPER(Rtrim(Ltrim([FirstName])) + RTrim(Ltrim([LastName]))) as Duplicates ";
                    // A correlated subquery groups by first and last name and keeps only groups
                    // whose last name equals the outer row's. A row therefore qualifies only when
                    // its exact first/last pair occurs at least twice, and blank first names are
                    // excluded.
                    strDupeWhere = " FirstName<>'' and FirstName In (SELECT [FIRSTNAME] FROM [{0}] As Tmp GROUP BY [FIRSTNAME],[LASTNAME] HAVING Count(*)>1  And [LASTNAME] = [{0}].[LASTNAME])";
                    strOrderBy = "ORDER BY {0}.LastName, {0}.FirstName";
                    break;

                case 3:     //soundexfirstname, soundexlastname
                    strFields = "SELECT *, (RTrim(LTrim([SoundexFirstName])) + RTrim(Ltrim([SoundexLastName]))) as Duplicates ";
                    strDupeWhere = " SoundexFirstName<>'' and SoundexFirstName In (SELECT [SoundexFirstName] FROM [{0}] As Tmp GROUP BY [SoundexFirstName],[SoundexLastName] HAVING Count(*)>1  And [SoundexLastName] = [{0}].[SoundexLastName])";
                    strOrderBy = "ORDER BY {0}.SoundexlastName, {0}.SoundexFirstName, {0}.LastName, {0}.FirstName";
                    break;

                case 4:     //CompanyName
                    strFields = "SELECT *, UPPER(RTrim(LTrim([CompanyName]))) as Duplicates ";
                    strDupeWhere = " CompanyName<>'' and CompanyName In (SELECT [COMPANYNAME] FROM [{0}] GROUP BY [COMPANYNAME] HAVING Count(*)>1 )";
                    strOrderBy = "ORDER BY {0}.CompanyName";
                    break;

                case 5:     //soundexcompanyname
                    strFields = "SELECT *, RTrim(LTrim([SoundexCompanyName])) as Duplicates ";
                    strDupeWhere = " SoundexCompanyName<>'' and SoundexCompanyName In (SELECT [SoundexCOMPANYNAME] FROM [{0}] GROUP BY [SoundexCOMPANYNAME] HAVING Count(*)>1 )";
                    strOrderBy = "ORDER BY {0}.SoundexCompanyName, {0}.CompanyName";
                    break;

                case 6:     //addressline1,city
                    strFields = "SELECT *, UPPER([AddressLine1] + [City]) as Duplicates ";
                    strDupeWhere = " AddressLine1<>'' and AddressLine1 In (SELECT [AddressLine1] FROM [{0}] As Tmp GROUP BY [AddressLine1],[City] HAVING Count(*)>1  And [City] = [{0}].[City])";
                    strOrderBy = "ORDER BY {0}.AddressLine1, {0}.City, {0}.DisplayName";
                    break;

                case 7:     //PhoneWork
                    strFields = "SELECT *, RTrim(LTrim([PhoneWork])) as Duplicates ";
                    strDupeWhere = " PhoneWork<>'' and PhoneWork In (SELECT [PhoneWork] FROM [{0}] GROUP BY [PhoneWork] HAVING Count(*)>1 )";
                    strOrderBy = "ORDER BY {0}.PhoneWork";
                    break;

                case 8:     //PhoneHome
                    strFields = "SELECT *, RTrim(LTrim([PhoneHome])) as Duplicates ";
                    strDupeWhere = " PhoneHome<>'' and PhoneHome In (SELECT [PhoneHome] FROM [{0}] GROUP BY [PhoneHome] HAVING Count(*)>1 )";
                    strOrderBy = "ORDER BY {0}.PhoneHome";
                    break;

                case 9:     //Email
                    strFields = "SELECT *, UPPER(RTrim(LTrim([Email]))) as Duplicates ";
                    strDupeWhere = " Email<>'' and Email In (SELECT [Email] FROM [{0}] GROUP BY [Email] HAVING Count(*)>1 )";
                    strOrderBy = "ORDER BY {0}.Email";
                    break;
            }

            bool readOnly = false;

            if (!ResultsDesktopAuthProvider.ValidUser(user, "&Contacts Management", ref readOnly))
            {
                return new CountResponse { success = false, errorCode = ApiError.ACCESS_DENIED };
            }

            List<string> conditions = new List<string>();

            // The duplicate test is always the first condition, and the privacy rule from Update
            // is added after it as plain SQL.
            conditions.Add(strDupeWhere);

            if (user.limitToAssigned)
            {
                // The user name is placed into the SQL text through SanitizedSQLString because the
                // query below is run with null in place of a parameter collection.
                conditions.Add($"(Private = 'E' OR AssignedTo = {DatabaseHelper.SanitizedSQLString(user.userName)})");
            }
            else if (!user.overridePrivate)
            {
                conditions.Add($"(Private <> 'Y' OR AssignedTo = {DatabaseHelper.SanitizedSQLString(user.userName)})");
            }

            // Join all conditions together, if any exist.
            string strWhere = "";

            if (conditions.Count > 0)
            {
                strWhere = "WHERE " + String.Join(" AND ", conditions);
            }

            string strDupeSQL = $"{strFields} FROM Results_Contacts {strWhere} {strOrderBy}";

            // string.Format replaces every {0} left in the case strings with Results_Contacts,
            // which also qualifies the ORDER BY columns.
            var records = DatabaseHelper.Read(string.Format(strDupeSQL, "Results_Contacts"), null, false);

            return new ReadResponse { success = true, records = records, recordCount = records.Count };
        }

        public override string limitToAssigned(string t)
        {
            return $"({ t }.AssignedTo = @P0 OR { t }.Private = 'E')";
        }

        public override string defaultSecurity(string t)
        {
            return $"({ t }.AssignedTo = @P0 OR { t }.Private <> 'Y')";
        }
    }
}
