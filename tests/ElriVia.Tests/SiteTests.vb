Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Web.SessionState
Imports CommonDBLayer
Imports Xunit

' The login page's part that the tests need: it starts the session (TimeIn), as Results.aspx does after a login.
Public Class StartSession
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Session("TimeIn") = DateTime.Now.ToString("s")
    End Sub
End Class

' 030's pages and web service that join the site, served by the IIS stand-in's ASP.NET host (stubs/WebHost)
' from their markup, with the site's MariaDB database.
Public Class SiteTests
    Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "elrivia-" & Guid.NewGuid().ToString("N"))

    Shared ReadOnly Sql As New SqlServerStandIn.TdsServer(0)

    Shared ReadOnly Site As New Lazy(Of AppHost)(
        Function()
            ' Mono's page compiler runs vbnc for the VB markup: stubs/vbnc hands it to the SDK's vbc.
            Dim stubs = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs"))
            Environment.SetEnvironmentVariable("PATH", stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
            Directory.CreateDirectory(Path.Combine(Dir, "bin"))
            Directory.CreateDirectory(Path.Combine(Dir, "temp"))   ' the error log
            For Each f As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
                File.Copy(f, Path.Combine(If(f.EndsWith(".aspx") OrElse f.EndsWith(".asmx"), Dir, Path.Combine(Dir, "bin")), Path.GetFileName(f)))
            Next
            Dim ini = Path.Combine(Dir, "Results.ini")
            File.WriteAllText(ini, "ODBCDSName=Results" & vbCrLf & "ODBCUserID=results" & vbCrLf & "ODBCPassword=results" & vbCrLf & "CFG_CALDEFINCR=30" & vbCrLf &
                "ODBCSQLServerName=127.0.0.1," & Sql.Port & vbCrLf & "ODBCSQLServerDB=results" & vbCrLf)   ' the web service's SqlClient
            File.WriteAllText(Path.Combine(Dir, "web.config"), "<?xml version=""1.0""?><configuration><appSettings><add key=""IniFile"" value=""" & ini & """/></appSettings>" &
                "<system.web><compilation debug=""true""/><httpRuntime requestValidationMode=""2.0""/><pages validateRequest=""false""/>" &
                "<httpHandlers><add verb=""*"" path=""Start.ashx"" type=""StartSession, ElriVia.Tests""/></httpHandlers></system.web></configuration>")
            Return DirectCast(System.Web.Hosting.ApplicationHost.CreateApplicationHost(GetType(AppHost), "/", Dir), AppHost)
        End Function)

    Shared cookie As String = ""

    Private Shared Function Send(verb As String, page As String, query As String, body As Byte(), ParamArray headers As String()) As HostResponse
        Dim h = headers.Concat({"Cookie", cookie}).ToArray()
        Dim r = Site.Value.Process(verb, page, query, h, body, "127.0.0.1")
        For i As Integer = 0 To r.Headers.Length - 1 Step 2
            If r.Headers(i) = "Set-Cookie" AndAlso r.Headers(i + 1).StartsWith("ASP.NET_SessionId") Then cookie = r.Headers(i + 1).Split(";"c)(0)
        Next
        Return r
    End Function

    Private Shared Function [Get](page As String, query As String) As String
        Return Encoding.UTF8.GetString(Send("GET", page, query, New Byte() {}).Body)
    End Function

    Friend Shared Function Attr(tag As String, name As String) As String
        Return Regex.Match(tag, "\b" & name & "=""([^""]*)""").Groups(1).Value
    End Function

    ' Posts the page's form back as a browser does: its hidden and text inputs, each list's selected (else first) option, and the given fields.
    Private Shared Function Post(page As String, query As String, html As String, ParamArray fields As String()) As String
        Dim form = New System.Collections.Generic.Dictionary(Of String, String)()
        For Each m As Match In Regex.Matches(html, "<input[^>]*>")
            If Attr(m.Value, "type") = "hidden" OrElse Attr(m.Value, "type") = "text" Then form(Attr(m.Value, "name")) = HttpUtility.HtmlDecode(Attr(m.Value, "value"))
        Next
        For Each m As Match In Regex.Matches(html, "<select[^>]*>.*?</select>", RegexOptions.Singleline)
            Dim o = Regex.Matches(m.Value, "<option[^>]*>").Cast(Of Match)().Select(Function(x) x.Value).ToList()
            If o.Count > 0 Then form(Attr(m.Value, "name")) = Attr(If(o.FirstOrDefault(Function(x) x.Contains("selected")), o(0)), "value")
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2 : form(fields(i)) = fields(i + 1) : Next
        Dim body = Encoding.UTF8.GetBytes(String.Join("&", form.Select(Function(f) f.Key & "=" & HttpUtility.UrlEncode(f.Value))))
        Return Encoding.UTF8.GetString(Send("POST", page, query, body, "Content-Type", "application/x-www-form-urlencoded", "Content-Length", body.Length.ToString()).Body)
    End Function

    Private Shared Function Db() As clsCommonDBLayer
        Dim layer = New clsCommonDBLayer With {.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork, .ODBCDSName = "Results", .ODBCUserID = "results", .ODBCPassword = "results"}   ' (named db in C#: VB would take it for the function)
        layer.DefNullString = "" : layer.DefNullNumeric = 0
        Return layer
    End Function

    Private Shared Sub Exec(ParamArray sql As String())
        Dim db = SiteTests.Db()
        For Each s As String In sql : Assert.True(db.ExecuteSQL(s), s) : Next
    End Sub

    ' A user JDOE (number 7, password SECRET), as the security tables hold them.
    Private Shared Sub Users()
        Dim c = Function(s As String) Utility.xx_crypt(s)
        Exec("DELETE FROM SecUsers",
            $"INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, IncludeInLookupList) VALUES " &
            $"('JDoe', '{c("7")}', '{c("John")}', '{c("Doe")}', '{c("JDOE")}', '{c("N")}', '{c("SECRET")}', 'Y', '{c("3")}', 'Y', 1, 0, 'Y')")
    End Sub

    Private Shared Function LoggedIn() As String
        Users()
        [Get]("Start.ashx", "")
        Return "UserString=" & HttpUtility.UrlEncode(Utility.xx_crypt3("JDOE:SECRET:" & DateTime.Now.ToString("yyyyMMddHHmm")))
    End Function

    <Fact>
    Public Sub CalendarShowsTheUsersActivitiesOfTheDayInThePlanner()
        Dim user = LoggedIn()
        Dim today = DateTime.Today.ToString("yyyy-MM-dd")
        Exec("DELETE FROM Results_Activities",   ' The time of day is stored as its own text (varchar(8)), as 034's mapping declares it.
            "INSERT INTO Results_Activities (ActivityID, Description, StartDate, EndDate, StartTime, DurationTotal, AssignedTo, ShowInCalendar, Completed) VALUES " &
            $"(501, 'Call the bank & Tom', '{today}', '{today}', '09:00 AM', 60, 'JDoe', 'Y', 'N')")
        Dim html = [Get]("Calendar.aspx", user)
        Assert.Contains("function PE(", html)                           ' 008's client script
        Assert.Contains("PE(ResultsWebPlannermyplanner,", html)          ' the activity as a planner event
        Assert.Contains("Call the bank", html)
        Assert.Contains("id=""IR6C0""", html)                           ' at 09:00, the 7th half hour of the day from 06:00
        Assert.Contains("ActivityID=501&amp;PrivateContact=", html)      ' the caption links to its activity, and an "&" shows as written
        Assert.Contains(">Call the bank &amp; Tom<\/a>", html)
        Assert.Contains("Hint"">Call the bank &amp; Tom</DIV>", html)
    End Sub

    ' A link back from a pop-up form carries its flag (CIP) into the calendar's first request.
    <Fact>
    Public Sub CalendarOpenedWithThePopUpFlagStillSetShowsTheUsersActivities()
        Dim user = LoggedIn()
        Dim today = DateTime.Today.ToString("yyyy-MM-dd")
        Exec("DELETE FROM Results_Activities", "INSERT INTO Results_Activities (ActivityID, Description, StartDate, EndDate, StartTime, DurationTotal, AssignedTo, ShowInCalendar, Completed) VALUES " &
            $"(502, 'Visit the site', '{today}', '{today}', '10:00 AM', 30, 'JDoe', 'Y', 'N')")
        Assert.Contains("Visit the site", [Get]("Calendar.aspx", user & "&XS1=CIP--True"))
    End Sub

    ' The activity type CALL with its defaults, and no activities.
    Shared ReadOnly CallType As String() = {"DELETE FROM Results_Activities", "DELETE FROM Lookup_ActivityTypes",
        "INSERT INTO Lookup_ActivityTypes (Code, Description, DefaultCompleted, DefaultPriority, DefaultStartTimeCode, DefaultStartTime, DefaultDurationTotal, DefaultBillQuantity, DefaultBillUnitPrice, DefaultColorInCalendar, DocumentID, EventID) " &
        "VALUES ('CALL', 'Phone call', 'Y', 'N', 'F', '08:00AM', 15, 0, 0, 0, 0, 0)"}

    <Fact>
    Public Sub TimesheetShowsTheHoursOfThePeriodByDayAndSavesHoursTypedIntoADay()
        Dim user = LoggedIn()
        Dim today = DateTime.Today.ToString("yyyy-MM-dd")
        Exec(CallType.Concat({"INSERT INTO Results_Activities (ActivityID, Description, StartDate, ActivityType, ContactID, CategoryCode, ProductCode, DurationTotal, AssignedTo, Completed) VALUES " &
            $"(601, 'Call the bank', '{today}', 'CALL', 5, 'PRJ1', 'P1', 90, 'JDoe', 'Y')"}).ToArray())
        Dim html = Post("Timesheet.aspx", user, [Get]("Timesheet.aspx", user), "btnInitialize", "Load")
        Assert.Contains("TOTALS", html)
        Assert.Contains("PRJ1", html)
        Assert.Contains(DateTime.Today.DayOfWeek.ToString().Substring(0, 3) & "<br>" & DateTime.Today.Month & "/" & DateTime.Today.Day, html)
        Assert.Contains(">1.50<", html)                                  ' 90 minutes, in today's column
        ' Hours typed into the footer's day column are saved as a new activity of that day.
        Dim name = Function(id As String) Regex.Match(html, "name=""([^""]*\$" & id & ")""").Groups(1).Value
        html = Post("Timesheet.aspx", user, html, name("ftrtxtbDay" & CInt(DateTime.Today.DayOfWeek)), "2", name("ftrtxtbActivityType"), "CALL", name("ftrbtnSave"), "Save")
        Dim ds = New System.Data.DataSet()
        Assert.True(Db().OpenDataSet("SELECT DurationTotal, StartDate FROM Results_Activities WHERE ActivityID <> 601 AND AssignedTo = 'JDoe' AND ActivityType = 'CALL'", ds, "a"))
        Assert.Equal(120.0, Convert.ToDouble(ds.Tables(0).Rows(0)(0)))
        Assert.Equal(DateTime.Today, Convert.ToDateTime(ds.Tables(0).Rows(0)(1)).Date)
    End Sub

    <Fact>
    Public Sub TimesheetsOnlyCompletedAndExcludePrivateBoxesFilterTheirOwnRows()
        Dim user = LoggedIn()
        Dim today = DateTime.Today.ToString("yyyy-MM-dd")
        Exec(CallType.Concat({"INSERT INTO Results_Activities (ActivityID, Description, StartDate, ActivityType, CategoryCode, DurationTotal, AssignedTo, Completed, Private) VALUES " &
            $"(601, 'a', '{today}', 'CALL', 'PRJ1', 60, 'JDoe', 'N', 'N'), (602, 'b', '{today}', 'CALL', 'PRJ2', 60, 'JDoe', 'Y', 'Y')"}).ToArray())
        Dim html = Post("Timesheet.aspx", user, [Get]("Timesheet.aspx", user), "chkbExclPending", "on", "btnInitialize", "Load")   ' Only completed
        Assert.DoesNotContain("PRJ1", html)
        Assert.Contains("PRJ2", html)
        html = Post("Timesheet.aspx", user, [Get]("Timesheet.aspx", user), "chkbExclPrivate", "on", "btnInitialize", "Load")   ' Exclude private
        Assert.Contains("PRJ1", html)
        Assert.DoesNotContain("PRJ2", html)
    End Sub

    <Fact>
    Public Sub TimesheetSavesTheHoursTypedIntoEachDayOfTheWeek()
        Dim user = LoggedIn()
        Exec(CallType)
        Dim html = Post("Timesheet.aspx", user, [Get]("Timesheet.aspx", user), "btnInitialize", "Load")
        Dim name = Function(id As String) Regex.Match(html, "name=""([^""]*\$" & id & ")""").Groups(1).Value
        Post("Timesheet.aspx", user, html, name("ftrtxtbDay1"), "2", name("ftrtxtbDay2"), "3.5", name("ftrtxtbDay3"), "1", name("ftrtxtbActivityType"), "CALL", name("ftrbtnSave"), "Save")
        Dim ds = New System.Data.DataSet()   ' Mon 2, Tue 3.5, Wed 1 hours (DAYOFWEEK: Sunday is 1)
        Assert.True(Db().OpenDataSet("SELECT GROUP_CONCAT(CONCAT(DurationTotal / 60, '@', DAYOFWEEK(StartDate)) ORDER BY StartDate) FROM Results_Activities WHERE AssignedTo = 'JDoe'", ds, "a"))
        Assert.Equal("2@2,3.5@3,1@4", ds.Tables(0).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub TimesheetsEditedRowSavesTheHoursTypedIntoItsDays()
        Dim user = LoggedIn()
        Dim today = DateTime.Today.ToString("yyyy-MM-dd")
        Exec(CallType.Concat({"INSERT INTO Results_Activities (ActivityID, Description, StartDate, ActivityType, ContactID, CategoryCode, ProductCode, DurationTotal, AssignedTo, Completed) VALUES " &
            $"(601, 'Call the bank', '{today}', 'CALL', 5, 'PRJ1', 'P1', 90, 'JDoe', 'Y')"}).ToArray())
        Dim html = Post("Timesheet.aspx", user, [Get]("Timesheet.aspx", user), "btnInitialize", "Load")
        Dim link = Function(text As String) Regex.Matches(html, "__doPostBack\(&#39;([^&]*)&#39;,&#39;&#39;\)"">" & text & "<").Cast(Of Match)().Last().Groups(1).Value
        html = Post("Timesheet.aspx", user, html, "__EVENTTARGET", link("Edit"))      ' the project's row
        Dim day = Regex.Match(html, "name=""([^""]*\$edtxtbDay" & CInt(DateTime.Today.DayOfWeek) & ")""").Groups(1).Value
        html = Post("Timesheet.aspx", user, html, day, "2", "__EVENTTARGET", link("Save"))
        Assert.Contains("Activities added:", html)
        Dim ds = New System.Data.DataSet()
        Assert.True(Db().OpenDataSet("SELECT DurationTotal, StartDate, CategoryCode FROM Results_Activities WHERE ActivityID <> 601 AND AssignedTo = 'JDoe'", ds, "a"))
        Assert.Equal(120.0, Convert.ToDouble(ds.Tables(0).Rows(0)(0)))
        Assert.Equal(DateTime.Today, Convert.ToDateTime(ds.Tables(0).Rows(0)(1)).Date)
        Assert.Equal("PRJ1", ds.Tables(0).Rows(0)(2))
    End Sub

    Private Shared Function Soap(method As String, args As String) As String
        Dim envelope = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            "<" & method & " xmlns=""http://tempuri.org/ElriVia/ResultsContacts"">" & args & "</" & method & "></soap:Body></soap:Envelope>"   ' (named soap in C#: VB would take it for the function)
        Dim body = Encoding.UTF8.GetBytes(envelope)
        Return Encoding.UTF8.GetString(Send("POST", "ResultsIntegration.asmx", "", body, "Content-Type", "text/xml; charset=utf-8",
            "Content-Length", body.Length.ToString(), "SOAPAction", """http://tempuri.org/ElriVia/ResultsContacts/" & method & """").Body)
    End Function

    <Fact>
    Public Sub ResultsIntegrationRefusesAWrongPasswordListsFromTheDatabaseAndSavesPushedActivities()
        Users()
        Dim xml = "<MsgXML><NewDataSet><Table><ACTIVITYTYPE>CALL</ACTIVITYTYPE><CONTACTID>5</CONTACTID></Table></NewDataSet></MsgXML>"
        Assert.Contains("<PushNewActivitiesResult>-2</PushNewActivitiesResult>", Soap("PushNewActivities", "<UserName>JDOE</UserName><UserPW>WRONG</UserPW><iType>2</iType>" & xml))
        Exec(CallType)
        Dim push = "<MsgXML><NewDataSet><Table><ACTIVITYTYPE>CALL</ACTIVITYTYPE><CONTACTID>5</CONTACTID><ASSIGNEDTO>JDoe</ASSIGNEDTO><STARTDATE>2026-12-01</STARTDATE>" &
            "<DESCRIPTION>Called back</DESCRIPTION></Table></NewDataSet></MsgXML>"
        Assert.Contains("<PushNewActivitiesResult>1</PushNewActivitiesResult>", Soap("PushNewActivities", "<UserName>JDOE</UserName><UserPW>SECRET</UserPW><iType>2</iType>" & push))
        Dim ds = New System.Data.DataSet()
        Assert.True(Db().OpenDataSet("SELECT Description, StartDate FROM Results_Activities WHERE ContactID = 5 AND AssignedTo = 'JDoe' AND ActivityType = 'CALL'", ds, "a"))
        Assert.Equal("Called back", ds.Tables(0).Rows(0)(0))
        Assert.Equal(New DateTime(2026, 12, 1), Convert.ToDateTime(ds.Tables(0).Rows(0)(1)).Date)
        ' The lookup lists come from the database's stored procedures.
        Assert.Contains("<Code>CALL</Code><Description>Phone call</Description>", Soap("ShowActivityTypes", "<UserName>JDOE</UserName><UserPW>SECRET</UserPW><iType>2</iType>"))
        Exec("DELETE FROM Results_Contacts", "DELETE FROM Results_ContactCategories", "INSERT INTO Results_ContactCategories (ContactID, CategoryCode) VALUES (5, 'CLIENTS')",
            "INSERT INTO Results_Contacts (ContactID, DisplayName, ContactType, AssignedTo) VALUES (5, 'First Bank', 'CUSTOMER', 'JDoe'), (6, 'Supplies Inc', 'VENDOR', 'JDoe')")
        Dim contacts = Soap("PullResultsContacts", "<UserName>JDOE</UserName><UserPW>SECRET</UserPW><ContactType>ALL</ContactType><AssignedUser>ALL</AssignedUser>" &
            "<SalesRep>ALL</SalesRep><GroupCode>CLIENTS</GroupCode><ProjectCode>ALL</ProjectCode><iAssociates>1</iAssociates><iType>2</iType>")
        Assert.Contains("<DisplayName>First Bank</DisplayName>", contacts)
        Assert.DoesNotContain("Supplies Inc", contacts)
        Assert.Contains("<PushNewContactsResult>-1</PushNewContactsResult>", Soap("PushNewContacts", "<UserName>JDOE</UserName><UserPW>WRONG</UserPW><iType>2</iType>" & xml))
        Assert.Contains("<PushNewContactsResult>0</PushNewContactsResult>", Soap("PushNewContacts", "<UserName>JDOE</UserName><UserPW>SECRET</UserPW><iType>2</iType>" & xml))
        ' The user's activities, as pulled by an outside program.
        Dim pulled = Soap("PullResultsActivities", "<UserName>JDOE</UserName><UserPW>SECRET</UserPW><iType>2</iType>")
        Assert.Contains("<Description>Called back</Description>", pulled)
        Assert.Contains("<ActivityType>CALL</ActivityType>", pulled)
    End Sub

    <Fact>
    Public Sub RapidCompleteMarksAPendingActivityCompleted()
        Dim user = LoggedIn()
        Exec(CallType.Concat({"INSERT INTO Results_Activities (ActivityID, Description, ActivityType, AssignedTo, Completed, BillableActivity) VALUES (701, 'Call back', 'CALL', 'JDoe', 'N', 'N')"}).ToArray())
        Dim html = [Get]("RapidComplete.aspx", user & "&ActivityID=701&Completed=Y&Billable=N")
        Assert.Contains("The status of Activity ID 701 has <br> been changed to Completed.", html)
        Dim ds = New System.Data.DataSet()
        Assert.True(Db().OpenDataSet("SELECT Completed FROM Results_Activities WHERE ActivityID = 701", ds, "a"))
        Assert.Equal("Y", ds.Tables(0).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub RapidCompleteKeepsTheBillingFormWhenTheBilledHoursAreMissing()
        Dim user = LoggedIn()
        Exec(CallType.Concat({"INSERT INTO Results_Activities (ActivityID, Description, ActivityType, AssignedTo, Completed, BillableActivity) VALUES (702, 'Call back', 'CALL', 'JDoe', 'N', 'Y')"}).ToArray())
        Dim query = user & "&ActivityID=702&Completed=Y&Billable=Y"
        Dim html = Post("RapidComplete.aspx", query, [Get]("RapidComplete.aspx", query), "chkbBillable", "on", "txtbBilledHours", "", "txtbBillCode", "ACME", "btnSave", "Confirm")
        Assert.Contains("Please enter billable hours.", html)
        Dim ds = New System.Data.DataSet()
        Assert.True(Db().OpenDataSet("SELECT Completed FROM Results_Activities WHERE ActivityID = 702", ds, "a"))
        Assert.Equal("N", ds.Tables(0).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub ViewEmailShowsAMessageFromTheUsersPop3MailboxAndTellsAWrongPassword()
        Dim user = LoggedIn()
        Dim box = Path.Combine(Dir, "mailbox")
        Directory.CreateDirectory(box)
        File.WriteAllText(Path.Combine(box, "1.eml"), "From: Ann Lee <ann@lee.example>" & vbCrLf & "To: jdoe@results.example" & vbCrLf & "Cc: bob@lee.example" & vbCrLf & "Subject: Order 42" & vbCrLf &
            "Date: Tue, 1 Dec 2026 10:00:00 +0000" & vbCrLf & vbCrLf & "Please ship order 42." & vbCrLf)
        Dim pop = New Pop3Server(box, 0, "jdoe", "mailpw")
        Try
            Dim view = Function(pw As String)
                           Exec($"UPDATE SecUsers SET EmailServer = '127.0.0.1:{pop.Port}', EmailType = 'POP3', EmailUser = '{Utility.xx_crypt("jdoe")}', EmailPassword = '{Utility.xx_crypt(pw)}'")
                           Return HttpUtility.HtmlDecode([Get]("ViewEmail.aspx", user & "&MsgID=1"))
                       End Function
            Dim html = view("mailpw")
            Assert.Contains("ann@lee.example", html)
            Assert.Contains("bob@lee.example", html)
            Assert.Contains("Order 42", html)
            Assert.Contains("Please ship order 42.", html)
            Assert.Contains("Message not found: Unable to connect to POP3 mail server", view("wrong"))
        Finally
            pop.Stop()
        End Try
    End Sub

    ' Letter 1 on contacts: "Dear <DisplayName>, thank you.", with the contacts 5 (row 15) and 6; the user may mail merge.
    Private Shared Function Letter() As String
        Dim user = LoggedIn()
        Dim c = Function(v As String) Utility.xx_crypt(v)
        Exec("DELETE FROM SecAccess", "DELETE FROM SecGroupUsers", "DELETE FROM swletters", "DELETE FROM Results_Contacts", "DELETE FROM RefParent WHERE Tab_LinkID = 64", "DELETE FROM RefColumn WHERE Tab_LinkID = 64",
            $"INSERT INTO SecGroupUsers (Field1, Field2) VALUES ('{c("3")}', '{c("7")}')",
            $"INSERT INTO SecAccess (Field1, Field2, Field3) VALUES ('{c("361")}', '{c("3")}', '{c("N")}')",   ' the mail merge node
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (64, 'Results_Contacts', 'Contacts')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName, SLabel, Description, CType, Reference, QBField) VALUES (64, 5, 'DisplayName', 'Display Name', 'Display Name', 'S', 'N', 'N')",
            "INSERT INTO swletters (letterid, tab_linkid, document) VALUES (1, 64, 'Dear <span>SW*64|5|0|0*</span>, thank you.')",
            "INSERT INTO Results_Contacts (RowID, ContactID, DisplayName) VALUES (15, 5, 'First Bank'), (16, 6, 'Supplies Inc')")
        Return user & "&LetterID=1&TableNumber=64&Action=PRINT&XS1=" & HttpUtility.UrlEncode("LettersWhereClause--Results_Contacts.ContactID=5")
    End Function

    <Fact>
    Public Sub SWPreviewMergesTheLetterWithTheFilteredRecord()
        Dim html = [Get]("SWPreview.aspx", Letter())
        Assert.Contains("Dear First Bank, thank you.", html)
        Assert.DoesNotContain("Supplies Inc", html)
    End Sub

    <Fact>
    Public Sub SWPreviewsPrintLogsTheLetterAsAnActivityOfTheRecordsContactAndReturnsToTheLetters()
        Dim query = Letter() & "&SysRowID=15"
        Dim c = Function(v As String) Utility.xx_crypt(v)
        Exec(CallType.Select(Function(q) q.Replace("'CALL', 'Phone call'", "'DOC_LTR_OUT', 'Letter sent'")).Concat({"DELETE FROM SecNodes",
            $"INSERT INTO SecNodes (Field1, Field3) VALUES ('{c("120")}', '{c("&Add an Appointment")}')",   ' the node that adding a letter's activity asks for
            $"INSERT INTO SecAccess (Field1, Field2, Field3) VALUES ('{c("120")}', '{c("3")}', '{c("N")}')"}).ToArray())
        Dim html = Post("SWPreview.aspx", query, [Get]("SWPreview.aspx", query), "cbAddActivity", "on", "print", "Print")
        Assert.Matches("href=""[^""]*/SWLetters.aspx\?TableNumber=64&SysRowID=15&UserString=[A-Z0-9]+&Return=Y""", html)   ' back to the letters
        Dim ds = New System.Data.DataSet()
        Assert.True(Db().OpenDataSet("SELECT ActivityType, Notes FROM Results_Activities WHERE ContactID = 5", ds, "a"))
        Assert.Equal("DOC_LTR_OUT", ds.Tables(0).Rows(0)(0))
        Assert.Contains("Dear First Bank, thank you.", ds.Tables(0).Rows(0)(1).ToString())   ' the merged letter
    End Sub

    <Fact>
    Public Sub SWPreviewsPrintTellsThatNoActivityWasLoggedForARecordWithoutAContact()
        Dim query = Letter() & "&SysRowID=99"   ' no contact has this row
        Dim html = Post("SWPreview.aspx", query, [Get]("SWPreview.aspx", query), "cbAddActivity", "on", "print", "Print")
        Assert.Contains("alert('No contact is assigned!');", html)
    End Sub
End Class

' The laid-out site (web/layout), for 030's pages that the *_ASP parts' pages open.
Public Class LaidOutSiteTests
    Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "elrivia-site-" & Guid.NewGuid().ToString("N"))

    Shared ReadOnly Site As New Lazy(Of AppHost)(
        Function()
            Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
            Environment.SetEnvironmentVariable("PATH", root & "/stubs:" & Environment.GetEnvironmentVariable("PATH"))
            Dim p = System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo("python3", $"""{root}/web/layout"" ""{Dir}"" --no-build") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            p.StandardOutput.ReadToEnd() : p.WaitForExit()
            File.WriteAllText(Path.Combine(Dir, "session.aspx"), "<%@ Page Language=""C#"" %><% Session[""LoggedIn""] = ""true""; Session[""TimeIn""] = DateTime.Now; %>")
            Return DirectCast(System.Web.Hosting.ApplicationHost.CreateApplicationHost(GetType(AppHost), "/", Dir), AppHost)
        End Function)

    Private cookie As String = ""

    Private Function Send(verb As String, page As String, query As String, Optional body As String = "") As HostResponse
        Dim b = Encoding.UTF8.GetBytes(body)
        Dim r = Site.Value.Process(verb, page, query, {"Cookie", cookie, "Content-Type", "application/x-www-form-urlencoded", "Content-Length", b.Length.ToString()}, b, "127.0.0.1")
        For i As Integer = 0 To r.Headers.Length - 1 Step 2
            If r.Headers(i) = "Set-Cookie" AndAlso r.Headers(i + 1).StartsWith("ASP.NET_SessionId") Then cookie = r.Headers(i + 1).Split(";"c)(0)
        Next
        Return r
    End Function

    <Fact>
    Public Sub SWPreviewFillsTheContactsDisplayNameFromTheShippedMergeFields()
        Dim db = New clsCommonDBLayer With {.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork, .ODBCDSName = "Results", .ODBCUserID = "results", .ODBCPassword = "results"}
        For Each s As String In {"DELETE FROM RefProperties", "DELETE FROM swletters", "DELETE FROM Results_Contacts", "DELETE FROM SecUsers",   ' table 64's RefParent/RefColumn rows as db/schema.sql ships them
            "INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " &
            "VALUES ('Admin', '26', '4277868287', '4277868287', '4245545055', '55', '59466062536160', 'Y', '26', 'Y', 1, 0, '')",   ' ADMIN, password RESULTS
            "INSERT INTO swletters (letterid, tab_linkid, document) VALUES (1, 64, 'Dear <span>SW*64|5|0|0*</span>,')", "INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (5, 'First Bank'), (6, 'Supplies Inc')"}
            Assert.True(db.ExecuteSQL(s), s)
        Next
        Send("GET", "session.aspx", "")
        Dim preview = Function(id As String) Encoding.UTF8.GetString(Send("GET", "SWPreview.aspx", "LetterID=1&TableNumber=64&Action=PRINT&UserString=" & HttpUtility.UrlEncode(Utility.xx_crypt3("ADMIN:RESULTS:" & DateTime.Now.ToString("yyyyMMddHHmm"))) &
            "&XS1=" & HttpUtility.UrlEncode("LettersWhereClause--Results_Contacts.ContactID=" & id)).Body)   ' the preview shows the filter's first record
        Assert.Contains("Dear First Bank,", preview("5"))
        Assert.Contains("Dear Supplies Inc,", preview("6"))
    End Sub

    <Fact>
    Public Sub TheLettersGridsPrintOpensThePreviewMergedWithTheFilteredRecord()
        Dim db = New clsCommonDBLayer With {.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork, .ODBCDSName = "Results", .ODBCUserID = "results", .ODBCPassword = "results"}
        For Each s As String In {"DELETE FROM SecUsers", "DELETE FROM swletters", "DELETE FROM Results_Contacts", "DELETE FROM RefParent WHERE Tab_LinkID = 27", "DELETE FROM RefColumn WHERE Tab_LinkID = 27",
            "DELETE FROM RefProperties", "INSERT INTO RefProperties (Flags, RedForRequired) VALUES ('DPS', 'N')",   ' the letters list reads DPSCode only under this flag
            "INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " &
            "VALUES ('Admin', '26', '4277868287', '4277868287', '4245545055', '55', '59466062536160', 'Y', '26', 'Y', 1, 0, '')",   ' ADMIN, password RESULTS
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (27, 'Results_Contacts', 'Contacts')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName, SLabel, Description, CType, Reference, QBField) VALUES (27, 5, 'DisplayName', 'Display Name', 'Display Name', 'S', 'N', 'N')",
            "INSERT INTO swletters (letterid, tab_linkid, lettername, letterfilename, private, template, document) VALUES (1, 27, 'Thanks', '', 0, 0, 'Dear <span>SW*27|5|0|0*</span>, thank you.')",
            "INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (5, 'First Bank'), (6, 'Supplies Inc')"}
            Assert.True(db.ExecuteSQL(s), s)
        Next
        Send("GET", "session.aspx", "")
        ' The contacts grid's mail merge opens the letters with its filter as an XSession parameter.
        Dim query = "TableNumber=64&UserString=" & HttpUtility.UrlEncode(Utility.xx_crypt3("ADMIN:RESULTS:" & DateTime.Now.ToString("yyyyMMddHHmm"))) &
            "&XS1=" & HttpUtility.UrlEncode("LettersWhereClause--Results_Contacts.ContactID=5")
        Dim html = Encoding.UTF8.GetString(Send("GET", "SWLetters.aspx", query).Body)
        Dim print = Regex.Match(html, "name=""([^""]*ibPrint)""").Groups(1).Value
        Assert.NotEqual("", print)
        Dim form = Regex.Matches(html, "<input type=""hidden""[^>]*>").Cast(Of Match)().   ' the view state and the XSession fields
            Select(Function(m) SiteTests.Attr(m.Value, "name") & "=" & HttpUtility.UrlEncode(HttpUtility.HtmlDecode(SiteTests.Attr(m.Value, "value"))))
        Dim r = Send("POST", "SWLetters.aspx", query, String.Join("&", form) & "&" & print & ".x=3&" & print & ".y=3")
        Dim [to] = r.Headers.Select(Function(h, i) If(h = "Location", r.Headers(i + 1), Nothing)).First(Function(h) h IsNot Nothing)
        html = Encoding.UTF8.GetString(Send("GET", "SWPreview.aspx", [to].Substring([to].IndexOf("?"c) + 1)).Body)
        Assert.Contains("Dear First Bank, thank you.", html)
        Assert.DoesNotContain("Supplies Inc", html)
    End Sub
End Class
