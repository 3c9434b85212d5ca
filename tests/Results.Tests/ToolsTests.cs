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
}
