using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Reflection;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTree;
using LorraTia.Results.Framework;
using Results;
using Xunit;

// The contacts data centre's Combine Contacts tool, opened from the menu as DataCentreTests does, and the
// contact's Rapid Add for Groups, opened as SWResults.RunRapidAdd opens it from the contact's record screen;
// the grid's Export to Excel.
public class ContactMergeTests
{
    static IEnumerable<Control> All(Control c) => new[] { c }.Concat(c.Controls.Cast<Control>().SelectMany(All));

    [Fact]
    public void Combine_moves_the_second_contacts_records_and_missing_fields_into_the_first()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9981, 9982)");
        Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID = 99981");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, City, Email, AssignedTo, Private, UpdatedOn) VALUES " +
            "(9981, 'Merge, Mia', 'Merge', 'Mia', 'Lyon', NULL, 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9982, 'Merge, Max', 'Merge', 'Max', 'Nantes', 'max@merge.test', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ContactID, Description) VALUES (99981, 9982, 'Call Max')");
        var handled = new HashSet<Form>();
        try
        {
            var grid = DataCentreTests.Open(main, "My Contacts").GridControl;
            foreach (var r in grid.BaseGridView.Rows.Cast<UltraGridRow>().Where(r => new[] { "9981", "9982" }.Contains(r.Cells["ContactID"].Value.ToString()))) r.Cells["Checked"].Value = true;
            var combine = All(grid).OfType<ToolStrip>().SelectMany(t => t.Items.Cast<ToolStripItem>()).First(i => i.Text == "Combine Contacts");
            Desk.Seen.Clear();
            Desk.Run(combine.PerformClick, f =>
            {
                if (handled.Contains(f)) return true;
                if (!(f is CombineContactsForm c)) return false;   // message boxes: the default answer (Yes, OK)
                if (new System.Diagnostics.StackTrace().GetFrames().Any(x => x.GetMethod().Name == "OnLoad")) return true;
                handled.Add(f);
                c.BeginInvoke(new Action(() =>
                {
                    try
                    {
                        // The user checks the header of the first contact's column: it becomes the destination.
                        c.ug1.ActiveCell = c.ug1.Rows[0].Cells[1];
                        c.ug1.Rows[0].Cells[1].Value = true;
                        var until = DateTime.Now.AddSeconds(20);
                        while (!c.cmdMerge.Enabled && DateTime.Now < until) Application.DoEvents();
                        c.cmdMerge.PerformClick();
                    }
                    finally { if (!c.IsDisposed && c.Visible) c.Close(); }
                }));
                return true;
            });
            Assert.Contains(Desk.Seen, s => s.Contains("The Merge has completed successfully."));
            var rows = DatabaseHelper.Read("SELECT ContactID, City, Email FROM Results_Contacts WHERE ContactID IN (9981, 9982)", null);
            Assert.Equal(new object[] { 9981, "Lyon", "max@merge.test" }, rows.Single().Values.ToArray());
            Assert.Equal(9981, DatabaseHelper.ReadScalar("SELECT ContactID FROM Results_Activities WHERE ActivityID = 99981", null));
        }
        finally
        {
            DataCentreTests.Close(main);
            Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID = 99981");
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9981, 9982)");
        }
    }
    [Fact]
    public void Rapid_add_for_groups_adds_the_ticked_group_to_the_contact()
    {
        Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9991");
        Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID = 9991");
        Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code IN ('H21AA', 'H21AB')");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private) VALUES (9991, 'Group, Gil', 'Group', 'ADMIN', 'N')");
        Desk.Sql("INSERT INTO Lookup_ContactCategoryCodes (Code, Description, ProjectCategory) VALUES ('H21AA', 'Alpha club', 'H21A'), ('H21AB', 'Beta club', 'H21A')");
        try
        {
            Desk.Seen.Clear();
            var started = false;
            using (var c = new ContactCategoriesAddForm { RecID = 9991, AddWhat = "" })   // RunRapidAdd(sw, contact, "GROUPS")
            {
                Desk.Run(() => c.ShowDialog(), f =>
                {
                    if (f != c) return Desk.MsgText(f).Contains("Nothing was done") && Click(f, "No");   // stay for another try
                    if (started || new System.Diagnostics.StackTrace().GetFrames().Any(x => x.GetMethod().Name == "OnLoad")) return true;
                    started = true;
                    c.BeginInvoke(new Action(() =>
                    {
                        try
                        {
                            c.cmdProcess.PerformClick();   // nothing ticked yet
                            var box = (int)typeof(ContactCategoriesAddForm).GetField("intCheckboxCell", BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static).GetValue(c);
                            var node = c.utrPick.Nodes.Cast<UltraTreeNode>().SelectMany(n => n.Nodes.Cast<UltraTreeNode>()).First(n => n.Cells.Cast<UltraTreeNodeCell>().Any(x => (x.Value ?? "").ToString() == "H21AA"));
                            node.Cells[box].Value = true;
                            c.cmdProcess.PerformClick();
                        }
                        finally { if (!c.IsDisposed && c.Visible) c.Close(); }
                    }));
                    return true;
                });
            }
            Assert.Contains(Desk.Seen, s => s.Contains("0 Records have been added"));
            Assert.Contains(Desk.Seen, s => s.Contains("1 Record has been added"));
            var codes = DatabaseHelper.Read("SELECT CategoryCode, AddedBy FROM Results_ContactCategories WHERE ContactID = 9991", null);
            Assert.Equal(new object[] { "H21AA", "ADMIN" }, codes.Single().Values.ToArray());
        }
        finally
        {
            Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID = 9991");
            Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code IN ('H21AA', 'H21AB')");
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9991");
        }
    }

    [Fact]
    public void Export_to_excel_writes_only_the_checked_contacts_of_the_grid()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9993, 9994)");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES " +
            "(9993, 'Excel, Ella', 'Excel', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9994, 'Excel, Emil', 'Excel', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        var file = Path.Combine(Path.GetTempPath(), "h21a" + Guid.NewGuid().ToString("N") + ".xls");
        var handled = new HashSet<Form>();
        try
        {
            var grid = DataCentreTests.Open(main, "My Contacts").GridControl;
            // The user ticks both contacts, then clears Emil's box.
            foreach (var r in grid.BaseGridView.Rows.Cast<UltraGridRow>().Where(r => new[] { "9993", "9994" }.Contains(r.Cells["ContactID"].Value.ToString()))) r.Cells["Checked"].Value = true;
            grid.BaseGridView.Rows.Cast<UltraGridRow>().Single(r => r.Cells["ContactID"].Value.ToString() == "9994").Cells["Checked"].Value = false;
            var excel = All(grid).OfType<ToolStrip>().SelectMany(t => t.Items.OfType<ToolStripDropDownItem>()).SelectMany(i => i.DropDownItems.Cast<ToolStripItem>()).First(i => i.Text == "Export to Excel");
            Desk.Seen.Clear();
            Desk.Run(excel.PerformClick, f =>
            {
                if (handled.Contains(f)) return true;
                var save = f.Controls.OfType<Button>().FirstOrDefault(b => b.Text.Replace("&", "") == "Save");
                if (save == null) return false;
                handled.Add(f);
                All(f).OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = file;   // the save dialog's file name
                f.BeginInvoke(new Action(save.PerformClick));
                return true;
            });
            Assert.True(File.Exists(file), string.Join("\n", Desk.Seen));
            var sheet = File.ReadAllText(file);
            Assert.Contains("Excel, Ella", sheet);
            Assert.DoesNotContain("Excel, Emil", sheet);
        }
        finally { DataCentreTests.Close(main); File.Delete(file); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9993, 9994)"); }
    }

    static bool Click(Form f, string button)
    {
        f.Controls.OfType<Button>().First(b => b.Text.Replace("&", "") == button).PerformClick();
        return true;
    }
}
