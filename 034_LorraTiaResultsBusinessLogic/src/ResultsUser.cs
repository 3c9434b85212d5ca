/*
 * Holds a logged-in user's profile, read from a SECUSERS row whose keys are matched without regard
 * to case, plus the token expiry and a per-user config map. The field1, field2, field3 and field9
 * values are decrypted through ResultsDesktopAuthProvider.r4w_uncrypt. getIdentifier returns the
 * user ID, which the audit stamps and security filters use.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LorraTia.Results.Framework;
using System.IO;

namespace LorraTia.Results.BusinessLogic
{
    public class ResultsUser : UserModel
    {
        public string userName;
        public string userNumber;
        public string firstName;
        public string lastName;
        public int lastContactID;
        public int group;
        public bool limitToAssigned;
        public bool overridePrivate;
        public bool QBI;
        public bool WAM;
        public string department;
        public DateTime tokenExpiration;
        public Dictionary<string, object> config;


        /// <summary>
        /// Returns a config value as a string, or an empty string when config is null or lacks the
        /// key.
        /// </summary>
        public string this[string key]
        {
            get
            {
                if ((config?.ContainsKey(key) ?? false))
                    return config[key].ToString();
                return "";
            }
        }

        public object getOrDefault(Dictionary<string, object> dict, string key, object def){
            if (dict.ContainsKey(key))
                return dict[key];
            return def;
        }

        /// <summary>
        /// Every field is read from data. A missing optional column takes the default given to d,
        /// while a missing userid raises KeyNotFoundException, which is rethrown as
        /// UnexpectedException.
        /// </summary>
        public ResultsUser(object row, Dictionary<string, object> data, DateTime exp, Dictionary<string, object> c)
        {
            // Lower-casing the keys makes column casing irrelevant, but keys that differ only by
            // case, such as USERID and UserID, make ToDictionary throw.
            var lc = data.ToDictionary(k => k.Key.ToLower(), v => v.Value);
            Func<string, object, object> d = (x, y) => { return lc.ContainsKey(x) ? lc[x] : y; };
            try
            {
                // A blank decrypted group becomes 0. A non-numeric one makes int.Parse below throw
                // FormatException, which this catch does not handle.
                string group = ResultsDesktopAuthProvider.r4w_uncrypt((string)d("field9", "0"));
                if (string.IsNullOrWhiteSpace(group))
                    group = "0";
                userName = (string)lc["userid"];
                tokenExpiration = exp;
                userNumber = ResultsDesktopAuthProvider.r4w_uncrypt((string)d("field1", "0"));
                firstName = ResultsDesktopAuthProvider.r4w_uncrypt((string)d("field2", ""));
                lastName = ResultsDesktopAuthProvider.r4w_uncrypt((string)d("field3", ""));
                this.group = int.Parse(group);
                limitToAssigned = (string)d("limittoassigned", "N") == "Y";
                overridePrivate = (string)d("overrideprivateflag", "N") == "Y";
                // A null qbi or wam value reads as false.
                QBI = (bool)(d("qbi", false) ?? false);
                WAM = (bool)(d("wam", false) ?? false);
                department = (string)d("department", "none");
                config = c;
            }
            catch (KeyNotFoundException e)
            {
                File.WriteAllText(@"X:\Results_Data\problem.txt", "Issue loading user data.");
                throw new UnexpectedException("The user record returned by the database was missing critical information.", e);
            }
        }

        public override string getIdentifier()
        {
            return userName;
        }
        public override DateTime getTokenExpiration()
        {
            return tokenExpiration;
        }
    }
}
