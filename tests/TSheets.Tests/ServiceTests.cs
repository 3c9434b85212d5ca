using System;
using System.IO;
using System.Linq;
using System.Text;
using BelnoRen.Rest;
using TSheets.StandIn;
using Xunit;

// 061's clients of outside services, each against its stand-in in stubs/.
public class ServiceTests
{
    [Fact]
    public void ClockInSendsATimesheetThatGetClockedInReadsBack()
    {
        using (var api = new TSheetsServer(18061))
        {
            SiteTests.Exec("DELETE FROM Results_SystemConfiguration", "DELETE FROM Results_Projects", "DELETE FROM SecUsers",
                $"INSERT INTO Results_SystemConfiguration (TSheetsClientID, TSheetsToken) VALUES ('{Utility.xx_cryptHigh("client")}', '{Utility.xx_cryptHigh("token-1")}')",
                "INSERT INTO Results_Projects (Code, ProjectName) VALUES ('GENERAL', 'General work')",
                "INSERT INTO SecUsers (UserID, TSheetsID) VALUES ('JDoe', 55)");
            var sys = SiteTests.Sys();
            sys.objSecurity.ProperUserID = "JDoe";
            sys["TSHEETS_BASEURI"] = api.BaseUri;
            var ts = new clsTSheets(ref sys);
            Assert.True(ts.isEnabled);

            ts.ClockIn("JDoe");
            var status = ts.GetClockedIn("JDoe");
            Assert.Equal("General work", status["jobcode_name"]);
            var sheet = api.List("timesheets").Values.Single();
            Assert.Equal(status["timesheet_id"], (string)sheet["id"]);
            Assert.Equal(55, (int)sheet["user_id"]);
            // The new jobcode's id was stored on the project, so a second clock-in makes no second jobcode.
            ts.ClockOut("JDoe", false);
            ts.ClockIn("JDoe");
            Assert.Single(api.List("jobcodes"));
            Assert.Throws<Exception>(() => ts.ClockIn("Nobody"));
        }
    }

    [Fact]
    public void VaultUploadsListsDownloadsAndDeletesARecordsDocuments()
    {
        var root = Path.Combine(Path.GetTempPath(), "vault-" + Guid.NewGuid().ToString("N"));
        Environment.SetEnvironmentVariable("BELNOREN_VAULT", root);
        SiteTests.Exec("DELETE FROM Results_SystemConfiguration",
            "INSERT INTO Results_SystemConfiguration (BelnoRenID, BelnoRenRestPin, BelnoRenRestEMail, BelnoRenQBFileID) VALUES ('F1', '1234', 'me@example.test', 'Q1')");
        var sys = SiteTests.Sys();
        Directory.CreateDirectory(Path.Combine(root, "nodes", "app", "Results A", "F1"));
        Assert.True(BelnoRenMod.BelnoRen_LogIn2(sys));

        var to = new BelnoRenMod.SVRecordHeirarchy { strApplicationType = "Results A", strFileID = "F1", strRecordType = "Contacts", strRecordID = "12" };
        BelnoRenMod.BelnoRen_UploadStream(new MemoryStream(Encoding.UTF8.GetBytes("hello")), "note.txt", "A note", to);
        var files = BelnoRenMod.SVBrowseDocs("Contacts", "12", "Results A", "F1");
        Assert.Single(files);
        Assert.Equal("note.txt", files[0].Name);
        Assert.Equal("A note", files[0].Description);
        using (var reader = new StreamReader(BelnoRenMod.BelnoRen_DownloadStream(files[0].DownloadUri)))
            Assert.Equal("hello", reader.ReadToEnd());
        Assert.True(BelnoRenMod.BelnoRen_Delete(files[0].DavUri));
        Assert.Empty(BelnoRenMod.SVBrowseDocs("Contacts", "12", "Results A", "F1"));
    }
}
