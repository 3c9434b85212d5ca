using System;
using System.Collections.Generic;
using System.IO;
using LorraTia.Results.BusinessLogic;
using LorraTia.Results.Framework;
using LorraTia.Results.Framework.Integrations.FENMEDORMaster;

namespace LorraTiaResultsFramework.Tests
{
    /// <summary>
    /// Starts the framework once, as the desktop program does in FENMEDOR mode
    /// (ResultsAPIController.APIInitialization), against the database `results` on 127.0.0.1, and
    /// adds the two accounts the tests log in with: ADMIN, and CLERK, who has no access rights.
    /// </summary>
    public static class ApiFixture
    {
        private static EmbeddedAPI api;
        public static readonly string DataPath = Path.Combine(Path.GetTempPath(), "results-framework-tests") + Path.DirectorySeparatorChar;

        public static EmbeddedAPI Api
        {
            get
            {
                if (api == null)
                {
                    Directory.CreateDirectory(DataPath);
                    api = new EmbeddedAPI(new APIConfiguration
                    {
                        Path = DataPath,
                        SqlSettings = new SQLSettings { Server = "127.0.0.1", Database = "results", Username = "results", Password = "results" },
                        AuthenticationModel = new ResultsDesktopAuthProvider(),
                        EnableLiveUpdate = false,
                        LogicAssemblies = new[] { typeof(ActivitiesLogic).Assembly, typeof(FENMEDORGlobalConfiguration).Assembly }
                    });
                    AddUser("ADMIN", "1", "ADMINPASS");
                    AddUser("CLERK", "2", "CLERKPASS");
                }
                return api;
            }
        }

        private static void AddUser(string userId, string number, string password)
        {
            var values = new Dictionary<string, object> { { "uid", userId }, { "num", ResultsDesktopAuthProvider.r4w_crypt(number) }, { "pwd", ResultsDesktopAuthProvider.r4w_crypt(password) } };
            DatabaseHelper.Command("DELETE FROM SECUSERS WHERE USERID = @uid", values);
            DatabaseHelper.Command("INSERT INTO SECUSERS (USERID, FIELD1, FIELD6, FIELD8, LoginAllowed, LimitToAssigned, OverRidePrivateFlag) VALUES (@uid, @num, @pwd, 'Y', 'Y', 'N', 'N')", values);
        }

        /// <summary>Logs the embedded API in as the given account.</summary>
        public static EmbeddedAPI As(string userId, string password)
        {
            Api.EmbeddedLogin(userId, password, new Dictionary<string, object>());
            return Api;
        }
    }
}
