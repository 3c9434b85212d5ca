/*
 * Plain configuration holders with no behaviour. SQLSettings carries the database connection
 * fields, and APIConfiguration groups them with the logic assemblies, authentication, the
 * notification window and feature flags.
 */
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;
using System.IO;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using LorraTia.Results.Framework.Syntax;
using Newtonsoft.Json;

namespace LorraTia.Results.Framework
{
    public class SQLSettings
    {
        public bool WindowsAuthentication;
        public string Server;
        public string Database;
        public string Username;
        public string Password;
    }

    public class APIConfiguration
    {
        public Assembly[] LogicAssemblies;
        public IAuthenticationProvider<UserModel> AuthenticationModel;
        public IWin32Window NotificationWindow;
        /// <summary>
        /// Captured when the configuration object is created, so later changes to the working
        /// directory do not affect it.
        /// </summary>
        public string Path = Directory.GetCurrentDirectory();

        public bool EnableLiveUpdate = false;
        public List<string> RetrictedTables = null;
        public bool StrictSchemaInitialization = false;
        public SQLSettings SqlSettings;
    }
}
