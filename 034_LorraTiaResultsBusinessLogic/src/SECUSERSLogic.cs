/*
 * Serves the "secusers" custom endpoint: user lookup lists and the calling user's permission
 * profile, all read from the secusers table. The two lookup methods return {success, data} rows
 * that use USERID as both Code and Description. The "permissions" method reads the caller's row,
 * turns FIELD9 into a group name and a cascade of read/write flags, and adds per-user feature
 * switches.
 */
using LorraTia.Results.Framework;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Collections.Specialized;
using BCrypt.Net;
using Newtonsoft.Json;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [CustomEndpoint("secusers")]
    [Revision("1.0.0.0")]
    public class SECUSERSLogic : ResultsBaseBusinessLogic
    {

        [CustomMethod("userids")]
        public object GetAllUserIDs(NameValueCollection args, ResultsUser user)
        {
            // Only users flagged IncludeInLookupList = 'Y' appear, so other users are left out of
            // the list.
            var response = DatabaseHelper.Read("SELECT USERID FROM secusers WHERE IncludeInLookupList = 'Y'");
            var responseArray = new List<Dictionary<string, object>>();

            foreach (var row in response)
            {
                var responseRow = new Dictionary<string, object>();

                // The lookup shape expects a Code/Description pair, and the user ID serves as
                // both.
                responseRow.Add("Code", row["USERID"]);
                responseRow.Add("Description", row["USERID"]);

                responseArray.Add(responseRow);

            }

            return new { success = true, data = responseArray };
        }


        [CustomMethod("useridsfiltered")]
        public object GetAllUserIDsExceptNotInLookupListOrCantLogin(NameValueCollection args, ResultsUser user)
        {
            // Same as userids, but users without LoginAllowed = 'Y' are also dropped.
            var response = DatabaseHelper.Read("SELECT USERID FROM secusers WHERE IncludeInLookupList = 'Y' AND LoginAllowed = 'Y'");
            var responseArray = new List<Dictionary<string, object>>();

            foreach (var row in response)
            {
                var responseRow = new Dictionary<string, object>();

                responseRow.Add("Code", row["USERID"]);
                responseRow.Add("Description", row["USERID"]);

                responseArray.Add(responseRow);

            }
            return new { success = true, data = responseArray };
        }

        [CustomMethod("permissions")]
        public object GetCurrentGroup(NameValueCollection args, ResultsUser user)
        {
            // Looks up the caller by user.getIdentifier() through a bound parameter.
            var response = DatabaseHelper.Read("SELECT FIELD9, DisableDelete, AllowMassUpdate, AllowExport, AllowCombineContacts, LimitToAssigned, OverridePrivateFlag, TSDefaultProductCode FROM secusers WHERE USERID = @id", 
                new Dictionary<string, Object> {
                    { "id", user.getIdentifier() }
                });

            // Zero rows or duplicate rows both return a failure response rather than guessing.
            if (response.Count != 1) return new { success = false, message = "Could not find the current user" };

            // These defaults are returned unchanged when FIELD9 matches none of the codes below:
            // group "all_users" with every flag false.
            string group = "all_users";

            // Reassigning these variables later compiles only because each new object has the same
            // property names and types in the same order, which keeps the same anonymous type.
            var groups = new { read = false, write = false };
            var permissions = new { read = false, write = false };
            var tech_sales = new { read = false, write = false };
            var staff_financial = new { read = false, write = false };
            var management = new { read = false, write = false };
            var admin = new { read = false, write = false };

            var firstRow = response.ToArray()[0];

            var FIELD9 = (string)firstRow["FIELD9"];
            var DisableDelete = (string)firstRow["DisableDelete"];
            var AllowMassUpdate = (string)firstRow["AllowMassUpdate"];
            var AllowExport = (string)firstRow["AllowExport"];
            var AllowCombineContacts = (string)firstRow["AllowCombineContacts"];
            var TSDefaultProductCode = (string)firstRow["TSDefaultProductCode"];

            bool found = false;

            // Guests get read access to groups and permissions only. found stays false, so none of
            // the blocks that cascade on found run for them.
            if (FIELD9 == "262530") // guest users
            {
                group = "guests";
                groups = new { read = true, write = false };
                permissions = new { read = true, write = false };
            }

            // Setting found makes every block below run as well, so admin also gets management,
            // financial, tech sales, groups and permissions write access. The group name stays
            // "admin" because later blocks rename it only while found is false.
            if ( FIELD9 == "27" ) // admin users
            {
                group = "admin";
                found = true;
                admin = new { read = true, write = true };
            }

            if ( FIELD9 == "262531" || found ) // Management
            {
                if ( !found)
                {
                    group = "management";
                    found = true;
                }
                management = new { read = true, write = true };
            }
            
            // For example, FIELD9 "262532" gives group staff_financial, write access here and in
            // the block below, and false for management and admin.
            if ( FIELD9 == "262532" || found ) // Financial
            {
                if (!found)
                {
                    group = "staff_financial";
                    found = true;
                }
                staff_financial = new { read = true, write = true };
            }
            
            // This last block does not set found. Code "26" gives group staff_office with
            // tech_sales, groups and permissions write access.
            if (FIELD9 == "26" || found ) // technical sales - where everyone ends up gets write permissions to groups
            {
                if (!found)
                {
                    group = "staff_office";
                    
                }
                tech_sales = new { read = true, write = true };
                groups = new { read = true, write = true };
                permissions = new { read = true, write = true };
            }



            // Admin write access overrides each per-user switch. allowDelete is the reverse of the
            // others: it is true unless DisableDelete is "Y", so a null value allows delete.
            return new
                {
                 success = true, 
                 allowDelete = admin.write || DisableDelete != "Y", 
                 allowMassUpdate = admin.write || AllowMassUpdate == "Y",
                 allowExport = admin.write || AllowExport == "Y",
                 allowCombineContacts = admin.write || AllowCombineContacts == "Y",
                 overridePrivateFlag = firstRow["OverridePrivateFlag"] as string == "Y",
                 limitToAssigned = firstRow["LimitToAssigned"] as string == "Y",
                 defaultProductCode = TSDefaultProductCode,
                 group = group,
                 groups = groups, 
                 permissions = permissions, 
                 tech_sales = tech_sales, 
                 staff_financial = staff_financial, 
                 management = management, 
                 admin = admin
                };

        }

    }

}
