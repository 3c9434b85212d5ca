using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

// The mobile activity page's jobs that reach outside the activity row: the timer through TSheets, the purchase order status,
// the notification mails. Bo Stone (contact 21) has the activity 7, assigned to ANNL.
public class MobileRemainderTests : IClassFixture<EventsSite>, IDisposable
{
    readonly EventsSite site;
    readonly HttpClient client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, CookieContainer = new CookieContainer() });
    readonly string us;

    public MobileRemainderTests(EventsSite site)
    {
        this.site = site;
        SitePagesEventsTests.Sql("DELETE FROM Results_Contacts", "DELETE FROM Results_Activities", "DELETE FROM Results_Projects", "DELETE FROM Results_PurchaseOrders",
            "DELETE FROM SecUsers WHERE UserID <> 'Admin'",
            "INSERT INTO Results_SystemConfiguration (InvPmt_PortalHomePageURL) SELECT '' FROM DUAL WHERE NOT EXISTS (SELECT * FROM Results_SystemConfiguration)",
            "INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, Private) VALUES (21, 'Bo', 'Stone', 'Stone, Bo', 'N')",
            "INSERT INTO SecUsers (UserID, FullName, EmailAddress) VALUES ('ANNL', 'Ann Lee', 'ann@example.org')",
            "INSERT INTO Results_Activities (ActivityID, ActivityType, Description, StartDate, StartDateTime, EndDateTime, DurationTotal, AssignedTo, Private, ContactID, Completed) " +
            "VALUES (7, 'CALL', 'Call Bo', '2026-03-01', '2026-03-01 09:00', '2026-03-01 10:00', 60, 'ANNL', 'N', 21, 'N')");
        // Logged in through Results.aspx as the seeded ADMIN, as the mobile client is.
        var r = client.PostAsync(site.Url + "Results.aspx?Activity=LOGIN", new FormUrlEncodedContent(new Dictionary<string, string> { ["TXTUSERID"] = "admin", ["TXTPASSWORD"] = "results" })).Result;
        us = Regex.Match(r.Headers.Location.Query, "UserString=([^&]+)").Groups[1].Value;
    }

    // TSheets stays off for the other tests (the token is what enables it).
    public void Dispose() => SitePagesEventsTests.Sql("UPDATE Results_SystemConfiguration SET TSheetsToken = NULL", "UPDATE SecUsers SET TSheetsID = NULL");

    string Call(string method, string args) => Regex.Unescape(client.PostAsync(site.Url + "Mobile/mActivity.aspx/" + method,
        new StringContent("{\"userString\":\"" + us + "\",\"activityID\":7" + args + "}", Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result);

    [Fact]
    public void MobileActivityTimerStartsAndStopsItsTSheetsTimesheet()
    {
        var l = new TcpListener(IPAddress.Loopback, 0); l.Start(); int port = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
        using (var api = new TSheets.StandIn.TSheetsServer(port))
        {
            // The INI setting points the site's TSheets client at the stand-in; the stored token and the user's TSheets id enable it.
            var ini = site.Dir + "/Results.INI";
            File.WriteAllText(ini, Regex.Replace(File.ReadAllText(ini), "\r\nTSHEETS_BASEURI=.*", "") + "\r\nTSHEETS_BASEURI=" + api.BaseUri + "\r\n");
            SitePagesEventsTests.Sql($"UPDATE Results_SystemConfiguration SET TSheetsClientID = '{Utility.xx_cryptHigh("client")}', TSheetsToken = '{Utility.xx_cryptHigh("token-1")}'",
                "UPDATE SecUsers SET TSheetsID = 55 WHERE UserID = 'Admin'");
            const string gps = ",\"accuracy\":\"0\",\"latitude\":\"0\",\"longitude\":\"0\",\"altitude\":\"0\"";
            Assert.Contains("\"StartTime\": \"08:00AM\"", Call("StartTime", ",\"startDateTime\":\"03/02/2026 08:00\"" + gps));
            // The timesheet runs on a jobcode made for the activity's contact.
            var sheet = api.List("timesheets").Values.Single();
            var jobcode = api.List("jobcodes").Values.Single();
            Assert.Equal("Stone, Bo", (string)jobcode["name"]);
            Assert.Equal(55, (int)sheet["user_id"]);
            Assert.Equal((int)jobcode["id"], (int)sheet["jobcode_id"]);
            Assert.Equal(new DateTime(2026, 3, 2, 8, 0, 0), (DateTime)sheet["start"]);
            Assert.Equal($"{sheet["id"]} {jobcode["id"]} 2026-03-02 09:00:00",
                SitePagesEventsTests.Scalar("SELECT CONCAT(RA.TSheetsID, ' ', RC.TSheetsID, ' ', RA.EndDateTime) FROM Results_Activities RA JOIN Results_Contacts RC ON RC.ContactID = RA.ContactID WHERE ActivityID = 7"));

            Assert.Contains("\"Time\": \"09:15AM\"", Call("StopTime", ",\"endDateTime\":\"03/02/2026 09:15\"" + gps));
            Assert.Equal(new DateTime(2026, 3, 2, 9, 15, 0), (DateTime)api.List("timesheets")[(int)sheet["id"]]["end"]);
            Assert.Equal("2026-03-02 09:15:00 2", SitePagesEventsTests.Scalar("SELECT CONCAT(EndDateTime, ' ', ActivityProgress) FROM Results_Activities WHERE ActivityID = 7"));
            // Stopping clocks the user back in on the default project.
            Assert.Equal("GENERAL", (string)api.List("jobcodes")[(int)api.List("timesheets").Values.Single(t => string.IsNullOrEmpty((string)t["end"]))["jobcode_id"]]["name"]);
        }
    }

    [Fact]
    public void MobileActivityPOStatusReadsTheActivitysPurchaseOrder()
    {
        SitePagesEventsTests.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (22, 'Acme Supply')",
            "INSERT INTO Results_PurchaseOrders (PurchaseOrderID, ContactID, TotalAmount, ExpectedDate, Remarks) VALUES (40, 22, 250, '2026-04-01', 'Ships Friday')",
            "UPDATE Results_Activities SET ConvertedToPOID = 40 WHERE ActivityID = 7");
        Assert.Matches(@"(?i)<ConvertedToPOID>40</ConvertedToPOID>\s*<VendorName>Acme Supply</VendorName>\s*<PurchaseOrderID>40</PurchaseOrderID>\s*<TotalAmount>250(\.0+)?</TotalAmount>" +
            @"\s*<ExpectedDate>04/01/2026</ExpectedDate>\s*<VendorMessage>Ships Friday</VendorMessage>", Call("GetPOStatus", ""));
    }

    [Fact]
    public void MobileActivityNotificationsAreMadeForTheAssignedUserAndTheProjectManager()
    {
        SitePagesEventsTests.Sql("INSERT INTO SecUsers (UserID, FullName, EmailAddress) VALUES ('PMGR', 'Pat Moe', 'pat@example.org')",
            "INSERT INTO Results_Projects (Code, ProjectName, AssignedTo) VALUES ('P1', 'Roof', 'PMGR')", "UPDATE Results_Activities SET CategoryCode = 'P1' WHERE ActivityID = 7");
        // The mail is answered, not sent: the client opens it. Its subject and body are URI-escaped for a mailto: link.
        var assigned = Call("GetNotifyAssigned", "");
        Assert.Matches("\"To\":\\[\\{[^\\]]*\"Address\":\"ann@example.org\"", assigned);
        Assert.Contains("has%20Updated%20a%20Results%20Activity%20that%20was%20assigned%20to%20you", assigned);
        Assert.Contains("Subject%3A%20Call%20Bo", assigned);
        // The project manager's copy goes to the project's user, from the assigned user.
        var pm = Call("GetNotifyPM", "");
        Assert.Matches("\"To\":\\[\\{[^\\]]*\"Address\":\"pat@example.org\"", pm);
        Assert.Matches("\"From\":\\{[^}]*\"Address\":\"ann@example.org\"", pm);
    }
}
