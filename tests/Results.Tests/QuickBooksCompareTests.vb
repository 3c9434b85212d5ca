Imports System.IO
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit
Imports Qbi

' QuickBooks integration (QBI): the compare form's lists beyond vendors, against the qbXML request processor stand-in.
Public Class QuickBooksCompareTests
    ' The hub's Compare: only the list's box is ticked, then Go; returns the report. The compare keeps its QuickBooks
    ' session open for the customers' iterator (QBI_KeepConnectionOpen); the setting is put back as it was.
    Private Shared Function Compare(list As String) As String
        Dim keep = QBIIni.GetIniParam("[QBI]", "QBI_KeepConnectionOpen", "N")
        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdCompare_Click(hub.cmdCompare, EventArgs.Empty), "QBICompareForm", Sub(f)
            For Each c In {"chkCompCust", "chkCompVend", "chkCompEmpl", "chkCompProd", "chkCompInv", "chkCompPay", "chkCompProj", "chkCompProj2", "chkCompPO", "chkActVendBill"}
                DirectCast([Get](f, c), CheckBox).Checked = (c = list)
            Next
            Desk.Call(f, "cmdGo_ClickEvent", [Get](f, "cmdGo"), EventArgs.Empty)
        End Sub)
        QBIIni.WriteIniParam("[QBI]", "QBI_KeepConnectionOpen", keep)
        Return File.ReadAllText(Program.Sys.Configuration.DataDirectory & "_QBI\QBCompare.txt")
    End Function
    Private Shared Function Match(sql As String, key As Object) As String
        Return Convert.ToString(DatabaseHelper.ReadScalar(sql, Desk.P("@k", key))).Trim()
    End Function

    <Fact>
    Public Sub The_customer_compare_reports_a_renamed_and_an_unlinked_customer_and_a_customer_contact_QuickBooks_lacks()
        Company("h22c")
        Dim tag = "H22C" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim cora = Id("<CustomerAddRq><CustomerAdd><Name>Cora Cole " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Id("<CustomerAddRq><CustomerAdd><Name>Dan Dale " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H22CCUST'")
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, Description, QBI_ListToUpdate) VALUES ('H22CCUST', 'QB customers', 'C')")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22501, 22502)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, QBI_ListID, ContactType) VALUES (22501, 'Cora Cole', @c, 'H22CCUST'), (22502, 'Edna Egan', NULL, 'H22CCUST')", "@c", cora)

        Dim report = Compare("chkCompCust")

        ' QuickBooks' customers are read through the qbXML iterator: Cora's contact is marked with QuickBooks' other name,
        ' both customers are reported, and so is the customer contact QuickBooks does not hold.
        Assert.Equal("QB Name is Cora Cole " & tag, Match("SELECT QBI_Match FROM Results_Contacts WHERE ContactID = @k", 22501))
        Assert.Contains("QB's customer Cora Cole " & tag & " is linked to Results 22501 DisplayName Cora Cole", report)
        Assert.Contains("QB Customer Dan Dale " & tag & " is Not linked", report)
        Assert.Contains("22502  Edna Egan", report.Substring(report.IndexOf("were not found in QB")))
    End Sub
    <Fact>
    Public Sub The_item_compare_reports_a_renamed_item_a_quantity_QuickBooks_differs_on_and_a_product_it_lacks()
        Company("h22c")
        Dim tag = "H22C" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim a = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "A</Name></ItemServiceAdd></ItemServiceAddRq>")
        Dim b = Id("<ItemInventoryAddRq><ItemInventoryAdd><Name>" & tag & "B</Name><QuantityOnHand>5</QuantityOnHand></ItemInventoryAdd></ItemInventoryAddRq>")
        Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "C</Name></ItemServiceAdd></ItemServiceAddRq>")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22C%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, QBI_ListID, QtyOnHand, TrackQtyOnHand, UpdatedOn) VALUES (@p, @a, 0, 'N', @now), (@b, NULL, 3, 'Y', @now), (@d, NULL, 2, 'Y', @now)",
            "@p", tag & "P", "@a", a, "@b", tag & "B", "@d", tag & "D", "@now", System.DateTime.Now)

        Dim report = Compare("chkCompProd")

        ' QuickBooks' items are read by name range, page after page: product P, linked to item A, is marked with the item's
        ' name; product B is linked to the item of its name and marked with QuickBooks' quantity; item C is unlinked and
        ' product D has no item.
        Assert.Equal("QB Name is " & tag & "A", Match("SELECT QBI_Match FROM Results_Products WHERE ProductCode = @k", tag & "P"))
        Assert.Equal("QB Qty is 5 but Results is 3", Match("SELECT QBI_Match FROM Results_Products WHERE ProductCode = @k", tag & "B"))
        Assert.Equal(b, Match("SELECT QBI_ListID FROM Results_Products WHERE ProductCode = @k", tag & "B"))
        Assert.Contains("QB's item " & tag & "A is linked to Results product " & tag & "P", report)
        Assert.Contains("QB Item " & tag & "C is not linked", report)
        Assert.Contains(tag & "D  QtyOnHand", report.Substring(report.IndexOf("do not have  a QB Item record")))
    End Sub
    <Fact>
    Public Sub The_invoice_compare_marks_a_matching_invoice_and_reports_a_differing_one_and_one_Results_lacks()
        Company("h22c")
        Dim tag = "H22C" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim cust = Id("<CustomerAddRq><CustomerAdd><Name>Gail Gray " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Dim invoice As Func(Of String, System.Xml.Linq.XElement) = Function(amount) Qb("<InvoiceAddRq><InvoiceAdd><CustomerRef><ListID>" & cust & "</ListID><FullName>Gail Gray " & tag &
            "</FullName></CustomerRef><TxnDate>" & System.DateTime.Today.ToString("yyyy-MM-dd") & "</TxnDate><InvoiceLineAdd><Desc>Work</Desc><Amount>" & amount & "</Amount></InvoiceLineAdd></InvoiceAdd></InvoiceAddRq>").Descendants("InvoiceRet").Single()
        Dim same = invoice("50.00"), other = invoice("70.00"), lacking = invoice("80.17")
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID IN (22511, 22512)")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, TaxAmount, PaymentAmount, BalanceDueAmount, QBI_TxnID) VALUES " &
            "(22511, 22511, @d, 50, 0, 0, 50, @s), (22512, 22511, @d, 60, 0, 0, 60, @o)", "@d", System.DateTime.Today, "@s", CStr(same.Element("TxnID")), "@o", CStr(other.Element("TxnID")))

        Dim report = Compare("chkCompInv")

        ' QuickBooks' invoices of the form's date range are read through the iterator and matched to Results by TxnID.
        Assert.Equal("OK", Match("SELECT QBI_Match FROM Results_Orders WHERE InvoiceID = @k", 22511))
        Assert.StartsWith("Invoice QB/Res " & CStr(other.Element("RefNumber")) & ", 22512 QB/Res Amt 70 ", Match("SELECT QBI_Match FROM Results_Orders WHERE InvoiceID = @k", 22512))
        Dim line As Func(Of System.Xml.Linq.XElement, String) = Function(i) report.Split(ControlChars.Lf).Single(Function(l) l.Contains(" #" & CStr(i.Element("RefNumber")) & ", ") AndAlso l.Contains(tag))
        Assert.StartsWith("  QB/Results Discrepancy: ", line(other))
        Assert.StartsWith("  QB not in Results: ", line(lacking))
        Assert.Contains("Starting Sales Receipt Comparison", report)
    End Sub
    <Fact>
    Public Sub The_payment_compare_marks_a_payment_applied_as_Results_holds_it_and_reports_one_on_each_side_only()
        Company("h22c")
        Dim tag = "H22C" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim cust = "<CustomerRef><ListID>" & Id("<CustomerAddRq><CustomerAdd><Name>Hank Hill " & tag & "</Name></CustomerAdd></CustomerAddRq>") & "</ListID><FullName>Hank Hill " & tag & "</FullName></CustomerRef>"
        Dim inv = Id("<InvoiceAddRq><InvoiceAdd>" & cust & "<InvoiceLineAdd><Desc>Work</Desc><Amount>90.00</Amount></InvoiceLineAdd></InvoiceAdd></InvoiceAddRq>", "TxnID")
        Dim payment As Func(Of String, String) = Function(rest) Id("<ReceivePaymentAddRq><ReceivePaymentAdd>" & cust & "<TxnDate>" & System.DateTime.Today.ToString("yyyy-MM-dd") & "</TxnDate>" & rest & "</ReceivePaymentAdd></ReceivePaymentAddRq>", "TxnID")
        Dim paid = payment("<TotalAmount>90.00</TotalAmount><AppliedToTxnAdd><TxnID>" & inv & "</TxnID><PaymentAmount>90.00</PaymentAmount></AppliedToTxnAdd>")
        payment("<TotalAmount>25.13</TotalAmount>")
        Desk.Sql("DELETE FROM Results_Payments WHERE PaymentID IN (22521, 22522)")
        Desk.Sql("INSERT INTO Results_Payments (PaymentID, ContactID, PaymentDate, PaymentAmount, PaymentDescription, QBI_TxnID) VALUES (22521, 22521, @d, 90, 'Check', @p), (22522, 22521, @d, 15.5, 'Cash', NULL)",
            "@d", System.DateTime.Today, "@p", paid)

        Dim report = Compare("chkCompPay")

        ' QuickBooks' payments are read day by day of their last change: the one Results holds is matched by its applied amount,
        ' the other is reported, and so is the Results payment QuickBooks does not hold.
        Assert.Equal("OK", Match("SELECT QBI_Match FROM Results_Payments WHERE PaymentID = @k", 22521))
        Assert.Contains("In QB, not in Results: Hank Hill " & tag & " on ", report)
        Assert.Contains("22522  Amount 15.5", report.Substring(report.IndexOf("do not have a QB Payment record")))
    End Sub
End Class
