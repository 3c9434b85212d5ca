using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Windows.Forms;
using LorraTia.Results.Framework;
using Results;

// The program's startup steps for the integration tests (as in SecurityTests), ending where a passed
// licence check leaves the program, with a logged-in user's security object.
static class Integration
{
    static bool started;

    public static void Start()
    {
        Program.InitializationMessages = new List<InitializationMessage>();
        Program.ConfigurationDictionary = new Dictionary<string, FieldInfo>();
        Program.DefaultConfigurationValues();
        Program.DefaultGeneralGlobals();
        Program.SetCriticalVariables();
        Program.Sys.INIPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Results.ini");
        Program.LoadINIParameters();
        Program.ValidateINIParameters();
        Program.ConnectToDatabase();
        Directory.CreateDirectory(Path.Combine(Program.Sys.Configuration.DataDirectory, "XML", "QBOE"));
        if (!QBIOptimization.DisableQBIOptimization && !started) QBIOptimization.Init();
        started = true;
        var cfg = Program.Sys.Configuration;
        DatabaseHelper.init(cfg.SqlServer, cfg.SqlDatabase, cfg.SqlUsername, cfg.SqlPassword);
        Program.license = (License)FormatterServices.GetUninitializedObject(typeof(License));
    }

    public static Dictionary<string, object> P(params object[] kv)
    {
        var d = new Dictionary<string, object>();
        for (int i = 0; i < kv.Length; i += 2) d[(string)kv[i]] = kv[i + 1];
        return d;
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
