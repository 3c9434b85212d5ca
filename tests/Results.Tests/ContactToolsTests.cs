using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTree;
using Results;
using Xunit;

// The contacts data centre's grid tools (find duplicates, group search by category), opened from the menu as DataCentreTests does.
public class ContactToolsTests
{
    static IEnumerable<Control> All(Control c) => new[] { c }.Concat(c.Controls.Cast<Control>().SelectMany(All));

    [Fact]
    public void Find_duplicates_lists_the_contacts_that_share_a_display_name()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9961, 9962, 9963)");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES " +
            "(9961, 'Twin, Tia h21d', 'Twin', 'Tia', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9962, 'Twin, Tia h21d', 'Twin', 'Tia', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), " +
            "(9963, 'Single, Sam h21d', 'Single', 'Sam', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        try
        {
            var grid = DataCentreTests.Open(main, "My Contacts").GridControl;
            var find = All(grid).OfType<ToolStrip>().SelectMany(t => t.Items.Cast<ToolStripItem>()).First(i => i.Text == "Find Duplicates");
            Desk.Run(find.PerformClick, f =>
            {
                if (!(f is SelectDuplicateForm d)) return false;
                d.cmdOK.PerformClick();   // the first field, Display Name
                return true;
            });
            var ids = grid.BaseGridView.Rows.Cast<Infragistics.Win.UltraWinGrid.UltraGridRow>().Select(r => r.Cells["ContactID"].Value.ToString()).ToList();
            Assert.Contains("9961", ids);
            Assert.Contains("9962", ids);
            Assert.DoesNotContain("9963", ids);
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9961, 9962, 9963)"); }
    }
    [Fact]
    public void Group_search_lists_the_contacts_in_the_ticked_category()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9971, 9972)");
        Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID IN (9971, 9972)");
        Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code IN ('H21DA', 'H21DB')");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES " +
            "(9971, 'Alpha, Al h21d', 'Alpha', 'Al', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9972, 'Beta, Bo h21d', 'Beta', 'Bo', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("INSERT INTO Lookup_ContactCategoryCodes (Code, Description, ProjectCategory) VALUES ('H21DA', 'Alpha group', 'H21D'), ('H21DB', 'Beta group', 'H21D')");
        Desk.Sql("INSERT INTO Results_ContactCategories (CategoryID, ContactID, CategoryCode) VALUES (99971, 9971, 'H21DA'), (99972, 9972, 'H21DB')");
        var handled = new HashSet<Form>();
        try
        {
            var grid = DataCentreTests.Open(main, "My Contacts").GridControl;
            var search = All(grid).OfType<ToolStrip>().SelectMany(t => t.Items.Cast<ToolStripItem>()).First(i => i.Text == "Group Search");
            Desk.Seen.Clear();
            Desk.Run(search.PerformClick, f =>
            {
                if (handled.Contains(f)) return true;
                if (!(f is ContactCategoriesAddForm c)) return false;
                if (new System.Diagnostics.StackTrace().GetFrames().Any(x => x.GetMethod().Name == "OnLoad")) return true;
                handled.Add(f);
                c.BeginInvoke(new System.Action(() =>
                {
                    try
                    {
                        c.cmdProcess.PerformClick();   // nothing ticked yet
                        var box = (int)typeof(ContactCategoriesAddForm).GetField("intCheckboxCell", BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static).GetValue(c);
                        var node = c.utrPick.Nodes.Cast<UltraTreeNode>().SelectMany(n => n.Nodes.Cast<UltraTreeNode>()).First(n => n.Cells.Cast<UltraTreeNodeCell>().Any(x => (x.Value ?? "").ToString() == "H21DA"));
                        node.Cells[box].Value = true;
                        c.cmdProcess.PerformClick();
                    }
                    finally { if (!c.IsDisposed && c.Visible) c.Close(); }
                }));
                return true;
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Please Select at least one Entry"));
            var ids = grid.BaseGridView.Rows.Cast<Infragistics.Win.UltraWinGrid.UltraGridRow>().Select(r => r.Cells["ContactID"].Value.ToString()).ToList();
            Assert.Equal(new[] { "9971" }, ids.Where(x => x == "9971" || x == "9972").ToArray());
        }
        finally
        {
            DataCentreTests.Close(main);
            Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID IN (9971, 9972)");
            Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code IN ('H21DA', 'H21DB')");
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9971, 9972)");
        }
    }
}
