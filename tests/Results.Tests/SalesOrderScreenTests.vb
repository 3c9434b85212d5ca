Imports System.Windows.Forms
Imports Results
Imports Xunit
Imports RecordScreenTests
Imports ProjectScreenTests

' The sales order record screen (124) that the Contacts data centre's Add > Sales Order opens for the selected contact,
' driven through the screen's own Save handler as in RecordScreenTests, and a line added through its child grid (screen 123);
' contacts 12401 and 12402 are these tests' own.
Public Class SalesOrderScreenTests
    <Fact>
    Public Sub A_sales_order_added_for_a_contact_needs_its_order_date_and_takes_the_contacts_terms()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_SalesOrders WHERE ContactID = 12401")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12401")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, InvTaxRate, InvTerm, UpdatedOn) VALUES (12401, 'Orderer, Olga', 'Orderer', 'ADMIN', 'N', 8.25, 'NET15', NOW() + INTERVAL 1 DAY)")
        Try
            AddForContact(main, 12401, "Sales Order", Sub(ctl)
                Press(ctl, "cmdSave_Click")   ' refused: no order date yet
                [Set](ctl, "OrderDate", DateTime.Today)
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Required Field: Order Date"))
            Dim rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT SalesOrderID, TaxRate, Term, SalesRep, UpdatedBy FROM Results_SalesOrders WHERE ContactID = 12401", Nothing)
            Assert.Equal(New Object() {8.25, "NET15", "ADMIN", "ADMIN"}, Assert.Single(rows).Values.Skip(1).ToArray())   ' DefaultSalesOrders took the contact's terms
            Assert.Equal(rows(0)("SalesOrderID"), LorraTia.Results.Framework.DatabaseHelper.Read("SELECT Results_SalesOrders FROM SeqNumbers", Nothing)(0).Values.First())   ' ValidateSalesOrders numbered it
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_SalesOrders WHERE ContactID = 12401") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12401")
        End Try
    End Sub

    ' A failed project code check stands even though the contact check after it passes.
    <Fact>
    Public Sub A_sales_order_with_an_unknown_project_code_is_not_saved()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_SalesOrders WHERE ContactID = 12403") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12403")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (12403, 'Coder, Cal', 'Coder', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Try
            AddForContact(main, 12403, "Sales Order", Sub(ctl)
                [Set](ctl, "OrderDate", DateTime.Today)
                [Set](ctl, "CategoryCode", "H52NONE")
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("The Project Code 'H52NONE' is not Valid."))
            Assert.Empty(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT SalesOrderID FROM Results_SalesOrders WHERE ContactID = 12403", Nothing))
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_SalesOrders WHERE ContactID = 12403") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 12403")
        End Try
    End Sub

    Private Shared Function [Call](o As Object, method As String, ParamArray args As Object()) As Object
        Return o.GetType().GetMethod(method, Any).Invoke(o, args)
    End Function

    ' The user enters a field (the field left is checked and recalculated, as SW_GotFocus does), types a value and a key.
    Private Shared Sub [Type](ctl As TorviLin.ctlReference, name As String, value As Object)
        Dim props = DirectCast(ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl), Object(,))
        Dim row = Enumerable.Range(0, props.GetLength(0)).First(Function(i) String.Equals(Convert.ToString(props(i, 0)), name, StringComparison.OrdinalIgnoreCase))
        [Call](ctl, "SW_GotFocus", row)
        Dim box = TryCast(props(row, 44), CheckBox)
        If box IsNot Nothing Then box.Checked = DirectCast(value, Boolean) Else [Set](ctl, name, value)
        [Call](ctl, "SW_KeyDown", row, New KeyEventArgs(Keys.D1))
    End Sub

    <Fact>
    Public Sub Lines_added_through_the_orders_grid_are_taxed_at_the_orders_rate_and_the_order_becomes_an_invoice_of_its_total()
        Dim main = Desk.Start()
        Dim Clean As Action = Sub()
                                  For Each t In New String() {"Results_SalesOrdersDetail", "Results_SalesOrders", "Results_OrdersDetail", "Results_Orders", "Results_Contacts"} : Desk.Sql($"DELETE FROM {t} WHERE ContactID = 12402") : Next
                                  Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H35S%'")
                              End Sub
        Clean()
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, InvTaxRate, InvTerm, UpdatedOn) VALUES (12402, 'Liner, Lou', 'Liner', 'ADMIN', 'N', 8, 'NET15', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Taxable) VALUES ('H35SA', 'Widget', 120, 'Y'), ('H35SB', 'Bracket', 15.5, 'N')")
        Program.Sys.LIC_TypeCode = "PRO"   ' the edition that the To Invoice button asks for
        Dim n = 0
        Try
            AddForContact(main, 12402, "Sales Order", Sub(ctl)
                [Set](ctl, "OrderDate", DateTime.Today)
                Press(ctl, "cmdSave_Click")
                Dim grid = DirectCast(ctl.GetType().GetField("arrGridProp", Any).GetValue(ctl), Object(,))
                [Call](ctl, "GridNew_Click", grid(0, 14), EventArgs.Empty)   ' the child grid's New button, once for each line
                [Call](ctl, "GridNew_Click", grid(0, 14), EventArgs.Empty)
                DirectCast(Field(ctl, "CMD_CONVERTORDER2INVOICE"), Button).PerformClick()
            End Sub, Sub(line)
                n += 1
                [Set](line, "ProductCode", If(n = 1, "H35SA", "H35SB"))
                [Set](line, "Description", If(n = 1, "Widget", "Bracket"))
                [Type](line, "Taxable", n = 1)
                [Type](line, "UnitPrice", If(n = 1, 120, 15.5))
                [Type](line, "QtyOrdered", If(n = 1, 2, 4))
                Press(line, "cmdSave_Click")
            End Sub)
            Dim order = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT SalesOrderID, TaxableAmount, TaxAmount, TotalAmount FROM Results_SalesOrders WHERE ContactID = 12402", Nothing)
            Assert.Equal(New Object() {240D, 19.2D, 321.2D}, Assert.Single(order).Values.Skip(1).ToArray())   ' SaveSalesOrdersDetail
            Assert.Equal(New Object() {order(0)("SalesOrderID"), 2.0, 240D, 19.2D, "ADMIN"}, LorraTia.Results.Framework.DatabaseHelper.Read("SELECT SalesOrderID, QtyShipped, TotalPrice, TaxAmount, SalesRep FROM Results_SalesOrdersDetail WHERE ContactID = 12402 AND ProductCode = 'H35SA'", Nothing)(0).Values.ToArray())   ' DefaultSalesOrdersDetail, RecalcSalesOrdersDetail
            Dim invoice = Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT InvoiceID, InvoiceAmount FROM Results_Orders WHERE ContactID = 12402", Nothing))
            Assert.Equal(321.2D, Convert.ToDecimal(invoice("InvoiceAmount")))   ' ConvertSalesOrder2Invoice
            Assert.Equal(New Object() {"H35SA", 2.0, 240D, "H35SB", 4.0, 62D}, LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ProductCode, QtyOrdered, TotalPrice FROM Results_OrdersDetail WHERE InvoiceID = " & invoice("InvoiceID").ToString() & " ORDER BY ProductCode", Nothing).SelectMany(Function(r) r.Values).ToArray())
        Finally
            Program.Sys.LIC_TypeCode = Nothing
            DataCentreTests.Close(main) : Clean()
        End Try
    End Sub

    ' A field's control on the screen (column 44 of its field array).
    Private Shared Function Field(ctl As Object, name As String) As Control
        Dim props = DirectCast(ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl), Object(,))
        Return DirectCast(props(Enumerable.Range(0, props.GetLength(0)).First(Function(i) String.Equals(Convert.ToString(props(i, 0)), name, StringComparison.OrdinalIgnoreCase)), 44), Control)
    End Function
End Class
