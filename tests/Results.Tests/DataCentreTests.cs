using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Reflection;
using Results;
using Xunit;

// The ribbon's instant search (PerformInstantSearch) and the data centres that the menu opens in the main form.
public class DataCentreTests
{
    [Fact]
    public void Instant_search_reports_when_no_contact_matches()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9902");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private) VALUES (9902, 'Other, Olga', 'Other', 'Olga', 'ADMIN', 'N')");
        main.InstantSearchTextBox.Text = "Nobodyhere";
        Desk.Seen.Clear();
        Desk.Menu("CMDINSTANTSEARCH");
        Assert.Contains(Desk.Seen, s => s.Contains("No Contacts were found"));
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9902");
    }

    // Shows the main form as Application.Run does (its data centres are MDI tabs) and opens a menu command's data centre.
    internal static RENVAREL Open(MainForm main, string menu)
    {
        Desk.Run(() => main.Show());
        Program.Sys.Configuration.PreviewNewScreens = "N";   // the classic screens: the preview's HTML screens aren't shipped
        Desk.Menu(menu);
        var form = main.MdiChildren.OfType<RENVARELForm>().Last();
        return (RENVAREL)typeof(RENVARELForm).GetField("_renvarel", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
    }

    internal static void Close(MainForm main) => Desk.Run(() =>
    {
        foreach (var f in main.MdiChildren) f.Close();
        main.Hide();
    });

    [Fact]
    public void My_contacts_lists_only_the_users_contacts()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9911, 9912, 9913)");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES " +
            "(9911, 'Mine, Mia', 'Mine', 'Mia', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9912, 'Other, Olga', 'Other', 'Olga', 'BOB', 'N', NOW() + INTERVAL 1 DAY), " +
            "(9913, 'Old, Otto', 'Old', 'Otto', 'ADMIN', 'N', '2001-01-01')");
        try
        {
            var grid = Open(main, "My Contacts").GridControl.BaseGridView;
            Assert.Equal(new[] { "Mine, Mia", "Old, Otto" }, grid.Rows.Cast<Infragistics.Win.UltraWinGrid.UltraGridRow>().Where(r => r.Cells["ContactID"].Value.ToString().StartsWith("991")).Select(r => r.Cells["DisplayName"].Value).ToArray());
        }
        finally { Close(main); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9911, 9912, 9913)"); }
    }

    static IEnumerable<Control> All(Control c) => new[] { c }.Concat(c.Controls.Cast<Control>().SelectMany(All));

    [Fact]
    public void Mail_merge_opens_the_contacts_letter_templates_for_the_selected_contact()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9941");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES (9941, 'Letter, Lea', 'Letter', 'Lea', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("DELETE FROM SWLetters WHERE LetterID IN (9941, 9943, 9944)");
        Desk.Sql("INSERT INTO SWLetters (LetterID, Tab_LinkID, LetterName, CreatedDate, LastModifiedDate, Template, Private, Owner, Document) VALUES " +
            "(9941, @t, 'Welcome h21', '2020-01-01', '2020-01-02', 0, 0, 'BOB', 'Dear'), (9943, @t, 'Old h21', '2005-01-01', '2005-01-02', 0, 0, 'ADMIN', 'x'), " +
            "(9944, @o, 'Other table h21', '2020-01-01', '2020-01-02', 0, 0, 'ADMIN', 'x')", "@t", Program.G_con_intTableContacts, "@o", Program.G_con_intTableContacts + 1);
        try
        {
            var grid = Open(main, "My Contacts").GridControl;
            grid.BaseGridView.ActiveRow = grid.BaseGridView.Rows.Cast<Infragistics.Win.UltraWinGrid.UltraGridRow>().Single(r => r.Cells["ContactID"].Value.ToString() == "9941");
            var mailMerge = All(grid).OfType<ToolStrip>().SelectMany(t => t.Items.Cast<ToolStripItem>()).First(i => i.Text == "Mail Merge");
            Desk.Run(mailMerge.PerformClick);
            var letters = main.MdiChildren.OfType<LettersForm>().Single();
            Assert.Equal(new[] { "9941" }, letters.IDs);
            Assert.Equal(new object[] { "Welcome h21" }, letters.BaseGridView.Rows.Cast<Infragistics.Win.UltraWinGrid.UltraGridRow>().Select(r => r.Cells["LetterName"].Value).ToArray());
        }
        finally { Close(main); Desk.Sql("DELETE FROM SWLetters WHERE LetterID IN (9941, 9943, 9944)"); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9941"); }
    }

    [Fact]
    public void Mass_update_writes_the_entered_city_to_the_selected_contact_only()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9951, 9952)");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, City, AssignedTo, Private, UpdatedOn) VALUES " +
            "(9951, 'Mass, Max', 'Mass', 'Max', 'Lille', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9952, 'Mass, Mona', 'Mass', 'Mona', 'Lille', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        var handled = new HashSet<Form>();
        try
        {
            var grid = Open(main, "My Contacts").GridControl;
            grid.BaseGridView.ActiveRow = grid.BaseGridView.Rows.Cast<Infragistics.Win.UltraWinGrid.UltraGridRow>().Single(r => r.Cells["ContactID"].Value.ToString() == "9951");
            var massUpdate = All(grid).OfType<ToolStrip>().SelectMany(t => t.Items.Cast<ToolStripItem>()).First(i => i.Text == "Mass Update");
            Desk.Seen.Clear();
            Desk.Run(massUpdate.PerformClick, f =>
            {
                if (handled.Contains(f)) return true;   // the steps below close it
                if (!(f is ContactMassUpdateForm m)) return false;   // message boxes: the default answer
                if (new System.Diagnostics.StackTrace().GetFrames().Any(x => x.GetMethod().Name == "OnLoad")) return true;   // still loading
                handled.Add(f);
                // The user's clicks, from the dialog's own message loop (the timer doesn't tick inside its own handler).
                m.BeginInvoke(new System.Action(() =>
                {
                    try
                    {
                        m.cmdUpdateFields.PerformClick();   // nothing entered yet
                        m.txtCity.Text = "Reims21";
                        m.cmdUpdateFields.PerformClick();
                    }
                    finally { m.cmdExit.PerformClick(); }
                }));
                return true;
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Please enter a value in one or more of the listed fields"));
            Assert.Contains(Desk.Seen, s => s.Contains("Update completed successfully."));
            var rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ContactID, City, UpdatedBy FROM Results_Contacts WHERE ContactID IN (9951, 9952) ORDER BY ContactID", null);
            Assert.Equal(new object[] { 9951, "Reims21", "ADMIN" }, rows[0].Values.ToArray());
            Assert.Equal("Lille", rows[1]["City"]);
        }
        finally { Close(main); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9951, 9952)"); }
    }
}
