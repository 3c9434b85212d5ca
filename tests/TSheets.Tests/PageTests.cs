using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.SessionState;
using CommonSystem;
using Xunit;

// A page of the site: it sets up the user from the request and sends an invalid session to Results.aspx.
// ?TimeIn=1 stands for the login page having started the session.
public class SecuredPage : XForm, IRequiresSessionState
{
    protected override void OnLoad(EventArgs e)
    {
        base.OnLoad(e);
        if (Request.QueryString["TimeIn"] != null) Session["TimeIn"] = DateTime.Now.ToString("s");
        clsSystem sys = null;
        XForm me = this;
        if (ResultsCommon.SetSys(ref me, ref sys)) Response.Write("OK " + sys.objSecurity.ProperUserID + " " + sys.objSecurity.UserNbr);
        else XRedirect("Results.aspx", false);
    }
    protected override void OnPreRender(EventArgs e) { }
}

// Geocodes the address in the query through the site's own call, as a record screen's recalculation does.
public class GeocodePage : IHttpHandler
{
    public bool IsReusable => false;
    public void ProcessRequest(HttpContext context)
    {
        var sys = new clsSystem();
        ResultsCommon.SetCommonDBConnection(ref sys, ref sys.objCommonDB, ref sys.objRefCommonDB, false);
        var q = context.Request.QueryString;
        context.Response.Write(string.Join("|", ResultsCommon.GeocodeAddress(ref sys, q["line1"], "", "", q["city"], "", q["zip"], "UK")));
    }
}

// Charges a card the way 020's Events_Payment does: the gateway settings from Results_ERP_Settings, then its
// parameter rows sent through the request template (the page lies in ~/Events, the templates in ~/Scripts/XML).
public class ChargePage : IHttpHandler
{
    public bool IsReusable => false;
    public void ProcessRequest(HttpContext context)
    {
        var sys = new clsSystem();
        ResultsCommon.SetCommonDBConnection(ref sys, ref sys.objCommonDB, ref sys.objRefCommonDB, false);
        string paymentType = "";
        var info = ConstantContact.GetQBMSInfo(sys.objCommonDB, ref paymentType);
        var q = context.Request.QueryString;
        var p = new string[41, 2];
        p[8, 1] = q["card"]; p[9, 1] = "03"; p[10, 1] = q["year"]; p[11, 1] = "0"; p[12, 1] = q["amount"]; p[13, 1] = "Ann Lee";
        p[14, 1] = "2 Mill Rd"; p[15, 1] = "YO1"; p[17, 1] = "767"; p[26, 1] = "0_" + Guid.NewGuid();
        var rs = (System.Xml.XmlElement)ConstantContact.QBMS_SendRequest("QBMS_ChargeRequest.txt", p, info).GetElementsByTagName("CustomerCreditCardChargeRs")[0];
        context.Response.Write(rs.GetAttribute("statusCode") + "|" + rs.GetAttribute("statusMessage") + "|" + paymentType);
    }
}

// A page with a pinEdit editor in its form; the posted text comes back in the response.
public class EditPage : System.Web.UI.Page
{
    Solberix.Components.Web.pinEdit.pinEdit edit;
    bool changed;
    protected override void OnInit(EventArgs e)
    {
        var form = new System.Web.UI.HtmlControls.HtmlForm { ID = "form1" };
        Controls.Add(form);
        edit = new Solberix.Components.Web.pinEdit.pinEdit { ID = "Edit1" };
        edit.Change += (s, a) => changed = true;
        form.Controls.Add(edit);
        base.OnInit(e);
    }
    protected override void OnLoad(EventArgs e) { base.OnLoad(e); if (!IsPostBack) edit.Text = "<p>Hi</textarea></p>"; }
    protected override void Render(System.Web.UI.HtmlTextWriter w) { if (IsPostBack) w.Write("TEXT=" + edit.Text + " CHANGED=" + changed); else base.Render(w); }
}

// The pages' base class and the QuickAdd web service, served by the IIS stand-in's ASP.NET host (stubs/WebHost).
public class PageTests
{
    // Two free ports for the gateway and geocoding stand-ins, both held while they are picked so they differ.
    static readonly int[] Ports = FreePorts();
    static readonly int QbmsPort = Ports[0], GeoPort = Ports[1];
    static int[] FreePorts()
    {
        var ls = new[] { new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0), new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0) };
        foreach (var l in ls) l.Start();
        var ports = ls.Select(l => ((System.Net.IPEndPoint)l.LocalEndpoint).Port).ToArray();
        foreach (var l in ls) l.Stop();
        return ports;
    }

    static readonly Lazy<AppHost> Site = new Lazy<AppHost>(() =>
    {
        var dir = Path.Combine(Path.GetTempPath(), "site-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(Path.Combine(dir, "bin"));
        Directory.CreateDirectory(Path.Combine(dir, "temp"));
        foreach (var f in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)) File.Copy(f, Path.Combine(dir, "bin", Path.GetFileName(f)));
        Directory.CreateDirectory(Path.Combine(dir, "editor"));
        foreach (var f in Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "editor"))) File.Copy(f, Path.Combine(dir, "editor", Path.GetFileName(f)));
        Directory.CreateDirectory(Path.Combine(dir, "Scripts", "XML"));
        foreach (var f in Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Scripts", "XML"))) File.Copy(f, Path.Combine(dir, "Scripts", "XML", Path.GetFileName(f)));
        var ini = Path.Combine(dir, "Results_R4W.ini");
        File.WriteAllText(ini, "ODBCDSName=Results\r\nODBCUserID=results\r\nODBCPassword=results\r\n");
        File.WriteAllText(Path.Combine(dir, "web.config"), "<?xml version=\"1.0\"?><configuration><appSettings><add key=\"IniFile\" value=\"" + ini + "\"/><add key=\"GeocodingUrl\" value=\"http://127.0.0.1:" + GeoPort + "/maps/api/geocode/json\"/><add key=\"QBMSUrl\" value=\"http://127.0.0.1:" + QbmsPort + "/j/AppGateway\"/></appSettings>" +
            "<system.web><compilation debug=\"true\"/><httpRuntime requestValidationMode=\"2.0\"/><pages validateRequest=\"false\"/><httpHandlers><add verb=\"*\" path=\"Home.aspx\" type=\"SecuredPage, TSheets.Tests\"/><add verb=\"*\" path=\"Geocode.ashx\" type=\"GeocodePage, TSheets.Tests\"/><add verb=\"*\" path=\"Edit.aspx\" type=\"EditPage, TSheets.Tests\"/><add verb=\"*\" path=\"Charge.ashx\" type=\"ChargePage, TSheets.Tests\"/></httpHandlers></system.web></configuration>");
        File.WriteAllText(Path.Combine(dir, "ResultsQuickAdd.asmx"), "<%@ WebService Language=\"VB\" Class=\"ResultsQuickAdd\" %>");
        return (AppHost)System.Web.Hosting.ApplicationHost.CreateApplicationHost(typeof(AppHost), "/", dir);
    });

    static HostResponse Get(string page, string query) => Site.Value.Process("GET", page, query, new string[0], new byte[0], "127.0.0.1");
    static string Header(HostResponse r, string name) { for (int i = 0; i < r.Headers.Length; i += 2) if (r.Headers[i] == name) return r.Headers[i + 1]; return null; }
    static string UserString(string user, string pw) => HttpUtility.UrlEncode(Utility.xx_crypt3(user + ":" + pw + ":" + DateTime.Now.ToString("yyyyMMddHHmm")));

    [Fact]
    public void SetSysSetsUpAValidUserAndSendsOthersToResultsAspx()
    {
        SiteTests.Users();
        var ok = Get("Home.aspx", "TimeIn=1&UserString=" + UserString("JDOE", "SECRET"));
        Assert.Equal("OK JDoe 7", Encoding.UTF8.GetString(ok.Body));

        var wrong = Get("Home.aspx", "TimeIn=1&UserString=" + UserString("JDOE", "WRONG"));
        Assert.Equal(302, wrong.Status);
        Assert.Contains("Results.aspx?XS1=ErrorMessage--Invalid+UserID", Header(wrong, "Location"));

        var noSession = Get("Home.aspx", "UserString=" + UserString("JDOE", "SECRET"));
        Assert.Equal(302, noSession.Status);
        Assert.Contains("Results.aspx?XS1=ErrorMessage--You+Have+Been+Timed+Out", Header(noSession, "Location"));

        var garbage = Get("Home.aspx", "TimeIn=1&UserString=12");
        Assert.Contains("Invalid+Userstring", Header(garbage, "Location"));
    }

    static string QuickAdd(string user, string pw, string xml, int type)
    {
        var soap = "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>" +
            "<AddToResults xmlns=\"http://tempuri.org/ElriVia/ResultsQuickAdd\"><UserName>" + user + "</UserName><UserPW>" + pw + "</UserPW><MsgXML>" + xml +
            "</MsgXML><iType>" + type + "</iType></AddToResults></soap:Body></soap:Envelope>";
        var body = Encoding.UTF8.GetBytes(soap);
        var r = Site.Value.Process("POST", "ResultsQuickAdd.asmx", "", new[] { "Content-Type", "text/xml; charset=utf-8", "Content-Length", body.Length.ToString(),
            "SOAPAction", "\"http://tempuri.org/ElriVia/ResultsQuickAdd/AddToResults\"" }, body, "127.0.0.1");
        return Encoding.UTF8.GetString(r.Body);
    }

    [Fact]
    public void QuickAddRefusesBadCredentials()
    {
        SiteTests.Users();
        var xml = "<XML><CONTACT><FIRSTNAME>Ann</FIRSTNAME></CONTACT></XML>";
        Assert.Contains("<AddToResultsResult>-1</AddToResultsResult>", QuickAdd(Utility.xx_cryptHigh("JDOE"), Utility.xx_cryptHigh("WRONG"), xml, 2));
    }

    [Fact]
    public void QuickAddCreatesTheContactThatTheAddInSent()
    {
        SiteTests.Users();
        SiteTests.Exec("DELETE FROM Results_Contacts");
        var xml = "<XML><ACONTACT><FULLNAME>Ann Lee</FULLNAME><FIRSTNAME>Ann</FIRSTNAME><LASTNAME>Lee</LASTNAME><COMPANYNAME>Lee Ltd</COMPANYNAME><EMAILADDRESS>ann@lee.test</EMAILADDRESS>" +
            "<CONTACTTYPE>CUST</CONTACTTYPE><BUSINESSADDRESS><ADDRLINE1>2 Mill Rd</ADDRLINE1><CITY>York</CITY></BUSINESSADDRESS></ACONTACT></XML>";
        Assert.Contains("<AddToResultsResult>1</AddToResultsResult>", QuickAdd(Utility.xx_cryptHigh("JDOE"), Utility.xx_cryptHigh("SECRET"), xml, 2));
        var rows = new CommonDBLayer.Arrayset();
        Assert.True(SiteTests.Db().OpenArraySet("SELECT FirstName, LastName, CompanyName, Email, AddressLine1, City, AssignedTo, DisplayName, CityStateZip, ContactID FROM Results_Contacts", ref rows));
        Assert.Equal("Ann", (string)rows["FirstName"].get_Value());
        Assert.Equal("Lee Ltd", (string)rows["CompanyName"].get_Value());
        Assert.Equal("York", (string)rows["City"].get_Value());
        Assert.Equal("Jdoe", (string)rows["AssignedTo"].get_Value());
        // The contact rules of the screens ran: display name, city line and a new contact number.
        Assert.Equal("Lee, Ann (Lee Ltd)", (string)rows["DisplayName"].get_Value());
        Assert.Equal("York", (string)rows["CityStateZip"].get_Value());
        Assert.True(System.Convert.ToInt32(rows["ContactID"].get_Value()) > 0);
    }

    [Fact]
    public void QuickAddFilesTheEmailAsAnActivityOfItsSendersContact()
    {
        SiteTests.Users();
        SiteTests.Exec("DELETE FROM Results_Contacts", "DELETE FROM Results_ContactAssociates", "DELETE FROM Results_Activities", "DELETE FROM Lookup_ActivityTypes",
            "INSERT INTO Results_Contacts (ContactID, FirstName, Email) VALUES (41, 'Ann', 'ann@lee.test')",
            "INSERT INTO Lookup_ActivityTypes (Code, DefaultCompleted, DefaultPriority, DefaultDurationTotal, DefaultShowInCalendar) VALUES ('EMAIL_IN', 'Y', 'N', 0, 'N')");
        var xml = "<XML><ANEMAIL><BODY>Please ship two.</BODY><SUBJECT>Order 12</SUBJECT><TIME>2026-12-01 10:30:00</TIME><FROM>ann@lee.test</FROM><DOWHAT>EmailInActivity</DOWHAT></ANEMAIL></XML>";
        Assert.Contains("<AddToResultsResult>1</AddToResultsResult>", QuickAdd(Utility.xx_cryptHigh("JDOE"), Utility.xx_cryptHigh("SECRET"), xml, 0));
        var rows = new CommonDBLayer.Arrayset();
        Assert.True(SiteTests.Db().OpenArraySet("SELECT ContactID, ActivityType, Description, Notes, AssignedTo, Completed, StartTime FROM Results_Activities", ref rows));
        Assert.Equal(41, System.Convert.ToInt32(rows["ContactID"].get_Value()));
        Assert.Equal("EMAIL_IN|Order 12|Please ship two.|Jdoe|Y|10:30AM", string.Join("|", new[] { "ActivityType", "Description", "Notes", "AssignedTo", "Completed", "StartTime" }.Select(f => (string)rows[f].get_Value())));
    }

    [Fact]
    public void QuickAddFilesTheCalendarItemAsAnActivityAtItsTime()
    {
        SiteTests.Users();
        SiteTests.Exec("DELETE FROM Results_Contacts", "DELETE FROM Results_Activities", "DELETE FROM Lookup_ActivityTypes", "INSERT INTO Results_Contacts (ContactID, FirstName) VALUES (41, 'Ann')",
            "INSERT INTO Lookup_ActivityTypes (Code, Description) VALUES ('MEETING', 'Meeting')");
        var xml = "<XML><ACALAPPOINTMENT><SUBJECT>Site visit</SUBJECT><START>2026-12-03 14:00:00</START><CONTACTID>41</CONTACTID><ASSOCIATEID>0</ASSOCIATEID><BODY>Bring plans</BODY><LOCATION>York</LOCATION></ACALAPPOINTMENT></XML>";
        Assert.Contains("<AddToResultsResult>1</AddToResultsResult>", QuickAdd(Utility.xx_cryptHigh("JDOE"), Utility.xx_cryptHigh("SECRET"), xml, 1));
        var rows = new CommonDBLayer.Arrayset();
        Assert.True(SiteTests.Db().OpenArraySet("SELECT ContactID, ActivityType, Description, Notes, StartDate, StartTime FROM Results_Activities", ref rows));
        Assert.Equal(41, System.Convert.ToInt32(rows["ContactID"].get_Value()));
        Assert.Equal(new DateTime(2026, 12, 3), System.Convert.ToDateTime(rows["StartDate"].get_Value()));
        Assert.Equal("MEETING|Site visit|Location:  York\nBring plans|02:00PM", string.Join("|", new[] { "ActivityType", "Description", "Notes", "StartTime" }.Select(f => (string)rows[f].get_Value())));
    }

    [Fact]
    public void GeocodeAddressFindsAContactsAddress()
    {
        using (var geo = new Geocoding.StandIn.GeocodingServer(GeoPort))
        {
            geo.Add("High St Leeds LS1", 53.7965, -1.5478);
            SiteTests.Exec("DELETE FROM Results_SystemConfiguration", "INSERT INTO Results_SystemConfiguration (GeocodingKey) VALUES ('k1')");
            Assert.Equal("OK|53.7965|-1.5478|", Encoding.UTF8.GetString(Get("Geocode.ashx", "line1=1+High+St&city=Leeds&zip=LS1").Body));
            Assert.Equal("ZERO_RESULTS|||", Encoding.UTF8.GetString(Get("Geocode.ashx", "line1=9+Nowhere+Rd&city=York&zip=YO1").Body));
        }
    }

    [Fact]
    public void ACardChargeIsApprovedByTheGatewayAndABadCardDeclined()
    {
        SiteTests.Exec("DELETE FROM Results_ERP_Settings", "INSERT INTO Results_ERP_Settings (QBMS_AppID, QBMS_AppLogin, QBMS_ConnectionTicket, QBMS_ProductionYN, CC_PaymentType) VALUES ('1', 'shop.example', 'TKT-1', 'N', 'VISA')");
        using (var gateway = new QBMS.StandIn.GatewayServer(QbmsPort, "shop.example", "TKT-1"))
        {
            var year = (DateTime.Today.Year + 2).ToString();
            Assert.Equal("0|Status OK|VISA", Encoding.UTF8.GetString(Get("Events/Charge.ashx", "card=4111111111111111&year=" + year + "&amount=25.5").Body));
            Assert.Equal(new[] { "Ann Lee 25.50" }, gateway.Charges);
            Assert.Equal("10401|Request was declined.|VISA", Encoding.UTF8.GetString(Get("Events/Charge.ashx", "card=4111111111111112&year=" + year + "&amount=25.5").Body));
            Assert.Single(gateway.Charges);
        }
    }

    [Fact]
    public void PinEditRoundTripsTheTextThroughItsStateField()
    {
        var page = Encoding.UTF8.GetString(Get("Edit.aspx", "").Body);
        Assert.Contains("<textarea style='visibility:hidden' id='Edit1_data'>&lt;p&gt;Hi###TEXTAREA###&lt;/p&gt;</textarea>", page);
        Assert.Contains("src=\"/editor/pinEdit.html?eu=/editor/", page);
        Assert.Contains("name=\"__Edit1_State\"", page);
        var viewState = System.Text.RegularExpressions.Regex.Match(page, "id=\"__VIEWSTATE\" value=\"([^\"]*)\"").Groups[1].Value;
        var body = Encoding.UTF8.GetBytes("__VIEWSTATE=" + HttpUtility.UrlEncode(viewState) + "&__Edit1_State=" + HttpUtility.UrlEncode("<p>Changed</p>"));
        var posted = Site.Value.Process("POST", "Edit.aspx", "", new[] { "Content-Type", "application/x-www-form-urlencoded", "Content-Length", body.Length.ToString() }, body, "127.0.0.1");
        Assert.Equal("TEXT=<p>Changed</p> CHANGED=True", Encoding.UTF8.GetString(posted.Body));
    }
}
