Imports System.Data.Odbc
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Xunit

' The laid-out site (web/layout) on the IIS stand-in, against MariaDB. session.aspx stands for the portal login
' (002 PortalEntry), which starts the session the pages check: LoggedIn and TimeIn.
Public Class PagesSite
    Implements IDisposable

    Public ReadOnly Url As String
    ReadOnly host As Process
    ReadOnly dir As String
    ReadOnly sql As New SqlServerStandIn.TdsServer(0) ' the grid pages' SQL Server
    Public ReadOnly Geo As Geocoding.StandIn.GeocodingServer
    Public ReadOnly TSheetsApi As TSheets.StandIn.TSheetsServer

    Public Sub New()
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
        dir = Path.Combine(Path.GetTempPath(), "site-" & Guid.NewGuid().ToString("N"))
        Dim p = Process.Start(New ProcessStartInfo("python3", $"""{root}/web/layout"" ""{dir}"" --no-build") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        p.StandardOutput.ReadToEnd() : p.WaitForExit()
        Dim ini = Path.Combine(dir, "Results.INI")
        File.WriteAllText(ini, File.ReadAllText(ini).Replace("127.0.0.1,1433", "127.0.0.1," & sql.Port))
        File.WriteAllText(Path.Combine(dir, "session.aspx"), "<%@ Page Language=""C#"" %><% Session[""LoggedIn""] = ""true""; Session[""TimeIn""] = DateTime.Now; %>")
        Dim l = New TcpListener(IPAddress.Loopback, 0) : l.Start() : Dim port As Integer = DirectCast(l.LocalEndpoint, IPEndPoint).Port : l.Stop()
        l = New TcpListener(IPAddress.Loopback, 0) : l.Start() : Dim geoPort As Integer = DirectCast(l.LocalEndpoint, IPEndPoint).Port : l.Stop()
        Geo = New Geocoding.StandIn.GeocodingServer(geoPort)   ' the geocoding service, where the site's GeocodingUrl points
        File.WriteAllText(Path.Combine(dir, "web.config"), File.ReadAllText(Path.Combine(dir, "web.config")).Replace("http://127.0.0.1:2527/maps/api/geocode/json", Geo.Url))
        l = New TcpListener(IPAddress.Loopback, 0) : l.Start() : Dim tsPort As Integer = DirectCast(l.LocalEndpoint, IPEndPoint).Port : l.Stop()
        TSheetsApi = New TSheets.StandIn.TSheetsServer(tsPort)
        File.AppendAllText(ini, vbCrLf & "TSHEETS_BASEURI=" & TSheetsApi.BaseUri & vbCrLf)   ' the site's TSheets client, at the stand-in
        Directory.CreateDirectory(Path.Combine(dir, "temp")) ' ErrorLog's temp/WebErrorLog.log
        Dim photos = Directory.CreateDirectory(Path.Combine(dir, "attachments"))  ' the documents page's folder, by the name it uses
        symlink(photos.FullName, dir & "/C:\Projects\ResultsData\_Attachments\A202")
        File.WriteAllBytes(Path.Combine(photos.FullName, "roof.png"), Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mP8z8BQDwAEhQGAhKmMIQAAAABJRU5ErkJggg=="))
        Dim psi = New ProcessStartInfo("mono", $"""{dir}/bin/WebHost.exe"" ""{dir}"" {port}") With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = dir}
        psi.EnvironmentVariables("PATH") = root & "/stubs:" & Environment.GetEnvironmentVariable("PATH")
        host = Process.Start(psi)
        host.StandardOutput.ReadLine()
        Url = $"http://127.0.0.1:{port}/"
    End Sub

    <System.Runtime.InteropServices.DllImport("libc")>
    Private Shared Function symlink(target As String, link As String) As Integer
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        sql.Dispose() : Geo.Dispose() : TSheetsApi.Dispose()
        Try
            host.Kill() : host.WaitForExit() : Directory.Delete(dir, True)
        Catch
        End Try
    End Sub
End Class

Public Class SitePagesTests
    Implements IClassFixture(Of PagesSite)

    ReadOnly site As PagesSite
    ReadOnly cookies As New CookieContainer
    ReadOnly http As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .UseCookies = True, .CookieContainer = cookies}) With {.Timeout = TimeSpan.FromMinutes(3)}

    Public Sub New(site As PagesSite)
        Me.site = site
        ' JDOE (password SECRET), a user with no access rows: every node is refused. ADMIN (password RESULTS) passes every node.
        Dim c = Function(s As String) Utility.xx_crypt(s)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            For Each sql As String In {"DELETE FROM SecUsers WHERE UserID = 'JDoe'",   ' ADMIN as db/schema.sql seeds it
                $"INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " &
                $"VALUES ('JDoe', '{c("8")}', '{c("Jane")}', '{c("Doe")}', '{c("JDOE")}', '{c("N")}', '{c("SECRET")}', 'Y', '{c("3")}', 'Y', 1, 0, '')"}
                Call New OdbcCommand(sql, db).ExecuteNonQuery()
            Next
        End Using
    End Sub

    Private Function UserString(Optional user As String = "jdoe", Optional password As String = "secret") As String
        Dim login = http.PostAsync(site.Url & "Results.aspx?Activity=LOGIN", New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"TXTUSERID", user}, {"TXTPASSWORD", password}})).Result
        http.GetAsync(site.Url & "session.aspx").Result.EnsureSuccessStatusCode()
        Return Regex.Match(login.Headers.Location.OriginalString, "UserString=[A-Z0-9]+").Value
    End Function

    Private Shared Sub Sql(ParamArray commands As String())
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            For Each sql As String In commands : Call New OdbcCommand(sql, db).ExecuteNonQuery() : Next
        End Using
    End Sub

    Private Function [Get](page As String, us As String) As String
        Return http.GetAsync(site.Url & page & If(page.Contains("?"), "&", "?") & us).Result.Content.ReadAsStringAsync().Result
    End Function

    Private Shared Function Form(html As String, ParamArray fields As String()) As Dictionary(Of String, String)
        Dim fieldValues = New Dictionary(Of String, String)()   ' (named form in C#: VB would take it for the function)
        For Each m As Match In Regex.Matches(html, "<input type=""hidden"" name=""(__[A-Z]+)"" id=""[^""]*"" value=""([^""]*)""")
            fieldValues(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2 : fieldValues(fields(i)) = fields(i + 1) : Next
        Return fieldValues
    End Function

    Private Function Post(page As String, form As Dictionary(Of String, String)) As String
        Return http.PostAsync(site.Url & page, New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
    End Function

    <Fact>
    Public Sub NamedSearchIsChosenAppliedAndCleared()
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Call New OdbcCommand("DELETE FROM QBProperties WHERE ScreenNum = 109", db).ExecuteNonQuery()
            Call New OdbcCommand("INSERT INTO QBProperties (ScreenNum, QueryID, QueryType, QBTemp) VALUES (109, 'Open quotes', 'S', 0)", db).ExecuteNonQuery()
        End Using
        Dim page = "NamedSearch.aspx?TableNumber=109&" & UserString("admin", "results")
        Dim html = http.GetAsync(site.Url & page).Result.Content.ReadAsStringAsync().Result
        Dim id = Regex.Match(html, "<option value=""(\d+)"">Open quotes</option>").Groups(1).Value
        Assert.NotEqual("", id)
        html = Post(page, Form(html, "__EVENTTARGET", "ddlNamedSearch", "ddlNamedSearch", id))
        html = Post(page, Form(html, "ddlNamedSearch", id, "btnApply", "Apply Filter"))
        Assert.Matches("window.opener.parent.location.href=""[^""]*Results.aspx\?TableNumber=109&UserString=[A-Z0-9]+[^""]*&Activity=SEARCH", html)
        html = Post(page, Form(html, "ddlNamedSearch", id, "btnClear", "Clear Filter"))
        Assert.Matches("window.opener.parent.location.href=""[^""]*Results.aspx\?TableNumber=109&UserString=[A-Z0-9]+(&WHERECLAUSE=[^&""]*)?""", html)
    End Sub

    <Fact>
    Public Sub TheSalesOppsGridListsOpportunitiesFromTheDatabase()
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            For Each sql As String In {"DELETE FROM Results_Projects WHERE Code IN ('OPP1', 'PRJ1')", "DELETE FROM Results_Contacts WHERE ContactID = 99001",
                "INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (99001, 'Hall Church')",
                "INSERT INTO Results_Projects (Code, ProjectName, ContactID, IsOpportunity) VALUES ('OPP1', 'Roof for the hall', 99001, 'Y'), ('PRJ1', 'Plain project', 99001, 'N')"}
                Call New OdbcCommand(sql, db).ExecuteNonQuery()
            Next
        End Using
        Dim html = http.GetAsync(site.Url & "RENVAREL_SalesOpps.aspx?" & UserString("admin", "results")).Result.Content.ReadAsStringAsync().Result
        Assert.Matches("data-key-Code=""OPP1""(.|" & vbLf & ")*>Hall Church<(.|" & vbLf & ")*>Roof for the hall<", html)
        Assert.DoesNotContain("Plain project", html)
    End Sub

    <Fact>
    Public Sub TheRibbonRoutesToADataCenter()
        Dim us = UserString("admin", "results")
        Dim html = http.GetAsync(site.Url & "Unauthorized.aspx?" & us).Result.Content.ReadAsStringAsync().Result
        Dim click = Regex.Match(WebUtility.HtmlDecode(html), "_value:'mylinks.contacts'.*?__doPostBack\('([^']*)','([^']*)'\)")
        Assert.True(click.Success)
        Dim routed = http.PostAsync(site.Url & "Unauthorized.aspx?" & us, New FormUrlEncodedContent(Form(html, "__EVENTTARGET", click.Groups(1).Value, "__EVENTARGUMENT", click.Groups(2).Value))).Result
        Assert.Equal(HttpStatusCode.Found, routed.StatusCode)
        Assert.Matches("^/RENVAREL_Contacts.aspx\?UserString=[A-Z0-9]+&viewmode=my$", routed.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub TheMenusContactsLabelsReportListOpensAndItsFilterSearchRuns()
        Sql("DELETE FROM Results_Reports", "INSERT INTO Results_Reports (ReportID, ReportModule, ReportName, ReportDescription) VALUES " &
            "(1, 'CONTACTS-LABELS', 'Avery.rpt', 'Avery labels'), (2, 'CONTACTS-LABELS', 'Badges.rpt', 'Name badges')")
        Dim page = "Reports.aspx?ReportsModule=Contacts-Labels&" & UserString("admin", "results")   ' as the master page's Contacts Labels button links it
        Dim html = [Get](page, "")
        Assert.Contains("tboFilter", html)   ' the toolbar
        Assert.Contains("Avery labels", html)
        Assert.Contains("Name badges", html)
        Dim search = Regex.Match(html, "name=""([^""]*\$)bSearch""").Groups(1).Value
        html = Post(page, AllFields(html, search & "txtbSrchRptDesc", "Avery", search & "bSearch", "Search"))
        Assert.Contains("Avery labels", html)
        Assert.DoesNotContain("Name badges", html)
    End Sub

    <Fact>
    Public Sub TheContactsDataCentreAddsNewContactsAndRefusesOneWithoutALastName()
        Sql("DELETE FROM Results_Contacts WHERE FirstName IN ('Ann', 'Bob', 'Nobody')")
        Dim centre = "RENVAREL_Contacts.aspx?" & UserString("admin", "results")
        For Each name As String() In {New String() {"Ann", "Lark"}, New String() {"Bob", "Wren"}, New String() {"Nobody", ""}}
            Dim html = [Get](centre, "")
            Dim add = http.PostAsync(site.Url & centre, New FormUrlEncodedContent(Form(html, "ctl00$ContentPlaceHolder1$RadGrid1$ctl00$CommandItem1$cmdNew", "Add a New Contact"))).Result.Headers.Location.OriginalString
            html = [Get](add.TrimStart("/"c), "")
            Dim fields = Form("")   ' the screen's fields as the browser posts them, with the names typed in
            For Each m As Match In Regex.Matches(html, "<input [^>]*name=""([^""]+)""[^>]*?value\s*=\s*""?([^"" >]*)") : fields(m.Groups(1).Value) = m.Groups(2).Value : Next
            fields("SW2") = name(0) : fields("SW3") = name(1)
            http.PostAsync(WebUtility.HtmlDecode(Regex.Match(html, "<form id=SWMain [^>]*action=""([^""]*)""").Groups(1).Value), New FormUrlEncodedContent(fields)).Result.EnsureSuccessStatusCode()
        Next
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal("Ann,Bob", New OdbcCommand("SELECT GROUP_CONCAT(FirstName ORDER BY ContactID) FROM Results_Contacts WHERE FirstName IN ('Ann', 'Bob', 'Nobody') AND ContactID > 0 GROUP BY 'x' HAVING COUNT(DISTINCT ContactID) = 2", db).ExecuteScalar())
        End Using
        Dim list = [Get](centre, "")
        Assert.Contains("Lark", list)
        Assert.Contains("Wren", list)
    End Sub

    <Fact>
    Public Sub ARefusedUserIsSentToUnauthorizedWhichReturnsHome()
        Dim us = UserString()
        Dim refused = http.GetAsync(site.Url & "RENVAREL_SalesOpps.aspx?" & us).Result
        Assert.Equal(HttpStatusCode.Found, refused.StatusCode)
        Assert.StartsWith("/Unauthorized.aspx?UserString=", refused.Headers.Location.OriginalString)   ' with a user string made anew

        Dim page = http.GetAsync(site.Url & "Unauthorized.aspx?" & us).Result
        Dim html = page.Content.ReadAsStringAsync().Result
        Assert.Equal(HttpStatusCode.OK, page.StatusCode)
        Assert.Contains("You do not have Access Rights", html)
        Assert.Contains(">JDOE<", html)          ' lblUser
        Assert.Contains("Contacts", html)        ' the master page's ribbon

        Dim back = http.PostAsync(site.Url & "Unauthorized.aspx?" & us, New FormUrlEncodedContent(Form(html, "ctl00$ContentPlaceHolder1$Button1", "Return"))).Result
        Assert.Equal(HttpStatusCode.Found, back.StatusCode)
        Assert.Matches("ResultsHome.aspx\?UserString=[A-Z0-9]+$", back.Headers.Location.OriginalString)
    End Sub

    ' A user without the contacts right who opens a contact's screen is sent to Unauthorized, and the screen is not built.
    <Fact>
    Public Sub ARefusedUserOpeningAScreenIsSentAwayWithoutTheRecord()
        Dim us = UserString()
        Sql("DELETE FROM Results_Contacts WHERE ContactID = 8101", "INSERT INTO Results_Contacts (ContactID, FirstName, LastName, CompanyName, DisplayName) VALUES (8101, 'Ann', 'Quill', 'Acme', 'Quill, Ann')")
        [Get]("ResultsHome.aspx", us)
        Dim refused = http.GetAsync(site.Url & "Results.aspx?TableNumber=64&WhereClause=(Results_Contacts.ContactID=8101)&ActType=Edit&FormOnly=Y&" & us).Result
        Assert.Equal(HttpStatusCode.Found, refused.StatusCode)
        Assert.StartsWith("/Unauthorized.aspx?UserString=", refused.Headers.Location.OriginalString)
        Assert.DoesNotContain("Quill", refused.Content.ReadAsStringAsync().Result)
    End Sub

    ' A contact (not private) with one row in each data center's table.
    Private Shared Sub DataCenterRows()
        Sql("DELETE FROM Results_Contacts WHERE ContactID = 99001", "DELETE FROM Results_Orders WHERE InvoiceID = 99011",
        "DELETE FROM Results_SalesOrders WHERE SalesOrderID = 99012", "DELETE FROM Results_Quotes WHERE QuoteID = 99013", "DELETE FROM Results_Payments WHERE PaymentID = 99014",
        "DELETE FROM Results_Expenses WHERE ExpenseID = 99015", "DELETE FROM Results_Activities WHERE ActivityID = 99001", "DELETE FROM Results_ContactAssociates WHERE AssociateID = 99017",
        "DELETE FROM Results_Products WHERE ProductCode = 'SHINGLE'", "DELETE FROM Results_Projects WHERE Code IN ('PRJ9', 'OPP9')", "DELETE FROM Results_Activities WHERE ActivityID = 99016", "DELETE FROM Lookup_ActivityTypes WHERE Code = 'ORGAN'",
        "INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, Private) VALUES (99001, 'Hall Church', 'Hall', 'N')",
        "INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, Term, SalesRep) VALUES (99011, 99001, '2026-12-01', 'Net 30', 'ADMIN')",
        "INSERT INTO Results_SalesOrders (SalesOrderID, ContactID, OrderDate) VALUES (99012, 99001, '2026-12-01')",
        "INSERT INTO Results_Quotes (QuoteID, ContactID, QuoteDate) VALUES (99013, 99001, '2026-12-01')",
        "INSERT INTO Results_Payments (PaymentID, ContactID, PaymentDate, PaymentAmount) VALUES (99014, 99001, '2026-12-01', 12.5)",
        "INSERT INTO Results_Expenses (ExpenseID, ContactID, ExpenseDate, ExpenseDescription) VALUES (99015, 99001, '2026-12-01', 'Taxi to the hall')",
        "INSERT INTO Results_Activities (ActivityID, ContactID, Description, StartDate, StartDateTime, DurationTotal, AllDayActivity, AssignedTo) VALUES (99001, 99001, 'Visit the hall', '2026-12-01', '2026-12-01 09:00', 60, 'N', 'ADMIN')",
        "INSERT INTO Results_ContactAssociates (AssociateID, ContactID, DisplayName) VALUES (99017, 99001, 'Bob Verger')",
        "INSERT INTO Results_Products (ProductCode, ProductDescription, Price) VALUES ('SHINGLE', 'Roof shingle', 3.5)",
        "INSERT INTO Results_Projects (Code, ProjectName, ContactID, IsOpportunity) VALUES ('PRJ9', 'New hall roof', 99001, 'N'), ('OPP9', 'Heat the hall', 99001, 'Y')",
        "INSERT INTO Results_Activities (ActivityID, ContactID, Description, StartDate, StartDateTime, DurationTotal, AllDayActivity, AssignedTo, ActivityGroup) VALUES (99016, 99001, 'Service the organ', '2026-12-01', '2026-12-01 10:00', 60, 'N', 'ADMIN', 'Services')",
        "INSERT INTO Lookup_ActivityTypes (Code, Description, ActivityGroup) VALUES ('ORGAN', 'Organ service', 'Services')")
    End Sub

    <Theory>
    <InlineData("RENVAREL_Invoices.aspx", ">99011<", ">Hall Church<")>
    <InlineData("RENVAREL_SalesOrders.aspx", ">99012<", ">Hall Church<")>
    <InlineData("RENVAREL_Quotes.aspx", ">99013<", ">Hall Church<")>
    <InlineData("RENVAREL_Payments.aspx", ">99014<", ">Hall Church<")>
    <InlineData("RENVAREL_Expenses.aspx", ">Taxi to the hall<", ">Hall Church<")>
    <InlineData("RENVAREL_Activities.aspx", ">Visit the hall<", ">Hall Church<")>
    <InlineData("RENVAREL_Contacts.aspx", ">Hall Church<", ">Hall<")>
    <InlineData("RENVAREL_ContactAssociates.aspx", ">Bob Verger<", ">Hall Church<")>
    <InlineData("RENVAREL_Projects.aspx", ">New hall roof<", ">Hall Church<")>
    <InlineData("RENVAREL_Products.aspx", ">SHINGLE<", ">Roof shingle<")>
    Public Sub ADataCenterListsItsRows(page As String, row As String, contact As String)
        DataCenterRows()
        Dim html = [Get](page, UserString("admin", "results"))
        Assert.Contains(row, html)
        Assert.Contains(contact, html)
    End Sub

    ' A data centre opened on a named search that is no longer in its list (deleted) still lists its rows.
    <Theory>
    <InlineData("RENVAREL_Invoices.aspx", ">99011<")>
    <InlineData("RENVAREL_SalesOrders.aspx", ">99012<")>
    <InlineData("RENVAREL_Quotes.aspx", ">99013<")>
    <InlineData("RENVAREL_Payments.aspx", ">99014<")>
    <InlineData("RENVAREL_Expenses.aspx", ">Taxi to the hall<")>
    <InlineData("RENVAREL_Activities.aspx", ">Visit the hall<")>
    <InlineData("RENVAREL_Products.aspx", ">SHINGLE<")>
    Public Sub ADataCenterOpensOnANamedSearchNoLongerListed(page As String, row As String)
        DataCenterRows()
        Assert.Contains(row, [Get](page & "?QueryID=99999", UserString("admin", "results")))
    End Sub

    ' A data centre's basic search from the day of its row (lists on their first choice, anyone) lists that row.
    <Theory>
    <InlineData("RENVAREL_Invoices.aspx", ">99011<")>
    <InlineData("RENVAREL_SalesOrders.aspx", ">99012<")>
    <InlineData("RENVAREL_Quotes.aspx", ">99013<")>
    <InlineData("RENVAREL_Payments.aspx", ">99014<")>
    <InlineData("RENVAREL_Expenses.aspx", ">Taxi to the hall<")>
    Public Sub ADataCentersBasicSearchFromTheDayOfARowListsIt(page As String, row As String)
        Assert.Contains(row, BasicSearch(page, "dpDateStart", "2026-12-01"))
    End Sub

    ' A data centre's basic search to the day of its row (from that day too) lists that row.
    <Theory>
    <InlineData("RENVAREL_Invoices.aspx", ">99011<")>
    <InlineData("RENVAREL_SalesOrders.aspx", ">99012<")>
    <InlineData("RENVAREL_Payments.aspx", ">99014<")>
    Public Sub ADataCentersBasicSearchToTheDayOfARowListsIt(page As String, row As String)
        Assert.Contains(row, BasicSearch(page, "dpDateStart", "2026-12-01", "dpDateEnd", "2026-12-01"))
    End Sub

    ' A data centre's basic search (lists on their first choice) with the date boxes given as name ends and values, in pairs;
    ' returns the page that comes back.
    Private Function BasicSearch(page As String, ParamArray dates As String()) As String
        DataCenterRows()
        page &= "?" & UserString("admin", "results")
        Dim html = [Get](page, "")
        Dim search = Regex.Match(html, "<input[^>]*name=""([^""]*cmdSearchBasic)""[^>]*value=""([^""]*)""")
        Dim named = dates.Select(Function(d, i) If(i Mod 2 = 0, Regex.Match(html, "name=""([^""]*" & d & ")""").Groups(1).Value, d))
        Dim fields = AllFields(html, named.Concat({search.Groups(1).Value, search.Groups(2).Value}).ToArray())
        For Each m As Match In Regex.Matches(html, "<select[^>]*name=""([^""]*)""[^>]*>\s*<option[^>]*value=""([^""]*)""") : fields(m.Groups(1).Value) = m.Groups(2).Value : Next
        Return Post(page, fields)
    End Function

    ' A data centre's named search run with its blank first entry lists the rows (the restrictions alone filter them).
    <Theory>
    <InlineData("RENVAREL_Contacts.aspx", ">Hall Church<")>
    <InlineData("RENVAREL_Payments.aspx", ">99014<")>
    <InlineData("RENVAREL_Invoices.aspx", ">99011<")>
    <InlineData("RENVAREL_Activities.aspx", ">Visit the hall<")>
    <InlineData("RENVAREL_Projects.aspx", ">New hall roof<")>
    Public Sub ADataCentersNamedSearchWithTheBlankEntryListsItsRows(page As String, row As String)
        DataCenterRows()
        page &= "?" & UserString("admin", "results")
        Dim html = [Get](page, "")
        Dim search = Regex.Match(html, "<input[^>]*name=""([^""]*cmdSearchNamed)""[^>]*value=""([^""]*)""")
        Assert.Contains(row, Post(page, AllFields(html, search.Groups(1).Value, search.Groups(2).Value)))
    End Sub

    ' Posts a record screen's fields as the browser does, with those typed in ("SW3=...&SW5=..."), as the toolbar's onSave
    ' submits them unless typed otherwise; returns the page that comes back.
    Private Function SaveRecord(html As String, typed As String) As String
        Dim record = New Dictionary(Of String, String) From {{"Tab", "1"}, {"UDFTab", "1"}, {"AutoPostBack", "N"}, {"AutoPostBackCol_ID", "0"}}
        For Each m As Match In Regex.Matches(html, "<input type=""(?:hidden|text)""[^>]* name=""(SW\d+)""[^>]*value = ""([^""]*)""") : record(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value) : Next
        For Each m As Match In Regex.Matches(html, "<select[^>]* name=""(SW\w+)""[^>]*>(?:(?!</select>).)*<option value=""([^""]*)"" selected", RegexOptions.Singleline) : record(m.Groups(1).Value) = m.Groups(2).Value : Next
        For Each pair In typed.Split("&"c) : record(pair.Split("="c)(0)) = pair.Split("="c)(1) : Next
        Dim saved = http.PostAsync(WebUtility.HtmlDecode(Regex.Match(html, "<form id=SWMain [^>]*action=""([^""]*)""").Groups(1).Value), New FormUrlEncodedContent(record)).Result
        Return saved.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
    End Function

    ' Each data centre opens its grid's one row (the others deleted) on the record screen web.config names, which saves an edit.
    <Theory>
    <InlineData("RENVAREL_Activities.aspx", "DELETE FROM Results_Activities WHERE ActivityID <> 99001", "TableNumber=57&WhereClause=(Results_Activities.ActivityID=99001)", "Visit the hall", "SW3", "Visit the hall roof", "SELECT CONCAT(Description, ' ', DATE(StartDate)) FROM Results_Activities WHERE ActivityID = 99001", "Visit the hall roof 2026-12-01")>
    <InlineData("RENVAREL_Quotes.aspx", "DELETE FROM Results_Quotes WHERE QuoteID <> 99013", "TableNumber=109&WhereClause=(Results_Quotes.QuoteID=99013)", "Valid For", "SW7", "10", "SELECT CONCAT(ValidFor, ' ', DATE(ValidThru)) FROM Results_Quotes WHERE QuoteID = 99013", "10 2026-12-11")>
    <InlineData("RENVAREL_ServiceOrders.aspx", "DELETE FROM Results_Activities WHERE ActivityID <> 99016", "TableNumber=112&WhereClause=(Results_Activities.ActivityID=99016)", "Service the organ", "SW3", "Service the organ pipes", "SELECT CONCAT(Description, ' ', ActivityGroup) FROM Results_Activities WHERE ActivityID = 99016", "Service the organ pipes Services")>
    <InlineData("RENVAREL_Invoices.aspx", "DELETE FROM Results_Orders WHERE InvoiceID <> 99011", "TableNumber=62&WhereClause=(Results_Orders.InvoiceID='99011')", "Net 30", "SW8", "PO 77", "SELECT CONCAT(PurchaseOrder, ' ', Term, ' ', DATE(InvoiceDate)) FROM Results_Orders WHERE InvoiceID = 99011", "PO 77 Net 30 2026-12-01")>
    <InlineData("RENVAREL_Products.aspx", "DELETE FROM Results_Products WHERE ProductCode <> 'SHINGLE'", "TableNumber=60&WhereClause=(Results_Products.ProductCode='SHINGLE')", "Roof shingle", "SW2", "Slate roof shingle", "SELECT CONCAT(ProductDescription, ' ', Price) FROM Results_Products WHERE ProductCode = 'SHINGLE'", "Slate roof shingle 3.5000")>
    <InlineData("RENVAREL_Projects.aspx", "DELETE FROM Results_Projects WHERE Code <> 'PRJ9'", "TableNumber=142&WhereClause=(Results_Projects.Code='PRJ9')", "New hall roof", "SW4", "New hall roof tiles", "SELECT CONCAT(ProjectName, ' ', IsOpportunity) FROM Results_Projects WHERE Code = 'PRJ9'", "New hall roof tiles N")>
    <InlineData("RENVAREL_SalesOpps.aspx", "DELETE FROM Results_Projects WHERE Code <> 'OPP9'", "TableNumber=107&WhereClause=(Results_Projects.Code='OPP9')", "Heat the hall", "SW4", "Heat the hall floor", "SELECT CONCAT(ProjectName, ' ', IsOpportunity) FROM Results_Projects WHERE Code = 'OPP9'", "Heat the hall floor Y")>
    <InlineData("RENVAREL_Expenses.aspx", "DELETE FROM Results_Expenses WHERE ExpenseID <> 99015", "TableNumber=59&WhereClause=(Results_Expenses.ExpenseID=99015)", "Taxi to the hall", "SW5", "Taxi to the hall and back", "SELECT CONCAT(ExpenseDescription, ' ', DATE(ExpenseDate)) FROM Results_Expenses WHERE ExpenseID = 99015", "Taxi to the hall and back 2026-12-01")>
    <InlineData("RENVAREL_Payments.aspx", "DELETE FROM Results_Payments WHERE PaymentID <> 99014", "TableNumber=61&WhereClause=(Results_Payments.PaymentID='99014')", "Hall Church", "SW3", "99011", "SELECT CONCAT(InvoiceID, ' ', PaymentAmount) FROM Results_Payments WHERE PaymentID = 99014", "99011 12.5000")>
    <InlineData("RENVAREL_SalesOrders.aspx", "DELETE FROM Results_SalesOrders WHERE SalesOrderID <> 99012", "TableNumber=503&WhereClause=(Results_SalesOrders.SalesOrderID=99012)", "Order Date", "SW6", "Net 15", "SELECT CONCAT(Term, ' ', DATE(OrderDate)) FROM Results_SalesOrders WHERE SalesOrderID = 99012", "Net 15 2026-12-01")>
    <InlineData("RENVAREL_ContactAssociates.aspx", "DELETE FROM Results_ContactAssociates WHERE AssociateID <> 99017", "TableNumber=65&WhereClause=(Results_ContactAssociates.AssociateID=99017)", "Bob Verger", "SW19", "555-0100", "SELECT CONCAT(DisplayName, ' ', AllPhoneNumbers) FROM Results_ContactAssociates WHERE AssociateID = 99017", "Bob Verger Work: 555-0100")>
    Public Sub ADataCenterOpensARecordOnItsScreenWhichSavesAnEdit(page As String, others As String, screen As String, shown As String, field As String, value As String, check As String, expected As String)
        DataCenterRows()
        Sql(others)
        page &= "?" & UserString("admin", "results")
        Dim html = [Get](page, "")
        Dim open = Regex.Match(html, "name=""([^""]*\$OpenColumn)""").Groups(1).Value
        Dim [to] = http.PostAsync(site.Url & page, New FormUrlEncodedContent(AllFields(html, open & ".x", "1", open & ".y", "1"))).Result.Headers.Location.OriginalString
        Assert.Contains("Results.aspx?" & screen, [to])
        html = [Get]([to].TrimStart("/"c), "")
        Assert.Contains(shown, html)
        SaveRecord(html, field & "=" & value)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal(expected, New OdbcCommand(check, db).ExecuteScalar())
        End Using
    End Sub

    ' Each data centre's Add opens a new record on its screen (SWBeforeNew's defaults), which saves it with the fields typed in.
    <Theory>
    <InlineData("RENVAREL_Activities.aspx", "SW3=Paint the hall", "SELECT COUNT(*) FROM Results_Activities WHERE Description = 'Paint the hall' AND AddedBy = 'ADMIN'")>
    <InlineData("RENVAREL_ServiceOrders.aspx", "SW2=ORGAN&SW3=Tune the organ", "SELECT COUNT(*) FROM Results_Activities WHERE Description = 'Tune the organ' AND ActivityGroup = 'Services'")>
    <InlineData("RENVAREL_Expenses.aspx", "SW5=Bus to the hall", "SELECT COUNT(*) FROM Results_Expenses WHERE ExpenseDescription = 'Bus to the hall'")>
    <InlineData("RENVAREL_Payments.aspx", "SW2=99001&SW3=99011", "SELECT COUNT(*) FROM Results_Payments WHERE InvoiceID = 99011")>
    <InlineData("RENVAREL_Invoices.aspx", "SW8=PO 78", "SELECT COUNT(*) FROM Results_Orders WHERE PurchaseOrder = 'PO 78'")>
    <InlineData("RENVAREL_Products.aspx", "SW1=SLATE&SW2=Slate", "SELECT COUNT(*) FROM Results_Products WHERE ProductCode = 'SLATE'")>
    <InlineData("RENVAREL_Quotes.aspx", "SW7=10", "SELECT COUNT(*) FROM Results_Quotes WHERE ValidFor = 10")>
    <InlineData("RENVAREL_Projects.aspx", "SW1=PRJ8&SW4=Bell tower", "SELECT COUNT(*) FROM Results_Projects WHERE Code = 'PRJ8' AND IsOpportunity = 'N'")>
    <InlineData("RENVAREL_SalesOpps.aspx", "SW1=OPP8&SW4=Heat the tower", "SELECT COUNT(*) FROM Results_Projects WHERE Code = 'OPP8' AND IsOpportunity = 'Y'")>
    <InlineData("RENVAREL_SalesOrders.aspx", "SW2=99001&SW6=Net 10", "SELECT COUNT(*) FROM Results_SalesOrders WHERE Term = 'Net 10' AND AddedBy = 'ADMIN'")>
    <InlineData("RENVAREL_ContactAssociates.aspx", "SW9=99001&SW7=Ann Verger", "SELECT COUNT(*) FROM Results_ContactAssociates WHERE FullName = 'Ann Verger' AND LastName = 'Verger' AND ContactID = 99001")>
    Public Sub ADataCenterAddsARecordOnItsScreen(page As String, typed As String, count As String)
        DataCenterRows()
        Sql(count.Replace("SELECT COUNT(*) FROM", "DELETE FROM"))
        page &= "?" & UserString("admin", "results")
        Dim html = [Get](page, "")
        Dim add = Regex.Match(html, "name=""([^""]*\$cmdNew)""").Groups(1).Value
        Dim [to] = http.PostAsync(site.Url & page, New FormUrlEncodedContent(AllFields(html, add, "New", add & ".x", "1", add & ".y", "1"))).Result.Headers.Location.OriginalString
        html = [Get]([to].TrimStart("/"c), "")
        SaveRecord(html, typed)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal(Of Object)(1L, New OdbcCommand(count, db).ExecuteScalar())
        End Using
    End Sub

    ' An invoice opened from its data centre adds a line (Add Line opens screen 63 with the invoice's ID): the product priced on its
    ' post-back, the save stores the line's total, totals the invoice and lists the line in the invoice's ORDERSDETAIL grid.
    <Fact>
    Public Sub AnInvoiceAddsALineWhichTotalsTheInvoice()
        DataCenterRows()
        Sql("DELETE FROM Results_Orders WHERE InvoiceID <> 99011", "DELETE FROM Results_OrdersDetail WHERE InvoiceID = 99011")
        Dim page = "RENVAREL_Invoices.aspx?" & UserString("admin", "results")
        Dim html = [Get](page, "")
        Dim open = Regex.Match(html, "name=""([^""]*\$OpenColumn)""").Groups(1).Value
        Dim invoice = http.PostAsync(site.Url & page, New FormUrlEncodedContent(AllFields(html, open & ".x", "1", open & ".y", "1"))).Result.Headers.Location.OriginalString.TrimStart("/"c)
        html = [Get](invoice, "")
        html = [Get](Regex.Match(html, "Title=""Add Line""[^>]*window.open\(""[^""]*(Results.aspx[^""]*)""").Groups(1).Value, "")
        html = SaveRecord(html, "SW5=SHINGLE&AutoPostBack=Y&AutoPostBackCol_ID=5")   ' the product's onchange posts back
        SaveRecord(html, "SW10=4")
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal(Of Object)("SHINGLE 4 14.0000 14.0000", New OdbcCommand("SELECT CONCAT(d.ProductCode, ' ', d.QtyOrdered, ' ', d.TotalPrice, ' ', o.InvoiceAmount) FROM Results_OrdersDetail d JOIN Results_Orders o ON o.InvoiceID = d.InvoiceID WHERE d.InvoiceID = 99011", db).ExecuteScalar())
        End Using
        html = [Get](invoice, "")
        Assert.Contains(">Roof shingle<", html)
    End Sub

    <Fact>
    Public Sub TheActivitiesTodayOnlyAndTheProjectsCodeSearchFilterTheirGrids()
        DataCenterRows()   ' activity 99001 of 2026-12-01, project PRJ9
        Dim today = DateTime.Now.ToString("yyyy-MM-dd")
        Sql("DELETE FROM Results_Activities WHERE ActivityID IN (99003, 99004)", "DELETE FROM Results_Projects WHERE Code = 'PRJ2'",
            "INSERT INTO Results_Activities (ActivityID, ContactID, Description, StartDate, StartDateTime, DurationTotal, AllDayActivity, AssignedTo) VALUES " &
            $"(99003, 99001, 'Lock the hall', '{today}', '{today} 17:00', 60, 'N', 'ADMIN'), (99004, 99001, 'Open the hall', '{today}', '{today} 08:00', 60, 'N', 'ADMIN')",
            "INSERT INTO Results_Projects (Code, ProjectName, ContactID, IsOpportunity) VALUES ('PRJ2', 'Bell tower', 99001, 'N')")
        Dim us = UserString("admin", "results")
        Dim name = Function(h As String, id As String) Regex.Match(h, "name=""([^""]*" & id & ")""").Groups(1).Value
        Dim html = [Get]("RENVAREL_Activities.aspx", us)
        Dim fields = AllFields(html, name(html, "cmdSearchBasic"), "Apply")
        fields.Remove(name(html, "ChkToday"))   ' "Include Activities before Today" unticked
        html = Post("RENVAREL_Activities.aspx?" & us, fields)
        Assert.Contains(">Lock the hall<", html)
        Assert.Contains(">Open the hall<", html)
        Assert.DoesNotContain(">Visit the hall<", html)
        html = [Get]("RENVAREL_Projects.aspx", us)
        html = Post("RENVAREL_Projects.aspx?" & us, AllFields(html, name(html, "txtProjCode"), "PRJ2", name(html, "cmdSearchBasic"), "Apply"))
        Assert.Contains(">Bell tower<", html)
        Assert.DoesNotContain(">New hall roof<", html)
    End Sub

    <Fact>
    Public Sub TheDocumentsPageListsTheAttachedFilesAndZipsThem()
        Dim us = UserString("admin", "results")
        Dim html = [Get]("RENVAREL_Documents.aspx", us)
        Assert.Contains("roof.png", html)
        Dim zip = http.PostAsync(site.Url & "RENVAREL_Documents.aspx?" & us, New FormUrlEncodedContent(Form(html, "ctl00$ContentPlaceHolder1$Button2", "Download all images"))).Result.Content.ReadAsByteArrayAsync().Result
        Assert.Equal("PK", System.Text.Encoding.ASCII.GetString(zip, 0, 2))
        Assert.Contains("roof.png", System.Text.Encoding.ASCII.GetString(zip))
    End Sub

    <Fact>
    Public Sub NotifyStaffListsTheUsersKnownToTSheets()
        Sql("UPDATE SecUsers SET TSheetsID = 7, FullName = 'Admin User', EmailAddress = 'admin@localhost' WHERE UserID = 'Admin'", "UPDATE SecUsers SET TSheetsID = NULL WHERE UserID = 'JDoe'")
        Dim html = [Get]("NotifyStaff.aspx", UserString("admin", "results"))
        Assert.Matches(">7<(.|" & vbLf & ")*>Admin User<(.|" & vbLf & ")*>admin@localhost<", html)
        Assert.DoesNotContain(">Jane", html)
    End Sub

    <Fact>
    Public Sub NotifyStaffSendsTheMessageToTheSelectedUsers()
        Sql("DELETE FROM Results_SystemConfiguration", $"INSERT INTO Results_SystemConfiguration (TSheetsClientID, TSheetsToken) VALUES ('{Utility.xx_cryptHigh("client")}', '{Utility.xx_cryptHigh("token-1")}')",
            "UPDATE SecUsers SET TSheetsID = 7 WHERE UserID = 'Admin'", "UPDATE SecUsers SET TSheetsID = 8 WHERE UserID = 'JDoe'")
        Dim page = "NotifyStaff.aspx?" & UserString("admin", "results")
        Dim html = [Get](page, "")
        Dim send = Function(rows As String) Post(page, AllFields(html, "ctl00$ContentPlaceHolder1$RadGrid1", rows, "ctl00$ContentPlaceHolder1$txtMessage", "Timesheets due", "ctl00$ContentPlaceHolder1$btnSend", "Send"))
        Assert.Contains("No users were selected to notify.", send(""))
        send("0,1")   ' the two rows clicked
        Sql("DELETE FROM Results_SystemConfiguration")
        Assert.Equal({"7 Timesheets due", "8 Timesheets due"}, site.TSheetsApi.List("notifications").Values.Select(Function(n) $"{n("user_id")} {n("message")}").OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub AQuoteIsConvertedToAnInvoice()
        DataCenterRows()
        Dim us = UserString("admin", "results")
        Dim html = [Get]("ConvertToInvoice.aspx?QuoteID=99013", us)
        Assert.Contains("Do you want to Convert this Quote to an Invoice?", html)
        html = Post("ConvertToInvoice.aspx?QuoteID=99013&" & us, Form(html, "hfConvertSalesOpp", "false", "btnConvert", "Convert"))
        Dim id = Regex.Match(html, "Created Invoice ID (\d+)")
        Assert.True(id.Success, Regex.Match(html, "Error creating Invoice[^<]*").Value)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal(99001, Convert.ToInt32(New OdbcCommand("SELECT ContactID FROM Results_Orders WHERE InvoiceID = " & id.Groups(1).Value, db).ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub ASalesOrderIsConvertedWhole()
        DataCenterRows()
        Sql("UPDATE Results_SalesOrders SET OpenSalesOrder = 'Y' WHERE SalesOrderID = 99012", "DELETE FROM Results_SalesOrdersDetail WHERE SalesOrderID = 99012",
            "INSERT INTO Results_SalesOrdersDetail (SalesOrdersDetailID, SalesOrderID, ContactID, ProductCode, QtyOrdered, QtyInvoiced, UnitPrice, Taxable) VALUES (99012, 99012, 99001, 'SHINGLE', 4, 0, 3.5, 'N')")
        Dim us = UserString("admin", "results")
        Dim html = [Get]("ConvertSalesOrderToInvoice.aspx?SalesOrderID=99012", us)
        Assert.Contains("Would you like to create a partial invoice from Sales Order ID 99012", html)
        html = Post("ConvertSalesOrderToInvoice.aspx?SalesOrderID=99012&" & us, Form(html, "btnNo", "No"))
        Dim id = Regex.Match(html, "Created Invoice ID (\d+)")
        Assert.True(id.Success, Regex.Match(html, "Error creating Invoice[^<]*").Value)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal(4.0, Convert.ToDouble(New OdbcCommand("SELECT SUM(QtyOrdered) FROM Results_OrdersDetail WHERE InvoiceID = " & id.Groups(1).Value, db).ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub ASalesOrderIsConvertedInPart()
        DataCenterRows()
        Sql("UPDATE Results_SalesOrders SET OpenSalesOrder = 'Y' WHERE SalesOrderID = 99012", "DELETE FROM Results_SalesOrdersDetail WHERE SalesOrderID = 99012",
            "INSERT INTO Results_SalesOrdersDetail (SalesOrdersDetailID, SalesOrderID, ContactID, ProductCode, QtyOrdered, QtyInvoiced, UnitPrice, Taxable) VALUES (99012, 99012, 99001, 'SHINGLE', 4, 0, 3.5, 'N')")
        Dim page = "ConvertSalesOrderToInvoice.aspx?SalesOrderID=99012&" & UserString("admin", "results")
        Dim html = Post(page, Form([Get](page, ""), "btnPartial", "Partial"))
        Dim qty = Regex.Match(html, "value=""4"" name=""(gridDetailItems[^""]*ToInv)""")   ' the line's quantity left to invoice
        Assert.True(qty.Success)
        html = Post(page, AllFields(html, qty.Groups(1).Value, "3", "btnAdd", "Add Selected Products"))
        Dim id = Regex.Match(html, "Created Invoice ID (\d+)")
        Assert.True(id.Success, Regex.Match(html, "Error creating Invoice[^<]*").Value)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal(3.0, Convert.ToDouble(New OdbcCommand("SELECT SUM(QtyOrdered) FROM Results_OrdersDetail WHERE InvoiceID = " & id.Groups(1).Value, db).ExecuteScalar()))
            Assert.Equal(3.0, Convert.ToDouble(New OdbcCommand("SELECT QtyInvoiced FROM Results_SalesOrdersDetail WHERE SalesOrdersDetailID = 99012", db).ExecuteScalar()))
        End Using
    End Sub

    <Theory>
    <InlineData("QuoteRapidAdd.aspx?QuoteID=99013", "RENVAREL_Quotes.aspx", "SELECT ProductCode FROM Results_QuotesDetail WHERE QuoteID = 99013")>
    <InlineData("SalesOrderRapidAdd.aspx?SalesOrderID=99012", "RENVAREL_SalesOrders.aspx", "SELECT ProductCode FROM Results_SalesOrdersDetail WHERE SalesOrderID = 99012")>
    Public Sub RapidAddPutsTheTickedProductsOnTheOrder(page As String, list As String, lines As String)
        DataCenterRows()
        Sql("DELETE FROM Results_QuotesDetail WHERE QuoteID = 99013", "DELETE FROM Results_SalesOrdersDetail WHERE SalesOrderID = 99012", "DELETE FROM Lookup_ProductCategories WHERE Code = 'ROOF'",
            "INSERT INTO Lookup_ProductCategories (Code, Description) VALUES ('ROOF', 'Roofing')", "UPDATE Results_Products SET ProductCategory = 'ROOF' WHERE ProductCode = 'SHINGLE'")
        Dim us = UserString("admin", "results")
        [Get](list, us)   ' the data center the page returns to
        Dim html = [Get](page, us)
        Assert.Contains(">Roof shingle<", html)
        Dim done = http.PostAsync(site.Url & page & "&" & us, New FormUrlEncodedContent(Form(html, Regex.Match(html, "name=""([^""]*)"" type=""checkbox""").Groups(1).Value, "on", "btnAddAndExit", "Add and Exit"))).Result
        Assert.Contains(list, done.Headers.Location.OriginalString)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal("SHINGLE", New OdbcCommand(lines, db).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub TwoRapidAddedLinesAreConvertedToAnInvoiceOfTheOrdersTotal()
        DataCenterRows()
        Sql("DELETE FROM Results_SalesOrdersDetail WHERE SalesOrderID = 99012", "DELETE FROM Results_Products WHERE ProductCode = 'FLASHING'", "DELETE FROM Lookup_ProductCategories WHERE Code = 'ROOF'",
            "INSERT INTO Lookup_ProductCategories (Code, Description) VALUES ('ROOF', 'Roofing')", "INSERT INTO Results_Products (ProductCode, ProductDescription, Price) VALUES ('FLASHING', 'Roof flashing', 12)",
            "UPDATE Results_Products SET ProductCategory = 'ROOF' WHERE ProductCode IN ('SHINGLE', 'FLASHING')")
        Dim us = UserString("admin", "results")
        [Get]("RENVAREL_SalesOrders.aspx", us)
        Dim page = "SalesOrderRapidAdd.aspx?SalesOrderID=99012"
        Dim html = [Get](page, us)
        Dim boxes = Regex.Matches(html, "name=""([^""]*)"" type=""checkbox""")
        http.PostAsync(site.Url & page & "&" & us, New FormUrlEncodedContent(Form(html, boxes(0).Groups(1).Value, "on", boxes(1).Groups(1).Value, "on", "btnAddAndExit", "Add and Exit"))).Result.Dispose()
        page = "ConvertSalesOrderToInvoice.aspx?SalesOrderID=99012"
        html = Post(page & "&" & us, Form([Get](page, us), "btnNo", "No"))
        Dim id = Regex.Match(html, "Created Invoice ID (\d+)")
        Sql("DELETE FROM Results_Products WHERE ProductCode = 'FLASHING'")
        Assert.True(id.Success, Regex.Match(html, "(Error creating Invoice|This Sales Order)[^<]*").Value)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal(15.5D, Convert.ToDecimal(New OdbcCommand("SELECT InvoiceAmount FROM Results_Orders WHERE InvoiceID = " & id.Groups(1).Value, db).ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub WAMActivitiesListsThePendingActivitiesAndSortsByStart()
        Dim today = DateTime.Now.ToString("yyyy-MM-dd")
        Sql("DELETE FROM Results_Activities", "INSERT INTO Results_Activities (ActivityID, Description, StartDate, StartDateTime, DurationTotal, AllDayActivity, AssignedTo, Completed) VALUES " &
            $"(99003, 'Lock the hall', '{today}', '{today} 17:00', 60, 'N', 'ADMIN', 'N'), (99004, 'Open the hall', '{today}', '{today} 08:00', 60, 'N', 'ADMIN', 'N')")
        Dim page = "WAMActivities.aspx?" & UserString("admin", "results")
        Dim html = http.GetAsync(site.Url & page).Result.Content.ReadAsStringAsync().Result
        Assert.Matches("Open the hall(.|" & vbLf & ")*Lock the hall", html)                    ' earliest start first
        Assert.Contains("Results.aspx?TableNumber=57&amp;", html)                    ' the Details link into the activity form
        Dim start = Regex.Match(html, "__doPostBack\(&#39;([^&]*)&#39;,&#39;&#39;\)""[^>]*>Start<").Groups(1).Value
        html = Post(page, AllFields(html, "__EVENTTARGET", start))
        Assert.Matches("Lock the hall(.|" & vbLf & ")*Open the hall", html)
    End Sub

    <Fact>
    Public Sub ActivityMassUpdateAssignsTheSelectedActivities()
        Sql("UPDATE SecUsers SET AllowMassUpdate = 'Y' WHERE UserID = 'Admin'", "DELETE FROM Results_Activities WHERE ActivityID IN (99003, 99004)",
            "INSERT INTO Results_Activities (ActivityID, Description, StartDate, StartDateTime, DurationTotal, AllDayActivity, AssignedTo) VALUES " &
            "(99003, 'Lock the hall', '2026-12-01', '2026-12-01 17:00', 60, 'N', 'JDOE'), (99004, 'Open the hall', '2026-12-01', '2026-12-01 08:00', 60, 'N', 'JDOE')")
        Dim page = "ActivityMassUpdate.aspx?aid=99003,99004&" & UserString("admin", "results")
        Dim html = [Get](page, "")
        Assert.Contains("2 Selected Activities", html)
        html = Post(page, Form(html, "hfAssignedTo", "Admin", "btnUpdate", "Update All Selected Activities"))
        Assert.Contains("Update completed successfully.", html)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal("Admin,Admin", New OdbcCommand("SELECT GROUP_CONCAT(AssignedTo) FROM Results_Activities WHERE ActivityID IN (99003, 99004)", db).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub TheRecurrenceFormOpensOnTheActivitysDateAndTime()
        DataCenterRows()
        Dim html = [Get]("Recurrence.aspx?ActivityID=99001", UserString("admin", "results"))
        Assert.Matches("name=""ctl00\$ContentPlaceHolder1\$dtmStartDate"" value=""2026-12-01""", html)
        Assert.Matches("value=""09:00:00"" name=""ctl00\$ContentPlaceHolder1\$txtStartTime""", html)
    End Sub

    ' Every field a browser posts back: hidden and text inputs, ticked boxes, each list's selected option.
    Private Shared Function AllFields(html As String, ParamArray fields As String()) As Dictionary(Of String, String)
        Dim fieldValues = Form(html)   ' (named form in C#: VB would take the function Form for it)
        For Each m As Match In Regex.Matches(html, "<input([^>]*)>")
            Dim a = Function(n As String) WebUtility.HtmlDecode(Regex.Match(m.Groups(1).Value, n & "=""([^""]*)""").Groups(1).Value)
            If a("name") <> "" AndAlso (Not Regex.IsMatch(a("type"), "^(submit|checkbox|radio)$") OrElse m.Value.Contains("checked=""checked""")) Then fieldValues(a("name")) = If(a("type") = "checkbox" AndAlso a("value") = "", "on", a("value"))
        Next
        For Each m As Match In Regex.Matches(html, "<select[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim o = Regex.Match(m.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""|<option value=""([^""]*)""")
            fieldValues(m.Groups(1).Value) = WebUtility.HtmlDecode(o.Groups(1).Value & o.Groups(2).Value)
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2 : fieldValues(fields(i)) = fields(i + 1) : Next
        Return fieldValues
    End Function

    <Fact>
    Public Sub RecurrenceGenerateSavesTheDailyActivities()
        DataCenterRows()
        Sql("UPDATE Results_Activities SET StartTime = '9:00 AM' WHERE ActivityID = 99001")
        Dim us = UserString("admin", "results")
        Dim html = [Get]("Recurrence.aspx?ActivityID=99001", us)
        html = Post("Recurrence.aspx?ActivityID=99001&" & us, AllFields(html, "ctl00$ContentPlaceHolder1$DAILY", "optEveryDay", "ctl00$ContentPlaceHolder1$END", "optEndAfter",
            "ctl00$ContentPlaceHolder1$intDailyDays", "2", "ctl00$ContentPlaceHolder1$intRangeOccurences", "3", "ctl00$ContentPlaceHolder1$btnGenerate", "Generate"))
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Dim days = New OdbcCommand("SELECT GROUP_CONCAT(DAY(StartDate) ORDER BY StartDate) FROM Results_Activities WHERE RecurrenceID > 0 AND RecurrenceID = " &
                "(SELECT RecurrenceID FROM Results_Activities WHERE ActivityID = 99001)", db).ExecuteScalar()
            Assert.Equal("1,3,5", days.ToString())   ' three activities, every second day
        End Using
    End Sub

    <Fact>
    Public Sub RecurrenceGeneratesAWeeklySeriesPostedAsABrowserPostsIt()
        DataCenterRows()
        Sql("UPDATE Results_Activities SET StartDate = '2026-12-07', StartDateTime = '2026-12-07 09:00', StartTime = '9:00 AM' WHERE ActivityID = 99001")
        Dim page = "Recurrence.aspx?ActivityID=99001&" & UserString("admin", "results")
        ' A Monday's activity. Only the radio groups with a ticked button are posted: Weekly is clicked, then End After 4 and Generate.
        Dim html = Post(page, AllFields([Get](page, ""), "__EVENTTARGET", "ctl00$ContentPlaceHolder1$optWeekly", "ctl00$ContentPlaceHolder1$PICK", "optWeekly"))
        Assert.Contains("Weeks must between 1 and 52!", Post(page, AllFields(html, "ctl00$ContentPlaceHolder1$intWkWeeks", "0", "ctl00$ContentPlaceHolder1$btnGenerate", "Generate")))
        html = Post(page, AllFields(html, "ctl00$ContentPlaceHolder1$END", "optEndAfter", "ctl00$ContentPlaceHolder1$intRangeOccurences", "4", "ctl00$ContentPlaceHolder1$btnGenerate", "Generate"))
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal("2026-12-07,2026-12-14,2026-12-21,2026-12-28", New OdbcCommand("SELECT GROUP_CONCAT(DATE(StartDate) ORDER BY StartDate) FROM Results_Activities WHERE RecurrenceID > 0 AND RecurrenceID = " &
                "(SELECT RecurrenceID FROM Results_Activities WHERE ActivityID = 99001)", db).ExecuteScalar())
            Assert.Equal(1, CInt(New OdbcCommand("SELECT COUNT(*) FROM Results_Recurrences WHERE RecurrenceID = (SELECT RecurrenceID FROM Results_Activities WHERE ActivityID = 99001)", db).ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub RecurrenceGeneratesTheFirstMondayOfEachMonthWithItsReminder()
        DataCenterRows()
        ' February and March 2027 both begin on a Monday; the reminder is 15 minutes before the start.
        Sql("UPDATE Results_Activities SET StartDate = '2027-02-01', StartDateTime = '2027-02-01 09:00', StartTime = '9:00 AM', AlarmRemindBefore = 15 WHERE ActivityID = 99001")
        Dim page = "Recurrence.aspx?ActivityID=99001&" & UserString("admin", "results")
        Dim html = Post(page, AllFields([Get](page, ""), "__EVENTTARGET", "ctl00$ContentPlaceHolder1$optMonthly", "ctl00$ContentPlaceHolder1$PICK", "optMonthly"))
        Post(page, AllFields(html, "ctl00$ContentPlaceHolder1$MONTHLY", "optMonthlyFirst", "ctl00$ContentPlaceHolder1$cboMthOcc", "0", "ctl00$ContentPlaceHolder1$cboMthOccOn", "4", "ctl00$ContentPlaceHolder1$END", "optEndAfter",
            "ctl00$ContentPlaceHolder1$intRangeOccurences", "2", "ctl00$ContentPlaceHolder1$btnGenerate", "Generate"))
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal("2027-03-01 08:45:00", New OdbcCommand("SELECT GROUP_CONCAT(NextAlarm) FROM Results_Activities WHERE ActivityID <> 99001 AND RecurrenceID > 0 AND RecurrenceID = " &
                "(SELECT RecurrenceID FROM Results_Activities WHERE ActivityID = 99001)", db).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub GeocodingCountsTheContactsByStatus()
        Sql("DELETE FROM Results_Contacts", "DELETE FROM Results_ContactAssociates", "DELETE FROM Lookup_GeocodeStatus", "DELETE FROM Results_SystemConfiguration",
            "INSERT INTO Results_SystemConfiguration (GeocodingKey) VALUES ('')",
            "INSERT INTO Lookup_GeocodeStatus (GeocodeStatusID, Description) VALUES (2, 'ZERO_RESULTS')",
            "INSERT INTO Results_Contacts (ContactID, DisplayName, GeocodeStatusID) VALUES (99001, 'Hall Church', 2), (99002, 'Vicarage', 1), (99003, 'School', 0)")
        Dim html = [Get]("Geocoding.aspx", UserString("admin", "results"))
        Sql("DELETE FROM Results_SystemConfiguration")
        Assert.Matches(">Contacts<[^C]*>3<[^C]*>1<[^C]*>1<[^C]*>1<", html)   ' total, geocoded, not geocoded, failed
        Assert.Matches(">ZERO_RESULTS<[^Z]*>Hall Church<", html)            ' the failed records
    End Sub

    <Fact>
    Public Sub GeocodingRunsTheBatchThroughTheService()
        site.Geo.Add("Church St Springfield", 39.78, -89.65)
        Sql("DELETE FROM Results_Contacts", "DELETE FROM Results_ContactAssociates", "DELETE FROM Lookup_GeocodeStatus", "DELETE FROM Results_SystemConfiguration",
            "INSERT INTO Results_SystemConfiguration (GeocodingKey) VALUES ('')", "INSERT INTO Lookup_GeocodeStatus (GeocodeStatusID, Description) VALUES (2, 'ZERO_RESULTS')",
            "INSERT INTO Results_Contacts (ContactID, DisplayName, AddressLine1, City, GeocodeStatusID) VALUES (99001, 'Hall Church', '1 Church St', 'Springfield', 0), (99002, 'Vicarage', '2 Mill Rd', 'Atlantis', 0)",
            "INSERT INTO Results_ContactAssociates (AssociateID, ContactID, DisplayName, AddressLine1, City) VALUES (99017, 99001, 'Bob Verger', '3 Church St', 'Springfield')")
        Dim page = "Geocoding.aspx?" & UserString("admin", "results")
        Dim html = Post(page, AllFields([Get](page, ""), "ctl00$ContentPlaceHolder1$btnGeoprocess", "Geocoding Process"))
        Dim i As Integer = 0
        Do While i < 120 AndAlso Not html.Contains("Geocoding Completed.")   ' the page's timer, until the worker is done
            Thread.Sleep(500)
            html = Post(page, AllFields(html, "__EVENTTARGET", "ctl00$ContentPlaceHolder1$TimerKeepAlive"))
            i += 1
        Loop
        Sql("DELETE FROM Results_SystemConfiguration")
        Assert.Contains("Geocoding Completed.", html)
        Assert.Matches(">ZERO_RESULTS<[^Z]*>Vicarage<", html)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal("1,2", New OdbcCommand("SELECT GROUP_CONCAT(GeocodeStatusID ORDER BY ContactID) FROM Results_Contacts", db).ExecuteScalar())
            Assert.Equal(-89.65, Convert.ToDouble(New OdbcCommand("SELECT Longitude FROM Results_ContactAssociates WHERE GeocodeStatusID = 1", db).ExecuteScalar()), 4)
        End Using
    End Sub

    <Fact>
    Public Sub GeocodingStartsFromThePagesButtonAndMarksTheUnknownAddress()
        site.Geo.Add("Church St Springfield", 39.78, -89.65)
        Sql("DELETE FROM Results_Contacts", "DELETE FROM Results_ContactAssociates", "DELETE FROM Lookup_GeocodeStatus", "DELETE FROM Results_SystemConfiguration",
            "INSERT INTO Results_SystemConfiguration (GeocodingKey) VALUES ('')", "INSERT INTO Lookup_GeocodeStatus (GeocodeStatusID, Description) VALUES (2, 'ZERO_RESULTS')",
            "INSERT INTO Results_Contacts (ContactID, DisplayName, AddressLine1, City, GeocodeStatusID) VALUES (99001, 'Hall Church', '1 Church St', 'Springfield', 0), (99002, 'Vicarage', '2 Mill Rd', 'Atlantis', 0)")
        Dim page = "Geocoding.aspx?" & UserString("admin", "results")
        Dim html = [Get](page, "")
        Dim start = Regex.Match(html, "<input type=""submit"" name=""([^""]+)"" value=""Start Geocoding Process""")
        Dim before = html.Substring(0, start.Index)
        Assert.True(start.Success AndAlso Regex.Matches(before, "<script").Count = Regex.Matches(before, "</script>").Count)   ' a button a browser shows
        html = Post(page, AllFields(html, start.Groups(1).Value, "Start Geocoding Process"))
        Dim i As Integer = 0
        Do While i < 120 AndAlso Not html.Contains("Geocoding Completed.")   ' the page's timer, until the worker is done
            Thread.Sleep(500)
            html = Post(page, AllFields(html, "__EVENTTARGET", "ctl00$ContentPlaceHolder1$TimerKeepAlive"))
            i += 1
        Loop
        Sql("DELETE FROM Results_SystemConfiguration")
        Assert.Matches(">ZERO_RESULTS<[^Z]*>Vicarage<", html)   ' not found
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal("1 39.78 -89.65,2", New OdbcCommand("SELECT GROUP_CONCAT(CONCAT_WS(' ', GeocodeStatusID, ROUND(Latitude, 2), ROUND(Longitude, 2)) ORDER BY ContactID) FROM Results_Contacts", db).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub GeocodingSavesTheAPIKeyOfferedForALargeBatch()
        Sql("DELETE FROM Results_Contacts", "DELETE FROM Results_ContactAssociates", "DELETE FROM Results_SystemConfiguration", "INSERT INTO Results_SystemConfiguration (GeocodingKey) VALUES ('')",
            "INSERT INTO Results_Contacts (ContactID, GeocodeStatusID) SELECT seq, 0 FROM seq_1_to_2501")   ' over 2500 records to geocode
        Dim page = "Geocoding.aspx?" & UserString("admin", "results")
        Post(page, Form([Get](page, ""), "ctl00$ContentPlaceHolder1$txtAPIKey", "k1", "ctl00$ContentPlaceHolder1$btnAPIKey", "Save"))
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Dim key = New OdbcCommand("SELECT GeocodingKey FROM Results_SystemConfiguration", db).ExecuteScalar()
            Call New OdbcCommand("DELETE FROM Results_SystemConfiguration", db).ExecuteNonQuery()
            Call New OdbcCommand("DELETE FROM Results_Contacts", db).ExecuteNonQuery()
            Assert.Equal("k1", key)
        End Using
    End Sub

    <Fact>
    Public Sub RequestInfoFormGetsTheCountriesAndStates()
        Sql("DELETE FROM Lookup_Countries", "DELETE FROM Lookup_States", "INSERT INTO Lookup_Countries (Code, Description) VALUES ('US', 'United States')",
            "INSERT INTO Lookup_States (Code, Description) VALUES ('IL', 'Illinois')")
        Dim reply = http.PostAsync(site.Url & "RequestInfoForm.aspx/GetFormData", New StringContent("{}", System.Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result
        Assert.Matches("<GetFormData>\s*<Code>US</Code>\s*<Description>United States</Description>\s*</GetFormData>\s*<GetFormData1>\s*<Code>IL</Code>", Regex.Unescape(reply))
    End Sub

    <Fact>
    Public Sub RequestInfoFormOpensWhenItsBackButtonAndHeaderAreWords()
        Dim page = http.GetAsync(site.Url & "RequestInfoForm.aspx?backbutton=yes&header=yes").Result
        Assert.Equal(HttpStatusCode.OK, page.StatusCode)
        Assert.Contains("backbuttonLink", page.Content.ReadAsStringAsync().Result)   ' the link stays
    End Sub

    <Fact>
    Public Sub RequestInfoFormSavesTheRequestAsALeadWithAnActivity()
        Sql("DELETE FROM Results_Contacts WHERE LastName = 'Lark'", "DELETE FROM Lookup_ActivityTypes WHERE Code = 'CALL'",
            "INSERT INTO Lookup_ActivityTypes (Code, Description, DefaultStartDateCode, DefaultStartDate, DefaultStartTimeCode, DefaultStartTime, DefaultDurationTotal, DefaultAllDayActivity) VALUES ('CALL', 'Phone call', 'T', '2026-12-15', 'T', '9:00 AM', 15, 'N')")
        Dim json = "{""firstName"":""Ann"",""lastName"":""Lark"",""city"":""Springfield"",""country"":""unselected"",""state"":""unselected"",""email"":""ann@example.org"",""remarks"":""Please call"""
        For Each f As String In {"companyName", "jobTitle", "addressLine1", "addressLine2", "zip", "workPhone", "workPhoneExt", "mobilePhone", "mobilePhoneExt", "website"} : json &= ",""" & f & """:""""" : Next
        Dim reply = http.PostAsync(site.Url & "RequestInfoForm.aspx/SubmitInfo", New StringContent(json & "}", System.Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result
        Assert.Contains("Thank you for your request.", reply)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal("LEAD Admin Admin Please call", New OdbcCommand("SELECT CONCAT(c.ContactType, ' ', c.AssignedTo, ' ', a.AssignedTo, ' ', a.Notes) FROM Results_Contacts c " &
                "JOIN Results_Activities a ON a.ContactID = c.ContactID WHERE c.LastName = 'Lark' AND a.Description = 'Website request for information'", db).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub TheHomePageListsTheUsersDataCenterSearches()
        Sql("DELETE FROM Results_HomePages WHERE HomePageID = 99001", "DELETE FROM Lookup_DataCenters WHERE DataCenterID = 99",
            "INSERT INTO Lookup_DataCenters (DataCenterID, DCName, DCScreenNumber, DCSortOrder, DCMainTable, DCUniqueField) VALUES (99, 'Quotes', 109, 1, 'Results_Quotes', 'QuoteID')",
            "INSERT INTO Results_HomePages (HomePageID, HPDataCenterID, HPSearchDescr, HPAssignedTo, HPNamedSearchID, HPSequence) VALUES (99001, 99, 'Quotes due this week', '<All Users>', 0, 1)")
        Dim html = [Get]("ResultsHome.aspx", UserString("admin", "results"))
        Assert.Contains("Named Search does not exist for &#39;Quotes due this week&#39;.", html)
    End Sub

    <Fact>
    Public Sub TheCalendarShowsTheOwnersActivitiesOfToday()
        Dim today = DateTime.Now.ToString("yyyy-MM-dd"), lastYear = DateTime.Now.AddYears(-1).ToString("yyyy-MM-dd")
        Sql("DELETE FROM Results_Activities WHERE ActivityID IN (99002, 99005)", "INSERT INTO Results_Activities (ActivityID, Description, StartDate, StartDateTime, EndDate, EndDateTime, DurationTotal, AllDayActivity, AssignedTo, ShowInCalendar) VALUES " &
            $"(99002, 'Choir practice', '{today}', '{today} 09:00', '{today}', '{today} 10:00', 60, 'N', 'ADMIN', 'Y'), (99005, 'Harvest supper', '{lastYear}', '{lastYear} 09:00', '{lastYear}', '{lastYear} 10:00', 60, 'N', 'ADMIN', 'Y')")
        Dim html = [Get]("Calendar2.aspx", UserString("admin", "results"))
        Assert.Contains("Choir practice", html)
        Assert.DoesNotContain("Harvest supper", html)
    End Sub

    <Fact>
    Public Sub TheCalendarOpensAgainAfterAVisitSentToTheLogin()
        Dim us = UserString("admin", "results")
        http.GetAsync(site.Url & "Calendar2.aspx").Result.Dispose() ' no user string: sent to the login, the view is kept with no owner ticked
        Assert.Equal(HttpStatusCode.OK, http.GetAsync(site.Url & "Calendar2.aspx?" & us).Result.StatusCode)
    End Sub

    ' Contact 8101 (Ann Quill of Acme) and its associate 8201 (Bob Quill), opened on their record screens 64 and 65.
    Private Function QuillScreen(screen As String, us As String) As String
        Sql("DELETE FROM Results_Contacts WHERE ContactID = 8101", "DELETE FROM Results_ContactAssociates WHERE AssociateID = 8201",
            "INSERT INTO Results_Contacts (ContactID, FirstName, LastName, CompanyName, DisplayName) VALUES (8101, 'Ann', 'Quill', 'Acme', 'Quill, Ann')",
            "INSERT INTO Results_ContactAssociates (AssociateID, ContactID, FirstName, LastName, CompanyName, DisplayName) VALUES (8201, 8101, 'Bob', 'Quill', 'Acme', 'Quill, Bob')")
        [Get]("RENVAREL_Contacts.aspx", us)
        Return [Get]("Results.aspx?TableNumber=" & screen & "&ActType=Edit&FormOnly=Y", us)
    End Function

    <Fact>
    Public Sub AContactIsPutIntoTwoGroupsFromItsScreen()
        Sql("DELETE FROM Lookup_ContactCategoryCodes", "DELETE FROM Results_ContactCategories",
            "INSERT INTO Lookup_ContactCategoryCodes (Code, Description, ProjectCategory) VALUES ('NEWS', 'Newsletter', 'Mail'), ('VIP', 'Very important', 'Sales')")
        Dim html = QuillScreen("64&WhereClause=(Results_Contacts.ContactID=8101)", UserString("admin", "results"))
        Dim page = Regex.Match(html, "Title=""Groups""[^>]*window.open\('[^']*/(ContCatAdd.aspx[^']*)'").Groups(1).Value
        Post(page, Form([Get](page, ""), "treCategories_cs_0_0", "on", "treCategories_cs_1_0", "on", "btnAddAndExit", "Add and Exit"))
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal(Of Object)("NEWS,VIP", New OdbcCommand("SELECT GROUP_CONCAT(CategoryCode ORDER BY CategoryCode) FROM Results_ContactCategories WHERE ContactID = 8101", db).ExecuteScalar())
        End Using
    End Sub

    ' The screen's Full Name button opens its page, whose OK script writes the prefix, full name and salutation into the screen's
    ' fields (as the script names them); the screen saves them into the record's own columns.
    <Theory>
    <InlineData("64&WhereClause=(Results_Contacts.ContactID=8101)", "SELECT CONCAT_WS('|', FullName, Salutation, CompanyName) FROM Results_Contacts WHERE ContactID = 8101", "Dr Ann Quill|Dr Quill|Acme")>
    <InlineData("65&WhereClause=(Results_ContactAssociates.AssociateID=8201)", "SELECT CONCAT_WS('|', FullName, Salutation, CompanyName, ContactID) FROM Results_ContactAssociates WHERE AssociateID = 8201", "Dr Bob Quill|Dr Quill|Acme|8101")>
    Public Sub AFullNameAndSalutationAreChosenAndSavedIntoTheRecordsOwnFields(screen As String, check As String, expected As String)
        Dim html = QuillScreen(screen, UserString("admin", "results"))
        Dim popup = [Get](Regex.Match(html, "Title=""Full Name""[^>]*window.open\('[^']*/(SubmitFullName[^']*)'").Groups(1).Value, "")
        Dim field = Function(box As String) Regex.Match(popup, "SWMain\.(SW\d+)\.value\s*=\s*document\.getElementById\(""" & box & """\)", RegexOptions.IgnoreCase).Groups(1).Value
        SaveRecord(html, $"{field("txtPrefix")}=Dr&{field("txtFullName")}={expected.Split("|"c)(0)}&{field("txtSalutation")}=Dr Quill")
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal(Of Object)(expected, New OdbcCommand(check, db).ExecuteScalar())
        End Using
    End Sub

    ' A page in a browser (tests/browser.js, with this session's cookies), running the steps given; answers what they return (JSON).
    Private Function Browser(page As String, steps As String) As String
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
        Dim p = Process.Start(New ProcessStartInfo("node", $"""{root}/tests/browser.js"" ""{site.Url}{page}"" ""{cookies.GetCookieHeader(New Uri(site.Url))}""") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        p.StandardInput.Write(steps) : p.StandardInput.Close()
        Dim out = p.StandardOutput.ReadToEnd() : p.WaitForExit()
        Return out.TrimEnd().Split(ControlChars.Lf).Last()
    End Function

    ' The contact screen's toolbar in a browser (stubs/pinToolbarJs): a changed field and Save store the change, a blank last
    ' name is refused by the screen's script, and Delete asks, then deletes.
    <Fact>
    Public Sub TheContactScreensToolbarSavesRefusesABlankLastNameAndDeletes()
        Dim us = UserString("admin", "results")
        Dim screen = "Results.aspx?TableNumber=64&WhereClause=(Results_Contacts.ContactID=8101)&ActType=Edit&FormOnly=Y&" & us
        QuillScreen("64&WhereClause=(Results_Contacts.ContactID=8101)", us)
        Dim steps = "const click = tag => page.document.querySelector('#toolbar [data-tag=' + tag + ']').click();" &
            "const type = (title, text) => { const f = page.document.querySelector('input[title=""' + title + '""]'); f.dispatchEvent(new page.window.KeyboardEvent('keydown')); f.value = text; };"
        Assert.Contains("Validation Error - Required Field: Last Name", Browser(screen, steps &
            "type('Company', 'Globex'); click('cmdSave'); await page.submitted(); type('Last Name', ''); click('cmdSave'); await page.submitted(); return page.alerts;"))
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal(Of Object)("Quill|Globex", New OdbcCommand("SELECT CONCAT_WS('|', LastName, CompanyName) FROM Results_Contacts WHERE ContactID = 8101", db).ExecuteScalar())
            Assert.Contains("Do you really want to delete this record?", Browser(screen, steps & "click('cmdDelete'); await page.open(page.opened[0]); return page.alerts;"))
            Assert.Equal(Of Object)(0L, New OdbcCommand("SELECT COUNT(*) FROM Results_Contacts WHERE ContactID = 8101", db).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub TheContactScreensSearchFindsAContactByNameAndPhonetically()
        Dim html = QuillScreen("64&WhereClause=(Results_Contacts.ContactID=8101)", UserString("admin", "results"))
        Sql("UPDATE Results_Contacts SET SoundExLastName = 'Q400' WHERE ContactID = 8101", "DELETE FROM Results_Contacts WHERE ContactID IN (8102, 8103)",
            "INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, SoundExLastName) VALUES (8102, 'Al', 'Quil', 'Quil, Al', 'Q400'), (8103, 'Cy', 'Stone', 'Stone, Cy', 'S350')")
        Dim page = Regex.Match(html, "Title=""Search""[^>]*window.open\('[^']*/(BasicSearch.aspx[^']*)'").Groups(1).Value
        html = [Get](page, "")
        For Each typed As String() In {New String() {"Quill", "", "Quill, Ann", "Quil, Al"}, New String() {"Quil", "on", "Quil, Al", "Stone, Cy"}}
            Dim fields = Form(html, "txtbLastName", typed(0), "rblSearchType", "AND", "btnSearch", "Apply Filter")
            If typed(1) = "on" Then fields("chkbLastNameSoundex") = "on"   ' Phonetic
            Dim list = [Get](Regex.Match(Post(page, fields), "window.opener.parent.location.href=""[^""]*/(Results.aspx[^""]*)""").Groups(1).Value, "")
            Assert.Contains(typed(2), list)
            Assert.DoesNotContain(typed(3), list)
        Next
    End Sub

    ' A new activity from the activities data centre's Add: the start date's calendar button shows a month, and the day
    ' picked fills the date's year, month and day.
    <Fact>
    Public Sub ANewActivitysStartDateIsPickedFromItsCalendar()
        Dim page = "RENVAREL_Activities.aspx?" & UserString("admin", "results")
        Dim html = [Get](page, "")
        Dim add = Regex.Match(html, "name=""([^""]*\$cmdNew)""").Groups(1).Value
        Dim [to] = http.PostAsync(site.Url & page, New FormUrlEncodedContent(AllFields(html, add, "New", add & ".x", "1", add & ".y", "1"))).Result.Headers.Location.OriginalString
        Dim result = Browser([to].TrimStart("/"c), "
            const f = document.getElementById('SWMain');
            document.getElementById('ADate7').click();
            const month = [...document.querySelectorAll('table')].pop();
            const title = month.rows[0].cells[1].textContent;
            [...month.querySelectorAll('a')].find(a => a.textContent === '17').click();
            return [title, f.SW7Y.value, f.SW7M.value, f.SW7D.value].join(' ');")
        Assert.Matches("^""\w+ \d{4} \d{4} \d{1,2} 17""$", result)   ' the month shown, then the year, month and day filled in
        Dim got = result.Trim(""""c).Split(" "c)
        Assert.Equal(got(0) & " " & got(1), New DateTime(CInt(got(2)), CInt(got(3)), 1).ToString("MMMM yyyy", Globalization.CultureInfo.InvariantCulture))
    End Sub
End Class
