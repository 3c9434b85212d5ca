Imports System.IO
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit
Imports Qbi

' QuickBooks integration (QBI): the purchase order export and the invoice export's credit memo pass, the compare of QuickBooks' vendors, against the qbXML request processor stand-in.
Public Class QuickBooksPurchaseTests
    <Fact>
    Public Sub Purchase_orders_are_exported_to_their_vendor_with_their_lines()
        Company("h22k", "QBI_LastPurchaseOrderExportDate", System.DateTime.Today.AddDays(-1).ToString("MM/dd/yyyy"))
        ' QuickBooks holds the vendor and the two items.
        Dim tag = "H22K" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim vend = Id("<VendorAddRq><VendorAdd><Name>Vic Vale " & tag & "</Name></VendorAdd></VendorAddRq>")
        Dim itemA = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "A</Name></ItemServiceAdd></ItemServiceAddRq>")
        Dim itemB = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "B</Name></ItemServiceAdd></ItemServiceAddRq>")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22K%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, QBI_ListID) VALUES (@a, 'Paper', @la), (@b, 'Toner', @lb)", "@a", tag & "A", "@la", itemA, "@b", tag & "B", "@lb", itemB)
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 22401")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, QBI_ListID) VALUES (22401, 'Vic Vale', @v)", "@v", vend)
        Desk.Sql("DELETE FROM Results_PurchaseOrders WHERE PurchaseOrderID = 22401")
        Desk.Sql("INSERT INTO Results_PurchaseOrders (PurchaseOrderID, ContactID, OrderDate, TotalAmount, UpdatedOn) VALUES (22401, 22401, @d, 90, @now)", "@d", System.DateTime.Today, "@now", System.DateTime.Now)
        Desk.Sql("DELETE FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = 22401")
        Desk.Sql("INSERT INTO Results_PurchaseOrdersDetail (PurchaseOrdersDetailID, PurchaseOrderID, PrintSequence, ProductCode, Description, QtyOrdered, TotalPrice, DiscountRate) VALUES " &
            "(22401, 22401, 1, @a, 'Paper boxes', 3, 60, 0), (22402, 22401, 2, @b, 'Toner', 1, 30, 0)", "@a", tag & "A", "@b", tag & "B")

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportPOs_Click(hub.cmdExportPOs, EventArgs.Empty), "QBIExportSalesOrdersForm",
            Sub(f) Export(f, "cmdLoadSalesOrders", Function(r) r.SubItems(1).Text = "22401"))   ' only this test's order

        ' The order is added to QuickBooks for the vendor with its two lines; Results gets its transaction ID, number and line IDs.
        Dim row = DatabaseHelper.Read("SELECT QBI_TxnID, QBI_QBOrderNo FROM Results_PurchaseOrders WHERE PurchaseOrderID = 22401", Nothing)(0)
        Dim po = Qb("<PurchaseOrderQueryRq requestID=""1""></PurchaseOrderQueryRq>").Descendants("PurchaseOrderRet").Single(Function(p) p.Element("TxnID").Value = DirectCast(row("QBI_TxnID"), String))
        Assert.Equal(vend, po.Element("VendorRef").Element("ListID").Value)
        Assert.Equal(Of Object)("22401", row("QBI_QBOrderNo"))
        Assert.Equal("90.00", po.Element("TotalAmount").Value)
        Lines(po.Elements("PurchaseOrderLineRet").ToList(), {itemA, itemB}, "SELECT QBI_TxnLineID FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = 22401 ORDER BY PrintSequence")
    End Sub
    <Fact>
    Public Sub A_purchase_order_received_in_part_is_exported_with_the_receipt_of_that_quantity()
        Company("h36r", "QBI_LastPurchaseOrderExportDate", System.DateTime.Today.AddDays(-1).ToString("MM/dd/yyyy"))
        Dim tag = "H36R" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim vend = Id("<VendorAddRq><VendorAdd><Name>Rae Reed " & tag & "</Name></VendorAdd></VendorAddRq>")
        Dim itemA = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "A</Name></ItemServiceAdd></ItemServiceAddRq>")
        Dim itemB = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "B</Name></ItemServiceAdd></ItemServiceAddRq>")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H36R%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, QBI_ListID) VALUES (@a, 'Paper', @la), (@b, 'Toner', @lb)", "@a", tag & "A", "@la", itemA, "@b", tag & "B", "@lb", itemB)
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 36301")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, QBI_ListID) VALUES (36301, 'Rae Reed', @v)", "@v", vend)
        Desk.Sql("DELETE FROM Results_PurchaseOrders WHERE PurchaseOrderID = 36301")
        Desk.Sql("INSERT INTO Results_PurchaseOrders (PurchaseOrderID, ContactID, OrderDate, TotalAmount, UpdatedOn) VALUES (36301, 36301, @d, 90, @now)", "@d", System.DateTime.Today, "@now", System.DateTime.Now)
        Desk.Sql("DELETE FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = 36301")
        Desk.Sql("INSERT INTO Results_PurchaseOrdersDetail (PurchaseOrdersDetailID, PurchaseOrderID, PrintSequence, ProductCode, Description, QtyOrdered, QtyReceived, TotalPrice, DiscountRate) VALUES " &
            "(36301, 36301, 1, @a, 'Paper boxes', 3, 2, 60, 0), (36302, 36301, 2, @b, 'Toner', 1, 0, 30, 0)", "@a", tag & "A", "@b", tag & "B")

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportPOs_Click(hub.cmdExportPOs, EventArgs.Empty), "QBIExportSalesOrdersForm",
            Sub(f) Export(f, "cmdLoadSalesOrders", Function(r) r.SubItems(1).Text = "36301"))

        ' QuickBooks holds the order and a receipt from its vendor of the 2 received against the order's first line, which shows them received.
        Dim txn = DirectCast(DatabaseHelper.Read("SELECT QBI_TxnID FROM Results_PurchaseOrders WHERE PurchaseOrderID = 36301", Nothing)(0)("QBI_TxnID"), String)
        Dim po = Qb("<PurchaseOrderQueryRq requestID=""1""></PurchaseOrderQueryRq>").Descendants("PurchaseOrderRet").Single(Function(p) p.Element("TxnID").Value = txn)
        Dim receipt = Qb("<ItemReceiptQueryRq requestID=""1""></ItemReceiptQueryRq>").Descendants("ItemReceiptRet").Single(Function(r) r.Element("VendorRef").Element("ListID").Value = vend)
        Dim line = receipt.Element("ItemLineRet")
        Assert.Equal({itemA, "2", txn, po.Elements("PurchaseOrderLineRet").First().Element("TxnLineID").Value}, {line.Element("ItemRef").Element("ListID").Value, line.Element("Quantity").Value, line.Element("LinkToTxn").Element("TxnID").Value, line.Element("LinkToTxn").Element("TxnLineID").Value})
        Assert.Single(receipt.Elements("ItemLineRet"))
        Assert.Equal({"2", Nothing}, po.Elements("PurchaseOrderLineRet").Select(Function(l) CStr(l.Element("ReceivedQuantity"))))

        ' The toner arrives too: the re-export changes the received order without its lines and receives only the toner.
        Desk.Sql("UPDATE Results_PurchaseOrdersDetail SET QtyReceived = 1 WHERE PurchaseOrdersDetailID = 36302")
        Desk.Sql("UPDATE Results_PurchaseOrders SET UpdatedOn = @now WHERE PurchaseOrderID = 36301", "@now", System.DateTime.Now.AddMinutes(1))
        Run(Sub() hub.cmdExportPOs_Click(hub.cmdExportPOs, EventArgs.Empty), "QBIExportSalesOrdersForm",
            Sub(f) Export(f, "cmdLoadSalesOrders", Function(r) r.SubItems(1).Text = "36301"))
        Dim receipts = Qb("<ItemReceiptQueryRq requestID=""1""></ItemReceiptQueryRq>").Descendants("ItemReceiptRet").Where(Function(r) r.Element("VendorRef").Element("ListID").Value = vend).ToList()
        Assert.Equal({itemA, itemB}, receipts.Select(Function(r) r.Element("ItemLineRet").Element("ItemRef").Element("ListID").Value))
        Assert.Equal({"2", "1"}, receipts.Select(Function(r) r.Element("ItemLineRet").Element("Quantity").Value))
    End Sub
    <Fact>
    Public Sub A_negative_invoice_is_exported_as_a_credit_memo_in_the_second_pass()
        Company("h22k", "QBI_LastInvoiceExportDate", System.DateTime.Today.AddDays(-1).ToString("MM/dd/yyyy"))
        Dim tag = "H22K" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim cust = Id("<CustomerAddRq><CustomerAdd><Name>Cora Cole " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Dim item = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "C</Name></ItemServiceAdd></ItemServiceAddRq>")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22K%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, QBI_ListID) VALUES (@c, 'Refund', @l)", "@c", tag & "C", "@l", item)
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 22411")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, QBI_ListID) VALUES (22411, 'Cora Cole', @c)", "@c", cust)
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 22411")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, UpdatedOn) VALUES (22411, 22411, @d, -40, @now)", "@d", System.DateTime.Today, "@now", System.DateTime.Now)
        Desk.Sql("DELETE FROM Results_OrdersDetail WHERE InvoiceID = 22411")
        Desk.Sql("INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, PrintSequence, ProductCode, Description, QtyShipped, TotalPrice, DiscountRate) VALUES (22411, 22411, 1, @c, 'Returned', -2, -40, 0)", "@c", tag & "C")

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportInvoices_Click(hub.cmdExportInvoices, EventArgs.Empty), "QBIExportInvoicesForm",
            Sub(f) Export(f, "cmdLoadInvoices", Function(r) r.SubItems(1).Text = "22411"))

        ' QuickBooks holds a credit memo (not an invoice) for the customer, its line at the credited amount; Results gets its ID.
        Dim txn = DirectCast(DatabaseHelper.Read("SELECT QBI_TxnID FROM Results_Orders WHERE InvoiceID = 22411", Nothing)(0)("QBI_TxnID"), String)
        Dim cm = Qb("<CreditMemoQueryRq requestID=""1""></CreditMemoQueryRq>").Descendants("CreditMemoRet").Single(Function(c) c.Element("TxnID").Value = txn)
        Assert.Equal(cust, cm.Element("CustomerRef").Element("ListID").Value)
        Assert.Equal("40.00", cm.Element("TotalAmount").Value)
        Assert.Equal(item, cm.Element("CreditMemoLineRet").Element("ItemRef").Element("ListID").Value)
        Assert.DoesNotContain(Qb("<InvoiceQueryRq requestID=""1""></InvoiceQueryRq>").Descendants("Memo"), Function(m) m.Value.Contains("22411"))
    End Sub
    <Fact>
    Public Sub The_vendor_compare_reports_a_renamed_and_an_unlinked_vendor_and_marks_the_contact()
        Company("h22k")
        Dim tag = "H22K" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim vera = Id("<VendorAddRq><VendorAdd><Name>Vera Vane " & tag & "</Name></VendorAdd></VendorAddRq>")
        Id("<VendorAddRq><VendorAdd><Name>Walt Wynn " & tag & "</Name></VendorAdd></VendorAddRq>")
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H22KVEND'")
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, Description, QBI_ListToUpdate) VALUES ('H22KVEND', 'QB vendors', 'V')")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22421, 22422)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, QBI_ListID, ContactType) VALUES (22421, 'Vera Vane', @v, 'H22KVEND'), (22422, 'Xena Xu', NULL, 'H22KVEND')", "@v", vera)

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdCompare_Click(hub.cmdCompare, EventArgs.Empty), "QBICompareForm", Sub(f)
            For Each c In {"chkCompCust", "chkCompVend", "chkCompEmpl", "chkCompProd", "chkCompInv", "chkCompPay", "chkCompProj", "chkCompProj2", "chkCompPO", "chkActVendBill"}
                DirectCast([Get](f, c), CheckBox).Checked = (c = "chkCompVend")
            Next
            Desk.Call(f, "cmdGo_ClickEvent", [Get](f, "cmdGo"), EventArgs.Empty)
        End Sub)

        ' Every page of vendors is read by name range: Vera's contact is marked with QuickBooks' other name, both are reported, and so is the vendor contact QuickBooks does not hold.
        Assert.Equal("QB Name is Vera Vane " & tag, DirectCast(DatabaseHelper.Read("SELECT QBI_Match FROM Results_Contacts WHERE ContactID = 22421", Nothing)(0)("QBI_Match"), String).Trim())
        Dim report = File.ReadAllText(Program.Sys.Configuration.DataDirectory & "_QBI\QBCompare.txt")
        Assert.Contains("QB's customer Vera Vane " & tag & " is linked to Results DisplayName Vera Vane", report)
        Assert.Contains("QB Vendor Walt Wynn " & tag & " is not linked", report)
        Assert.Contains("22422  Xena Xu", report.Substring(report.IndexOf("have Vendor Types but no QB record")))
    End Sub
End Class
