Imports System.Windows.Forms
Imports Results
Imports Xunit
Imports RecordScreenTests
Imports ProjectScreenTests

' The quote record screen (95) that the Contacts data centre's Add > Quote opens for the selected contact, and a quote line
' (screen 97) added through its QUOTESDETAIL grid, driven through the screens' own handlers with SWResults' quote rules.
Public Class QuoteScreenTests
    Private Shared Function Row(sql As String) As Object()
        Return Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read(sql, Nothing)).Values.ToArray()
    End Function

    <Fact>
    Public Sub A_quote_added_for_a_contact_needs_a_known_project_code_and_takes_the_contacts_terms()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Quotes WHERE ContactID = 95951")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 95951")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, InvTaxRate, InvTerm, ContactSalesRep, UpdatedOn) VALUES (95951, 'Quoted, Quinn', 'Quoted', 'ADMIN', 'N', 8.25, 'NET15', 'ADMIN', NOW() + INTERVAL 1 DAY)")
        Try
            AddForContact(main, 95951, "Quote", Sub(ctl)
                [Set](ctl, "QuoteDate", New DateTime(2026, 3, 2))
                [Set](ctl, "ValidFor", 10)
                [Set](ctl, "CategoryCode", "NOSUCH95")
                Press(ctl, "cmdSave_Click")   ' refused: ValidateQuotes' project code check
                [Set](ctl, "CategoryCode", "")
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("The Project Code 'NOSUCH95' is not Valid"))
            Assert.Equal(New Object() {8.25, "NET15", "ADMIN", New DateTime(2026, 3, 12), "ADMIN"},
                Row("SELECT TaxRate, Term, SalesRep, ValidThru, UpdatedBy FROM Results_Quotes WHERE ContactID = 95951"))
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Quotes WHERE ContactID = 95951") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 95951")
        End Try
    End Sub

    ' Leaving a field (the next field's GotFocus validates and recalculates the one left).
    Private Shared Sub Leave(ctl As Object, name As String)
        ctl.GetType().GetMethod("ValidCol", Any).Invoke(ctl, New Object() {name, 7, False, 0, Nothing, False})
    End Sub

    <Fact>
    Public Sub A_line_added_to_a_saved_quote_is_priced_from_its_product_and_totals_the_quote()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_QuotesDetail WHERE ContactID = 95952")
        Desk.Sql("DELETE FROM Results_Quotes WHERE ContactID = 95952")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 95952")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode = 'H21Q97'")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, InvTaxRate, InvDiscountRate, InvTerm, ContactSalesRep, UpdatedOn) VALUES (95952, 'Lined, Lou', 'Lined', 'ADMIN', 'N', 8, 0, 'NET30', 'ADMIN', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Cost, Taxable, UnitOfMeasure, ContactID) VALUES ('H21Q97', 'Widget box', 12.5, 4, 'Y', 'EA', 0)")
        Try
            AddForContact(main, 95952, "Quote", Sub(ctl)
                Press(ctl, "cmdSave_Click")
                Dim props = DirectCast(ctl.GetType().GetField("arrGridProp", Any).GetValue(ctl), Object(,))
                ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, props(0, 13))   ' the QUOTESDETAIL grid
                Press(ctl, "GridAttr_Add_Click")
            End Sub, Sub(line)
                [Set](line, "ProductCode", "H21Q97")
                Leave(line, "PRODUCTCODE")
                [Set](line, "QtyOrdered", 3)
                Leave(line, "QTYORDERED")
                Press(line, "cmdSave_Click")
            End Sub)
            Dim quote = Row("SELECT QuoteID, QuoteAmount, TaxableAmount, TaxAmount FROM Results_Quotes WHERE ContactID = 95952")
            Assert.Equal(New Object() {quote(0), "H21Q97", "Widget box", 3.0, 12.5D, 37.5D, 3D, "Y", "ADMIN"},
                Row("SELECT QuoteID, ProductCode, Description, QtyOrdered, UnitPrice, TotalPrice, TaxAmount, Taxable, SalesRep FROM Results_QuotesDetail WHERE ContactID = 95952"))
            Assert.Equal(New Object() {40.5D, 37.5D, 3D}, quote.Skip(1).ToArray())   ' SaveQuotesDetail
        Finally
            DataCentreTests.Close(main)
            For Each t In New String() {"Results_QuotesDetail", "Results_Quotes", "Results_Contacts"} : Desk.Sql($"DELETE FROM {t} WHERE ContactID = 95952") : Next
            Desk.Sql("DELETE FROM Results_Products WHERE ProductCode = 'H21Q97'")
        End Try
    End Sub

    ' A field's control on the screen (column 44 of its field array).
    Private Shared Function Field(ctl As Object, name As String) As Control
        Dim props = DirectCast(ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl), Object(,))
        Return DirectCast(props(Enumerable.Range(0, props.GetLength(0)).First(Function(i) String.Equals(Convert.ToString(props(i, 0)), name, StringComparison.OrdinalIgnoreCase)), 44), Control)
    End Function

    <Fact>
    Public Sub A_quote_of_two_lines_becomes_an_invoice_with_its_lines_and_total_and_shows_the_invoice_number()
        Dim main = Desk.Start()
        Dim Clean As Action = Sub()
                                  For Each t In New String() {"Results_QuotesDetail", "Results_Quotes", "Results_OrdersDetail", "Results_Orders", "Results_Contacts"} : Desk.Sql($"DELETE FROM {t} WHERE ContactID = 95953") : Next
                                  Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H31Q%'")
                              End Sub
        Clean()
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, InvTaxRate, InvDiscountRate, UpdatedOn) VALUES (95953, 'Quoted, Quill', 'Quoted', 'ADMIN', 'N', 0, 0, NOW() + INTERVAL 1 DAY)")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Taxable) VALUES ('H31QA', 'Setup', 50, 'N'), ('H31QB', 'Support', 30, 'N')")
        Program.Sys.LIC_TypeCode = "PRO"   ' the edition that the To Invoice button asks for
        Dim shown As String = Nothing
        Try
            AddForContact(main, 95953, "Quote", Sub(ctl)
                Press(ctl, "cmdSave_Click")
                Desk.Sql("INSERT INTO Results_QuotesDetail (QuotesDetailID, QuoteID, ContactID, PrintSequence, ProductCode, Description, QtyOrdered, UnitPrice, TotalPrice, TaxAmount, Taxable, DiscountRate) " &
                    "SELECT 95953 + n, QuoteID, 95953, n, ELT(n, 'H31QA', 'H31QB'), ELT(n, 'Setup day', 'Support hour'), ELT(n, 2, 1), ELT(n, 50, 30), ELT(n, 100, 30), 0, 'N', 0 FROM Results_Quotes, (SELECT 1 AS n UNION SELECT 2) k WHERE ContactID = 95953")
                Dim button = DirectCast(Field(ctl, "CMD_CONVERT2INVOICE"), Button)
                Assert.True(button.Enabled)
                button.PerformClick()   ' its question answered Yes
                shown = Field(ctl, "LBL_CONVERTEDTOINVOICE").Text
            End Sub)
            Dim invoice = Row("SELECT InvoiceID, InvoiceAmount FROM Results_Orders WHERE ContactID = 95953")
            Assert.Equal(130D, Convert.ToDecimal(invoice(1)))
            Assert.Equal(New Object() {"H31QA", "Setup day", 2.0, 100D, "H31QB", "Support hour", 1.0, 30D},
                LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ProductCode, Description, QtyOrdered, TotalPrice FROM Results_OrdersDetail WHERE InvoiceID = " & invoice(0).ToString() & " ORDER BY PrintSequence", Nothing).SelectMany(Function(r) r.Values).ToArray())
            Assert.Equal(Convert.ToInt32(invoice(0)), Convert.ToInt32(Row("SELECT ConvertedToInvoiceID FROM Results_Quotes WHERE ContactID = 95953")(0)))
            Assert.StartsWith("Converted To Invoice # " & invoice(0).ToString(), shown)
        Finally
            Program.Sys.LIC_TypeCode = Nothing
            DataCentreTests.Close(main) : Clean()
        End Try
    End Sub

    ' The conversion's password prompt (asked for the SolreRio site) refuses an entry that is not the user's password.
    <Fact>
    Public Sub Converting_a_quote_to_activities_is_refused_for_a_password_that_is_not_the_users()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Quotes WHERE QuoteID = 95954")
        Desk.Sql("INSERT INTO Results_Quotes (QuoteID, ContactID, QuoteDate, ConvertedToActivitiesBy) VALUES (95954, 95954, CURDATE(), '')")
        Dim sw = New TorviLin.clsSW
        For Each kv In {New Object() {"ConvertedToActivitiesBy", ""}, New Object() {"CategoryCode", ""}, New Object() {"QuoteID", 95954}, New Object() {"ContactID", 95954}, New Object() {"ShipToAssociateID", 0}}
            sw.Fields.Add(New TorviLin.SWField With {.Name = CStr(kv(0)), .Value = kv(1)}, CStr(kv(0)))
        Next
        Program.isSolreRio = True
        Desk.Seen.Clear()
        Try
            Desk.Run(Sub() GetType(SWResults).GetMethod("ConvertQuote2Activities", Any).Invoke(Nothing, New Object() {sw, Nothing}), Function(f)
                For Each t In f.Controls.OfType(Of TextBox)() : t.Text = "notmypassword" : Next
                Return False
            End Function)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("The Password is invalid"))
            Assert.Equal("", Row("SELECT ConvertedToActivitiesBy FROM Results_Quotes WHERE QuoteID = 95954")(0).ToString())
        Finally
            Program.isSolreRio = False
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Quotes WHERE QuoteID = 95954")
        End Try
    End Sub
End Class
