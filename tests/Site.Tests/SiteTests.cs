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
}
