/*
 * Turns a request URL, its query-string collection and an optional body into a JsonQuery. The URL
 * is split on '/': for READ the first segment is a mode, which may be count, sum, options or call,
 * and the second the logic class, while other verbs start with the class. Names not registered
 * with LogicMeta go to custom endpoint methods and return at once. For table endpoints the
 * trailing segments become a typed primary key, a "call" mode selects a custom method, and
 * otherwise the "filter" query value is deserialized before the table, verb and flags are set. The
 * body overload then adds the parsed body.
 */
using LorraTia.Results.Framework.Syntax;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
namespace LorraTia.Results.Framework.Syntax
{
    /// <summary>
    /// Provides methods to convert URL and form data structures into their <see cref="JsonQuery"/> variants.
    /// </summary>
    public static class JsonQueryConverter
    {
        /// <summary>
        /// MaxDepth 10 limits JSON nesting in filters and bodies, and DateParseHandling.None keeps
        /// date-like strings as strings, leaving DATETIME conversion to JsonQuery.
        /// </summary>
        private static JsonSerializerSettings _jsonSettings = new JsonSerializerSettings { MaxDepth = 10, DateParseHandling = DateParseHandling.None };

        /// <summary>
        /// Converts a string primary key parameter into a C# object that maps to it's SQL equivalent.
        /// </summary>
        /// <param name="keyColumn">Column reference for this table's primary key.</param>
        /// <param name="key">The string key to convert.</param>
        public static Object convertPrimaryKey(SqlColumn keyColumn, String key)
        {
            // FLOAT keys parse to float and INT or SMALLINT keys to int; every other type keeps
            // the string. E.g. "42" on an INT key returns 42 while "4.2" throws; float.TryParse
            // without a culture argument follows the current culture's decimal separator.
            SqlTypes enumType = keyColumn.EnumType;
            switch (enumType)
            {
                case SqlTypes.FLOAT:
                    float floatKey = 0.0f;
                    if (!float.TryParse(key, out floatKey))
                    {
                        throw new UnexpectedException("A primary key request was made against the API, for a table that has a floating point primary key, but the supplied primary key could not be parsed as a floating point value.",
                            new Dictionary<string, object>
                            {
                                { "specified key", key }
                            }, ApiError.UNKNOWN);
                    }
                    return floatKey;
                case SqlTypes.INT:
                case SqlTypes.SMALLINT:
                    int intKey = 0;
                    if (!int.TryParse(key, out intKey))
                    {
                        throw new UnexpectedException("A primary key request was made against the API, for a table that has an integer primary key, but the supplied primary key could not be parsed as an integer value.",
                            new Dictionary<string, object>
                            {
                                { "specified key", key }
                            }, ApiError.UNKNOWN);
                    }
                    return intKey;
                default:
                    return key;
            }

        }
        /// <summary>
        /// Converts data from a GET request and its form data collection into an instance of <see cref="JsonQuery"/> that can be processed by the framework's <see cref="Controller"/> implementation.
        /// </summary>
        /// <param name="url">URL to retrieve endpoint specification from.</param>
        /// <param name="formData">Form data (GET parameters portion of URI).</param>
        /// <param name="user">Logged in user performing this request.</param>
        /// <param name="verb">The request's REST verb.</param>
        /// <returns>A JsonQuery containing the request's specified endpoint and logic options.</returns>
        public static JsonQuery convert(string url, NameValueCollection formData, UserModel user, QueryCommand verb)
        {
            if (String.IsNullOrEmpty(url))
            {
                throw new UnexpectedException("An attempt was made to access an invalid endpoint.",
                    new Dictionary<string, object>
                    {
                        {"endpoint", url }
                    }, ApiError.UNKNOWN);
            }
            // "$1" is replaced before "$0", so "$01" ends as the literal "$1"; in the other order
            // it would turn into a backslash.
            url = url.Replace("$1", "\\").Replace("$0", "$");
            JsonQuery query = null;
            bool count = false;
            bool sum = false;
            bool options = false;
            Object primaryKey = null;
            bool keyed = false;
            String endpoint = null;
            String urlKeyCall = null;
            String customMethod = null;
            SqlTable table = null;
            LogicClass function = null;

            String[] split = url.Split('/');
            // READ URLs carry a mode segment before the class, e.g. "count/users" sets count for
            // class users, so they need at least two segments; other verbs start with the class,
            // e.g. "users/5".
            if (verb == QueryCommand.READ)
            {
                endpoint = split[0];
                urlKeyCall = split[1].ToLower();
                if (endpoint.Equals("count"))
                {
                    count = true;
                }
                else if (endpoint.Equals("sum"))
                {
                    sum = true;
                }
                else if (endpoint.Equals("options"))
                {
                    options = true;
                }
            }
            else {
                urlKeyCall = split[0].ToLower();
            }

            /*
             * Determine if a custom endpoint should be handled.
             */
            if (LogicMeta.hasClass(urlKeyCall))
            {
                function = LogicMeta.getClass(urlKeyCall);
            }
            else
            {
                // Names not registered as logic classes are treated as custom endpoints, which
                // need a method name in the segment after the class name and return without a table.
                function = LogicMeta.getCustomEndpointClass(urlKeyCall);
                // The method name follows the class: index 2 for READ, e.g. "get/reports/daily"
                // calls daily, and index 1 for other verbs.
                int methodIndex = verb == QueryCommand.READ ? 2 : 1;
                query = new JsonQuery();
                if (formData != null && formData.HasKeys()) {
                    query.customData = formData;
                }
                query.logic = function;
                query.user = user;
                if (function.hasCustomMethod(split[methodIndex].ToLower()))
                {
                    query.method = function.customMethods[split[methodIndex].ToLower()];
                    query.isCustom = true;
                }
                else if (function.hasCustomKeyMethod(split[methodIndex].ToLower()))
                {
                    query.method = function.customKeyMethods[split[methodIndex].ToLower()];
                    query.isKeyCustom = true;
                    // A key method needs at least one segment after its name;
                    // split.sub(methodIndex + 1) is joined with '/' and kept as a string, with no
                    // convertPrimaryKey step.
                    if (split.Length < methodIndex + 2)
                    {
                        throw new UnexpectedException(String.Format("Custom key method {0} of {1} was called without a key specified.", query.method.Name, function.table), ApiError.UNKNOWN);
                    }
                    query.primaryKey = String.Join("/", split.sub(methodIndex + 1));
                }
                else
                {
                    throw new UnexpectedException("An attempt was made to access a custom method that does not exist, on a custom endpoint that does exist.",
                        new Dictionary<string, object>
                        {
                            {"custom class", urlKeyCall }
                        }, ApiError.UNKNOWN);
                }
                return query;
            }
            // From here on the endpoint is a table-backed logic class, and its Schema table
            // supplies the primary key type.
            table = Schema.get(function.table, false);
            if (verb == QueryCommand.READ)
            {
                // For READ the key follows the class, or the method name when the mode is "call";
                // e.g. "get/users/7" and "call/users/reset/7" both give key "7". Only a non-empty
                // key sets keyed.
                string keyString = "";
                if (endpoint.Equals("call") && split.Length >= 3)
                {
                    keyString = String.Join("/", split.sub(3));
                } else if (split.Length >= 2)
                {
                    keyString = String.Join("/", split.sub(2));
                }
                if (!String.IsNullOrEmpty(keyString))
                {
                    primaryKey = convertPrimaryKey(table.primaryKey, keyString);
                    keyed = true;
                }
            }
             /* When requesting by primary key... */
            else if (split.Length > 1)
            {
                String stringKey = String.Join("/", split.sub(1));
                if (!String.IsNullOrEmpty(stringKey))
                {
                    primaryKey = convertPrimaryKey(table.primaryKey, stringKey);
                    keyed = true;
                }
           }
            /*
             * Handle custom method calls
             */
            if (endpoint != null && endpoint.Equals("call"))
            {
                // A call needs a method segment, e.g. "call/users/reset". A key method gets the
                // key parsed above, which is null when no key segment followed, and sets both
                // isKeyCustom and isCustom; call requests return before any filter is read.
                customMethod = split[2].ToLower();
                if (function.hasCustomKeyMethod(customMethod))
                {
                    query = new JsonQuery();
                    query.isKeyCustom = true;
                    query.method = function.customKeyMethods[customMethod];
                    query.tableRef = table;
                    query.primaryKey = primaryKey;
                    query.logic = function;
                    query.user = user;
                    query.isCustom = true;
                    if (formData != null && formData.HasKeys())
                    {
                        query.customData = formData;
                    }
                }
                else if (function.hasCustomMethod(customMethod))
                {
                    query = new JsonQuery();
                    query.method = function.customMethods[customMethod];
                    query.tableRef = table;
                    query.logic = function;
                    query.user = user;
                    query.isCustom = true;
                    if (formData != null && formData.HasKeys())
                    {
                        query.customData = formData;
                    }
                }
                else
                {
                    throw new UnexpectedException("A query was made against the API that had three segments, but the third segment was not a valid custom key method.", 
                        new Dictionary<string, object>
                        {
                            { "method", customMethod }
                        }, ApiError.UNKNOWN);
                }
                return query;
            }
            String filterJSON = null;
            // The filter is read from the "filter" query-string key, wherever it appears.
            if (formData != null && formData.HasKeys())
            {
                foreach (string formKey in formData.AllKeys)
                {
                    if (formKey != null && formKey.ToLower() == "filter")
                    {
                        filterJSON = formData[formKey];
                        break;
                    }
                }
            }
            // The filter carries the client query as JSON, e.g.
            // {"where":{"age":{"gt":30}},"limit":10}; deserializing it fills only the raw members,
            // and a blank or missing filter gives an empty query.
            if (filterJSON != null && !String.IsNullOrWhiteSpace(filterJSON))
            {
                try
                {
                    query = JsonConvert.DeserializeObject<JsonQuery>(filterJSON, _jsonSettings);
                } catch (Exception e)
                {
                    throw new UnexpectedException("The filter string provided in the API request could not be deserialized.",
                        new Dictionary<string, object>
                        {
                            { "filter string", filterJSON }
                        }, e, ApiError.UNKNOWN);
                }
            }
            else
            {
                query = new JsonQuery();
            }
            if (keyed)
            {
                // A client may not supply the key on CREATE for an INT primary key, and UPDATE and
                // DELETE have to name a key in the URL.
                if (verb == QueryCommand.CREATE && table.primaryKey.EnumType == SqlTypes.INT)
                {
                    throw new UnexpectedException("An attempt was made to specify the primary key in a post request against a table that has an integer primary key.", ApiError.UNKNOWN);
                }
                query.primaryKey = primaryKey;
            }
            else if (verb == QueryCommand.DELETE || verb == QueryCommand.UPDATE)
            {
                throw new UnexpectedException("An attempt was made to modify or delete a record without specifying a primary key.", ApiError.UNKNOWN);
            }
            query.logic = function;
            query.isCount = count;
            query.isSum = sum;
            query.isOptions = options;
            // tableRef is assigned once the filter members are in place, which resolves them into
            // columns, joins and sort rules.
            query.tableRef = table;
            query.user = user;
            query.verb = verb;
            return query;
        }
        /// <summary>
        /// Converts data from a request, its form data collection and its body into an instance of <see cref="JsonQuery"/>.
        /// </summary>
        public static JsonQuery convert(string url, NameValueCollection formData, Object body, UserModel user, QueryCommand verb)
        {
            JsonQuery query = convert(url, formData, user, verb);
            try
            {
                // A null body throws NullReferenceException here, which is wrapped.
                string rawBody = body.ToString();
                // The body has to be a JSON object, since it is read as a dictionary of column
                // names to values.
                query.data = JsonConvert.DeserializeObject<Dictionary<string, object>>(rawBody, _jsonSettings);
            } catch (Exception e) {
                throw new UnexpectedException("The body of an API request could not be deserialized.", new Dictionary<string, object>
                {
                    {"body", body != null ? body.ToString() : null }
                }, e, ApiError.UNKNOWN);
            }
            // The URL step assigned tableRef before the body existed, so the data is resolved
            // again here against the table.
            query.convertDeserializedFieldsData();
            return query;
        }
    }
}
