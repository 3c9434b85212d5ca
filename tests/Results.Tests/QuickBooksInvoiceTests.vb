Imports LorraTia.Results.Framework
Imports Results
Imports Xunit
Imports Qbi

' QuickBooks integration (QBI): the invoice export, against the qbXML request processor stand-in.
Public Class QuickBooksInvoiceTests
    ' The last answer QuickBooks gave (read only after the start: the module's initializer needs it).
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Shared Function Response() As String
        Return QBIGlobals.g_strXmlResponse
    End Function

    <Fact>
    Public Sub Invoices_are_exported_with_their_lines_and_one_for_a_customer_QuickBooks_no_longer_holds_is_refused()
        Company("h22i", "QBI_LastInvoiceExportDate", System.DateTime.Today.AddDays(-1).ToString("MM/dd/yyyy"))
        ' QuickBooks holds the customer and the two items.
        Dim tag = "H22I" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim cust = Id("<CustomerAddRq><CustomerAdd><Name>Eve Ely " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Dim itemA = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "A</Name></ItemServiceAdd></ItemServiceAddRq>")
        Dim itemB = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "B</Name></ItemServiceAdd></ItemServiceAddRq>")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22I%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, QBI_ListID) VALUES (@a, 'Setup', @la), (@b, 'Support', @lb)", "@a", tag & "A", "@la", itemA, "@b", tag & "B", "@lb", itemB)
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22301, 22302)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, QBI_ListID) VALUES (22301, 'Eve Ely', @c), (22302, 'Finn Fay', '8000FFFE-1')", "@c", cust)
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID IN (22301, 22302)")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, UpdatedOn) VALUES (22301, 22301, @d, 150, @now), (22302, 22302, @d, 30, @now)", "@d", System.DateTime.Today, "@now", System.DateTime.Now)
        Desk.Sql("DELETE FROM Results_OrdersDetail WHERE InvoiceID IN (22301, 22302)")
        Desk.Sql("INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, PrintSequence, ProductCode, Description, QtyShipped, TotalPrice, DiscountRate) VALUES " &
            "(22301, 22301, 1, @a, 'Setup day', 1, 100, 0), (22302, 22301, 2, @b, 'Support hours', 2, 50, 0), (22303, 22302, 1, @b, 'Support hour', 1, 30, 0)", "@a", tag & "A", "@b", tag & "B")

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportInvoices_Click(hub.cmdExportInvoices, EventArgs.Empty), "QBIExportInvoicesForm",
            Sub(f) Export(f, "cmdLoadInvoices", Function(r) r.SubItems(1).Text = "22301" OrElse r.SubItems(1).Text = "22302"))   ' only this test's invoices

        ' Eve's invoice is added with its two lines, and gets its transaction ID, number and line IDs;
        ' Finn's is refused, as QuickBooks no longer holds his customer, and stays unexported.
        Dim rows = DatabaseHelper.Read("SELECT InvoiceID, QBI_TxnID, QBI_QBInvoiceNo FROM Results_Orders WHERE InvoiceID IN (22301, 22302) ORDER BY InvoiceID", Nothing)
        Dim inv = Qb("<InvoiceQueryRq requestID=""1""></InvoiceQueryRq>").Descendants("InvoiceRet").Single(Function(i) i.Element("TxnID").Value = DirectCast(rows(0)("QBI_TxnID"), String))
        Assert.Equal(cust, inv.Element("CustomerRef").Element("ListID").Value)
        Assert.Equal("22301", inv.Element("RefNumber").Value)
        Assert.Equal(Of Object)("22301", rows(0)("QBI_QBInvoiceNo"))
        Assert.Equal(System.DateTime.Today.ToString("yyyy-MM-dd"), inv.Element("TxnDate").Value.Substring(0, 10))
        Assert.Equal("150.00", inv.Element("TotalAmount").Value)
        Dim lines = inv.Elements("InvoiceLineRet").ToList()
        Qbi.Lines(lines, {itemA, itemB}, "SELECT QBI_TxnLineID FROM Results_OrdersDetail WHERE InvoiceID = 22301 ORDER BY PrintSequence")
        Assert.Equal("Support hours", lines(1).Element("Desc").Value)
        Assert.Contains("statusCode=""3140""", Response())
        Assert.Contains("8000FFFE-1", Response())
        Assert.Equal("", Convert.ToString(rows(1)("QBI_TxnID")))
        Assert.DoesNotContain(Qb("<InvoiceQueryRq requestID=""1""></InvoiceQueryRq>").Descendants("Memo"), Function(m) m.Value.Contains("22302"))
    End Sub

    ' A first export (no export date yet: the date it starts from) ticks "Activate inactive items" by itself, so the items
    ' QuickBooks holds inactive are set active for the export and back (XML\qry_ProductSelectInactive).
    <Fact>
    Public Sub A_first_invoice_export_activates_the_inactive_items_and_runs_through()
        Company("h31i", "QBI_LastInvoiceExportDate", "01/01/1980")
        Dim tag = "H31I" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim cust = Id("<CustomerAddRq><CustomerAdd><Name>Gil Gray " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Dim item = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "</Name><IsActive>false</IsActive></ItemServiceAdd></ItemServiceAddRq>")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H31I%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Discontinued, QBI_ListID) VALUES (@a, 'Old kit', 'Y', @l)", "@a", tag, "@l", item)
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 31051")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, QBI_ListID) VALUES (31051, 'Gil Gray', @c)", "@c", cust)
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 31051")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, UpdatedOn) VALUES (31051, 31051, @d, 40, @now)", "@d", System.DateTime.Today, "@now", System.DateTime.Now)
        Desk.Sql("DELETE FROM Results_OrdersDetail WHERE InvoiceID = 31051")
        Desk.Sql("INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, PrintSequence, ProductCode, Description, QtyShipped, TotalPrice, DiscountRate) VALUES (31051, 31051, 1, @a, 'Old kit', 1, 40, 0)", "@a", tag)
        Desk.Seen.Clear()

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportInvoices_Click(hub.cmdExportInvoices, EventArgs.Empty), "QBIExportInvoicesForm",
            Sub(f)
                Assert.True(DirectCast([Get](f, "chkProdActivation"), System.Windows.Forms.CheckBox).Checked)
                Export(f, "cmdLoadInvoices", Function(r) r.SubItems(1).Text = "31051")
            End Sub)

        Assert.DoesNotContain(Desk.Seen, Function(s) s.Contains("find file") OrElse s.Contains("Exception") OrElse s.Contains("Object reference"))
        Dim txn = Convert.ToString(DatabaseHelper.ReadScalar("SELECT QBI_TxnID FROM Results_Orders WHERE InvoiceID = 31051", Nothing))
        Dim inv = Qb("<InvoiceQueryRq requestID=""1""></InvoiceQueryRq>").Descendants("InvoiceRet").Single(Function(i) i.Element("TxnID").Value = txn)
        Assert.Equal(item, inv.Element("InvoiceLineRet").Element("ItemRef").Element("ListID").Value)
        Assert.Equal("false", Qb("<ItemQueryRq requestID=""1""><ListID>" & item & "</ListID></ItemQueryRq>").Descendants("IsActive").Single().Value)
    End Sub

    ' An item QuickBooks does not hold, on two checked invoices, is named once in the list of missing items that stops the export.
    <Fact>
    Public Sub An_item_QuickBooks_lacks_on_two_invoices_is_listed_once_as_missing()
        Company("h61i", "QBI_LastInvoiceExportDate", System.DateTime.Today.AddDays(-1).ToString("MM/dd/yyyy"))
        Dim tag = "H61I" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim cust = Id("<CustomerAddRq><CustomerAdd><Name>Ida Ivy " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H61I%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, QBI_ListID) VALUES (@a, 'Gone kit', '8000DEAD-61')", "@a", tag)
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 61301")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, QBI_ListID) VALUES (61301, 'Ida Ivy', @c)", "@c", cust)
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID IN (61301, 61302)")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, UpdatedOn) VALUES (61301, 61301, @d, 20, @now), (61302, 61301, @d, 20, @now)", "@d", System.DateTime.Today, "@now", System.DateTime.Now)
        Desk.Sql("DELETE FROM Results_OrdersDetail WHERE InvoiceID IN (61301, 61302)")
        Desk.Sql("INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, PrintSequence, ProductCode, Description, QtyShipped, TotalPrice, DiscountRate) VALUES " &
            "(61301, 61301, 1, @a, 'Gone kit', 1, 20, 0), (61302, 61302, 1, @a, 'Gone kit', 1, 20, 0)", "@a", tag)
        Desk.Seen.Clear()

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportInvoices_Click(hub.cmdExportInvoices, EventArgs.Empty), "QBIExportInvoicesForm",
            Sub(f) Export(f, "cmdLoadInvoices", Function(r) r.SubItems(1).Text = "61301" OrElse r.SubItems(1).Text = "61302"))
        QBIGlobals.g_blnExitClicked = False   ' the stopped export leaves the hub's exit flag set; the next test's export starts clear

        Dim missing = Desk.Seen.Single(Function(s) s.Contains("QB is missing these items: "))
        Assert.Contains("QB is missing these items: " & tag & " , ", missing)
        Assert.DoesNotContain(tag & " , " & tag, missing)
    End Sub
End Class
