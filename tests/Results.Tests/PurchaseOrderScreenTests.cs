using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Results;
using Xunit;
using static RecordScreenTests;

// The purchase order record screen (126), opened by a double-click on the order's row in the Purchase Orders data centre
// (PurchaseOrdersRENVAREL.OpenRecord → SWResults.AddEditRecord), driven through the screen's own handlers with the SWResults rules.
public class PurchaseOrderScreenTests
{
    static void Raise(Control c, string on, EventArgs e) => typeof(Control).GetMethod(on, Any).Invoke(c, new object[] { e });

    static Control Field(object ctl, string name)
    {
        var props = (object[,])ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl);
        return (Control)props[Enumerable.Range(0, props.GetLength(0)).First(i => string.Equals(Convert.ToString(props[i, 0]), name, StringComparison.OrdinalIgnoreCase)), 44];
    }

    // The user clicks into a field and types its value (the field's GotFocus and key events, as TorviLin listens to them).
    static void Type(object ctl, string name, object value)
    {
        var c = Field(ctl, name);
        var box = All(c).OfType<TextBox>().FirstOrDefault(t => t.Visible) ?? c;
        Raise(box, "OnGotFocus", EventArgs.Empty);
        Raise(box, "OnKeyDown", new KeyEventArgs(Keys.D1));
        Raise(box, "OnKeyPress", new KeyPressEventArgs('1'));
        Set(ctl, name, value);
    }

    static object[] Row(string sql) => Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read(sql, null)).Values.ToArray();

    static void Clean()
    {
        Desk.Sql("DELETE FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = 12601");
        Desk.Sql("DELETE FROM Results_PurchaseOrders WHERE PurchaseOrderID = 12601");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12601");
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H21PV'");
    }

    [Fact]
    public void A_purchase_order_opened_from_its_data_centre_refuses_a_tax_rate_over_100_then_saves_a_valid_one()
    {
        var main = Desk.Start();
        Clean();
        // A QuickBooks vendor (ValidatePurchaseOrders' vendor list check) with an open order of two lines.
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('H21PV', 'V')");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, ContactType, AssignedTo, Private) VALUES (12601, 'Vendor, Vic', 'Vendor', 'H21PV', 'ADMIN', 'N')");
        Desk.Sql("INSERT INTO Results_PurchaseOrders (PurchaseOrderID, ContactID, OrderDate, TaxRate, SalesRep, OpenPurchaseOrder) VALUES (12601, 12601, CURDATE(), 5, 'ADMIN', 'Y')");
        Desk.Sql("INSERT INTO Results_PurchaseOrdersDetail (PurchaseOrdersDetailID, PurchaseOrderID, PrintSequence, TotalWeight, SalesRep, OpenPurchaseOrder) VALUES (12601, 12601, 1, 1.5, 'ADMIN', 'Y'), (12602, 12601, 2, 2.25, 'ADMIN', 'Y')");
        Program.SetCustomVariables();   // the start's step after the licence check (UseSalesOrders: the Purchase Orders menu)
        // the user's "Preview New Screens" unticked, read from their settings as at the login: the classic screens
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N\r\n' WHERE UserID = 'ADMIN'");
        Program.Sys.ReadPersonalConfiguration();
        try
        {
            var dc = DataCentreTests.Open(main, "Purchase Orders Management");
            var view = All(dc.GridControl.BaseGridView).OfType<DataGridView>().First();
            var row = view.Rows.Cast<DataGridViewRow>().First(r => r.Cells["PurchaseOrderID"].Value.ToString() == "12601").Index;
            string weight = null;
            Desk.Seen.Clear();
            var handled = new HashSet<Form>();
            Desk.Run(() => typeof(DataGridView).GetMethod("OnCellDoubleClick", Any).Invoke(view, new object[] { new DataGridViewCellEventArgs(0, row) }), f =>
            {
                if (handled.Contains(f)) return true;
                if (!(f is SWMainForm sw)) return false;
                handled.Add(f);
                sw.BeginInvoke(new Action(() =>
                {
                    try
                    {
                        var ctl = sw.ctlSWRefMain;
                        Type(ctl, "TaxRate", 150);
                        Press(ctl, "cmdSave_Click");   // refused
                        Type(ctl, "TaxRate", 8.25);
                        Press(ctl, "cmdSave_Click");
                        weight = Field(ctl, "txtTotalWeight").Text;
                    }
                    catch (Exception ex) { Desk.Seen.Add(ex.ToString()); }
                    finally { sw.Close(); }
                }));
                return true;
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Rate Must be Less Than 100!"));
            Assert.Equal("3.75", weight);   // RecalcPurchaseOrders: the sum of the lines' weights
            Assert.Equal(new object[] { 8.25, "ADMIN" }, Row("SELECT TaxRate, UpdatedBy FROM Results_PurchaseOrders WHERE PurchaseOrderID = 12601"));
        }
        finally { DataCentreTests.Close(main); Clean(); }
    }
}
