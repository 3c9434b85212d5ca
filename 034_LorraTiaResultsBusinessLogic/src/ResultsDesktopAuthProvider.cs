/*
 * Authenticates users against the SECUSERS table with BCrypt, issues tokens that last 24 hours,
 * and answers permission questions from the SecNodes, SecAccess and SecGroupUsers tables. Both
 * login paths first rebuild the user's BCrypt hash and salt from FIELD6, decrypted by r4w_uncrypt.
 * They then verify the upper-cased password, write the new token and its expiry to the row, and
 * cache a ResultsUser in the static loggedIn map keyed by token. init reloads unexpired tokens and
 * backfills missing hashes, and getUser reads the map. ValidUser, CanModify, GetOptions and
 * IsManager feed the permissions that ResultsBaseBusinessLogic.Options returns.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using LorraTia.Results.Framework;
using Newtonsoft.Json;
using LorraTia.Results.Framework.Utilities;

namespace LorraTia.Results.BusinessLogic
{
    public class ResultsDesktopAuthProvider : IAuthenticationProvider<ResultsUser>
    {
        /// <summary>
        /// Static, so every provider instance shares it. A login removes the user's earlier token
        /// before adding the new one, but loadTokens adds one entry for each row that holds an
        /// unexpired token.
        /// </summary>
        public static Dictionary<string, ResultsUser> loggedIn = new Dictionary<string, ResultsUser>();

        /// <summary>
        /// Logs in and returns the user object instead of a token result. Unlike login, it skips
        /// the password check when FIELD8 is "N". When configuration holds a non-empty
        /// LoginDisabled value, it leaves LastLogin untouched and removes that entry.
        /// </summary>
        public ResultsUser EmbeddedLogin(string username, string password, Dictionary<string, object> configuration)
        {
            try
            {
                // Refreshes the stored hash first. Any failure here, such as an unknown user
                // making accounts[0] throw, is swallowed, so the lookups below decide the outcome.
                updateUser(username);
            }
            catch { }
            //authenticate with db
            var credCheck = DatabaseHelper.Read("SELECT HashSaltBcrypt FROM SECUSERS WHERE USERID = @uid", new Dictionary<string, object>
                {
                    { "uid", username }
                }, false);
            // Exactly one row must match. Zero rows, or several, fall through to the
            // invalid-credentials exception at the end.
            if (credCheck.Count == 1)
            {
                Auth.getHashBcrypt(password, (string)credCheck[0]["HashSaltBcrypt"]);
                // This lookup matches USERID without regard to case and fetches the profile
                // columns that end up in configuration and the new ResultsUser.
                credCheck = DatabaseHelper.Read("SELECT LoginAllowed, USERID, FIELD1, FIELD2, FIELD3, FIELD8, LastContactID, FIELD9, LimitToAssigned, PasswordHash, OverRidePrivateFlag, QBI, WAM, Department, passwordhashbcrypt, hashsaltbcrypt FROM SECUSERS WHERE LOWER(USERID) = LOWER(@uid)", new Dictionary<string, object>
                {
                    { "uid", username }
                }, false);
                if (credCheck.Count == 1)
                {
                    // The password is upper-cased to match updateUser, which hashes the
                    // upper-cased decrypted FIELD6. Verification uses BCrypt.Net with enhanced
                    // entropy off and SHA384.
                    if ((credCheck[0]["FIELD8"] as string) != "N" && !BCrypt.Net.BCrypt.Verify(password.ToUpper(), credCheck[0]["passwordhashbcrypt"] as string, false, BCrypt.Net.HashType.SHA384))
                    {
                        throw new ApiException("The provided username and/or password was incorrect.", "Invalid login credentials.", ApiError.INVALID_LOGIN_CREDENTIALS);
                    }
                    try
                    {
                        // A LoginAllowed value other than "Y" skips the token block and ends in
                        // the invalid-credentials exception. A missing column raises
                        // KeyNotFoundException, which is rethrown below as UnexpectedException.
                        if (credCheck[0]["LoginAllowed"].Equals("Y"))
                        {
                            string newToken = Auth.generateToken();
                            // The expiry is measured in local server time, 24 hours after this
                            // moment.
                            DateTime exp = DateTime.Now.Add(new TimeSpan(24, 0, 0));
                            int count;
                            if (string.IsNullOrEmpty((string)configuration.get("LoginDisabled")))
                            {
                                count = DatabaseHelper.Command("UPDATE SECUSERS SET LastToken = @token, TokenExpiration = @tokenExpire, LastLogin = @llogin WHERE USERID = @uid", new Dictionary<string, object>
                                 {
                                     { "token", newToken },
                                     { "tokenExpire", exp },
                                     { "llogin", DateTime.Now },
                                     { "uid", username }
                                 });
                            }
                            else
                            {
                                // Removing the flag before the profile columns are copied into
                                // configuration keeps it out of the new user's data.
                                configuration.Remove("LoginDisabled");
                                count = DatabaseHelper.Command("UPDATE SECUSERS SET LastToken = @token, TokenExpiration = @tokenExpire WHERE USERID = @uid", new Dictionary<string, object>
                                 {
                                     { "token", newToken },
                                     { "tokenExpire", exp },
                                     { "uid", username }
                                 });
                            }
                            // Exactly one SECUSERS row must change. Any other count aborts the
                            // login before the token is cached.
                            if (count != 1)
                            {
                                throw new UnexpectedException("An attempt to modify a record in the SECUSERS table modified an unexpected number of columns.");
                            }

                            // Drops the user's previous token from the cache. The break right
                            // after Remove ends the foreach, so enumeration never continues over
                            // the changed dictionary.
                            foreach (KeyValuePair<string, ResultsUser> user in loggedIn)
                            {
                                if (user.Value.userName.Equals((string)credCheck[0]["USERID"]))
                                {
                                    loggedIn.Remove(user.Key);
                                    break;
                                }
                            }
                            // Copies every profile column into the caller's configuration.
                            // Dictionary.Add throws if a key with the same name is already
                            // present.
                            foreach (string key in credCheck[0].Keys)
                            {
                                configuration.Add(key, credCheck[0][key]);
                            }
                            // configuration is the data the constructor reads fields from, while
                            // the user's own config starts empty.
                            ResultsUser aUser = new ResultsUser(credCheck[0], configuration, exp, new Dictionary<string, object>());
                            loggedIn.Add(newToken, aUser);
                            return aUser;
                        }
                    }
                    catch (KeyNotFoundException e)
                    {
                        throw new UnexpectedException("The record returned by the database had LoginAllowed set to null or did not contain LoginAllowed at all.", e);
                    }
                }
            }
            // An unknown user, duplicate rows and a disallowed login all end here with the same
            // message.
            throw new ApiException("The provided username and/or password was incorrect.", "Invalid login credentials.", ApiError.INVALID_LOGIN_CREDENTIALS); //throw CREDENTIALS ID mismatch - wrong credentials.
        }

        /// <summary>
        /// Runs at provider start-up. It restores cached sessions first, then creates BCrypt hashes
        /// for rows that lack one.
        /// </summary>
        void IAuthenticationProvider<ResultsUser>.init()
        {
            loadTokens();
            updateUsers();
        }

        AuthenticationResult IAuthenticationProvider<ResultsUser>.authenticate(string username, string password, Dictionary<string, object> configuration)
        {
            return login(username, password, configuration);
        }

        /// <summary>
        /// Uses the dictionary indexer, so an unknown or evicted token throws KeyNotFoundException
        /// rather than returning null.
        /// </summary>
        ResultsUser IAuthenticationProvider<ResultsUser>.getUser(string token)
        {
            return loggedIn[token];
        }

        /// <summary>
        /// Restores sessions from every SECUSERS row whose TokenExpiration is later than now. The
        /// same row is passed as both the data and the configuration argument. Two such rows
        /// sharing a LastToken would make Add throw.
        /// </summary>
        public static void loadTokens()
        {
            List<Dictionary<string, object>> users = DatabaseHelper.Read("SELECT * FROM SECUSERS", null, false);
            foreach (Dictionary<string, object> user in users)
            {
                // Rows with a null TokenExpiration are skipped. A non-null value must be a
                // DateTime for the casts to succeed.
                if (user.ContainsKey("LastToken") && user.ContainsKey("TokenExpiration") && user["TokenExpiration"] != null && (DateTime)user["TokenExpiration"] > DateTime.Now)
                {
                    loggedIn.Add(user["LastToken"] as string, new ResultsUser(user, user, (DateTime)user["TokenExpiration"], new Dictionary<string, object>()));
                }
            }
        }

        /// <summary>
        /// Creates a fresh salt on every call and hashes the user's decrypted, upper-cased FIELD6
        /// with it. If no row matches, accounts[0] throws, and an update count other than one
        /// throws as well.
        /// </summary>
        public static void updateUser(string username)
        {
            var accounts = DatabaseHelper.Read("SELECT * FROM SECUSERS WHERE USERID = @uid", new Dictionary<string, object> { { "uid", username } }, false);
            var salt = Auth.generateSaltBcrypt();
            var hash = Auth.getHashBcrypt(r4w_uncrypt((string)(accounts[0]["FIELD6"])).ToUpper(), salt);
            if (1 != DatabaseHelper.Command("UPDATE SECUSERS SET PasswordHashBcrypt = @hash, HashSaltBcrypt = @salt WHERE USERID = @uid", new Dictionary<string, object>
            {
                { "uid", username },
                { "hash", hash },
                { "salt", salt }
            }))
                throw new Exception("Failed to update the user in the database.");
        }

        /// <summary>
        /// Backfills only rows whose PasswordHashBcrypt is missing or blank. Rows that already have
        /// a hash are rehashed only when their user logs in.
        /// </summary>
        public static void updateUsers()
        {
            foreach (Dictionary<string, object> ua in DatabaseHelper.Read("SELECT USERID, PasswordHashBcrypt FROM SECUSERS", null, false))
            {
                if (!ua.ContainsKey("PasswordHashBcrypt") || string.IsNullOrWhiteSpace((string)ua["PasswordHashBcrypt"]))
                {
                    updateUser((string)ua["USERID"]);
                }
            }
        }

        /// <summary>
        /// Token-issuing login behind authenticate. It refreshes the hash, verifies the password,
        /// and on success stores and returns the new token with its expiry.
        /// </summary>
        public static AuthenticationResult login(string username, string password, Dictionary<string, object> configData)
        {
            try
            {
                // Errors from the hash refresh are ignored, which leaves the stored hash as it
                // was.
                updateUser(username);
            }
            catch
            {

            }
            //authenticate with db
            var credCheck = DatabaseHelper.Read("SELECT HashSaltBcrypt, PasswordHashBcrypt FROM SECUSERS WHERE USERID = @uid", new Dictionary<string, object>
                {
                    { "uid", username }
                }, false);
            if (credCheck.Count == 1)
            {
                // The result is held until the profile read below, and it counts only if that read
                // also finds exactly one row.
                var verified = BCrypt.Net.BCrypt.Verify(password.ToUpper(), (string)(credCheck[0]["PasswordHashBcrypt"]), false, BCrypt.Net.HashType.SHA384);
                // Unlike EmbeddedLogin, this lookup matches USERID exactly and omits FIELD8 and
                // the hash columns, so they never reach configData or the user.
                credCheck = DatabaseHelper.Read("SELECT LoginAllowed, USERID, FIELD1, FIELD2, FIELD3, LastContactID, FIELD9, LimitToAssigned, OverRidePrivateFlag, QBI, WAM, Department FROM SECUSERS WHERE USERID = @uid", new Dictionary<string, object>
                {
                    { "uid", username }
                }, false);
                if (credCheck.Count == 1 && verified)
                {
                    try
                    {
                        if (credCheck[0]["LoginAllowed"].Equals("Y"))
                        {
                            string newToken = Auth.generateToken();
                            DateTime exp = DateTime.Now.Add(new TimeSpan(24, 0, 0));
                            if (1 != DatabaseHelper.Command("UPDATE SECUSERS SET LastToken = @token, TokenExpiration = @tokenExpire, LastLogin = @llogin WHERE USERID = @uid", new Dictionary<string, object>
                                {
                                    { "token", newToken },
                                    { "tokenExpire", exp },
                                    { "llogin", DateTime.Now },
                                    { "uid", username }
                                }))
                            {
                                throw new UnexpectedException("An attempt to modify a record in the SECUSERS table modified an unexpected number of columns.");
                            }
                            foreach (KeyValuePair<string, ResultsUser> user in loggedIn)
                            {
                                if (user.Value.userName.Equals((string)credCheck[0]["USERID"]))
                                {
                                    loggedIn.Remove(user.Key);
                                    break;
                                }
                            }
                            foreach (string key in credCheck[0].Keys)
                            {
                                configData.Add(key, credCheck[0][key]);
                            }
                            loggedIn.Add(newToken, new ResultsUser(credCheck[0], configData, exp, new Dictionary<string, object>()));
                            return new AuthenticationResult()
                            {
                                token = newToken,
                                expiration = exp
                            };
                        }
                        else
                        {
                            // A correct password on an account whose LoginAllowed is not "Y" sets
                            // raregister to 2, then still ends in the invalid-credentials
                            // exception below.
                            DatabaseHelper.Command("UPDATE SECUSERS SET raregister=2 WHERE USERID=@uid", new Dictionary<string, object>()
                            {
                                {"uid", username }
                            });
                        }
                    }
                    catch (KeyNotFoundException e)
                    {
                        throw new UnexpectedException("The record returned by the database had LoginAllowed set to null or did not contain LoginAllowed at all.", e);
                    }
                }
            }
            throw new ApiException("The provided username and/or password was incorrect.", "Invalid login credentials.", ApiError.INVALID_LOGIN_CREDENTIALS); //throw CREDENTIALS ID mismatch - wrong credentials.
        }

        /// <summary>
        /// Reports whether the user has any access entry for a security node, and sets viewOnly
        /// when every entry found decrypts to "Y". Node, user number and group are encrypted with
        /// r4w_crypt before matching, and Field3 is decrypted for the check. Example: rows
        /// decrypting to "Y" and "N" return true with viewOnly false, only "Y" rows return true
        /// with viewOnly true, and no rows return false.
        /// </summary>
        public static bool ValidUser(ResultsUser user, string node, ref bool viewOnly)
        {
            var query = "";
            viewOnly = false;

            // The ADMIN account skips the lookup and is never view-only.
            if (user.userName == "ADMIN") return true;

            var parameters = new Dictionary<string, object>
            {
                { "node", r4w_crypt(node) },
                { "usernum", r4w_crypt(user.userNumber.ToString()) }
            };
            if (Microsoft.VisualBasic.Information.VarType(node) == Microsoft.VisualBasic.VariantType.String)
            {
                query = "SELECT SecAccess.Field3 FROM SecNodes, SecAccess, SecGroupUsers WHERE SecNodes.field3 = @node AND SecAccess.field1 = SecNodes.field1 AND SecAccess.field2 = SecGroupUsers.field1 AND SecGroupUsers.field2 = @usernum";
                // A user with a positive group also gets entries granted directly to that group.
                // UNION ALL keeps duplicate rows, and the group parameter is added only when the
                // query uses it.
                if (user.group > 0)
                {
                    query += " UNION ALL SELECT SecAccess.Field3 FROM SecNodes, SecAccess WHERE SecNodes.field3 = @node AND SecAccess.field1 = SecNodes.field1 AND SecAccess.field2 = @group";
                    parameters.Add("group", r4w_crypt(user.group.ToString()));
                }
            }
            else
            {
                query = "SELECT SecAccess.Field3 FROM SecAccess, SecGroupUsers WHERE SecAccess.field1 = @node AND SecAccess.field2 = SecGroupUsers.field1 AND SecGroupUsers.field2 = @usernum";
            }
            var viewRs = DatabaseHelper.Read(query, parameters, false);
            if (viewRs.Count > 0)
            {
                viewOnly = true;
                foreach (Dictionary<string, object> row in viewRs)
                {
                    if (!r4w_uncrypt((string)row["Field3"]).Equals("Y"))
                    {
                        viewOnly = false;
                        break;
                    }
                }
                return true;
            }
            return false;
        }

        public static string r4w_uncrypt(string word)
        {
            return Encryption.decrypt(word);
        }

        public static string r4w_crypt(string word)
        {
            return Encryption.encrypt(word);
        }

        /// <summary>
        /// True only when ValidUser finds an access entry and at least one entry is not view-only.
        /// </summary>
        public static bool CanModify(string module, QueryParams request)
        {
            var user = request.user as ResultsUser;
            var viewOnly = false;
            return ValidUser(user, module, ref viewOnly) && !viewOnly;
        }

        /// <summary>
        /// Before computing permissions, this narrows request.where as a side effect. Users limited
        /// to assigned rows see only rows assigned to them. Users without the private override see
        /// rows whose private column is N or E, or rows they added. If the table has addedby but no
        /// private column, they see only rows they added.
        /// </summary>
        public static OptionsResponse GetOptions(string module, QueryParams request)
        {
            var user = request.user as ResultsUser;
            if (user.limitToAssigned && request.table.hasColumn("assignedto"))
            {
                request.where &= new WhereBlock(new WhereClause(request.table["assignedto"], WhereType.EQUALS, user.userName));
            }
            if (!user.overridePrivate) //try to add a filter for privately added data
            {
                if (request.table.hasColumn("private"))
                {
                    request.where &= new WhereBlock(
                        ClauseBooleanArgument.OR,
                        new WhereClause(request.table["private"], WhereType.EQUALS, "N"),
                        new WhereClause(request.table["private"], WhereType.EQUALS, "E"),
                        new WhereClause(request.table["addedby"], WhereType.EQUALS, user.userName)
                        );
                }
                else if (request.table.hasColumn("addedby"))
                {
                    request.where &= new WhereClause(request.table["addedby"], WhereType.EQUALS, user.userName);
                }
            }
            var viewOnly = false;
            if (ValidUser(user, module, ref viewOnly))
            {
                var managerOrNotCSR = false;
                // The query counts the user's rows with DisableDelete 'Y' and FIELD9 other than
                // '27'. Any nonzero count withdraws delete permission, even when the user's access
                // is not view-only.
                if (DatabaseHelper.CommandScalar("SELECT COUNT(*) FROM SECUSERS WHERE USERID = @id AND FIELD9 <> '27' AND DisableDelete = 'Y'", 
                    new Dictionary<string, object>()
                {
                    {
                        "id",
                        request.user.getIdentifier()
                    }
                    })!=0)
                {
                    managerOrNotCSR = true;
                }
                    //return an options response json
                    return new OptionsResponse()
                {
                    canRead = true,
                    canCreate = !viewOnly,
                    canUpdate = !viewOnly,
                    canDelete = !viewOnly && !managerOrNotCSR
                };
            }
            // With no access entry for the module, everything is denied, including read.
            return new OptionsResponse()
            {
                canRead = false,
                canCreate = false,
                canUpdate = false,
                canDelete = false
            };
        }

        /// <summary>
        /// True only when exactly one SecUsers row for the user has Field9 equal to one of the two
        /// listed values.
        /// </summary>
        public static bool IsManager(QueryParams request)
        {
            return  DatabaseHelper.CommandScalar("SELECT COUNT(*) FROM SecUsers WHERE UserID = @user AND Field9 IN ('262531', '27')", new Dictionary<string, object>() { ["user"] = request.user.getIdentifier() })==1;
        }
    }
}
