using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using LorraTia.Results.Framework;
using QuickBaseStandIn;
using Results;
using Xunit;

// The program started with its -fenmedor switch (its framework API then carries the FENMEDOR integration),
// behind the licence check as Desk starts it; the settings form opened from the ribbon as the user opens it,
// against the QuickBase stand-in that QuickBaseClient's address setting points at.
public class FenmedorSettingsTests
{
    const string User = "sync@example.com", Password = "qb-secret";
    static MainForm main;
    static QuickBaseServer quickBase;

    static void Start()
    {
        if (main != null) return;
        Environment.SetEnvironmentVariable("QuickBaseURL", "http://127.0.0.1:18091/db/");
        quickBase = quickBase ?? new QuickBaseServer(Environment.GetEnvironmentVariable("QuickBaseURL"), User, Password);
        Desk.Switches = new[] { "fenmedor" };
        main = Desk.Start();
        bool ok = false;
        Desk.Run(() =>
        {
            ResultsAPIController.InitializeAPI();
            ok = ResultsAPIController._apiInitialized.WaitOne(30000) && ResultsAPIController.LoginAPI("ADMIN", "PW");
            main.Show();
        });
        Assert.True(ok && Program.isIntuitFENMEDOR, string.Join("; ", Desk.Seen));
    }

    static void Account(string user, string password, bool enabled) =>
        Desk.Sql("UPDATE results_fenmedor_configuration SET fenmedor_master_username = @u, fenmedor_master_password = @p, integration_enabled = @e, refresh_on_login = 0, refresh_interval = 240, orphan_notifications = 0, current_sync_owner = '', last_updated = @d",
            "@u", user, "@p", LorraTia.Results.BusinessLogic.ResultsDesktopAuthProvider.r4w_crypt(password), "@e", enabled, "@d", DateTime.Now.AddDays(-30));

    // Opens FENMEDOR Master Settings from the ribbon; each tick hands the form to step until it returns true (then it is closed).
    static List<string> Settings(Func<FENMEDORSettingsForm, bool> step)
    {
        Desk.Seen.Clear();
        var tab = main.Controls.Cast<Control>().SelectMany(c => c.Controls.OfType<MenuStrip>()).Single().Items.OfType<ToolStripMenuItem>().Single(t => t.Text == "Sales & Marketing");
        var item = tab.DropDownItems.Cast<ToolStripItem>().Single(i => i.Text == "FENMEDOR Master Settings");
        Assert.True(item.Available);
        var clock = Stopwatch.StartNew();
        FENMEDORSettingsForm shown = null;
        Desk.Run(() => item.PerformClick(), f => f is FENMEDORSettingsForm s && (shown = s) != null && !step(s) && clock.Elapsed.TotalSeconds < 60);
        // Mono keeps the message boxes the form showed as its owned forms; disposed here, not by the finalizer at unload.
        foreach (var box in shown?.OwnedForms ?? new Form[0]) box.Dispose();
        shown?.Dispose();
        return Desk.Seen.ToList();
    }

    [Fact]
    public void Check_credentials_saves_the_account_only_when_quickbase_accepts_it()
    {
        Start();
        Account("", "", false);
        int step = 0;
        object refused = null;
        var seen = Settings(f =>
        {
            if (step == 0) { f.TextBoxUsername.Text = User; f.TextBoxPassword.Text = "wrong"; f.NumberRefreshInterval.Value = 60; f.ButtonCheckCredentials.PerformClick(); step = 1; }
            else if (step == 1 && Desk.Seen.Any(s => s.Contains("incorrect")))
            {
                refused = DatabaseHelper.ReadScalar("SELECT fenmedor_master_username FROM results_fenmedor_configuration", null);
                f.TextBoxPassword.Text = Password; f.ButtonCheckCredentials.PerformClick(); step = 2;
            }
            return step == 2 && Desk.Seen.Any(s => s.Contains("All changes have been saved."));
        });
        Assert.True(seen.Any(s => s.Contains("The username and/or password that you entered are incorrect.")) && seen.Any(s => s.Contains("Login Succeeded")), string.Join("; ", seen));
        Assert.Equal("", refused);
        var row = DatabaseHelper.Read("SELECT fenmedor_master_username, fenmedor_master_password, integration_enabled, refresh_interval FROM results_fenmedor_configuration").Single();
        Assert.Equal(User, row["fenmedor_master_username"]);
        Assert.Equal(Password, LorraTia.Results.BusinessLogic.ResultsDesktopAuthProvider.r4w_uncrypt((string)row["fenmedor_master_password"]));
        Assert.Equal(true, row["integration_enabled"]);
        Assert.Equal(60, row["refresh_interval"]);
    }

    [Fact]
    public void Sync_now_imports_the_sales_and_licences_and_links_them_to_contacts()
    {
        Start();
        Account(User, Password, true);
        Desk.Sql("DELETE FROM results_fenmedor_productsordereddetail");
        Desk.Sql("DELETE FROM results_fenmedor_productsordered");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 22091");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, IRPCAN, CompanyName) VALUES (22091, 220901, 'Fenwick Tools')");
        quickBase.Tables.Clear();
        quickBase.AddRecord("PRODUCTION_SALES_DB_ID", DateTime.Now.AddDays(-1), ("order_number", "SO-2291"), ("end_user_can", "220901"), ("company_name", "Fenwick Tools"));
        quickBase.AddRecord("PRODUCTION_ORDERS_DB_ID", DateTime.Now.AddDays(-1), ("order_number", "SO-2291"), ("license_number", "LIC-2291"));
        int step = 0;
        var seen = Settings(f =>
        {
            // The user confirms the account (which saves it and signs the integration in), then clicks Sync Now.
            if (step == 0) { f.ButtonCheckCredentials.PerformClick(); step = 1; }
            else if (step == 1 && Desk.Seen.Any(s => s.Contains("All changes have been saved.")) && f.ButtonSyncNow.Enabled) { f.ButtonSyncNow.PerformClick(); step = 2; }
            // The finished sync shows its own time (the account's last sync was 30 days ago).
            else if (step == 2 && (f.LabelLastSynch.Text.StartsWith("Last Synchronization: Today") || f.LabelLastSynch.Text.StartsWith("Last Synchronization: Yesterday"))) { step = 3; return true; }
            return false;
        });
        Assert.True(step == 3, string.Join("; ", seen));
        var sale = DatabaseHelper.Read("SELECT originalordernumber, contactid, commited FROM results_fenmedor_productsordered").Single();
        Assert.Equal("SO-2291", sale["originalordernumber"]);
        Assert.Equal(22091, sale["contactid"]);
        Assert.Equal(true, sale["commited"]);
        Assert.Equal("LIC-2291", DatabaseHelper.ReadScalar("SELECT licensenumber FROM results_fenmedor_productsordereddetail", null));
    }
}
