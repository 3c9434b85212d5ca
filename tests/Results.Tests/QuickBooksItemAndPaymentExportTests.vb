Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit
Imports Qbi

' QuickBooks integration (QBI): the inventory item and payment exports, against the qbXML request processor stand-in.
Public Class QuickBooksItemAndPaymentExportTests
    <Fact>
    Public Sub Inventory_items_are_exported_an_item_already_in_QuickBooks_is_linked_and_quantities_are_adjusted()
        Company("h22r", "QBI_LastProductExportDate", "1980/01/01", "QBI_InventoryIncomeAcct", "Sales", "QBI_InventoryExpenseAcct", "Cost of Goods Sold",
            "QBI_InventoryAssetAcct", "Inventory Asset", "QBI_QuanitytAdjustmentAcct", "Inventory Adjustments")
        Dim tag = "H22R" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22R%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Cost, QtyOnHand, QBProductType, Discontinued, UpdatedOn) VALUES " &
            "(@a, 'Widget', 9.5, 4, 7, 'Inventory', 'N', @now), (@b, 'Gadget', 20, 11, 3, 'Inventory', 'N', @now)", "@a", tag & "A", "@b", tag & "B", "@now", System.DateTime.Now)
        ' The gadget is already an item in QuickBooks, entered there by hand.
        Dim bID = Id("<ItemInventoryAddRq><ItemInventoryAdd><Name>" & tag & "B</Name></ItemInventoryAdd></ItemInventoryAddRq>")

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportProducts_Click(hub.cmdExportProducts, EventArgs.Empty), "QBIExportProductsForm", Sub(f)
            For Each [step] In {"cmdProcess", "cmdQtyAdjust"}
                Export(f, "cmdLoadProducts", Function(r) r.SubItems(1).Text.StartsWith(tag), [step])   ' only this test's products
                Desk.Sql("UPDATE Results_Products SET QtyOnHand = 12 WHERE ProductCode = @a", "@a", tag & "A")
            Next
        End Sub)

        ' The widget is added as an inventory item; the gadget's add is refused (the name is in use), so the export
        ' links the product to the item QuickBooks holds and sends its details as a change of it.
        Dim rows = DatabaseHelper.Read("SELECT ProductCode, QBI_ListID FROM Results_Products WHERE ProductCode LIKE @t ORDER BY ProductCode", Desk.P("@t", tag & "%"))
        Assert.Equal(Of Object)(bID, rows(1)("QBI_ListID"))
        Dim items = Qb("<ItemQueryRq requestID=""1""></ItemQueryRq>").Descendants("ItemInventoryRet").Where(Function(i) i.Element("Name").Value.StartsWith(tag)).ToList()
        Assert.Equal(2, items.Count)
        Dim a = items.Single(Function(i) i.Element("ListID").Value = DirectCast(rows(0)("QBI_ListID"), String))
        Assert.Equal("Inventory Asset", a.Element("AssetAccountRef").Element("FullName").Value)
        Assert.Equal("9.50", a.Element("SalesPrice").Value)
        Dim b = items.Single(Function(i) i.Element("ListID").Value = bID)
        Assert.Equal("Cost of Goods Sold", b.Element("COGSAccountRef").Element("FullName").Value)
        ' The quantity adjustment sends each linked item's quantity on hand.
        Assert.Equal("12", a.Element("QuantityOnHand").Value)
        Assert.Equal("3", b.Element("QuantityOnHand").Value)
    End Sub

    <Fact>
    Public Sub Payments_are_exported_to_their_invoices_and_one_for_a_customer_QuickBooks_no_longer_holds_is_refused()
        Company("h22r", "QBI_LastPaymentExportDate", "1980/01/01")
        ' QuickBooks holds the receivables account, the payment method, the customer and the invoice.
        Dim tag = Guid.NewGuid().ToString("N").Substring(0, 6)
        QBIIni.WriteIniParam("[QBI]", "QBI_ARAccountListID", Id("<AccountAddRq><AccountAdd><Name>AR " & tag & "</Name><AccountType>AccountsReceivable</AccountType></AccountAdd></AccountAddRq>"))
        Dim method = Id("<PaymentMethodAddRq><PaymentMethodAdd><Name>Cheque " & tag & "</Name></PaymentMethodAdd></PaymentMethodAddRq>")
        Dim cust = Id("<CustomerAddRq><CustomerAdd><Name>Carl Cole " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Dim inv = Id("<InvoiceAddRq><InvoiceAdd><CustomerRef><ListID>" & cust & "</ListID></CustomerRef></InvoiceAdd></InvoiceAddRq>", "TxnID")
        Desk.Sql("DELETE FROM Lookup_PaymentTypes WHERE Code = 'H22RCHK'")
        Desk.Sql("INSERT INTO Lookup_PaymentTypes (Code, Description, QBI_QBTypeListID) VALUES ('H22RCHK', 'Cheque', @m)", "@m", method)
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22201, 22202)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, QBI_ListID) VALUES (22201, 'Carl Cole', @c), (22202, 'Dora Dee', '8000FFFF-1')", "@c", cust)
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 22201")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, QBI_TxnID) VALUES (22201, 22201, @t)", "@t", inv)
        Desk.Sql("DELETE FROM Results_Payments WHERE PaymentID IN (22201, 22202)")
        Desk.Sql("INSERT INTO Results_Payments (PaymentID, ContactID, InvoiceID, PaymentAmount, PaymentDate, PaymentType, PaymentReference, UpdatedOn) VALUES " &
            "(22201, 22201, 22201, 25, @d, 'H22RCHK', '1001', @now), (22202, 22202, NULL, 40, @d, 'H22RCHK', '1002', @now)", "@d", System.DateTime.Today, "@now", System.DateTime.Now)

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportPayments_Click(hub.cmdExportPayments, EventArgs.Empty), "QBIExportPaymentsForm",
            Sub(f) Export(f, "cmdLoadPayments", Function(r) r.SubItems(2).Text = "22201" OrElse r.SubItems(2).Text = "22202"))   ' only this test's payments
        Dated(13)

        ' Carl's payment is received against his invoice; Dora's is refused, as QuickBooks no longer holds her customer.
        Dim rows = DatabaseHelper.Read("SELECT PaymentID, QBI_TxnID, QBI_DetailLineID FROM Results_Payments WHERE PaymentID IN (22201, 22202) ORDER BY PaymentID", Nothing)
        Assert.Equal(Of Object)(inv, rows(0)("QBI_DetailLineID"))
        Dim pay = Qb("<ReceivePaymentQueryRq requestID=""1""></ReceivePaymentQueryRq>").Descendants("ReceivePaymentRet").Single(Function(p) p.Element("TxnID").Value = DirectCast(rows(0)("QBI_TxnID"), String))
        Assert.Equal(cust, pay.Element("CustomerRef").Element("ListID").Value)
        Assert.Equal("25.00", pay.Element("TotalAmount").Value)
        Assert.Equal(method, pay.Element("PaymentMethodRef").Element("ListID").Value)
        Assert.Equal(System.DateTime.Today.ToString("yyyy-MM-dd"), pay.Element("TxnDate").Value)
        Assert.Equal("", Convert.ToString(rows(1)("QBI_TxnID")))
        Assert.Contains(Desk.Seen, Function(s) s.Contains("Add Payment failed") AndAlso s.Contains("8000FFFF-1"))
    End Sub
    <Fact>
    Public Sub A_payment_after_one_whose_customer_is_not_in_QuickBooks_keeps_its_own_transaction()
        Company("h63p", "QBI_LastPaymentExportDate", "1980/01/01")
        Dim tag = Guid.NewGuid().ToString("N").Substring(0, 6)
        QBIIni.WriteIniParam("[QBI]", "QBI_ARAccountListID", Id("<AccountAddRq><AccountAdd><Name>AR " & tag & "</Name><AccountType>AccountsReceivable</AccountType></AccountAdd></AccountAddRq>"))
        Dim method = Id("<PaymentMethodAddRq><PaymentMethodAdd><Name>Cheque " & tag & "</Name></PaymentMethodAdd></PaymentMethodAddRq>")
        Desk.Sql("DELETE FROM Lookup_PaymentTypes WHERE Code = 'H63PCHK'")
        Desk.Sql("INSERT INTO Lookup_PaymentTypes (Code, Description, QBI_QBTypeListID) VALUES ('H63PCHK', 'Cheque', @m)", "@m", method)
        Dim cust = Id("<CustomerAddRq><CustomerAdd><Name>Eve East " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22205, 22206)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, QBI_ListID) VALUES (22205, 'Fay Few', ''), (22206, 'Eve East', @c)", "@c", cust)
        Desk.Sql("DELETE FROM Results_Payments WHERE PaymentID IN (22205, 22206)")
        Desk.Sql("INSERT INTO Results_Payments (PaymentID, ContactID, PaymentAmount, PaymentDate, PaymentType, PaymentReference, UpdatedOn) VALUES " &
            "(22205, 22205, 40, @d, 'H63PCHK', '3001', @now), (22206, 22206, 25, @d, 'H63PCHK', '3002', @now)", "@d", System.DateTime.Today, "@now", System.DateTime.Now)

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportPayments_Click(hub.cmdExportPayments, EventArgs.Empty), "QBIExportPaymentsForm",
            Sub(f) Export(f, "cmdLoadPayments", Function(r) r.SubItems(2).Text = "22205" OrElse r.SubItems(2).Text = "22206"))

        ' Fay's payment is held back, as her customer is not in QuickBooks; Eve's is received and Results keeps its TxnID.
        Dim rows = DatabaseHelper.Read("SELECT PaymentID, QBI_TxnID FROM Results_Payments WHERE PaymentID IN (22205, 22206) ORDER BY PaymentID", Nothing)
        Assert.Equal("", Convert.ToString(rows(0)("QBI_TxnID")))
        Dim pay = Qb("<ReceivePaymentQueryRq requestID=""1""></ReceivePaymentQueryRq>").Descendants("ReceivePaymentRet").Single(Function(p) p.Element("TxnID").Value = Convert.ToString(rows(1)("QBI_TxnID")))
        Assert.Equal(cust, pay.Element("CustomerRef").Element("ListID").Value)
    End Sub
    <Fact>
    Public Sub A_card_payment_is_exported_with_its_card_transaction_when_QBI_AddCCPmtInfo_is_ticked()
        Company("h36c", "QBI_LastPaymentExportDate", "1980/01/01", "QBI_AddCCPmtInfo", "1")
        Dim tag = Guid.NewGuid().ToString("N").Substring(0, 6)
        QBIIni.WriteIniParam("[QBI]", "QBI_ARAccountListID", Id("<AccountAddRq><AccountAdd><Name>AR " & tag & "</Name><AccountType>AccountsReceivable</AccountType></AccountAdd></AccountAddRq>"))
        Dim method = Id("<PaymentMethodAddRq><PaymentMethodAdd><Name>Visa " & tag & "</Name></PaymentMethodAdd></PaymentMethodAddRq>")
        Desk.Sql("DELETE FROM Lookup_PaymentTypes WHERE Code = 'H36CVISA'")
        Desk.Sql("INSERT INTO Lookup_PaymentTypes (Code, Description, QBI_QBTypeListID) VALUES ('H36CVISA', 'Visa', @m)", "@m", method)
        Dim cust = Id("<CustomerAddRq><CustomerAdd><Name>Cara Card " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Dim inv = Id("<InvoiceAddRq><InvoiceAdd><CustomerRef><ListID>" & cust & "</ListID></CustomerRef></InvoiceAdd></InvoiceAddRq>", "TxnID")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 36311")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, QBI_ListID) VALUES (36311, 'Cara Card', @c)", "@c", cust)
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 36311")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, QBI_TxnID) VALUES (36311, 36311, @t)", "@t", inv)
        ' the card's last four digits as CreditCardForm stores them
        Dim last4 = GetType(MainForm).Assembly.GetType("Results.SWUtilities").GetMethod("xx_cryptHigh").Invoke(Nothing, {"6781"})
        Desk.Sql("DELETE FROM Results_Payments WHERE PaymentID = 36311")
        Desk.Sql("INSERT INTO Results_Payments (PaymentID, ContactID, InvoiceID, PaymentAmount, PaymentDate, PaymentType, PaymentReference, UpdatedOn, CCNumber, CCExpirationMonth, CCExpirationYear, CCNameOnCard, " &
            "CCTransactionMode, CCTxnType, CCResultCode, CCResultMessage, CCTransID, CCMerchantAccountNumber, CCAuthorizationCode, CCPaymentGroupingCode, CCPaymentStatus, CCTxnAuthorizationTime) VALUES " &
            "(36311, 36311, 36311, 25, @d, 'H36CVISA', '2001', @now, @n, 12, 2030, 'Cara Card', 'CardNotPresent', 'Charge', 0, 'Status OK', 'YY1000', '5247710000000001', '123456', 4, 'Completed', @at)",
            "@d", System.DateTime.Today, "@now", System.DateTime.Now, "@n", last4, "@at", New System.DateTime(2026, 3, 4, 10, 20, 30))

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportPayments_Click(hub.cmdExportPayments, EventArgs.Empty), "QBIExportPaymentsForm",
            Sub(f) Export(f, "cmdLoadPayments", Function(r) r.SubItems(2).Text = "36311"))

        ' QuickBooks holds the payment with the card's transaction: the masked card, its holder and the gateway's result.
        Dim txn = DirectCast(DatabaseHelper.Read("SELECT QBI_TxnID FROM Results_Payments WHERE PaymentID = 36311", Nothing)(0)("QBI_TxnID"), String)
        Dim card = Qb("<ReceivePaymentQueryRq requestID=""1""></ReceivePaymentQueryRq>").Descendants("ReceivePaymentRet").Single(Function(p) p.Element("TxnID").Value = txn).Element("CreditCardTxnInfo")
        Dim input = card.Element("CreditCardTxnInputInfo"), result = card.Element("CreditCardTxnResultInfo")
        Assert.Equal({"xxxxxxxxxxxx6781", "12", "2030", "Cara Card", "CardNotPresent", "Charge"}, {"CreditCardNumber", "ExpirationMonth", "ExpirationYear", "NameOnCard", "TransactionMode", "CreditCardTxnType"}.Select(Function(n) input.Element(n).Value))
        Assert.Equal({"0", "Status OK", "YY1000", "5247710000000001", "123456", "4", "Completed", "2026-03-04T10:20:30"},
            {"ResultCode", "ResultMessage", "CreditCardTransID", "MerchantAccountNumber", "AuthorizationCode", "PaymentGroupingCode", "PaymentStatus", "TxnAuthorizationTime"}.Select(Function(n) result.Element(n).Value))
    End Sub
End Class
