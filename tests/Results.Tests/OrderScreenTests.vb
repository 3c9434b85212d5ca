Imports System.Reflection
Imports System.Windows.Forms
Imports Results
Imports Xunit
Imports RecordScreenTests
Imports ProjectScreenTests

' The order-side Screen Wizard record screens (so far the payment) opened from the Contacts data centre's
' grid menus, driven through the screen's own Save handler as a click would, as RecordScreenTests does.
Public Class OrderScreenTests
    Private Shared Function Row(sql As String) As Object()
        Return LorraTia.Results.Framework.DatabaseHelper.Read(sql, Nothing).Single().Values.ToArray()
    End Function

    <Fact>
    Public Sub A_payment_added_for_a_contact_needs_an_invoice_and_pays_it_down()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9971")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9971, 'Payer, Pat', 'Payer', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("DELETE FROM Results_Payments WHERE ContactID = 9971")
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 99710")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, PaymentAmount, BalanceDueAmount) VALUES (99710, 9971, CURDATE(), 100, 0, 100)")
        Try
            AddForContact(main, 9971, "Payment", Sub(ctl)
                [Set](ctl, "PaymentDate", DateTime.Today)
                [Set](ctl, "PaymentAmount", 40.004)
                Press(ctl, "cmdSave_Click")   ' refused: neither an invoice nor a product
                [Set](ctl, "InvoiceID", 99710)
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("The Invoice # or a Product Code must be specified"))
            Assert.Equal(New Object() {99710, 40D, "ADMIN"}, Row("SELECT InvoiceID, PaymentAmount, UpdatedBy FROM Results_Payments WHERE ContactID = 9971"))
            Assert.Equal(New Object() {40D, 60D}, Row("SELECT PaymentAmount, BalanceDueAmount FROM Results_Orders WHERE InvoiceID = 99710"))   ' SavePayments
            Assert.Equal(New Object() {60D}, Row("SELECT InvBalanceDue FROM Results_Contacts WHERE ContactID = 9971"))
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Payments WHERE ContactID = 9971") : Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 99710") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9971")
        End Try
    End Sub

    ' The payment's credit card window, opened for a saved payment as CreditCardProcessingFromPaymentScreen opens it:
    ' a charge that went through with the card present shows the box ticked again.
    <Fact>
    Public Sub A_card_payment_charged_with_the_card_present_reopens_with_card_present_ticked()
        Desk.Start()
        Dim cfg = Program.Sys.Configuration, processor = cfg.CCPROCESSORNO, gateway = cfg.GOEMGATEWAYID
        cfg.CCPROCESSORNO = "2"
        cfg.GOEMGATEWAYID = CStr(GetType(MainForm).Assembly.GetType("Results.SWUtilities").GetMethod("xx_cryptHigh").Invoke(Nothing, {"GW-97211"}))
        Desk.Sql("DELETE FROM Results_Payments WHERE PaymentID = 97211")
        Desk.Sql("INSERT INTO Results_Payments (PaymentID, ContactID, PaymentAmount, PaymentDate, CCTransactionMode, CCTxnType, CCResultMessage) VALUES (97211, 9971, 25, CURDATE(), 'CardPresent', 'Charge', 'Status OK')")
        Dim present As Boolean? = Nothing
        Try
            Using frmCC As New CreditCardForm
                frmCC.m_CCInput.intResultsPaymentID = 97211
                Desk.Run(Sub() frmCC.ShowDialog(), Function(f)
                    If f IsNot frmCC Then Return False
                    If present Is Nothing Then present = frmCC.chkPresent.Checked
                    f.Close()
                    Return True
                End Function)
            End Using
            Assert.True(present, String.Join("; ", Desk.Seen))
        Finally
            cfg.CCPROCESSORNO = processor : cfg.GOEMGATEWAYID = gateway
            Desk.Sql("DELETE FROM Results_Payments WHERE PaymentID = 97211")
        End Try
    End Sub

    ' A new payment for an invoice with no project code takes the invoice's contact, as SWBeforeNew defaults it.
    <Fact>
    Public Sub A_new_payment_for_an_invoice_takes_the_invoices_contact()
        Desk.Start()
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N" & vbCrLf & "' WHERE UserID = 'ADMIN'")
        Program.Sys.ReadPersonalConfiguration()
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 99711")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, PaymentAmount, BalanceDueAmount, CategoryCode) VALUES (99711, 9972, CURDATE(), 80, 0, 80, '')")
        Dim sw = New TorviLin.clsSW
        For Each name In "InvoiceID ContactID PaymentAmount CategoryCode CCAuthorization QBI_TxnID QBI_ImportBy QBI_ImportOn QBI_ExportBy QBI_ExportOn".Split(" "c)
            sw.Fields.Add(New TorviLin.SWField With {.Name = name, .Value = If(name = "InvoiceID", 99711, If(name = "ContactID", 0, CObj("")))}, name)
        Next
        Try
            SWResults.SWBeforeNew(Program.G_con_intTablePayments, sw, False)
            Assert.Equal(New Object() {9972, 80D}, New Object() {Convert.ToInt32(DirectCast(sw.Fields("ContactID"), TorviLin.SWField).Value), Convert.ToDecimal(DirectCast(sw.Fields("PaymentAmount"), TorviLin.SWField).Value)})
        Finally
            Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 99711")
        End Try
    End Sub
End Class
