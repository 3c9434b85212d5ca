Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Xunit

' QuickAdd (036) started as the Outlook add-in starts it: it reads ResultsQuickAdd_<user>.XML beside
' the INI and posts it to the site's ResultsQuickAdd web service. The service here is a listener on
' 127.0.0.1 that records the SOAP call and answers with the count the test gives.
Public Class QuickAddTests
    Private Shared ReadOnly Ns As XNamespace = "http://tempuri.org/ElriVia/ResultsQuickAdd"

    Private Class Service
        Implements IDisposable

        Private ReadOnly listener As New HttpListener()
        Public ReadOnly Url As String
        Public [Call] As XElement

        Public Sub New(answer As Integer)
            Dim probe = New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Url = "http://127.0.0.1:" & port & "/ResultsQuickAdd.asmx"
            listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
            listener.Start()
            listener.BeginGetContext(
                Sub(ar)
                    Dim ctx = listener.EndGetContext(ar)
                    [Call] = XDocument.Load(ctx.Request.InputStream).Descendants(Ns + "AddToResults").Single()
                    Dim reply = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
                        "<AddToResultsResponse xmlns=""" & Ns.NamespaceName & """><AddToResultsResult>" & answer & "</AddToResultsResult><iType>" &
                        CType([Call].Element(Ns + "iType"), String) & "</iType></AddToResultsResponse></soap:Body></soap:Envelope>"
                    Dim bytes = System.Text.Encoding.UTF8.GetBytes(reply)
                    ctx.Response.ContentType = "text/xml; charset=utf-8"
                    ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                    ctx.Response.Close()
                End Sub, Nothing)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            listener.Close()
        End Sub
    End Class

    ' Runs StartUp.Main and closes each dialog it shows, returning "title label | explain label".
    Private Shared Function Run(ParamArray args As String()) As List(Of String)
        Dim shown = New List(Of String)()
        Dim idle As EventHandler =
            Sub(s, e)
                For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToList()
                    shown.Add(f.Controls("lblQuickAdd").Text & " | " & f.Controls("lblExplain").Text)
                    f.Close()
                Next
            End Sub
        AddHandler Application.Idle, idle
        Try
            QuickAdd.StartUp.Main(args)
        Finally
            RemoveHandler Application.Idle, idle
        End Try
        Return shown
    End Function

    Private Shared Function Folder() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "qa" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ' The add-in writes each value on its own line between its tags.
    Private Shared Function Tag(name As String, value As String) As String
        Return "<" & name & ">" & vbCrLf & value & vbCrLf & "</" & name & ">" & vbCrLf
    End Function

    Private Shared Function Args(dir As String, ByRef xml As String) As String
        xml = Path.Combine(dir, "ResultsQuickAdd_JSMITH.XML")
        Return "-INI=" & dir.Replace("/"c, "\"c) & "\results.ini"
    End Function

    <Fact>
    Public Sub SelectedMailIsPostedWithEncodedLoginAndTheFileRemoved()
        Dim dir As String = Folder(), xml As String = Nothing
        Dim ini As String = Args(dir, xml)
        Using service = New Service(1)
            File.WriteAllText(xml, "<XML>" & vbCrLf & Tag("WebService", service.Url) & Tag("DoWhat", "EMailInActivity") &
                "<DMARequest requestID=""551149"" statusCode=""0""> " & vbCrLf & "<AnEMail>" & vbCrLf & Tag("Time", "March 02, 2024 10:15:00") &
                Tag("Subject", "Quote &amp; terms") & Tag("From", "ann@example.com") & Tag("Body", "Hello&#13;&#10;" & vbCrLf & "see &lt;attached&gt;") &
                Tag("DoWhat", "EMailInActivity") & "</AnEMail>" & vbCrLf & "</DMARequest>" & vbCrLf & "</XML>" & vbCrLf)

            Dim shown = Run("/USERID:jsmith", "/PW:Secret1", "/", ini, "-QA=Y")

            Assert.Equal(New String() {"Message successfully added to Results. | "}, shown)
            ' Two digits a character, its code less 27: J = 74 gives 47.
            Assert.Equal("475650465745", CType(service.Call.Element(Ns + "UserName"), String))
            Assert.Equal("56424055425722", CType(service.Call.Element(Ns + "UserPW"), String))
            Assert.Equal("0", CType(service.Call.Element(Ns + "iType"), String))
            Dim mail = service.Call.Element(Ns + "MsgXML").Descendants("ANEMAIL").Single()
            Assert.Equal("Quote & terms", mail.Element("SUBJECT").Value.Trim())
            Assert.Equal("see <attached>", mail.Element("BODY").Value.Trim().Split(ControlChars.Lf).Last())
            Assert.False(File.Exists(xml))
        End Using
    End Sub

    <Fact>
    Public Sub RefusedLoginAndPartialAddGiveTheirMessages()
        Dim dir As String = Folder(), xml As String = Nothing
        Dim ini As String = Args(dir, xml)
        Dim contacts As String = "<XML>" & vbCrLf & Tag("WebService", "{0}") & Tag("DoWhat", "AddContact") &
            "<AContact>" & vbCrLf & Tag("FirstName", "Ann") & "</AContact>" & vbCrLf & "<AContact>" & vbCrLf & Tag("FirstName", "Bob") & "</AContact>" & vbCrLf & "</XML>" & vbCrLf
        Using service = New Service(-1)
            File.WriteAllText(xml, String.Format(contacts, service.Url))
            Dim shown = Run("/USERID:jsmith", "/PW:wrong", "/", ini)
            Assert.Equal("2", CType(service.Call.Element(Ns + "iType"), String))
            Assert.Equal(New String() {"Failed to add selected records to Results. | Invalid login credentials. Check the Quick-Add Configuration screen for valid Login User Name and Password."}, shown)
        End Using
        Using service = New Service(1)
            File.WriteAllText(xml, String.Format(contacts, service.Url))
            Dim shown = Run("/USERID:jsmith", "/PW:x", "/", ini)
            Assert.Single(shown)
            Assert.StartsWith("Successfully added 1 of 2 selected contacts to Results. | Added 1 of 2 selected contacts to Results.", shown(0))
        End Using
    End Sub

    <Fact>
    Public Sub MissingOrCalendarFileGivesItsMessage()
        Dim dir As String = Folder(), xml As String = Nothing
        Dim ini As String = Args(dir, xml)
        Dim missing = Run("/USERID:jsmith", "/PW:x", "/", ini)
        Assert.Single(missing)
        Assert.Contains("The application is unable to read the XML file.", missing(0))
        Assert.Contains("UserID:  JSMITH", missing(0))

        File.WriteAllText(xml, "<XML>" & vbCrLf & Tag("WebService", "http://127.0.0.1:1/ResultsQuickAdd.asmx") & Tag("DoWhat", "AddCalendar") & "</XML>" & vbCrLf)
        Dim calendar = Run("/USERID:jsmith", "/PW:x", "/", ini)
        Assert.Equal(New String() {"Quick-Add for the Web does not support calendar entries. | This functionality is slated for a future release."}, calendar)
        Assert.False(File.Exists(xml))
    End Sub
    <Fact>
    Public Sub ContactsArePostedToTheSitesWebServiceAndAdded()
        ' The site laid out by web/layout on the IIS stand-in (stubs/WebHost), against MariaDB.
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
        Dim site = Folder()
        Process.Start(New ProcessStartInfo("python3", $"""{root}/web/layout"" ""{site}"" --no-build") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd()
        Dim probe = New TcpListener(IPAddress.Loopback, 0) : probe.Start() : Dim port As Integer = DirectCast(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        Dim psi = New ProcessStartInfo("mono", $"""{site}/bin/WebHost.exe"" ""{site}"" {port}") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("PATH") = root & "/stubs:" & Environment.GetEnvironmentVariable("PATH")
        Dim host = Process.Start(psi)
        Try
            host.StandardOutput.ReadLine()
            Dim dir As String = Folder(), xml As String = Nothing
            Dim ini As String = Args(dir, xml)
            xml = Path.Combine(dir, "ResultsQuickAdd_ADMIN.XML")
            Dim contacts = "<XML>" & vbCrLf & Tag("WebService", $"http://127.0.0.1:{port}/ResultsQuickAdd.asmx") & Tag("DoWhat", "AddContact") & "<AContact>" & vbCrLf & Tag("FullName", "Ann Quayle") & Tag("FirstName", "Ann") & Tag("LastName", "Quayle") & Tag("CompanyName", "Acme") &
                "</AContact>" & vbCrLf & "<AContact>" & vbCrLf & Tag("FullName", "Bob Quayle") & Tag("FirstName", "Bob") & Tag("LastName", "Quayle") & Tag("CompanyName", "Acme") & "</AContact>" & vbCrLf & "</XML>" & vbCrLf
            File.WriteAllText(xml, contacts)
            Assert.Equal("Invalid login credentials. Check the Quick-Add Configuration screen for valid Login User Name and Password.", Run("/USERID:admin", "/PW:wrong", "/", ini).Single().Split("|"c)(1).Trim())
            File.WriteAllText(xml, contacts)
            Assert.StartsWith("Successfully added 2 of 2 selected contacts to Results.", Run("/USERID:admin", "/PW:results", "/", ini).Single())
        Finally
            host.Kill()
        End Try
        Using db = New System.Data.Odbc.OdbcConnection("DSN=Results;UID=results;PWD=results")
            db.Open()
            Assert.Equal("Ann,Bob", New System.Data.Odbc.OdbcCommand("SELECT GROUP_CONCAT(FirstName ORDER BY FirstName) FROM Results_Contacts WHERE LastName = 'Quayle'", db).ExecuteScalar())
        End Using
    End Sub
End Class
