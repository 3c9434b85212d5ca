using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Results;
using Xunit;

// The Screen Wizard record screens (SWMainForm on TorviLin's ctlReference, with the SWResults rules) that a data
// centre's Open and Add menus open, driven through the screen's own Save/Add/Delete handlers as a click would.
public class RecordScreenTests
{
    internal const BindingFlags Any = BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static;

    internal static void Press(object ctl, string handler) => ctl.GetType().GetMethod(handler, Any).Invoke(ctl, new object[] { null, EventArgs.Empty });

    // A field's control (column 44 of the screen's field array, column 0 its name); number and date boxes take a Value, the others their Text.
    internal static void Set(object ctl, string name, object value)
    {
        var props = (object[,])ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl);
        var c = (Control)props[Enumerable.Range(0, props.GetLength(0)).First(i => string.Equals(Convert.ToString(props[i, 0]), name, StringComparison.OrdinalIgnoreCase)), 44];
        var v = c.GetType().GetProperties().FirstOrDefault(p => p.Name == "Value" && (p.PropertyType == typeof(double) || p.PropertyType == typeof(DateTime)));
        if (v != null) v.SetValue(c, Convert.ChangeType(value, v.PropertyType)); else c.Text = Convert.ToString(value);
    }

    internal static IEnumerable<Control> All(Control c) => new[] { c }.Concat(c.Controls.Cast<Control>().SelectMany(All));

    // Clicks an entry of a data centre grid's drop-down menu (Open, Add).
    static Action Menu(RENVAREL dc, string menu, string entry) => () =>
    {
        var drop = All(dc.GridControl).OfType<ToolStrip>().SelectMany(t => t.Items.OfType<ToolStripDropDownItem>()).First(i => i.Text == menu);
        drop.ShowDropDown();
        if (entry != null) drop.DropDownItems.Cast<ToolStripItem>().First(i => i.Text == entry).PerformClick();
        drop.HideDropDown();
    };

    // On the record screen that `open` opens, runs the user's steps from the screen's own message loop; the screen is then
    // closed. Message boxes get the default answer (OK, Yes).
    static void OnScreen(Action open, Action<TorviLin.ctlReference> steps)
    {
        var handled = new HashSet<Form>();
        Desk.Run(open, f =>
        {
            if (handled.Contains(f)) return true;
            if (!(f is SWMainForm sw)) return false;
            handled.Add(f);
            sw.BeginInvoke(new Action(() => { try { steps(sw.ctlSWRefMain); } catch (Exception ex) { Desk.Seen.Add(ex.ToString()); } finally { sw.Close(); } }));
            return true;
        });
    }

    // The user's "Preview New Screens" unticked, read from their settings as at the login: the classic screens, not the framework's HTML ones.
    static void Classic()
    {
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N\r\n' WHERE UserID = 'ADMIN'");
        Program.Sys.ReadPersonalConfiguration();
    }

    static RENVAREL Open(MainForm main, string menu)
    {
        Classic();
        return DataCentreTests.Open(main, menu);
    }

    static object Value(string sql) => LorraTia.Results.Framework.DatabaseHelper.Read(sql, null).Select(r => r.Values.First()).FirstOrDefault();

    [Fact]
    public void A_contact_opened_from_the_grid_saves_an_edit()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9961");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, City, AssignedTo, Private, UpdatedOn) VALUES (9961, 'Record, Rita', 'Record', 'Rita', 'Lyon', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        try
        {
            var dc = Open(main, "My Contacts");
            var grid = dc.GridControl.BaseGridView;
            grid.ActiveRow = grid.Rows.Cast<Infragistics.Win.UltraWinGrid.UltraGridRow>().Single(r => r.Cells["ContactID"].Value.ToString() == "9961");
            Desk.Seen.Clear();
            OnScreen(Menu(dc, "Open", "Contact - Profile"), ctl => { Set(ctl, "City", "Nantes"); Press(ctl, "cmdSave_Click"); });
            Assert.Equal(new object[] { "Nantes", "ADMIN" }, LorraTia.Results.Framework.DatabaseHelper.Read("SELECT City, UpdatedBy FROM Results_Contacts WHERE ContactID = 9961", null)[0].Values.ToArray());
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9961"); }
    }

    [Fact]
    public void A_contact_added_from_the_grid_needs_its_last_name()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE City = 'Addville'");
        try
        {
            var dc = Open(main, "My Contacts");
            Desk.Seen.Clear();
            OnScreen(Menu(dc, "Add", "Contact - Profile"), ctl =>
            {
                Set(ctl, "City", "Addville");
                Press(ctl, "cmdSave_Click");   // no last name yet
                Set(ctl, "LastName", "Newman");
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Required Field: Last Name"));
            var rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ContactID, LastName FROM Results_Contacts WHERE City = 'Addville'", null);
            Assert.Equal("Newman", Assert.Single(rows)["LastName"]);
            Assert.Equal(Value("SELECT MAX(ContactID) FROM Results_Contacts"), rows[0]["ContactID"]);
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Contacts WHERE City = 'Addville'"); }
    }

    [Fact]
    public void A_contact_opened_from_the_grid_is_deleted()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9962");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES (9962, 'Gone, Gil', 'Gone', 'Gil', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        try
        {
            var dc = Open(main, "My Contacts");
            var grid = dc.GridControl.BaseGridView;
            grid.ActiveRow = grid.Rows.Cast<Infragistics.Win.UltraWinGrid.UltraGridRow>().Single(r => r.Cells["ContactID"].Value.ToString() == "9962");
            Desk.Seen.Clear();
            OnScreen(Menu(dc, "Open", "Contact - Profile"), ctl => Press(ctl, "cmdDelete_Click"));   // its question answered Yes
            Assert.Null(Value("SELECT ContactID FROM Results_Contacts WHERE ContactID = 9962"));
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9962"); }
    }

    // The Contacts data centre's Add menu adds a linked record for the selected contact (SWBeforeNew takes its ID).
    static void AddForContact(MainForm main, int contactId, string entry, Action<TorviLin.ctlReference> steps)
    {
        var dc = Open(main, "My Contacts");
        var grid = dc.GridControl.BaseGridView;
        grid.ActiveRow = grid.Rows.Cast<Infragistics.Win.UltraWinGrid.UltraGridRow>().Single(r => r.Cells["ContactID"].Value.ToString() == contactId.ToString());
        Desk.Seen.Clear();
        OnScreen(Menu(dc, "Add", entry), steps);
    }

    [Fact]
    public void An_expense_added_for_a_contact_is_saved_with_its_amount_rounded_to_cents()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9963");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9963, 'Spender, Sam', 'Spender', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("DELETE FROM Results_Expenses WHERE ContactID = 9963");
        try
        {
            AddForContact(main, 9963, "Expense", ctl =>
            {
                Set(ctl, "ExpenseDescription", "Parking");
                Set(ctl, "ExpenseAmount", 12.3456);
                Press(ctl, "cmdSave_Click");
            });
            var rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ExpenseID, ExpenseDescription, ExpenseAmount, UpdatedBy FROM Results_Expenses WHERE ContactID = 9963", null);
            Assert.Equal(new object[] { "Parking", 12.35m, "ADMIN" }, Assert.Single(rows).Values.Skip(1).ToArray());
            Assert.Equal(Value("SELECT MAX(ExpenseID) FROM Results_Expenses"), rows[0]["ExpenseID"]);
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Expenses WHERE ContactID = 9963"); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9963"); }
    }

    [Fact]
    public void A_document_added_for_a_contact_needs_a_known_project_code()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9964");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9964, 'Writer, Wim', 'Writer', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("DELETE FROM Results_Documents WHERE ContactID = 9964");
        var today = DateTime.Today;
        try
        {
            AddForContact(main, 9964, "Document", ctl =>
            {
                Set(ctl, "Description", "Contract scan");
                Set(ctl, "CategoryCode", "NOSUCH21");
                Press(ctl, "cmdSave_Click");   // refused: no such project
                Set(ctl, "CategoryCode", "");
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("The Project Code 'NOSUCH21' is not Valid"));
            var row = Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT Description, Owner, DocumentDate FROM Results_Documents WHERE ContactID = 9964", null));
            Assert.Equal(new object[] { "Contract scan", "ADMIN" }, row.Values.Take(2).ToArray());
            Assert.InRange((DateTime)row["DocumentDate"], today, DateTime.Today);   // the day it was added
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Documents WHERE ContactID = 9964"); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9964"); }
    }

    [Fact]
    public void A_group_added_for_a_contact_cannot_expire_before_it_takes_effect()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9965");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9965, 'Member, Mo', 'Member', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID = 9965");
        try
        {
            AddForContact(main, 9965, "Group", ctl =>
            {
                Set(ctl, "CategoryCode", "H21G");
                Set(ctl, "EffectiveDate", new DateTime(2025, 6, 1));
                Set(ctl, "ExpirationDate", new DateTime(2025, 1, 1));
                Press(ctl, "cmdSave_Click");   // refused
                Set(ctl, "ExpirationDate", new DateTime(2026, 6, 1));
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("The Expiration Date cannot be less than the Effective Date."));
            var row = Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT CategoryCode, EffectiveDate, ExpirationDate FROM Results_ContactCategories WHERE ContactID = 9965", null));
            Assert.Equal(new object[] { "H21G", new DateTime(2025, 6, 1), new DateTime(2026, 6, 1) }, row.Values.ToArray());
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID = 9965"); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9965"); }
    }

    [Fact]
    public void An_associate_added_for_a_contact_gets_its_names_and_phones_built()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9966");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9966, 'Boss, Bea', 'Boss', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("DELETE FROM Results_ContactAssociates WHERE ContactID = 9966");
        try
        {
            AddForContact(main, 9966, "Associate", ctl =>
            {
                Press(ctl, "cmdSave_Click");   // no name at all
                Set(ctl, "FirstName", "Ann");
                Set(ctl, "LastName", "Assoc");
                Set(ctl, "City", "Paris");
                Set(ctl, "PhoneWork", "555-0101");
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("The Display Name cannot be blank."));
            var row = Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT DisplayName, FullName, CityStateZip, AllPhoneNumbers FROM Results_ContactAssociates WHERE ContactID = 9966", null));
            Assert.Equal(new object[] { "Assoc, Ann", "Ann Assoc", "Paris", "Work: 555-0101" }, row.Values.ToArray());
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_ContactAssociates WHERE ContactID = 9966"); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9966"); }
    }

    [Fact]
    public void A_product_added_for_a_contact_needs_its_code_and_keeps_cost_to_cents()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9967");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9967, 'Maker, Max', 'Maker', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("DELETE FROM Results_Products WHERE ContactID = 9967 OR ProductCode = 'H21P'");
        try
        {
            AddForContact(main, 9967, "Product", ctl =>
            {
                Set(ctl, "ProductDescription", "Widget");
                Set(ctl, "Cost", 3.456);
                Set(ctl, "Price", 9.87654);
                Press(ctl, "cmdSave_Click");   // no code yet
                Set(ctl, "ProductCode", "H21P");
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Required Field: Product Code"));
            var row = Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ProductCode, Cost, Price, Service, UpdatedBy FROM Results_Products WHERE ContactID = 9967", null));
            Assert.Equal(new object[] { "H21P", 3.46m, 9.8765m, "Y", "ADMIN" }, row.Values.ToArray());
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Products WHERE ContactID = 9967 OR ProductCode = 'H21P'"); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9967"); }
    }
}
