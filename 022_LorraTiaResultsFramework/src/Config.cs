/*
 * Sets up the database connection either from a config.json file in a data folder or from SQL
 * settings passed in code, handing the server, database and credentials to DatabaseHelper.init.
 * The file path deserializes into ConfigStructure and ConfigDatabase, optionally decrypts the
 * password and checks the fields the chosen login mode needs. Failures are logged as warnings and
 * rethrown as ApiException or UnexpectedException. Both init overloads record the data folder in
 * the static path field.
 */
using LorraTia.Results.Framework.Utilities;
using Newtonsoft.Json;
using System;
using System.IO;
using System.Security.AccessControl;

namespace LorraTia.Results.Framework
{
    public static class Config
    {
        public static ConfigStructure configuration;
        public static string path;

        /// <summary>
        /// Windows login needs server and database, while SQL login also needs userid and password;
        /// for example, a file with a server and database but no userid fails with "No database
        /// credentials provided."
        /// </summary>
        public static void init(string dataPath)
        {
            path = dataPath;
            string configPath = Path.Combine(path, "config.json");
            if (File.Exists(configPath))
            {
                // can we load the file
                try
                {
                    // configure database
                    ConfigStructure Configuration = JsonConvert.DeserializeObject<ConfigStructure>(File.ReadAllText(configPath));

                    if (Configuration.connection != null)
                    {
                        if (Configuration.connection.encryption)
                        {
                            // When encryption is true, the stored password is replaced by the
                            // result of Encryption.decrypt before the credential checks below
                            // examine it.
                            Configuration.connection.password = LorraTia.Results.Framework.Utilities.Encryption.decrypt(Configuration.connection.password);
                        }

                        // A missing windows_authentication key deserializes as null and is treated
                        // as false, which selects SQL login.
                        if (Configuration.connection.windows_authentication ?? false)
                        {
                            // windows authentication
                            if (Configuration.connection.server == null)
                            {
                                throw new Exception("No server was specified in the configuration file.");
                            }
                            if (Configuration.connection.database == null)
                            {
                                throw new Exception("No database name specified.");
                            }

                            DatabaseHelper.init(Configuration.connection.server, Configuration.connection.database);
                        }
                        else
                        {
                            // no windows authentication
                            if (Configuration.connection.server == null)
                            {
                                throw new Exception("No server was specified in the configuration file.");
                            }
                            if (Configuration.connection.database == null || Configuration.connection.userid == null || Configuration.connection.password == null)
                            {
                                throw new Exception("No database credentials provided.");
                            }

                            DatabaseHelper.init(Configuration.connection.server, Configuration.connection.database, Configuration.connection.userid, Configuration.connection.password);
                            // Only the SQL-login branch logs the connection, naming the server,
                            // database and user but never the password.
                            Logging.InfoLog(string.Format("Connecting to server '{0}', database '{1}' as user '{2}'", Configuration.connection.server, Configuration.connection.database, Configuration.connection.userid));
                        }
                    }
                    else
                    {
                        // Because this throw sits inside the try block, the generic catch below
                        // wraps it again, so the caller sees the general processing message with
                        // this exception as its inner exception.
                        throw new UnexpectedException("The config.json file is missing a \"connection\" declaration.",ApiError.UNKNOWN);

                    }
                }
                catch (UnauthorizedAccessException e)
                {
                    // A permission failure while reading the file becomes
                    // CONFIG_FILE_INACCESSIBLE, with messages asking for the IIS account to be
                    // given access.
                    Logging.WarningLog("config.json file is not accessible to the api, ex: " + e.ToString());
                    Logging.WarningLog("file exists: " + File.Exists(dataPath) + ", dataPath: " + dataPath);
                    throw new ApiException(
                        e,
                        string.Format("The configuration file {0}config.json is not accessible to the API. Please give the IIS user account permission to access the file.", path),
                        string.Format("Invalid permissions on {0}config.json", path),
                        ApiError.CONFIG_FILE_INACCESSIBLE);
                }
                catch (FileNotFoundException e)
                {
                    // File.Exists was already true, so this catch covers the file disappearing
                    // between that check and the read.
                    Logging.WarningLog("config file path could not be found, ex: " + e.ToString());
                    Logging.WarningLog("file exists: " + File.Exists(dataPath) + ", dataPath: " + dataPath);
                    throw new ApiException(e,
                        string.Format("The configuration file {0}config.json could not be found.", path),
                        string.Format("Could not find {0}config.json", path),
                        ApiError.CONFIG_FILE_INACCESSIBLE);
                }
                catch (Exception e)
                {
                    // Every other failure, including malformed JSON and the plain Exceptions
                    // thrown above for missing fields, becomes an UnexpectedException with
                    // ApiError.UNKNOWN and the original exception as its inner one.
                    Logging.WarningLog("config file could not be processed, ex: " + e.ToString());
                    Logging.WarningLog("file exists: " + File.Exists(dataPath) + ", dataPath: " + dataPath);
                    throw new UnexpectedException("An unexpected error occured while processing the config file.", e, ApiError.UNKNOWN);
                }
            }
            else
            {
                // A missing file is reported as CONFIG_FILE_INACCESSIBLE without any read being
                // attempted, and DatabaseHelper is left uninitialized.
                Logging.WarningLog("config file path could not be found");
                Logging.WarningLog("file.exists: " + File.Exists(configPath));
                
                throw new ApiException(
                    string.Format("The configuration file {0} could not be found.", configPath),
                    string.Format("Could not find {0}", configPath),
                    ApiError.CONFIG_FILE_INACCESSIBLE);
            }
        }

        /// <summary>
        /// Tries to read the directory's access-control list. Only PrivilegeNotHeldException yields
        /// false; any other exception reaches the caller.
        /// </summary>
        public static bool CheckFolderPermission(string folderPath) {
            DirectoryInfo directoryInfo = new DirectoryInfo(folderPath);
            try
            {
                directoryInfo.GetAccessControl(AccessControlSections.Access);
                return true;
            }
            catch (PrivilegeNotHeldException)
            {
                return false;
            }
        }

        /// <summary>
        /// Connects from settings supplied in code without reading config.json.
        /// WindowsAuthentication selects the two-argument DatabaseHelper.init; otherwise the
        /// username and password are passed too. No field is checked for null here.
        /// </summary>
        public static void init(SQLSettings sql, string dataPath) {
            path = dataPath;
            if (sql.WindowsAuthentication)
            {
                DatabaseHelper.init(sql.Server, sql.Database);
            }
            else {
                DatabaseHelper.init(sql.Server, sql.Database, sql.Username, sql.Password);
            }
        }
    }
    /// <summary>
    /// Mirrors the layout of config.json: a single "connection" object whose keys match the field
    /// names below, for example
    /// {"connection":{"server":"db1","database":"main","windows_authentication":true}}.
    /// </summary>
    public class ConfigStructure
    {
        public ConfigDatabase connection;
    }
    public class ConfigDatabase
    {
        /// <summary>
        /// This field is nullable, so an absent key stays null, and init treats null the same as
        /// false.
        /// </summary>
        public bool? windows_authentication;
        public string server;
        public string database;
        public string userid;
        public string password;
        /// <summary>
        /// When true, the password field holds text meant for Encryption.decrypt rather than the
        /// plain password.
        /// </summary>
        public bool encryption;
    }
}
