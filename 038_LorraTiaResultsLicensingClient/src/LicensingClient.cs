/*
 * Enforces a license key and a limit on concurrent users for a WinForms application, storing three
 * AES-encrypted files in one folder. init sets the file paths and reads the saved key.
 * ValidateLicense then loads the license properties from the server or from the offline cache and
 * checks the shared tracking file against MaxUsers and duplicate user names. It adds this
 * process's session, watches the tracking file for changes and starts a thread that polls for a
 * debugger. Each file change re-reads the sessions and exits when this session is gone or another
 * workstation uses the same user. On exit, Logout removes the session again.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading;
using System.Windows.Forms;
using Newtonsoft.Json;

namespace LorraTia.Results.Licensing.Client
{
    public static class LicensingClient
    {
        private static string _host;
        private static string _key;
        private static string _file;
        private static string _track;
        private static string _propertiesFile;
        private static string _user;
        /// <summary>
        /// Created once per init, so it tells apart two sessions that share one username.
        /// </summary>
        private static string _guid;
        private static string _path;
        private static bool _dbg;
        private static bool _alreadyWarned;
        private static FileSystemWatcher _watch;
        private static Thread _checkThread;
        private static Dictionary<string, object> _prop;
        /// <summary>
        /// Counts consecutive failed reads in onTrackFileChange and is reset to 0 after a
        /// successful pass.
        /// </summary>
        private static int failureCount;

        /// <summary>
        /// Must run before every other member, since they depend on the paths, the host,
        /// Crypto.Init and HTTP.init called here.
        /// </summary>
        public static void init(string host, string path, bool checkForDebugger = false)
        {
            Crypto.Init();
            _path = path;
            _file = Path.Combine(path, "license.dat");
            _track = Path.Combine(path, "tracking.dat");
            _propertiesFile = Path.Combine(path, "properties.dat");
            _dbg = checkForDebugger;
            _guid = Guid.NewGuid().ToString();
            _host = host;
            HTTP.init(host);
            Application.ApplicationExit += OnApplicationExit;
            if (File.Exists(_file))
            {
                // If license.dat is absent, _key stays null and licenseKeySet returns false.
                _key = Crypto.AESDecrypt(ENV.publicAESKey, ENV.publicAESIV, File.ReadAllText(_file));
            }
        }

        public static string encrypt(string input)
        {
            return Crypto.AESEncrypt(ENV.publicAESKey, ENV.publicAESIV, input);
        }

        /// <summary>
        /// The request carries a fixed encrypted placeholder body, and only the released field of
        /// the reply is returned.
        /// </summary>
        public static string checkForUpdate()
        {
            string response = HTTP.Post(string.Format("http://{0}/public/version", _host),
                Crypto.AESEncrypt(ENV.publicAESKey, ENV.publicAESIV, "{\"nothing\":0}"));
            return JsonConvert.DeserializeObject<VersionResponse>(response).released;
        }

        /// <summary>
        /// Returns false after telling the user and calling Application.Exit, and returns true once
        /// this session has been recorded and monitoring has started.
        /// </summary>
        public static bool ValidateLicense(string user)
        {
            _user = user;
            // Fills _prop, which supplies MaxUsers below, and throws if the key is missing or the
            // server reports failure.
            getLicenseProperties(null);
            FileInfo trackInfo = new FileInfo(_track);
            if (File.Exists(_track) && trackInfo.Length > 0L)
            {
                List<Tracking> sessions = getLoggedIn();
                int maxUsers = Convert.ToInt32(_prop["MaxUsers"]);
                if (sessions.Count >= maxUsers)
                {
                    Tracking oldest = new Tracking { loginTime = DateTime.Now };
                    foreach (Tracking session in sessions)
                    {
                        if (session.loginTime < oldest.loginTime)
                        {
                            oldest = session;
                        }
                    }

                    string question = string.Format("There are too many users logged into the system. You have licenses for {0} and ", maxUsers)
                        + string.Format("currently have {0} logged in. You will have to log someone out to proceed. The user with the oldest login is {1}. ", sessions.Count, oldest.username)
                        + string.Format("Do you want to log {0} out?", oldest.username);
                    // The chosen session object comes from the list itself, so Remove finds it by
                    // reference.
                    if (MessageBox.Show(question, "Login Conflict", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes)
                    {
                        sessions.Remove(oldest);
                        MessageBox.Show("The user has been logged out. The system will now log you in.", "Conflict Resolved", MessageBoxButtons.OK);
                    }
                    else
                    {
                        MessageBox.Show("You cannot exceed the maximum number of allowed users. The system will now exit.", "Login Failure", MessageBoxButtons.OK);
                        Application.Exit();
                        return false;
                    }
                }

                foreach (Tracking session in sessions)
                {
                    if (session.username == _user)
                    {
                        if (MessageBox.Show("Another user appears to be logged in to your account. Would you like to log them out so that you can login?", "Login Conflict", MessageBoxButtons.YesNo) == DialogResult.Yes)
                        {
                            // The loop breaks right after Remove, because continuing to enumerate
                            // a modified List throws.
                            sessions.Remove(session);
                            MessageBox.Show("The user has been logged out. The system will now log you in.", "Conflict Resolved", MessageBoxButtons.OK);
                            break;
                        }
                        MessageBox.Show("You cannot be logged into the system in multiple places at once. The system will now exit.", "Login Failure", MessageBoxButtons.OK);
                        Application.Exit();
                        return false;
                    }
                }

                // The session is appended even when the limit was reached, because one session was
                // removed above to make room.
                sessions.Add(new Tracking { username = _user, guid = _guid, loginTime = DateTime.Now });
                setLoggedIn(sessions);
            }
            else
            {
                setLoggedIn(new List<Tracking>
                {
                    new Tracking { username = _user, guid = _guid, loginTime = DateTime.Now }
                });
            }

            _watch = new FileSystemWatcher();
            _watch.Path = _path;
            // The filter is the file name after the last backslash, for example "tracking.dat".
            _watch.Filter = _track.Split('\\').Last();
            _watch.NotifyFilter = NotifyFilters.FileName | NotifyFilters.Size | NotifyFilters.LastWrite | NotifyFilters.LastAccess | NotifyFilters.CreationTime;
            _watch.Changed += onTrackFileChange;
            _watch.Created += onTrackFileChange;
            _watch.Deleted += onTrackFileChange;
            _watch.Renamed += onTrackFileChange;
            _watch.EnableRaisingEvents = true;

            // Checks every 2 seconds and exits the application while a debugger is attached, but
            // only when init was called with checkForDebugger set.
            _checkThread = new Thread(() =>
            {
                try
                {
                    while (true)
                    {
                        if (Debugger.IsAttached && _dbg)
                        {
                            Application.Exit();
                        }
                        Thread.Sleep(2000);
                    }
                }
                catch (ThreadAbortException)
                {
                }
            });
            _checkThread.Start();
            return true;
        }

        private static void onTrackFileChange(object source, FileSystemEventArgs e)
        {
            // Dispose calls Logout, which rewrites the tracking file, so events stay off while
            // this runs and the finally block turns them back on.
            _watch.EnableRaisingEvents = false;
            try
            {
                List<Tracking> sessions = getLoggedIn();
                bool stillLoggedIn = false;
                foreach (Tracking session in sessions)
                {
                    // The same username with another guid means a second workstation logged in as
                    // this user.
                    if (session.username == _user && session.guid != _guid)
                    {
                        Form mainForm = Application.OpenForms["MainForm"];
                        if (mainForm != null)
                        {
                            MessageBox.Show(mainForm, string.Format("Someone else logged into the system with your credentials at {0}. You cannot be logged into two workstations at once. Exiting.", session.loginTime), "Logged Out", MessageBoxButtons.OK);
                        }
                        Dispose();
                        Application.Exit();
                    }
                    else if (session.username == _user && session.guid == _guid)
                    {
                        stillLoggedIn = true;
                    }
                }

                // Having no entry for this username and guid means another process removed this
                // session.
                if (!stillLoggedIn)
                {
                    Form mainForm = Application.OpenForms["MainForm"];
                    if (mainForm != null)
                    {
                        MessageBox.Show(mainForm, "You have been logged out by another user. This usually occurs when someone tries to login as you on another workstation. This can also occur when someone tries to exceed the number of logged in users allowed. If this issue persists, consider upgrading your license to include more users.", "Logged Out", MessageBoxButtons.OK);
                    }
                    Dispose();
                    Application.Exit();
                }
                failureCount = 0;
            }
            catch (ThreadAbortException)
            {
            }
            catch (Exception)
            {
                // Reads can fail while the file is being written or after it is deleted; the count
                // reaches 11 on the twelfth consecutive failure, which shows the message and
                // exits.
                if (failureCount > 10)
                {
                    MessageBox.Show(string.Format("The license tracking file {0} has been deleted. You will now be logged out.", _track));
                    Application.Exit();
                }
                Thread.Sleep(2000);
                failureCount++;
                // Retries after a 2 second pause by calling itself again, so each failure adds a
                // stack frame.
                onTrackFileChange(source, e);
            }
            finally
            {
                _watch.EnableRaisingEvents = true;
            }
        }

        /// <summary>
        /// Stops the debugger poll and the watcher before rewriting the file, so this rewrite does
        /// not fire onTrackFileChange.
        /// </summary>
        public static void Logout()
        {
            _checkThread?.Abort();
            if (_watch != null)
            {
                _watch.EnableRaisingEvents = false;
                _watch.Dispose();
            }
            List<Tracking> sessions = getLoggedIn();
            foreach (Tracking session in sessions)
            {
                // Matches on both username and guid, so other sessions of the same user stay in
                // the file.
                if (session.username == _user && session.guid == _guid)
                {
                    sessions.Remove(session);
                    break;
                }
            }
            setLoggedIn(sessions);
        }

        /// <summary>
        /// Removes this session, then ends the process by killing it after requesting a normal
        /// exit.
        /// </summary>
        private static void Dispose()
        {
            Logout();
            GC.Collect();
            Application.Exit();
            if (Process.GetCurrentProcess() != null)
            {
                Process.GetCurrentProcess().Kill();
            }
        }

        /// <summary>
        /// Exceptions are swallowed so that a failing logout cannot break shutdown.
        /// </summary>
        public static void OnApplicationExit(object sender, EventArgs e)
        {
            try
            {
                Dispose();
            }
            catch
            {
            }
        }

        public static void TriggerApplicationExit()
        {
            Dispose();
        }

        /// <summary>
        /// A missing tracking file counts as no logged-in users.
        /// </summary>
        public static List<Tracking> getLoggedIn()
        {
            if (File.Exists(_track))
            {
                string json = Crypto.AESDecrypt(ENV.publicAESKey, ENV.publicAESIV, File.ReadAllText(_track));
                return JsonConvert.DeserializeObject<List<Tracking>>(json);
            }
            return new List<Tracking>();
        }

        public static void setLoggedIn(List<Tracking> users)
        {
            File.WriteAllText(_track, Crypto.AESEncrypt(ENV.publicAESKey, ENV.publicAESIV, JsonConvert.SerializeObject(users)));
        }

        public static bool licenseKeySet()
        {
            return _key != null;
        }

        public static void setLicenseKey(string key)
        {
            File.WriteAllText(_file, Crypto.AESEncrypt(ENV.publicAESKey, ENV.publicAESIV, key));
            _key = key;
        }

        /// <summary>
        /// Any failure to open the URL from the InternetCheckUrl setting, or the built-in default
        /// when that setting is missing, counts as offline.
        /// </summary>
        public static bool IsConnectedToInternet()
        {
            try
            {
                using (WebClient client = new WebClient())
                using (client.OpenRead(ConfigurationManager.AppSettings["InternetCheckUrl"] ?? "http://www.google.com"))
                {
                    return true;
                }
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Serves the properties cached by the last successful server check and allows up to 14
        /// whole days without a connection.
        /// </summary>
        public static Dictionary<string, object> HandleNoInternet()
        {
            if (!File.Exists(_propertiesFile))
            {
                MessageBox.Show("Your internet connection appears to be offline. An internet connection is required for first-time activation of Results. Please connect to the internet and try again.", "Internet Connection Required", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                throw new Exception("First time activation without internet.");
            }

            try
            {
                PropertiesCache cache = JsonConvert.DeserializeObject<PropertiesCache>(
                    Crypto.AESDecrypt(ENV.publicAESKey, ENV.publicAESIV, File.ReadAllText(_propertiesFile)));
                // Whole days only, so 14 days and 23 hours counts as 14 and is still allowed.
                int daysOffline = (DateTime.Now - cache.LastConnection).Days;
                // For example 15 days offline exits here, and 14 days offline goes on to warn with
                // 0 days left.
                if (daysOffline > 14)
                {
                    MessageBox.Show("It has been 14 days since you last connected to the internet. Results must connect to the licensing service at least once every 14 days. Please connect to the internet or contact support.", "Offline Time Exceeded", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    Environment.Exit(0);
                }
                // Warns at most once per process, because the flag is never cleared.
                if (!_alreadyWarned)
                {
                    string warning = "Results was unable to connect to the internet. The system will stop functioning in {0} days unless you connect to the internet.";
                    int daysLeft = 14 - daysOffline;
                    MessageBox.Show(string.Format(warning, daysLeft.ToString()), "No Internet Connection", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    _alreadyWarned = true;
                }
                _prop = cache.properties;
                return cache.properties;
            }
            catch (Exception)
            {
                // Any failure to read or decrypt the cache lands here and is rethrown after the
                // message.
                MessageBox.Show("Your license file appears to be corrupted. Please connect to the internet in order to restore the file.", "Corrupt File", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                throw;
            }
        }

        /// <summary>
        /// A key passed as an argument takes priority over the saved key, which lets a candidate
        /// key be checked before setLicenseKey stores it.
        /// </summary>
        public static Dictionary<string, object> getLicenseProperties(string key = null)
        {
            if (!IsConnectedToInternet())
            {
                return HandleNoInternet();
            }

            CheckLicenseRequest request = new CheckLicenseRequest { licenseKey = key ?? _key };
            if (request.licenseKey == null)
            {
                throw new Exception("License key not set.");
            }

            string body = Crypto.AESEncrypt(ENV.publicAESKey, ENV.publicAESIV, JsonConvert.SerializeObject(request));
            CheckLicenseResponse response = JsonConvert.DeserializeObject<CheckLicenseResponse>(
                HTTP.Post(string.Format("http://{0}/public/checklicense", _host), body));
            if (response.success)
            {
                _prop = response.LicenseProperties;
                if (File.Exists(_propertiesFile))
                {
                    File.Delete(_propertiesFile);
                }
                // Stamps the time of this successful check, which HandleNoInternet uses to count
                // days offline.
                PropertiesCache cache = new PropertiesCache
                {
                    LastConnection = DateTime.Now,
                    properties = response.LicenseProperties
                };
                File.WriteAllText(_propertiesFile, Crypto.AESEncrypt(ENV.publicAESKey, ENV.publicAESIV, JsonConvert.SerializeObject(cache)));
                return response.LicenseProperties;
            }
            throw new Exception("The server responded with an error!");
        }
    }
}
