/*
 * Wires up the framework's static subsystems when an API object is built, then serves three kinds
 * of calls: token login, token checks and data requests. The constructor runs initialize, which
 * brings up error logging, database configuration, schema and assembly metadata, optional
 * live-update maintenance, authentication and integration in a fixed order. Each public login,
 * check and request method converts its input and delegates to Auth, JsonQueryConverter, JsonQuery
 * and the business-logic classes. Those methods turn exceptions into ApiResponse or CreateResponse
 * objects rather than letting them escape. Data requests go through ProcessApiRequest, which wraps
 * _processApiRequest, where the parsed JsonQuery selects a custom method, a custom key method or
 * the standard DoLogic path.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using Microsoft.ApplicationBlocks.ExceptionManagement;
using Newtonsoft.Json;
using System.Linq;
using System.Linq.Expressions;
using LorraTia.Results.Framework.Syntax;

namespace LorraTia.Results.Framework
{
    public class API
    {
        /// <summary>
        /// The constructor throws whatever initialize rethrows, so a caller never receives an API
        /// object when any subsystem failed to start.
        /// </summary>
        public API(APIConfiguration configuration)
        {
            this.initialize(configuration);
        }

        /// <summary>
        /// Order matters here: Errors comes first so later failures can be logged. Config.init is
        /// what calls DatabaseHelper.init, so it must run before DatabaseHelper.UpdateSEQ at the
        /// end. The same LogicAssemblies list feeds LogicMeta, MappingMeta, ProcessMeta and
        /// IntegrationMeta.
        /// </summary>
        protected void initialize(APIConfiguration configuration)
        {
            try
            {
                // init error handling
                Errors.init();

                // check for SQL Settings

                if (configuration.SqlSettings == null)
                {
                    // init configurations
                    Config.init(configuration.Path);
                }
                else
                {
                    // When SQL settings are supplied in code, config.json is not read at all and
                    // only the data path is recorded by Config.
                    Config.init(configuration.SqlSettings, configuration.Path);
                }

                // init the table schemas
                Schema.init(configuration.RetrictedTables);

                // init LogicMap
                LogicMeta.init(configuration.LogicAssemblies);

                // init MappingMap
                MappingMeta.init(configuration.LogicAssemblies, configuration.StrictSchemaInitialization);

                // init ProcessMeta Map
                ProcessMeta.init(configuration.LogicAssemblies);

                // Start Maintenence thread
                if (configuration.EnableLiveUpdate)
                {
                    // Maintenance is only started when live update is enabled; _processApiRequest
                    // checks Maintenance.running before handling each request.
                    Maintenance.init(configuration.Path);
                }

                // init authentication;
                Auth.init(configuration.AuthenticationModel);

                // Start integration thread
                IntegrationMeta.init(configuration.LogicAssemblies, configuration.NotificationWindow, configuration.Path);

                // update SEQ
                DatabaseHelper.UpdateSEQ();
            }
            catch (Exception e)
            {
                // If Errors.init itself failed, logging cannot be used. A fixed message is written
                // instead to a new, uniquely named file that Path.GetTempFileName creates in the
                // temp folder, so each failure leaves a separate file.
                if (Errors.isInitialized)
                {
                    Errors.log(e);
                }
                else
                {
                    File.WriteAllText(System.IO.Path.GetTempFileName(), "Critical error initializing API.");
                }

                // Rethrowing makes the constructor fail, but subsystems already initialized before
                // the failure keep their static state.
                throw e;
            }
        }

        // private utility methods

        private static Boolean LogException(Exception ex)
        {
            if (Errors.isInitialized)
            {
                Errors.log(ex);
            }
            else
            {
                File.WriteAllText(System.IO.Path.GetTempFileName(), "Critical error initializing API.");
            }


            // The result is always false; used in a catch "when" filter, this logs the exception
            // and still leaves it unhandled.
            return false;
        }

        /// <summary>
        /// Copies the collection into a dictionary so ContainsKey and indexer lookups work. A key
        /// with several values becomes one comma-joined string; for example, userName sent as "a"
        /// and "b" gives "a,b". A null key in AllKeys would make Add throw ArgumentNullException.
        /// </summary>
        private static Dictionary<string, string> convertBody(NameValueCollection nvc)
        {
            Dictionary<string,string> body = new Dictionary<string, string>();
            foreach (var key in nvc.AllKeys)
            {
                body.Add(key, nvc[key]);
            }
            return body;
        }
        
        // auth methods

        public Object AuthenticateBcrypt(NameValueCollection parameters)
        {
            // Both login methods require grant_type, userName and password to be present; the
            // value of grant_type is never examined, only its presence.
            Dictionary<string,string> body = convertBody(parameters);
            // validate grant_type and required body parameters
            if (body.ContainsKey("grant_type") && body.ContainsKey("userName") && body.ContainsKey("password") )
            {
                // On success the result is an anonymous bearer-token object whose expires_in is
                // the number of seconds until the provider's expiration, truncated by the int
                // cast; for example, an expiration 3599.8 seconds ahead gives 3599.
                try
                {
                    // parse config 
                    string configuration = null;
                    // The optional config field is a JSON array of Name/Value objects; for
                    // example, [{"Name":"site","Value":3}] becomes parsedConfig["site"] = 3,
                    // stored as a long because Json.NET reads integers into an object field as
                    // Int64.
                    if (body.ContainsKey("config"))
                    {
                        configuration = body["config"];
                    }

                    Dictionary<string, object> parsedConfig = new Dictionary<string, object>();
                    if (configuration != null)
                    {
                        
                        // A literal JSON null here yields a null array, and the foreach then
                        // throws. That exception lands in the generic catch below and is returned
                        // as UNKNOWN.
                        var cfg = JsonConvert.DeserializeObject<NameValuePair[]>(configuration);
                        foreach (NameValuePair pair in cfg)
                        {
                            try
                            {
                                // Add throws on a duplicate or null Name, and the empty catch
                                // skips that pair, so the first occurrence of a name wins.
                                parsedConfig.Add(pair.Name, pair.Value);
                            }
                            catch { }
                        }
                    }

                    // attempt to log in user
                    AuthenticationResult loginResult = Auth.login(body["userName"], body["password"], parsedConfig);

                    // return successful login token and data
                    return new
                    {
                        access_token = loginResult.token,
                        token_type = "bearer",
                        expires_in = (int)loginResult.expiration.Subtract(DateTime.Now).TotalSeconds
                    };


                }
                catch (UnexpectedException e)
                {
                    // UnexpectedException is logged and reported only as ApiError.UNKNOWN, with no
                    // messages. An ApiException, below, passes its own code and user and developer
                    // messages to the client without being logged.
                    Errors.log(e);
                    return new ApiResponse
                    {
                        success = false,
                        errorCode = ApiError.UNKNOWN
                    };
                }
                catch (ApiException e)
                {
                    return new ApiResponse
                    {
                        success = false,
                        errorCode = e.code,
                        usrMessage = e.user,
                        devMessage = e.dev
                    };
                }
                catch (Exception e)
                {
                    // Any other failure, including config text that is not valid JSON for a
                    // NameValuePair array, is logged and reported as UNKNOWN.
                    Errors.log(e);
                    return new ApiResponse
                    {
                        success = false,
                        errorCode = ApiError.UNKNOWN
                    };
                }
            }
            else 
            {
                // Missing required keys give MALFORMED_REQUEST_PACKET without Auth ever being
                // called.
                return new ApiResponse
                {
                    success = false,
                    devMessage = "One of the following keys was missing from the request headers: [grant_type, userName, password]",
                    usrMessage = "There was an error while logging in.",
                    errorCode = ApiError.MALFORMED_REQUEST_PACKET
                };
            }
        }

        /// <summary>
        /// Follows the same flow as AuthenticateBcrypt. The success object also echoes companyInfo
        /// and userName from the raw parameters; companyInfo is not a required key and comes out
        /// null when absent, because the NameValueCollection indexer returns null for unknown keys.
        /// </summary>
        public Object Authenticate(NameValueCollection parameters)
        {
            Dictionary<string, string> body = convertBody(parameters);
            // validate grant_type and required body parameters
            if (body.ContainsKey("grant_type") && body.ContainsKey("userName") && body.ContainsKey("password"))
            {
                try
                {
                    // parse config 
                    string configuration = null;
                    if (body.ContainsKey("config"))
                    {
                        configuration = body["config"];
                    }

                    Dictionary<string, object> parsedConfig = new Dictionary<string, object>();
                    if (configuration != null)
                    {

                        var cfg = JsonConvert.DeserializeObject<NameValuePair[]>(configuration);
                        foreach (NameValuePair pair in cfg)
                        {
                            try
                            {
                                parsedConfig.Add(pair.Name, pair.Value);
                            }
                            catch { }
                        }
                    }

                    // attempt to log in user
                    AuthenticationResult loginResult = Auth.login(body["userName"], body["password"], parsedConfig);

                    // return successful login token and data
                    return new
                    {
                        access_token = loginResult.token,
                        token_type = "bearer",
                        expires_in = (int)loginResult.expiration.Subtract(DateTime.Now).TotalSeconds,
                        company = parameters["companyInfo"],
                        userName = parameters["userName"],
                    };

                }
                catch (UnexpectedException e)
                {
                    Errors.log(e);
                    return new ApiResponse
                    {
                        success = false,
                        errorCode = ApiError.UNKNOWN
                    };
                }
                catch (ApiException e)
                {
                    return new ApiResponse
                    {
                        success = false,
                        errorCode = e.code,
                        usrMessage = e.user,
                        devMessage = e.dev
                    };
                }
                catch (Exception e)
                {
                    Errors.log(e);
                    return new ApiResponse
                    {
                        success = false,
                        errorCode = ApiError.UNKNOWN
                    };
                }
            }
            else
            {
                return new ApiResponse
                {
                    success = false,
                    devMessage = "One of the following keys was missing from the request headers: [grant_type, userName, password]",
                    usrMessage = "There was an error while logging in.",
                    errorCode = ApiError.MALFORMED_REQUEST_PACKET
                };
            }
        }

        /// <summary>
        /// The token is read from the Authorization entry of parameters inside Auth.getCredentials.
        /// A null parameters collection raises ArgumentNullException there, which falls to the last
        /// catch and is logged as UNKNOWN.
        /// </summary>
        public Object CheckLogin(NameValueCollection parameters)
        {
            // attempts to pull user from given token
            try
            {
                UserModel currentUser = Auth.getCredentials(parameters);
                return new
                {
                    success = true,
                    userName = currentUser.getIdentifier(),
                    tokenExpires = currentUser.getTokenExpiration()
                };
            }
            catch (UnexpectedException e)
            {
                Errors.log(e);
                return new ApiResponse
                {
                    success = false,
                    errorCode = ApiError.UNKNOWN
                };
            }
            catch (ApiException e)
            {
                return new ApiResponse
                {
                    success = false,
                    usrMessage = e.user,
                    devMessage = e.dev,
                    errorCode = e.code
                };
            }
            catch (Exception e)
            {
                Errors.log(e);
                return new ApiResponse
                {
                    success = false,
                    errorCode = ApiError.UNKNOWN
                };
            }
        }

        /// <summary>
        /// Behaves the same as CheckLogin: the user is resolved through Auth.getCredentials and its
        /// identifier and token expiry are reported.
        /// </summary>
        public Object CheckLoginBcrypt(NameValueCollection parameters)
        {
            // attempts to pull user from given token
            try
            {
                UserModel currentUser = Auth.getCredentials(parameters);
                return new
                {
                    success = true,
                    userName = currentUser.getIdentifier(),
                    tokenExpires = currentUser.getTokenExpiration()
                };
            }
            catch (UnexpectedException e)
            {
                Errors.log(e);
                return new ApiResponse
                {
                    success = false,
                    errorCode = ApiError.UNKNOWN
                };
            }
            catch (ApiException e)
            {
                return new ApiResponse
                {
                    success = false,
                    usrMessage = e.user,
                    devMessage = e.dev,
                    errorCode = e.code
                };
            }
            catch (Exception e)
            {
                Errors.log(e);
                return new ApiResponse
                {
                    success = false,
                    errorCode = ApiError.UNKNOWN
                };
            }
        }

        // request methods

        public Object ProcessApiRequest(string url, UserModel user, QueryCommand cmd, object body = null, NameValueCollection formData = null)
        {
            // Every exception from request handling is mapped to a response here, including the
            // inner exceptions that _processApiRequest rethrows from reflected custom methods.
            try
            {
                return this._processApiRequest(url, user ,cmd, body, formData);
            }
            catch (ValidationException ex)
            {
                // A validation failure yields a CreateResponse whose fieldErrors holds exactly one
                // entry, mapping the failing field to its user message; for example, a failure on
                // "email" gives {"email": userMessage}.
                return new CreateResponse
                {
                    success = false,
                    devMessage = ex.devMessage,
                    errorCode = ApiError.VALIDATION,
                    usrMessage = ex.userMessage,
                    fieldErrors = new Dictionary<string, string>() {
                        {ex.exceptionField, ex.userMessage}
                    }
                };
            }
            catch (UnexpectedException e)
            {
                Errors.log(e);
                return new ApiResponse
                {
                    success = false,
                    errorCode = ApiError.UNKNOWN
                };
            }
            catch (ApiException e)
            {
                return new ApiResponse
                {
                    success = false,
                    usrMessage = e.user,
                    devMessage = e.dev,
                    errorCode = e.code
                };
            }
            catch (Exception e)
            {
                Errors.log(e);
                return new ApiResponse{
                    success = false,
                    errorCode = ApiError.UNKNOWN
                };
            }
        }

        /// <summary>
        /// Converts the URL, form data and optional body into a JsonQuery, builds QueryParams and
        /// creates the business-logic object the query names. It then takes one of three paths: a
        /// custom method when isCustom is set without isKeyCustom, a custom key method whenever
        /// isKeyCustom is set, or the standard DoLogic call.
        /// </summary>
        protected Object _processApiRequest(string url, UserModel user, QueryCommand cmd, object body = null, NameValueCollection formData = null)
        {
            if (Maintenance.running != null)
            {
                // WaitOne has no timeout, so every request blocks here until the maintenance wait
                // handle is signalled.
                Maintenance.running.WaitOne();
            }

            //parse url
            JsonQuery query;
            // The body overload of convert is used only when a body object was passed; form data
            // goes to both overloads.
            if (body == null)
            {
                query = JsonQueryConverter.convert(url, formData, user, cmd);
            }
            else
            {
                query = JsonQueryConverter.convert(url, formData, body, user, cmd);
            }

            //convert data to queryparams
            QueryParams qp = new QueryParams();
            // For standard queries a conversion failure propagates to the caller. For custom and
            // key-custom queries it is swallowed, and qp stays the empty QueryParams created
            // above.
            if (!query.isCustom && !query.isKeyCustom)
            {

                qp = JsonQuery.convertToQueryParams(query);

            }
            else
            {
                try
                {
                    qp = JsonQuery.convertToQueryParams(query);
                }
                catch { } // throw away... non-standard users may have nulls in filtering fields
            }

            //create logic class

            BaseBusinessLogic logic = query.logic.getInstance();

            // Custom method path: a null customData is replaced by an empty collection, so the
            // method never receives null as its first argument. CustomMethodLogic runs first, and
            // any non-null response it returns is sent back instead of calling the method.
            if (query.isCustom && !query.isKeyCustom)
            {
                //invoke method, return result
                if (query.customData == null)
                {
                    query.customData = new NameValueCollection();
                }

                // invoke custom method method start handler if it exists
                ApiResponse result = logic.CustomMethodLogic(user);
                if (result != null)
                {
                    return result;
                }
                
                try
                {
                    try
                    {
                        // The method is first called with (customData, user). A
                        // TargetParameterCountException means its signature differs, so it is
                        // called again with (customData, user, qp). If that also mismatches, the
                        // exception leaves the inner catch and the outer catch turns it into an
                        // UnexpectedException naming the method.
                        return query.method.Invoke(logic, new Object[] { query.customData, user });
                    }
                    catch (System.Reflection.TargetParameterCountException)
                    {
                        // retry with qp parameter
                        return query.method.Invoke(logic, new Object[] { query.customData, user , qp});
                    }
                }
                catch (System.Reflection.TargetParameterCountException e)
                {
                    throw new UnexpectedException(string.Format("The custom method {0} does not take the correct number of arguments.", query.method.Name), e, ApiError.UNKNOWN);
                }
                catch (MethodAccessException e)
                {
                    throw new UnexpectedException(string.Format("The custom method {0} is not accessible from the calling context.", query.method.Name), e, ApiError.UNKNOWN);
                }
                catch (Exception e)
                {
                    // MethodInfo.Invoke wraps any exception the method throws in a
                    // TargetInvocationException. Rethrowing InnerException hands the method's own
                    // exception, such as a ValidationException or ApiException, to the handlers in
                    // ProcessApiRequest.
                    throw e.InnerException;
                }
            }
            // This point is reached only when the custom branch above did not run, because that
            // branch always returns or throws. The key path mirrors the custom one, but passes
            // query.primaryKey first, trying (primaryKey, customData, user) before (primaryKey,
            // customData, user, qp).
            if (query.isKeyCustom) {

                //invoke key method, return result
                if (query.customData == null)
                {
                    query.customData = new NameValueCollection();
                }

                // invoke custom method method start handler if it exists
                ApiResponse result = logic.CustomMethodLogic(user);
                if (result != null)
                {
                    return result;
                }

                try
                {

                    try
                    {
                        return query.method.Invoke(logic, new Object[] { query.primaryKey, query.customData, user });
                    }
                    catch (System.Reflection.TargetParameterCountException)
                    {
                        return query.method.Invoke(logic, new Object[] { query.primaryKey, query.customData, user, qp });
                    }
                }
                catch (System.Reflection.TargetParameterCountException e)
                {
                    throw new UnexpectedException(string.Format("The custom key method {0} does not take the correct number of arguments.", query.method.Name), e, ApiError.UNKNOWN);
                }
                catch (MethodAccessException e)
                {
                    throw new UnexpectedException(string.Format("The custom key method {0} is not accessible from the calling context.", query.method.Name), e, ApiError.UNKNOWN);
                }
                catch (Exception e)
                {
                    throw e.InnerException;
                }

            }
            else
            {
                //invoke logic with query params, return result

                ApiResponse result = logic.DoLogic(qp);

                //insert userMessage inside...

                if (!String.IsNullOrEmpty(qp.userMessage))
                {
                    // A non-empty userMessage carried on qp replaces the response's usrMessage; an
                    // empty one leaves the message from DoLogic in place.
                    result.usrMessage = qp.userMessage;
                }

                // userCode is copied on every standard call, even when qp holds no code.
                result.userCode = qp.userCode;

                return result;

            }
        }


        #region utility classes

        /// <summary>
        /// Json.NET fills this class when reading the login config array. Because Value is an
        /// object, it keeps whatever JSON type each entry has: long, double, string, bool, or a
        /// JObject or JArray for nested values.
        /// </summary>
        private class NameValuePair
        {
            public string Name;
            public Object Value;
        }
        #endregion
    }
}
