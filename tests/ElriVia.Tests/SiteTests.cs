using System;
using System.IO;
using System.Linq;
using System.Text;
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
        File.WriteAllText(ini, "ODBCDSName=Results\r\nODBCUserID=results\r\nODBCPassword=results\r\nCFG_CALDEFINCR=30\r\n");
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
            if (r.Headers[i] == "Set-Cookie") cookie = r.Headers[i + 1].Split(';')[0];
        return r;
    }

    static string Get(string page, string query) => Encoding.UTF8.GetString(Send("GET", page, query, new byte[0]).Body);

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

    static string Soap(string method, string args)
    {
        var soap = "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>" +
            "<" + method + " xmlns=\"http://tempuri.org/ElriVia/ResultsContacts\">" + args + "</" + method + "></soap:Body></soap:Envelope>";
        var body = Encoding.UTF8.GetBytes(soap);
        return Encoding.UTF8.GetString(Send("POST", "ResultsIntegration.asmx", "", body, "Content-Type", "text/xml; charset=utf-8",
            "Content-Length", body.Length.ToString(), "SOAPAction", "\"http://tempuri.org/ElriVia/ResultsContacts/" + method + "\"").Body);
    }

    [Fact]
    public void ResultsIntegrationRefusesAnUnknownPassword()
    {
        Users();
        var xml = "<MsgXML><NewDataSet><Table><ACTIVITYTYPE>CALL</ACTIVITYTYPE><CONTACTID>5</CONTACTID></Table></NewDataSet></MsgXML>";
        Assert.Contains("<PushNewActivitiesResult>-2</PushNewActivitiesResult>", Soap("PushNewActivities", "<UserName>JDOE</UserName><UserPW>WRONG</UserPW><iType>2</iType>" + xml));
        Assert.Contains("<PushNewContactsResult>-1</PushNewContactsResult>", Soap("PushNewContacts", "<UserName>JDOE</UserName><UserPW>WRONG</UserPW><iType>2</iType>" + xml));
        Assert.Contains("<PushNewContactsResult>0</PushNewContactsResult>", Soap("PushNewContacts", "<UserName>JDOE</UserName><UserPW>SECRET</UserPW><iType>2</iType>" + xml));
    }
}
