using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using LorraTia.Results.Utilities;
using Microsoft.Win32;
using Universal_Installer;
using Xunit;

// The installer (042): its form's folder rules, and the install that Program.Main runs with the
// form's values, which the uninstaller (024) then removes.
public class LorraTiaTests
{
    const string Key = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{94ef7b56-c90d-4847-be2f-9fa471a6238f}";

    static InstallResources Payload()
    {
        var res = typeof(AdvancedInstallForm).Assembly.GetType("Universal_Installer.Properties.Resources");
        return new InstallResources((byte[])res.GetProperty("install", BindingFlags.Static | BindingFlags.NonPublic).GetValue(null));
    }

    static string Folder()
    {
        var dir = Path.Combine(Path.GetTempPath(), "in" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        Environment.CurrentDirectory = dir;
        return dir;
    }

    static T Find<T>(Form form, string name) where T : Control { return (T)form.Controls.Find(name, true).Single(); }

    static AdvancedInstallForm Fill(AdvancedInstallForm form, string program, string data, int port)
    {
        Find<TextBox>(form, "TextBoxInstallPath").Text = program;
        Find<TextBox>(form, "TextBoxDataFolder").Text = data;
        Find<TextBox>(form, "TextBoxSQLServer").Text = "127.0.0.1," + port;
        Find<TextBox>(form, "TextBoxSQLDatabase").Text = "results";
        Find<TextBox>(form, "TextBoxSQLUsername").Text = "results";
        Find<TextBox>(form, "TextBoxSQLPassword").Text = "results";
        return form;
    }

    // Clicks Install and returns the text of each message box it shows (answering No where asked).
    static List<string> Continue(AdvancedInstallForm form)
    {
        for (int i = 0; i < 5; i++) Application.DoEvents(); // takes the quits that earlier Application.Exit calls left
        var shown = new List<string>();
        var text = typeof(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic).GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
        var timer = new Timer { Interval = 20 };
        timer.Tick += (s, e) =>
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Visible && f != form).ToList())
            {
                shown.Add((string)text.GetValue(f));
                var no = f.Controls.OfType<Button>().FirstOrDefault(b => b.Text == "No");
                if (no != null) no.PerformClick(); else f.Close();
            }
        };
        timer.Start();
        try
        {
            Click(form, "ButtonContinue");
            // The SQL check answers from its own thread.
            for (int i = 0; i < 500 && shown.Count == 0; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
        }
        finally { timer.Dispose(); }
        return shown;
    }

    static void Click(Form form, string button)
    {
        typeof(AdvancedInstallForm).GetMethod(button + "_Click", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, new object[] { form, EventArgs.Empty });
    }

    // Runs Program.Main: fills the form once it shows, clicks Install (after Create with a database
    // name to create, once its message shows), and closes each message box (answering Yes where asked).
    static List<string> RunInstaller(string program, string data, int port, string create = null)
    {
        var shown = new List<string>();
        var text = typeof(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic).GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
        AdvancedInstallForm form = null;
        EventHandler idle = (s, e) =>
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Visible).ToList())
            {
                if (f is AdvancedInstallForm && form == null)
                {
                    form = Fill((AdvancedInstallForm)f, program, data, port);
                    if (create != null) Find<TextBox>(form, "TextBoxSQLDatabase").Text = create;
                    Click(form, create == null ? "ButtonContinue" : "ButtonCreateDatabase");
                }
                else if (!(f is AdvancedInstallForm))
                {
                    shown.Add((string)text.GetValue(f));
                    var yes = f.Controls.OfType<Button>().FirstOrDefault(b => b.Text == "Yes");
                    if (yes != null) yes.PerformClick(); else f.Close();
                    if (create != null && shown.Count == 1) Click(form, "ButtonContinue");
                }
            }
        };
        for (int i = 0; i < 5; i++) Application.DoEvents(); // takes the quits that earlier Application.Exit calls left
        Application.Idle += idle;
        try { typeof(AdvancedInstallForm).Assembly.GetType("Universal_Installer.Program").GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, null); }
        finally { Application.Idle -= idle; }
        return shown;
    }

    [Fact]
    public void InstallLaysOutWhatTheUninstallerRemoves()
    {
        string root = Folder(), program = Path.Combine(root, "Results"), data = Path.Combine(root, "Data");
        using (var sql = new SqlServerStandIn.TdsServer(0))
            Assert.Equal(new[] { "Results was installed." }, RunInstaller(program, data, sql.Port));

        Assert.True(File.Exists(Path.Combine(program, "uninstall.exe")));
        Assert.True(File.Exists(Path.Combine(program, "System.Resources.Extensions.dll")));
        var ini = File.ReadAllLines(Path.Combine(data, "results.ini"));
        // "Encrypt database entries" starts checked: two digits a character, its code less 23.
        Assert.Contains("DBENCRYPTVALUES=Y", ini);
        Assert.Contains("SQLSERVERDB=91789294859392", ini);
        Assert.Contains("FILEDIR_DATAREF=" + Path.Combine(program, "ResultsRef.mdb"), ini);
        Assert.True(Directory.Exists(Path.Combine(root, "Programs", "Results")));

        string uninstall;
        using (var key = Registry.LocalMachine.OpenSubKey(Key)) uninstall = (string)key.GetValue("UninstallString");
        var args = uninstall.Split('"').Where((s, i) => i % 2 == 1).ToArray();
        Assert.Equal(Path.Combine(program, "uninstall.exe"), args[0]);
        Assert.True(File.Exists(args[2]));

        typeof(Uninstaller.LandingForm).Assembly.GetType("Uninstaller.Program").GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic)
            .Invoke(null, new object[] { new[] { args[1], args[2], "--silent" } });
        Assert.False(Directory.Exists(program));
        Assert.False(File.Exists(args[2]));
        Assert.False(Directory.Exists(Path.Combine(root, "Programs", "Results")));
        Assert.Null(Registry.LocalMachine.OpenSubKey(Key));
        Assert.True(File.Exists(Path.Combine(data, "results.ini")));
    }

    static object Query(int port, string database, string sql)
    {
        using (var db = new SqlConnection("Server=127.0.0.1," + port + ";Database=" + database + ";User ID=results;Password=results"))
        {
            db.Open();
            return new SqlCommand(sql, db).ExecuteScalar();
        }
    }

    // Create makes a new database with the schema's tables (reached by name at login); Install then lays out
    // the desktop program with a results.ini naming that database (encrypted, as the form starts).
    [Fact]
    public void CreateMakesTheDatabaseThatTheInstallPointsAt()
    {
        string root = Folder(), program = Path.Combine(root, "Results"), data = Path.Combine(root, "Data");
        using (var sql = new SqlServerStandIn.TdsServer(0))
            try
            {
                Assert.Equal(new[] { "The database was created.", "Results was installed." }, RunInstaller(program, data, sql.Port, "resultsnew"));
                Assert.Equal("0", Query(sql.Port, "resultsnew", "SELECT COUNT(*) FROM Results_Contacts"));
            }
            finally { Query(sql.Port, "", "DROP DATABASE IF EXISTS resultsnew"); }
        Assert.True(File.Exists(Path.Combine(program, "Results.exe")));
        Assert.Contains("SQLSERVERDB=91789294859392877896", File.ReadAllLines(Path.Combine(data, "results.ini")));
    }

    [Fact]
    public void ProgressAndErrorsReachTheCallbacks()
    {
        string root = Folder(), program = Path.Combine(root, "Results");
        int progress = 0;
        var errors = new List<Exception>();
        File.WriteAllText(Path.Combine(root, "blocker"), "");
        var install = new Installation { ProgramFilesDirectory = Path.Combine(root, "blocker", "Results"), DataFolder = Path.Combine(root, "Data"), DatabaseConfiguration = new SQLConfiguration() };
        Assert.ThrowsAny<IOException>(() => install.Install(Payload(), () => progress++, (e, fatal) => errors.Add(e)));
        Assert.StartsWith("The system was unable to create a directory that is necessary for the installation to proceed.", errors[0].Message);

        install.ProgramFilesDirectory = program;
        errors.Clear();
        progress = 0;
        install.Install(Payload(), () => progress++, (e, fatal) => errors.Add(e));
        Assert.Empty(errors);
        Assert.Equal(Directory.GetFiles(program, "*", SearchOption.AllDirectories).Length - 1, progress); // each program file, not uninstall.exe
    }

    [Fact]
    public void InstallRefusesBadFoldersAndLogins()
    {
        string root = Folder();
        var cases = new Dictionary<string, string[]>
        {
            { "The program folder cannot be placed in the same location as the data folder.", new[] { root + "/Same", root + "/Same" } },
            { "The data folder cannot be placed inside of the program folder.", new[] { root + "/Results", root + "/Results/Data" } },
            { "The program folder cannot be placed inside of the data folder.", new[] { root + "/Data/Results", root + "/Data" } },
            { "One or more required fields are not filled.", new[] { root + "/Results", "" } },
            { "The provided SQL credentials are invalid.", new[] { root + "/Results", root + "/Data", "wrong" } },
            { "The database will not be created. Do you still wish to install?", new[] { root + "/Results", root + "/Data", "results", "nosuchdb" } },
        };
        using (var sql = new SqlServerStandIn.TdsServer(0))
            foreach (var c in cases)
            {
                var form = new AdvancedInstallForm(Payload());
                form.Show();
                Fill(form, c.Value[0], c.Value[1], sql.Port);
                if (c.Value.Length > 2) Find<TextBox>(form, "TextBoxSQLPassword").Text = c.Value[2];
                if (c.Value.Length > 3) Find<TextBox>(form, "TextBoxSQLDatabase").Text = c.Value[3];
                Assert.Equal(new[] { c.Key }, Continue(form));
                Assert.False(form.InstallReady);
                form.Dispose();
            }
    }

    [Fact]
    public void EarlierIniIsUpdatedAndEncryptedValuesReadBack()
    {
        string root = Folder(), data = Path.Combine(root, "Data");
        Directory.CreateDirectory(data);
        File.WriteAllText(Path.Combine(data, "results.ini"), "[GENERAL]\r\n\r\nFileDir_DataMain = Results.mdb\r\nDIR_DATA=C:\\Old\\\r\n");
        new Installation { ProgramFilesDirectory = Path.Combine(root, "Results"), DataFolder = data, DatabaseConfiguration = new SQLConfiguration() }
            .Install(Payload(), null, null);
        Assert.Equal(new[] { "[GENERAL]", "FILEDIR_DATAMAIN=" + Path.Combine(data, "Results.mdb"), "DIR_DATA=C:\\Old\\", "DBTYPENAME=SQL", "DBPROVIDER=SQLOLEDB" },
            File.ReadAllLines(Path.Combine(data, "results.ini")));

        // An INI written with encrypted values beside the installer fills the form decoded.
        File.WriteAllText(Path.Combine(root, "results.ini"), new DefaultINIFile(data, root + "/Results", "db\\host", "results", "sa", "p=w", false, false, true).ToString());
        Assert.DoesNotContain("DBUSERID=sa", File.ReadAllText(Path.Combine(root, "results.ini")));
        var form = new AdvancedInstallForm(Payload());
        Assert.Equal("db\\host", Find<TextBox>(form, "TextBoxSQLServer").Text);
        Assert.Equal("sa", Find<TextBox>(form, "TextBoxSQLUsername").Text);
        Assert.Equal("p=w", Find<TextBox>(form, "TextBoxSQLPassword").Text);
        Assert.True(form.EncryptDBValues);
        form.Dispose();
    }

    [Fact]
    public void ExtractorSkipsEntriesThatLeaveTheFolder()
    {
        string root = Folder(), target = Path.Combine(root, "Results");
        var zip = new MemoryStream();
        using (var archive = new ZipArchive(zip, ZipArchiveMode.Create, true))
        {
            foreach (var name in new[] { "bin/a.dll", "../evil.txt" })
                using (var w = new StreamWriter(archive.CreateEntry(name).Open())) w.Write(name);
        }
        int progress = 0;
        using (var x = new ZipExtractor(zip.ToArray())) x.Extract(target, () => progress++);
        Assert.True(File.Exists(Path.Combine(target, "bin", "a.dll")));
        Assert.False(File.Exists(Path.Combine(root, "evil.txt")));
        Assert.Equal(2, progress);
    }
}
