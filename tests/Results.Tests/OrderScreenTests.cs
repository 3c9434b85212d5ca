using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Results;
using Xunit;

// The order-side Screen Wizard record screens (so far the payment) opened from the Contacts data centre's
// grid menus, driven through the screen's own Save handler as a click would, as RecordScreenTests does.
public class OrderScreenTests
{
    const BindingFlags Any = BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static;

    static void Press(object ctl, string handler) => ctl.GetType().GetMethod(handler, Any).Invoke(ctl, new object[] { null, EventArgs.Empty });

    static void Set(object ctl, string name, object value)
    {
        var props = (object[,])ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl);
        var c = (Control)props[Enumerable.Range(0, props.GetLength(0)).First(i => string.Equals(Convert.ToString(props[i, 0]), name, StringComparison.OrdinalIgnoreCase)), 44];
        var v = c.GetType().GetProperties().FirstOrDefault(p => p.Name == "Value" && (p.PropertyType == typeof(double) || p.PropertyType == typeof(DateTime)));
        if (v != null) v.SetValue(c, Convert.ChangeType(value, v.PropertyType)); else c.Text = Convert.ToString(value);
    }

    static IEnumerable<Control> All(Control c) => new[] { c }.Concat(c.Controls.Cast<Control>().SelectMany(All));

    // Selects the contact in "My Contacts" and clicks the grid's Add > entry; the steps run on the screen it opens, which is then closed.
    static void AddForContact(MainForm main, int contactId, string entry, Action<TorviLin.ctlReference> steps)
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
            if (!(f is SWMainForm sw)) return false;
            handled.Add(f);
            sw.BeginInvoke(new Action(() => { try { steps(sw.ctlSWRefMain); } catch (Exception ex) { Desk.Seen.Add(ex.ToString()); } finally { sw.Close(); } }));
            return true;
        });
    }

    static object[] Row(string sql) => LorraTia.Results.Framework.DatabaseHelper.Read(sql, null).Single().Values.ToArray();

    [Fact]
    public void A_payment_added_for_a_contact_needs_an_invoice_and_pays_it_down()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9971");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9971, 'Payer, Pat', 'Payer', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("DELETE FROM Results_Payments WHERE ContactID = 9971");
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 99710");
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, PaymentAmount, BalanceDueAmount) VALUES (99710, 9971, CURDATE(), 100, 0, 100)");
        try
        {
            AddForContact(main, 9971, "Payment", ctl =>
            {
                Set(ctl, "PaymentDate", DateTime.Today);
                Set(ctl, "PaymentAmount", 40.004);
                Press(ctl, "cmdSave_Click");   // refused: neither an invoice nor a product
                Set(ctl, "InvoiceID", 99710);
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("The Invoice # or a Product Code must be specified"));
            Assert.Equal(new object[] { 99710, 40m, "ADMIN" }, Row("SELECT InvoiceID, PaymentAmount, UpdatedBy FROM Results_Payments WHERE ContactID = 9971"));
            Assert.Equal(new object[] { 40m, 60m }, Row("SELECT PaymentAmount, BalanceDueAmount FROM Results_Orders WHERE InvoiceID = 99710"));   // SavePayments
            Assert.Equal(new object[] { 60m }, Row("SELECT InvBalanceDue FROM Results_Contacts WHERE ContactID = 9971"));
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Payments WHERE ContactID = 9971"); Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 99710"); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9971"); }
    }
}
