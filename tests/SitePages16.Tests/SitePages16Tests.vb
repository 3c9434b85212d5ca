Imports System.Data.Odbc
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports Xunit

' The site laid out by web/layout and served by stubs/WebHost on a free 127.0.0.1 port, against MariaDB.
Public Class Site16
    Implements IDisposable

    Public ReadOnly Url, Dir As String
    ReadOnly host As Process
    ReadOnly sql As New SqlServerStandIn.TdsServer(0) ' the SqlClient pages' SQL Server

    Public Sub New()
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
        Dim dir = Path.Combine(Path.GetTempPath(), "site-" & Guid.NewGuid().ToString("N"))
        Dim p = Process.Start(New ProcessStartInfo("python3", $"""{root}/web/layout"" ""{dir}"" --no-build") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        p.StandardOutput.ReadToEnd() : p.WaitForExit()
        ' The LanvoDor portal's login (the other settings the pages read ship in the site's Results.INI).
        File.AppendAllText(Path.Combine(dir, "Results.INI"), vbLf & "PORTAL_LOGIN_LanvoDor_ID=lv" & vbLf & "PORTAL_LOGIN_LanvoDor_Password=lvpw" & vbLf)
        Dim ini = Path.Combine(dir, "Results.INI")
        File.WriteAllText(ini, File.ReadAllText(ini).Replace("127.0.0.1,1433", "127.0.0.1," & sql.Port))
        Directory.CreateDirectory(Path.Combine(dir, "reports"))
        File.WriteAllText(Path.Combine(dir, "reports", "Contacts.rpt"), "")
        Dim l = New TcpListener(IPAddress.Loopback, 0) : l.Start() : Dim port As Integer = DirectCast(l.LocalEndpoint, IPEndPoint).Port : l.Stop()
        Dim psi = New ProcessStartInfo("mono", $"""{dir}/bin/WebHost.exe"" ""{dir}"" {port}") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("PATH") = root & "/stubs:" & Environment.GetEnvironmentVariable("PATH")
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("BELNOREN_VAULT") = dir & "/vault"
        host = Process.Start(psi)
        host.StandardOutput.ReadLine()
        Url = $"http://127.0.0.1:{port}/" : Me.Dir = dir
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            host.Kill()
        Catch
        End Try
        sql.Dispose()
    End Sub
End Class

Public Class SitePages16Tests
    Implements IClassFixture(Of Site16)

    ReadOnly site As Site16
    ReadOnly http As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()}) With {.Timeout = TimeSpan.FromMinutes(3)}

    Public Sub New(site As Site16)
        Me.site = site
        http.DefaultRequestHeaders.Add("User-Agent", "Mozilla/5.0") ' PortalEntry reads the browser's agent
        Sql("DELETE FROM SecUsers", "DELETE FROM Results_Contacts", "DELETE FROM Results_ContactAssociates",
            $"INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " &
            $"VALUES ('JDoe', '{Utility.xx_crypt("7")}', '{Utility.xx_crypt("John")}', '{Utility.xx_crypt("Doe")}', '{Utility.xx_crypt("JDOE")}', '{Utility.xx_crypt("N")}', '{Utility.xx_crypt("SECRET")}', 'Y', '{Utility.xx_crypt("3")}', 'Y', 1, 0, '')")
    End Sub

    Private Shared Function Sql(ParamArray sqls As String()) As String
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Dim last As Object = Nothing
            For Each statement As String In sqls : last = New OdbcCommand(statement, db).ExecuteScalar() : Next
            Return Convert.ToString(last)
        End Using
    End Function

    Private Function [Get](page As String) As String
        Return http.GetAsync(site.Url & page).Result.Content.ReadAsStringAsync().Result
    End Function

    Private Function Post(page As String, html As String, fields As Dictionary(Of String, String)) As HttpResponseMessage
        For Each m As Match In Regex.Matches(html, "name=""(__[A-Z]+)""[^>]*value=""([^""]*)""")
            If Not fields.ContainsKey(m.Groups(1).Value) Then fields(m.Groups(1).Value) = m.Groups(2).Value
        Next
        Return http.PostAsync(site.Url & page, New FormUrlEncodedContent(fields)).Result
    End Function

    Private Function LogIn(Optional user As String = "jdoe", Optional password As String = "secret") As String
        Dim r = http.PostAsync(site.Url & "Results.aspx?Activity=LOGIN", New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"TXTUSERID", user}, {"TXTPASSWORD", password}})).Result
        Return HttpUtility.UrlEncode(HttpUtility.ParseQueryString(r.Headers.Location.Query)("UserString"))
    End Function

    Private Function PageMethod(page As String, json As String) As String
        Return Regex.Unescape(http.PostAsync(site.Url & page, New StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result)
    End Function

    ' Runs tests/browser.js on a page of the site, its steps on standard input; the steps' answer (the last line, JSON).
    Private Function Browse(page As String, steps As String) As String
        Dim script = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../browser.js"))
        Using p = Process.Start(New ProcessStartInfo("node", $"""{script}"" ""{site.Url}{page}""") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
            p.StandardInput.Write(steps) : p.StandardInput.Close()
            Dim lines = p.StandardOutput.ReadToEnd().Trim().Split(ControlChars.Lf)
            p.WaitForExit()
            Return lines.Last()
        End Using
    End Function

    <Fact>
    Public Sub PortalEntryLogsAPortalContactInAndRoutesToItsPortal()
        Sql("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, PortalLoginUserName, PortalLoginPassword) VALUES (5, 'Ann', 'Lee', 'Lee, Ann', 'ann', 'pw')")
        Assert.Contains("TestForCookies.aspx?redirect=", http.GetAsync(site.Url & "PortalEntry.aspx?id=INFO").Result.Headers.Location.OriginalString)
        Dim page = "PortalEntry.aspx?id=INFO&AcceptsCookies=true"
        Dim login = New Dictionary(Of String, String) From {{"TXTUSERID", "ann"}, {"TXTPASSWORD", "pw"}, {"CmdLogin", "Login"}}
        Assert.StartsWith("/Info/Info_Activities.aspx?UserString=", Post(page, [Get](page), login).Headers.Location.OriginalString)
        login("TXTPASSWORD") = "bad"
        Assert.Contains("Login Error - Invalid Password, try again!", Post(page, [Get](page), login).Content.ReadAsStringAsync().Result)
        page = "PortalEntry.aspx?id=LANVODOR&AcceptsCookies=true"
        login("TXTUSERID") = "lv" : login("TXTPASSWORD") = "lvpw"
        Assert.StartsWith("/ActivityDocumentsLookup.aspx?UserString=", Post(page, [Get](page), login).Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub AReturningInfoPortalContactLogsInInANewSessionAndOpensItsInvoices()
        Sql("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, PortalLoginUserName, PortalLoginPassword) VALUES (5, 'Ann', 'Lee', 'Lee, Ann', 'ann', 'pw')",
            "DELETE FROM Results_Orders", "INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, BalanceDueAmount) VALUES (4711, 5, '2026-12-01', 80, 80), (4712, 6, '2026-12-01', 9, 9)")
        Dim browser = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})   ' a new browser session, following the redirects
        browser.DefaultRequestHeaders.Add("User-Agent", "Mozilla/5.0")
        Dim entry = browser.GetAsync(site.Url & "PortalEntry.aspx?id=info").Result   ' on through TestForCookies, back with AcceptsCookies=true
        Dim html = entry.Content.ReadAsStringAsync().Result
        Dim fields = New Dictionary(Of String, String) From {{"TXTUSERID", "ann"}, {"TXTPASSWORD", "pw"}, {"CmdLogin", "Login"}}
        For Each m As Match In Regex.Matches(html, "name=""(__[A-Z]+)""[^>]*value=""([^""]*)""") : fields(m.Groups(1).Value) = m.Groups(2).Value : Next
        Dim login = browser.PostAsync(entry.RequestMessage.RequestUri, New FormUrlEncodedContent(fields)).Result
        Assert.DoesNotContain("Timed Out", login.Content.ReadAsStringAsync().Result)
        Dim us = HttpUtility.ParseQueryString(login.RequestMessage.RequestUri.Query)("UserString")
        html = browser.GetAsync(site.Url & "Info/Info_Invoices.aspx?UserString=" & HttpUtility.UrlEncode(us)).Result.Content.ReadAsStringAsync().Result
        Assert.Contains(">4711<", html)
        Assert.DoesNotContain(">4712<", html)
    End Sub

    <Fact>
    Public Sub AContactAddedOnTheMobilePagesIsFoundByTheMobileSearch()
        Dim us = HttpUtility.UrlDecode(LogIn())
        Dim json = "{""userString"":""" & us & """,""firstName"":""Ann"",""lastName"":""Quill"""
        For Each f As String In {"companyName", "title", "addressLine1", "addressLine2", "city", "state", "zip", "workPhone", "workPhoneExt", "mobilePhone", "mobilePhoneExt", "faxPhone", "faxPhoneExt", "homePhone", "homePhoneExt", "email", "email2", "remarks", "contactType"} : json &= ",""" & f & """:""""" : Next
        Dim id = Regex.Match(PageMethod("Mobile/mContactAdd.aspx/AddContact", json & "}"), """d"":""(\d+)""").Groups(1).Value
        Assert.NotEqual("", id)
        Assert.Contains("<ContactID>" & id & "</ContactID><LastName>Quill</LastName>", PageMethod("Mobile/mContactSearch.aspx/GetContactSearchResults", "{""userString"":""" & us &
            """,""contactID"":"""",""includePhonetic"":false,""firstName"":"""",""lastName"":""Quill"",""companyName"":"""",""contactType"":""unselected""}"))
    End Sub

    <Fact>
    Public Sub TheCalendarOpensOnTodayInTheShippedTimeSlotsWithTodaysActivity()
        Dim today = DateTime.Today.ToString("yyyy-MM-dd")
        Sql("UPDATE SecUsers SET IncludeInLookupList = 'Y'", "DELETE FROM Results_Activities", "INSERT INTO Results_Activities (ActivityID, Description, StartDate, EndDate, StartTime, DurationTotal, AssignedTo, ShowInCalendar, Completed) VALUES " &
            $"(501, 'Call the bank', '{today}', '{today}', '09:00 AM', 60, 'JDoe', 'Y', 'N')")
        Dim html = [Get]("Calendar.aspx?UserString=" & LogIn())
        Assert.Contains("Call the bank", html)
        Assert.Contains("id=""IR6C0""", html)   ' 09:00, the 7th slot of CFG_CALDEFINCR=30 minutes from 06:00
    End Sub

    <Fact>
    Public Sub UpdateContactsFillsTheMissingSoundexCodes()
        Sql("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, CompanyName, SoundExCompanyName) VALUES (6, 'Robert', 'Rupert', 'Acme', 'KEEP')")
        [Get]("UpdateContacts.aspx?UserString=" & LogIn())
        Assert.Equal("R163|R163|KEEP", Sql("SELECT CONCAT(RTRIM(SoundExFirstName), '|', RTRIM(SoundExLastName), '|', SoundExCompanyName) FROM Results_Contacts WHERE ContactID = 6"))
    End Sub

    <Fact>
    Public Sub ContCatAddAddsTheTickedCategoriesToTheContact()
        Sql("DELETE FROM Lookup_ContactCategoryCodes", "DELETE FROM Results_ContactCategories",
            "INSERT INTO Lookup_ContactCategoryCodes (Code, Description, ProjectCategory) VALUES ('NEWS', 'Newsletter', 'Mail'), ('VIP', 'Very important', 'Sales')")
        Dim page = "ContCatAdd.aspx?ContactID=9&UserString=" & LogIn()
        Dim html = [Get](page)
        Assert.Contains("Very important", html)
        Post(page, html, New Dictionary(Of String, String) From {{"treCategories_cs_1_0", "on"}, {"btnAddAndExit", "Add and Exit"}})
        Assert.Equal("9 VIP JDoe", Sql("SELECT CONCAT(ContactID, ' ', CategoryCode, ' ', AddedBy) FROM Results_ContactCategories"))
    End Sub

    <Fact>
    Public Sub InvoiceRapidAddAddsTheTickedProductsAsInvoiceLines()
        Sql("DELETE FROM Results_Orders", "DELETE FROM Results_OrdersDetail", "DELETE FROM Results_Products", "DELETE FROM Lookup_ProductCategories",
            "INSERT INTO Results_Orders (InvoiceID, ContactID, TaxRate, DiscountRate, SalesRep, PaymentAmount) VALUES (100, 5, 10, 0, 'BOB', 0)",
            "INSERT INTO Lookup_ProductCategories (Code, Description) VALUES ('SVC', 'Services'), ('HW', 'Hardware')",
            "INSERT INTO Results_Products (ProductCode, ProductDescription, ProductCategory, ContactID, Price, Taxable, TrackQtyOnHand, QtyOnHand, SoldQtyToDate) VALUES " &
            "('CABLE', 'Cable', 'HW', 0, 5, 'Y', 'Y', 10, 0), ('SETUP', 'Setup', 'SVC', 5, 50, 'N', 'N', 0, 0), ('OTHER', 'Theirs', 'SVC', 6, 1, 'N', 'N', 0, 0)")
        Dim us = LogIn()
        [Get]("TimeBilling.aspx?ContactID=5&InvoiceID=100&UserString=" & us) ' the page it was opened from
        Dim page = "InvoiceRapidAdd.aspx?InvoiceID=100&UserString=" & us
        Dim html = [Get](page)
        Assert.Contains(">Setup</a>", html)
        Assert.DoesNotContain("Theirs", html)
        Dim added = Post(page, html, New Dictionary(Of String, String) From {{Regex.Match(html, "name=""(\w+)"" type=""checkbox"" /><a[^>]*>Cable<").Groups(1).Value, "on"}, {"btnAddAndExit", "Add and Exit"}})
        Assert.Contains("TimeBilling.aspx?ContactID=5", added.Headers.Location.OriginalString)
        Assert.Equal("CABLE 10 1 5.0000 0.5000 BOB", Sql("SELECT CONCAT_WS(' ', ProductCode, PrintSequence, QtyOrdered, TotalPrice, TaxAmount, SalesRep) FROM Results_OrdersDetail WHERE InvoiceID = 100"))
        Assert.Equal("9 5.5000", Sql("SELECT CONCAT_WS(' ', p.QtyOnHand, o.InvoiceAmount) FROM Results_Products p, Results_Orders o WHERE p.ProductCode = 'CABLE'"))
    End Sub

    <Fact>
    Public Sub FindAChurchListsTheStatesAndTheChurchesOfAState()
        Sql("DELETE FROM Lookup_States", "INSERT INTO Lookup_States (Code, Description) VALUES ('TX', 'Texas'), ('OH', 'Ohio')",
            "INSERT INTO Results_Contacts (ContactID, CompanyName, DisplayName, ContactType, City, State, ZipCode, CityStateZip) VALUES (11, 'Grace Chapel', 'Grace Chapel', 'C-CH', 'Austin', 'TX', '73301', 'Austin, TX 73301'), " &
            "(12, 'Hope Church', 'Hope Church', 'C-CH', 'Akron', 'OH', '44301', 'Akron, OH 44301'), (13, 'A Shop', 'A Shop', 'CUST', 'Austin', 'TX', '73301', 'Austin, TX 73301')",
            "INSERT INTO Results_ContactAssociates (AssociateID, ContactID, AssociateType, City, State, ZipCode, CityStateZip) VALUES (1, 12, 'CHURCH-LOC', 'Dallas', 'TX', '75201', 'Dallas, TX 75201')",
            $"UPDATE Results_SystemConfiguration SET LIC_Serial = '{Utility.xx_crypt("27683")}'") ' the page is DORLEDEX's
        Try
            ' Search with no state chosen, then Texas picked in the list.
            Assert.Equal("{""states"":[""(choose a state)"",""Ohio"",""Texas""],""refused"":[""Please enter a state and city to search within.""],""listed"":[""Grace Chapel, Austin, TX 73301"",""Hope Church, Dallas, TX 75201""]}",
                Browse("FindAChurch.aspx", "const s = document.getElementById('state'), listed = () => [...document.querySelectorAll('#results div')].map(d => d.textContent);
                    await page.until(() => s.options.length > 1); const states = [...s.options].map(o => o.text);
                    document.querySelector('button').click(); await page.until(() => page.alerts.length);
                    s.value = 'TX'; s.dispatchEvent(new window.Event('change')); await page.until(() => listed().length);
                    return { states, refused: page.alerts, listed: listed(), errors: page.errors.length ? page.errors : undefined };"))
        Finally
            Sql("UPDATE Results_SystemConfiguration SET LIC_Serial = NULL")
        End Try
        Assert.Contains("Grace Chapel", PageMethod("FindAChurchHQ.aspx/GetChurchSearchResults", "{""city"":""Austin"",""state"":""unselected"",""zipcode"":""""}"))
        Assert.Contains("<CompanyName>Grace Chapel</CompanyName>", PageMethod("ChurchDetails.aspx/GetChurchDetails", "{""userString"":"""",""contactID"":""11""}"))
        Assert.DoesNotContain("A Shop", PageMethod("ChurchDetails.aspx/GetChurchDetails", "{""userString"":"""",""contactID"":""13""}")) ' not a church
    End Sub

    <Fact>
    Public Sub FindAChurchHQListsAChurchsSecureWebsiteAndOneLineForNoChurches()
        Sql("DELETE FROM Lookup_States", "INSERT INTO Lookup_States (Code, Description) VALUES ('TX', 'Texas')",
            "INSERT INTO Results_Contacts (ContactID, CompanyName, DisplayName, ContactType, City, State, ZipCode, CityStateZip, WebSite) VALUES (11, 'Grace Chapel', 'Grace Chapel', 'C-CH', 'Austin', 'TX', '73301', 'Austin, TX 73301', 'https://grace.example')",
            $"UPDATE Results_SystemConfiguration SET LIC_Serial = '{Utility.xx_crypt("27683")}'") ' the page is DORLEDEX's
        Try
            Assert.Equal("{""sites"":[""https://grace.example""],""none"":[""Churches"",""No Churches""]}",
                Browse("FindAChurchHQ.aspx", "const $ = window.jQuery, items = () => [...document.querySelectorAll('#lstChurchesResults li')];
                    await page.until(() => document.querySelectorAll('#lstStates option').length > 1);
                    $('#txtCity').val('Austin'); $('#btnChurchSearch').click(); await page.until(() => items().length > 1);
                    const sites = [...document.querySelectorAll('#lstChurchesResults a[target=_blank]')].map(a => a.getAttribute('href'));
                    $('#txtCity').val('Nowhere'); $('#btnChurchSearch').click(); await page.until(() => $('#hResults').text() == 'Search Results: 0');
                    return { sites, none: items().map(li => li.textContent) };"))
        Finally
            Sql("UPDATE Results_SystemConfiguration SET LIC_Serial = NULL")
        End Try
    End Sub

    <Fact>
    Public Sub SubmitFullNameforContactOffersDisplayNamesAndSavesTheName()
        Dim page = "SubmitFullNameforContact.aspx?Prefix=Dr&FirstName=Ann&LastName=Lee&Company=Acme"
        Dim html = [Get](page)
        Assert.Contains(">Lee,Ann(Acme)</option>", html)
        Assert.Contains(">Acme(Lee,Ann)</option>", html)
        Dim saved = Post(page, html, New Dictionary(Of String, String) From {{"txtPrefix", "Dr"}, {"txtFirst", "Ann"}, {"txtLast", "Lee"}, {"txtCompany", "Acme"}, {"ddisplayName", "Acme"}, {"btnOk", "OK"}})
        Assert.Contains("window.opener.onSave()", saved.Content.ReadAsStringAsync().Result)
        html = [Get]("SubmitFullNameforContact.aspx")
        Assert.Contains("value=""Dr Ann Lee "" name=""txtFullName""", html)
        Assert.Contains("value=""Dr Lee"" name=""txtSalutation""", html)
    End Sub

    <Fact>
    Public Sub SubmitFullNameforContactOffersALoneLastNameOnce()
        Assert.Single(Regex.Matches([Get]("SubmitFullNameforContact.aspx?LastName=Lee"), ">Lee</option>"))
    End Sub

    <Fact>
    Public Sub RequestCustomFormShowsItsFormOnlyWhenItsSettingsNameKnownCodes()
        Sql("DELETE FROM Lookup_ContactTypes", "DELETE FROM Lookup_ActivityTypes", "INSERT INTO SecUsers (UserID) VALUES ('ADMIN')",
            "INSERT INTO Lookup_ContactTypes (Code) VALUES ('PROSPECT')", "INSERT INTO Lookup_ActivityTypes (Code, DefaultStartDateCode, DefaultStartTimeCode) VALUES ('REQUEST', 'T', 'T')", ' the request's activity starts now
            "DELETE FROM Lookup_States", "DELETE FROM Lookup_ContactCategoryCodes WHERE ProjectCategory = 'Elevator Stops'", "INSERT INTO Lookup_States (Code, Description) VALUES ('TX', 'Texas')",
            "INSERT INTO Lookup_ContactCategoryCodes (Code, Description, ProjectCategory, AddedOn) VALUES ('S3', 'Three stops', 'Elevator Stops', '2026-01-02'), ('S2', 'Two stops', 'Elevator Stops', '2026-01-01')")
        Dim html = [Get]("RequestCustomForm.aspx")
        Assert.Contains("id=""divValidSetup""", html) ' App_Data/RequestCustom.xml's four names are all known
        ' The required Job State and Elevator Stops lists are filled from their data sources.
        Assert.Matches("rcbJobState""[^>]*>\s*<option value=""TX"">\s*Texas\s*</option>", html)
        Assert.Matches("rcbElevatorStops""[^>]*>\s*<option value=""S2"">\s*Two stops\s*</option>\s*<option value=""S3"">\s*Three stops\s*</option>", html)
        Dim N = Function(id As String) Regex.Match(html, "name=""([^""]*" & id & ")""").Groups(1).Value
        html = Post("RequestCustomForm.aspx", html, New Dictionary(Of String, String) From {{N("rtbFirstName"), "Ann"}, {N("rtbLastName"), "Lee"}, {N("rtbEmail"), "ann@example.com"},
            {N("rtbPhone"), "555-0100"}, {N("rtbJobCity"), "Austin"}, {N("rtbHeightToSecond"), "12"}, {N("rbSubmit"), "Submit"}}).Content.ReadAsStringAsync().Result
        Assert.Contains("Thank you. Your request has been received.", html)
        Assert.Equal("Lee|Ann|PROSPECT|Austin, |12", Sql("SELECT CONCAT_WS('|', LastName, FirstName, ContactType, AddressLine3, User01) FROM Results_Contacts"))
        Assert.Equal("REQUEST ADMIN", Sql("SELECT CONCAT_WS(' ', a.ActivityType, a.AssignedTo) FROM Results_Activities a, Results_Contacts c WHERE a.ContactID = c.ContactID"))
        Sql("DELETE FROM Lookup_ActivityTypes")
        Assert.Contains("Page was not properly setup.", [Get]("RequestCustomForm.aspx"))
    End Sub

    <Fact>
    Public Sub RequestCustomShowsItsButtonAndTheRequestFormInItsFrame()
        Dim page = http.GetAsync(site.Url & "RequestCustom.aspx").Result
        Assert.Equal(HttpStatusCode.OK, page.StatusCode)
        Dim html = page.Content.ReadAsStringAsync().Result
        Assert.Contains("Return To Home Page", html)
        Dim frame = Regex.Match(html, "<iframe id=""myiframe"" src=""([^""]+)""").Groups(1).Value
        Assert.Equal("RequestCustomForm.aspx", frame)
        Assert.Equal(HttpStatusCode.OK, http.GetAsync(site.Url & frame).Result.StatusCode)
    End Sub

    <Fact>
    Public Sub CRPreviewShowsTheReportWithItsOwnFilter()
        Sql("DELETE FROM Results_Reports", "INSERT INTO Results_Reports (ReportName, ReportFilter) VALUES ('Contacts.rpt', '{Results_Contacts.State} = ''TX''')")
        Dim us = LogIn()
        Assert.Contains("Contacts<br/>{Results_Contacts.State} = &#39;TX&#39;", [Get]("CRPreview.aspx?ReportName=Contacts.rpt&UserString=" & us))
        Assert.Contains("Report ../web.config does not exist!", [Get]("CRPreview.aspx?ReportName=../web.config&UserString=" & us))
    End Sub

    <Fact>
    Public Sub SubmitFullNameforContactAssociateOffersTheAssociatesDisplayNames()
        Dim html = [Get]("SubmitFullNameforContactAssociate.aspx?FirstNameforAssoc=Ann&LastNameforAssoc=Lee&CompanyforAssoc=Acme")
        Assert.Contains(">Lee,Ann(Acme)</option>", html)
        Assert.Contains(">Acme(Lee,Ann)</option>", html)
    End Sub

    <Fact>
    Public Sub TheVaultPageAsksForCredentialsSavesThemAndGetsAPinUrl()
        Sql("DELETE FROM Results_SystemConfiguration", "INSERT INTO Results_SystemConfiguration (BelnoRenID, BelnoRenQBFileID) VALUES ('F1', 'Q1')")
        Dim page = "BelnoRen/SV_View2.aspx?UserString=" & LogIn()
        Dim html = [Get](page)
        Assert.Contains("id=""divCredentials""", html)
        Assert.DoesNotContain("id=""divMain""", html)
        Dim pin = Post(page, html, New Dictionary(Of String, String) From {{"txtSVEmail", "a@b.example"}, {"txtSVPin", ""}, {"cmdGetPin", "Get PIN"}})
        Assert.Contains("window.open('https://rest.belnoren.com/pin?email=a%40b.example'", pin.Content.ReadAsStringAsync().Result)
        ' No company folder in the vault yet: the setup is saved and the credentials form stays.
        html = Post(page, html, New Dictionary(Of String, String) From {{"txtSVEmail", "a@b.example"}, {"txtSVPin", "1234"}, {"CmdGo", "Save and Proceed"}}).Content.ReadAsStringAsync().Result
        Assert.Contains("id=""divCredentials""", html)
        Assert.Equal("a@b.example 1234", Sql("SELECT CONCAT(BelnoRenRestEMail, ' ', BelnoRenRestPin) FROM Results_SystemConfiguration"))
    End Sub

    <Fact>
    Public Sub TheExpensesVaultButtonOpensTheRecordsVaultToListUploadAndDownload()
        Sql("DELETE FROM Results_SystemConfiguration", "DELETE FROM Results_Expenses WHERE ExpenseID = 99015",
            "INSERT INTO Results_SystemConfiguration (BelnoRenID, BelnoRenQBFileID, BelnoRenRestEMail, BelnoRenRestPin) VALUES ('F2', 'Q1', 'a@b.example', '1234')",
            "INSERT INTO Results_Expenses (ExpenseID, ContactID, ExpenseDate, ExpenseDescription) VALUES (99015, 6, '2026-12-01', 'Taxi to the hall')",
            "INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, Private) VALUES (6, 'Hall Church', 'Hall', 'N')",
            $"INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " &
            $"VALUES ('Admin', '{Utility.xx_crypt("1")}', '{Utility.xx_crypt("Ann")}', '{Utility.xx_crypt("Admin")}', '{Utility.xx_crypt("ADMIN")}', '{Utility.xx_crypt("N")}', '{Utility.xx_crypt("RESULTS")}', 'Y', '{Utility.xx_crypt("1")}', 'Y', 1, 0, '')")
        Dim folder = Path.Combine(site.Dir, "vault/nodes/app/Results A/F2/Expenses/99015")
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "receipt.txt"), "paid")
        Dim us = LogIn("admin", "results") ' the expenses list needs right 460
        Dim page = "RENVAREL_Expenses.aspx?UserString=" & us
        Dim html = [Get](page)
        Dim bar = Regex.Match(html, "__doPostBack\(&#39;([^&]*rtbSV)&#39;,&#39;(\d+:\d+)&#39;\)").Groups
        Dim grid = Regex.Match(html, "id=""[^""]*_sel"" name=""([^""]+)""").Groups(1).Value
        html = Post(page, html, New Dictionary(Of String, String) From {{"__EVENTTARGET", bar(1).Value}, {"__EVENTARGUMENT", bar(2).Value}, {grid, "0"}}).Content.ReadAsStringAsync().Result
        Assert.Contains("window.open('./BelnoRen/SV_View2.aspx?UserString=", html)
        page = "BelnoRen/SV_View2.aspx?UserString=" & us
        html = [Get](page)
        Assert.Contains("Expense ID number 99015, Taxi to the hall", html)
        Assert.Contains("receipt.txt", html)
        Dim open = Regex.Match(html, "name=""([^""]+\$r0\$[^""]+)""[^>]*openfile").Groups(1).Value
        ' The file's bytes come first (under Mono the page's render after the download adds an error text, see the report).
        Assert.StartsWith("paid", Post(page, html, New Dictionary(Of String, String) From {{open & ".x", "1"}, {open & ".y", "1"}}).Content.ReadAsStringAsync().Result)
        Dim Target = Function(h As String, text As String) Regex.Match(h, "\((?:'|&#39;|&quot;)([^&'""]+)[^>]*>" & text & "</a>").Groups(1).Value
        html = Post(page, html, New Dictionary(Of String, String) From {{"__EVENTTARGET", Target(html, "Add new record")}}).Content.ReadAsStringAsync().Result
        Dim form = New MultipartFormDataContent()
        For Each m As Match In Regex.Matches(html, "name=""(__[A-Z]+)""[^>]*value=""([^""]*)""")
            If m.Groups(1).Value <> "__EVENTTARGET" Then form.Add(New StringContent(m.Groups(2).Value), m.Groups(1).Value)
        Next
        form.Add(New StringContent(Target(html, "Insert")), "__EVENTTARGET")
        form.Add(New StringContent("note"), Regex.Match(html, "name=""([^""]+txbName)""").Groups(1).Value)
        form.Add(New StringContent("Cab receipt"), Regex.Match(html, "name=""([^""]+txbDescription)""").Groups(1).Value)
        form.Add(New ByteArrayContent(Encoding.ASCII.GetBytes("hello")), Regex.Match(html, "type=""file""[^>]*name=""([^""]+)""").Groups(1).Value, "n.txt")
        Assert.Contains("note.txt", http.PostAsync(site.Url & page, form).Result.Content.ReadAsStringAsync().Result)
        Assert.Equal("hello|Cab receipt", File.ReadAllText(Path.Combine(folder, "note.txt")) & "|" & File.ReadAllText(Path.Combine(folder, "note.txt.desc")))
    End Sub

    <Fact>
    Public Sub TheActivitiesVaultButtonOpensTheSelectedActivitysDocuments()
        Dim today = DateTime.Now.ToString("yyyy-MM-dd") ' listed also when the post leaves "Include Activities before Today" unticked
        Sql("DELETE FROM Results_SystemConfiguration", "DELETE FROM Results_Activities",
            "INSERT INTO Results_SystemConfiguration (BelnoRenID, BelnoRenQBFileID, BelnoRenRestEMail, BelnoRenRestPin) VALUES ('F2', 'Q1', 'a@b.example', '1234')",
            "INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, Private) VALUES (6, 'Hall Church', 'Hall', 'N')",
            "INSERT INTO Results_Activities (ActivityID, ContactID, Description, StartDate, StartDateTime, DurationTotal, AllDayActivity, AssignedTo) VALUES " &
            $"(99018, 6, 'Tune the organ', '{today}', '{today} 09:00', 60, 'N', 'ADMIN'), (99019, 6, 'Sweep the nave', '{today}', '{today} 10:00', 60, 'N', 'ADMIN')",
            $"INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " &
            $"VALUES ('Admin', '{Utility.xx_crypt("1")}', '{Utility.xx_crypt("Ann")}', '{Utility.xx_crypt("Admin")}', '{Utility.xx_crypt("ADMIN")}', '{Utility.xx_crypt("N")}', '{Utility.xx_crypt("RESULTS")}', 'Y', '{Utility.xx_crypt("1")}', 'Y', 1, 0, '')")
        Dim us = LogIn("admin", "results")
        Dim page = "RENVAREL_Activities.aspx?UserString=" & us
        Dim html = [Get](page)
        ' The second row is clicked (the first is selected when the grid binds), then the vault button.
        Dim second = Regex.Match(html, "_r1""(?:(?!</tr>).)*?>(Tune the organ|Sweep the nave)<", RegexOptions.Singleline).Groups(1).Value
        Dim bar = Regex.Match(html, "__doPostBack\(&#39;([^&]*rtbSV)&#39;,&#39;(\d+:\d+)&#39;\)").Groups
        Dim grid = Regex.Match(html, "id=""[^""]*_sel"" name=""([^""]+)""").Groups(1).Value
        html = Post(page, html, New Dictionary(Of String, String) From {{"__EVENTTARGET", bar(1).Value}, {"__EVENTARGUMENT", bar(2).Value}, {grid, "1"}}).Content.ReadAsStringAsync().Result
        Assert.Contains("window.open('./BelnoRen/SV_View2.aspx?UserString=", html)
        Assert.NotEqual("", second)
        Assert.Contains(", " & second, [Get]("BelnoRen/SV_View2.aspx?UserString=" & us))
    End Sub

    <Fact>
    Public Sub AttachmentsUploadsTheFileToTheAttachmentsFolder()
        Dim page = "Attachments.aspx?UserString=" & LogIn()
        Dim form = New MultipartFormDataContent()
        For Each m As Match In Regex.Matches([Get](page), "name=""(__[A-Z]+)""[^>]*value=""([^""]*)""") : form.Add(New StringContent(m.Groups(2).Value), m.Groups(1).Value) : Next
        form.Add(New ByteArrayContent(Encoding.ASCII.GetBytes("hello")), "MyFile", "note.txt")
        form.Add(New StringContent("Upload"), "cmdUpload")
        Assert.Contains("Your File Uploaded Sucessfully", http.PostAsync(site.Url & page, form).Result.Content.ReadAsStringAsync().Result)
        Assert.Equal("hello", File.ReadAllText(Path.Combine(site.Dir, "_Attachments", "note.txt")))
    End Sub

    Private Function UploadAttachment(name As String, text As String) As String
        Dim page = "Attachments.aspx?UserString=" & LogIn()
        Dim form = New MultipartFormDataContent()
        For Each m As Match In Regex.Matches([Get](page), "name=""(__[A-Z]+)""[^>]*value=""([^""]*)""") : form.Add(New StringContent(m.Groups(2).Value), m.Groups(1).Value) : Next
        form.Add(New ByteArrayContent(Encoding.ASCII.GetBytes(text)), "MyFile", name)
        form.Add(New StringContent("Upload"), "cmdUpload")
        Return http.PostAsync(site.Url & page, form).Result.Content.ReadAsStringAsync().Result
    End Function

    <Fact>
    Public Sub AttachmentsRefusesAPageFile()
        Assert.DoesNotContain("Your File Uploaded Sucessfully", UploadAttachment("hello.aspx", "hello"))
        Assert.False(File.Exists(Path.Combine(site.Dir, "_Attachments", "hello.aspx")))
    End Sub

    <Fact>
    Public Sub AttachmentsKeepsAnEarlierFileOfTheSameName()
        UploadAttachment("scan.txt", "first")
        Assert.Contains("value=""scan(1).txt""", UploadAttachment("scan.txt", "second"))
        Assert.Equal("first|second", File.ReadAllText(Path.Combine(site.Dir, "_Attachments", "scan.txt")) & "|" & File.ReadAllText(Path.Combine(site.Dir, "_Attachments", "scan(1).txt")))
    End Sub

    <Fact>
    Public Sub MobileEmailReportMailsTheActivityReportThroughTheSitesMailServer()
        Dim mail = Path.Combine(site.Dir, "mail")
        Dim smtp = New SmtpServer(mail, 2525) ' web.config mailSettings: 127.0.0.1:2525
        Try
            Dim us = HttpUtility.UrlDecode(LogIn())
            Dim answer = PageMethod("Mobile/mActivity.aspx/EmailReport", "{""userString"":""" & us & """,""activityID"":9,""reportName"":""Contacts.rpt""," &
                """emailFrom"":""jdoe%40example.com"",""emailTo"":""ann%40example.com"",""emailSubject"":""Activity+9"",""emailBody"":""See+attached""}")
            Assert.Contains("Email Sent", answer)
            Dim eml = File.ReadAllText(Directory.GetFiles(mail, "*.eml").Single())
            Assert.Contains("To: ann@example.com", eml)
            Assert.Contains("Subject: Activity 9", eml)
            Assert.Contains("Activity_9.pdf", eml)
        Finally
            smtp.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub TheScreensFieldsAreOfferedAsMergeFieldsAndInTheNamedSearchTree()
        Sql("DELETE FROM RefParent WHERE Tab_LinkID = 901", "DELETE FROM RefColumn WHERE Tab_LinkID = 901",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (901, 'Results_Contacts', 'Members')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, SLabel, Description, CType, Reference, QBField, CCombo, Tab, TabIndex) VALUES " &
            "(901, 1, 'First', 'First Name', 'C', 'N', 'N', 'N', 2, 1), (901, 2, 'Notes', 'Notes', 'U', 'N', 'N', 'N', 1, 2), (901, 3, '', 'Home City', 'C', 'N', 'N', 'N', 1, 3)")
        Dim us = LogIn()
        Dim fields = [Get]("SWDocumentFields.aspx?TableNumber=901&UserString=" & us)
        Assert.Contains("doSelect('\nSW*901|1|0|0*-First (First Name)')", fields)
        Assert.Contains("doSelect('\nSW*901|3|0|0*-Home City')", fields)
        Assert.DoesNotContain("Notes", fields)
        Dim page = "NameSearchTestNew.aspx?tableNumber=901&QueryID=4&Activity=NAMEDSEARCH&oTableNumber=64&SysRowID=0&UserString=" & us
        Dim tree = [Get](page)
        Assert.Contains(">Members</a>", tree)
        Assert.Contains("name=""TreeView1_cs_0_0"" type=""checkbox"" /><a id=""TreeView1_0_0_txt"" class=""TreeView1_0 TreeView1_1"" href=""javascript:__doPostBack(&#39;TreeView1&#39;,&#39;sel|0_0&#39;)"">Home City</a>", tree)
        Dim added = Post(page, tree, New Dictionary(Of String, String) From {{"TreeView1_cs_0_0", "on"}, {"btnAdd", "Add & Exit"}}).Headers.Location.OriginalString
        Assert.Contains("results.aspx?Activity=NAMEDSEARCH&ActType=SAVETREE&QueryID=4&TableNumber=64&UserString=", added)
        Assert.EndsWith("&SaveType=WHERE&colWhere=0,901,3&SysRowID=0", added)
    End Sub

    Private Shared Sub AddActivities()
        Sql("DELETE FROM Results_Activities", "INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (5, 'Lee, Ann')",
            "INSERT INTO Results_Activities (ActivityID, ContactID, BillableActivity, Completed, ProductCode, BillQuantity, DurationTotal, StartDate, StartDateTime, EndDateTime, StartTime, Description, AssignedTo, ActivityType) VALUES " &
            "(21, 5, 'Y', 'Y', 'CONSULT', 1.5, 90, CURDATE(), NOW(), NOW(), '09:00AM', 'Site visit', 'JDoe', 'MEETING'), (22, 5, 'N', 'Y', 'CONSULT', 1, 60, CURDATE(), NOW(), NOW(), '10:00AM', 'Not billable', 'BOB', 'CALL'), " &
            "(23, 6, 'Y', 'Y', 'CONSULT', 1, 60, CURDATE(), NOW(), NOW(), '10:00AM', 'Other contact', 'BOB', 'CALL')")
    End Sub

    <Fact>
    Public Sub TimeBillingListsTheContactsBillableActivitiesAndAddsTheTickedOnesToTheInvoice()
        AddActivities()
        Sql("DELETE FROM Results_Orders", "DELETE FROM Results_OrdersDetail", "DELETE FROM Results_Products", "INSERT INTO Results_Orders (InvoiceID, ContactID, PaymentAmount) VALUES (100, 5, 20)",
            "INSERT INTO Results_Products (ProductCode, Price, Cost, Taxable, TrackQtyOnHand, QtyUnbilled, SoldQtyToDate) VALUES ('CONSULT', 80, 30, 'Y', 'N', 5, 0)")
        Dim page = "TimeBilling.aspx?ContactID=5&InvoiceID=100&TaxRate=10&UserString=" & LogIn()
        Dim html = [Get](page)
        Dim today = Regex.Match(html, "value=""([^""]*)""[^>]*name=""txtbTBStartDate""").Groups(1).Value
        html = Post(page, html, New Dictionary(Of String, String) From {{"txtbTBStartDate", today}, {"txtbTBEndDate", today}, {"chkbCompletedOnly", "on"}, {"btnLoadGrid", "Load"}}).Content.ReadAsStringAsync().Result
        Assert.Matches("CONSULT\s*</td><td align=""right"">\s*1.50\s*</td>(.|\n)*Site visit", html)
        Assert.DoesNotContain("Not billable", html)
        Assert.DoesNotContain("Other contact", html)
        Post(page, html, New Dictionary(Of String, String) From {{Regex.Match(html, "name=""([^""]*chkbAddtoInvoice)""").Groups(1).Value, "on"}, {"btnLoadtoInvoice", "Add Selected Activities To Invoice"}})
        Assert.Equal("21 10 1.5 120.0000 12.0000 JDoe", Sql("SELECT CONCAT_WS(' ', ActivityID, PrintSequence, QtyOrdered, TotalPrice, TaxAmount, SalesRep) FROM Results_OrdersDetail WHERE InvoiceID = 100"))
        Assert.Equal("100 3.5", Sql("SELECT CONCAT_WS(' ', a.BilledInvoiceID, p.QtyUnbilled) FROM Results_Activities a, Results_Products p WHERE a.ActivityID = 21"))
        Assert.Equal("132.0000 112.0000", Sql("SELECT CONCAT_WS(' ', InvoiceAmount, BalanceDueAmount) FROM Results_Orders WHERE InvoiceID = 100"))
    End Sub

    <Fact>
    Public Sub TimeBillingAddsAnActivityWhoseTaxIsAThousandOrMore()
        AddActivities()
        Sql("DELETE FROM Results_Orders", "DELETE FROM Results_OrdersDetail", "DELETE FROM Results_Products", "INSERT INTO Results_Orders (InvoiceID, ContactID, PaymentAmount) VALUES (100, 5, 0)",
            "INSERT INTO Results_Products (ProductCode, Price, Cost, Taxable, TrackQtyOnHand, QtyUnbilled, SoldQtyToDate) VALUES ('CONSULT', 8000, 30, 'Y', 'N', 5, 0)")
        Dim page = "TimeBilling.aspx?ContactID=5&InvoiceID=100&TaxRate=10&UserString=" & LogIn()
        Dim html = [Get](page)
        Dim today = Regex.Match(html, "value=""([^""]*)""[^>]*name=""txtbTBStartDate""").Groups(1).Value
        html = Post(page, html, New Dictionary(Of String, String) From {{"txtbTBStartDate", today}, {"txtbTBEndDate", today}, {"chkbCompletedOnly", "on"}, {"btnLoadGrid", "Load"}}).Content.ReadAsStringAsync().Result
        Post(page, html, New Dictionary(Of String, String) From {{Regex.Match(html, "name=""([^""]*chkbAddtoInvoice)""").Groups(1).Value, "on"}, {"btnLoadtoInvoice", "Add Selected Activities To Invoice"}})
        Assert.Equal("21 12000.0000 1200.0000", Sql("SELECT CONCAT_WS(' ', ActivityID, TotalPrice, TaxAmount) FROM Results_OrdersDetail WHERE InvoiceID = 100")) ' 1.5 hours at 8000, 10% tax
    End Sub

    <Fact>
    Public Sub AutoEventAddsTheEventsActivitiesToTheContact()
        Sql("DELETE FROM Results_Activities", "DELETE FROM Results_Events", "DELETE FROM Results_EventsDetail", "INSERT INTO Results_Events (EventID, EventName) VALUES (1, 'Onboarding')",
            "INSERT INTO Results_EventsDetail (EventsDetailID, EventID, ActivityType, PrintSequence, DaysFromTrigger) VALUES (4, 1, 'CALL', 10, 3), (5, 1, 'VISIT', 20, 7)")
        Dim page = "AutoEvent.aspx?ContactID=5&CategoryCode=NEW&UserString=" & LogIn()
        Dim html = Post(page, [Get](page), New Dictionary(Of String, String) From {{"ddlEvents", "1"}, {"btnTrigger", "Trigger Process"}}).Content.ReadAsStringAsync().Result
        Assert.Contains("Auto Event Onboarding has been created!", html)
        Assert.Equal("CALL 4 3,VISIT 5 7", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', ActivityType, EventsDetailID, DATEDIFF(StartDate, CURDATE())) ORDER BY EventsDetailID) FROM Results_Activities WHERE ContactID = 5 AND EventID = 1 AND CategoryCode = 'NEW'"))
    End Sub

    <Fact>
    Public Sub ActivitySummaryListsTheActivitiesOfItsWhereClause()
        AddActivities()
        Dim html = [Get]("ActivitySummary.aspx?WhereClause=Results_Activities.ContactID+%3D+5&UserString=" & LogIn())
        Assert.Matches("Site visit\s*</td><td class=""aspNetDisabled"" align=""left"">\s*Lee, Ann", html)
        Assert.Contains("Not billable", html)
        Assert.Contains("id=""dgWAMActivities_ctl01_hlDetails_0"" class=""aspNetDisabled""", html) ' JDOE lacks right 210: the grid is disabled
        Assert.DoesNotContain("Other contact", html)
        Sql("DELETE FROM Results_Contacts WHERE ContactID = 6", "INSERT INTO Results_Contacts (ContactID, DisplayName, Private, AssignedTo) VALUES (6, 'Roe, Kit', 'Y', 'BOB')")
        html = [Get]("ActivitySummary.aspx?UserString=" & LogIn()) ' no clause: every activity
        Assert.Contains("Site visit", html)
        Assert.Contains("Other contact", html)
        Assert.DoesNotContain("Roe, Kit", html) ' BOB's private contact
    End Sub

    <Fact>
    Public Sub AttachAssociateListsTheContactsAssociates()
        Sql("INSERT INTO Results_ContactAssociates (AssociateID, ContactID, FirstName, LastName, DisplayName, JobTitle) VALUES (3, 5, 'Bo', 'Kim', 'Kim, Bo', 'Pastor'), (4, 6, 'Al', 'Yu', 'Yu, Al', 'Clerk')")
        Dim html = [Get]("AttachAssociate.aspx?ContactID=5&UserString=" & LogIn())
        Assert.Contains("data-key-AssociateID=""3""", html)
        Assert.Contains(">Kim, Bo</td>", html)
        Assert.DoesNotContain("Yu, Al", html)
    End Sub

    <Fact>
    Public Sub ActivityImageViewerShowsTheDocumentsTheClientPortalMayShow()
        Sql("DELETE FROM results_documents", "DELETE FROM Lookup_DocumentTypes", "INSERT INTO Lookup_DocumentTypes (Code, IncludeInClientPortal) VALUES ('PHOTO', 'Y'), ('INTERNAL', 'N')",
            "INSERT INTO results_documents (documentid, location, LocationType, DocumentType, DocumentDate, Description, Private) VALUES " &
            $"(1, 'http://img.example/a.png', 'W', 'PHOTO', NOW(), 'A', 'N'), (2, '{site.Dir}/_Attachments/pics/b.png', 'D', 'PHOTO', NOW(), 'B', 'N'), (3, 'http://img.example/c.png', 'W', 'INTERNAL', NOW(), 'C', 'N'), (4, 'http://img.example/d.png', 'W', 'PHOTO', NOW(), 'D', 'Y')")
        Dim html = [Get]("ActivityImageViewer.aspx?DocIDs=1,2,3,4&UserString=" & LogIn())
        Assert.Contains("http://img.example/a.png", html)
        Assert.Contains("/_Attachments/pics/b.png", html)
        Assert.DoesNotContain("c.png", html)
        Assert.DoesNotContain("d.png", html)
    End Sub

    <Fact>
    Public Sub EmailModuleMailsTheExportedReportThroughTheConfiguredMailServer()
        Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, Email) VALUES (5, 'Lee, Ann', 'ann@example.com')", "UPDATE SecUsers SET EmailAddress = 'jdoe@example.com'",
            "DELETE FROM Results_Reports", "INSERT INTO Results_Reports (ReportID, ReportName) VALUES (7, 'Contacts.rpt')", "DELETE FROM Results_SystemConfiguration",
            "INSERT INTO Results_SystemConfiguration (SMTPServer, SMTPFrom, SMTPUserID, SMTPPassword) VALUES ('127.0.0.1', 'results@example.com', 'mailer', 'pw')")
        Dim mail = Path.Combine(site.Dir, "mail25")
        Dim smtp = New SmtpServer(mail, 25) ' EmailModule sends to SMTPServer on port 25
        Try
            Dim us = LogIn()
            [Get]("Reports.aspx?ReportsModule=CONTACTS&SysRowID=5&UserString=" & us) ' the reports list keeps the module, record and filter in the session
            Dim page = "EmailModule.aspx?ReportID=7&UserString=" & us
            Dim html = [Get](page)
            Assert.Contains("value=""ann@example.com"" name=""TxtTo""", html)
            Dim pdfFile = Regex.Match(html, "value=""(Contacts\.rpt\d{14}PortableDoc\.pdf)""").Groups(1).Value ' (named file in C#: VB would take File for it)
            Assert.True(File.Exists(Path.Combine(site.Dir, "out", pdfFile)))
            html = Post(page, html, New Dictionary(Of String, String) From {{"TxtTo", "ann@example.com"}, {"TxtFrom", "jdoe@example.com"}, {"txtSubject", "Your report"}, {"Txtbody", "Attached"}, {"BtnEmail", "Send"}}).Content.ReadAsStringAsync().Result
            Assert.Contains("Email Sent Successfully.", html)
            Dim eml = File.ReadAllText(Directory.GetFiles(mail, "*.eml").Single())
            Assert.Contains("To: ann@example.com", eml)
            Assert.Contains("Subject: Your report", eml)
            Assert.Contains(pdfFile, eml)
        Finally
            smtp.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub AnInvoiceIsSignedAndItsSignatureIsShownAgain()
        Sql("DELETE FROM Results_Documents")
        Dim us = HttpUtility.UrlDecode(LogIn())
        Const signature As String = "[{""lx"":20,""ly"":34,""mx"":20,""my"":35}]"
        Assert.Contains("Signature accepted.", PageMethod("SignaturePage.aspx/AddSignature", "{""userString"":""" & us & """,""objectType"":""i"",""objectID"":4711,""contactID"":""5"",""categoryCode"":"""",""signature"":""" & signature.Replace("""", "\""") & """}"))
        Assert.Equal("I4711/InvoiceSignature.bmp", Sql("SELECT Location FROM Results_Documents WHERE InvoiceID = 4711 AND DocumentType = 'SIGNATURE'"))
        Assert.Contains("""d"":""" & signature & """", PageMethod("SignaturePage.aspx/GetSignature", "{""userString"":""" & us & """,""objectType"":""i"",""objectID"":4711}"))
    End Sub

    <Fact>
    Public Sub TheLanvoDorPortalListsAnActivitysDocuments()
        Sql("DELETE FROM Results_Activities", "DELETE FROM Results_Documents", "DELETE FROM Lookup_DocumentTypes", "DELETE FROM Lookup_ActivityTypes",
            "INSERT INTO Lookup_ActivityTypes (Code, IncludeInClientPortal) VALUES ('SURVEY', 'Y')", "INSERT INTO Lookup_DocumentTypes (Code, IncludeInClientPortal) VALUES ('PHOTO', 'Y')",
            "INSERT INTO Results_Activities (ActivityID, ActivityType, Description, StartDate, Private) VALUES (61, 'SURVEY', 'Roof survey', '2026-12-01', 'N')",
            "INSERT INTO Results_Documents (DocumentID, ActivityID, DocumentType, Location, Description, Private) VALUES (1, 61, 'PHOTO', 'A61/front.jpg', 'Front', 'N'), (2, 61, 'PHOTO', 'A61/back.jpg', 'Back', 'N')")
        Dim entry = "PortalEntry.aspx?id=LANVODOR&AcceptsCookies=true"
        Dim page = Post(entry, [Get](entry), New Dictionary(Of String, String) From {{"TXTUSERID", "lv"}, {"TXTPASSWORD", "lvpw"}, {"CmdLogin", "Login"}}).Headers.Location.OriginalString.TrimStart("/"c)
        Dim html = Post(page, [Get](page), New Dictionary(Of String, String) From {{"ctl00$ContentPlaceHolder1$btnSearch", "Search"}}).Content.ReadAsStringAsync().Result
        Assert.Contains("Roof survey", html)
        ' The row double-clicked (selected first) opens its documents.
        html = Post(page, html, New Dictionary(Of String, String) From {{"__EVENTTARGET", "ctl00$ContentPlaceHolder1$RadGrid1"}, {"__EVENTARGUMENT", "RowDblClicked:61"}, {"ctl00$ContentPlaceHolder1$RadGrid1", "0"}}).Content.ReadAsStringAsync().Result
        Assert.Contains(">front.jpg<", html)
        Assert.Contains(">back.jpg<", html)
    End Sub

    <Fact>
    Public Sub APortalContactsDocumentsTabListsThePortalDocuments()
        Sql("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, PortalLoginUserName, PortalLoginPassword) VALUES (5, 'Ann', 'Lee', 'Lee, Ann', 'ann', 'pw')",
            "DELETE FROM PortalDocuments", "INSERT INTO PortalDocuments (DocumentName, DocumentURL, Module) VALUES ('Price list', 'http://example.org/prices.pdf', ''), ('Order form', 'http://example.org/order.pdf', '')")
        Dim entry = "PortalEntry.aspx?id=INFO&AcceptsCookies=true"
        Dim page = Post(entry, [Get](entry), New Dictionary(Of String, String) From {{"TXTUSERID", "ann"}, {"TXTPASSWORD", "pw"}, {"CmdLogin", "Login"}}).Headers.Location.OriginalString.TrimStart("/"c)
        Dim click = Function(h As String, pattern As String) Post(page, h, New Dictionary(Of String, String) From {{"__EVENTTARGET", "ctl00$RadRibbonBar1"},
            {"__EVENTARGUMENT", Regex.Match(WebUtility.HtmlDecode(h), pattern).Groups(1).Value}})
        ' The Documents tab (PORTAL_TAB_SHOW_DOCS), then its button.
        Dim html = click([Get](page), "'(t:\d+)'\);return false;"">Documents<").Content.ReadAsStringAsync().Result
        Dim list = [Get](click(html, "_value:'portal.documents.manage'.*?__doPostBack\('ctl00\$RadRibbonBar1','([^']*)'\)").Headers.Location.OriginalString.TrimStart("/"c))
        Assert.Contains("Price list", list)
        Assert.Contains("Order form", list)
    End Sub

    <Fact>
    Public Sub AnAssociatesLettersOfferTheAssociatesFieldsAsMergeFields()
        Dim fields = [Get]("SWDocumentFields.aspx?TableNumber=31&UserString=" & LogIn())
        Assert.Contains("doSelect('\nSW*31|4|0|0*-First Name (First Name)')", fields)
        Assert.Contains("doSelect('\nSW*31|8|0|0*-Company (Company)')", fields)
    End Sub
End Class
