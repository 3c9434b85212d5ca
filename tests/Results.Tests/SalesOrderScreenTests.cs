using System;
using System.Linq;
using System.Windows.Forms;
using Results;
using Xunit;
using static RecordScreenTests;
using static ProjectScreenTests;

// The sales order record screen (124) that the Contacts data centre's Add > Sales Order opens for the selected contact,
// driven through the screen's own Save handler as in RecordScreenTests, and a line added through its child grid (screen 123);
// contacts 12401 and 12402 are these tests' own.
public class SalesOrderScreenTests
{
    [Fact]
    public void A_sales_order_added_for_a_contact_needs_its_order_date_and_takes_the_contacts_terms()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_SalesOrders WHERE ContactID = 12401");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12401");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, InvTaxRate, InvTerm, UpdatedOn) VALUES (12401, 'Orderer, Olga', 'Orderer', 'ADMIN', 'N', 8.25, 'NET15', NOW() + INTERVAL 1 DAY)");
        try
        {
            AddForContact(main, 12401, "Sales Order", ctl =>
            {
                Press(ctl, "cmdSave_Click");   // refused: no order date yet
                Set(ctl, "OrderDate", DateTime.Today);
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Required Field: Order Date"));
            var rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT SalesOrderID, TaxRate, Term, SalesRep, UpdatedBy FROM Results_SalesOrders WHERE ContactID = 12401", null);
            Assert.Equal(new object[] { 8.25, "NET15", "ADMIN", "ADMIN" }, Assert.Single(rows).Values.Skip(1).ToArray());   // DefaultSalesOrders took the contact's terms
            Assert.Equal(rows[0]["SalesOrderID"], LorraTia.Results.Framework.DatabaseHelper.Read("SELECT Results_SalesOrders FROM SeqNumbers", null)[0].Values.First());   // ValidateSalesOrders numbered it
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_SalesOrders WHERE ContactID = 12401"); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12401"); }
    }

    static object Call(object o, string method, params object[] args) => o.GetType().GetMethod(method, Any).Invoke(o, args);

    // The user enters a field (the field left is checked and recalculated, as SW_GotFocus does), types a value and a key.
    static void Type(TorviLin.ctlReference ctl, string name, object value)
    {
        var props = (object[,])ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl);
        var row = Enumerable.Range(0, props.GetLength(0)).First(i => string.Equals(Convert.ToString(props[i, 0]), name, StringComparison.OrdinalIgnoreCase));
        Call(ctl, "SW_GotFocus", row);
        if (props[row, 44] is CheckBox box) box.Checked = (bool)value; else Set(ctl, name, value);
        Call(ctl, "SW_KeyDown", row, new KeyEventArgs(Keys.D1));
    }

    [Fact]
    public void A_line_added_through_the_orders_grid_is_taxed_at_the_orders_rate_and_totals_the_order()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_SalesOrdersDetail WHERE ContactID = 12402");
        Desk.Sql("DELETE FROM Results_SalesOrders WHERE ContactID = 12402");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12402");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, InvTaxRate, InvTerm, UpdatedOn) VALUES (12402, 'Liner, Lou', 'Liner', 'ADMIN', 'N', 8, 'NET15', NOW() + INTERVAL 1 DAY)");
        try
        {
            AddForContact(main, 12402, "Sales Order", ctl =>
            {
                Set(ctl, "OrderDate", DateTime.Today);
                Press(ctl, "cmdSave_Click");
                var grid = (object[,])ctl.GetType().GetField("arrGridProp", Any).GetValue(ctl);
                Call(ctl, "GridNew_Click", grid[0, 14], EventArgs.Empty);   // the child grid's New button
            }, line =>
            {
                Set(line, "Description", "Widget");
                Type(line, "Taxable", true);
                Type(line, "UnitPrice", 12.5);
                Type(line, "QtyOrdered", 2);
                Press(line, "cmdSave_Click");
            });
            var order = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT SalesOrderID, TaxableAmount, TaxAmount, TotalAmount FROM Results_SalesOrders WHERE ContactID = 12402", null);
            Assert.Equal(new object[] { 25m, 2m, 27m }, Assert.Single(order).Values.Skip(1).ToArray());   // SaveSalesOrdersDetail
            var line = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT SalesOrderID, QtyShipped, TotalPrice, TaxAmount, SalesRep FROM Results_SalesOrdersDetail WHERE ContactID = 12402", null);
            Assert.Equal(new object[] { order[0]["SalesOrderID"], 2.0, 25m, 2m, "ADMIN" }, Assert.Single(line).Values.ToArray());   // DefaultSalesOrdersDetail, RecalcSalesOrdersDetail
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_SalesOrdersDetail WHERE ContactID = 12402"); Desk.Sql("DELETE FROM Results_SalesOrders WHERE ContactID = 12402"); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12402"); }
    }
}
