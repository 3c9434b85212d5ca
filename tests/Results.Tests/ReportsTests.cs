using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using Results;
using Xunit;

// Reports as ProcessMenuOption opens them, previewed through the Crystal stand-in.
public class ReportsTests
{
    [Fact]
    public void Standard_reports_previews_the_picked_report_in_the_viewer()
    {
        Desk.Start();
        // After the licence check the start sets up the embedded framework API that the login signs into.
        bool ok = Program.api != null;
        if (!ok) Desk.Run(() =>
        {
            ResultsAPIController.InitializeAPI();
            ok = ResultsAPIController._apiInitialized.WaitOne(30000) && ResultsAPIController.LoginAPI("ADMIN", "PW");
        });
        Assert.True(ok, string.Join("; ", Desk.Seen));
        Desk.Sql("DELETE FROM Results_Reports WHERE ReportID = 9501");
        Desk.Sql("INSERT INTO Results_Reports (ReportID, ReportModule, ReportNumber, ReportName, ReportDescription, ShowGroupingTree) VALUES (9501, 'CONTACTS-REPORTS', 'T9501', 'T9501 Contact List.rpt', 'Test contact list', 'N')");
        var dir = Program.Sys.Configuration.ReportsDirectory;
        Directory.CreateDirectory(dir);
        File.WriteAllText(Path.Combine(dir, "T9501 Contact List.rpt"), "report");
        string shown = null;
        Desk.Menu("Standard Reports", f =>
        {
            if (!(f is ReportsForm r)) return false;
            var grid = r.BaseGridView;
            foreach (var row in grid.Rows)
                if (row.Cells["ReportName"].Value.ToString() == "T9501 Contact List.rpt")
                    grid.ActiveRow = row;
            // The user picks the report and clicks Open Preview on the reports toolbar.
            foreach (var strip in All(r).OfType<ToolStrip>())
                foreach (ToolStripItem item in strip.Items)
                    if (item.Text == "Open Preview") item.PerformClick();
            if (r.CrystalReportViewer1.Visible && !grid.Visible)
                shown = (r.CrystalReportViewer1.ReportSource as ReportDocument)?.FileName;
            r.Close();
            return true;
        });
        Assert.True(shown != null, string.Join("; ", Desk.Seen));
        Assert.EndsWith("T9501 Contact List.rpt", shown.Replace('\\', '/'));
    }

    static System.Collections.Generic.IEnumerable<Control> All(Control c) => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x)));
}
