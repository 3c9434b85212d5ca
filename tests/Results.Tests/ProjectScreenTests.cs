using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Results;
using Xunit;
using static RecordScreenTests;

// The project (76), sales opportunity (89) and service order (91) record screens that the Contacts data centre's Add menu
// opens for the selected contact, driven through the screen's own Save handler as in RecordScreenTests.
public class ProjectScreenTests
{
    // Selects the contact in "My Contacts" and clicks the Add menu's entry; the steps run on the screen it opens, which is then closed
    // (and `line`, where given, on each line screen, a frmRefModal, that the steps open through the screen's child grid).
    internal static void AddForContact(MainForm main, int contactId, string entry, Action<TorviLin.ctlReference> steps, Action<TorviLin.ctlReference> line = null)
    {
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N\r\n' WHERE UserID = 'ADMIN'");
        Program.Sys.ReadPersonalConfiguration();
        // the contacts count that startup takes (Invoices, Payments and Quotes are refused while it is 0)
        Program.Sys.CountContactRecords = Convert.ToInt32(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT COUNT(*) AS N FROM Results_Contacts", null)[0]["N"]);
        var dc = DataCentreTests.Open(main, "My Contacts");
        var grid = dc.GridControl.BaseGridView;
        grid.ActiveRow = grid.Rows.Cast<Infragistics.Win.UltraWinGrid.UltraGridRow>().Single(r => r.Cells["ContactID"].Value.ToString() == contactId.ToString());
        Desk.Seen.Clear();
        var handled = new HashSet<Form>();
        Desk.Run(() =>
        {
            var drop = All(dc.GridControl).OfType<ToolStrip>().SelectMany(t => t.Items.OfType<ToolStripDropDownItem>()).First(i => i.Text == "Add");
            drop.ShowDropDown();
            drop.DropDownItems.Cast<ToolStripItem>().First(i => i.Text == entry).PerformClick();
            drop.HideDropDown();
        }, f =>
        {
            if (handled.Contains(f)) return true;
            var todo = f is SWMainForm ? steps : f is TorviLin.frmRefModal ? line : null;
            if (todo == null) return false;
            handled.Add(f);
            var ctl = (TorviLin.ctlReference)(f is SWMainForm sw ? sw.ctlSWRefMain : f.GetType().GetProperty("ctlReference1", Any | System.Reflection.BindingFlags.IgnoreCase).GetValue(f));
            f.BeginInvoke(new Action(() => { try { todo(ctl); } catch (Exception ex) { Desk.Seen.Add(ex.ToString()); } finally { f.Close(); } }));
            return true;
        });
    }

    static object[] Row(string sql) => Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read(sql, null)).Values.ToArray();

    static void WithContact(int id, string cleanup, Action<MainForm> body)
    {
        var main = Desk.Start();
        Desk.Sql(cleanup); Desk.Sql($"DELETE FROM Results_Contacts WHERE ContactID = {id}");
        Desk.Sql($"INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES ({id}, 'Client, Cy', 'Client', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        try { body(main); }
        finally { DataCentreTests.Close(main); Desk.Sql(cleanup); Desk.Sql($"DELETE FROM Results_Contacts WHERE ContactID = {id}"); }
    }

    [Fact]
    public void A_project_added_for_a_contact_needs_its_percent_complete_within_0_to_100()
    {
        WithContact(9971, "DELETE FROM Results_Projects WHERE ContactID = 9971 OR Code = 'H21PRJ'", main =>
        {
            AddForContact(main, 9971, "Project", ctl =>
            {
                Set(ctl, "Code", "H21PRJ");
                Set(ctl, "ProjectName", "Roof");
                Set(ctl, "PercentComplete", 150);
                Press(ctl, "cmdSave_Click");   // refused
                Set(ctl, "PercentComplete", 40);
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Percent Complete should be between 0% and 100%!"));
            Assert.Equal(new object[] { "H21PRJ", "Roof", 40.0, "N", "ADMIN" }, Row("SELECT Code, ProjectName, PercentComplete, IsOpportunity, UpdatedBy FROM Results_Projects WHERE ContactID = 9971"));
        });
    }

    [Fact]
    public void A_sales_opportunity_added_for_a_contact_needs_its_probability_within_0_to_100()
    {
        WithContact(9972, "DELETE FROM Results_Projects WHERE ContactID = 9972 OR Code = 'H21OPP'", main =>
        {
            AddForContact(main, 9972, "Sales Opportunity", ctl =>
            {
                Set(ctl, "Code", "H21OPP");
                Set(ctl, "OPP_PROBABILITY", 120);
                Press(ctl, "cmdSave_Click");   // refused
                Set(ctl, "OPP_PROBABILITY", 75);
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Percent Probability should be between 0% and 100%!"));
            Assert.Equal(new object[] { "H21OPP", 75.0, "Y", "ADMIN" }, Row("SELECT Code, OPP_PROBABILITY, IsOpportunity, UpdatedBy FROM Results_Projects WHERE ContactID = 9972"));
        });
    }

    [Fact]
    public void A_service_order_added_for_a_contact_needs_a_description()
    {
        WithContact(9973, "DELETE FROM Results_Activities WHERE ContactID = 9973", main =>
        {
            AddForContact(main, 9973, "Service Order", ctl =>
            {
                Press(ctl, "cmdSave_Click");   // no description
                Set(ctl, "Description", "Fix boiler");
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Please enter a description."));
            Assert.Equal(new object[] { "Fix boiler", "ADMIN" }, Row("SELECT Description, UpdatedBy FROM Results_Activities WHERE ContactID = 9973"));
        });
    }
}
