Imports System.Windows.Forms
Imports Results
Imports Xunit
Imports RecordScreenTests
Imports ProjectScreenTests

' The invoice record screen (43) that the Contacts data centre's Add > Invoice opens for the selected contact, and its line
' screen (45) that its ORDERSDETAIL grid's Add opens, driven through the screens' own handlers as in RecordScreenTests.
' The contacts' type is a QuickBooks customer, so ValidateOrders' QuickBooks list check passes whether or not an invoice
' export ran lately (it reads the [QBI] settings that the QuickBooks tests write; a non-customer's invoice is then refused).
Public Class InvoiceScreenTests
    Private Shared Function Row(sql As String) As Object()
        Return LorraTia.Results.Framework.DatabaseHelper.Read(sql, Nothing).Single().Values.ToArray()
    End Function

    Private Shared Function Field(ctl As Object, name As String) As Control
        Dim props = DirectCast(ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl), Object(,))
        Return DirectCast(props(Enumerable.Range(0, props.GetLength(0)).First(Function(i) String.Equals(Convert.ToString(props(i, 0)), name, StringComparison.OrdinalIgnoreCase)), 44), Control)
    End Function

    ' Types into a field as a user does: the field gets the focus and a key, so the screen checks that column on the next save.
    Private Shared Sub [Type](ctl As Object, name As String, text As String)
        Dim c = Field(ctl, name)
        GetType(Control).GetMethod("OnGotFocus", Any).Invoke(c, New Object() {EventArgs.Empty})
        GetType(Control).GetMethod("OnKeyDown", Any).Invoke(c, New Object() {New KeyEventArgs(Keys.N)})
        [Set](ctl, name, text)
    End Sub

    <Fact>
    Public Sub An_invoice_added_for_a_contact_needs_a_known_project_code_and_becomes_its_last_invoice()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Orders WHERE ContactID = 94301")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 94301")
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'CUST4301'")
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('CUST4301', 'C')")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, ContactType, AssignedTo, Private, InvTaxRate, InvTerm, UpdatedOn) VALUES (94301, 'Buyer, Bo', 'Buyer', 'CUST4301', 'ADMIN', 'N', 7.5, 'NET30', NOW() + INTERVAL 1 DAY)")
        Try
            Dim refused As Object = Nothing
            AddForContact(main, 94301, "Invoice", Sub(ctl)
                [Set](ctl, "InvoiceDate", DateTime.Today)
                [Type](ctl, "CategoryCode", "NOSUCH43")
                Press(ctl, "cmdSave_Click")   ' refused: ValidateOrders' check of the typed project code
                refused = Row("SELECT COUNT(*) FROM Results_Orders WHERE ContactID = 94301")(0)
                [Set](ctl, "CategoryCode", "")
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("The Project Code 'NOSUCH43' is not Valid"))
            Assert.Equal(0L, Convert.ToInt64(refused))
            Dim saved = Row("SELECT InvoiceID, TaxRate, Term, SalesRep, UpdatedBy FROM Results_Orders WHERE ContactID = 94301")   ' DefaultOrders took the contact's terms
            Assert.Equal(New Object() {7.5, "NET30", "ADMIN", "ADMIN"}, saved.Skip(1).ToArray())
            Assert.Equal(New Object() {saved(0)}, Row("SELECT InvLastInvoiceAdded FROM Results_Contacts WHERE ContactID = 94301"))   ' ValidateOrders on the add
        Finally
            DataCentreTests.Close(main)
            Desk.Sql("DELETE FROM Results_Orders WHERE ContactID = 94301")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 94301")
            Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'CUST4301'")
        End Try
    End Sub

    <Fact>
    Public Sub A_line_added_through_the_invoice_grid_is_priced_taxed_and_totals_the_invoice()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_OrdersDetail WHERE ContactID = 94501")
        Desk.Sql("DELETE FROM Results_Orders WHERE ContactID = 94501")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 94501")
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'CUST4501'")
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('CUST4501', 'C')")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, ContactType, AssignedTo, Private, InvTaxRate, UpdatedOn) VALUES (94501, 'Lines, Lou', 'Lines', 'CUST4501', 'ADMIN', 'N', 10, NOW() + INTERVAL 1 DAY)")
        Try
            AddForContact(main, 94501, "Invoice", Sub(ctl)
                SaveAndPickTheLineGrid(ctl)
                Press(ctl, "GridAttr_Add_Click")
            End Sub, Sub(line)
                [Set](line, "Description", "Consulting")
                [Set](line, "QtyOrdered", 3)
                [Set](line, "UnitPrice", 25)
                DirectCast(Field(line, "Taxable"), CheckBox).Checked = True
                Press(line, "cmdSave_Click")
            End Sub)
            Dim invoice = Row("SELECT InvoiceID FROM Results_Orders WHERE ContactID = 94501")(0)
            Dim saved = Row("SELECT OrdersDetailID, InvoiceID, TotalPrice, TaxAmount FROM Results_OrdersDetail WHERE ContactID = 94501")   ' ValidateOrdersDetail: 3 x 25, 10% tax
            Assert.Equal(New Object() {invoice, 75D, 7.5D}, saved.Skip(1).ToArray())
            Assert.Equal(New Object() {75D, 7.5D, 82.5D, 82.5D}, Row("SELECT TaxableAmount, TaxAmount, InvoiceAmount, BalanceDueAmount FROM Results_Orders WHERE ContactID = 94501"))   ' SaveOrdersDetail
            Assert.Equal(New Object() {saved(0), 82.5D}, Row("SELECT InvLastDetailAdded, InvHTDBilled FROM Results_Contacts WHERE ContactID = 94501"))
        Finally
            DataCentreTests.Close(main)
            Desk.Sql("DELETE FROM Results_OrdersDetail WHERE ContactID = 94501")
            Desk.Sql("DELETE FROM Results_Orders WHERE ContactID = 94501")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 94501")
            Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'CUST4501'")
        End Try
    End Sub

    ' GridAttr > Print on the line grid, OK in the print dialog: the job goes to the default printer, the CUPS queue Results
    ' that tests/run sets up, which writes it as a PDF to /tmp/results-print.pdf: the title, header and both lines on one page.
    <Fact>
    Public Sub The_line_grid_prints_its_lines_on_one_page()
        Dim main = Desk.Start()
        Dim clean = Sub()
                        For Each t In New String() {"Results_OrdersDetail", "Results_Orders", "Results_Contacts"} : Desk.Sql($"DELETE FROM {t} WHERE ContactID = 94601") : Next
                        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'CUST4601'")
                    End Sub
        clean()
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('CUST4601', 'C')")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, ContactType, AssignedTo, Private, UpdatedOn) VALUES (94601, 'Print, Pat', 'Print', 'CUST4601', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Dim n = 0
        Try
            Printed(Sub() AddForContact(main, 94601, "Invoice", Sub(ctl)
                SaveAndPickTheLineGrid(ctl)
                Press(ctl, "GridAttr_Add_Click")
                Press(ctl, "GridAttr_Add_Click")
                Press(ctl, "GridAttr_Print_Click")   ' the print dialog's OK
            End Sub, Sub(line)
                n += 1
                [Set](line, "Description", "Consulting")
                [Set](line, "QtyOrdered", n + 1)
                [Set](line, "UnitPrice", 40)
                Press(line, "cmdSave_Click")
            End Sub))
            Assert.Matches("^Invoices: Invoice\s+Seq\s+Product\s+Qty\s+Total\s+10\s+2\s+80\.0000\s+20\s+3\s+120\.0000\s+Page 1\s+$", Tool("pdftotext", "-layout " & Job & " -"))
            Assert.Matches("Pages:\s+1\n", Tool("pdfinfo", Job))
        Finally
            DataCentreTests.Close(main)
            clean()
        End Try
    End Sub

    ' Saves the new invoice and makes its line grid the one the grid commands (GridAttr) act on.
    Private Shared Sub SaveAndPickTheLineGrid(ctl As TorviLin.ctlReference)
        [Set](ctl, "InvoiceDate", DateTime.Today)
        Press(ctl, "cmdSave_Click")
        Dim grids = DirectCast(ctl.GetType().GetField("arrGridProp", Any).GetValue(ctl), Object(,))
        Dim lines = Enumerable.Range(0, grids.GetLength(0)).Select(Function(i) TryCast(grids(i, 13), Control)).First(Function(g) g IsNot Nothing AndAlso Convert.ToString(grids(DirectCast(g.Tag, Integer), 4)) = "ORDERSDETAIL")
        ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, lines)
    End Sub
End Class
