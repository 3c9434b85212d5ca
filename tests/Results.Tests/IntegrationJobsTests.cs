using System.Collections.Generic;
using System.Linq;
using Microsoft.Office.Interop.Outlook;
using LorraTia.Results.Framework;
using Results;
using Xunit;

// Issue 22's integration jobs, each through 028's own code behind the licence check (Desk.Begin), against the stand-ins.
public class IntegrationJobsTests
{
    [Fact]
    public void Mail_sent_now_through_Outlook_is_filed_in_Sent_Items_and_one_without_an_address_is_refused()
    {
        Desk.Begin();
        var cfg = Program.Sys.Configuration;
        cfg.UseResultsEMailForm = "N"; cfg.AddActivityForEmail = "N"; cfg.UseOutLook = "Y"; cfg.UseOutLook64 = "N";
        var seen = new List<string>();
        var t = Desk.Answer(seen, "OK", "No");
        MAPIHelper.MasterSendEMail("ann@acme.example,bob@acme.example", "H22 quote", "Here it is", "", "", "", "", true, "PLAIN");
        Assert.Empty(seen);
        MAPIHelper.MasterSendEMail("", "H22 nobody", "Lost", "", "", "", "", true, "PLAIN");
        t.Stop();
        Assert.Contains("could not be sent (D1)", Assert.Single(seen));

        var mails = new Application().Session.GetDefaultFolder(OlDefaultFolders.olFolderSentMail).Items.Cast<MailItem>().ToList();
        Assert.True(mails.Single(m => m.Subject == "H22 nobody").SentOn.Year == 4501);
        var mail = mails.Single(m => m.Subject == "H22 quote");
        Assert.Equal("ann@acme.example; bob@acme.example", mail.To);
        Assert.Equal("Here it is", mail.Body);
        Assert.True(mail.SentOn.Year < 4501);
    }

    [Fact]
    public void A_note_added_in_the_BelnoRen_vault_from_the_home_page_is_kept_for_the_home_record()
    {
        Desk.Start();
        var vault = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "h22-vault-" + System.Guid.NewGuid().ToString("N"));
        System.Environment.SetEnvironmentVariable("BELNOREN_VAULT", vault);
        Desk.Sql("DELETE FROM Results_SystemConfiguration");
        Desk.Sql("INSERT INTO Results_SystemConfiguration (CustomerID) VALUES ('H22')");
        Desk.Sql("UPDATE Results_Contacts SET QBI_ListID = NULL");

        // Not switched on in the configuration: the vault is not opened.
        Program.Sys.Configuration.UseBelnoRen = "N";
        Desk.Seen.Clear();
        Desk.Menu("AttachBelnoRenDocs");
        Assert.Contains("BelnoRen Integration is not currently activated", Assert.Single(Desk.Seen));
        Assert.False(System.IO.Directory.Exists(vault));

        Program.Sys.Configuration.UseBelnoRen = "Y";
        Desk.Seen.Clear();
        Desk.Menu("AttachBelnoRenDocs", f =>
        {
            if (f.Text != "Notes") return false;
            f.Controls.OfType<System.Windows.Forms.TextBox>().Single().Text = "Call back Monday";
            f.Controls.OfType<System.Windows.Forms.Button>().Single().PerformClick();
            return false;
        });
        Assert.StartsWith("Form: Notes", Assert.Single(Desk.Seen));
        var notes = Results.BelnoRen.GetNotes("Home", "");
        Assert.Equal(1, notes.Count);
        Assert.Equal("Call back Monday", notes.TryGetByOrdinal(0).Name);
        Assert.Equal(40, ((string)DatabaseHelper.ReadScalar("SELECT BelnoRenID FROM Results_SystemConfiguration", null)).Length);
    }

    [Fact]
    public void A_document_goes_up_to_the_Results_folder_on_ShareFile_and_a_wrong_password_is_refused()
    {
        Desk.Begin();
        var dir = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "h22-sharefile-" + System.Guid.NewGuid().ToString("N"))).FullName;
        var file = System.IO.Path.Combine(dir, "h22-report.txt");
        System.IO.File.WriteAllText(file, "Quarterly figures");
        // Mono's System.Web (the program's HttpUtility) puts its web configuration in place of the test host's app config;
        // the host's is given back at the end for the tests after this one.
        var host = typeof(System.Configuration.ConfigurationManager).GetField("configSystem", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static);
        var config = host.GetValue(null);
        using (var sf = new ShareFile.StandIn.ShareFileServer(System.IO.Path.Combine(dir, "account"), 18223, "ann@acme.example", "secret"))
        try
        {
            var cfg = Program.Sys.Configuration;
            cfg.ShareFileUserName = "ann@acme.example";
            cfg.ShareFileWebAddress = sf.BaseUri;
            cfg.ShareFilePassword = SWUtilities.xx_cryptHigh("wrong");
            var seen = new List<string>();
            var t = Desk.Answer(seen, "OK");
            string id = "";
            Assert.False(ConstContact.ShareFile_UploadAFile(file, "Q3", "", ref id));
            Assert.Contains("Invalid username or password", Assert.Single(seen));

            seen.Clear();
            cfg.ShareFilePassword = SWUtilities.xx_cryptHigh("secret");
            Assert.True(ConstContact.ShareFile_UploadAFile(file, "Q3", "", ref id));
            t.Stop();
            Assert.Contains("successfully uploaded", Assert.Single(seen));
            Assert.Equal(System.IO.Path.Combine(dir, "account", "Results_CRM", "h22-report.txt"), sf.FileOf(id));
            Assert.Equal("Quarterly figures", System.IO.File.ReadAllText(sf.FileOf(id)));
        }
        finally { host.SetValue(null, config); }
    }
}
