Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit
Imports Qbi

' QuickBooks integration (QBI): the import of invoices from QuickBooks, against the qbXML request processor stand-in.
Public Class QuickBooksInvoiceImportTests
    <Fact>
    Public Sub Invoices_of_one_contact_imported_from_QuickBooks_become_its_orders_and_an_opening_balance_is_left_out()
        ' The import form's one-contact box (shown by this setting) keeps the import to this test's customer.
        Company("h22n", "QBI_OneContactOnly", "Y", "QBI_LastInvoiceImportDate", "1980/01/01")
        Try
            Dim tag = "H22N" & Guid.NewGuid().ToString("N").Substring(0, 6)
            ' In QuickBooks: Ivy, whose contact 22601 is linked to her, an item its product is linked to, an invoice
            ' for her and her opening balance.
            Dim ivy = Id("<CustomerAddRq><CustomerAdd><Name>Ivy Irwin " & tag & "</Name></CustomerAdd></CustomerAddRq>")
            Dim item = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "V</Name></ItemServiceAdd></ItemServiceAddRq>")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 22601")
            Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, ContactType, QBI_ListID) VALUES (22601, @n, 'H22NCUST', @id)", "@n", "Ivy Irwin " & tag, "@id", ivy)
            Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22N%'")
            Desk.Sql("INSERT INTO Results_Products (ProductCode, QBProductCode, ProductDescription, Price, QBI_ListID) VALUES (@c, @c, 'Gutter cleaning', 25, @id)", "@c", tag & "V", "@id", item)
            Dim Invoice As Func(Of String, String) = Function(memo) Id("<InvoiceAddRq><InvoiceAdd><CustomerRef><ListID>" & ivy & "</ListID><FullName>Ivy Irwin " & tag & "</FullName></CustomerRef><TxnDate>" & System.DateTime.Today.ToString("yyyy-MM-dd") &
                "</TxnDate><Memo>" & memo & "</Memo><InvoiceLineAdd><ItemRef><ListID>" & item & "</ListID><FullName>" & tag & "V</FullName></ItemRef><Desc>Gutter cleaning</Desc>" &
                "<Quantity>3</Quantity><Rate>25.00</Rate><Amount>75.00</Amount></InvoiceLineAdd></InvoiceAdd></InvoiceAddRq>", "TxnID")
            Dim gutters = Invoice("Gutters")
            Dim opening = Invoice("Opening balance")

            Dim hub = New QBIDesktopForm()
            Run(Sub() hub.cmdImportInvoices_Click(hub.cmdImportInvoices, EventArgs.Empty), "QBIImportInvoicesForm", Sub(f)
                DirectCast([Get](f, "txtOnlyContactIDs"), TextBox).Text = "22601"
                Desk.Call(f, "cmdBegin_Click", [Get](f, "cmdBegin"), EventArgs.Empty)
            End Sub)

            ' The invoice becomes an order of Ivy's contact with its line; the opening balance is not imported.
            Dim o = DatabaseHelper.Read("SELECT * FROM Results_Orders WHERE QBI_TxnID = @t", Desk.P("@t", gutters)).Single()
            Assert.Equal(22601, Convert.ToInt32(o("ContactID")))
            Assert.StartsWith("[QB Inv # ", DirectCast(o("Remarks"), String))
            Assert.Equal(75D, Convert.ToDecimal(o("InvoiceAmount")))
            Dim d = DatabaseHelper.Read("SELECT * FROM Results_OrdersDetail WHERE InvoiceID = @i", Desk.P("@i", o("InvoiceID"))).Single()
            Assert.Equal(Of Object)(tag & "V", d("ProductCode"))
            Assert.Equal(3.0, Convert.ToDouble(d("QtyOrdered")))
            Assert.Equal(75D, Convert.ToDecimal(d("TotalPrice")))
            Assert.Equal(0, Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_Orders WHERE QBI_TxnID = @t", Desk.P("@t", opening))))
        Finally
            QBIIni.WriteIniParam("[QBI]", "QBI_OneContactOnly", "N")
        End Try
    End Sub
End Class
