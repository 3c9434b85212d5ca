Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit
Imports Qbi

' The QuickBooks tests' shared driving: the company file and INI, the request processor stand-in, a hub button's window.
Friend NotInheritable Class Qbi
    Public Shared Function [Get](o As Object, name As String) As Object
        Return o.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function
    Public Shared Function Qb(rq As String) As System.Xml.Linq.XDocument
        Return System.Xml.Linq.XDocument.Parse(New QBXMLRP2Lib.RequestProcessor2Class().ProcessRequest("",
            "<?xml version=""1.0""?><?qbxml version=""13.0""?><QBXML><QBXMLMsgsRq onError=""stopOnError"">" & rq & "</QBXMLMsgsRq></QBXML>"))
    End Function
    Public Shared Function Id(rq As String, Optional tag As String = "ListID") As String
        Return Qb(rq).Descendants(tag).First().Value
    End Function

    ' Starts the program on a fresh company file <name>-company.qbw, with the [QBI] settings given as name, value pairs.
    Public Shared Sub Company(name As String, ParamArray ini As String())
        Desk.Start()
        Dim company = Path.Combine(Path.GetTempPath(), name & "-company.qbw")
        File.WriteAllText(company, "")
        QBIIni.WriteIniParam("[QBI]", "QBI_QBDataFile", company)
        For i As Integer = 0 To ini.Length - 1 Step 2
            QBIIni.WriteIniParam("[QBI]", ini(i), ini(i + 1))
        Next
        QBIXML.SetQBIMainVariables()
    End Sub

    ' Clicks a hub button; on the window it opens, drive (its errors noted in Desk.Seen), then the window is closed.
    Public Shared Sub Run(click As Action, form As String, drive As Action(Of Form))
        Dim seen As Boolean = False
        Desk.Run(click, Function(f)
                            If f.GetType().Name <> form Then Return False
                            If seen Then Return True
                            seen = True
                            f.BeginInvoke(New Action(Sub()
                                                         Try
                                                             drive(f)
                                                         Catch e As Exception
                                                             Desk.Seen.Add(e.ToString())
                                                         Finally
                                                             f.Close()
                                                         End Try
                                                     End Sub))
                            Return True
                        End Function)
        Assert.True(seen, String.Join("; ", Desk.Seen))
    End Sub

    ' An export window's pass: Load, tick only the rows of this test, then the step (Process).
    Public Shared Sub Export(f As Form, load As String, mine As Func(Of ListViewItem, Boolean), Optional [step] As String = "cmdProcess")
        Desk.Call(f, load & "_Click", [Get](f, load & "_0"), EventArgs.Empty)
        For Each r As ListViewItem In DirectCast([Get](f, "lvwPick"), ListView).Items
            r.Checked = mine(r)
        Next
        Desk.Call(f, [step] & "_Click", [Get](f, [step]), EventArgs.Empty)
    End Sub

    ' The transaction's lines are for the items given, and Results holds their line IDs (sql reads them in order).
    Public Shared Sub Lines(lines As System.Collections.Generic.List(Of System.Xml.Linq.XElement), items As String(), sql As String)
        Assert.Equal(items, lines.Select(Function(l) l.Element("ItemRef").Element("ListID").Value))
        Assert.Equal(lines.Select(Function(l) l.Element("TxnLineID").Value), DatabaseHelper.Read(sql, Nothing).Select(Function(r) DirectCast(r("QBI_TxnLineID"), String)))
    End Sub

    ' The hub's menu date of the export is today.
    Public Shared Sub Dated(menu As Integer)
        Assert.Equal(System.DateTime.Now.ToString("yyyy/MM/dd"), QBIIni.GetIniParam("[QBI]", "QBI_MenuDate" & menu))
    End Sub
End Class

' QuickBooks integration (QBI) jobs beyond the connection check, against the qbXML request processor stand-in.
Public Class QuickBooksExchangeTests
    <Fact>
    Public Sub Customers_are_exported_and_a_name_already_in_QuickBooks_is_linked_to_its_contact()
        Company("h22q", "QBI_LastCustVendExportDate", "1980/01/01")
        Dim tag = Guid.NewGuid().ToString("N").Substring(0, 6)
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H22QCUST'")
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, Description, QBI_ListToUpdate) VALUES ('H22QCUST', 'QB customers', 'C')")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22101, 22102)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, CompanyName, FirstName, LastName, AddressLine1, City, State, ZipCode, PhoneWork, PhoneWorkExt, ContactType, InvTaxRate, UpdatedOn) VALUES " &
            "(22101, @a, 'Able Ltd', 'Ann', 'Able', '1 Main St', 'Springfield', 'IL', '62701', '555-0101', '12', 'H22QCUST', 5, @now), (22102, @b, 'Baker Inc', 'Bob', 'Baker', '', 'Dover', 'DE', '19901', '', '', 'H22QCUST', 0, @now)",
            "@a", "Ann Able " & tag, "@b", "Bob Baker " & tag, "@now", System.DateTime.Now)
        ' Bob is already a customer in QuickBooks, entered there by hand.
        Dim bobID = Id("<CustomerAddRq><CustomerAdd><Name>Bob Baker " & tag & "</Name></CustomerAdd></CustomerAddRq>")

        ' The hub's export of customers, vendors and employees: the connection check, then the export window.
        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportCustVend_Click(hub.cmdExportCustVend, EventArgs.Empty), "QBIExportCustomersVendorsForm",
            Sub(f) Export(f, "cmdLoadContacts", Function(r) r.SubItems(2).Text = "22101" OrElse r.SubItems(2).Text = "22102"))   ' only this test's contacts are exported
        Dated(10)

        ' Ann is added to QuickBooks; Bob's add is refused (the name is in use), so the export links him to the
        ' customer QuickBooks holds and sends his details as a change of it.
        Dim rows = DatabaseHelper.Read("SELECT ContactID, QBI_ListID, QBI_ExportOn FROM Results_Contacts WHERE ContactID IN (22101, 22102) ORDER BY ContactID", Nothing)
        Assert.All(rows, Sub(r) Assert.NotEqual(DBNull.Value, r("QBI_ExportOn")))
        Assert.Equal(Of Object)(bobID, rows(1)("QBI_ListID"))
        Dim now = Qb("<CustomerQueryRq requestID=""1""></CustomerQueryRq>").Descendants("CustomerRet").Where(Function(c) c.Element("Name").Value.EndsWith(tag)).ToList()
        Assert.Equal(2, now.Count)
        Dim ann = now.Single(Function(c) c.Element("ListID").Value = DirectCast(rows(0)("QBI_ListID"), String))
        Assert.Equal("Ann Able " & tag, ann.Element("Name").Value)
        Assert.Equal("Springfield", ann.Element("BillAddress").Element("City").Value)
        Assert.Equal("555-0101 x 12", ann.Element("Phone").Value)
        Assert.Equal("TAX", ann.Element("SalesTaxCodeRef").Element("FullName").Value)
        Dim bob = now.Single(Function(c) c.Element("ListID").Value = bobID)
        Assert.Equal("Baker Inc", bob.Element("CompanyName").Value)
        Assert.Equal("Dover", bob.Element("BillAddress").Element("City").Value)
    End Sub
    <Fact>
    Public Sub An_export_refused_for_projects_sharing_a_ListID_leaves_the_window_ready_to_export_again()
        Company("h63q", "QBI_LastCustVendExportDate", "1980/01/01", "ImportJobsAsProjects", "1")
        Desk.Sql("DELETE FROM Results_Projects WHERE Code LIKE 'H63Q%'")
        Desk.Sql("INSERT INTO Results_Projects (Code, QBI_ListID) VALUES ('H63QA', '8000H63Q-1'), ('H63QB', '8000H63Q-1')")

        Dim ready As Boolean
        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportCustVend_Click(hub.cmdExportCustVend, EventArgs.Empty), "QBIExportCustomersVendorsForm", Sub(f)
            Export(f, "cmdLoadContacts", Function(r) False)
            ready = DirectCast([Get](f, "cmdProcess"), Button).Enabled AndAlso DirectCast([Get](f, "fraGUI"), Control).Visible
        End Sub)
        ' The shared database and INI are left as the other tests expect them.
        Desk.Sql("DELETE FROM Results_Projects WHERE Code LIKE 'H63Q%'")
        QBIIni.WriteIniParam("[QBI]", "ImportJobsAsProjects", "0")
        Assert.Contains(Desk.Seen, Function(s) s.Contains("duplicate ListIDs in the Project table"))
        Assert.True(ready)
    End Sub
    <Fact>
    Public Sub Products_are_exported_as_service_items_once_their_accounts_are_set()
        Company("h22q", "QBI_LastProductExportDate", "1980/01/01", "QBI_ServiceIncomeAcct", "", "QBI_ServiceExpenseAcct", "")
        Dim code = "H22Q" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22Q%'")
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Cost, QBProductType, Discontinued, UpdatedOn) VALUES (@c, 'Site visit', 120, 45.5, 'Service', 'N', @now)", "@c", code, "@now", System.DateTime.Now)

        Dim refused As String = Nothing
        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdExportProducts_Click(hub.cmdExportProducts, EventArgs.Empty), "QBIExportProductsForm", Sub(f)
            ' With no accounts set for service items the export is refused, as the configuration asks for them.
            Export(f, "cmdLoadProducts", Function(r) r.SubItems(1).Text = code)   ' only this test's product is exported
            refused = Convert.ToString(DatabaseHelper.ReadScalar("SELECT QBI_ListID FROM Results_Products WHERE ProductCode = @c", Desk.P("@c", code)))
            QBIIni.WriteIniParam("[QBI]", "QBI_ServiceIncomeAcct", "Service Income")
            QBIIni.WriteIniParam("[QBI]", "QBI_ServiceExpenseAcct", "Subcontracted Services")
            Desk.Call(f, "cmdProcess_Click", [Get](f, "cmdProcess"), EventArgs.Empty)
        End Sub)
        Assert.Equal("", refused)
        Assert.Contains(Desk.Seen, Function(s) s.Contains("set Accounts for exporting products: Service"))

        Dim listID = Convert.ToString(DatabaseHelper.ReadScalar("SELECT QBI_ListID FROM Results_Products WHERE ProductCode = @c", Desk.P("@c", code)))
        Dim item = Qb("<ItemServiceQueryRq requestID=""1""><ListID>" & listID & "</ListID></ItemServiceQueryRq>").Descendants("ItemServiceRet").Single()
        Assert.Equal(code, item.Element("Name").Value)
        Dim sp = item.Element("SalesAndPurchase")
        Assert.Equal("120.00", sp.Element("SalesPrice").Value)
        Assert.Equal("Service Income", sp.Element("IncomeAccountRef").Element("FullName").Value)
        Assert.Equal("45.50", sp.Element("PurchaseCost").Value)
        Dated(11)
    End Sub
End Class
