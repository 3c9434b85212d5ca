using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using LorraTia.Results.Framework;
using Results;
using Xunit;

// Office jobs of the signed-in user: the home page's edit form, the program's own login answer, mail-merge letters.
public class OfficeJobsTests
{
    static IEnumerable<Control> All(Control c) => new[] { c }.Concat(c.Controls.Cast<Control>().SelectMany(All));

    static void Click(Control form, string caption) =>
        All(form).OfType<ToolStrip>().SelectMany(t => t.Items.Cast<ToolStripItem>()).First(i => i.Text.Replace("&&", "&") == caption).PerformClick();

    // The home page is one shared form (an MDI tab of an earlier test's main form); closed and disposed, the next request builds it again.
    static void DropHomePage()
    {
        var home = HomePageForm.GetInstance();
        Desk.Run(() => { home.Close(); home.Dispose(); });
    }

    [Fact]
    public void Home_page_edit_form_saves_the_entrys_new_description_but_not_a_blank_one()
    {
        Desk.Start();
        Desk.Sql("DELETE FROM Results_HomePages WHERE HomePageID = 9121");
        Desk.Sql("DELETE FROM Lookup_DataCenters WHERE DataCenterID = 92");
        Desk.Sql("DELETE FROM QBProperties WHERE RowID = 9122");
        Desk.Sql("INSERT INTO Lookup_DataCenters (DataCenterID, DCName, DCScreenNumber, DCSortOrder, DCMainTable, DCUniqueField) VALUES (92, 'Contacts', 26, 1, 'Results_Contacts', 'ContactID')");
        Desk.Sql("INSERT INTO QBProperties (RowID, ScreenNum, QueryID, QueryType, QBTemp) VALUES (9122, 26, 'H21e clients', 'S', 0)");
        Desk.Sql("INSERT INTO Results_HomePages (HomePageID, HPDataCenterID, HPNamedSearchID, HPSearchDescr, HPSequence, HPAssignedTo, HPShowCount) VALUES (9121, 92, 9122, 'Clients', 10, 'ADMIN', 'N')");
        Func<string> descr = () => Convert.ToString(DatabaseHelper.Read("SELECT HPSearchDescr FROM Results_HomePages WHERE HomePageID = 9121", null)[0]["HPSearchDescr"]);
        try
        {
            DropHomePage();   // an earlier test's home page makes way, so the menu builds it anew
            Desk.Menu("My Home Page");
            var home = HomePageForm.GetInstance();
            var grid = (UltraGrid)home.GetType().GetProperty("BaseGridView", BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance).GetValue(home);
            Func<UltraGridRow> row = () => grid.Rows.Cast<UltraGridRow>().Single(r => Convert.ToString(r.Cells["HomePageID"].Value) == "9121");
            string entered = "";
            Func<Form, bool> edit = f =>
            {
                if (!(f is HomeEditForm e)) return false;
                if (e.txtSearchDescr.Text == "Clients")   // posted: the timer doesn't tick inside its own handler
                {
                    e.txtSearchDescr.Text = entered;
                    e.BeginInvoke((Action)e.cmdOK.PerformClick);
                }
                return true;
            };
            Desk.Seen.Clear();
            grid.ActiveRow = row();
            Desk.Run(() => Click(home, "Open"), edit);   // the description left blank
            Assert.Contains(Desk.Seen, s => s.Contains("Fields cannot be left blank."));
            Assert.Equal("Clients", descr());
            entered = "Key clients";
            grid.ActiveRow = row();
            Desk.Run(() => Click(home, "Open"), edit);
            Assert.Equal("Key clients", descr());
            Assert.Equal("Key clients", row().Cells["HPSearchDescr"].Value);
        }
        finally
        {
            DropHomePage();
            Desk.Sql("DELETE FROM Results_HomePages WHERE HomePageID = 9121");
            Desk.Sql("DELETE FROM Lookup_DataCenters WHERE DataCenterID = 92");
            Desk.Sql("DELETE FROM QBProperties WHERE RowID = 9122");
        }
    }

    [Fact]
    public void Login_with_a_wrong_password_is_refused_and_keeps_the_user_logged_in()
    {
        Desk.Start();
        var before = Program.Security;
        string message = null;
        bool tried = false;
        // The program's SystemLogin (as "Login as a different User" calls it) shows its login form.
        Desk.Run(() => Program.SystemLogin(false), f =>
        {
            if (!(f is SecurityLoginForm login)) return false;
            if (!tried)
            {
                tried = true;
                login.ctlPasswordMain.txtUserID.Text = "ADMIN";
                login.ctlPasswordMain.txtPassword.Text = "wrong";
                login.ctlPasswordMain.cmdOK.PerformClick();
                message = login.ctlPasswordMain.lblMessage.Text;
                login.ctlPasswordMain.cmdCancel.PerformClick();
            }
            return true;
        });
        Assert.Equal("Invalid User ID or Password.", message);
        Assert.Same(before, Program.Security);
    }

    // The letters form of the contacts data centre's Mail Merge, with its contact selected (as DataCentreTests opens it).
    static LettersForm OpenLetters(MainForm main, int contactID)
    {
        var grid = DataCentreTests.Open(main, "My Contacts").GridControl;
        grid.BaseGridView.ActiveRow = grid.BaseGridView.Rows.Cast<UltraGridRow>().Single(r => r.Cells["ContactID"].Value.ToString() == contactID.ToString());
        Desk.Run(() => Click(grid, "Mail Merge"));
        var letters = main.MdiChildren.OfType<LettersForm>().Single();
        // The editor page is found beside the entry assembly: Results.exe in the program, none under the test runner.
        var editor = (Solberix.Components.Desktop.pinEdit.pinEditWinFormControl)typeof(LettersForm).GetField("_PinEditWinFormControl1", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(letters);
        editor.EditorDirectory = AppDomain.CurrentDomain.BaseDirectory;
        editor.Initialize();
        return letters;
    }

    [Fact]
    public void Merge_open_fills_the_letters_merge_field_with_the_selected_contacts_value()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9961");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES (9961, 'Merge, Lea', 'Merge', 'Lea', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("DELETE FROM RefParent WHERE Tab_LinkID = @t", "@t", Program.G_con_intTableContacts);
        Desk.Sql("DELETE FROM RefColumn WHERE Tab_LinkID = @t", "@t", Program.G_con_intTableContacts);
        Desk.Sql("INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (@t, 'Results_Contacts', 'Contacts')", "@t", Program.G_con_intTableContacts);
        Desk.Sql("INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName, SLabel, Description, CType, Reference, QBField, Visible, CCombo, Tab, TabIndex) VALUES (@t, 1, 'FirstName', 'First Name', 'First Name', 'C', 'N', 'N', 'Y', 'N', 1, 1)", "@t", Program.G_con_intTableContacts);
        Desk.Sql("DELETE FROM SWLetters WHERE LetterID = 9961");
        Desk.Sql("INSERT INTO SWLetters (LetterID, Tab_LinkID, LetterName, CreatedDate, LastModifiedDate, Template, Private, Owner, Document) VALUES (9961, @t, 'Greeting h21e', '2020-01-01', '2020-01-02', 0, 0, 'ADMIN', @d)",
            "@t", Program.G_con_intTableContacts, "@d", "<P>Dear <INPUT TYPE='BUTTON' VALUE='{First Name}' TITLE=' SW*" + Program.G_con_intTableContacts + "|1|0|0*' NAME='f1'>,</P>");
        try
        {
            var letters = OpenLetters(main, 9961);
            letters.BaseGridView.ActiveRow = letters.BaseGridView.Rows.Cast<UltraGridRow>().Single(r => Convert.ToString(r.Cells["LetterID"].Value) == "9961");
            Desk.Seen.Clear();
            Desk.Run(() => Click(letters, "Merge & Preview Current"));
            var editor = (Solberix.Components.Desktop.pinEdit.pinEditWinFormControl)typeof(LettersForm).GetField("_PinEditWinFormControl1", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(letters);
            Assert.True(editor.Visible, string.Join("; ", Desk.Seen));
            Assert.Contains("Dear Lea,", editor.Text);
            Assert.DoesNotContain("SW*", editor.Text);
        }
        finally
        {
            DataCentreTests.Close(main);
            Desk.Sql("DELETE FROM SWLetters WHERE LetterID = 9961");
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9961");
            Desk.Sql("DELETE FROM RefColumn WHERE Tab_LinkID = @t", "@t", Program.G_con_intTableContacts);
            Desk.Sql("DELETE FROM RefParent WHERE Tab_LinkID = @t", "@t", Program.G_con_intTableContacts);
        }
    }

    [Fact]
    public void A_new_letter_gets_its_properties_and_a_merge_field_picked_from_the_list()
    {
        var main = Desk.Start();
        int table = Program.G_con_intTableContacts;
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9962");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES (9962, 'Props, Pia', 'Props', 'Pia', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("DELETE FROM RefParent WHERE Tab_LinkID = @t", "@t", table);
        Desk.Sql("DELETE FROM RefColumn WHERE Tab_LinkID = @t", "@t", table);
        Desk.Sql("INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (@t, 'Results_Contacts', 'Contacts')", "@t", table);
        Desk.Sql("INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName, SLabel, Description, CType, Reference, QBField, Visible, CCombo, Tab, TabIndex) VALUES (@t, 1, 'FirstName', 'First Name', 'Given', 'C', 'N', 'N', 'Y', 'N', 1, 1)", "@t", table);
        Desk.Sql("DELETE FROM SWLetters WHERE LetterName = 'Welcome h21e'");
        var handled = new HashSet<Form>();
        try
        {
            var letters = OpenLetters(main, 9962);
            var editor = (Solberix.Components.Desktop.pinEdit.pinEditWinFormControl)typeof(LettersForm).GetField("_PinEditWinFormControl1", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(letters);
            Desk.Seen.Clear();
            Desk.Run(() => Click(letters, "Add Document"), f =>
            {
                if (!(f is LetterPropertiesForm p)) return false;
                if (handled.Add(f))   // posted: the timer doesn't tick inside its own handler
                    p.BeginInvoke((Action)(() =>
                    {
                        p.btnOK.PerformClick();   // no description yet
                        p.DescriptionTextBox.Text = "Welcome h21e";
                        p.btnOK.PerformClick();
                    }));
                return true;
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Please enter a Description."));
            Assert.True(editor.Visible, string.Join("; ", Desk.Seen));
            // The editor's "Insert Field" toolbar item, as its page reports it.
            Desk.Run(() => editor.ClientInterface("C", "INSERTFIELDS", "", "", "", "", ""), f =>
            {
                if (!(f is MergeFieldsForm m)) return false;
                if (handled.Add(f))
                    m.BeginInvoke((Action)(() =>
                    {
                        m.lstFields.SelectedIndex = m.lstFields.FindStringExact("First Name (Given)");
                        m.cmdOK.PerformClick();
                    }));
                return true;
            });
            Desk.Run(() => Click(letters, "Save"));
            var row = DatabaseHelper.Read("SELECT Tab_LinkID, Owner, Document FROM SWLetters WHERE LetterName = 'Welcome h21e'", null).Single();
            Assert.Equal(table + " ADMIN", $"{row["Tab_LinkID"]} {row["Owner"]}");
            Assert.Contains("{First Name (Given)}", (string)row["Document"]);
            Assert.Contains("SW*" + table + "|1|0|0*", (string)row["Document"]);
        }
        finally
        {
            DataCentreTests.Close(main);
            Desk.Sql("DELETE FROM SWLetters WHERE LetterName = 'Welcome h21e'");
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9962");
            Desk.Sql("DELETE FROM RefColumn WHERE Tab_LinkID = @t", "@t", table);
            Desk.Sql("DELETE FROM RefParent WHERE Tab_LinkID = @t", "@t", table);
        }
    }
}
