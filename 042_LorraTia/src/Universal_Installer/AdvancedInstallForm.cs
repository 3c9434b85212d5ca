/*
 * Collects the installer's settings: the program folder, the data folder, the SQL Server
 * connection and several option flags. It exposes them as public fields that the caller reads once
 * InstallReady is set. While the controls are built, a background thread lists the SQL Server
 * instances it can find; if one contains the machine name, it returns to the UI thread to enable
 * the Find button and pre-fill the server box. Text and checkbox handlers copy each control into
 * SqlConfig and the path fields as the user edits, and ButtonContinue_Click validates those
 * copies. Database listing, database creation and login checks each run on a new thread, build
 * their connection string from the current controls, and report back through BeginInvoke, so every
 * callback runs on the UI thread.
 */
using System.Linq;
using System.Windows.Forms;
using System;
using System.Data.Sql;
using System.Threading;
using System.Data.SqlClient;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using LorraTia.Results.Utilities;
using System.Data;
using System.Text;
using System.Security.Cryptography;

namespace Universal_Installer
{
    public partial class AdvancedInstallForm : Form
    {
        /// <summary>
        /// Manual-reset event that _populateSQLList sets only when enumeration completes without an
        /// exception; once set, it stays signaled.
        /// </summary>
        private EventWaitHandle _donePopulatingList;
        private Thread _populateThread;
        /// <summary>
        /// Server entries found by enumeration, filled under a lock and later handed as-is to
        /// ServerSelectForm; each entry is "host\instance", the host alone, or the instance alone.
        /// </summary>
        private List<string> _instances;
        /// <summary>
        /// First entry in _instances whose text contains the machine name; it stays null when none
        /// matches.
        /// </summary>
        private string _probableInstance;

        private InstallResources _resources;

        /// <summary>
        /// Kept in step with the SQL text boxes and the authentication checkbox by their change
        /// handlers; ButtonContinue_Click validates this copy, not the controls.
        /// </summary>
        public SQLConfiguration SqlConfig;
        public string ProgramFilesDirectory;
        public string DataFilesDirectory;
        public string INIPath;
        /// <summary>
        /// Starts true to match the designer's default for CheckBoxCreateShortcut, whose
        /// CheckedChanged does not fire for that default.
        /// </summary>
        public bool CreateShortcut = true;
        /// <summary>
        /// Set just before a successful Close; while it is false, closing the form exits the
        /// application.
        /// </summary>
        public bool InstallReady = false;
        /// <summary>
        /// Stays false until the Load handler copies CheckboxEncryptDB, after any results.ini
        /// values have been applied.
        /// </summary>
        public bool EncryptDBValues = false;
        public bool InstallQuickAdd = false;
        private bool _ignoreChange = false;
        
        /// <summary>
        /// Enumeration starts before InitializeComponent so the slow network search overlaps with
        /// building the form. ParseINI receives the whole form and runs after InitializeComponent,
        /// so the controls exist by then. It reads results.ini from the current directory, not from
        /// the data folder. The title set here replaces the designer's text with one that includes
        /// the product version.
        /// </summary>
        public AdvancedInstallForm(InstallResources resources)
        {
            _resources = resources;
            SqlConfig = new SQLConfiguration();

            _handleSQLPopulation();

            InitializeComponent();

            this.FormClosing += AdvancedInstallForm_FormClosing;

            Text = "Results Installation (" + Application.ProductVersion + ")";

            // @NOTE
            // Look and see if results.ini exists in the install directory. If it does, we should grab and use those
            // values.
            string iniPath = Path.Combine(Directory.GetCurrentDirectory(), "results.ini");
            if (File.Exists(iniPath))
            {
                OnPremiseINIParser.ParseINI(iniPath, this);
            }
        }

        /// <summary>
        /// A close that did not come through a successful Install, including the window's close
        /// box, ends the whole application rather than returning to the caller.
        /// </summary>
        private void AdvancedInstallForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!InstallReady)
            {
                Application.Exit();
            }
        }

        private void _handleSQLPopulation()
        {
            // Created unsignaled and manual-reset, so once Set is called every later wait returns
            // at once.
            _donePopulatingList = new EventWaitHandle(false, EventResetMode.ManualReset);
            _instances = new List<string>();

            _populateThread = new Thread(_populateSQLList);
            _populateThread.Start();
        }

        private void _populateSQLList()
        {
            try
            {
                
                // GetDataSources searches the network and can take several seconds, which is why
                // it runs off the UI thread. Column 0 holds the server name and column 1 the
                // instance name.
                var dataTable = SqlDataSourceEnumerator.Instance.GetDataSources();

                lock (_instances)
                {
                    foreach (DataRow row in dataTable.Rows)
                    {
                        var strObject = row.ItemArray[0] as string;
                        var strInstance = row.ItemArray[1] as string;

                        // Example: server "HOST" with instance "SQLEXPRESS" gives
                        // "HOST\SQLEXPRESS"; a default instance has no instance name and gives
                        // just "HOST". Rows with neither value are skipped.
                        if (!string.IsNullOrWhiteSpace(strObject) && !string.IsNullOrWhiteSpace(strInstance))
                        {
                            _instances.Add(strObject + "\\" + strInstance);
                        }
                        else if (!string.IsNullOrWhiteSpace(strObject))
                        {
                            _instances.Add(strObject);
                        }
                        else if (!string.IsNullOrWhiteSpace(strInstance))
                        {
                            _instances.Add(strInstance);
                        }
                    }
                }

                // The first instance found on this machine becomes the default server.
                foreach (var item in _instances)
                {
                    // Contains is an ordinal, case-sensitive substring test, so machine "HOST"
                    // matches "HOST\SQLEXPRESS". Only the first match is used because the loop
                    // breaks after it.
                    if (item.Contains(Environment.MachineName))
                    {
                        _probableInstance = item;
                        // BeginInvoke throws if the form's window handle does not exist yet or has
                        // been destroyed; in that case the exception is swallowed and no default
                        // is applied.
                        try
                        {
                            this.BeginInvoke(new Action(() =>
                            {
                                tryToDefaultServer();
                            }));
                        }
                        catch
                        {

                        }
                        break;
                    }
                }

                _donePopulatingList.Set();
            }
            catch (ThreadAbortException)
            {
                return;
            }
        }

        /// <summary>
        /// Runs on the UI thread. It only fills an empty server box, so a value from results.ini or
        /// one the user typed is kept. Setting Text fires TextBoxSQLServer_TextChanged, which
        /// copies the value into SqlConfig.Server.
        /// </summary>
        private void tryToDefaultServer()
        {
            ButtonSQLListing.Enabled = true;
            ButtonSQLListing.Text = "Find . . . ";
            if (string.IsNullOrWhiteSpace(TextBoxSQLServer.Text))
            {
                TextBoxSQLServer.Text = _probableInstance;
            }
        }

        /// <summary>
        /// Runs after the constructor, so a path from results.ini is already in the box. Each
        /// assignment to TextBoxInstallPath.Text fires TextChanged. Example: an empty box becomes
        /// "C:\Program Files (x86)\Results", and then "C:\Program Files (x86)\Results\" once the
        /// backslash is added; ProgramFilesDirectory ends up with the trailing backslash.
        /// </summary>
        private void AdvancedInstallForm_Load(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(TextBoxInstallPath.Text))
            {
                FolderBrowser.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) + @"\Results";
                TextBoxInstallPath.Text = FolderBrowser.SelectedPath;
                ProgramFilesDirectory = FolderBrowser.SelectedPath;
            }
            else
            {
                FolderBrowser.SelectedPath = TextBoxInstallPath.Text;
                ProgramFilesDirectory = FolderBrowser.SelectedPath;
            }
            if (!TextBoxInstallPath.Text.EndsWith(@"\"))
            {
                TextBoxInstallPath.Text += @"\";
            }

            // Setup there here. This way the correct value will default from the results.ini for installation
            EncryptDBValues = CheckboxEncryptDB.Checked;
            InstallQuickAdd = chkboxQuickAdd.Checked;
        }

        /// <summary>
        /// Runs on every keystroke, so ProgramFilesDirectory always mirrors the text box, including
        /// a partly typed path.
        /// </summary>
        private void TextBoxInstallPath_TextChanged(object sender, EventArgs e)
        {
            FolderBrowser.SelectedPath = TextBoxInstallPath.Text;
            ProgramFilesDirectory = FolderBrowser.SelectedPath;
        }

        private void ButtonBrowse_Click(object sender, EventArgs e)
        {
            if (FolderBrowser.ShowDialog() == DialogResult.OK)
            {
                TextBoxInstallPath.Text = FolderBrowser.SelectedPath;
                ProgramFilesDirectory = FolderBrowser.SelectedPath;
            }
        }

        /// <summary>
        /// INIPath always points at results.ini inside the data folder. If Path.Combine throws, for
        /// example on characters it rejects, INIPath is left empty instead of failing the
        /// keystroke.
        /// </summary>
        private void TextBoxDataFolder_TextChanged(object sender, EventArgs e)
        {
            DataFolderBrowser.SelectedPath = TextBoxDataFolder.Text;
            DataFilesDirectory = DataFolderBrowser.SelectedPath;

            try
            {
                INIPath = Path.Combine(DataFilesDirectory, "results.ini");
            }
            catch
            {
                INIPath = "";
            }
        }

        /// <summary>
        /// Setting TextBoxDataFolder.Text has already run TextBoxDataFolder_TextChanged, which sets
        /// the same two fields; the next lines assign them again.
        /// </summary>
        private void ButtonDataBrowse_Click(object sender, EventArgs e)
        {
            if (DataFolderBrowser.ShowDialog() == DialogResult.OK)
            {
                TextBoxDataFolder.Text = DataFolderBrowser.SelectedPath;
                DataFilesDirectory = DataFolderBrowser.SelectedPath;

                INIPath = Path.Combine(DataFilesDirectory, "results.ini");
            }
        }

        private void CheckBoxCreateShortcut_CheckedChanged(object sender, EventArgs e)
        {
            CreateShortcut = CheckBoxCreateShortcut.Checked;
        }

        /// <summary>
        /// Close goes through AdvancedInstallForm_FormClosing, and because InstallReady is still
        /// false, the application exits.
        /// </summary>
        private void ButtonBack_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Accepts either a full SQL login (database, server, username and password) or Windows
        /// authentication with no credentials, and both folders are required in both cases.
        /// Example: SQL authentication with a blank password fails the first group, and the second
        /// group also fails because WindowsAuth is false.
        /// </summary>
        private void ButtonContinue_Click(object sender, EventArgs e)
        {
            bool requiredFilled = (!string.IsNullOrWhiteSpace(SqlConfig.Database)
                && !string.IsNullOrWhiteSpace(SqlConfig.Server)
                && !string.IsNullOrWhiteSpace(SqlConfig.Username)
                && !string.IsNullOrWhiteSpace(SqlConfig.Password)
                && !string.IsNullOrWhiteSpace(ProgramFilesDirectory)
                && !string.IsNullOrWhiteSpace(DataFilesDirectory))
                ||
                (!string.IsNullOrWhiteSpace(SqlConfig.Database)
                && !string.IsNullOrWhiteSpace(SqlConfig.Server)
                && !string.IsNullOrWhiteSpace(ProgramFilesDirectory)
                && !string.IsNullOrWhiteSpace(DataFilesDirectory)
                && SqlConfig.WindowsAuth);

            if (!requiredFilled)
            {
                System.Windows.Forms.MessageBox.Show(this, "One or more required fields are not filled.", "Information Needed", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                return;
            }

            // Forward slashes become backslashes and GetFullPath resolves a relative path against
            // the current directory before the Program Files test.
            var dataPath = Path.GetFullPath(DataFilesDirectory.Replace('/', '\\'));
            var programPath = Path.GetFullPath(ProgramFilesDirectory.Replace('/', '\\'));

            // This is a case-insensitive prefix test. For example, "c:\program files (x86)\Data"
            // is rejected when the special folder is "C:\Program Files (x86)".
            // Mono has no Program Files folder: its path is empty, and every folder would start with it.
            string programFiles = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86);
            if (programFiles != "" && dataPath.StartsWith(programFiles, StringComparison.OrdinalIgnoreCase))
            {
                System.Windows.Forms.MessageBox.Show(this, "The data folder can not be inside of Program Files. Please change the data folder.", "Invalid Folder Locations", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                return;
            }
            // This check and the nesting checks below compare the raw field values with ordinal,
            // case-sensitive string tests, not the normalized paths.
            if (ProgramFilesDirectory == DataFilesDirectory)
            {
                System.Windows.Forms.MessageBox.Show(this, "The program folder cannot be placed in the same location as the data folder.", "Invalid Folder Locations", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                return;
            }
            // The shorter path is tested as a prefix of the longer. Example: program "C:\Data\App"
            // (11 characters) and data "C:\Data" (7): the first 7 characters of the program path
            // equal the data path, so it is rejected. Paths of equal length take the else branch,
            // where the test becomes plain equality.
            if (ProgramFilesDirectory.Length > DataFilesDirectory.Length)
            {
                // We need to make sure that the program files path is not within the DataFilesDirectory
                if (ProgramFilesDirectory.Substring(0, DataFilesDirectory.Length) == DataFilesDirectory)
                {
                    System.Windows.Forms.MessageBox.Show(this, "The program folder cannot be placed inside of the data folder.", "Invalid Folder Locations", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    return;
                }
            }
            else
            {
                // Make sure that the dataFilesDirectory is not within ProgramFilesDirectory
                if (DataFilesDirectory.Substring(0, ProgramFilesDirectory.Length) == ProgramFilesDirectory)
                {
                    System.Windows.Forms.MessageBox.Show(this, "The data folder cannot be placed inside of the program folder.", "Invalid Folder Locations", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    return;
                }
            }

            // A final connection confirms the credentials before Close. getDatabases lowercases
            // every name, so the typed name is lowercased to match. A missing database does not
            // block the install, but the user must confirm it.
            getDatabases((List<string> databases) =>
            {
                if (databases == null)
                {
                    System.Windows.Forms.MessageBox.Show(this, "The provided SQL credentials are invalid.", "Invalid SQL Credentials", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                }
                else if (databases.Contains(TextBoxSQLDatabase.Text.ToLower()))
                {
                    InstallReady = true;
                    Close();
                }
                else
                {
                    if(System.Windows.Forms.MessageBox.Show(this, "The database will not be created. Do you still wish to install?", "Database Missing", 
                        System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
                        == System.Windows.Forms.DialogResult.Yes)
                    {
                        InstallReady = true;
                        Close();
                    }
                }
            });
        }

        /// <summary>
        /// Passes the shared instance list. Setting the server text fires
        /// TextBoxSQLServer_TextChanged, which updates SqlConfig.Server.
        /// </summary>
        private void ButtonSQLListing_Click(object sender, EventArgs e)
        {
            ServerSelectForm form = new ServerSelectForm(_instances);
            if(form.ShowDialog(this) == DialogResult.OK)
            {
                TextBoxSQLServer.Text = form.chosenServer;
            }
        }

        private void ButtonCreateDatabase_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrWhiteSpace(TextBoxSQLDatabase.Text))
            {
                System.Windows.Forms.MessageBox.Show(this, "The database name cannot be blank.", "Invalid Database Name", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
            }
            else
            {
                // Both buttons stay disabled while the check and the creation run, so neither a
                // second creation nor the install can start in between; each callback branch below
                // enables them again.
                ButtonCreateDatabase.Enabled = false;
                ButtonContinue.Enabled = false;
                getDatabases((List<string> databases) =>
                {
                    if (databases == null)
                    {
                        // We will assume that a failure to connect means that the login was incorrect 
                        System.Windows.Forms.MessageBox.Show(this, "The SQL login was incorrect.", "Invalid SQL Login", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                        ButtonCreateDatabase.Enabled = true;
                        ButtonContinue.Enabled = true;
                    }
                    else
                    {
                        if (databases.Contains(TextBoxSQLDatabase.Text.ToLower()))
                        {
                            System.Windows.Forms.MessageBox.Show(this, "The selected database already exists.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                            ButtonCreateDatabase.Enabled = true;
                            ButtonContinue.Enabled = true;
                        }
                        else
                        {
                            ProgressCreateDatabase.Visible = true;
                            _createDatabase(TextBoxSQLDatabase.Text, (bool success) =>
                            {
                                ProgressCreateDatabase.Visible = false;
                                ButtonCreateDatabase.Enabled = true;
                                ButtonContinue.Enabled = true;
                                if (success)
                                {
                                    System.Windows.Forms.MessageBox.Show(this, "The database was created.", "Success", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                                    // After a success, the name box is locked and Create is
                                    // hidden; TextBoxSQLServer_TextChanged restores both when the
                                    // server changes.
                                    TextBoxSQLDatabase.Enabled = false;
                                    ButtonCreateDatabase.Visible = false;
                                }
                                else
                                {
                                    System.Windows.Forms.MessageBox.Show(this, "An error occured while creating the database.", "Failure", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                                }
                            });
                        }
                    }
                });
            }
        }

        /// <summary>
        /// A separator is a whole line holding GO, optional digits and optionally a trailing "--"
        /// comment, so a line such as "GOTO x" is not split on. Because of IgnoreCase, "go" also
        /// counts. Example: "CREATE TABLE A (X INT)\r\nGO\r\nINSERT A VALUES (1)\r\ngo 2" yields
        /// two batches. Trim strips only spaces, CR and LF, not tabs.
        /// </summary>
        public static IEnumerable<string> SplitSqlStatements(string sqlScript)
        {
            // Split by "GO" statements (case-insensitive)
            // Drop empty parts and trim the rest.
            var statements = Regex.Split(sqlScript, @"^\s*GO\s*\d*\s*($|\-\-.*$)", RegexOptions.Multiline | RegexOptions.IgnorePatternWhitespace | RegexOptions.IgnoreCase)
                            .Where(x => !string.IsNullOrWhiteSpace(x))
                            .Select(x => x.Trim(' ', '\r', '\n')).ToList();
            return statements;
        }

        /// <summary>
        /// Runs on a new thread and reports through callback on the UI thread: true after every
        /// batch has run, false on the first exception. CREATE DATABASE has already run before the
        /// batches, so a later failure leaves the new database in place.
        /// </summary>
        private void _createDatabase(string name, Action<bool> callback)
        {
            new Thread(() =>
            {
                try
                {
                    // The script is split into batches at its GO statements.
                    List<string> sqlStatements = SplitSqlStatements(Encoding.Default.GetString(_resources.DatabaseScript)).ToList();

                    this.BeginInvoke(new Action(() =>
                    {
                        // One step for CREATE DATABASE plus one per batch; USE gets no step.
                        // Example: 3 batches give a Maximum of 4.
                        ProgressCreateDatabase.Maximum = sqlStatements.Count + 1;
                        ProgressCreateDatabase.Value = 0;
                    }));

                    // The name is bracket-quoted and any "]" is doubled, so "my]db" becomes
                    // "[my]]db]".
                    string quotedName = "[" + name.Replace("]", "]]") + "]";

                    using (SqlConnection conn = new SqlConnection(getConnectionString()))
                    {
                        conn.Open();
                        using (SqlCommand cmd = new SqlCommand("", conn))
                        {
                            // CREATE DATBASE
                            cmd.CommandText = "CREATE DATABASE " + quotedName;
                            cmd.ExecuteNonQuery();
                            this.BeginInvoke(new Action(() =>
                            {
                                ProgressCreateDatabase.PerformStep();
                            }));

                            // USE DATABASE
                            cmd.CommandText = "USE " + quotedName;
                            cmd.ExecuteNonQuery();

                            foreach (var item in sqlStatements)
                            {
                                cmd.CommandText = item;
                                cmd.ExecuteNonQuery();
                                this.BeginInvoke(new Action(() =>
                                {
                                    ProgressCreateDatabase.PerformStep();
                                }));
                            }
                        }
                        conn.Close();
                    }

                    sqlStatements = null;
                    // Asks for a forced, blocking collection once the reference to the split
                    // script has been dropped.
                    GC.Collect(100, GCCollectionMode.Forced, true);
                    this.BeginInvoke(new Action(() =>
                    {
                        callback(true);
                    }));
                }
                catch (Exception)
                {
                    try
                    {
                        this.BeginInvoke(new Action(() =>
                        {
                            callback(false);
                        }));
                    }
                    catch
                    {

                    }
                }
            }).Start();
        }

        private void ButtonSQLLogin_Click(object sender, EventArgs e)
        {
            checkConnection();
        }

        /// <summary>
        /// Lists database names on a new thread; callback runs on the UI thread and receives
        /// lowercased names, an empty list when the server has none, or null when connecting or
        /// querying fails. For an InvalidOperationException, or when the form is disposed or has no
        /// handle, callback is never called.
        /// </summary>
        private void getDatabases(Action<List<string>> callback)
        {
            new Thread(() =>
            {
                try
                {
                    using (SqlConnection connection = new SqlConnection(getConnectionString()))
                    {
                        connection.Open();
                        using (SqlCommand cmd = new SqlCommand())
                        {
                            cmd.Connection = connection;
                            cmd.CommandText = "SELECT name from sys.databases";
                            var reader = cmd.ExecuteReader();
                            List<string> databases = new List<string>();

                            if (reader.HasRows)
                            {
                                while (reader.Read())
                                {
                                    databases.Add(reader.GetValue(0).ToString().ToLower());
                                }
                            }

                            this.BeginInvoke(new Action(() =>
                            {
                                callback(databases);
                            }));
                        }
                    }
                }
                catch (Exception e)
                {
                    if (e is InvalidOperationException || this.IsDisposed || !this.IsHandleCreated)
                    {
                        return;
                    }
                    this.BeginInvoke(new Action(() =>
                    {
                        callback(null);
                    }));
                }
            }).Start();
        }

        /// <summary>
        /// Both buttons stay disabled until _connectionCheck reports back; each outcome enables
        /// them again.
        /// </summary>
        private void checkConnection()
        {
            ButtonSQLLogin.Enabled = false;
            ButtonCreateDatabase.Enabled = false;
            new Thread(_connectionCheck).Start();
        }

        /// <summary>
        /// Opening a connection, then closing it at the end of the using block, is the whole test;
        /// any exception counts as a failed login. Each BeginInvoke is wrapped in a try because the
        /// form may already be closed when the check finishes.
        /// </summary>
        private void _connectionCheck()
        {
            try
            {
                using (SqlConnection conn = new SqlConnection(getConnectionString()))
                {
                    conn.Open();
                }


                try
                {
                    this.BeginInvoke(new Action(() =>
                    {
                        System.Windows.Forms.MessageBox.Show(this, "Login Succeeded", "Success", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                        ButtonSQLLogin.Enabled = true;
                        ButtonCreateDatabase.Enabled = true;
                    }));
                }
                catch
                {

                }
            }
            catch (Exception)
            {
                try
                {
                    this.BeginInvoke(new Action(() =>
                    {
                        System.Windows.Forms.MessageBox.Show(this, "Login Failed", "Failure", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                        ButtonSQLLogin.Enabled = true;
                        ButtonCreateDatabase.Enabled = true;
                    }));
                }
                catch
                {

                }
            }
        }

        /// <summary>
        /// Built from the controls at the moment of the call, so each check, listing or creation
        /// uses whatever is typed then. A checked CheckBoxSqlAuthentication selects SQL login with
        /// user and password; otherwise IntegratedSecurity uses the current Windows account.
        /// </summary>
        private string getConnectionString()
        {
            var builder = new SqlConnectionStringBuilder
            {
                DataSource = TextBoxSQLServer.Text,
                PersistSecurityInfo = true,
                MultipleActiveResultSets = false,
                ApplicationName = "ResultsInstaller"
            };

            if (CheckBoxSqlAuthentication.Checked)
            {
                builder.UserID = TextBoxSQLUsername.Text;
                builder.Password = TextBoxSQLPassword.Text;
            }
            else
            {
                builder.IntegratedSecurity = true;
            }

            return builder.ConnectionString;
        }

        private void TextBoxSQLDatabase_TextChanged(object sender, EventArgs e)
        {
            SqlConfig.Database = TextBoxSQLDatabase.Text;
        }

        /// <summary>
        /// A new server value enables the database name box and shows and enables Create, undoing
        /// the lock applied after a successful creation.
        /// </summary>
        private void TextBoxSQLServer_TextChanged(object sender, EventArgs e)
        {
            SqlConfig.Server = TextBoxSQLServer.Text;
            TextBoxSQLDatabase.Enabled = true;
            ButtonCreateDatabase.Visible = true;
            ButtonCreateDatabase.Enabled = true;
        }

        private void TextBoxSQLUsername_TextChanged(object sender, EventArgs e)
        {
            SqlConfig.Username = TextBoxSQLUsername.Text;
        }

        private void TextBoxSQLPassword_TextChanged(object sender, EventArgs e)
        {
            SqlConfig.Password = TextBoxSQLPassword.Text;
        }

        /// <summary>
        /// WindowsAuth is the inverse of this checkbox; the credential boxes are disabled under
        /// Windows authentication, and ButtonContinue_Click then requires no username or password.
        /// </summary>
        private void CheckBoxSqlAuthentication_CheckedChanged(object sender, EventArgs e)
        {
            SqlConfig.WindowsAuth = !CheckBoxSqlAuthentication.Checked;
            TextBoxSQLUsername.Enabled = !SqlConfig.WindowsAuth;
            TextBoxSQLPassword.Enabled = !SqlConfig.WindowsAuth;
        }

        private void CheckboxEncryptDB_CheckedChanged(object sender, EventArgs e)
        {
            EncryptDBValues = CheckboxEncryptDB.Checked;
        }

        private void chkboxQuickAdd_CheckedChanged(object sender, EventArgs e)
        {
            InstallQuickAdd = chkboxQuickAdd.Checked;
        }
    }
}
