using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Web;
using Xunit;

// The site laid out by web/layout and served by the IIS stand-in (stubs/WebHost) on a free 127.0.0.1 port, against MariaDB.
public class Site : IDisposable
{
    public readonly string Url;
    readonly Process host;

    public Site()
    {
        var root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."));
        var dir = Path.Combine(Path.GetTempPath(), "site-" + Guid.NewGuid().ToString("N"));
        Run("python3", $"\"{root}/web/layout\" \"{dir}\" --no-build", root);
        var l = new TcpListener(IPAddress.Loopback, 0); l.Start(); int port = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
        var psi = new ProcessStartInfo("mono", $"\"{dir}/bin/WebHost.exe\" \"{dir}\" {port}") { UseShellExecute = false, RedirectStandardOutput = true };
        psi.EnvironmentVariables["PATH"] = root + "/stubs:" + Environment.GetEnvironmentVariable("PATH");
        host = Process.Start(psi);
        host.StandardOutput.ReadLine(); // "Serving ..."
        Url = $"http://127.0.0.1:{port}/";
    }

    static void Run(string file, string args, string dir)
    {
        var p = Process.Start(new ProcessStartInfo(file, args) { UseShellExecute = false, WorkingDirectory = dir, RedirectStandardOutput = true });
        p.StandardOutput.ReadToEnd(); p.WaitForExit();
        Assert.Equal(0, p.ExitCode);
    }

    public void Dispose() { try { host.Kill(); } catch { } }
}

public class SiteTests : IClassFixture<Site>
{
    readonly Site site;
    readonly HttpClient http = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, UseCookies = false }) { Timeout = TimeSpan.FromMinutes(3) };

    public SiteTests(Site site)
    {
        this.site = site;
        // The user JDOE (password SECRET), as the security tables hold it.
        string c(string s) => Utility.xx_crypt(s);
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            foreach (var sql in new[] { "DELETE FROM SecUsers", "DELETE FROM SecGroups",
                $"INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " +
                $"VALUES ('JDoe', '{c("7")}', '{c("John")}', '{c("Doe")}', '{c("JDOE")}', '{c("N")}', '{c("SECRET")}', 'Y', '{c("3")}', 'Y', 1, 0, '')" })
                new OdbcCommand(sql, db).ExecuteNonQuery();
        }
    }

    HttpResponseMessage Get(string page, string cookie = null)
    {
        var req = new HttpRequestMessage(HttpMethod.Get, site.Url + page);
        if (cookie != null) req.Headers.Add("Cookie", cookie);
        return http.SendAsync(req).Result;
    }

    HttpResponseMessage Login(string user, string password) =>
        http.PostAsync(site.Url + "Results.aspx?Activity=LOGIN", new FormUrlEncodedContent(new Dictionary<string, string> { ["TXTUSERID"] = user, ["TXTPASSWORD"] = password })).Result;

    static string Location(HttpResponseMessage r) { Assert.Equal(HttpStatusCode.Found, r.StatusCode); return Uri.UnescapeDataString(r.Headers.Location.OriginalString); }

    [Fact]
    public void ResultsAspxShowsTheLogin()
    {
        var to = Location(Get("Results.aspx"));
        Assert.StartsWith("/Login.aspx?msg=Please enter your UserID/Password.", to);
        var page = Get(to.TrimStart('/')).Content.ReadAsStringAsync().Result;
        Assert.Contains("action=\"Results.aspx?Activity=LOGIN\"", page);
        Assert.Contains("Please enter your UserID/Password.", page);
        Assert.Contains("name=\"TXTPASSWORD\"", page);
    }

    [Fact]
    public void AUserLogsInAndIsSentToResultsHome()
    {
        var to = Location(Login("jdoe", "secret"));
        Assert.StartsWith(site.Url + "/ResultsHome.aspx?UserString=", to);
        string user = "", password = "", time = "";
        var userString = HttpUtility.ParseQueryString(new Uri(to).Query)["UserString"];
        Assert.True(SecurityHTML.UnFormatUserString(ref userString, ref user, ref password, ref time));
        Assert.Equal("JDOE", user);
    }

    [Fact]
    public void AWrongPasswordIsRefusedWithTheCodesMessage()
    {
        Assert.StartsWith("/Login.aspx?msg=Login Error - Invalid Password, try again!", Location(Login("jdoe", "wrong")));
    }

    [Fact]
    public void AnExpiredSessionGoesBackToTheLogin()
    {
        var old = HttpUtility.UrlEncode(Utility.xx_crypt3("JDOE:SECRET:" + DateTime.Now.AddMinutes(-61).ToString("yyyyMMddHHmm")));
        Assert.StartsWith("/Login.aspx?msg=Your session has timed out!", Location(Get("Results.aspx?TableNumber=64&UserString=" + old)));
    }

    [Fact]
    public void TestForCookiesRedirectsBackWithAcceptsCookies()
    {
        // PortalEntry (002) sets TestCookie and sends its own full address along.
        var back = site.Url + "PortalEntry.aspx?id=info";
        Assert.Equal(back + "&AcceptsCookies=true", Location(Get("TestForCookies.aspx?redirect=" + HttpUtility.UrlEncode(back), "TestCookie=ok")));
        Assert.Equal(back + "&AcceptsCookies=false", Location(Get("TestForCookies.aspx?redirect=" + HttpUtility.UrlEncode(back))));
    }

    [Fact]
    public void AScreenWizardRecordScreenOpensForARecordAndSavesAnEdit()
    {
        // Screen 640 (db/schema.sql, 056 section) and a contact to open on it.
        var root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."));
        var schema = File.ReadAllText(Path.Combine(root, "db/schema.sql"));
        var section = schema.Substring(schema.IndexOf("-- 056_ASP (Results.aspx?TableNumber=640")).Split(new[] { "\n\n" }, StringSplitOptions.None)[0];
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            foreach (var sql in section.Split('\n')) if (sql.Length > 0 && !sql.StartsWith("--")) new OdbcCommand(sql, db).ExecuteNonQuery();
            // ADMIN, whom clsSecurity.ValidUser lets into the contacts center (node 1020).
            new OdbcCommand($"INSERT INTO SecUsers (UserID, Field1, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) VALUES ('Admin', '{Utility.xx_crypt("8")}', '{Utility.xx_crypt("ADMIN")}', '{Utility.xx_crypt("N")}', '{Utility.xx_crypt("SECRET")}', 'Y', '{Utility.xx_crypt("3")}', 'Y', 1, 0, '')", db).ExecuteNonQuery();
            new OdbcCommand("DELETE FROM Results_Contacts WHERE ContactID = 7001", db).ExecuteNonQuery();
            new OdbcCommand("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, CompanyName) VALUES (7001, 'Ann', 'Lee', 'Acme')", db).ExecuteNonQuery();
        }
        var login = Login("admin", "secret");
        var cookie = string.Join("; ", login.Headers.GetValues("Set-Cookie")).Split(';')[0];
        var userString = Uri.EscapeDataString(HttpUtility.ParseQueryString(new Uri(Location(login)).Query)["UserString"]);
        // The contacts center starts the session's page list, then its record link opens the screen.
        Get("RENVAREL_Contacts.aspx?UserString=" + userString, cookie);
        var page = Get("Results.aspx?TableNumber=640&WhereClause=(Results_Contacts.ContactID=7001)&UserString=" + userString + "&ActType=Edit&FormOnly=Y", cookie).Content.ReadAsStringAsync().Result;
        Assert.Contains("value = \"Acme\"", page);
        var action = HttpUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Match(page, "<form id=SWMain [^>]*action=\"([^\"]*)\"").Groups[1].Value);
        Assert.Contains("SysRowID=7001&Activity=EDIT", action);
        // Save, as the toolbar's onSave submits the form.
        var save = new HttpRequestMessage(HttpMethod.Post, action) { Content = new FormUrlEncodedContent(new Dictionary<string, string> {
            ["Tab"] = "1", ["UDFTab"] = "1", ["AutoPostBack"] = "N", ["AutoPostBackCol_ID"] = "0", ["SW1"] = "Ann", ["SW2"] = "Lee", ["SW3"] = "Globex", ["SW4"] = "", ["SW5"] = "" }) };
        save.Headers.Add("Cookie", cookie);
        Assert.Equal(HttpStatusCode.OK, http.SendAsync(save).Result.StatusCode);
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            var r = new OdbcCommand("SELECT CompanyName, UpdatedBy FROM Results_Contacts WHERE ContactID = 7001", db).ExecuteReader();
            Assert.True(r.Read());
            Assert.Equal("Globex", r.GetString(0));
            Assert.Equal("Admin", r.GetString(1));
        }
    }
}
