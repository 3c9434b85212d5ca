using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Results;
using Xunit;
using static RecordScreenTests;

// A purchase order's line (screen 125) added through the PURCHASEORDERSDETAIL grid of the order's record screen (126), which a
// double-click on the order's row in the Purchase Orders data centre opens; vendor and order 12551 and product H21R125 are its own.
public class PurchaseOrderLineTests
{
    static object[] Row(string sql) => Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read(sql, null)).Values.ToArray();

    // Leaving a field (the next field's GotFocus validates and recalculates the one left).
    static void Leave(object ctl, string name) => ctl.GetType().GetMethod("ValidCol", Any).Invoke(ctl, new object[] { name, 7, false, 0, null, false });

    static void Clean()
    {
        Desk.Sql("DELETE FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = 12551");
        Desk.Sql("DELETE FROM Results_PurchaseOrders WHERE PurchaseOrderID = 12551");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12551");
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode = 'H21R125'");
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H21RV'");
    }

    [Fact]
    public void A_line_added_through_the_orders_grid_refuses_an_unknown_project_then_is_taxed_at_the_orders_rate_and_totals_the_order()
    {
        var main = Desk.Start();
        Clean();
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('H21RV', 'V')");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, ContactType, AssignedTo, Private) VALUES (12551, 'Supplier, Sam', 'Supplier', 'H21RV', 'ADMIN', 'N')");
        Desk.Sql("INSERT INTO Results_PurchaseOrders (PurchaseOrderID, ContactID, OrderDate, TaxRate, SalesRep, OpenPurchaseOrder, TotalAmount, TaxableAmount, TaxAmount, BalanceDueAmount) VALUES (12551, 12551, CURDATE(), 8, 'ADMIN', 'Y', 5, 0, 0, 5)");
        // the data centre lists an order by its lines: one untaxed line of 5.00
        Desk.Sql("INSERT INTO Results_PurchaseOrdersDetail (PurchaseOrdersDetailID, PurchaseOrderID, ContactID, PrintSequence, Description, QtyOrdered, UnitPrice, TotalPrice, Taxable, TaxAmount, SalesRep) VALUES (12551, 12551, 12551, 10, 'Freight', 1, 5, 5, 'N', 0, 'ADMIN')");
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, ContactID) VALUES ('H21R125', 'Bolt crate', 12.5, 4, 'Y', 'EA', 1.5, 0)");
        Program.SetCustomVariables();   // the start's step after the licence check (UseSalesOrders: the Purchase Orders menu)
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N\r\n' WHERE UserID = 'ADMIN'");
        Program.Sys.ReadPersonalConfiguration();   // the classic screens
        try
        {
            var dc = DataCentreTests.Open(main, "Purchase Orders Management");
            var view = All(dc.GridControl.BaseGridView).OfType<DataGridView>().First();
            var row = view.Rows.Cast<DataGridViewRow>().First(r => r.Cells["PurchaseOrderID"].Value.ToString() == "12551").Index;
            Desk.Seen.Clear();
            var handled = new HashSet<Form>();
            Desk.Run(() => typeof(DataGridView).GetMethod("OnCellDoubleClick", Any).Invoke(view, new object[] { new DataGridViewCellEventArgs(0, row) }), f =>
            {
                if (handled.Contains(f)) return true;
                Action<TorviLin.ctlReference> steps;
                if (f is SWMainForm)
                    steps = ctl =>
                    {
                        var grids = (object[,])ctl.GetType().GetField("arrGridProp", Any).GetValue(ctl);
                        ctl.GetType().GetMethod("GridNew_Click", Any).Invoke(ctl, new[] { grids[0, 14], EventArgs.Empty });   // the line grid's New button
                    };
                else if (f is TorviLin.frmRefModal)
                    steps = line =>
                    {
                        Set(line, "ProductCode", "H21R125");
                        Leave(line, "PRODUCTCODE");
                        Set(line, "QtyOrdered", 2);
                        Leave(line, "QTYORDERED");
                        Set(line, "CategoryCode", "NOSUCH125");
                        Press(line, "cmdSave_Click");   // refused: ValidatePurchaseOrdersDetail's project code check
                        Set(line, "CategoryCode", "");
                        Press(line, "cmdSave_Click");
                    };
                else return false;
                handled.Add(f);
                var c = (TorviLin.ctlReference)(f is SWMainForm sw ? sw.ctlSWRefMain : f.GetType().GetProperty("ctlReference1", Any).GetValue(f));
                f.BeginInvoke(new Action(() => { try { steps(c); } catch (Exception ex) { Desk.Seen.Add(ex.ToString()); } finally { f.Close(); } }));
                return true;
            });
            Assert.Contains(Desk.Seen, s => s.Contains("The Project Code 'NOSUCH125' is not Valid"));
            Assert.Equal(new object[] { 12551, "Bolt crate", 2.0, 12.5m, 25m, 2m, 3.0, "ADMIN", (short)20 },   // Default-, RecalcPurchaseOrdersDetail
                Row("SELECT ContactID, Description, QtyOrdered, UnitPrice, TotalPrice, TaxAmount, TotalWeight, SalesRep, PrintSequence FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = 12551 AND ProductCode = 'H21R125'"));
            Assert.Equal(new object[] { 25m, 2m, 32m, 32m }, Row("SELECT TaxableAmount, TaxAmount, TotalAmount, BalanceDueAmount FROM Results_PurchaseOrders WHERE PurchaseOrderID = 12551"));   // SavePurchaseOrdersDetail
        }
        finally { DataCentreTests.Close(main); Clean(); }
    }
}
