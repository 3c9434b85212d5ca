/*
 * Serves the global settings, a JSON object kept in the keyvaluestore row whose key is settings
 * and whose username is null. get returns that object as a single record. set merges the request
 * arguments into it under upper-cased keys and writes it back, but only for users with full access
 * to the Configuration &Options... node. Deletion always throws.
 */
using LorraTia.Results.Framework;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [CustomEndpoint("settings")]
    [Revision("1.0.0.0")]
    public class SettingsLogic : ResultsBaseBusinessLogic
    {

        [CustomMethod("get")]
        public ReadResponse Get(NameValueCollection args, ResultsUser user, QueryParams request)
        {
            // The whole settings object becomes the only record of the read response.
            var values = JsonConvert.DeserializeObject<Dictionary<string, object>>(getSerializedJSON());
            List<Dictionary<string, object>> l = new List<Dictionary<string, object>>();
            l.Add(values);
            return new ReadResponse()
            {
                success = true,
                recordCount = 1,
                records = l
            };
        }
        [CustomMethod("set")]
        public object Set(NameValueCollection args, ResultsUser user, QueryParams request)
        {
            var viewOnly = false;
            // A user with no access entry is refused, and so is one whose access is view-only.
            if (!ResultsDesktopAuthProvider.ValidUser(user, "Configuration &Options...", ref viewOnly) || viewOnly)
            {
                throw new ApiException("This user cannot change the settings.", null, ApiError.ACCESS_DENIED);
            }
            var values = JsonConvert.DeserializeObject<Dictionary<string, string>>(getSerializedJSON());
            foreach(string key in args)
            {
                var val = args[key];
                // Keys are upper-cased, so arguments foo and FOO write the same setting, and
                // whichever is processed last wins.
                values[key.ToUpper()] = val;
            }
            // Rewrites the whole JSON document. Settings not named in args keep the values read
            // above.
            DatabaseHelper.Command("UPDATE keyvaluestore SET store_value = @json WHERE store_key = 'settings' AND username IS NULL", new Dictionary<string, object>()
            {
                ["json"] = JsonConvert.SerializeObject(values)
            });
            return new CreateResponse()
            {
                success = true,
                rowsAdded = 1
            };
        }

        public SettingsLogic()
        {

        }


        public override DeleteResponse Delete(QueryParams request)
        {
            throw new ApiException("Settings cannot be deleted");
        }

        private string getSerializedJSON()
        {
            // The settings row must already exist. If it does not, indexing [0] throws
            // ArgumentOutOfRangeException.
            return DatabaseHelper.Read("SELECT store_value FROM keyvaluestore WHERE store_key = 'settings' AND username IS NULL", null, false)[0]["store_value"].ToString();
        }
    }
}
