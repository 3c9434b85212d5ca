Imports System.Data.Odbc
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Web
Imports Xunit

' The site laid out by web/layout and served by the IIS stand-in (stubs/WebHost) on a free 127.0.0.1 port, against MariaDB.
Public Class Site
    Implements IDisposable

    Public ReadOnly Url As String
    Private ReadOnly host As Process

    Public Sub New()
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
        Dim dir = Path.Combine(Path.GetTempPath(), "site-" & Guid.NewGuid().ToString("N"))
        Run("python3", $"""{root}/web/layout"" ""{dir}"" --no-build", root)
        Dim l = New TcpListener(IPAddress.Loopback, 0) : l.Start() : Dim port As Integer = DirectCast(l.LocalEndpoint, IPEndPoint).Port : l.Stop()
        Dim psi = New ProcessStartInfo("mono", $"""{dir}/bin/WebHost.exe"" ""{dir}"" {port}") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("PATH") = root & "/stubs:" & Environment.GetEnvironmentVariable("PATH")
        host = Process.Start(psi)
        host.StandardOutput.ReadLine() ' "Serving ..."
        Url = $"http://127.0.0.1:{port}/"
    End Sub

    Private Shared Sub Run(file As String, args As String, dir As String)
        Dim p = Process.Start(New ProcessStartInfo(file, args) With {.UseShellExecute = False, .WorkingDirectory = dir, .RedirectStandardOutput = True})
        p.StandardOutput.ReadToEnd() : p.WaitForExit()
        Assert.Equal(0, p.ExitCode)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try : host.Kill() : Catch : End Try
    End Sub
End Class

Public Class SiteTests
    Implements IClassFixture(Of Site)

    Private ReadOnly site As Site
    Private ReadOnly http As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .UseCookies = False}) With {.Timeout = TimeSpan.FromMinutes(3)}

    Public Sub New(site As Site)
        Me.site = site
        ' The user JDOE (password SECRET), as the security tables hold it.
        Dim c = Function(s As String) Utility.xx_crypt(s)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            For Each sql As String In {"DELETE FROM SecUsers", "DELETE FROM SecGroups",
                $"INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " &
                $"VALUES ('JDoe', '{c("7")}', '{c("John")}', '{c("Doe")}', '{c("JDOE")}', '{c("N")}', '{c("SECRET")}', 'Y', '{c("3")}', 'Y', 1, 0, '')"}
                Call New OdbcCommand(sql, db).ExecuteNonQuery()
            Next
        End Using
    End Sub

    Private Function [Get](page As String, Optional cookie As String = Nothing) As HttpResponseMessage
        Dim req = New HttpRequestMessage(HttpMethod.Get, site.Url & page)
        If cookie IsNot Nothing Then req.Headers.Add("Cookie", cookie)
        Return http.SendAsync(req).Result
    End Function

    Private Function Login(user As String, password As String) As HttpResponseMessage
        Return http.PostAsync(site.Url & "Results.aspx?Activity=LOGIN", New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"TXTUSERID", user}, {"TXTPASSWORD", password}})).Result
    End Function

    Private Shared Function Location(r As HttpResponseMessage) As String
        Assert.Equal(HttpStatusCode.Found, r.StatusCode) : Return Uri.UnescapeDataString(r.Headers.Location.OriginalString)
    End Function

    <Fact>
    Public Sub ResultsAspxShowsTheLogin()
        Dim [to] = Location([Get]("Results.aspx"))
        Assert.StartsWith("/Login.aspx?msg=Please enter your UserID/Password.", [to])
        Dim page = [Get]([to].TrimStart("/"c)).Content.ReadAsStringAsync().Result
        Assert.Contains("action=""Results.aspx?Activity=LOGIN""", page)
        Assert.Contains("Please enter your UserID/Password.", page)
        Assert.Contains("name=""TXTPASSWORD""", page)
    End Sub

    <Fact>
    Public Sub AUserLogsInAndIsSentToResultsHome()
        Dim [to] = Location(Login("jdoe", "secret"))
        Assert.StartsWith(site.Url & "/ResultsHome.aspx?UserString=", [to])
        Dim user As String = "", password As String = "", time As String = ""
        Dim userString = HttpUtility.ParseQueryString(New Uri([to]).Query)("UserString")
        Assert.True(SecurityHTML.UnFormatUserString(userString, user, password, time))
        Assert.Equal("JDOE", user)
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefusedWithTheCodesMessage()
        Assert.StartsWith("/Login.aspx?msg=Login Error - Invalid Password, try again!", Location(Login("jdoe", "wrong")))
    End Sub

    <Fact>
    Public Sub AnExpiredSessionGoesBackToTheLogin()
        Dim old = HttpUtility.UrlEncode(Utility.xx_crypt3("JDOE:SECRET:" & DateTime.Now.AddMinutes(-61).ToString("yyyyMMddHHmm")))
        Assert.StartsWith("/Login.aspx?msg=Your session has timed out!", Location([Get]("Results.aspx?TableNumber=64&UserString=" & old)))
    End Sub

    <Fact>
    Public Sub TestForCookiesRedirectsBackWithAcceptsCookies()
        ' PortalEntry (002) sets TestCookie and sends its own full address along.
        Dim back = site.Url & "PortalEntry.aspx?id=info"
        Assert.Equal(back & "&AcceptsCookies=true", Location([Get]("TestForCookies.aspx?redirect=" & HttpUtility.UrlEncode(back), "TestCookie=ok")))
        Assert.Equal(back & "&AcceptsCookies=false", Location([Get]("TestForCookies.aspx?redirect=" & HttpUtility.UrlEncode(back))))
    End Sub

    <Fact>
    Public Sub AScreenWizardRecordScreenOpensForARecordAndSavesAnEdit()
        ' Screen 640 (db/schema.sql, 056 section) and a contact to open on it.
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
        Dim schema = File.ReadAllText(Path.Combine(root, "db/schema.sql"))
        Dim section = schema.Substring(schema.IndexOf("-- 056_ASP (Results.aspx?TableNumber=640")).Split({vbLf & vbLf}, StringSplitOptions.None)(0)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            For Each sql As String In section.Split(ControlChars.Lf)
                If sql.Length > 0 AndAlso Not sql.StartsWith("--") Then Call New OdbcCommand(sql, db).ExecuteNonQuery()
            Next
            ' ADMIN, whom clsSecurity.ValidUser lets into the contacts center (node 1020).
            Call New OdbcCommand($"INSERT INTO SecUsers (UserID, Field1, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) VALUES ('Admin', '{Utility.xx_crypt("8")}', '{Utility.xx_crypt("ADMIN")}', '{Utility.xx_crypt("N")}', '{Utility.xx_crypt("SECRET")}', 'Y', '{Utility.xx_crypt("3")}', 'Y', 1, 0, '')", db).ExecuteNonQuery()
            Call New OdbcCommand("DELETE FROM Results_Contacts WHERE ContactID = 7001", db).ExecuteNonQuery()
            Call New OdbcCommand("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, CompanyName) VALUES (7001, 'Ann', 'Lee', 'Acme')", db).ExecuteNonQuery()
        End Using
        Dim login = Me.Login("admin", "secret")
        Dim cookie = String.Join("; ", login.Headers.GetValues("Set-Cookie")).Split(";"c)(0)
        Dim userString = Uri.EscapeDataString(HttpUtility.ParseQueryString(New Uri(Location(login)).Query)("UserString"))
        ' The contacts center starts the session's page list, then its record link opens the screen.
        [Get]("RENVAREL_Contacts.aspx?UserString=" & userString, cookie)
        Dim page = [Get]("Results.aspx?TableNumber=640&WhereClause=(Results_Contacts.ContactID=7001)&UserString=" & userString & "&ActType=Edit&FormOnly=Y", cookie).Content.ReadAsStringAsync().Result
        Assert.Contains("value = ""Acme""", page)
        Dim action = HttpUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Match(page, "<form id=SWMain [^>]*action=""([^""]*)""").Groups(1).Value)
        Assert.Contains("SysRowID=7001&Activity=EDIT", action)
        ' Save, as the toolbar's onSave submits the form.
        Dim save = New HttpRequestMessage(HttpMethod.Post, action) With {.Content = New FormUrlEncodedContent(New Dictionary(Of String, String) From {
            {"Tab", "1"}, {"UDFTab", "1"}, {"AutoPostBack", "N"}, {"AutoPostBackCol_ID", "0"}, {"SW1", "Ann"}, {"SW2", "Lee"}, {"SW3", "Globex"}, {"SW4", ""}, {"SW5", ""}})}
        save.Headers.Add("Cookie", cookie)
        Assert.Equal(HttpStatusCode.OK, http.SendAsync(save).Result.StatusCode)
        Using db = New OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Dim r = New OdbcCommand("SELECT CompanyName, UpdatedBy FROM Results_Contacts WHERE ContactID = 7001", db).ExecuteReader()
            Assert.True(r.Read())
            Assert.Equal("Globex", r.GetString(0))
            Assert.Equal("Admin", r.GetString(1))
        End Using
    End Sub
End Class
