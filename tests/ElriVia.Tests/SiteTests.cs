using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.SessionState;
using CommonDBLayer;
using Xunit;

// The login page's part that the tests need: it starts the session (TimeIn), as Results.aspx does after a login.
public class StartSession : IHttpHandler, IRequiresSessionState
{
    public bool IsReusable => false;
    public void ProcessRequest(HttpContext context) { context.Session["TimeIn"] = DateTime.Now.ToString("s"); }
}

// 030's pages and web service that join the site, served by the IIS stand-in's ASP.NET host (stubs/WebHost)
// from their markup, with the site's MariaDB database.
public class SiteTests
{
    static readonly string Dir = Path.Combine(Path.GetTempPath(), "elrivia-" + Guid.NewGuid().ToString("N"));

    static readonly SqlServerStandIn.TdsServer Sql = new SqlServerStandIn.TdsServer(0);

    static readonly Lazy<AppHost> Site = new Lazy<AppHost>(() =>
    {
        // Mono's page compiler runs vbnc for the VB markup: stubs/vbnc hands it to the SDK's vbc.
        var stubs = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs"));
        Environment.SetEnvironmentVariable("PATH", stubs + ":" + Environment.GetEnvironmentVariable("PATH"));
        Directory.CreateDirectory(Path.Combine(Dir, "bin"));
        Directory.CreateDirectory(Path.Combine(Dir, "temp"));   // the error log
        foreach (var f in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory))
            File.Copy(f, Path.Combine(f.EndsWith(".aspx") || f.EndsWith(".asmx") ? Dir : Path.Combine(Dir, "bin"), Path.GetFileName(f)));
        var ini = Path.Combine(Dir, "Results.ini");
        File.WriteAllText(ini, "ODBCDSName=Results\r\nODBCUserID=results\r\nODBCPassword=results\r\nCFG_CALDEFINCR=30\r\n" +
            "ODBCSQLServerName=127.0.0.1," + Sql.Port + "\r\nODBCSQLServerDB=results\r\n");   // the web service's SqlClient
        File.WriteAllText(Path.Combine(Dir, "web.config"), "<?xml version=\"1.0\"?><configuration><appSettings><add key=\"IniFile\" value=\"" + ini + "\"/></appSettings>" +
            "<system.web><compilation debug=\"true\"/><httpRuntime requestValidationMode=\"2.0\"/><pages validateRequest=\"false\"/>" +
            "<httpHandlers><add verb=\"*\" path=\"Start.ashx\" type=\"StartSession, ElriVia.Tests\"/></httpHandlers></system.web></configuration>");
        return (AppHost)System.Web.Hosting.ApplicationHost.CreateApplicationHost(typeof(AppHost), "/", Dir);
    });

    static string cookie = "";

    static HostResponse Send(string verb, string page, string query, byte[] body, params string[] headers)
    {
        var h = headers.Concat(new[] { "Cookie", cookie }).ToArray();
        var r = Site.Value.Process(verb, page, query, h, body, "127.0.0.1");
        for (int i = 0; i < r.Headers.Length; i += 2)
            if (r.Headers[i] == "Set-Cookie" && r.Headers[i + 1].StartsWith("ASP.NET_SessionId")) cookie = r.Headers[i + 1].Split(';')[0];
        return r;
    }

    static string Get(string page, string query) => Encoding.UTF8.GetString(Send("GET", page, query, new byte[0]).Body);

    internal static string Attr(string tag, string name) => Regex.Match(tag, "\\b" + name + "=\"([^\"]*)\"").Groups[1].Value;

    // Posts the page's form back as a browser does: its hidden and text inputs, each list's selected (else first) option, and the given fields.
    static string Post(string page, string query, string html, params string[] fields)
    {
        var form = new System.Collections.Generic.Dictionary<string, string>();
        foreach (Match m in Regex.Matches(html, "<input[^>]*>"))
            if (Attr(m.Value, "type") == "hidden" || Attr(m.Value, "type") == "text") form[Attr(m.Value, "name")] = HttpUtility.HtmlDecode(Attr(m.Value, "value"));
        foreach (Match m in Regex.Matches(html, "<select[^>]*>.*?</select>", RegexOptions.Singleline))
        {
            var o = Regex.Matches(m.Value, "<option[^>]*>").Cast<Match>().Select(x => x.Value).ToList();
            if (o.Count > 0) form[Attr(m.Value, "name")] = Attr(o.FirstOrDefault(x => x.Contains("selected")) ?? o[0], "value");
        }
        for (int i = 0; i < fields.Length; i += 2) form[fields[i]] = fields[i + 1];
        var body = Encoding.UTF8.GetBytes(string.Join("&", form.Select(f => f.Key + "=" + HttpUtility.UrlEncode(f.Value))));
        return Encoding.UTF8.GetString(Send("POST", page, query, body, "Content-Type", "application/x-www-form-urlencoded", "Content-Length", body.Length.ToString()).Body);
    }

    static clsCommonDBLayer Db()
    {
        var db = new clsCommonDBLayer { ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork, ODBCDSName = "Results", ODBCUserID = "results", ODBCPassword = "results" };
        db.DefNullString = ""; db.DefNullNumeric = 0;
        return db;
    }

    static void Exec(params string[] sql)
    {
        var db = Db();
        foreach (var s in sql) Assert.True(db.ExecuteSQL(s), s);
    }

    // A user JDOE (number 7, password SECRET), as the security tables hold them.
    static void Users()
    {
        string c(string s) => Utility.xx_crypt(s);
        Exec("DELETE FROM SecUsers",
            $"INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, IncludeInLookupList) VALUES " +
            $"('JDoe', '{c("7")}', '{c("John")}', '{c("Doe")}', '{c("JDOE")}', '{c("N")}', '{c("SECRET")}', 'Y', '{c("3")}', 'Y', 1, 0, 'Y')");
    }

    static string LoggedIn()
    {
        Users();
        Get("Start.ashx", "");
        return "UserString=" + HttpUtility.UrlEncode(Utility.xx_crypt3("JDOE:SECRET:" + DateTime.Now.ToString("yyyyMMddHHmm")));
    }

    [Fact]
    public void CalendarShowsTheUsersActivitiesOfTheDayInThePlanner()
    {
        var user = LoggedIn();
        var today = DateTime.Today.ToString("yyyy-MM-dd");
        Exec("DELETE FROM Results_Activities",
            // The time of day is stored as its own text (varchar(8)), as 034's mapping declares it.
            "INSERT INTO Results_Activities (ActivityID, Description, StartDate, EndDate, StartTime, DurationTotal, AssignedTo, ShowInCalendar, Completed) VALUES " +
            $"(501, 'Call the bank', '{today}', '{today}', '09:00 AM', 60, 'JDoe', 'Y', 'N')");
        var html = Get("Calendar.aspx", user);
        Assert.Contains("function PE(", html);                           // 008's client script
        Assert.Contains("PE(ResultsWebPlannermyplanner,", html);          // the activity as a planner event
        Assert.Contains("Call the bank", html);
        Assert.Contains("id=\"IR6C0\"", html);                           // at 09:00, the 7th half hour of the day from 06:00
    }

    // The activity type CALL with its defaults, and no activities.
    static readonly string[] CallType = { "DELETE FROM Results_Activities", "DELETE FROM Lookup_ActivityTypes",
        "INSERT INTO Lookup_ActivityTypes (Code, Description, DefaultCompleted, DefaultPriority, DefaultStartTimeCode, DefaultStartTime, DefaultDurationTotal, DefaultBillQuantity, DefaultBillUnitPrice, DefaultColorInCalendar, DocumentID, EventID) " +
        "VALUES ('CALL', 'Phone call', 'Y', 'N', 'F', '08:00AM', 15, 0, 0, 0, 0, 0)" };

    [Fact]
    public void TimesheetShowsTheHoursOfThePeriodByDayAndSavesHoursTypedIntoADay()
    {
        var user = LoggedIn();
        var today = DateTime.Today.ToString("yyyy-MM-dd");
        Exec(CallType.Concat(new[] { "INSERT INTO Results_Activities (ActivityID, Description, StartDate, ActivityType, ContactID, CategoryCode, ProductCode, DurationTotal, AssignedTo, Completed) VALUES " +
            $"(601, 'Call the bank', '{today}', 'CALL', 5, 'PRJ1', 'P1', 90, 'JDoe', 'Y')" }).ToArray());
        var html = Post("Timesheet.aspx", user, Get("Timesheet.aspx", user), "btnInitialize", "Load");
        Assert.Contains("TOTALS", html);
        Assert.Contains("PRJ1", html);
        Assert.Contains(DateTime.Today.DayOfWeek.ToString().Substring(0, 3) + "<br>" + DateTime.Today.Month + "/" + DateTime.Today.Day, html);
        Assert.Contains(">1.50<", html);                                  // 90 minutes, in today's column
        // Hours typed into the footer's day column are saved as a new activity of that day.
        string name(string id) => Regex.Match(html, "name=\"([^\"]*\\$" + id + ")\"").Groups[1].Value;
        html = Post("Timesheet.aspx", user, html, name("ftrtxtbDay" + (int)DateTime.Today.DayOfWeek), "2", name("ftrtxtbActivityType"), "CALL", name("ftrbtnSave"), "Save");
        var ds = new System.Data.DataSet();
        Assert.True(Db().OpenDataSet("SELECT DurationTotal, StartDate FROM Results_Activities WHERE ActivityID <> 601 AND AssignedTo = 'JDoe' AND ActivityType = 'CALL'", ref ds, "a"));
        Assert.Equal(120.0, Convert.ToDouble(ds.Tables[0].Rows[0][0]));
        Assert.Equal(DateTime.Today, Convert.ToDateTime(ds.Tables[0].Rows[0][1]).Date);
    }

    [Fact]
    public void TimesheetsEditedRowSavesTheHoursTypedIntoItsDays()
    {
        var user = LoggedIn();
        var today = DateTime.Today.ToString("yyyy-MM-dd");
        Exec(CallType.Concat(new[] { "INSERT INTO Results_Activities (ActivityID, Description, StartDate, ActivityType, ContactID, CategoryCode, ProductCode, DurationTotal, AssignedTo, Completed) VALUES " +
            $"(601, 'Call the bank', '{today}', 'CALL', 5, 'PRJ1', 'P1', 90, 'JDoe', 'Y')" }).ToArray());
        var html = Post("Timesheet.aspx", user, Get("Timesheet.aspx", user), "btnInitialize", "Load");
        string link(string text) => Regex.Matches(html, "__doPostBack\\(&#39;([^&]*)&#39;,&#39;&#39;\\)\">" + text + "<").Cast<Match>().Last().Groups[1].Value;
        html = Post("Timesheet.aspx", user, html, "__EVENTTARGET", link("Edit"));      // the project's row
        var day = Regex.Match(html, "name=\"([^\"]*\\$edtxtbDay" + (int)DateTime.Today.DayOfWeek + ")\"").Groups[1].Value;
        html = Post("Timesheet.aspx", user, html, day, "2", "__EVENTTARGET", link("Save"));
        Assert.Contains("Activities added:", html);
        var ds = new System.Data.DataSet();
        Assert.True(Db().OpenDataSet("SELECT DurationTotal, StartDate, CategoryCode FROM Results_Activities WHERE ActivityID <> 601 AND AssignedTo = 'JDoe'", ref ds, "a"));
        Assert.Equal(120.0, Convert.ToDouble(ds.Tables[0].Rows[0][0]));
        Assert.Equal(DateTime.Today, Convert.ToDateTime(ds.Tables[0].Rows[0][1]).Date);
        Assert.Equal("PRJ1", ds.Tables[0].Rows[0][2]);
    }

    static string Soap(string method, string args)
    {
        var soap = "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>" +
            "<" + method + " xmlns=\"http://tempuri.org/ElriVia/ResultsContacts\">" + args + "</" + method + "></soap:Body></soap:Envelope>";
        var body = Encoding.UTF8.GetBytes(soap);
        return Encoding.UTF8.GetString(Send("POST", "ResultsIntegration.asmx", "", body, "Content-Type", "text/xml; charset=utf-8",
            "Content-Length", body.Length.ToString(), "SOAPAction", "\"http://tempuri.org/ElriVia/ResultsContacts/" + method + "\"").Body);
    }

    [Fact]
    public void ResultsIntegrationRefusesAWrongPasswordListsFromTheDatabaseAndSavesPushedActivities()
    {
        Users();
        var xml = "<MsgXML><NewDataSet><Table><ACTIVITYTYPE>CALL</ACTIVITYTYPE><CONTACTID>5</CONTACTID></Table></NewDataSet></MsgXML>";
        Assert.Contains("<PushNewActivitiesResult>-2</PushNewActivitiesResult>", Soap("PushNewActivities", "<UserName>JDOE</UserName><UserPW>WRONG</UserPW><iType>2</iType>" + xml));
        Exec(CallType);
        var push = "<MsgXML><NewDataSet><Table><ACTIVITYTYPE>CALL</ACTIVITYTYPE><CONTACTID>5</CONTACTID><ASSIGNEDTO>JDoe</ASSIGNEDTO><STARTDATE>2026-12-01</STARTDATE>" +
            "<DESCRIPTION>Called back</DESCRIPTION></Table></NewDataSet></MsgXML>";
        Assert.Contains("<PushNewActivitiesResult>1</PushNewActivitiesResult>", Soap("PushNewActivities", "<UserName>JDOE</UserName><UserPW>SECRET</UserPW><iType>2</iType>" + push));
        var ds = new System.Data.DataSet();
        Assert.True(Db().OpenDataSet("SELECT Description, StartDate FROM Results_Activities WHERE ContactID = 5 AND AssignedTo = 'JDoe' AND ActivityType = 'CALL'", ref ds, "a"));
        Assert.Equal("Called back", ds.Tables[0].Rows[0][0]);
        Assert.Equal(new DateTime(2026, 12, 1), Convert.ToDateTime(ds.Tables[0].Rows[0][1]).Date);
        // The lookup lists come from the database's stored procedures.
        Assert.Contains("<Code>CALL</Code><Description>Phone call</Description>", Soap("ShowActivityTypes", "<UserName>JDOE</UserName><UserPW>SECRET</UserPW><iType>2</iType>"));
        Exec("DELETE FROM Results_Contacts", "DELETE FROM Results_ContactCategories", "INSERT INTO Results_ContactCategories (ContactID, CategoryCode) VALUES (5, 'CLIENTS')",
            "INSERT INTO Results_Contacts (ContactID, DisplayName, ContactType, AssignedTo) VALUES (5, 'First Bank', 'CUSTOMER', 'JDoe'), (6, 'Supplies Inc', 'VENDOR', 'JDoe')");
        var contacts = Soap("PullResultsContacts", "<UserName>JDOE</UserName><UserPW>SECRET</UserPW><ContactType>ALL</ContactType><AssignedUser>ALL</AssignedUser>" +
            "<SalesRep>ALL</SalesRep><GroupCode>CLIENTS</GroupCode><ProjectCode>ALL</ProjectCode><iAssociates>1</iAssociates><iType>2</iType>");
        Assert.Contains("<DisplayName>First Bank</DisplayName>", contacts);
        Assert.DoesNotContain("Supplies Inc", contacts);
        Assert.Contains("<PushNewContactsResult>-1</PushNewContactsResult>", Soap("PushNewContacts", "<UserName>JDOE</UserName><UserPW>WRONG</UserPW><iType>2</iType>" + xml));
        Assert.Contains("<PushNewContactsResult>0</PushNewContactsResult>", Soap("PushNewContacts", "<UserName>JDOE</UserName><UserPW>SECRET</UserPW><iType>2</iType>" + xml));
        // The user's activities, as pulled by an outside program.
        var pulled = Soap("PullResultsActivities", "<UserName>JDOE</UserName><UserPW>SECRET</UserPW><iType>2</iType>");
        Assert.Contains("<Description>Called back</Description>", pulled);
        Assert.Contains("<ActivityType>CALL</ActivityType>", pulled);
    }

    [Fact]
    public void RapidCompleteMarksAPendingActivityCompleted()
    {
        var user = LoggedIn();
        Exec(CallType.Concat(new[] { "INSERT INTO Results_Activities (ActivityID, Description, ActivityType, AssignedTo, Completed, BillableActivity) VALUES (701, 'Call back', 'CALL', 'JDoe', 'N', 'N')" }).ToArray());
        var html = Get("RapidComplete.aspx", user + "&ActivityID=701&Completed=Y&Billable=N");
        Assert.Contains("The status of Activity ID 701 has <br> been changed to Completed.", html);
        var ds = new System.Data.DataSet();
        Assert.True(Db().OpenDataSet("SELECT Completed FROM Results_Activities WHERE ActivityID = 701", ref ds, "a"));
        Assert.Equal("Y", ds.Tables[0].Rows[0][0]);
    }

    [Fact]
    public void ViewEmailShowsAMessageFromTheUsersPop3MailboxAndTellsAWrongPassword()
    {
        var user = LoggedIn();
        var box = Path.Combine(Dir, "mailbox");
        Directory.CreateDirectory(box);
        File.WriteAllText(Path.Combine(box, "1.eml"), "From: Ann Lee <ann@lee.example>\r\nTo: jdoe@results.example\r\nCc: bob@lee.example\r\nSubject: Order 42\r\n" +
            "Date: Tue, 1 Dec 2026 10:00:00 +0000\r\n\r\nPlease ship order 42.\r\n");
        var pop = new Pop3Server(box, 0, "jdoe", "mailpw");
        try
        {
            string view(string pw)
            {
                Exec($"UPDATE SecUsers SET EmailServer = '127.0.0.1:{pop.Port}', EmailType = 'POP3', EmailUser = '{Utility.xx_crypt("jdoe")}', EmailPassword = '{Utility.xx_crypt(pw)}'");
                return HttpUtility.HtmlDecode(Get("ViewEmail.aspx", user + "&MsgID=1"));
            }
            var html = view("mailpw");
            Assert.Contains("ann@lee.example", html);
            Assert.Contains("bob@lee.example", html);
            Assert.Contains("Order 42", html);
            Assert.Contains("Please ship order 42.", html);
            Assert.Contains("Message not found: Unable to connect to POP3 mail server", view("wrong"));
        }
        finally { pop.Stop(); }
    }

    // Letter 1 on contacts: "Dear <DisplayName>, thank you.", with the contacts 5 (row 15) and 6; the user may mail merge.
    static string Letter()
    {
        var user = LoggedIn();
        string c(string v) => Utility.xx_crypt(v);
        Exec("DELETE FROM SecAccess", "DELETE FROM SecGroupUsers", "DELETE FROM swletters", "DELETE FROM Results_Contacts", "DELETE FROM RefParent WHERE Tab_LinkID = 64", "DELETE FROM RefColumn WHERE Tab_LinkID = 64",
            $"INSERT INTO SecGroupUsers (Field1, Field2) VALUES ('{c("3")}', '{c("7")}')",
            $"INSERT INTO SecAccess (Field1, Field2, Field3) VALUES ('{c("361")}', '{c("3")}', '{c("N")}')",   // the mail merge node
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (64, 'Results_Contacts', 'Contacts')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName, SLabel, Description, CType, Reference, QBField) VALUES (64, 5, 'DisplayName', 'Display Name', 'Display Name', 'S', 'N', 'N')",
            "INSERT INTO swletters (letterid, tab_linkid, document) VALUES (1, 64, 'Dear <span>SW*64|5|0|0*</span>, thank you.')",
            "INSERT INTO Results_Contacts (RowID, ContactID, DisplayName) VALUES (15, 5, 'First Bank'), (16, 6, 'Supplies Inc')");
        return user + "&LetterID=1&TableNumber=64&Action=PRINT&XS1=" + HttpUtility.UrlEncode("LettersWhereClause--Results_Contacts.ContactID=5");
    }

    [Fact]
    public void SWPreviewMergesTheLetterWithTheFilteredRecord()
    {
        var html = Get("SWPreview.aspx", Letter());
        Assert.Contains("Dear First Bank, thank you.", html);
        Assert.DoesNotContain("Supplies Inc", html);
    }

    [Fact]
    public void SWPreviewsPrintLogsTheLetterAsAnActivityOfTheRecordsContactAndReturnsToTheLetters()
    {
        var query = Letter() + "&SysRowID=15";
        string c(string v) => Utility.xx_crypt(v);
        Exec(CallType.Select(q => q.Replace("'CALL', 'Phone call'", "'DOC_LTR_OUT', 'Letter sent'")).Concat(new[] { "DELETE FROM SecNodes",
            $"INSERT INTO SecNodes (Field1, Field3) VALUES ('{c("120")}', '{c("&Add an Appointment")}')",   // the node that adding a letter's activity asks for
            $"INSERT INTO SecAccess (Field1, Field2, Field3) VALUES ('{c("120")}', '{c("3")}', '{c("N")}')" }).ToArray());
        var html = Post("SWPreview.aspx", query, Get("SWPreview.aspx", query), "cbAddActivity", "on", "print", "Print");
        Assert.Matches("href=\"[^\"]*/SWLetters.aspx\\?TableNumber=64&SysRowID=15&UserString=[A-Z0-9]+&Return=Y\"", html);   // back to the letters
        var ds = new System.Data.DataSet();
        Assert.True(Db().OpenDataSet("SELECT ActivityType, Notes FROM Results_Activities WHERE ContactID = 5", ref ds, "a"));
        Assert.Equal("DOC_LTR_OUT", ds.Tables[0].Rows[0][0]);
        Assert.Contains("Dear First Bank, thank you.", ds.Tables[0].Rows[0][1].ToString());   // the merged letter
    }
}

// The laid-out site (web/layout), for 030's pages that the *_ASP parts' pages open.
public class LaidOutSiteTests
{
    static readonly string Dir = Path.Combine(Path.GetTempPath(), "elrivia-site-" + Guid.NewGuid().ToString("N"));

    static readonly Lazy<AppHost> Site = new Lazy<AppHost>(() =>
    {
        var root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."));
        Environment.SetEnvironmentVariable("PATH", root + "/stubs:" + Environment.GetEnvironmentVariable("PATH"));
        var p = System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo("python3", $"\"{root}/web/layout\" \"{Dir}\" --no-build") { UseShellExecute = false, RedirectStandardOutput = true });
        p.StandardOutput.ReadToEnd(); p.WaitForExit();
        File.WriteAllText(Path.Combine(Dir, "session.aspx"), "<%@ Page Language=\"C#\" %><% Session[\"LoggedIn\"] = \"true\"; Session[\"TimeIn\"] = DateTime.Now; %>");
        return (AppHost)System.Web.Hosting.ApplicationHost.CreateApplicationHost(typeof(AppHost), "/", Dir);
    });

    string cookie = "";

    HostResponse Send(string verb, string page, string query, string body = "")
    {
        var b = Encoding.UTF8.GetBytes(body);
        var r = Site.Value.Process(verb, page, query, new[] { "Cookie", cookie, "Content-Type", "application/x-www-form-urlencoded", "Content-Length", b.Length.ToString() }, b, "127.0.0.1");
        for (int i = 0; i < r.Headers.Length; i += 2)
            if (r.Headers[i] == "Set-Cookie" && r.Headers[i + 1].StartsWith("ASP.NET_SessionId")) cookie = r.Headers[i + 1].Split(';')[0];
        return r;
    }

    [Fact]
    public void TheLettersGridsPrintOpensThePreviewMergedWithTheFilteredRecord()
    {
        var db = new clsCommonDBLayer { ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork, ODBCDSName = "Results", ODBCUserID = "results", ODBCPassword = "results" };
        foreach (var s in new[] { "DELETE FROM SecUsers", "DELETE FROM swletters", "DELETE FROM Results_Contacts", "DELETE FROM RefParent WHERE Tab_LinkID = 27", "DELETE FROM RefColumn WHERE Tab_LinkID = 27",
            "DELETE FROM RefProperties", "INSERT INTO RefProperties (Flags, RedForRequired) VALUES ('DPS', 'N')",   // the letters list reads DPSCode only under this flag
            "INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " +
            "VALUES ('Admin', '26', '4277868287', '4277868287', '4245545055', '55', '59466062536160', 'Y', '26', 'Y', 1, 0, '')",   // ADMIN, password RESULTS
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (27, 'Results_Contacts', 'Contacts')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName, SLabel, Description, CType, Reference, QBField) VALUES (27, 5, 'DisplayName', 'Display Name', 'Display Name', 'S', 'N', 'N')",
            "INSERT INTO swletters (letterid, tab_linkid, lettername, letterfilename, private, template, document) VALUES (1, 27, 'Thanks', '', 0, 0, 'Dear <span>SW*27|5|0|0*</span>, thank you.')",
            "INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (5, 'First Bank'), (6, 'Supplies Inc')" })
            Assert.True(db.ExecuteSQL(s), s);
        Send("GET", "session.aspx", "");
        // The contacts grid's mail merge opens the letters with its filter as an XSession parameter.
        var query = "TableNumber=64&UserString=" + HttpUtility.UrlEncode(Utility.xx_crypt3("ADMIN:RESULTS:" + DateTime.Now.ToString("yyyyMMddHHmm"))) +
            "&XS1=" + HttpUtility.UrlEncode("LettersWhereClause--Results_Contacts.ContactID=5");
        var html = Encoding.UTF8.GetString(Send("GET", "SWLetters.aspx", query).Body);
        var print = Regex.Match(html, "name=\"([^\"]*ibPrint)\"").Groups[1].Value;
        Assert.NotEqual("", print);
        var form = Regex.Matches(html, "<input type=\"hidden\"[^>]*>").Cast<Match>()   // the view state and the XSession fields
            .Select(m => SiteTests.Attr(m.Value, "name") + "=" + HttpUtility.UrlEncode(HttpUtility.HtmlDecode(SiteTests.Attr(m.Value, "value"))));
        var r = Send("POST", "SWLetters.aspx", query, string.Join("&", form) + "&" + print + ".x=3&" + print + ".y=3");
        var to = r.Headers.Select((h, i) => h == "Location" ? r.Headers[i + 1] : null).First(h => h != null);
        html = Encoding.UTF8.GetString(Send("GET", "SWPreview.aspx", to.Substring(to.IndexOf('?') + 1)).Body);
        Assert.Contains("Dear First Bank, thank you.", html);
        Assert.DoesNotContain("Supplies Inc", html);
    }
}
