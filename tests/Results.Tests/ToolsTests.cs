using System.Linq;
using System.Windows.Forms;
using Results;
using Xunit;

// Timesheets and the query builder as ProcessMenuOption opens them for the signed-in user.
public class ToolsTests
{
    [Fact]
    public void Closing_the_timesheet_keeps_the_users_period()
    {
        Desk.Start();
        Desk.Sql("UPDATE SecUsers SET TSPERIODDURATION = NULL, TSLASTPERIODSTARTINGDATE = NULL WHERE UserID = 'ADMIN'");
        Desk.Seen.Clear();
        Desk.Menu("Timesheets...");
        Assert.Contains(Desk.Seen, s => s.StartsWith("TimesheetForm"));
        var row = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT TSPERIODDURATION, TSLASTPERIODSTARTINGDATE FROM SecUsers WHERE UserID = 'ADMIN'", null)[0];
        Assert.Equal("Weekly", row["TSPERIODDURATION"]);
        Assert.IsType<System.DateTime>(row["TSLASTPERIODSTARTINGDATE"]);
    }

    [Fact]
    public void Ad_hoc_reports_open_the_query_builder_on_contacts()
    {
        Desk.Start();
        QueryBuilderForm seen = null;
        Desk.Menu("Ad-Hoc Reports...", f => { if (f is QueryBuilderForm q) seen = q; return false; });
        Assert.NotNull(seen);
        Assert.Equal(Program.G_con_intTableContacts, seen.TableNumber);
    }

    [Fact]
    public void Configuration_options_keep_the_users_choice_in_their_settings_and_the_shared_ones_in_the_ini()
    {
        Desk.Start();
        var ini = Program.Sys.INIPath;
        Program.Sys.INIPath = System.IO.Path.GetTempFileName();   // OK rewrites the whole INI file
        Program.Sys.Configuration.PreviewNewScreens = "Y";
        try
        {
            var seen = false;
            Desk.Menu("Configuration Options...", f =>
            {
                if (!(f is ConfigOptionsForm c) || seen) return false;
                if (new System.Diagnostics.StackTrace().GetFrames().Any(x => x.GetMethod().Name == "OnLoad")) return true;   // still loading
                seen = true;
                c.chkPreviewNewScreens.Checked = false;
                c.cmdOK.PerformClick();
                return true;
            });
            Assert.True(seen);
            Assert.Equal("N", Program.Sys.Configuration.PreviewNewScreens);
            var user = (string)LorraTia.Results.Framework.DatabaseHelper.Read("SELECT UserConfiguration FROM SecUsers WHERE UserID = 'ADMIN'", null)[0]["UserConfiguration"];
            Assert.Contains("CFG_PREVIEWNEWSCREENS=N\r\n", user);
            var shared = System.IO.File.ReadAllText(Program.Sys.INIPath);
            Assert.StartsWith("[GENERAL]", shared);
            Assert.Contains("SQLSERVERDB=results", shared);
            Assert.DoesNotContain("CFG_PREVIEWNEWSCREENS", shared);
        }
        finally { System.IO.File.Delete(Program.Sys.INIPath); Program.Sys.INIPath = ini; }
    }
}
