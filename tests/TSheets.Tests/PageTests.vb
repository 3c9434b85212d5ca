Imports System.IO
Imports System.Text
Imports System.Web
Imports System.Web.SessionState
Imports CommonSystem
Imports Xunit

' A page of the site: it sets up the user from the request and sends an invalid session to Results.aspx.
' ?TimeIn=1 stands for the login page having started the session.
Public Class SecuredPage
    Inherits XForm
    Implements IRequiresSessionState

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If Request.QueryString("TimeIn") IsNot Nothing Then Session("TimeIn") = DateTime.Now.ToString("s")
        Dim sys As clsSystem = Nothing
        Dim thisForm As XForm = Me
        If ResultsCommon.SetSys(thisForm, sys) Then Response.Write("OK " & sys.objSecurity.ProperUserID & " " & sys.objSecurity.UserNbr) Else XRedirect("Results.aspx", False)
    End Sub
    Protected Overrides Sub OnPreRender(e As EventArgs)
    End Sub
End Class

' Geocodes the address in the query through the site's own call, as a record screen's recalculation does.
Public Class GeocodePage
    Implements IHttpHandler

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property
    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim sys = New clsSystem()
        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        Dim q = context.Request.QueryString
        context.Response.Write(String.Join("|", ResultsCommon.GeocodeAddress(sys, q("line1"), "", "", q("city"), "", q("zip"), "UK")))
    End Sub
End Class

' Charges a card the way 020's Events_Payment does: the gateway settings from Results_ERP_Settings, then its
' parameter rows sent through the request template (the page lies in ~/Events, the templates in ~/Scripts/XML).
Public Class ChargePage
    Implements IHttpHandler

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property
    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim sys = New clsSystem()
        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        Dim paymentType As String = ""
        Dim info = ConstantContact.GetQBMSInfo(sys.objCommonDB, paymentType)
        Dim q = context.Request.QueryString
        Dim p = New String(40, 1) {}
        p(8, 1) = q("card") : p(9, 1) = "03" : p(10, 1) = q("year") : p(11, 1) = "0" : p(12, 1) = q("amount") : p(13, 1) = If(q("name"), "Ann Lee")
        p(14, 1) = "2 Mill Rd" : p(15, 1) = "YO1" : p(17, 1) = "767" : p(26, 1) = "0_" & Guid.NewGuid().ToString()
        Dim rs = DirectCast(ConstantContact.QBMS_SendRequest("QBMS_ChargeRequest.txt", p, info).GetElementsByTagName("CustomerCreditCardChargeRs")(0), System.Xml.XmlElement)
        context.Response.Write(rs.GetAttribute("statusCode") & "|" & rs.GetAttribute("statusMessage") & "|" & paymentType)
    End Sub
End Class

' A page with a pinEdit editor in its form; the posted text comes back in the response.
Public Class EditPage
    Inherits System.Web.UI.Page

    Private edit As Solberix.Components.Web.pinEdit.pinEdit
    Private changed As Boolean
    Protected Overrides Sub OnInit(e As EventArgs)
        Dim form = New System.Web.UI.HtmlControls.HtmlForm With {.ID = "form1"}
        Controls.Add(form)
        edit = New Solberix.Components.Web.pinEdit.pinEdit With {.ID = "Edit1"}
        AddHandler edit.Change, Sub(s, a) changed = True
        form.Controls.Add(edit)
        MyBase.OnInit(e)
    End Sub
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e) : If Not IsPostBack Then edit.Text = "<p>Hi</textarea></p>"
    End Sub
    Protected Overrides Sub Render(w As System.Web.UI.HtmlTextWriter)
        If IsPostBack Then w.Write("TEXT=" & edit.Text & " CHANGED=" & changed) Else MyBase.Render(w)
    End Sub
End Class

' The pages' base class and the QuickAdd web service, served by the IIS stand-in's ASP.NET host (stubs/WebHost).
Public Class PageTests
    ' Two free ports for the gateway and geocoding stand-ins, both held while they are picked so they differ.
    Private Shared ReadOnly Ports As Integer() = FreePorts()
    Private Shared ReadOnly QbmsPort As Integer = Ports(0), GeoPort As Integer = Ports(1)
    Private Shared Function FreePorts() As Integer()
        Dim ls = New System.Net.Sockets.TcpListener() {New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0), New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)}
        For Each l In ls : l.Start() : Next
        Dim ports = ls.Select(Function(l) DirectCast(l.LocalEndpoint, System.Net.IPEndPoint).Port).ToArray()
        For Each l In ls : l.Stop() : Next
        Return ports
    End Function

    Private Shared ReadOnly Site As New Lazy(Of AppHost)(
        Function()
            Dim dir = Path.Combine(Path.GetTempPath(), "site-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(Path.Combine(dir, "bin"))
            Directory.CreateDirectory(Path.Combine(dir, "temp"))
            For Each f In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory) : File.Copy(f, Path.Combine(dir, "bin", Path.GetFileName(f))) : Next
            Directory.CreateDirectory(Path.Combine(dir, "editor"))
            For Each f In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "editor")) : File.Copy(f, Path.Combine(dir, "editor", Path.GetFileName(f))) : Next
            Directory.CreateDirectory(Path.Combine(dir, "Scripts", "XML"))
            For Each f In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Scripts", "XML")) : File.Copy(f, Path.Combine(dir, "Scripts", "XML", Path.GetFileName(f))) : Next
            Dim ini = Path.Combine(dir, "Results_R4W.ini")
            File.WriteAllText(ini, "ODBCDSName=Results" & vbCrLf & "ODBCUserID=results" & vbCrLf & "ODBCPassword=results" & vbCrLf)
            File.WriteAllText(Path.Combine(dir, "web.config"), "<?xml version=""1.0""?><configuration><appSettings><add key=""IniFile"" value=""" & ini & """/><add key=""GeocodingUrl"" value=""http://127.0.0.1:" & GeoPort & "/maps/api/geocode/json""/><add key=""QBMSUrl"" value=""http://127.0.0.1:" & QbmsPort & "/j/AppGateway""/></appSettings>" &
                "<system.web><compilation debug=""true""/><httpRuntime requestValidationMode=""2.0""/><pages validateRequest=""false""/><httpHandlers><add verb=""*"" path=""Home.aspx"" type=""SecuredPage, TSheets.Tests""/><add verb=""*"" path=""Geocode.ashx"" type=""GeocodePage, TSheets.Tests""/><add verb=""*"" path=""Edit.aspx"" type=""EditPage, TSheets.Tests""/><add verb=""*"" path=""Charge.ashx"" type=""ChargePage, TSheets.Tests""/></httpHandlers></system.web></configuration>")
            File.WriteAllText(Path.Combine(dir, "ResultsQuickAdd.asmx"), "<%@ WebService Language=""VB"" Class=""ResultsQuickAdd"" %>")
            Return DirectCast(System.Web.Hosting.ApplicationHost.CreateApplicationHost(GetType(AppHost), "/", dir), AppHost)
        End Function)

    Private Shared Function [Get](page As String, query As String) As HostResponse
        Return Site.Value.Process("GET", page, query, New String() {}, New Byte() {}, "127.0.0.1")
    End Function
    Private Shared Function Header(r As HostResponse, name As String) As String
        For i = 0 To r.Headers.Length - 1 Step 2
            If r.Headers(i) = name Then Return r.Headers(i + 1)
        Next
        Return Nothing
    End Function
    Private Shared Function UserString(user As String, pw As String) As String
        Return HttpUtility.UrlEncode(Utility.xx_crypt3(user & ":" & pw & ":" & DateTime.Now.ToString("yyyyMMddHHmm")))
    End Function

    <Fact>
    Public Sub SetSysSetsUpAValidUserAndSendsOthersToResultsAspx()
        SiteTests.Users()
        Dim ok = [Get]("Home.aspx", "TimeIn=1&UserString=" & UserString("JDOE", "SECRET"))
        Assert.Equal("OK JDoe 7", Encoding.UTF8.GetString(ok.Body))

        Dim wrong = [Get]("Home.aspx", "TimeIn=1&UserString=" & UserString("JDOE", "WRONG"))
        Assert.Equal(302, wrong.Status)
        Assert.Contains("Results.aspx?XS1=ErrorMessage--Invalid+UserID", Header(wrong, "Location"))

        Dim noSession = [Get]("Home.aspx", "UserString=" & UserString("JDOE", "SECRET"))
        Assert.Equal(302, noSession.Status)
        Assert.Contains("Results.aspx?XS1=ErrorMessage--You+Have+Been+Timed+Out", Header(noSession, "Location"))

        Dim garbage = [Get]("Home.aspx", "TimeIn=1&UserString=12")
        Assert.Contains("Invalid+Userstring", Header(garbage, "Location"))

        SiteTests.Exec($"UPDATE SecUsers SET Field6 = '{Utility.xx_crypt("SE:CRET")}' WHERE UserID = 'JDoe'") ' a password with a colon in it
        Assert.Equal("OK JDoe 7", Encoding.UTF8.GetString([Get]("Home.aspx", "TimeIn=1&UserString=" & UserString("JDOE", "SE:CRET")).Body))
    End Sub

    Private Shared Function QuickAdd(user As String, pw As String, xml As String, type As Integer) As String
        Dim soap = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            "<AddToResults xmlns=""http://tempuri.org/ElriVia/ResultsQuickAdd""><UserName>" & user & "</UserName><UserPW>" & pw & "</UserPW><MsgXML>" & xml &
            "</MsgXML><iType>" & type & "</iType></AddToResults></soap:Body></soap:Envelope>"
        Dim body = Encoding.UTF8.GetBytes(soap)
        Dim r = Site.Value.Process("POST", "ResultsQuickAdd.asmx", "", New String() {"Content-Type", "text/xml; charset=utf-8", "Content-Length", body.Length.ToString(),
            "SOAPAction", """http://tempuri.org/ElriVia/ResultsQuickAdd/AddToResults"""}, body, "127.0.0.1")
        Return Encoding.UTF8.GetString(r.Body)
    End Function

    <Fact>
    Public Sub QuickAddRefusesBadCredentials()
        SiteTests.Users()
        Dim xml = "<XML><CONTACT><FIRSTNAME>Ann</FIRSTNAME></CONTACT></XML>"
        Assert.Contains("<AddToResultsResult>-1</AddToResultsResult>", QuickAdd(Utility.xx_cryptHigh("JDOE"), Utility.xx_cryptHigh("WRONG"), xml, 2))
    End Sub

    <Fact>
    Public Sub QuickAddCreatesTheContactThatTheAddInSent()
        SiteTests.Users()
        SiteTests.Exec("DELETE FROM Results_Contacts")
        Dim xml = "<XML><ACONTACT><FULLNAME>Ann Lee</FULLNAME><FIRSTNAME>Ann</FIRSTNAME><LASTNAME>Lee</LASTNAME><COMPANYNAME>Lee Ltd</COMPANYNAME><EMAILADDRESS>ann@lee.test</EMAILADDRESS>" &
            "<CONTACTTYPE>CUST</CONTACTTYPE><BUSINESSADDRESS><ADDRLINE1>2 Mill Rd</ADDRLINE1><CITY>York</CITY></BUSINESSADDRESS></ACONTACT></XML>"
        Assert.Contains("<AddToResultsResult>1</AddToResultsResult>", QuickAdd(Utility.xx_cryptHigh("JDOE"), Utility.xx_cryptHigh("SECRET"), xml, 2))
        Dim rows = New CommonDBLayer.Arrayset()
        Assert.True(SiteTests.Db().OpenArraySet("SELECT FirstName, LastName, CompanyName, Email, AddressLine1, City, AssignedTo, DisplayName, CityStateZip, ContactID FROM Results_Contacts", rows))
        Assert.Equal("Ann", DirectCast(rows("FirstName").Value, String))
        Assert.Equal("Lee Ltd", DirectCast(rows("CompanyName").Value, String))
        Assert.Equal("York", DirectCast(rows("City").Value, String))
        Assert.Equal("Jdoe", DirectCast(rows("AssignedTo").Value, String))
        ' The contact rules of the screens ran: display name, city line and a new contact number.
        Assert.Equal("Lee, Ann (Lee Ltd)", DirectCast(rows("DisplayName").Value, String))
        Assert.Equal("York", DirectCast(rows("CityStateZip").Value, String))
        Assert.True(System.Convert.ToInt32(rows("ContactID").Value) > 0)
    End Sub

    <Fact>
    Public Sub QuickAddFilesTheEmailAsAnActivityOfItsSendersContact()
        SiteTests.Users()
        SiteTests.Exec("DELETE FROM Results_Contacts", "DELETE FROM Results_ContactAssociates", "DELETE FROM Results_Activities", "DELETE FROM Lookup_ActivityTypes",
            "INSERT INTO Results_Contacts (ContactID, FirstName, Email) VALUES (41, 'Ann', 'ann@lee.test')",
            "INSERT INTO Lookup_ActivityTypes (Code, DefaultCompleted, DefaultPriority, DefaultDurationTotal, DefaultShowInCalendar) VALUES ('EMAIL_IN', 'Y', 'N', 0, 'N')")
        Dim xml = "<XML><ANEMAIL><BODY>Please ship two.</BODY><SUBJECT>Order 12</SUBJECT><TIME>2026-12-01 10:30:00</TIME><FROM>ann@lee.test</FROM><DOWHAT>EmailInActivity</DOWHAT></ANEMAIL></XML>"
        Assert.Contains("<AddToResultsResult>1</AddToResultsResult>", QuickAdd(Utility.xx_cryptHigh("JDOE"), Utility.xx_cryptHigh("SECRET"), xml, 0))
        Dim rows = New CommonDBLayer.Arrayset()
        Assert.True(SiteTests.Db().OpenArraySet("SELECT ContactID, ActivityType, Description, Notes, AssignedTo, Completed, StartTime FROM Results_Activities", rows))
        Assert.Equal(41, System.Convert.ToInt32(rows("ContactID").Value))
        Assert.Equal("EMAIL_IN|Order 12|Please ship two.|Jdoe|Y|10:30AM", String.Join("|", New String() {"ActivityType", "Description", "Notes", "AssignedTo", "Completed", "StartTime"}.Select(Function(f) DirectCast(rows(f).Value, String))))
    End Sub

    <Fact>
    Public Sub QuickAddFilesTheCalendarItemAsAnActivityAtItsTime()
        SiteTests.Users()
        SiteTests.Exec("DELETE FROM Results_Contacts", "DELETE FROM Results_Activities", "DELETE FROM Lookup_ActivityTypes", "INSERT INTO Results_Contacts (ContactID, FirstName) VALUES (41, 'Ann')",
            "INSERT INTO Lookup_ActivityTypes (Code, Description) VALUES ('MEETING', 'Meeting')")
        Dim xml = "<XML><ACALAPPOINTMENT><SUBJECT>Site visit</SUBJECT><START>2026-12-03 14:00:00</START><CONTACTID>41</CONTACTID><ASSOCIATEID>0</ASSOCIATEID><BODY>Bring plans</BODY><LOCATION>York</LOCATION></ACALAPPOINTMENT></XML>"
        Assert.Contains("<AddToResultsResult>1</AddToResultsResult>", QuickAdd(Utility.xx_cryptHigh("JDOE"), Utility.xx_cryptHigh("SECRET"), xml, 1))
        Dim rows = New CommonDBLayer.Arrayset()
        Assert.True(SiteTests.Db().OpenArraySet("SELECT ContactID, ActivityType, Description, Notes, StartDate, StartTime FROM Results_Activities", rows))
        Assert.Equal(41, System.Convert.ToInt32(rows("ContactID").Value))
        Assert.Equal(New DateTime(2026, 12, 3), System.Convert.ToDateTime(rows("StartDate").Value))
        Assert.Equal("MEETING|Site visit|Location:  York" & vbLf & "Bring plans|02:00PM", String.Join("|", New String() {"ActivityType", "Description", "Notes", "StartTime"}.Select(Function(f) DirectCast(rows(f).Value, String))))
    End Sub

    <Fact>
    Public Sub GeocodeAddressFindsAContactsAddress()
        Using geo = New Geocoding.StandIn.GeocodingServer(GeoPort)
            geo.Add("High St Leeds LS1", 53.7965, -1.5478)
            SiteTests.Exec("DELETE FROM Results_SystemConfiguration", "INSERT INTO Results_SystemConfiguration (GeocodingKey) VALUES ('k1')")
            Assert.Equal("OK|53.7965|-1.5478|", Encoding.UTF8.GetString([Get]("Geocode.ashx", "line1=1+High+St&city=Leeds&zip=LS1").Body))
            Assert.Equal("ZERO_RESULTS|||", Encoding.UTF8.GetString([Get]("Geocode.ashx", "line1=9+Nowhere+Rd&city=York&zip=YO1").Body))
        End Using
    End Sub

    <Fact>
    Public Sub ACardChargeIsApprovedByTheGatewayAndABadCardDeclined()
        SiteTests.Exec("DELETE FROM Results_ERP_Settings", "INSERT INTO Results_ERP_Settings (QBMS_AppID, QBMS_AppLogin, QBMS_ConnectionTicket, QBMS_ProductionYN, CC_PaymentType) VALUES ('1', 'shop.example', 'TKT-1', 'N', 'VISA')")
        Using gateway = New QBMS.StandIn.GatewayServer(QbmsPort, "shop.example", "TKT-1")
            Dim year = (DateTime.Today.Year + 2).ToString()
            Assert.Equal("0|Status OK|VISA", Encoding.UTF8.GetString([Get]("Events/Charge.ashx", "card=4111111111111111&year=" & year & "&amount=25.5").Body))
            Assert.Equal(New String() {"Ann Lee 25.50"}, gateway.Charges)
            Assert.Equal("10401|Request was declined.|VISA", Encoding.UTF8.GetString([Get]("Events/Charge.ashx", "card=4111111111111112&year=" & year & "&amount=25.5").Body))
            Assert.Single(gateway.Charges)
        End Using
    End Sub

    ' A card holder's accented name goes out as UTF-8 with its byte length, and the charge goes through.
    <Fact>
    Public Sub ACardHolderWithAnAccentedNameIsCharged()
        SiteTests.Exec("DELETE FROM Results_ERP_Settings", "INSERT INTO Results_ERP_Settings (QBMS_AppID, QBMS_AppLogin, QBMS_ConnectionTicket, QBMS_ProductionYN, CC_PaymentType) VALUES ('1', 'shop.example', 'TKT-1', 'N', 'VISA')")
        Using gateway = New QBMS.StandIn.GatewayServer(QbmsPort, "shop.example", "TKT-1")
            Dim year = (DateTime.Today.Year + 2).ToString()
            Assert.Equal("0|Status OK|VISA", Encoding.UTF8.GetString([Get]("Events/Charge.ashx", "card=4111111111111111&year=" & year & "&amount=25.5&name=Zo%C3%AB%20Lee").Body))
            Assert.Equal(New String() {"Zo" & ChrW(235) & " Lee 25.50"}, gateway.Charges)
        End Using
    End Sub

    <Fact>
    Public Sub PinEditRoundTripsTheTextThroughItsStateField()
        Dim page = Encoding.UTF8.GetString([Get]("Edit.aspx", "").Body)
        Assert.Contains("<textarea style='visibility:hidden' id='Edit1_data'>&lt;p&gt;Hi###TEXTAREA###&lt;/p&gt;</textarea>", page)
        Assert.Contains("src=""/editor/pinEdit.html?eu=/editor/", page)
        Assert.Contains("name=""__Edit1_State""", page)
        Dim viewState = System.Text.RegularExpressions.Regex.Match(page, "id=""__VIEWSTATE"" value=""([^""]*)""").Groups(1).Value
        Dim body = Encoding.UTF8.GetBytes("__VIEWSTATE=" & HttpUtility.UrlEncode(viewState) & "&__Edit1_State=" & HttpUtility.UrlEncode("<p>Changed</p>"))
        Dim posted = Site.Value.Process("POST", "Edit.aspx", "", New String() {"Content-Type", "application/x-www-form-urlencoded", "Content-Length", body.Length.ToString()}, body, "127.0.0.1")
        Assert.Equal("TEXT=<p>Changed</p> CHANGED=True", Encoding.UTF8.GetString(posted.Body))
    End Sub
End Class
