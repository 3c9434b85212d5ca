Imports System.Windows.Forms
Imports Results
Imports Xunit
Imports RecordScreenTests

' A purchase order's line (screen 125) added through the PURCHASEORDERSDETAIL grid of the order's record screen (126), which a
' double-click on the order's row in the Purchase Orders data centre opens; vendor and order 12551 and product H21R125 are its own.
Public Class PurchaseOrderLineTests
    Private Shared Function Row(sql As String) As Object()
        Return Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read(sql, Nothing)).Values.ToArray()
    End Function

    ' Leaving a field (the next field's GotFocus validates and recalculates the one left).
    Friend Shared Sub Leave(ctl As Object, name As String)
        ctl.GetType().GetMethod("ValidCol", Any).Invoke(ctl, New Object() {name, 7, False, 0, Nothing, False})
    End Sub

    Private Shared Sub Clean()
        Desk.Sql("DELETE FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = 12551")
        Desk.Sql("DELETE FROM Results_PurchaseOrders WHERE PurchaseOrderID = 12551")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12551")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode = 'H21R125'")
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H21RV'")
    End Sub

    <Fact>
    Public Sub A_line_added_through_the_orders_grid_refuses_an_unknown_project_then_is_taxed_at_the_orders_rate_and_totals_the_order()
        Dim main = Desk.Start()
        Clean()
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('H21RV', 'V')")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, ContactType, AssignedTo, Private) VALUES (12551, 'Supplier, Sam', 'Supplier', 'H21RV', 'ADMIN', 'N')")
        Desk.Sql("INSERT INTO Results_PurchaseOrders (PurchaseOrderID, ContactID, OrderDate, TaxRate, SalesRep, OpenPurchaseOrder, TotalAmount, TaxableAmount, TaxAmount, BalanceDueAmount) VALUES (12551, 12551, CURDATE(), 8, 'ADMIN', 'Y', 5, 0, 0, 5)")
        ' the data centre lists an order by its lines: one untaxed line of 5.00
        Desk.Sql("INSERT INTO Results_PurchaseOrdersDetail (PurchaseOrdersDetailID, PurchaseOrderID, ContactID, PrintSequence, Description, QtyOrdered, UnitPrice, TotalPrice, Taxable, TaxAmount, SalesRep) VALUES (12551, 12551, 12551, 10, 'Freight', 1, 5, 5, 'N', 0, 'ADMIN')")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, ContactID) VALUES ('H21R125', 'Bolt crate', 12.5, 4, 'Y', 'EA', 1.5, 0)")
        Program.SetCustomVariables()   ' the start's step after the licence check (UseSalesOrders: the Purchase Orders menu)
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N" & vbCrLf & "' WHERE UserID = 'ADMIN'")
        Program.Sys.ReadPersonalConfiguration()   ' the classic screens
        Try
            Dim dc = DataCentreTests.Open(main, "Purchase Orders Management")
            Dim view = All(dc.GridControl.BaseGridView).OfType(Of DataGridView)().First()
            Dim row = view.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells("PurchaseOrderID").Value.ToString() = "12551").Index
            Desk.Seen.Clear()
            Dim handled = New HashSet(Of Form)()
            Desk.Run(Sub() GetType(DataGridView).GetMethod("OnCellDoubleClick", Any).Invoke(view, New Object() {New DataGridViewCellEventArgs(0, row)}), Function(f)
                If handled.Contains(f) Then Return True
                Dim steps As Action(Of TorviLin.ctlReference)
                If TypeOf f Is SWMainForm Then
                    steps = Sub(ctl)
                        Dim grids = DirectCast(ctl.GetType().GetField("arrGridProp", Any).GetValue(ctl), Object(,))
                        ctl.GetType().GetMethod("GridNew_Click", Any).Invoke(ctl, New Object() {grids(0, 14), EventArgs.Empty})   ' the line grid's New button
                    End Sub
                ElseIf TypeOf f Is TorviLin.frmRefModal Then
                    steps = Sub(line)
                        [Set](line, "ProductCode", "H21R125")
                        Leave(line, "PRODUCTCODE")
                        [Set](line, "QtyOrdered", 2)
                        Leave(line, "QTYORDERED")
                        [Set](line, "CategoryCode", "NOSUCH125")
                        Press(line, "cmdSave_Click")   ' refused: ValidatePurchaseOrdersDetail's project code check
                        [Set](line, "CategoryCode", "")
                        Press(line, "cmdSave_Click")
                    End Sub
                Else
                    Return False
                End If
                handled.Add(f)
                Dim c = DirectCast(If(TypeOf f Is SWMainForm, DirectCast(f, SWMainForm).ctlSWRefMain, f.GetType().GetProperty("ctlReference1", Any).GetValue(f)), TorviLin.ctlReference)
                f.BeginInvoke(New Action(Sub()
                    Try : steps(c) : Catch ex As Exception : Desk.Seen.Add(ex.ToString()) : Finally : f.Close() : End Try
                End Sub))
                Return True
            End Function)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("The Project Code 'NOSUCH125' is not Valid"))
            Assert.Equal(New Object() {12551, "Bolt crate", 2.0, 12.5D, 25D, 2D, 3.0, "ADMIN", CShort(20)},   ' Default-, RecalcPurchaseOrdersDetail
                PurchaseOrderLineTests.Row("SELECT ContactID, Description, QtyOrdered, UnitPrice, TotalPrice, TaxAmount, TotalWeight, SalesRep, PrintSequence FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = 12551 AND ProductCode = 'H21R125'"))
            Assert.Equal(New Object() {25D, 2D, 32D, 32D}, PurchaseOrderLineTests.Row("SELECT TaxableAmount, TaxAmount, TotalAmount, BalanceDueAmount FROM Results_PurchaseOrders WHERE PurchaseOrderID = 12551"))   ' SavePurchaseOrdersDetail
        Finally
            DataCentreTests.Close(main) : Clean()
        End Try
    End Sub
End Class
