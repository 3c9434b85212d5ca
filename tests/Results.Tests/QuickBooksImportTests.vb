Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit
Imports Qbi

' QuickBooks integration (QBI): the imports from QuickBooks, against the qbXML request processor stand-in.
Public Class QuickBooksImportTests
    <Fact>
    Public Sub Customers_imported_from_QuickBooks_become_contacts_and_a_linked_contact_takes_their_changes()
        Company("h22m", "QBI_LastCustomerImportDate", "1980/01/01", "QBI_DefaultCustomerImportContactType", "", "QBI_DefaultInactiveCustImportContactType", "")
        Dim tag = "H22M" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H22MCUST'")
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, Description, QBI_ListToUpdate) VALUES ('H22MCUST', 'QB customers', 'C')")
        ' In QuickBooks: a sales tax item, Eve (not in Results) and Finn, whose contact 22301 is linked to him.
        Qb("<ItemSalesTaxAddRq><ItemSalesTaxAdd><Name>County " & tag & "</Name><TaxRate>7.25</TaxRate></ItemSalesTaxAdd></ItemSalesTaxAddRq>")
        Dim eve = Id("<CustomerAddRq><CustomerAdd><Name>Eve Ellis " & tag & "</Name><CompanyName>Ellis Ltd</CompanyName><FirstName>Eve</FirstName><LastName>Ellis</LastName>" &
            "<BillAddress><Addr1>Eve Ellis</Addr1><Addr2>9 Elm St</Addr2><City>Salem</City><State>OR</State><PostalCode>97301</PostalCode></BillAddress><Phone>555-0199</Phone>" &
            "<SalesTaxCodeRef><FullName>TAX</FullName></SalesTaxCodeRef><ItemSalesTaxRef><FullName>County " & tag & "</FullName></ItemSalesTaxRef></CustomerAdd></CustomerAddRq>")
        Dim finn = Id("<CustomerAddRq><CustomerAdd><Name>Finn Ford " & tag & "</Name><BillAddress><Addr1>Finn Ford</Addr1><City>Bend</City></BillAddress></CustomerAdd></CustomerAddRq>")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 22301")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, City, ContactType, QBI_ListID) VALUES (22301, @f, 'Old Town', 'H22MCUST', @id)", "@f", "Finn Ford " & tag, "@id", finn)

        Dim refused As String = Nothing : Dim before As Object = Nothing
        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdImportCustomers_Click(hub.cmdImportCustomers, EventArgs.Empty), "QBIImportCustomersVendorsForm", Sub(f)
            ' With no contact type set for imported customers there is nothing to import into.
            Desk.Call(f, "cmdBegin_Click", [Get](f, "cmdBegin"), EventArgs.Empty)
            refused = DirectCast([Get](f, "txtProgress"), TextBox).Text
            before = DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_Contacts WHERE QBI_ListID = @id", Desk.P("@id", eve))
            QBIIni.WriteIniParam("[QBI]", "QBI_DefaultCustomerImportContactType", "H22MCUST")
            Desk.Call(f, "cmdBegin_Click", [Get](f, "cmdBegin"), EventArgs.Empty)
        End Sub)
        Assert.Equal("Nothing to do -- no default contact types specified", refused)
        Assert.Equal(0, Convert.ToInt32(before))

        ' Eve becomes a contact of the default type, with her address (QuickBooks' Addr1 is her name), phone and tax rate.
        Dim e = DatabaseHelper.Read("SELECT * FROM Results_Contacts WHERE QBI_ListID = @id", Desk.P("@id", eve)).Single()
        Assert.Equal(Of Object)("Eve Ellis " & tag, e("DisplayName"))
        Assert.Equal(Of Object)("H22MCUST", e("ContactType"))
        Assert.Equal(Of Object)("Ellis Ltd", e("CompanyName"))
        Assert.Equal(Of Object)("9 Elm St", e("AddressLine1"))
        Assert.Equal(Of Object)("Salem", e("City"))
        Assert.Equal(Of Object)("555-0199", e("PhoneWork"))
        Assert.Equal(7.25, Convert.ToDouble(e("InvTaxRate")))
        Assert.NotEqual(DBNull.Value, e("QBI_ImportOn"))
        ' Finn's contact takes QuickBooks' city and keeps its type.
        Dim f2 = DatabaseHelper.Read("SELECT City, ContactType FROM Results_Contacts WHERE ContactID = 22301", Nothing).Single()
        Assert.Equal(Of Object)("Bend", f2("City"))
        Assert.Equal(Of Object)("H22MCUST", f2("ContactType"))
        Dated(1)
    End Sub

    <Fact>
    Public Sub Items_imported_from_QuickBooks_become_products_and_a_linked_product_takes_their_price_and_quantity()
        Company("h22m", "QBI_LastItemImportDate", "1980/01/01")
        Dim tag = "H22M" & Guid.NewGuid().ToString("N").Substring(0, 6)
        ' In QuickBooks: a service item, not in Results, and an inventory item, whose product is linked to it.
        Dim svc = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "S</Name><SalesOrPurchase><Desc>Site survey</Desc><Price>80.00</Price>" &
            "<AccountRef><FullName>Services</FullName></AccountRef></SalesOrPurchase></ItemServiceAdd></ItemServiceAddRq>")
        Dim inv = Id("<ItemInventoryAddRq><ItemInventoryAdd><Name>" & tag & "I</Name><SalesDesc>Valve</SalesDesc><SalesPrice>12.50</SalesPrice><PurchaseCost>6.00</PurchaseCost>" &
            "<QuantityOnHand>9</QuantityOnHand></ItemInventoryAdd></ItemInventoryAddRq>")
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22M%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, QBProductCode, ProductDescription, Price, QtyOnHand, QBI_ListID) VALUES (@c, @c, 'Valve', 1, 0, @id)", "@c", tag & "I", "@id", inv)

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdImportProducts_Click(hub.cmdImportProducts, EventArgs.Empty), "QBIImportProductsForm",
            Sub(f) Desk.Call(f, "cmdBegin_Click", [Get](f, "cmdBegin"), EventArgs.Empty))

        ' The service item becomes a service product under its own name; the linked product takes the item's price and quantity.
        Dim s = DatabaseHelper.Read("SELECT * FROM Results_Products WHERE QBI_ListID = @id", Desk.P("@id", svc)).Single()
        Assert.Equal(Of Object)(tag & "S", s("ProductCode"))
        Assert.Equal(Of Object)("Site survey", s("ProductDescription"))
        Assert.Equal(80D, Convert.ToDecimal(s("Price")))
        Assert.Equal(Of Object)("Y", s("Service"))
        Dim i = DatabaseHelper.Read("SELECT * FROM Results_Products WHERE ProductCode = @c", Desk.P("@c", tag & "I")).Single()
        Assert.Equal(12.5D, Convert.ToDecimal(i("Price")))
        Assert.Equal(9.0, Convert.ToDouble(i("QtyOnHand")))
        Assert.Equal(Of Object)("Y", i("TrackQtyOnHand"))
        Dated(4)
    End Sub

    <Fact>
    Public Sub Estimates_imported_from_QuickBooks_become_quotes_of_their_contacts_and_one_for_a_customer_Results_lacks_is_left_out()
        Company("h22m", "QBI_LastEstimateImportDate", "1980/01/01")
        Dim tag = "H22M" & Guid.NewGuid().ToString("N").Substring(0, 6)
        ' In QuickBooks: Gus, whose contact 22302 is linked to him, Hal, whom Results lacks, an item its product is linked to,
        ' and an estimate for each of them.
        Dim gus = Id("<CustomerAddRq><CustomerAdd><Name>Gus Gray " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Dim hal = Id("<CustomerAddRq><CustomerAdd><Name>Hal Hunt " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Dim item = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "E</Name></ItemServiceAdd></ItemServiceAddRq>")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 22302")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, ContactType, QBI_ListID) VALUES (22302, @g, 'H22MCUST', @id)", "@g", "Gus Gray " & tag, "@id", gus)
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22M%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, QBProductCode, ProductDescription, Price, QBI_ListID) VALUES (@c, @c, 'Porch repair', 40, @id)", "@c", tag & "E", "@id", item)
        Dim Estimate As Func(Of String, String, String) = Function(customer, name) Id("<EstimateAddRq><EstimateAdd><CustomerRef><ListID>" & customer & "</ListID><FullName>" & name & " " & tag & "</FullName></CustomerRef><TxnDate>" & System.DateTime.Today.ToString("yyyy-MM-dd") &
            "</TxnDate><Memo>Porch</Memo><EstimateLineAdd><ItemRef><ListID>" & item & "</ListID><FullName>" & tag & "E</FullName></ItemRef><Desc>Porch repair</Desc>" &
            "<Quantity>2</Quantity><Rate>40.00</Rate><Amount>80.00</Amount></EstimateLineAdd></EstimateAdd></EstimateAddRq>", "TxnID")
        Dim forGus = Estimate(gus, "Gus Gray")
        Dim forHal = Estimate(hal, "Hal Hunt")

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdImportEstimates_Click(hub.cmdImportEstimates, EventArgs.Empty), "QBIImportEstimatesForm",
            Sub(f) Desk.Call(f, "cmdBegin_Click", [Get](f, "cmdBegin"), EventArgs.Empty))

        ' Gus's estimate becomes a quote of his contact with its line; Hal's is left out, as Results has no contact for him.
        Dim q = DatabaseHelper.Read("SELECT * FROM Results_Quotes WHERE QBI_TxnID = @t", Desk.P("@t", forGus)).Single()
        Assert.Equal(22302, Convert.ToInt32(q("ContactID")))
        Assert.StartsWith("[QB Estimate # ", DirectCast(q("Remarks"), String))
        Dim d = DatabaseHelper.Read("SELECT * FROM Results_QuotesDetail WHERE QuoteID = @q", Desk.P("@q", q("QuoteID"))).Single()
        Assert.Equal(Of Object)(tag & "E", d("ProductCode"))
        Assert.Equal(2.0, Convert.ToDouble(d("QtyOrdered")))
        Assert.Equal(80D, Convert.ToDecimal(d("TotalPrice")))
        Assert.Equal(0, Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_Quotes WHERE QBI_TxnID = @t", Desk.P("@t", forHal))))
    End Sub

    <Fact>
    Public Sub The_last_estimate_QuickBooks_returns_is_imported_and_one_for_a_customer_Results_lacks_leaves_no_lines()
        Company("h22m", "QBI_LastEstimateImportDate", "1980/01/01")
        Dim tag = "H22W" & Guid.NewGuid().ToString("N").Substring(0, 6)
        ' In QuickBooks: Hal, whom Results lacks, Ida, whose contact 22304 is linked to her, and an item its product is
        ' linked to; an estimate for Hal with a line of the item, then one for Ida with no lines.
        Dim hal = Id("<CustomerAddRq><CustomerAdd><Name>Hal Hunt " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Dim ida = Id("<CustomerAddRq><CustomerAdd><Name>Ida Ives " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Dim item = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "E</Name></ItemServiceAdd></ItemServiceAddRq>")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 22304")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, ContactType, QBI_ListID) VALUES (22304, @n, 'H22WCUST', @id)", "@n", "Ida Ives " & tag, "@id", ida)
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22W%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, QBProductCode, ProductDescription, Price, QBI_ListID) VALUES (@c, @c, 'Porch repair', 40, @id)", "@c", tag & "E", "@id", item)
        Dim Estimate As Func(Of String, String, String, String) = Function(customer, name, line) Id("<EstimateAddRq><EstimateAdd><CustomerRef><ListID>" & customer & "</ListID><FullName>" & name & " " & tag &
            "</FullName></CustomerRef><TxnDate>" & System.DateTime.Today.ToString("yyyy-MM-dd") & "</TxnDate>" & line & "</EstimateAdd></EstimateAddRq>", "TxnID")
        Estimate(hal, "Hal Hunt", "<EstimateLineAdd><ItemRef><ListID>" & item & "</ListID><FullName>" & tag & "E</FullName></ItemRef><Desc>Porch repair</Desc>" &
            "<Quantity>2</Quantity><Rate>40.00</Rate><Amount>80.00</Amount></EstimateLineAdd>")
        Dim forIda = Estimate(ida, "Ida Ives", "")

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdImportEstimates_Click(hub.cmdImportEstimates, EventArgs.Empty), "QBIImportEstimatesForm",
            Sub(f) Desk.Call(f, "cmdBegin_Click", [Get](f, "cmdBegin"), EventArgs.Empty))

        ' Ida's estimate becomes her quote; Hal's line is not stored under any quote.
        Assert.Equal(22304, Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT ContactID FROM Results_Quotes WHERE QBI_TxnID = @t", Desk.P("@t", forIda))))
        Assert.Equal(0, Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_QuotesDetail WHERE ProductCode = @c", Desk.P("@c", tag & "E"))))
    End Sub
End Class
