Imports System.Windows.Forms
Imports Results
Imports Xunit
Imports RecordScreenTests

' The purchase order record screen (126), opened by a double-click on the order's row in the Purchase Orders data centre
' (PurchaseOrdersRENVAREL.OpenRecord → SWResults.AddEditRecord), driven through the screen's own handlers with the SWResults rules.
Public Class PurchaseOrderScreenTests
    Private Shared Sub Raise(c As Control, [on] As String, e As EventArgs)
        GetType(Control).GetMethod([on], Any).Invoke(c, New Object() {e})
    End Sub

    Private Shared Function Field(ctl As Object, name As String) As Control
        Dim props = DirectCast(ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl), Object(,))
        Return DirectCast(props(Enumerable.Range(0, props.GetLength(0)).First(Function(i) String.Equals(Convert.ToString(props(i, 0)), name, StringComparison.OrdinalIgnoreCase)), 44), Control)
    End Function

    ' The user clicks into a field and types its value (the field's GotFocus and key events, as TorviLin listens to them).
    Private Shared Sub [Type](ctl As Object, name As String, value As Object)
        Dim c = Field(ctl, name)
        Dim box = If(All(c).OfType(Of TextBox)().FirstOrDefault(Function(t) t.Visible), c)
        Raise(box, "OnGotFocus", EventArgs.Empty)
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.D1))
        Raise(box, "OnKeyPress", New KeyPressEventArgs("1"c))
        [Set](ctl, name, value)
    End Sub

    Private Shared Function Row(sql As String) As Object()
        Return Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read(sql, Nothing)).Values.ToArray()
    End Function

    Private Shared Sub Clean()
        Desk.Sql("DELETE FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = 12601")
        Desk.Sql("DELETE FROM Results_PurchaseOrders WHERE PurchaseOrderID = 12601")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12601")
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H21PV'")
    End Sub

    <Fact>
    Public Sub A_purchase_order_opened_from_its_data_centre_refuses_a_tax_rate_over_100_then_saves_a_valid_one()
        Dim main = Desk.Start()
        Clean()
        ' A QuickBooks vendor (ValidatePurchaseOrders' vendor list check) with an open order of two lines.
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('H21PV', 'V')")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, ContactType, AssignedTo, Private) VALUES (12601, 'Vendor, Vic', 'Vendor', 'H21PV', 'ADMIN', 'N')")
        Desk.Sql("INSERT INTO Results_PurchaseOrders (PurchaseOrderID, ContactID, OrderDate, TaxRate, SalesRep, OpenPurchaseOrder) VALUES (12601, 12601, CURDATE(), 5, 'ADMIN', 'Y')")
        Desk.Sql("INSERT INTO Results_PurchaseOrdersDetail (PurchaseOrdersDetailID, PurchaseOrderID, PrintSequence, TotalWeight, SalesRep, OpenPurchaseOrder) VALUES (12601, 12601, 1, 1.5, 'ADMIN', 'Y'), (12602, 12601, 2, 2.25, 'ADMIN', 'Y')")
        Program.SetCustomVariables()   ' the start's step after the licence check (UseSalesOrders: the Purchase Orders menu)
        ' the user's "Preview New Screens" unticked, read from their settings as at the login: the classic screens
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N" & vbCrLf & "' WHERE UserID = 'ADMIN'")
        Program.Sys.ReadPersonalConfiguration()
        Try
            Dim dc = DataCentreTests.Open(main, "Purchase Orders Management")
            Dim view = All(dc.GridControl.BaseGridView).OfType(Of DataGridView)().First()
            Dim row = view.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells("PurchaseOrderID").Value.ToString() = "12601").Index
            Dim weight As String = Nothing
            Desk.Seen.Clear()
            Dim handled = New HashSet(Of Form)()
            Desk.Run(Sub() GetType(DataGridView).GetMethod("OnCellDoubleClick", Any).Invoke(view, New Object() {New DataGridViewCellEventArgs(0, row)}), Function(f)
                If handled.Contains(f) Then Return True
                If TypeOf f IsNot SWMainForm Then Return False
                Dim sw = DirectCast(f, SWMainForm)
                handled.Add(f)
                sw.BeginInvoke(New Action(Sub()
                    Try
                        Dim ctl = sw.ctlSWRefMain
                        [Type](ctl, "TaxRate", 150)
                        Press(ctl, "cmdSave_Click")   ' refused
                        [Type](ctl, "TaxRate", 8.25)
                        Press(ctl, "cmdSave_Click")
                        weight = Field(ctl, "txtTotalWeight").Text
                    Catch ex As Exception
                        Desk.Seen.Add(ex.ToString())
                    Finally
                        sw.Close()
                    End Try
                End Sub))
                Return True
            End Function)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Rate Must be Less Than 100!"))
            Assert.Equal("3.75", weight)   ' RecalcPurchaseOrders: the sum of the lines' weights
            Assert.Equal(New Object() {8.25, "ADMIN"}, PurchaseOrderScreenTests.Row("SELECT TaxRate, UpdatedBy FROM Results_PurchaseOrders WHERE PurchaseOrderID = 12601"))
        Finally
            DataCentreTests.Close(main) : Clean()
        End Try
    End Sub

    ' A new order (OpenRecord's add path, AddEditRecord with no ID) saved, then two lines added through its PURCHASEORDERSDETAIL grid.
    <Fact>
    Public Sub A_new_purchase_order_totals_its_lines()
        Dim main = Desk.Start()
        Dim Clean As Action = Sub()
                                  Desk.Sql("DELETE FROM Results_PurchaseOrdersDetail WHERE ContactID = 12601")
                                  Desk.Sql("DELETE FROM Results_PurchaseOrders WHERE ContactID = 12601")
                                  PurchaseOrderScreenTests.Clean()
                              End Sub
        Clean()
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('H21PV', 'V')")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, ContactType, AssignedTo, Private) VALUES (12601, 'Vendor, Vic', 'Vendor', 'H21PV', 'ADMIN', 'N')")
        Program.SetCustomVariables()
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N" & vbCrLf & "' WHERE UserID = 'ADMIN'")
        Program.Sys.ReadPersonalConfiguration()   ' the classic screens
        Dim n = 0
        Try
            Desk.Seen.Clear()
            Dim handled = New HashSet(Of Form)()
            Desk.Run(Sub() SWResults.AddEditRecord(main, 126, "Purchase Orders", False, "", True, True), Function(f)
                If handled.Contains(f) Then Return True
                Dim steps As Action(Of TorviLin.ctlReference)
                If TypeOf f Is SWMainForm Then
                    steps = Sub(ctl)
                        [Set](ctl, "ContactID", 12601)
                        [Set](ctl, "OrderDate", DateTime.Today)
                        Press(ctl, "cmdSave_Click")
                        Dim grids = DirectCast(ctl.GetType().GetField("arrGridProp", Any).GetValue(ctl), Object(,))
                        For i = 1 To 2 : ctl.GetType().GetMethod("GridNew_Click", Any).Invoke(ctl, New Object() {grids(0, 14), EventArgs.Empty}) : Next
                    End Sub
                ElseIf TypeOf f Is TorviLin.frmRefModal Then
                    steps = Sub(line)
                        n += 1
                        [Set](line, "Description", If(n = 1, "Hinge", "Lock"))
                        [Set](line, "UnitPrice", If(n = 1, 22.5, 65))
                        PurchaseOrderLineTests.Leave(line, "UNITPRICE")
                        [Set](line, "QtyOrdered", If(n = 1, 10, 3))
                        PurchaseOrderLineTests.Leave(line, "QTYORDERED")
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
            Assert.Equal(New Object() {420D, 420D}, PurchaseOrderScreenTests.Row("SELECT TotalAmount, BalanceDueAmount FROM Results_PurchaseOrders WHERE ContactID = 12601"))   ' SavePurchaseOrdersDetail
        Finally
            DataCentreTests.Close(main) : Clean()
        End Try
    End Sub
End Class
