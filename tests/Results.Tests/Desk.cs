using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Windows.Forms;
using LorraTia.Results.Framework;
using Results;

// The start behind the licence check (as in SecurityTests) with the ADMIN user logged in, and the
// menu commands driven through MainForm's own ProcessMenuOption.
static class Desk
{
    public static Dictionary<string, object> P(params object[] kv)
    {
        var d = new Dictionary<string, object>();
        for (int i = 0; i < kv.Length; i += 2) d[(string)kv[i]] = kv[i + 1];
        return d;
    }

    static bool qbi;
    // Start switches (such as "fenmedor"), handed to the program's own switch handling where ParseArguments does.
    public static string[] Switches = { };
    public static MainForm Main;

    // The startup steps up to where a passed licence check leaves the program (the integration tests start here).
    public static void Begin()
    {
        Program.InitializationMessages = new List<InitializationMessage>();
        Program.ConfigurationDictionary = new Dictionary<string, FieldInfo>();
        Program.DefaultConfigurationValues();
        Program.DefaultGeneralGlobals();
        foreach (var s in Switches) typeof(Program).GetMethod("ProcessFlagArgument", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { s });
        Program.SetCriticalVariables();
        Program.Sys.INIPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Results.ini");
        Program.LoadINIParameters();
        Program.ValidateINIParameters();
        Program.ConnectToDatabase();
        Directory.CreateDirectory(Path.Combine(Program.Sys.Configuration.DataDirectory, "XML", "QBOE"));
        if (!QBIOptimization.DisableQBIOptimization && !qbi) QBIOptimization.Init();
        qbi = true;
        var cfg = Program.Sys.Configuration;
        DatabaseHelper.init(cfg.SqlServer, cfg.SqlDatabase, cfg.SqlUsername, cfg.SqlPassword);
        Program.license = (License)FormatterServices.GetUninitializedObject(typeof(License));
    }

    public static MainForm Start()
    {
        Begin();
        EventController.Init();
        // My.Application.Info names the entry assembly, Results.exe in the program (xunit's runner here).
        var app = typeof(Program).Assembly.GetType("Results.My.MyProject").GetProperty("Application", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public).GetValue(null);
        for (var t = app.GetType(); t != null; t = t.BaseType)
            foreach (var f in t.GetFields(BindingFlags.NonPublic | BindingFlags.Instance).Where(f => f.FieldType == typeof(Microsoft.VisualBasic.ApplicationServices.AssemblyInfo)))
                f.SetValue(app, new Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(typeof(Program).Assembly));
        Main = Program._mainForm = new MainForm();
        Sql("DELETE FROM SecUsers WHERE UserID = 'ADMIN'");
        Sql("INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field6, Field8, Field9, LoginAllowed, AllowExport, AllowMassUpdate, AllowCombineContacts, IncludeInLookupList) VALUES ('ADMIN', @f1, @f2, @f3, @f4, @f6, 'Y', @f9, 'Y', 'Y', 'Y', 'Y', 'Y')",
            "@f1", SWUtilities.xx_crypt("1"), "@f4", SWUtilities.xx_crypt("ADMIN"), "@f6", SWUtilities.xx_crypt("PW"), "@f9", SWUtilities.xx_crypt("0"), "@f2", SWUtilities.xx_crypt("Ada"), "@f3", SWUtilities.xx_crypt("Admin"));
        using (var login = new SecurityLoginForm())
        {
            login.ctlPasswordMain.txtUserID.Text = "ADMIN";
            login.ctlPasswordMain.txtPassword.Text = "pw";
            Call(login.ctlPasswordMain, "cmdOK_Click", null, EventArgs.Empty);
            if (!login.LoginSucceeded) throw new Exception("login");
        }
        Program.ReadUserConfiguration();
        // Application.Run shows the main form after the login; its window takes the program's posted work.
        Main.Handle.ToString();
        return Main;
    }

    public static void Sql(string sql, params object[] kv) => DatabaseHelper.Command(sql, P(kv));
    public static object Call(object o, string method, params object[] args) =>
        o.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static).Invoke(o, args);

    // Texts of the modal windows that opened (message boxes and dialogs), in order.
    public static List<string> Seen = new List<string>();

    // Runs a menu command; each modal window that opens is handed to onModal (default: close it),
    // as the user would answer it.
    public static void Menu(string name, Func<Form, bool> onModal = null) => Run(() => Call(Main, "ProcessMenuOption", name, 0), onModal);

    public static void Run(Action job, Func<Form, bool> onModal = null)
    {
        var timer = new Timer { Interval = 150 };
        var done = new HashSet<Form>();
        timer.Tick += (s, e) =>
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
            {
                if (!f.Modal || !(bool)typeof(Form).GetField("shown_raised", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f)) continue;   // not while it still loads
                if (!done.Contains(f))
                {
                    Seen.Add(f.GetType().Name + ": " + f.Text + " | " + MsgText(f) + string.Join(" ", f.Controls.Cast<Control>().Select(c => c.Text)));
                    if (onModal != null && onModal(f)) continue;
                    done.Add(f);
                    var ok = f.Controls.OfType<Button>().FirstOrDefault(b => b.Text.Replace("&", "") == "OK" || b.Text.Replace("&", "") == "Yes");
                    if (ok != null) { ok.PerformClick(); continue; }
                }
                f.Close();   // again on each tick while it stays open, as a user would
            }
        };
        timer.Start();
        try { job(); for (int i = 0; i < 5; i++) Application.DoEvents(); }
        finally { timer.Stop(); timer.Dispose(); }
    }

    public static string MsgText(Form f) => f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(f) as string ?? "";

    public static void CloseAll()
    {
        // (Earlier tests' main forms stay: closing one asks whether to exit.)
        foreach (Form f in Application.OpenForms.Cast<Form>().ToList()) if (!(f is MainForm)) { try { f.Close(); f.Dispose(); } catch { } }
    }

    // Answers each message box with the first of the given buttons that it shows, as the user would; the texts are kept.
    public static Timer Answer(List<string> seen, params string[] buttons)
    {
        var timer = new Timer { Interval = 150 };
        timer.Tick += (s, e) =>
        {
            foreach (Form f in Application.OpenForms)
                foreach (var want in buttons)
                    foreach (Control c in f.Controls)
                        if (c is Button b && b.Text.Replace("&", "") == want)
                        {
                            // Mono's message box paints its text itself.
                            seen?.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(f) as string ?? f.Text);
                            b.PerformClick(); return;
                        }
        };
        timer.Start();
        return timer;
    }
}
