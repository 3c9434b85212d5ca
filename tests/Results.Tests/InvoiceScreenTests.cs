using System;
using System.Linq;
using System.Windows.Forms;
using Results;
using Xunit;
using static RecordScreenTests;
using static ProjectScreenTests;

// The invoice record screen (43) that the Contacts data centre's Add > Invoice opens for the selected contact, and its line
// screen (45) that its ORDERSDETAIL grid's Add opens, driven through the screens' own handlers as in RecordScreenTests.
// The contacts' type is a QuickBooks customer, so ValidateOrders' QuickBooks list check passes whether or not an invoice
// export ran lately (it reads the [QBI] settings that the QuickBooks tests write; a non-customer's invoice is then refused).
public class InvoiceScreenTests
{
    static object[] Row(string sql) => LorraTia.Results.Framework.DatabaseHelper.Read(sql, null).Single().Values.ToArray();

    static Control Field(object ctl, string name)
    {
        var props = (object[,])ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl);
        return (Control)props[Enumerable.Range(0, props.GetLength(0)).First(i => string.Equals(Convert.ToString(props[i, 0]), name, StringComparison.OrdinalIgnoreCase)), 44];
    }

    // Types into a field as a user does: the field gets the focus and a key, so the screen checks that column on the next save.
    static void Type(object ctl, string name, string text)
    {
        var c = Field(ctl, name);
        typeof(Control).GetMethod("OnGotFocus", Any).Invoke(c, new object[] { EventArgs.Empty });
        typeof(Control).GetMethod("OnKeyDown", Any).Invoke(c, new object[] { new KeyEventArgs(Keys.N) });
        Set(ctl, name, text);
    }

    [Fact]
    public void An_invoice_added_for_a_contact_needs_a_known_project_code_and_becomes_its_last_invoice()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Orders WHERE ContactID = 94301");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 94301");
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'CUST4301'");
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('CUST4301', 'C')");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, ContactType, AssignedTo, Private, InvTaxRate, InvTerm, UpdatedOn) VALUES (94301, 'Buyer, Bo', 'Buyer', 'CUST4301', 'ADMIN', 'N', 7.5, 'NET30', NOW() + INTERVAL 1 DAY)");
        try
        {
            object refused = null;
            AddForContact(main, 94301, "Invoice", ctl =>
            {
                Set(ctl, "InvoiceDate", DateTime.Today);
                Type(ctl, "CategoryCode", "NOSUCH43");
                Press(ctl, "cmdSave_Click");   // refused: ValidateOrders' check of the typed project code
                refused = Row("SELECT COUNT(*) FROM Results_Orders WHERE ContactID = 94301")[0];
                Set(ctl, "CategoryCode", "");
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("The Project Code 'NOSUCH43' is not Valid"));
            Assert.Equal(0L, Convert.ToInt64(refused));
            var saved = Row("SELECT InvoiceID, TaxRate, Term, SalesRep, UpdatedBy FROM Results_Orders WHERE ContactID = 94301");   // DefaultOrders took the contact's terms
            Assert.Equal(new object[] { 7.5, "NET30", "ADMIN", "ADMIN" }, saved.Skip(1).ToArray());
            Assert.Equal(new object[] { saved[0] }, Row("SELECT InvLastInvoiceAdded FROM Results_Contacts WHERE ContactID = 94301"));   // ValidateOrders on the add
        }
        finally
        {
            DataCentreTests.Close(main);
            Desk.Sql("DELETE FROM Results_Orders WHERE ContactID = 94301");
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 94301");
            Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'CUST4301'");
        }
    }

    [Fact]
    public void A_line_added_through_the_invoice_grid_is_priced_taxed_and_totals_the_invoice()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_OrdersDetail WHERE ContactID = 94501");
        Desk.Sql("DELETE FROM Results_Orders WHERE ContactID = 94501");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 94501");
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'CUST4501'");
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('CUST4501', 'C')");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, ContactType, AssignedTo, Private, InvTaxRate, UpdatedOn) VALUES (94501, 'Lines, Lou', 'Lines', 'CUST4501', 'ADMIN', 'N', 10, NOW() + INTERVAL 1 DAY)");
        try
        {
            AddForContact(main, 94501, "Invoice", ctl =>
            {
                Set(ctl, "InvoiceDate", DateTime.Today);
                Press(ctl, "cmdSave_Click");
                var grids = (object[,])ctl.GetType().GetField("arrGridProp", Any).GetValue(ctl);
                var lines = Enumerable.Range(0, grids.GetLength(0)).Select(i => grids[i, 13] as Control).First(g => g != null && Convert.ToString(grids[(int)g.Tag, 4]) == "ORDERSDETAIL");
                ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, lines);
                Press(ctl, "GridAttr_Add_Click");
            }, line =>
            {
                Set(line, "Description", "Consulting");
                Set(line, "QtyOrdered", 3);
                Set(line, "UnitPrice", 25);
                ((CheckBox)Field(line, "Taxable")).Checked = true;
                Press(line, "cmdSave_Click");
            });
            var invoice = Row("SELECT InvoiceID FROM Results_Orders WHERE ContactID = 94501")[0];
            var saved = Row("SELECT OrdersDetailID, InvoiceID, TotalPrice, TaxAmount FROM Results_OrdersDetail WHERE ContactID = 94501");   // ValidateOrdersDetail: 3 x 25, 10% tax
            Assert.Equal(new object[] { invoice, 75m, 7.5m }, saved.Skip(1).ToArray());
            Assert.Equal(new object[] { 75m, 7.5m, 82.5m, 82.5m }, Row("SELECT TaxableAmount, TaxAmount, InvoiceAmount, BalanceDueAmount FROM Results_Orders WHERE ContactID = 94501"));   // SaveOrdersDetail
            Assert.Equal(new object[] { saved[0], 82.5m }, Row("SELECT InvLastDetailAdded, InvHTDBilled FROM Results_Contacts WHERE ContactID = 94501"));
        }
        finally
        {
            DataCentreTests.Close(main);
            Desk.Sql("DELETE FROM Results_OrdersDetail WHERE ContactID = 94501");
            Desk.Sql("DELETE FROM Results_Orders WHERE ContactID = 94501");
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 94501");
            Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'CUST4501'");
        }
    }
}
