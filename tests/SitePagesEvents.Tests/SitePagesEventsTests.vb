Imports System.Data.Odbc
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

' The site laid out by web/layout and served by the IIS stand-in (stubs/WebHost) on a free 127.0.0.1 port, against MariaDB.
Public Class EventsSite
    Implements IDisposable

    Public ReadOnly Url As String
    Private ReadOnly host As Process
    ' The card gateway stand-in (stubs/QBMS) with the merchant's login and ticket; web.config's QBMSUrl is pointed at it.
    Public ReadOnly Gateway As QBMS.StandIn.GatewayServer
    ' The SMTP stand-in (stubs/Smtp) that web.config's mail settings are pointed at; each message lands in Mail as a .eml file.
    Public ReadOnly Mail, Dir As String
    Private ReadOnly smtp As SmtpServer
    ' The TDS stand-in (stubs/SqlServer) for the info portal's grids (SqlClient); Results.INI's ODBCSQLServerName is pointed at it.
    Private ReadOnly tds As New SqlServerStandIn.TdsServer(0)

    Public Sub New()
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
        Dim dir = Path.Combine(Path.GetTempPath(), "site-" & Guid.NewGuid().ToString("N"))
        Dim layout = Process.Start(New ProcessStartInfo("python3", $"""{root}/web/layout"" ""{dir}"" --no-build") With {.UseShellExecute = False, .WorkingDirectory = root, .RedirectStandardOutput = True})
        layout.StandardOutput.ReadToEnd() : layout.WaitForExit()
        Dim l = New TcpListener(IPAddress.Loopback, 0) : Dim g = New TcpListener(IPAddress.Loopback, 0) : l.Start() : g.Start()
        Dim m = New TcpListener(IPAddress.Loopback, 0) : m.Start()
        Dim port As Integer = DirectCast(l.LocalEndpoint, IPEndPoint).Port, gport As Integer = DirectCast(g.LocalEndpoint, IPEndPoint).Port, mport As Integer = DirectCast(m.LocalEndpoint, IPEndPoint).Port : l.Stop() : g.Stop() : m.Stop()
        File.WriteAllText($"{dir}/web.config", File.ReadAllText($"{dir}/web.config").Replace("127.0.0.1:2526", "127.0.0.1:" & gport).Replace("port=""2525""", $"port=""{mport}"""))
        Gateway = New QBMS.StandIn.GatewayServer(gport, "shop.example", "TKT-1")
        Me.Dir = dir : Mail = dir & "/mail" : smtp = New SmtpServer(Mail, mport)
        File.WriteAllText($"{dir}/Results.INI", File.ReadAllText($"{dir}/Results.INI").Replace("127.0.0.1,1433", "127.0.0.1," & tds.Port))
        Directory.CreateDirectory(dir & "/reports") : File.WriteAllText(dir & "/reports/Form.rpt", "") ' the mobile pages' report forms (the Crystal stand-in)
        Dim psi = New ProcessStartInfo("mono", $"""{dir}/bin/WebHost.exe"" ""{dir}"" {port}") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("PATH") = root & "/stubs:" & Environment.GetEnvironmentVariable("PATH")
        psi.EnvironmentVariables("MONO_IOMAP") = "all" ' the pages' backslash paths (xml\DonationTree.xml)
        psi.EnvironmentVariables("BELNOREN_VAULT") = dir & "/vault" ' the document vault stand-in's folder
        host = Process.Start(psi)
        host.StandardOutput.ReadLine() ' "Serving ..."
        Url = $"http://127.0.0.1:{port}/"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try : host.Kill() : Catch : End Try
        Gateway.Dispose() : smtp.Stop() : tds.Dispose()
    End Sub
End Class

Public Class SitePagesEventsTests
    Implements IClassFixture(Of EventsSite)

    Private ReadOnly site As EventsSite
    Private ReadOnly http As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.Timeout = TimeSpan.FromMinutes(3)}

    Public Sub New(site As EventsSite)
        Me.site = site
        Sql("DELETE FROM Results_ERP_Events", "DELETE FROM Results_ERP_Settings", "DELETE FROM Results_Contacts",
            "DELETE FROM Results_Orders", "DELETE FROM Results_OrdersDetail", "DELETE FROM Results_ContactCategories",
            "DELETE FROM Results_Activities", "DELETE FROM Results_ActivitiesProducts", "DELETE FROM Results_Products", "DELETE FROM Results_Quotes",
            "DELETE FROM Results_ContactAssociates", "DELETE FROM Results_Projects", "DELETE FROM Results_QuotesDetail", "DELETE FROM SecUsers WHERE UserID <> 'Admin'",
            "INSERT INTO Results_SystemConfiguration (InvPmt_PortalHomePageURL) SELECT '' FROM DUAL WHERE NOT EXISTS (SELECT * FROM Results_SystemConfiguration)",
            "INSERT INTO Results_ERP_Settings (CSSFileName, ImageFileName) VALUES ('', '')",
            "INSERT INTO Results_ERP_Events (EventCode, ShortDescription, EventStartDate, RegistrationOpens, RegistrationCloses, CSSFileName) " &
            "VALUES ('BH2014', 'Spring Banquet', '2030-03-01', '2000-01-01', '2099-12-31', '')")
    End Sub

    Friend Shared Sub Sql(ParamArray commands As String())
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            For Each sql As String In commands : Call New OdbcCommand(sql, db).ExecuteNonQuery() : Next
        End Using
    End Sub

    Friend Shared Function Scalar(sql As String) As Object
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results") : db.Open() : Return New OdbcCommand(sql, db).ExecuteScalar() : End Using
    End Function

    Private Function [Get](page As String) As HttpResponseMessage
        Return http.GetAsync(site.Url & page).Result
    End Function

    ' Posts a WebForms page back: its hidden fields from a first GET, plus the given fields.
    Private Function PostBack(page As String, fields As Dictionary(Of String, String), Optional client As HttpClient = Nothing) As HttpResponseMessage
        client = If(client, http)
        Dim html = client.GetStringAsync(site.Url & page).Result
        For Each m As Match In Regex.Matches(html, "<input type=""hidden"" name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            fields(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        Return client.PostAsync(site.Url & page, New FormUrlEncodedContent(fields)).Result
    End Function

    ' A mobile page method, called as the mobile client calls it: POST with a JSON body.
    Private Function PageMethod(path As String, json As String) As HttpResponseMessage
        Return http.PostAsync(site.Url & path, New StringContent(json, Encoding.UTF8, "application/json")).Result
    End Function

    Private Shared Function Guest(email As String, state As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {"txtFullName", "Ann Lee"}, {"txtAddr1", "1 Main St"}, {"txtCity", "Springfield"}, {"txtState", state}, {"txtZip", "62701"},
            {"txtPhone", "555-0100"}, {"txtEMail", email}, {"txtPW1", "pw"}, {"txtPW2", "pw"}, {"cmdGo", "Continue"}}
    End Function

    <Fact>
    Public Sub SelectingAnEventAsksWhoWillRegister()
        Dim r = [Get]("Events/Events_Selection.aspx?EventID=BH2014")
        Assert.Equal(HttpStatusCode.Found, r.StatusCode)
        Assert.EndsWith("/Events/Events_Who.aspx", r.Headers.Location.ToString())
        ' The chosen event stays in the session: Events_Who finds it and asks for the number of guests.
        Dim cookie = String.Join("; ", r.Headers.GetValues("Set-Cookie")).Split(";"c)(0)
        Dim who = New HttpRequestMessage(HttpMethod.Get, site.Url & "Events/Events_Who.aspx")
        who.Headers.Add("Cookie", cookie)
        Dim page = http.SendAsync(who).Result.Content.ReadAsStringAsync().Result
        Assert.Contains("name=""txtTotalGuests""", page)
    End Sub

    <Fact>
    Public Sub EventsContactCreatesAGuestContactAndGoesOnToTheDonations()
        Dim r = PostBack("Events/Events_Contact.aspx", Guest("ann@example.org", "IL"))
        Assert.Equal(HttpStatusCode.Found, r.StatusCode)
        Assert.EndsWith("/Donations/Donations_Entry.aspx", r.Headers.Location.ToString())
        Assert.Equal(Of Object)("Lee, Ann", Scalar("SELECT DisplayName FROM Results_Contacts WHERE PortalLoginUserName = 'ann@example.org'"))
    End Sub

    <Fact>
    Public Sub EventsContactAsksForAMissingFieldAndSavesNothing()
        Dim page = PostBack("Events/Events_Contact.aspx", Guest("bob@example.org", "")).Content.ReadAsStringAsync().Result
        Assert.Contains("Please make an entry for state", page)
        Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_Contacts")))
    End Sub

    <Fact>
    Public Sub EventsContactUsesTheEventsStyleSheet()
        Sql("UPDATE Results_ERP_Events SET CSSFileName = 'Spring.css' WHERE EventCode = 'BH2014'")
        Dim client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
        client.GetAsync(site.Url & "Events/Events_Selection.aspx?EventID=BH2014").Result.Dispose()   ' the chosen event goes into the session
        Assert.Contains("href=""../Donations/StyleSheets/Spring.css""", client.GetStringAsync(site.Url & "Events/Events_Contact.aspx").Result)
    End Sub

    <Fact>
    Public Sub DonationsStartChecksThePortalLogin()
        PostBack("Events/Events_Contact.aspx", Guest("cy@example.org", "IL"))
        Dim ok = PostBack("Donations/Donations_Start.aspx", New Dictionary(Of String, String) From {{"txtUserName", "cy@example.org"}, {"txtPassword", "pw"}, {"cmdGo", "Login"}})
        Assert.EndsWith("/Donations/Donations_Entry.aspx", ok.Headers.Location.ToString())
        Dim bad = PostBack("Donations/Donations_Start.aspx", New Dictionary(Of String, String) From {{"txtUserName", "cy@example.org"}, {"txtPassword", "no"}, {"cmdGo", "Login"}})
        Assert.Contains("We could not find that UserID/Password", bad.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub InvPmtInvoicesListsTheContactsOpenInvoicesOnce()
        Dim client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
        PostBack("Events/Events_Contact.aspx", Guest("dee@example.org", "IL"))
        Dim id = Scalar("SELECT ContactID FROM Results_Contacts WHERE PortalLoginUserName = 'dee@example.org'")
        Sql($"INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, BalanceDueAmount) VALUES (501, {id}, '2026-11-01', 100, 40), (502, {id}, '2026-11-05', 80, 80), (503, {id}, '2026-11-07', 20, 0)",
            "INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, PrintSequence, Description) VALUES (1, 501, 2, 'Desk'), (2, 501, 1, 'Chairs'), (3, 502, 1, 'Lamp'), (4, 503, 1, 'Paid')")
        ' The portal login puts the contact into the session.
        PostBack("Donations/Donations_Start.aspx", New Dictionary(Of String, String) From {{"txtUserName", "dee@example.org"}, {"txtPassword", "pw"}, {"cmdGo", "Login"}}, client)
        Dim page = Regex.Replace(client.GetStringAsync(site.Url & "InvoicePmt/InvPmt_Invoices.aspx").Result, "<[^>]+>", " ")
        Assert.Single(Regex.Matches(page, "501\s+11/01/2026\s+\$40\.00\s+Chairs"))
        Assert.Single(Regex.Matches(page, "502\s+11/05/2026\s+\$80\.00\s+Lamp"))
        Assert.DoesNotContain("Paid", page)
    End Sub

    <Fact>
    Public Sub AMobilePageMethodRefusesAWrongUserString()
        Dim r = PageMethod("Mobile/mProductItemSearch.aspx/GetProductItemSearchResults",
            "{""userString"":""garbage"",""contactsOnly"":false,""contactID"":0,""code"":"""",""line"":"""",""description"":""""}")
        Dim body = r.Content.ReadAsStringAsync().Result
        Assert.Contains("""Message"":""Invalid Userstring!""", body)
        Assert.Contains("UnauthorizedAccessException", body)
    End Sub

    <Fact>
    Public Sub MobileHomeSendsAnUnknownUserToTheLogin()
        Dim r = [Get]("Mobile/mHome.aspx?UserString=garbage")
        Assert.Equal(HttpStatusCode.Found, r.StatusCode)
        Assert.EndsWith("/Results.aspx?activity=security", r.Headers.Location.ToString())
    End Sub

    <Fact>
    Public Sub InfoLoginGoesToThePortalEntry()
        Assert.EndsWith("/PortalEntry.aspx?id=info", [Get]("Info/Info_Login.aspx").Headers.Location.ToString())
    End Sub

    <Fact>
    Public Sub DonationsEntryTotalsTheFundAmountsAndGoesOnToPayment()
        Dim client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
        PostBack("Events/Events_Contact.aspx", Guest("eve@example.org", "IL"), client)
        ' The fund tree of Donations/xml/DonationTree.xml: an amount box for each leaf fund.
        Dim page = "Donations/Donations_Entry.aspx"
        Dim boxes = New Dictionary(Of String, String)()
        Dim html = client.GetStringAsync(site.Url & page).Result
        Dim names = Regex.Matches(html, "name=""([^""]+)""[^>]*class=""txtDonateAmt""")
        Assert.Equal(3, names.Count)
        boxes(names(0).Groups(1).Value) = "25" : boxes(names(2).Groups(1).Value) = "10.50"
        html = PostBack(page, New Dictionary(Of String, String)(boxes), client).Content.ReadAsStringAsync().Result
        Assert.Contains("id=""txtTotalSoFar"" class=""lblSoFar"">$ 35.50<", html)
        boxes("cmdGoToPayment") = "Proceed to Payment screen"
        Assert.EndsWith("/Events/Events_Payment.aspx", PostBack(page, boxes, client).Headers.Location.ToString())
    End Sub

    <Fact>
    Public Sub EventsLoginAcceptsAUserAndRefusesAWrongPassword()
        Dim login = New Dictionary(Of String, String) From {{"txtUserName", "admin"}, {"txtPassword", "results"}, {"cmdGo", "Login"}}
        Assert.EndsWith("/Events/Events_Contact.aspx", PostBack("Events/Events_Login.aspx", login).Headers.Location.ToString())
        login("txtPassword") = "wrong"
        Assert.Contains("Login.aspx?msg=Login Error - Invalid Password", PostBack("Events/Events_Login.aspx", login).Headers.Location.OriginalString)
    End Sub

    ' A user logged in through Results.aspx (the seeded ADMIN), as the mobile client is: its user string and session.
    Private Function MobileUser(Optional user As String = "admin", Optional password As String = "results") As (HttpClient, String)
        Dim client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
        Dim r = client.PostAsync(site.Url & "Results.aspx?Activity=LOGIN", New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"TXTUSERID", user}, {"TXTPASSWORD", password}})).Result
        Return (client, Regex.Match(r.Headers.Location.Query, "UserString=([^&]+)").Groups(1).Value)
    End Function

    Private Function [Call](client As HttpClient, path As String, json As String) As String
        Return Regex.Unescape(client.PostAsync(site.Url & path, New StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result)
    End Function

    <Fact>
    Public Sub MobileContactAddSavesTheContactAndTheDetailsReadItBack()
        Dim mobile = MobileUser(), client = mobile.Item1, us = mobile.Item2
        Dim Contact = Function(first As String, last As String) "{""userString"":""" & us & """,""firstName"":""" & first & """,""lastName"":""" & last & """,""companyName"":""Acme"",""title"":""""," &
            """addressLine1"":""1 Main"",""addressLine2"":"""",""city"":""Springfield"",""state"":""IL"",""zip"":""62701"",""workPhone"":"""",""workPhoneExt"":"""",""mobilePhone"":""""," &
            """mobilePhoneExt"":"""",""faxPhone"":"""",""faxPhoneExt"":"""",""homePhone"":"""",""homePhoneExt"":"""",""email"":""ann%40example.org"",""email2"":"""",""remarks"":"""",""contactType"":""""}"
        Dim id = Regex.Match([Call](client, "Mobile/mContactAdd.aspx/AddContact", Contact("Ann", "Lee")), """d"":""(\d+)""").Groups(1).Value
        Assert.Equal(Of Object)("Lee, Ann", Scalar("SELECT DisplayName FROM Results_Contacts WHERE ContactID = " & id & " AND Email = 'ann@example.org' AND AddedBy = 'ADMIN'"))
        Dim details = [Call](client, "Mobile/mContactDetails.aspx/GetContactDetails", "{""userString"":""" & us & """,""contactID"":""" & id & """}")
        Assert.Contains("<City>Springfield</City>", details)
        Assert.Contains("Failed To Add Contact.  Validation Error", [Call](client, "Mobile/mContactAdd.aspx/AddContact", Contact("", "").Replace("Acme", "")))
    End Sub

    <Fact>
    Public Sub MobileContactSearchListsTheMatchingContactsTheUserMaySee()
        Dim mobile = MobileUser(), client = mobile.Item1, us = mobile.Item2
        Sql("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, Private) VALUES (21, 'Bo', 'Stone', 'N'), (22, 'Cy', 'Stoner', 'Y'), (23, 'Di', 'Hill', 'N')")
        Dim Search = Function(id As String, last As String) [Call](client, "Mobile/mContactSearch.aspx/GetContactSearchResults", "{""userString"":""" & us & """,""contactID"":""" & id &
            """,""includePhonetic"":false,""firstName"":"""",""lastName"":""" & last & """,""companyName"":"""",""contactType"":""unselected""}")
        ' Stoner is another user's private contact (the record restriction), Hill doesn't match.
        Assert.Contains("<NewDataSet Count=""1"" MaxRecords=""100""><Contact><ContactID>21</ContactID><LastName>Stone</LastName>", Search("", "Stone"))
        Assert.Contains("Contact ID must be numeric", Search("x1", ""))
    End Sub

    <Fact>
    Public Sub MobileGroupDetailsUpdatesAndDeletesAContactsGroup()
        Dim mobile = MobileUser(), client = mobile.Item1, us = mobile.Item2
        Sql("INSERT INTO Results_ContactCategories (CategoryID, ContactID, CategoryCode, EffectiveDate, Remarks) VALUES (5, 21, 'VIP', '2026-01-01', 'old')")
        Dim Group = Function(method As String, args As String) [Call](client, "Mobile/mGroupDetails.aspx/" & method, "{""userString"":""" & us & """,""categoryID"":5" & args & "}")
        Assert.Contains("<CategoryCode>VIP</CategoryCode>", Group("GetGroupDetails", ""))
        Assert.Contains("Group successfully updated.", Group("UpdateGroup", ",""effectiveDate"":""02/01/2026"",""expirationDate"":""12/31/2026"",""remarks"":""new"""))
        Assert.Equal(Of Object)("new 2026-12-31", Scalar("SELECT CONCAT(Remarks, ' ', DATE(ExpirationDate)) FROM Results_ContactCategories WHERE CategoryID = 5"))
        Assert.Contains("Invalid Expiration Date - it must be greater than the Effective Date.", Group("UpdateGroup", ",""effectiveDate"":""02/01/2026"",""expirationDate"":""01/01/2026"",""remarks"":""x"""))
        ' AddGroup takes a code of the group codes, also one that no contact has yet, with its effective date.
        Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code = 'GOLD'", "INSERT INTO Lookup_ContactCategoryCodes (Code, Description) VALUES ('GOLD', 'Gold members')")
        Dim Add = Function(code As String) [Call](client, "Mobile/mGroupDetails.aspx/AddGroup", "{""userString"":""" & us & """,""contactID"":22,""categoryCode"":""" & code &
            """,""effectiveDate"":""02/01/2026"",""expirationDate"":"""",""remarks"":""added""}")
        Dim id = Regex.Match(Add("GOLD"), """d"":""(\d+)""").Groups(1).Value
        Assert.Equal(Of Object)("GOLD added 2026-02-01", Scalar("SELECT CONCAT(CategoryCode, ' ', Remarks, ' ', DATE(EffectiveDate)) FROM Results_ContactCategories WHERE ContactID = 22 AND CategoryID = " & id))
        Assert.Contains("Invalid Group", Add("NOPE"))
        Assert.Contains("""d"":true", Group("DeleteGroup", ""))
        Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_ContactCategories WHERE CategoryID = 5")))
    End Sub

    ' Bo Stone, a contact with an activity (ID 7) that has a product line (ID 31) for the product DESK.
    Private Function MobileUserWithAnActivity() As (HttpClient, String)
        Sql("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, Private) VALUES (21, 'Bo', 'Stone', 'Stone, Bo', 'N')",
            "INSERT INTO Results_Activities (ActivityID, ActivityType, Description, StartDate, StartDateTime, EndDateTime, AssignedTo, Private, ContactID, Completed) " &
            "VALUES (7, 'CALL', 'Call Bo', '2026-03-01', '2026-03-01 09:00', '2026-03-01 10:00', 'ADMIN', 'N', 21, 'N')",
            "INSERT INTO Results_Products (ProductCode, ProductDescription, ProductCategory, Price, Taxable, Weight) VALUES ('DESK', 'Oak Desk', 'FURN', 120, 'N', 0)",
            "INSERT INTO Results_ActivitiesProducts (ActivitiesProductsID, ActivityID, ProductCode, Description, QTYOrdered, PrintSequence, UnitPrice) VALUES (31, 7, 'DESK', 'Oak Desk', 2, 1, 120)")
        Return MobileUser()
    End Function

    <Fact>
    Public Sub MobileActivityDetailsReadTheActivityItsContactAndProductsAndTheSearchFindsIt()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim details = [Call](client, "Mobile/mActivity.aspx/GetActivityDetails", "{""userString"":""" & us & """,""activityID"":""7"",""followupActivityID"":""0""}")
        Assert.Contains("<ActivityID>7</ActivityID><ActivityType>CALL</ActivityType><Completed>N</Completed><StartDate>03/01/2026</StartDate>", details)
        Assert.Contains("<DisplayName>Stone, Bo</DisplayName>", details)
        Assert.Contains("<ActivitiesProductsID>31</ActivitiesProductsID><Description>Oak Desk</Description>", details)
        Dim found = [Call](client, "Mobile/mActivitySearch.aspx/GetActivitySearchResults", "{""userString"":""" & us & """,""activityID"":"""",""contactID"":""21"",""pendingOnly"":true," &
            """includePrior"":true,""invoicedOnly"":false,""daySpan"":"""",""startDateAfter"":"""",""startDateBefore"":"""",""userName"":""unselected"",""activityType"":""unselected""," &
            """description"":""Call"",""location"":"""",""status"":""unselected""}")
        Assert.Contains("<NewDataSet Count=""1"" MaxRecords=""100""><Activity><ActivityID>7</ActivityID>", found)
    End Sub

    ' An activity's fields as the mobile client posts them to AddActivity (with followupActivity) and UpdateActivity (with recurrenceID).
    Private Shared Function ActivityFields(us As String, contact As String, description As String, completed As Boolean, last As String) As String
        Return "{""userString"":""" & us & """,""isCompleted"":" &
        If(completed, "true", "false") & ",""activityType"":""CALL"",""priority"":"""",""startDate"":""03/02/2026"",""startTime"":""09:00 AM"",""endDate"":""03/02/2026""," &
        """endTime"":""10:00 AM"",""isAllDay"":false,""description"":""" & description & """,""location"":"""",""status"":"""",""assignedTo"":""ADMIN"",""isPrivate"":false," &
        """notes"":"""",""internalNotes"":"""",""resolution"":"""",""contactLink"":""" & contact & """,""associateLink"":"""",""projectLink"":""""," & last & "}"
    End Function

    <Fact>
    Public Sub MobileActivityAddAndUpdateSaveTheActivityForItsContact()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim id = Regex.Match([Call](client, "Mobile/mActivity.aspx/AddActivity", ActivityFields(us, "21", "Visit", False, """followupActivity"":""0""")), """d"":""(\d+)""").Groups(1).Value
        Assert.Equal(Of Object)("Visit 2026-03-02 09:00:00", Scalar("SELECT CONCAT(Description, ' ', StartDateTime) FROM Results_Activities WHERE ContactID = 21 AND ActivityID = " & id))
        Assert.Contains("Invalid Contact Link", [Call](client, "Mobile/mActivity.aspx/AddActivity", ActivityFields(us, "999", "Visit", False, """followupActivity"":""0""")))
        Assert.Contains("Activity successfully updated.", [Call](client, "Mobile/mActivity.aspx/UpdateActivity",
            ActivityFields(us, "21", "Visited", True, """activityID"":" & id & ",""recurrenceID"":""0""")))
        Assert.Equal(Of Object)("Visited Y", Scalar("SELECT CONCAT(Description, ' ', Completed) FROM Results_Activities WHERE ActivityID = " & id))
    End Sub

    <Fact>
    Public Sub MobileActivityProductLinesAreAddedReadUpdatedAndDeleted()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Assert.Contains("<ProductCode>DESK</ProductCode>", [Call](client, "Mobile/mActivityProduct.aspx/GetActivityProductDetails", "{""userString"":""" & us & """,""activitiesProductsID"":31}"))
        Dim line = Regex.Match([Call](client, "Mobile/mActivity.aspx/AddProductItem", "{""userString"":""" & us & """,""activityID"":7,""contactID"":21,""productCode"":""DESK""}"),
            """d"":""(\d+)""").Groups(1).Value
        Assert.Contains("Activity Product successfully updated.", [Call](client, "Mobile/mActivityProduct.aspx/UpdateActivityProduct", "{""userString"":""" & us & """,""activitiesProductsID"":" & line &
            ",""sequence"":""2"",""description"":""Oak Desk"",""quantity"":""3"",""discount"":""0"",""unitMeasure"":"""",""unitPrice"":""120"",""taxable"":false,""remarks"":""r""}"))
        Assert.Equal(Of Object)("3 360.0000 r", Scalar("SELECT CONCAT(QTYOrdered, ' ', TotalPrice, ' ', Remarks) FROM Results_ActivitiesProducts WHERE ActivityID = 7 AND ActivitiesProductsID = " & line))
        Assert.Contains("""d"":true", [Call](client, "Mobile/mActivityProduct.aspx/DeleteActivityProduct", "{""userString"":""" & us & """,""activitiesProductsID"":31}"))
        Assert.Equal(1L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_ActivitiesProducts")))
    End Sub

    <Fact>
    Public Sub MobileActivityUpdateProductsSetsTheLinesQuantitiesAndListsThem()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim Update = Function(products As String) [Call](client, "Mobile/mActivity.aspx/UpdateProducts", "{""userString"":""" & us & """,""activityID"":7,""products"":""" & products & """}")
        Assert.Matches("<ActivitiesProductsID>31</ActivitiesProductsID>[\s\S]*<QTYOrdered>5</QTYOrdered>", Update("ID:31;QTY:5"))
        Assert.Equal(Of Object)("5 600.0000", Scalar("SELECT CONCAT(QTYOrdered, ' ', TotalPrice) FROM Results_ActivitiesProducts WHERE ActivitiesProductsID = 31"))
        Assert.Contains("Invalid Product Quantity - it must be a numeric value.", Update("ID:31;QTY:many"))
    End Sub

    <Fact>
    Public Sub MobileProductItemSearchFindsTheProductByEveryWordOfItsDescription()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim Search = Function(words As String) [Call](client, "Mobile/mProductItemSearch.aspx/GetProductItemSearchResults",
            "{""userString"":""" & us & """,""contactsOnly"":false,""contactID"":0,""code"":"""",""line"":"""",""description"":""" & words & """}")
        Assert.Contains("<Product><ProductCode>DESK</ProductCode><ProductCategory>FURN</ProductCategory>", Search("desk oak"))
        Assert.Contains("<NoRecords>", Search("oak chair"))
    End Sub

    <Fact>
    Public Sub MobileQuoteIsCreatedForAContactReadBackAndFound()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim id = Regex.Match([Call](client, "Mobile/mQuote.aspx/CreateQuote", "{""userString"":""" & us & """,""contactID"":21}"), """d"":""(\d+)""").Groups(1).Value
        Assert.Contains("<QuoteID>" & id & "</QuoteID><ContactID>21</ContactID><DisplayName>Stone, Bo</DisplayName>",
            [Call](client, "Mobile/mQuote.aspx/GetQuoteDetails", "{""userString"":""" & us & """,""quoteID"":" & id & "}"))
        Assert.Contains("<Quote><DisplayName>Stone, Bo</DisplayName><LastName>Stone</LastName><QuoteID>" & id & "</QuoteID>", [Call](client, "Mobile/mQuoteSearch.aspx/GetQuoteSearchResults",
            "{""userString"":""" & us & """,""quoteID"":"""",""contactID"":""21"",""afterDate"":"""",""beforeDate"":"""",""contactName"":"""",""shiptoName"":""""}"))
        Assert.Contains("Invalid ContactID", [Call](client, "Mobile/mQuote.aspx/CreateQuote", "{""userString"":""" & us & """,""contactID"":999}"))
    End Sub

    <Fact>
    Public Sub MobileQuoteIsCreatedFromAnActivityForItsContact()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Sql("UPDATE Results_Activities SET CategoryCode = 'VIP' WHERE ActivityID = 7", "INSERT INTO Results_Activities (ActivityID, ActivityType, ContactID, Completed) VALUES (8, 'CALL', 0, 'N')")
        Dim id = Regex.Match([Call](client, "Mobile/mQuote.aspx/CreateQuoteFromActivity", "{""userString"":""" & us & """,""activityID"":7}"), """d"":""(\d+)""").Groups(1).Value
        Assert.Equal(Of Object)("21 VIP", Scalar("SELECT CONCAT(ContactID, ' ', CategoryCode) FROM Results_Quotes WHERE QuoteID = " & id))
        Assert.Contains("Invalid ContactID", [Call](client, "Mobile/mQuote.aspx/CreateQuoteFromActivity", "{""userString"":""" & us & """,""activityID"":8}"))
    End Sub

    <Fact>
    Public Sub MobileInvoiceIsCreatedForAContactReadBackAndFound()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim id = Regex.Match([Call](client, "Mobile/mInvoice.aspx/CreateInvoice", "{""userString"":""" & us & """,""contactID"":21}"), """d"":""(\d+)""").Groups(1).Value
        Assert.Contains("<InvoiceID>" & id & "</InvoiceID><ContactID>21</ContactID><DisplayName>Stone, Bo</DisplayName>",
            [Call](client, "Mobile/mInvoice.aspx/GetInvoiceDetails", "{""userString"":""" & us & """,""invoiceID"":" & id & "}"))
        Assert.Contains("<Invoice><DisplayName>Stone, Bo</DisplayName><LastName>Stone</LastName><InvoiceID>" & id & "</InvoiceID>", [Call](client, "Mobile/mInvoiceSearch.aspx/GetInvoiceSearchResults",
            "{""userString"":""" & us & """,""invoiceID"":"""",""contactID"":""21"",""afterDate"":"""",""beforeDate"":"""",""contactName"":"""",""billtoName"":""""}"))
        Sql("DELETE FROM Lookup_InvoiceTerms WHERE Code = 'NET30'", "INSERT INTO Lookup_InvoiceTerms (Code, Description) VALUES ('NET30', 'Net 30')")
        Dim Update = Function(terms As String) [Call](client, "Mobile/mInvoice.aspx/UpdateInvoice", "{""userString"":""" & us & """,""invoiceID"":" & id & ",""invoiceDate"":""03/05/2026"",""terms"":""" & terms &
            """,""invoiceClass"":"""",""shipVia"":"""",""PO"":""PO7"",""FOB"":"""",""remarks"":"""",""notes"":"""",""salesRep"":""Admin"",""salesOpp"":""""}")
        Assert.Contains("Terms cannot be blank!", Update(""))
        Assert.Contains("Invoice successfully updated.", Update("NET30"))
        Assert.Equal(Of Object)("NET30 PO7 2026-03-05", Scalar("SELECT CONCAT(Term, ' ', PurchaseOrder, ' ', DATE(InvoiceDate)) FROM Results_Orders WHERE InvoiceID = " & id))
    End Sub

    <Fact>
    Public Sub MobileQuoteLinesAreAddedAndUpdatedAndTheQuoteIsConvertedToAnInvoice()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim quote = Regex.Match([Call](client, "Mobile/mQuote.aspx/CreateQuote", "{""userString"":""" & us & """,""contactID"":21}"), """d"":""(\d+)""").Groups(1).Value
        [Call](client, "Mobile/mQuote.aspx/AddProductItem", "{""userString"":""" & us & """,""quoteID"":" & quote & ",""productCode"":""DESK""}")
        Dim line = Scalar("SELECT QuotesDetailID FROM Results_QuotesDetail WHERE ProductCode = 'DESK' AND QuoteID = " & quote)
        Assert.Contains("Quote Item successfully updated.", [Call](client, "Mobile/mQuoteItem.aspx/UpdateQuoteItem", "{""userString"":""" & us & """,""quoteItemID"":" & line &
            ",""sequence"":""1"",""description"":""Oak Desk"",""quantity"":""2"",""discount"":""0"",""unitMeasure"":"""",""unitPrice"":""120"",""taxable"":false,""remarks"":""""}"))
        Assert.Contains("Quote successfully updated.", [Call](client, "Mobile/mQuote.aspx/UpdateQuote", "{""userString"":""" & us & """,""quoteID"":" & quote & ",""quoteDate"":""03/05/2026""," &
            """status"":"""",""validFor"":""30"",""terms"":"""",""quoteClass"":"""",""shipVia"":"""",""PO"":""PO9"",""FOB"":"""",""remarks"":"""",""notes"":"""",""salesRep"":"""",""salesOpp"":""""}"))
        Assert.Equal(Of Object)("PO9 240.0000", Scalar("SELECT CONCAT(PurchaseOrder, ' ', QuoteAmount) FROM Results_Quotes WHERE QuoteID = " & quote))
        Dim invoice = Regex.Match([Call](client, "Mobile/mQuote.aspx/ConvertToInvoice", "{""userString"":""" & us & """,""quoteID"":" & quote & ",""blnConvertSalesOppToProject"":false}"),
            """d"":""(\d+)""").Groups(1).Value
        Assert.Equal(Of Object)("21 DESK 2 240.0000", Scalar("SELECT CONCAT(o.ContactID, ' ', d.ProductCode, ' ', d.QTYOrdered, ' ', d.TotalPrice) FROM Results_Orders o JOIN Results_OrdersDetail d ON d.InvoiceID = o.InvoiceID WHERE o.InvoiceID = " & invoice))
        Assert.Contains("<Description>Oak Desk</Description>", [Call](client, "Mobile/mQuoteItem.aspx/GetQuoteItemDetails", "{""userString"":""" & us & """,""quoteItemID"":" & line & "}"))
        Assert.Contains("""d"":true", [Call](client, "Mobile/mQuoteItem.aspx/DeleteQuoteItem", "{""userString"":""" & us & """,""quoteItemID"":" & line & "}"))
        Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_QuotesDetail WHERE QuoteID = " & quote)))
    End Sub

    <Fact>
    Public Sub MobileInvoiceLinesAreAddedReadUpdatedAndDeleted()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim invoice = Regex.Match([Call](client, "Mobile/mInvoice.aspx/CreateInvoice", "{""userString"":""" & us & """,""contactID"":21}"), """d"":""(\d+)""").Groups(1).Value
        [Call](client, "Mobile/mInvoice.aspx/AddProductItem", "{""userString"":""" & us & """,""invoiceID"":" & invoice & ",""productCode"":""DESK""}")
        Dim line = Scalar("SELECT OrdersDetailID FROM Results_OrdersDetail WHERE ProductCode = 'DESK' AND InvoiceID = " & invoice)
        Assert.Contains("<Description>Oak Desk</Description>", [Call](client, "Mobile/mInvoiceItem.aspx/GetInvoiceItemDetails", "{""userString"":""" & us & """,""invoiceItemID"":" & line & "}"))
        Assert.Contains("Invoice Item successfully updated.", [Call](client, "Mobile/mInvoiceItem.aspx/UpdateInvoiceItem", "{""userString"":""" & us & """,""invoiceItemID"":" & line &
            ",""sequence"":""1"",""description"":""Oak Desk"",""quantity"":""2"",""discount"":""0"",""unitMeasure"":"""",""unitPrice"":""120"",""taxable"":false,""remarks"":"""",""classCode"":"""",""location"":""""}"))
        Assert.Equal(Of Object)("2 240.0000", Scalar("SELECT CONCAT(QTYOrdered, ' ', TotalPrice) FROM Results_OrdersDetail WHERE OrdersDetailID = " & line))
        Assert.Contains("""d"":true", [Call](client, "Mobile/mInvoiceItem.aspx/DeleteInvoiceItem", "{""userString"":""" & us & """,""invoiceItemID"":" & line & "}"))
        Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_OrdersDetail WHERE InvoiceID = " & invoice)))
    End Sub

    <Fact>
    Public Sub MobileAssociateAddSavesTheAssociateAndTheSearchFindsIt()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim id = Regex.Match([Call](client, "Mobile/mAssociateAdd.aspx/AddAssociate", "{""userString"":""" & us & """,""contactID"":21,""firstName"":""Cy"",""lastName"":""Hill""," &
            """companyName"":"""",""title"":"""",""addressLine1"":"""",""addressLine2"":"""",""city"":"""",""state"":"""",""zip"":"""",""workPhone"":"""",""workPhoneExt"":""""," &
            """mobilePhone"":"""",""mobilePhoneExt"":"""",""faxPhone"":"""",""faxPhoneExt"":"""",""homePhone"":"""",""homePhoneExt"":"""",""email"":"""",""email2"":"""",""remarks"":"""",""associateType"":""""}"),
            """d"":""(\d+)""").Groups(1).Value
        Assert.Equal(21, Convert.ToInt32(Scalar("SELECT ContactID FROM Results_ContactAssociates WHERE LastName = 'Hill' AND AssociateID = " & id)))
        Assert.Contains("<Associate><AssociateID>" & id & "</AssociateID><LastName>Hill</LastName><FirstName>Cy</FirstName>", [Call](client, "Mobile/mAssociateSearch.aspx/GetAssociateSearchResults",
            "{""userString"":""" & us & """,""includePhonetic"":false,""contactID"":21,""firstName"":"""",""lastName"":""Hill""}"))
        Assert.Matches("<AssociateID>" & id & "</AssociateID>\s*<FirstName>Cy</FirstName>", [Call](client, "Mobile/mAssociateDetails.aspx/GetAssociateDetails", "{""userString"":""" & us & """,""associateID"":""" & id & """}"))
        Assert.Contains("Associate successfully updated.", [Call](client, "Mobile/mAssociateDetails.aspx/UpdateAssociate", "{""userString"":""" & us & """,""associateID"":""" & id & """,""firstName"":""Cy""," &
            """lastName"":""Hills"",""companyName"":"""",""title"":"""",""addressLine1"":"""",""addressLine2"":"""",""city"":""Springfield"",""state"":""IL"",""zip"":""62701"",""workPhone"":""""," &
            """workPhoneExt"":"""",""mobilePhone"":"""",""mobilePhoneExt"":"""",""faxPhone"":"""",""faxPhoneExt"":"""",""homePhone"":"""",""homePhoneExt"":"""",""email"":"""",""email2"":"""",""remarks"":"""",""associateType"":""""}"))
        Assert.Equal(Of Object)("Hills Springfield, IL 62701", Scalar("SELECT CONCAT(LastName, ' ', CityStateZip) FROM Results_ContactAssociates WHERE AssociateID = " & id))
    End Sub

    <Fact>
    Public Sub MobileUsersSearchListsTheUsersShownInLookups()
        Dim mobile = MobileUser(), client = mobile.Item1, us = mobile.Item2
        Sql("INSERT INTO SecUsers (UserID, FullName, IncludeInLookupList) VALUES ('ANNL', 'Ann Lee', 'Y'), ('ANNB', 'Ann Bell', 'N')")
        Assert.Contains("<NewDataSet Count=""1"" MaxRecords=""100""><Users><USERID>ANNL</USERID><FullName>Ann Lee</FullName></Users></NewDataSet>",
            [Call](client, "Mobile/mUsersSearch.aspx/GetUsersSearchResults", "{""userString"":""" & us & """,""userID"":"""",""userName"":""Ann""}"))
    End Sub

    <Fact>
    Public Sub AMobilePageMethodAnsweredInXmlIsTheXmlItself()
        Dim mobile = MobileUser(), client = mobile.Item1, us = mobile.Item2
        Sql("INSERT INTO SecUsers (UserID, FullName, IncludeInLookupList) VALUES ('ANNL', 'Ann Lee', 'Y')")
        ' As IIS answers a ResponseFormat.Xml method, and the mobile pages' script reads it (dataType "xml").
        Dim r = client.PostAsync(site.Url & "Mobile/mUsersSearch.aspx/GetUsersSearchResults", New StringContent("{""userString"":""" & us & """,""userID"":"""",""userName"":""Ann""}", Encoding.UTF8, "application/json")).Result
        Assert.Equal("text/xml", r.Content.Headers.ContentType.MediaType)
        Assert.Equal("ANNL", Xml.Linq.XDocument.Parse(r.Content.ReadAsStringAsync().Result).Root.Element("Users").Element("USERID").Value)
    End Sub

    <Fact>
    Public Sub MobileProjectDetailsReadTheProject()
        Dim mobile = MobileUser(), client = mobile.Item1, us = mobile.Item2
        Sql("INSERT INTO Results_Projects (Code, ProjectName, ContractAmount) VALUES ('P1', 'Roof', 1250.5)")
        ' The contract amount comes through T-SQL's STR(amount, 10, 3): right-aligned in 10 characters.
        Assert.Matches("<Code>P1</Code>\s*<ProjectName>Roof</ProjectName>\s*<ContractAmount>  1250.500</ContractAmount>",
            [Call](client, "Mobile/mProject.aspx/GetProjectDetails", "{""userString"":""" & us & """,""code"":""P1""}"))
    End Sub

    <Fact>
    Public Sub MobileSearchAreaFindsTheContactsOfATypeWithinTheDistance()
        Dim mobile = MobileUser(), client = mobile.Item1, us = mobile.Item2
        Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'CUST'", "INSERT INTO Lookup_ContactTypes (Code, Description) VALUES ('CUST', 'Customer')",
            "INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, Private, ContactType, Latitude, Longitude, GeocodeStatusID) " &
            "VALUES (21, 'Bo', 'Stone', 'Stone, Bo', 'N', 'CUST', 39.78, -89.65, 1), (22, 'Cy', 'Far', 'Far, Cy', 'N', 'CUST', 41.88, -87.63, 1)")
        Assert.Matches("<Code>CUST</Code>\s*<Description>Customer</Description>", [Call](client, "Mobile/mSearchArea.aspx/GetObjectTypes", "{""userString"":""" & us & """,""findObject"":""contact""}"))
        Dim found = [Call](client, "Mobile/mSearchArea.aspx/GetSearchResults", "{""userString"":""" & us & """,""userLatitude"":39.79,""userLongitude"":-89.64,""distance"":10," &
            """findObject"":""contact"",""objectType"":""CUST""}")
        Assert.Contains("<NewDataSet Count=""1"" MaxRecords=""100""><Contacts><ContactID>21</ContactID>", found)
        Assert.Contains("<Distance>0.87</Distance>", found)
    End Sub

    <Fact>
    Public Sub MobileHomeShowsTheMenusForTheLoggedInUser()
        Dim mobile = MobileUser(), client = mobile.Item1, us = mobile.Item2
        Dim page = client.GetStringAsync(site.Url & "Mobile/mHome.aspx?UserString=" & us).Result
        Assert.Contains("My To-Do List (Admin)", page)
        Assert.Contains("href=""mContactAdd.aspx?UserString=" & us & """>Add Contact</a>", page)
    End Sub

    <Fact>
    Public Sub MobileContactDetailsAssignTheContactsSalesRepAndUser()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Assert.Contains("""d"":""21""", [Call](client, "Mobile/mContactDetails.aspx/SetSalesRep", "{""userString"":""" & us & """,""contactID"":21,""salesRepID"":""ANNL""}"))
        Assert.Contains("""d"":""21""", [Call](client, "Mobile/mContactDetails.aspx/SetAssignedTo", "{""userString"":""" & us & """,""contactID"":21,""salesRepID"":""ADMIN""}"))
        Assert.Equal(Of Object)("ANNL ADMIN", Scalar("SELECT CONCAT(ContactSalesRep, ' ', AssignedTo) FROM Results_Contacts WHERE ContactID = 21"))
    End Sub

    <Fact>
    Public Sub MobileContactDetailsUpdateTheContact()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Assert.Contains("Contact successfully updated.", [Call](client, "Mobile/mContactDetails.aspx/UpdateContact", "{""userString"":""" & us & """,""contactID"":""21"",""firstName"":""Bo""," &
            """lastName"":""Stone"",""companyName"":"""",""title"":"""",""addressLine1"":""2 Oak"",""addressLine2"":"""",""city"":""Springfield"",""state"":""IL"",""zip"":""62701""," &
            """workPhone"":"""",""workPhoneExt"":"""",""mobilePhone"":"""",""mobilePhoneExt"":"""",""faxPhone"":"""",""faxPhoneExt"":"""",""homePhone"":"""",""homePhoneExt"":""""," &
            """email"":"""",""email2"":"""",""remarks"":"""",""contactType"":"""",""notes"":"""",""assignedTo"":"""",""salesRep"":""""}"))
        Assert.Equal(Of Object)("2 Oak Springfield, IL 62701", Scalar("SELECT CONCAT(AddressLine1, ' ', CityStateZip) FROM Results_Contacts WHERE ContactID = 21"))
    End Sub

    <Fact>
    Public Sub MobileActivityReportsListTheShownReportsAndTheMailDefaults()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Sql("UPDATE Results_Contacts SET Email = 'bo@example.org' WHERE ContactID = 21", "UPDATE Results_SystemConfiguration SET ActivityEmailSubject = 'Your service order'",
            "UPDATE SecUsers SET EmailAddress = 'admin@example.org' WHERE UserID = 'Admin'", "DELETE FROM Results_Reports",
            "INSERT INTO Results_Reports (ReportID, ReportName, ReportModule, HideReportFromList) VALUES (1, 'SO.rpt', 'SERVICE-ORDERS', NULL), (2, 'Hidden.rpt', 'SERVICE-ORDERS', 'Y')")
        Dim reports = [Call](client, "Mobile/mActivity.aspx/GetReports", "{""userString"":""" & us & """,""activityID"":7}")
        Assert.Contains("<Reports><ReportID>1</ReportID><ReportName>SO.rpt</ReportName></Reports>", reports)
        Assert.DoesNotContain("Hidden.rpt", reports)
        Assert.Contains("<EmailSubject>Your service order</EmailSubject></Reports1><Reports2><EmailTo>bo@example.org</EmailTo></Reports2><Reports3><EmailFrom>admin@example.org</EmailFrom>", reports)
    End Sub

    <Fact>
    Public Sub MobileInvoiceQuoteAndActivityFormsAreMailedAndPrinted()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim invoice = Regex.Match([Call](client, "Mobile/mInvoice.aspx/CreateInvoice", "{""userString"":""" & us & """,""contactID"":21}"), """d"":""(\d+)""").Groups(1).Value
        Dim quote = Regex.Match([Call](client, "Mobile/mQuote.aspx/CreateQuote", "{""userString"":""" & us & """,""contactID"":21}"), """d"":""(\d+)""").Groups(1).Value
        Dim Print = Function(method As String, id As String, report As String) [Call](client, method, "{""userString"":""" & us & """," & id & ",""reportName"":""" & report & """}")
        Dim link = Regex.Match(Print("Mobile/mInvoice.aspx/PrintInvoice", """invoiceID"":" & invoice, "Form.rpt"), "http[^""]*").Value
        Assert.EndsWith("/_Attachments/I" & invoice & "/Invoice_" & invoice & ".pdf", link)
        Dim pdf = http.GetAsync(link).Result ' the link the phone opens serves the PDF written
        Assert.Equal(HttpStatusCode.OK, pdf.StatusCode)
        Assert.StartsWith("Form", pdf.Content.ReadAsStringAsync().Result)
        Assert.Contains("/_Attachments/Q" & quote & "/Quote_" & quote & ".pdf", Print("Mobile/mQuote.aspx/PrintQuote", """quoteID"":" & quote, "Form.rpt"))
        Assert.Contains("/_Attachments/A7/Activity_7.pdf", Print("Mobile/mActivity.aspx/PrintReport", """activityID"":7", "Form.rpt"))
        Assert.True(File.Exists(site.Dir & "/_Attachments/A7/Activity_7.pdf"))
        Assert.Contains("Failed To Get Report For Print.  Report file not found", Print("Mobile/mActivity.aspx/PrintReport", """activityID"":7", "None.rpt"))
        For Each f In Directory.GetFiles(site.Mail) : File.Delete(f) : Next
        Dim Send = Function(method As String, id As String) [Call](client, method, "{""userString"":""" & us & """," & id & ",""reportName"":""Form.rpt"",""emailFrom"":""admin%40example.org""," &
            """emailTo"":""bo%40example.org"",""emailSubject"":""Your+form"",""emailBody"":""Attached""}")
        Assert.Contains("Email Sent", Send("Mobile/mInvoice.aspx/EmailInvoice", """invoiceID"":" & invoice))
        Assert.Contains("Email Sent", Send("Mobile/mQuote.aspx/EmailQuote", """quoteID"":" & quote))
        Assert.Contains(Directory.GetFiles(site.Mail), Function(f) File.ReadAllText(f).Contains("Invoice_" & invoice & ".pdf") AndAlso File.ReadAllText(f).Contains("To: bo@example.org"))
        Assert.Contains(Directory.GetFiles(site.Mail), Function(f) File.ReadAllText(f).Contains("Quote_" & quote & ".pdf") AndAlso File.ReadAllText(f).Contains("Subject: Your form"))
        ' Printed again after the mail, which closed its attachment: the PDF is written anew.
        Assert.Contains("/_Attachments/I" & invoice & "/Invoice_" & invoice & ".pdf", Print("Mobile/mInvoice.aspx/PrintInvoice", """invoiceID"":" & invoice, "Form.rpt"))
    End Sub

    <Fact>
    Public Sub MobileActivityIsMovedToAnotherContactAndRepAndListedAmongTheRelatedAndVendorActivities()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Sql("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, Private) VALUES (22, 'Cy', 'Hill', 'Hill, Cy', 'N')",
            "INSERT INTO SecUsers (UserID, FullName, EmployeeContactID) VALUES ('ANNL', 'Ann Lee', 21)", "UPDATE SecUsers SET EmployeeContactID = 21 WHERE UserID = 'Admin'")
        Assert.Contains("""d"":""7""", [Call](client, "Mobile/mActivity.aspx/SetContact", "{""userString"":""" & us & """,""activityID"":7,""contactID"":22}"))
        Assert.Contains("""d"":""7""", [Call](client, "Mobile/mActivity.aspx/SetSalesRep", "{""userString"":""" & us & """,""activityID"":7,""salesRepID"":""ANNL""}"))
        Assert.Equal(Of Object)("22 ANNL", Scalar("SELECT CONCAT(ContactID, ' ', AssignedTo) FROM Results_Activities WHERE ActivityID = 7"))
        Assert.Contains("<Task><ActivityID>7</ActivityID>", [Call](client, "Mobile/mActivity.aspx/GetRelatedActivities",
            "{""userString"":""" & us & """,""associateID"":"""",""contactID"":""22"",""projectID"":"""",""pendingOnly"":true}"))
        ' The vendor's activities: those assigned to any user of the logged-in user's employee contact (Ann Lee's, here).
        Assert.Contains("<Task><ActivityID>7</ActivityID>", [Call](client, "Mobile/mActivity.aspx/GetVendorActivities", "{""userString"":""" & us & """,""pendingOnly"":false}"))
        Sql("UPDATE SecUsers SET EmployeeContactID = 23 WHERE UserID = 'ANNL'")
        Assert.Contains("Count=""0""", [Call](client, "Mobile/mActivity.aspx/GetVendorActivities", "{""userString"":""" & us & """,""pendingOnly"":false}"))
    End Sub

    <Fact>
    Public Sub MobileActivityDocumentsAreListedWithTheirWebPathsAndDeleted()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim file = site.Dir & "/_Attachments/A7/plan.pdf"
        Directory.CreateDirectory(site.Dir & "/_Attachments/A7") : IO.File.WriteAllText(file, "plan")
        Sql("DELETE FROM Results_Documents", "INSERT INTO Results_Documents (DocumentID, ActivityID, DocumentType, Description, Location, LocationType, Private) " &
            $"VALUES (61, 7, 'PDF', 'Plan', '{file}', 'D', 'N'), (62, 7, 'SIGNATURE', 'Signed', 'x', 'D', 'N')")
        Dim docs = [Call](client, "Mobile/mActivity.aspx/GetDocuments", "{""userString"":""" & us & """,""activityID"":7}")
        Assert.Matches("<DocumentID>61</DocumentID>[\s\S]*<FilePath>http://127.0.0.1:\d+/+_Attachments/A7/plan.pdf</FilePath>", docs)
        Assert.DoesNotContain("Signed", docs)
        Assert.Contains("""d"":true", [Call](client, "Mobile/mActivity.aspx/DeleteActivityDocument", "{""userString"":""" & us & """,""documentID"":61}"))
        Assert.False(IO.File.Exists(file))
        Assert.Equal(1L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_Documents")))
    End Sub

    <Fact>
    Public Sub MobileActivityTimerStartsAndStopsWithItsDuration()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Sql("UPDATE Results_Activities SET DurationTotal = 30, TimerHasRun = 0 WHERE ActivityID = 7")
        [Call](client, "Mobile/mActivity.aspx/StartTime", "{""userString"":""" & us & """,""activityID"":7,""startDateTime"":""2026-03-02 08:00"",""accuracy"":""0"",""latitude"":""0"",""longitude"":""0"",""altitude"":""0""}")
        Assert.Equal(Of Object)("2026-03-02 08:00:00 2026-03-02 08:30:00 1 1", Scalar("SELECT CONCAT(StartDateTime, ' ', EndDateTime, ' ', ActivityProgress, ' ', TimerHasRun) FROM Results_Activities WHERE ActivityID = 7"))
        Sql("UPDATE Results_Activities SET TimerStart = StartDateTime WHERE ActivityID = 7") ' the timer ran from the start
        [Call](client, "Mobile/mActivity.aspx/StopTime", "{""userString"":""" & us & """,""activityID"":7,""endDateTime"":""2026-03-02 09:15"",""accuracy"":""0"",""latitude"":""0"",""longitude"":""0"",""altitude"":""0""}")
        Assert.Equal(Of Object)("2026-03-02 09:15:00 2 1 15 75", Scalar("SELECT CONCAT(EndDateTime, ' ', ActivityProgress, ' ', DurationHours, ' ', DurationMinutes, ' ', DurationTotal) FROM Results_Activities WHERE ActivityID = 7"))
    End Sub

    <Fact>
    Public Sub MobileActivityAvailableFindsTheUnassignedActivitiesOfNearbyContactsAndAssociates()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2 ' activity 7 is assigned, so it isn't available
        Sql("UPDATE Results_Contacts SET Latitude = 39.78, Longitude = -89.65, GeocodeStatusID = 1 WHERE ContactID = 21",
            "INSERT INTO Results_ContactAssociates (AssociateID, ContactID, DisplayName, Latitude, Longitude, GeocodeStatusID) VALUES (41, 21, 'Depot', 39.8, -89.6, 1)",
            "INSERT INTO Results_Activities (ActivityID, ActivityType, Description, StartDateTime, AssignedTo, ContactID, AssociateID, Completed) " &
            "VALUES (8, 'CALL', 'Open call', '2026-03-02 09:00', '', 21, NULL, 'N'), (9, 'CALL', 'Depot call', '2026-03-03 09:00', NULL, 21, 41, 'N')")
        Dim found = [Call](client, "Mobile/mActivityAvailable.aspx/GetActivityAvailableResults", "{""userString"":""" & us & """,""userLatitude"":39.79,""userLongitude"":-89.64,""distance"":10,""activityType"":""unselected"",""activityStartDate"":""""}")
        Assert.Matches("Count=""2""[\s\S]*<ActivityID>8</ActivityID>[\s\S]*<ActivityID>9</ActivityID>", found)
        Assert.DoesNotContain("<ActivityID>7</ActivityID>", found)
    End Sub

    <Fact>
    Public Sub MobilePagesOpenTheirRecordsAndLinePagesWithTheLibrariesTheyLoad()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Sql("INSERT INTO Results_Projects (Code, ProjectName) VALUES ('P1', 'Roof')")
        Dim quote = Regex.Match([Call](client, "Mobile/mQuote.aspx/CreateQuote", "{""userString"":""" & us & """,""contactID"":21}"), """d"":""(\d+)""").Groups(1).Value
        Dim invoice = Regex.Match([Call](client, "Mobile/mInvoice.aspx/CreateInvoice", "{""userString"":""" & us & """,""contactID"":21}"), """d"":""(\d+)""").Groups(1).Value
        ' Each page calls its page methods and opens the record or line page (its script runs in the browser); jQuery and jQuery Mobile are served.
        For Each page In {"mAssociateSearch.aspx?contactID=21|mAssociateSearch.aspx/GetAssociateSearchResults|mAssociateDetails.aspx?UserString=",
                "mProject.aspx?code=P1|mProject.aspx/GetProjectDetails|var sUserID = 'Admin'", "mQuote.aspx?quoteID=" & quote & "|mQuote.aspx/GetQuoteDetails|""mQuoteItem.aspx"" + query + ""&quoteItemID=""",
                "mInvoice.aspx?invoiceID=" & invoice & "|mInvoice.aspx/GetInvoiceDetails|""mInvoiceItem.aspx"" + query + ""&invoiceItemID=""",
                "mActivity.aspx?activityID=7|mActivity.aspx/GetActivityDetails|""mActivityProduct.aspx"" + query + ""&activitiesProductsID="""}
            Dim parts = page.Split("|"c)
            Dim html = client.GetStringAsync(site.Url & "Mobile/" & parts(0) & "&UserString=" & us).Result
            Assert.Contains(parts(1), html) : Assert.Contains(parts(2), html)
            Dim libraries = Regex.Matches(html, "(?:src|href)=""\.\./(\S+/jquery[.\-]\S+\.(?:js|css))""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToList()
            Assert.Equal(If(page.StartsWith("mActivity"), 2, 3), libraries.Count)
            For Each library In libraries : Assert.Equal(HttpStatusCode.OK, client.GetAsync(site.Url & library).Result.StatusCode) : Next
        Next
        Assert.Contains("function DisableRecurrence()", client.GetStringAsync(site.Url & "Mobile/mActivity.aspx?activityID=7&UserString=" & us).Result)
    End Sub

    <Fact>
    Public Sub MobileConfirmationDialogsAreServed()
        Assert.Contains("Are you sure you want to delete this item?", [Get]("Mobile/mDeleteConfirm.aspx").Content.ReadAsStringAsync().Result)
        Assert.Contains("Edit all members of this recurrence?", [Get]("Mobile/mActivityRecurrenceConfirm.aspx").Content.ReadAsStringAsync().Result)
    End Sub

    ' A file as the mobile client uploads it to a record (module and ID) of contact 21.
    Private Function Upload(us As String, [module] As String, name As String) As MultipartFormDataContent
        Return New MultipartFormDataContent From {{New StringContent(us), "UserString"},
            {New StringContent([module]), "strModule"}, {New StringContent("7"), "moduleID"}, {New StringContent(""), "categoryCode"}, {New StringContent("21"), "contactID"},
            {New StringContent("Plan"), "uploadDescription"}, {New ByteArrayContent(Encoding.ASCII.GetBytes("hello")), "file", name}}
    End Function

    <Fact>
    Public Sub MobileVaultDocumentsAreUploadedListedDownloadedAndDeleted()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Directory.CreateDirectory(site.Dir & "/vault/nodes/app/Results A/F1") ' the Results company F1 in the vault
        Sql("UPDATE Results_SystemConfiguration SET BelnoRenID = 'F1', BelnoRenQBFileID = 'Q1', BelnoRenRestEMail = 'a@b.example', BelnoRenRestPin = '1234'")
        Try
            Dim uploaded = client.PostAsync(site.Url & "Mobile/SVDocUploadHandler.ashx", Upload(us, "Activity", "plan.txt")).Result.Content.ReadAsStringAsync().Result
            Assert.Contains("""Name"":""plan.txt"",""Description"":""Plan""", uploaded)
            Dim uri = "/nodes/app/Results A/F1/Activities/7/plan.txt"
            Dim Docs = Function() [Call](client, "Mobile/mSVDocument.aspx/GetSVDocs", "{""userString"":""" & us & """,""strModule"":""Activity"",""moduleID"":7}")
            Assert.Contains("<DavUri>" & uri & "</DavUri>", Docs())
            Dim file = client.GetAsync(site.Url & "Mobile/mSVDocument.aspx?UserString=" & us & "&fileName=plan.txt&downloadUri=" & System.Uri.EscapeDataString(uri)).Result
            Assert.Equal("attachment; filename=plan.txt", file.Content.Headers.GetValues("Content-Disposition").Single())
            Assert.Equal("hello", file.Content.ReadAsStringAsync().Result)   ' the file alone, no page markup after it
            Dim c = Function(v As String) Utility.xx_crypt(v) ' JDoe (password SECRET), a user with no access rows, may not delete it
            Sql("DELETE FROM SecUsers WHERE UserID = 'JDoe'", "INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " &
                $"VALUES ('JDoe', '{c("8")}', '{c("Jane")}', '{c("Doe")}', '{c("JDOE")}', '{c("N")}', '{c("SECRET")}', 'Y', '{c("3")}', 'Y', 1, 0, '')")
            Dim jdoe = MobileUser("jdoe", "secret")
            Assert.Contains("Access is not assigned", [Call](jdoe.Item1, "Mobile/mSVDocument.aspx/DeleteDocument", "{""userString"":""" & jdoe.Item2 & """,""davUri"":""" & uri & """}"))
            Assert.Contains("<DavUri>" & uri & "</DavUri>", Docs())
            Assert.Contains("""d"":true", [Call](client, "Mobile/mSVDocument.aspx/DeleteDocument", "{""userString"":""" & us & """,""davUri"":""" & uri & """}"))
            Assert.DoesNotContain("plan.txt", Docs())
        Finally
            Sql("UPDATE Results_SystemConfiguration SET BelnoRenID = NULL, BelnoRenRestPin = NULL")
        End Try
    End Sub

    <Fact>
    Public Sub MobileFileUploadSavesTheAttachmentAndItsDocumentRow()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Sql("DELETE FROM Results_Documents")
        Dim answer = client.PostAsync(site.Url & "Mobile/FileUploadHandler.ashx", Upload(us, "A", "note.txt")).Result.Content.ReadAsStringAsync().Result
        Assert.Contains("""Location"":""A7/note.txt""", answer)
        Assert.Equal("hello", File.ReadAllText(site.Dir & "/_Attachments/A7/note.txt"))
        client.PostAsync(site.Url & "Mobile/FileUploadHandler.ashx", Upload(us, "A", "note.aspx")).Result.Dispose() ' a page the site would run is refused
        Assert.False(File.Exists(site.Dir & "/_Attachments/A7/note.aspx"))
        Assert.Equal(Of Object)("A7/note.txt Plan 7 21 ADMIN", Scalar("SELECT CONCAT_WS(' ', d.Location, d.Description, d.ActivityID, d.ContactID, a.UpdatedBy) FROM Results_Documents d JOIN Results_Activities a ON a.ActivityID = d.ActivityID"))
    End Sub

    <Fact>
    Public Sub MobileQuoteResourcesAreSavedReadListedAndDeleted()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Sql("DELETE FROM Results_QuoteResources", "INSERT INTO SecUsers (UserID, FullName) VALUES ('ANNL', 'Ann Lee')")
        Dim quote = Regex.Match([Call](client, "Mobile/mQuote.aspx/CreateQuote", "{""userString"":""" & us & """,""contactID"":21}"), """d"":""(\d+)""").Groups(1).Value
        Dim Save = Function(resourceID As String, name As String, effective As String, expire As String) [Call](client, "Mobile/mQuoteResource.aspx/SaveQuoteResource", "{""userString"":""" & us & """,""quoteID"":" & quote &
            ",""quoteResourceID"":" & resourceID & ",""resourceName"":""" & name & """,""effective"":""" & effective & """,""expire"":""" & expire & """,""remarks"":""crew""}")
        Assert.Contains("""d"":""True""", Save("0", "ANNL", "03/01/2026", "03/05/2026"))
        Dim id = Scalar("SELECT QuoteResourceID FROM Results_QuoteResources WHERE QuoteID = " & quote).ToString()
        Assert.Equal(Of Object)("ANNL 2026-03-01 2026-03-05 ADMIN", Scalar("SELECT CONCAT_WS(' ', UserID, DATE(Effective), DATE(Expire), AddedBy) FROM Results_QuoteResources WHERE QuoteResourceID = " & id))
        Assert.Contains("Invalid Expire - it must be greater than Effective", Save(id, "ANNL", "03/05/2026", "03/01/2026"))
        Assert.Contains("Invalid Name", Save(id, "NOBODY", "", ""))
        Assert.Contains("""d"":""True""", Save(id, "ANNL", "03/02/2026", ""))
        Assert.Matches("<ResourceName>ANNL</ResourceName>\s*<Effective>03/02/2026</Effective>\s*<Expire>03/05/2026</Expire>",
            [Call](client, "Mobile/mQuoteResource.aspx/GetQuoteResource", "{""userString"":""" & us & """,""quoteResourceID"":" & id & "}"))
        Assert.Contains("<QuoteResourceID>" & id & "</QuoteResourceID>", [Call](client, "Mobile/mQuote.aspx/GetResources", "{""userString"":""" & us & """,""quoteID"":" & quote & "}"))
        Assert.Contains("Deleted", [Call](client, "Mobile/mQuoteResource.aspx/DeleteQuoteResource", "{""userString"":""" & us & """,""quoteResourceID"":" & id & "}"))
        Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_QuoteResources")))
    End Sub

    <Fact>
    Public Sub MobileInvoiceAndQuoteTakeTheirBillToShipToAndSalesRep()
        Dim mobile = MobileUserWithAnActivity(), client = mobile.Item1, us = mobile.Item2
        Dim invoice = Regex.Match([Call](client, "Mobile/mInvoice.aspx/CreateInvoice", "{""userString"":""" & us & """,""contactID"":21}"), """d"":""(\d+)""").Groups(1).Value
        Dim quote = Regex.Match([Call](client, "Mobile/mQuote.aspx/CreateQuote", "{""userString"":""" & us & """,""contactID"":21}"), """d"":""(\d+)""").Groups(1).Value
        For Each entry In {("mInvoice", "invoiceID", invoice), ("mQuote", "quoteID", quote)}
            Dim page = entry.Item1, key = entry.Item2, id = entry.Item3
            Dim [Set] = Function(method As String, arg As String) [Call](client, "Mobile/" & page & ".aspx/" & method, "{""userString"":""" & us & """,""" & key & """:" & id & "," & arg & "}")
            Assert.Contains("""d"":""" & id & """", [Set]("SetBillTo", """associateID"":44"))
            Assert.Contains("""d"":""" & id & """", [Set]("SetShipTo", """associateID"":45"))
            Assert.Contains("""d"":""" & id & """", [Set]("SetSalesRep", """salesRepID"":""ANNL"""))
        Next
        Assert.Equal(Of Object)("44 45 ANNL", Scalar("SELECT CONCAT_WS(' ', BillToAssociateID, ShipToAssociateID, SalesRep) FROM Results_Orders WHERE InvoiceID = " & invoice))
        Assert.Equal(Of Object)("44 45 ANNL", Scalar("SELECT CONCAT_WS(' ', BillToAssociateID, ShipToAssociateID, SalesRep) FROM Results_Quotes WHERE QuoteID = " & quote))
    End Sub

    ' A donor's way to the card payment: guest contact, portal login (marks the session as a donation), 25 in the first fund.
    Private Function Donor(email As String) As HttpClient
        Sql("UPDATE Results_ERP_Settings SET QBMS_AppID = '1', QBMS_AppLogin = 'shop.example', QBMS_ConnectionTicket = 'TKT-1', QBMS_ProductionYN = 'N', CC_PaymentType = 'VISA'",
            "DELETE FROM Lookup_PaymentTypes", "INSERT INTO Lookup_PaymentTypes (Code, Description, IsCreditCard) VALUES ('VISA', 'Visa', 'Y')", "DELETE FROM DORLEDEX_Payments")
        Dim client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
        PostBack("Events/Events_Contact.aspx", Guest(email, "IL"), client)
        PostBack("Donations/Donations_Start.aspx", New Dictionary(Of String, String) From {{"txtUserName", email}, {"txtPassword", "pw"}, {"cmdGo", "Login"}}, client)
        Dim html = client.GetStringAsync(site.Url & "Donations/Donations_Entry.aspx").Result
        Dim box = Regex.Match(html, "name=""([^""]+)""[^>]*class=""txtDonateAmt""").Groups(1).Value
        PostBack("Donations/Donations_Entry.aspx", New Dictionary(Of String, String) From {{box, "25"}, {"cmdGoToPayment", "Proceed to Payment screen"}}, client)
        Return client
    End Function

    Private Shared Function Card(number As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"cboCCType", "VISA"}, {"txtCCNumber", number}, {"txtCVV", "767"},
            {"txtMonth", "03"}, {"txtYear", (DateTime.Today.Year + 2).ToString()}, {"cmdGo", "Submit"}}
    End Function

    <Fact>
    Public Sub EventsPaymentChargesTheDonationThroughTheGateway()
        Dim client = Donor("fay@example.org")
        Dim declined = PostBack("Events/Events_Payment.aspx", Card("4111111111111112"), client).Content.ReadAsStringAsync().Result
        Assert.Contains("Failed to process: Request was declined.", declined)
        Dim approved = PostBack("Events/Events_Payment.aspx", Card("4111111111111111"), client)
        Assert.EndsWith("/Donations/Donations_Completed.aspx", approved.Headers.Location.ToString())
        Assert.Contains("Ann Lee 25.00", site.Gateway.Charges)
        Assert.Equal(Of Object)("Status OK", Scalar("SELECT CCResultMessage FROM DORLEDEX_Payments WHERE PaymentTotalAmount = 25"))
    End Sub

    <Fact>
    Public Sub DonationsCompletedSplitsTheGiftWritesTheAuditFileAndMailsDonorAndStaff()
        Dim audit = site.Dir & "/temp/donations.txt"
        Sql("DELETE FROM DORLEDEX_SubTypesSplits", "DELETE FROM DORLEDEX_PaymentsDetail", "DELETE FROM Lookup_Class",
            "INSERT INTO DORLEDEX_SubTypesSplits (SplitID, SubType, SplitType, SubTypeDeactivated, ProductCode, Percentage, ClassQBI_ListID) VALUES ('GEN', 'G', 'F', 'N', 'GIFT', 60, 'C1'), ('GEN', 'G', 'F', 'N', 'GIFT', 40, 'C2')",
            "INSERT INTO Lookup_Class (QBI_ListID, ClassCode, BankListID) VALUES ('C1', 'Building', 'B1')",
            $"UPDATE Results_SystemConfiguration SET CCDonate_SendNotificationEMailsTo = 'staff@example.org', CCDonate_EMailFrom = 'gifts@example.org', CCDonate_EMailSubject = 'Thank you', Donate_LandingPageURL = '', Donate_AuditTextFile = '{audit}'")
        For Each f In Directory.GetFiles(site.Mail) : File.Delete(f) : Next
        Dim client = Donor("gus@example.org")
        PostBack("Events/Events_Payment.aspx", Card("4111111111111111"), client)
        Dim page = client.GetStringAsync(site.Url & "Donations/Donations_Completed.aspx").Result
        Assert.Contains("Confirmation number: ", page)
        Assert.Equal(Of Object)("1 15.0000 GIFT C1 B1; 1 10.0000 GIFT C2 ", Scalar("SELECT GROUP_CONCAT(CONCAT_WS(' ', EntryLineNo, PaymentAmount, ProductCode, QBI_ClassListID, IFNULL(BankListID, '')) ORDER BY Percentage DESC SEPARATOR '; ') FROM DORLEDEX_PaymentsDetail"))
        Assert.Contains("of $ 25", File.ReadAllText(audit))
        Dim mails = Directory.GetFiles(site.Mail)
        Assert.Equal(2, mails.Length)
        Assert.Contains(mails, Function(f) File.ReadAllText(f).Contains("gus@example.org") AndAlso File.ReadAllText(f).Contains("Donate To | General Fund"))
        Assert.Contains(mails, Function(f) File.ReadAllText(f).Contains("staff@example.org"))
    End Sub

    ' A guest contact that logs in to the info portal (PortalEntry?id=info) with its portal login, the INI showing the given tab.
    Private Function InfoPortal(email As String, tab As String) As (HttpClient, String, String)
        Dim ini = site.Dir & "/Results.INI"
        File.WriteAllText(ini, Regex.Replace(File.ReadAllText(ini), "INFO_TAB_SHOW_\w+=\w+\r?\n", "") & vbCrLf & "INFO_TAB_SHOW_" & tab & "=True" & vbCrLf)
        Dim client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
        client.DefaultRequestHeaders.UserAgent.ParseAdd("Mozilla/5.0") ' PortalEntry reads the browser's agent
        PostBack("Events/Events_Contact.aspx", Guest(email, "IL"), client)
        Dim id = Scalar($"SELECT ContactID FROM Results_Contacts WHERE PortalLoginUserName = '{email}'").ToString()
        Sql($"UPDATE Results_Contacts SET Private = 'N' WHERE ContactID = {id}") ' the portal's record restrictions show no private rows
        Dim r = PostBack("PortalEntry.aspx?id=info&AcceptsCookies=true", New Dictionary(Of String, String) From {{"TXTUSERID", email}, {"TXTPASSWORD", "pw"}, {"CmdLogin", "Login"}}, client)
        Assert.Contains($"/Info/Info_{tab.Substring(0, 1) & tab.Substring(1).ToLower()}.aspx?UserString=", r.Headers.Location.ToString())
        Dim loc = r.Headers.Location.OriginalString
        Return (client, id, loc.Substring(loc.IndexOf("?"c)))
    End Function

    <Fact>
    Public Sub InfoInvoicesListsThePortalContactsInvoicesAndGoesOnToPayThem()
        Dim portal = InfoPortal("hal@example.org", "INVOICES"), client = portal.Item1, id = portal.Item2, us = portal.Item3
        Sql("DELETE FROM Lookup_InvoiceTerms", "INSERT INTO Lookup_InvoiceTerms (Code, Days) VALUES ('NET30', 30)",
            $"INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, BalanceDueAmount, Term) VALUES (601, {id}, '2026-11-01', 100, 40, 'NET30'), (602, 99, '2026-11-02', 5, 5, '')")
        Dim html = client.GetStringAsync(site.Url & "Info/Info_Invoices.aspx" & us).Result
        Dim text = Regex.Replace(html, "<[^>]+>", " ")
        Assert.Matches("601\s+11/0?1/2026[^\n]*?\s12/0?1/2026", text) ' the due date: the invoice date and the NET30 term's 30 days
        Assert.DoesNotContain("602", text)
        Dim pay = Regex.Match(html, "name=""([^""]*cmdOpenInvoicePayment)""").Groups(1).Value
        Dim r = PostBack("Info/Info_Invoices.aspx" & us, New Dictionary(Of String, String) From {{pay, "Pay Open Invoices"}}, client)
        Assert.Contains("/InvoicePmt/InvPmt_Invoices.aspx?UserString=", r.Headers.Location.ToString())
    End Sub

    <Fact>
    Public Sub InvPmtCompletedAppliesTheCardPaymentToTheInvoiceAndMailsTheReceipt()
        Dim portal = InfoPortal("ida@example.org", "INVOICES"), client = portal.Item1, id = portal.Item2, us = portal.Item3
        Sql("UPDATE Results_ERP_Settings SET QBMS_AppID = '1', QBMS_AppLogin = 'shop.example', QBMS_ConnectionTicket = 'TKT-1', QBMS_ProductionYN = 'N', CC_PaymentType = 'VISA'",
            "DELETE FROM Lookup_PaymentTypes", "INSERT INTO Lookup_PaymentTypes (Code, Description, IsCreditCard) VALUES ('VISA', 'Visa', 'Y')", "DELETE FROM Results_Payments",
            "UPDATE Results_SystemConfiguration SET CCInvPmt_SendNotificationEMailsTo = 'billing@example.org', CCInvPmt_EMailSubject = 'Receipt'",
            $"UPDATE Results_Contacts SET InvYTDPaid = 0, InvHTDPaid = 0, InvBalanceDue = 40 WHERE ContactID = {id}",
            $"INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, PaymentAmount, BalanceDueAmount, CategoryCode, ClassCode) VALUES (701, {id}, '2026-11-01', 100, 60, 40, 'SVC', 'EAST')",
            "INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, PrintSequence, Description) VALUES (9, 701, 1, 'Repairs')")
        For Each f In Directory.GetFiles(site.Mail) : File.Delete(f) : Next
        Dim html = client.GetStringAsync(site.Url & "Info/Info_Invoices.aspx" & us).Result
        PostBack("Info/Info_Invoices.aspx" & us, New Dictionary(Of String, String) From {{Regex.Match(html, "name=""([^""]*cmdOpenInvoicePayment)""").Groups(1).Value, "Pay Open Invoices"}}, client)
        html = client.GetStringAsync(site.Url & "InvoicePmt/InvPmt_Invoices.aspx" & us).Result
        Dim boxes = New Dictionary(Of String, String) From {{Regex.Match(html, "name=""([^""]*cb1)""").Groups(1).Value, "on"}, {Regex.Match(html, "name=""([^""]*cbEMail)""").Groups(1).Value, "on"}, {"CmdGo", "Go"}}
        PostBack("InvoicePmt/InvPmt_Invoices.aspx" & us, boxes, client)
        Dim r = PostBack("Events/Events_Payment.aspx", Card("4111111111111111"), client)
        Assert.EndsWith("/InvoicePmt/InvPmt_Completed.aspx", r.Headers.Location.ToString())
        Dim page = client.GetStringAsync(site.Url & "InvoicePmt/InvPmt_Completed.aspx").Result
        Assert.Contains("Confirmation number: ", page)
        Assert.Equal(Of Object)("0.0000 100.0000", Scalar("SELECT CONCAT(BalanceDueAmount, ' ', PaymentAmount) FROM Results_Orders WHERE InvoiceID = 701"))
        Assert.Equal(Of Object)("40.0000 SVC EAST", Scalar("SELECT CONCAT_WS(' ', PaymentAmount, CategoryCode, ClassCode) FROM Results_Payments WHERE InvoiceID = 701"))
        Assert.Equal(0.0, Convert.ToDouble(Scalar($"SELECT InvBalanceDue FROM Results_Contacts WHERE ContactID = {id}")))
        Assert.Equal(2, Directory.GetFiles(site.Mail).Length)
    End Sub

    <Fact>
    Public Sub InfoActivitiesListsThePortalContactsActivities()
        Dim portal = InfoPortal("jo@example.org", "ACTIVITIES"), client = portal.Item1, id = portal.Item2, us = portal.Item3
        Sql("DELETE FROM Results_Activities", $"INSERT INTO Results_Activities (ActivityID, ContactID, ActivityType, Description, StartDateTime, StartDate, Private) VALUES (801, {id}, 'CALL', 'Called about the roof', '2026-11-03 10:00', '2026-11-03', 'N'), (802, 99, 'CALL', 'Not her call', '2026-11-03 11:00', NULL, 'N')")
        Dim text = Regex.Replace(client.GetStringAsync(site.Url & "Info/Info_Activities.aspx" & us).Result, "<[^>]+>", " ")
        Assert.Contains("Called about the roof", text)
        Assert.DoesNotContain("Not her call", text)
        ' 041: the activity's view (the grid's Select), the portal contact's own activities only.
        text = Regex.Replace(client.GetStringAsync(site.Url & "Info/Info_ActivityDetails.aspx" & us & "&id=801").Result, "<[^>]+>", " ")
        Assert.Matches("11/03/2026[\s\S]*Called about the roof", text)
    End Sub

    <Fact>
    Public Sub DonationsContactLoadsTheDonorAndHandsOverToPayment()
        PostBack("Events/Events_Contact.aspx", Guest("kim@example.org", "IL"))
        Dim client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
        PostBack("Donations/Donations_Start.aspx", New Dictionary(Of String, String) From {{"txtUserName", "kim@example.org"}, {"txtPassword", "pw"}, {"cmdGo", "Login"}}, client)
        Dim html = client.GetStringAsync(site.Url & "Donations/Donations_Contact.aspx").Result
        Assert.Matches("name=""txtCity""[^>]*value=""Springfield""|value=""Springfield""[^>]*name=""txtCity""", html)
        Dim r = PostBack("Donations/Donations_Contact.aspx", New Dictionary(Of String, String) From {{"txtAmount", "30"}, {"txtFirstName", "Kim"}, {"txtLastName", "Lee"}, {"cmdGo", "Continue"}}, client)
        Assert.EndsWith("/Events/Events_Payment.aspx", r.Headers.Location.ToString())
        Assert.Contains("$30.00", client.GetStringAsync(site.Url & "Events/Events_Payment.aspx").Result)
    End Sub

    <Fact>
    Public Sub DonationsTestShowsTheNewAccountForm()
        Dim html = [Get]("Donations/Donations_Test.aspx").Content.ReadAsStringAsync().Result
        Assert.Contains("Create A New Account", html)
        Assert.Contains(">Alabama</option>", html)
    End Sub

    <Fact>
    Public Sub EventsRegistrationSellsATicketAppliesACodeAndCompletesTheOrder()
        Sql("DELETE FROM Results_ERP_Products", "DELETE FROM Results_Products", "DELETE FROM Results_Payments",
            "INSERT INTO Results_Products (ProductCode, ProductDescription, Price) VALUES ('TICKET', 'Banquet ticket', 40), ('DVD', 'Banquet DVD', 15)",
            "INSERT INTO Results_ERP_Products (EventCode, ProductCode, DisplayOrder) VALUES ('BH2014', 'TICKET', 1), ('BH2014', 'DVD', 2)",
            "UPDATE Results_ERP_Events SET PromoCodes = 'SPRING=25', SendNotificationEMailsTo = 'events@example.org', EMailSubject = 'Registered', LandingURL = 'http://example.org/thanks'",
            "UPDATE Results_ERP_Settings SET QBMS_AppID = '1', QBMS_AppLogin = 'shop.example', QBMS_ConnectionTicket = 'TKT-1', QBMS_ProductionYN = 'N', CC_PaymentType = 'VISA'",
            "DELETE FROM Lookup_PaymentTypes", "INSERT INTO Lookup_PaymentTypes (Code, Description, IsCreditCard) VALUES ('VISA', 'Visa', 'Y')")
        Dim client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
        client.GetAsync(site.Url & "Events/Events_Selection.aspx?EventID=BH2014").Wait()
        PostBack("Events/Events_Who.aspx", New Dictionary(Of String, String) From {{"txtTotalGuests", "1"}, {"radioWho", "rdNew"}, {"cmdGo", "Submit"}}, client)
        PostBack("Events/Events_Contact.aspx", Guest("lou@example.org", "IL"), client)
        Dim html = client.GetStringAsync(site.Url & "Events/Events_Products.aspx").Result
        Assert.Matches("DVD</td><td[^>]*>Banquet DVD</td><td[^>]*>\$15\.00<", html)
        Dim r = PostBack("Events/Events_Products.aspx", New Dictionary(Of String, String) From {{Regex.Match(html, "name=""([^""]*cbox2)""").Groups(1).Value, "on"}, {"CmdGo", "Add to Cart & Continue"}}, client)
        Assert.EndsWith("/Events/Events_Review2.aspx", r.Headers.Location.ToString())
        ' The code SPRING takes 25% off the $15.00.
        html = PostBack("Events/Events_Review2.aspx", New Dictionary(Of String, String) From {{"txtPromoCode", "spring"}, {"cmdApply", "Apply"}}, client).Content.ReadAsStringAsync().Result
        Assert.Contains("<s>$15.00</s><br />$11.25", html)
        PostBack("Events/Events_Review2.aspx", New Dictionary(Of String, String) From {{"txtPromoCode", "spring"}, {"CmdGo", "Continue to Payment form"}}, client)
        For Each f In Directory.GetFiles(site.Mail) : File.Delete(f) : Next
        Dim card = SitePagesEventsTests.Card("4111111111111111") : card("txtFirstName") = "Lou" : card("txtLastName") = "Lee" : card("txtEMail") = "lou@example.org"
        Assert.EndsWith("/Events/Events_Completed.aspx", PostBack("Events/Events_Payment.aspx", card, client).Headers.Location.ToString())
        Assert.Contains("Confirmation number: ", client.GetStringAsync(site.Url & "Events/Events_Completed.aspx").Result)
        Dim id = Scalar("SELECT ContactID FROM Results_Contacts WHERE PortalLoginUserName = 'lou@example.org'")
        Assert.Equal(Of Object)("11.2500 0.0000", Scalar($"SELECT CONCAT(InvoiceAmount, ' ', BalanceDueAmount) FROM Results_Orders WHERE ContactID = {id}"))
        Assert.Equal(Of Object)("DVD 15.0000; SPRING -3.7500", Scalar($"SELECT GROUP_CONCAT(CONCAT(ProductCode, ' ', TotalPrice) ORDER BY PrintSequence SEPARATOR '; ') FROM Results_OrdersDetail WHERE ContactID = {id}"))
        Assert.Equal(Of Object)("11.2500 Status OK", Scalar($"SELECT CONCAT(PaymentAmount, ' ', CCResultMessage) FROM Results_Payments WHERE ContactID = {id} AND InvoiceID > 0"))
        Assert.Equal(2, Directory.GetFiles(site.Mail).Length) ' staff and the registrant
        ' Continue goes on to the event's landing page.
        Assert.Equal("http://example.org/thanks", PostBack("Events/Events_Completed.aspx", New Dictionary(Of String, String) From {{"CmdGo", "Continue"}}, client).Headers.Location.ToString())
    End Sub

    <Fact>
    Public Sub EventsSelectionShowsTheMessageItIsOpenedWith()
        Sql("INSERT INTO Results_ERP_Events (EventCode, ShortDescription, EventStartDate, RegistrationOpens, RegistrationCloses, CSSFileName) " &
            "VALUES ('FALL2030', 'Fall Fair', '2030-09-01', '2000-01-01', '2099-12-31', '')")
        Dim r = [Get]("Events/Events_Selection.aspx?msg=Your%20session%20has%20ended")
        Assert.Equal(HttpStatusCode.OK, r.StatusCode)
        Assert.Contains("Your session has ended", r.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub EventsWhoAsksSeveralAttendeesToConfirmBeforeTheContactForm()
        Dim client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
        client.GetAsync(site.Url & "Events/Events_Selection.aspx?EventID=BH2014").Wait()
        Dim who = New Dictionary(Of String, String) From {{"txtTotalGuests", "3"}, {"radioWho", "rdNew"}, {"cmdGo", "Submit"}}
        Dim html = PostBack("Events/Events_Who.aspx", who, client).Content.ReadAsStringAsync().Result
        Assert.Contains("name=""cmdGo2""", html) ' the several-attendees row, in place of the guest count
        Assert.DoesNotContain("name=""txtTotalGuests""", html)
        Dim r = PostBack("Events/Events_Who.aspx", New Dictionary(Of String, String) From {{"cmdGo2", "Continue"}}, client)
        Assert.EndsWith("/Events/Events_Contact.aspx", r.Headers.Location.ToString())
    End Sub
End Class
