/*
 * Wraps the base API for in-process use. A login method stores the caller's credentials and
 * resolves a user, which later calls read from the instance and which is also published through a
 * static field shared by all instances. ProcessApiRequest turns a URL, a command and optional JSON
 * form data into a JSON response string, and it reports failures as error objects instead of
 * throwing. GetFinalSavedFilter replaces $var placeholders in saved filter JSON with the current
 * time or the username. The remaining methods convert a read URL into either a SQL string or a
 * Crystal Reports filter by walking the parsed where-block tree.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using LorraTia.Results.Framework.Syntax;
using System.Text.RegularExpressions;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Microsoft.VisualBasic;
using System.Windows.Forms;

namespace LorraTia.Results.Framework
{
    public class EmbeddedAPI : API
    {
        private UserModel _user;
        /// <summary>
        /// Shared by every instance: each login on any instance overwrites it, so getUserStatic
        /// returns whichever user logged in last.
        /// </summary>
        private static UserModel _userStatic;
        /// <summary>
        /// Read by GetFinalSavedFilter to resolve the current-user variable.
        /// </summary>
        private string _username;
        private string _password;
        private Microsoft.VisualBasic.Collection _configData;

        public EmbeddedAPI(APIConfiguration apiSettings) : base(apiSettings)
        {
        }

        /// <summary>
        /// Calls Auth.login to get a token, then exchanges the token for the user model through
        /// Auth.getCredentials. The credentials and config are stored before the call, so they stay
        /// set even if the login throws.
        /// </summary>
        public void login(string username, string password, Microsoft.VisualBasic.Collection configData)
        {
            _username = username;
            _password = password;
            _configData = configData;
            string apiToken = Auth.login(_username, _password, _configData.toObjectDictionary()).token;
            _user = Auth.getCredentials(apiToken);
            _userStatic = _user;
        }

        public UserModel EmbeddedLogin(string username, string password)
        {
            _username = username;
            _password = password;
            // Passes no config, while the overload below passes the caller's dictionary through
            // unchanged.
            UserModel user = Framework.Auth.EmbeddedLogin(_username, _password, null);
            _user = user;
            _userStatic = _user;
            return user;
        }

        public UserModel EmbeddedLogin(string username, string password, Dictionary<string, object> config)
        {
            _username = username;
            _password = password;
            UserModel user = Auth.EmbeddedLogin(_username, _password, config);
            _user = user;
            _userStatic = _user;
            return user;
        }

        public UserModel getUser()
        {
            return _user;
        }

        public static UserModel getUserStatic()
        {
            return _userStatic;
        }

        /// <summary>
        /// Request failures never escape as exceptions. Every outcome is serialized to a JSON
        /// string, including the case where no login has yet set a user.
        /// </summary>
        public string ProcessApiRequest(string url, QueryCommand cmd, string body, string formData = null)
        {
            if (_user == null)
            {
                return "{\"success\":false,\"message\":\"The system does not have a user object initialized.\"}";
            }

            try
            {
                NameValueCollection collection;

                if (formData != null)
                {
                    // Form data must be a JSON object. Each value is stored as its ToString text,
                    // so a number 5 becomes "5".
                    Dictionary<string, dynamic> tmp = JsonConvert.DeserializeObject<Dictionary<string, dynamic>>(formData);
                    collection = new NameValueCollection();
                    foreach (KeyValuePair<string, dynamic> keyValue in tmp)
                    {
                        collection.Add(keyValue.Key, keyValue.Value.ToString());
                    }
                }
                else
                {
                    collection = null;
                }

                // The incoming URL is expected to be percent-encoded, so %20, for example, reaches
                // the query parser as a space.
                url = Uri.UnescapeDataString(url);

                return JsonConvert.SerializeObject(this._processApiRequest(url, _user, cmd, body, collection));
            }
            catch (UnexpectedException ex)
            {
                Errors.log(ex);
                return JsonConvert.SerializeObject(new ApiResponse() { success = false, errorCode = ApiError.UNKNOWN });
            }
            catch (ApiException ex)
            {
                return JsonConvert.SerializeObject(new ApiResponse() { success = false, usrMessage = ex.user, devMessage = ex.dev, errorCode = ex.code });
            }
            catch (Exception ex)
            {
                Errors.log(ex);
                return JsonConvert.SerializeObject(new ApiResponse() { success = false, errorCode = ApiError.UNKNOWN });
            }
        }

        /// <summary>
        /// Each match is a {"$var":{...}} object that follows a key's colon, an opening array
        /// bracket or a comma. Group 1 keeps that prefix and group 2 holds the variable's inner
        /// fields. For example, "from":{"$var":{"name":"now","offset":-3600000}} becomes "from"
        /// followed by the local time one hour ago in yyyy-MM-ddTHH:mm:ss form.
        /// </summary>
        public string GetFinalSavedFilter(string intermediateFilter)
        {
            return Regex.Replace(intermediateFilter,
                "([^\\\\]\":\\[?|,)\\{\"\\$var\":\\{(.*?)\\}\\}?",
                new MatchEvaluator(delegate (Match match)
                {
                    // Wraps the inner fields in braces again so they parse as a JSON object with a
                    // name and, for now, an offset.
                    JObject variableDefinition = (JObject)JsonConvert.DeserializeObject("{" + match.Groups[2] + "}");

                    dynamic finalValue = null;

                    switch ((string)variableDefinition["name"])
                    {
                        case "now":
                            DateTime date = DateTime.Now;
                            // The offset is in milliseconds, and a negative value moves the time
                            // back.
                            date = date.AddMilliseconds((double)variableDefinition["offset"]);
                            finalValue = date.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss");
                            break;
                        case "current-user":
                            finalValue = this._username;
                            break;
                    }

                    // Serializing quotes the strings, so the replacement is a JSON string literal.
                    // An unrecognised name leaves finalValue null, which writes the literal null.
                    return string.Format("{0}{1}", match.Groups[1], JsonConvert.SerializeObject(finalValue));
                })
            );
        }

        public string GetReadRequestSQL(string url, NameValueCollection formData = null)
        {
            JsonQuery query = JsonQueryConverter.convert("api/" + url, formData, this._user, QueryCommand.READ);
            QueryParams queryParams = JsonQuery.convertToQueryParams(query);
            // This must be set before DoLogic runs, and the SQL text is then read back from
            // userMessage.
            queryParams.SQLStringOnly = true;
            query.logic.getInstance().DoLogic(queryParams);
            return queryParams.userMessage;
        }

        public string GetReadRequestCrystalReportsFilter(string url, NameValueCollection formData = null)
        {
            // Crystal Reports doesn't currently support subqueries, so there's no reason to support it
            JsonQuery query = JsonQueryConverter.convert("api/" + url, formData, this._user, QueryCommand.READ);
            QueryParams queryParams = JsonQuery.convertToQueryParams(query);
            // A query with no where clause has no filter, which is returned as an empty string.
            if (queryParams.where == null) {
                return "";
            }
            return GetReadRequestCrystalReportsFilterHelper(queryParams, queryParams.where);
        }

        /// <summary>
        /// Recursively renders a where block as a parenthesised formula joined by the block's
        /// AND/OR logic. A block with no sub-clauses yields an empty string, which the caller
        /// drops. For example, an AND block holding name LIKE 'Jo%' and a nested OR block gives
        /// ({people.name} &lt;op&gt; 'Jo*' AND (...)).
        /// </summary>
        private string GetReadRequestCrystalReportsFilterHelper(QueryParams q, WhereBlock block)
        {
            if (block.subClauses.Count > 0)
            {
                List<string> subClauses = new List<string>();
                foreach (Where clause in block.subClauses)
                {
                    string subClauseStr = "";
                    if (clause.isClause())
                    {
                        WhereClause wc = (WhereClause)clause;
                        string newColumnName = wc.column.name;
                        // Joined columns are qualified by the join's foreign table and other
                        // columns by the query's main table, in the {table.column} form. For
                        // example, table people and column name give {people.name}.
                        if (wc.join != null)
                        {
                            newColumnName = string.Format("{{{0}.{1}}}", q.joins[wc.join.id].foreignTable.name, newColumnName);
                        }
                        else
                        {
                            newColumnName = string.Format("{{{0}.{1}}}", q.table.name, newColumnName);
                        }

                        // BETWEEN is expanded into two inclusive comparisons that use the first
                        // two list values.
                        if (wc.comparison == WhereType.BETWEEN)
                        {
                            string ccSubClause = "{0} >= {1} AND {0} <= {2}";
                            string lowValue = this.GetReadRequestCrystalReportsFilterHelperString(wc.valueList[0]);
                            string highValue = this.GetReadRequestCrystalReportsFilterHelperString(wc.valueList[1]);
                            subClauseStr = string.Format(ccSubClause, newColumnName, lowValue, highValue);
                        }
                        else if (wc.comparison == WhereType.IN || wc.comparison == WhereType.NIN)
                        {
                            // IN and NIN use a bracketed value list, for example {t.id} <op> [1,
                            // 2, 3].
                            string ccSubClause = "{0} {1} [{2}]";
                            List<string> valueList = new List<string>();
                            foreach (var x in wc.valueList)
                            {
                                valueList.Add(this.GetReadRequestCrystalReportsFilterHelperString(x));
                            }
                            string comparisonOperator = ParameterizedGeneratedWhereClause.ComparisonToString(wc.comparison);
                            subClauseStr = string.Format(ccSubClause, newColumnName, comparisonOperator, string.Join(", ", valueList));
                        }
                        else
                        {
                            string ccSubClause = "{0} {1} {2}";
                            string filterValue = this.GetReadRequestCrystalReportsFilterHelperString(wc.value);

                            // Crystal Reports uses * for the wild card in LIKE strings instead of SQL syntax of %
                            if (wc.comparison == WhereType.LIKE || wc.comparison == WhereType.NLIKE)
                            {
                                filterValue = filterValue.Replace("%", "*");
                            }

                            string comparisonOperator = ParameterizedGeneratedWhereClause.ComparisonToString(wc.comparison);
                            subClauseStr = string.Format(ccSubClause, newColumnName, comparisonOperator, filterValue);
                        }
                    }
                    else
                    {
                        subClauseStr = GetReadRequestCrystalReportsFilterHelper(q, (WhereBlock)clause);
                    }
                    // Empty results from nested blocks that have no sub-clauses are skipped, so
                    // they add no stray AND or OR.
                    if (!string.IsNullOrEmpty(subClauseStr))
                    {
                        subClauses.Add(subClauseStr);
                    }
                }

                return "(" + string.Join(block.logic == ClauseBooleanArgument.AND ? " AND " : " OR ", subClauses) + ")";
            }

            return "";
        }

        /// <summary>
        /// Formats one value as a Crystal literal. A string goes in single quotes with embedded
        /// quotes doubled, so O'Neil becomes 'O''Neil', and an empty string becomes ''. A DateTime
        /// becomes a CDateTime call, and anything else goes through ToString. The value must not be
        /// null, since GetType is called on it.
        /// </summary>
        private string GetReadRequestCrystalReportsFilterHelperString(dynamic value)
        {
            if (value.GetType() == typeof(string))
            {
                if (string.IsNullOrEmpty((string)value))
                {
                    return "''";
                }
                else
                {
                    return string.Format("'{0}'", ((string)value).Replace("'", "''"));
                }
            }
            else if (value.GetType() == typeof(DateTime))
            {
                return string.Concat("CDateTime(\"", ((DateTime)value).ToString("dd MMM yyyy HH':'mm':'ss"), "\")");
            }
            else
            {
                return value.ToString();
            }
        }
    }
}
