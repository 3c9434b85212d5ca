Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

' The mobile activity page's jobs that reach outside the activity row: the timer through TSheets, the purchase order status,
' the notification mails. Bo Stone (contact 21) has the activity 7, assigned to ANNL.
Public Class MobileActivityJobsTests
    Implements IClassFixture(Of EventsSite), IDisposable

    Private ReadOnly site As EventsSite
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
    Private ReadOnly us As String

    Public Sub New(site As EventsSite)
        Me.site = site
        SitePagesEventsTests.Sql("DELETE FROM Results_Contacts", "DELETE FROM Results_Activities", "DELETE FROM Results_Projects", "DELETE FROM Results_PurchaseOrders",
            "DELETE FROM SecUsers WHERE UserID <> 'Admin'",
            "INSERT INTO Results_SystemConfiguration (InvPmt_PortalHomePageURL) SELECT '' FROM DUAL WHERE NOT EXISTS (SELECT * FROM Results_SystemConfiguration)",
            "INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, Private) VALUES (21, 'Bo', 'Stone', 'Stone, Bo', 'N')",
            "INSERT INTO SecUsers (UserID, FullName, EmailAddress) VALUES ('ANNL', 'Ann Lee', 'ann@example.org')",
            "INSERT INTO Results_Activities (ActivityID, ActivityType, Description, StartDate, StartDateTime, EndDateTime, DurationTotal, AssignedTo, Private, ContactID, Completed) " &
            "VALUES (7, 'CALL', 'Call Bo', '2026-03-01', '2026-03-01 09:00', '2026-03-01 10:00', 60, 'ANNL', 'N', 21, 'N')")
        ' Logged in through Results.aspx as the seeded ADMIN, as the mobile client is.
        Dim r = client.PostAsync(site.Url & "Results.aspx?Activity=LOGIN", New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"TXTUSERID", "admin"}, {"TXTPASSWORD", "results"}})).Result
        us = Regex.Match(r.Headers.Location.Query, "UserString=([^&]+)").Groups(1).Value
    End Sub

    ' TSheets stays off for the other tests (the token is what enables it).
    Public Sub Dispose() Implements IDisposable.Dispose
        SitePagesEventsTests.Sql("UPDATE Results_SystemConfiguration SET TSheetsToken = NULL", "UPDATE SecUsers SET TSheetsID = NULL")
    End Sub

    Private Function [Call](method As String, args As String) As String
        Return Regex.Unescape(client.PostAsync(site.Url & "Mobile/mActivity.aspx/" & method,
            New StringContent("{""userString"":""" & us & """,""activityID"":7" & args & "}", Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result)
    End Function

    <Fact>
    Public Sub MobileActivityTimerStartsAndStopsItsTSheetsTimesheet()
        Dim l = New TcpListener(IPAddress.Loopback, 0) : l.Start() : Dim port As Integer = DirectCast(l.LocalEndpoint, IPEndPoint).Port : l.Stop()
        Using api = New TSheets.StandIn.TSheetsServer(port)
            ' The INI setting points the site's TSheets client at the stand-in; the stored token and the user's TSheets id enable it.
            Dim ini = site.Dir & "/Results.INI"
            File.WriteAllText(ini, Regex.Replace(File.ReadAllText(ini), vbCrLf & "TSHEETS_BASEURI=.*", "") & vbCrLf & "TSHEETS_BASEURI=" & api.BaseUri & vbCrLf)
            SitePagesEventsTests.Sql($"UPDATE Results_SystemConfiguration SET TSheetsClientID = '{Utility.xx_cryptHigh("client")}', TSheetsToken = '{Utility.xx_cryptHigh("token-1")}'",
                "UPDATE SecUsers SET TSheetsID = 55 WHERE UserID = 'Admin'")
            Const gps As String = ",""accuracy"":""0"",""latitude"":""0"",""longitude"":""0"",""altitude"":""0"""
            Assert.Contains("""StartTime"": ""08:00AM""", [Call]("StartTime", ",""startDateTime"":""03/02/2026 08:00""" & gps))
            ' The timesheet runs on a jobcode made for the activity's contact.
            Dim sheet = api.List("timesheets").Values.Single()
            Dim jobcode = api.List("jobcodes").Values.Single()
            Assert.Equal("Stone, Bo", CType(jobcode("name"), String))
            Assert.Equal(55, CType(sheet("user_id"), Integer))
            Assert.Equal(CType(jobcode("id"), Integer), CType(sheet("jobcode_id"), Integer))
            Assert.Equal(New DateTime(2026, 3, 2, 8, 0, 0), CType(sheet("start"), DateTime))
            Assert.Equal(Of Object)($"{sheet("id")} {jobcode("id")} 2026-03-02 09:00:00",
                SitePagesEventsTests.Scalar("SELECT CONCAT(RA.TSheetsID, ' ', RC.TSheetsID, ' ', RA.EndDateTime) FROM Results_Activities RA JOIN Results_Contacts RC ON RC.ContactID = RA.ContactID WHERE ActivityID = 7"))

            Assert.Contains("""Time"": ""09:15AM""", [Call]("StopTime", ",""endDateTime"":""03/02/2026 09:15""" & gps))
            Assert.Equal(New DateTime(2026, 3, 2, 9, 15, 0), CType(api.List("timesheets")(CType(sheet("id"), Integer))("end"), DateTime))
            Assert.Equal(Of Object)("2026-03-02 09:15:00 2", SitePagesEventsTests.Scalar("SELECT CONCAT(EndDateTime, ' ', ActivityProgress) FROM Results_Activities WHERE ActivityID = 7"))
            ' Stopping clocks the user back in on the default project.
            Assert.Equal("GENERAL", CType(api.List("jobcodes")(CType(api.List("timesheets").Values.Single(Function(t) String.IsNullOrEmpty(CType(t("end"), String)))("jobcode_id"), Integer))("name"), String))
        End Using
    End Sub

    <Fact>
    Public Sub MobileActivityPOStatusReadsTheActivitysPurchaseOrder()
        SitePagesEventsTests.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (22, 'Acme Supply')",
            "INSERT INTO Results_PurchaseOrders (PurchaseOrderID, ContactID, TotalAmount, ExpectedDate, Remarks) VALUES (40, 22, 250, '2026-04-01', 'Ships Friday')",
            "UPDATE Results_Activities SET ConvertedToPOID = 40 WHERE ActivityID = 7")
        Assert.Matches("(?i)<ConvertedToPOID>40</ConvertedToPOID>\s*<VendorName>Acme Supply</VendorName>\s*<PurchaseOrderID>40</PurchaseOrderID>\s*<TotalAmount>250(\.0+)?</TotalAmount>" &
            "\s*<ExpectedDate>04/01/2026</ExpectedDate>\s*<VendorMessage>Ships Friday</VendorMessage>", [Call]("GetPOStatus", ""))
    End Sub

    <Fact>
    Public Sub MobileActivityNotificationsAreMadeForTheAssignedUserAndTheProjectManager()
        SitePagesEventsTests.Sql("INSERT INTO SecUsers (UserID, FullName, EmailAddress) VALUES ('PMGR', 'Pat Moe', 'pat@example.org')",
            "INSERT INTO Results_Projects (Code, ProjectName, AssignedTo) VALUES ('P1', 'Roof', 'PMGR')", "UPDATE Results_Activities SET CategoryCode = 'P1' WHERE ActivityID = 7")
        ' The mail is answered, not sent: the client opens it. Its subject and body are URI-escaped for a mailto: link.
        Dim assigned = [Call]("GetNotifyAssigned", "")
        Assert.Matches("""To"":\[\{[^\]]*""Address"":""ann@example.org""", assigned)
        Assert.Contains("has%20Updated%20a%20Results%20Activity%20that%20was%20assigned%20to%20you", assigned)
        Assert.Contains("Subject%3A%20Call%20Bo", assigned)
        ' The project manager's copy goes to the project's user, from the assigned user.
        Dim pm = [Call]("GetNotifyPM", "")
        Assert.Matches("""To"":\[\{[^\]]*""Address"":""pat@example.org""", pm)
        Assert.Matches("""From"":\{[^}]*""Address"":""ann@example.org""", pm)
    End Sub
End Class
