using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using LorraTia.Results.Framework;
using Results;
using Xunit;
using Outlook = Microsoft.Office.Interop.Outlook;
using Excel = Microsoft.Office.Interop.Excel;

// A loaded report's print, export and e-mail, the report list's double-click and a missing report file: the Reports
// dialog as ProcessMenuOption opens it, through the Crystal stand-in.
public class ReportOutputTests
{
    // The start behind the licence check with the framework API signed in (as in ReportsTests), and one report row and file.
    static void Start(int id, string module, string name, string filter = "", bool file = true)
    {
        Desk.Start();
        bool ok = Program.api != null;
        if (!ok) Desk.Run(() =>
        {
            ResultsAPIController.InitializeAPI();
            ok = ResultsAPIController._apiInitialized.WaitOne(30000) && ResultsAPIController.LoginAPI("ADMIN", "PW");
        });
        if (!ok) Program.api = null;   // the next test signs in again
        Assert.True(ok, string.Join("; ", Desk.Seen));
        Desk.Sql("DELETE FROM Results_Reports WHERE ReportID = @id", "@id", id);
        Desk.Sql("INSERT INTO Results_Reports (ReportID, ReportModule, ReportNumber, ReportName, ReportDescription, ReportFilter, ShowGroupingTree) VALUES (@id, @m, @id, @n, 'Test report', @f, 'N')",
            "@id", id, "@m", module, "@n", name, "@f", filter);
        var path = Path.Combine(Program.Sys.Configuration.ReportsDirectory, name);
        if (file) File.WriteAllText(path, "report"); else File.Delete(path);
        Desk.Seen.Clear();
    }

    // Opens the menu's Reports dialog, picks the report row and hands the dialog to the user's action; the other windows
    // that open meanwhile go to onOther (default: OK/Yes or closed).
    static void Use(string menu, string name, Action<ReportsForm> act, Func<Form, bool> onOther = null)
    {
        bool busy = false;
        Desk.Menu(menu, f =>
        {
            if (!(f is ReportsForm r)) return onOther?.Invoke(f) ?? false;
            if (busy) return true;
            busy = true;
            // The user's clicks, from the dialog's own message loop (the timer doesn't tick inside its own handler).
            r.BeginInvoke(new Action(() =>
            {
                try
                {
                    foreach (var row in r.BaseGridView.Rows)
                        if (row.Cells["ReportName"].Value.ToString() == name) r.BaseGridView.ActiveRow = row;
                    act(r);
                }
                catch (Exception e) { Desk.Seen.Add(e.ToString()); }
                finally { r.Close(); }
            }));
            return true;
        });
    }

    static ToolStripItem Tool(Control form, string caption) =>
        All(form).OfType<ToolStrip>().SelectMany(s => s.Items.Cast<ToolStripItem>()).First(i => i.Text == caption);

    static System.Collections.Generic.IEnumerable<Control> All(Control c) => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x)));

    [Fact]
    public void Printing_an_invoice_report_stamps_the_printed_date_on_the_invoices_it_selects()
    {
        Start(9502, "ORDERS-REPORTS", "OI100 T9502 Invoice.rpt", "{Results_Orders.InvoiceID} = 9502");
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID IN (9502, 9503)");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9502");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (9502, 'Print, Pia')");
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID) VALUES (9502, 9502), (9503, 9502)");
        Desk.Start();   // counts the contacts, as the start does
        // What a passed check of a Suite licence leaves behind (License.New sets the type from the licence), as in BillingTests.
        Program.Sys.LIC_TypeCode = "PRO";
        // A user not limited to assigned records (SecUsers.LimitToAssigned 'N'): the stamp's WHERE is the report's own filter.
        Program.Security.LimitToAssigned = false;
        var today = DateTime.Today;
        try { Use("Invoices Reports", "OI100 T9502 Invoice.rpt", r => Tool(r, "Print").PerformClick()); }
        finally { Program.Sys.LIC_TypeCode = null; }
        Assert.Contains(Desk.Seen, s => s.Contains("Update the Printed Date"));
        var rows = DatabaseHelper.Read("SELECT PrintedDate FROM Results_Orders WHERE InvoiceID IN (9502, 9503) ORDER BY InvoiceID", null);
        Assert.True(rows[0]["PrintedDate"] is DateTime d && d >= today, string.Join("; ", Desk.Seen));
        Assert.True(rows[1]["PrintedDate"] == null || rows[1]["PrintedDate"] is DBNull);
    }

    [Fact]
    public void Export_writes_the_loaded_report_to_the_file_the_user_picks()
    {
        Start(9504, "CONTACTS-REPORTS", "T9504 Contact List.rpt");
        var file = Path.Combine(Path.GetTempPath(), "h21d-" + Guid.NewGuid().ToString("N") + ".pdf");
        Use("Standard Reports", "T9504 Contact List.rpt", r => Tool(r, "Export").PerformClick(), f =>
        {
            if (f.Text != "Export Report") return false;
            All(f).OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
            All(f).OfType<Button>().First(b => b.Text.Replace("&", "") == "Save").PerformClick();
            return true;
        });
        Assert.True(File.Exists(file), string.Join("; ", Desk.Seen));
        Assert.StartsWith("T9504 Contact List", File.ReadAllText(file));
        File.Delete(file);
    }

    [Fact]
    public void Email_exports_the_report_as_PDF_and_sends_it_from_the_mail_form()
    {
        Start(9505, "CONTACTS-REPORTS", "T9505 Contact List.rpt");
        var cfg = Program.Sys.Configuration;
        cfg.UseResultsEMailForm = "Y"; cfg.UseOutLook = "Y"; cfg.UseOutLook64 = "N";
        cfg.ExportDirectory = Path.Combine(Path.GetTempPath(), "h21d-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
        Directory.CreateDirectory(cfg.ExportDirectory);
        string attached = null;
        Use("Standard Reports", "T9505 Contact List.rpt", r => Tool(r, "Email by PDF").PerformClick(), f =>
        {
            if (!(f is EmailOutForm m)) return false;
            if (attached != null) return true;
            attached = m.txtAList.Text;
            m.txtTo.Text = "ann@acme.example";
            m.txtSubject.Text = "T9505 contact list";
            m.chkCreateActivity.Checked = false;
            m.BeginInvoke(new Action(m.cmdSend.PerformClick));
            return true;
        });
        var pdf = cfg.ExportDirectory + "CONTACTS.pdf";
        Assert.Equal(pdf + ";", attached);
        Assert.StartsWith("T9505 Contact List", File.ReadAllText(pdf));
        var sent = new Outlook.Application().Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Cast<Outlook.MailItem>();
        var mail = sent.Single(x => x.Subject == "T9505 contact list");
        Assert.Equal("ann@acme.example", mail.To);
        Assert.Equal(pdf, mail.Attachments[1].PathName);
        Directory.Delete(cfg.ExportDirectory, true);
    }

    [Fact]
    public void Double_clicking_a_report_row_opens_its_preview()
    {
        Start(9506, "CONTACTS-REPORTS", "T9506 Contact List.rpt");
        string shown = null, caption = null;
        Use("Standard Reports", "T9506 Contact List.rpt", r =>
        {
            var view = r.BaseGridView.Controls.OfType<DataGridView>().Single();
            typeof(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(view, new object[] { new DataGridViewCellEventArgs(0, r.BaseGridView.ActiveRow.Index) });
            if (r.CrystalReportViewer1.Visible) shown = (r.CrystalReportViewer1.ReportSource as ReportDocument)?.FileName;
            caption = Tool(r, "Close Preview").Text;
        });
        Assert.EndsWith("T9506 Contact List.rpt", shown?.Replace('\\', '/'));
        Assert.Equal("Close Preview", caption);
    }

    [Fact]
    public void A_report_whose_file_is_missing_is_reported_and_not_loaded()
    {
        Start(9507, "CONTACTS-REPORTS", "T9507 Gone.rpt", file: false);
        bool shown = true;
        Use("Standard Reports", "T9507 Gone.rpt", r => { Tool(r, "Open Preview").PerformClick(); shown = r.CrystalReportViewer1.Visible; });
        Assert.Contains(Desk.Seen, s => s.Contains("Missing Report") && s.Contains("Report T9507 Gone.rpt does not exist."));
        Assert.False(shown);
    }
    [Fact]
    public void Graph_charts_the_listed_sales_opportunities_by_rep_in_Excel()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Lookup_GraphCombos WHERE ID = 9508");
        Desk.Sql("INSERT INTO Lookup_GraphCombos (ID, DataCenter, Title, XAxisName, XAxisField, YAxisName, YAxisField, Calculation) VALUES (9508, 'Sales Opportunities', 'T9508 Amount by rep', 'Sales Rep', 'SalesRep', 'Amount', 'Opp_Amount', 'SUM')");
        Desk.Sql("DELETE FROM Results_Projects WHERE Code LIKE 'T9508%'");
        Desk.Sql("INSERT INTO Results_Projects (Code, ProjectName, IsOpportunity, SalesRep, Opp_Amount, AssignedTo, UpdatedOn) VALUES " +
            "('T9508A', 'T9508 A', 'Y', 'T9508R1', 100, 'ADMIN', NOW()), ('T9508B', 'T9508 B', 'Y', 'T9508R1', 50, 'ADMIN', NOW()), ('T9508C', 'T9508 C', 'Y', 'T9508R2', 30, 'ADMIN', NOW())");
        Excel.Application.Shown.Clear();
        try
        {
            var grid = DataCentreTests.Open(main, "Sales Opportunities Management").GridControl;
            var graph = All(grid).OfType<ToolStrip>().SelectMany(t => t.Items.Cast<ToolStripItem>()).First(i => i.Text == "Graph");
            bool picked = false;
            Desk.Run(graph.PerformClick, f =>
            {
                if (!(f is GraphForm g)) return false;
                if (picked) return true;
                picked = true;
                g.BeginInvoke(new Action(() =>
                {
                    g.cboGraphName.SelectedItem = "T9508 Amount by rep";
                    g.cboGraphStyle.Text = "Bar";
                    g.cmdGraphIt.PerformClick();
                }));
                return true;
            });
            var xl = Excel.Application.Shown.Single();
            var sheet = xl.Workbooks[0].Sheets["Sheet1"];
            var cells = Enumerable.Range(1, 50).Select(r => $"{((Excel.Range)sheet.Cells[r, 1]).Value}={((Excel.Range)sheet.Cells[r, 2]).Value}").ToList();
            Assert.Contains("T9508R1=150", cells.Select(c => c.Replace(".0000", "")));
            Assert.Contains("T9508R2=30", cells.Select(c => c.Replace(".0000", "")));
            Assert.Equal(Excel.XlChartType.xlColumnClustered, xl.ActiveChart.ChartType);
            Assert.Equal("T9508 Amount by rep", xl.ActiveChart.ChartTitle.Text);
            Assert.Equal("Sales Rep", xl.ActiveChart.Axes(Excel.XlAxisType.xlCategory).AxisTitle.Characters.Text);
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Projects WHERE Code LIKE 'T9508%'"); }
    }
}
