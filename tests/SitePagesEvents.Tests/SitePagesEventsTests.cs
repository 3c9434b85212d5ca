using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

// The site laid out by web/layout and served by the IIS stand-in (stubs/WebHost) on a free 127.0.0.1 port, against MariaDB.
public class EventsSite : IDisposable
{
    public readonly string Url;
    readonly Process host;
    // The card gateway stand-in (stubs/QBMS) with the merchant's login and ticket; web.config's QBMSUrl is pointed at it.
    public readonly QBMS.StandIn.GatewayServer Gateway;

    public EventsSite()
    {
        var root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."));
        var dir = Path.Combine(Path.GetTempPath(), "site-" + Guid.NewGuid().ToString("N"));
        var layout = Process.Start(new ProcessStartInfo("python3", $"\"{root}/web/layout\" \"{dir}\" --no-build") { UseShellExecute = false, WorkingDirectory = root, RedirectStandardOutput = true });
        layout.StandardOutput.ReadToEnd(); layout.WaitForExit();
        var l = new TcpListener(IPAddress.Loopback, 0); var g = new TcpListener(IPAddress.Loopback, 0); l.Start(); g.Start();
        int port = ((IPEndPoint)l.LocalEndpoint).Port, gport = ((IPEndPoint)g.LocalEndpoint).Port; l.Stop(); g.Stop();
        File.WriteAllText($"{dir}/web.config", File.ReadAllText($"{dir}/web.config").Replace("127.0.0.1:2526", "127.0.0.1:" + gport));
        Gateway = new QBMS.StandIn.GatewayServer(gport, "shop.example", "TKT-1");
        var psi = new ProcessStartInfo("mono", $"\"{dir}/bin/WebHost.exe\" \"{dir}\" {port}") { UseShellExecute = false, RedirectStandardOutput = true };
        psi.EnvironmentVariables["PATH"] = root + "/stubs:" + Environment.GetEnvironmentVariable("PATH");
        psi.EnvironmentVariables["MONO_IOMAP"] = "all"; // the pages' backslash paths (xml\DonationTree.xml)
        host = Process.Start(psi);
        host.StandardOutput.ReadLine(); // "Serving ..."
        Url = $"http://127.0.0.1:{port}/";
    }

    public void Dispose() { try { host.Kill(); } catch { } Gateway.Dispose(); }
}

public class SitePagesEventsTests : IClassFixture<EventsSite>
{
    readonly EventsSite site;
    readonly HttpClient http = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false }) { Timeout = TimeSpan.FromMinutes(3) };

    public SitePagesEventsTests(EventsSite site)
    {
        this.site = site;
        Sql("DELETE FROM Results_ERP_Events", "DELETE FROM Results_ERP_Settings", "DELETE FROM Results_Contacts",
            "DELETE FROM Results_Orders", "DELETE FROM Results_OrdersDetail", "DELETE FROM Results_ContactCategories",
            "INSERT INTO Results_SystemConfiguration (InvPmt_PortalHomePageURL) SELECT '' FROM DUAL WHERE NOT EXISTS (SELECT * FROM Results_SystemConfiguration)",
            "INSERT INTO Results_ERP_Settings (CSSFileName, ImageFileName) VALUES ('', '')",
            "INSERT INTO Results_ERP_Events (EventCode, ShortDescription, EventStartDate, RegistrationOpens, RegistrationCloses, CSSFileName) " +
            "VALUES ('BH2014', 'Spring Banquet', '2030-03-01', '2000-01-01', '2099-12-31', '')");
    }

    static void Sql(params string[] commands)
    {
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            foreach (var sql in commands) new OdbcCommand(sql, db).ExecuteNonQuery();
        }
    }

    static object Scalar(string sql)
    {
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results")) { db.Open(); return new OdbcCommand(sql, db).ExecuteScalar(); }
    }

    HttpResponseMessage Get(string page) => http.GetAsync(site.Url + page).Result;

    // Posts a WebForms page back: its hidden fields from a first GET, plus the given fields.
    HttpResponseMessage PostBack(string page, Dictionary<string, string> fields, HttpClient client = null)
    {
        client = client ?? http;
        var html = client.GetStringAsync(site.Url + page).Result;
        foreach (Match m in Regex.Matches(html, "<input type=\"hidden\" name=\"(__\\w+)\" id=\"\\w+\" value=\"([^\"]*)\""))
            fields[m.Groups[1].Value] = WebUtility.HtmlDecode(m.Groups[2].Value);
        return client.PostAsync(site.Url + page, new FormUrlEncodedContent(fields)).Result;
    }

    // A mobile page method, called as the mobile client calls it: POST with a JSON body.
    HttpResponseMessage PageMethod(string path, string json) =>
        http.PostAsync(site.Url + path, new StringContent(json, Encoding.UTF8, "application/json")).Result;

    static Dictionary<string, string> Guest(string email, string state) => new Dictionary<string, string>
    {
        ["txtFullName"] = "Ann Lee", ["txtAddr1"] = "1 Main St", ["txtCity"] = "Springfield", ["txtState"] = state, ["txtZip"] = "62701",
        ["txtPhone"] = "555-0100", ["txtEMail"] = email, ["txtPW1"] = "pw", ["txtPW2"] = "pw", ["cmdGo"] = "Continue"
    };

    [Fact]
    public void SelectingAnEventAsksWhoWillRegister()
    {
        var r = Get("Events/Events_Selection.aspx?EventID=BH2014");
        Assert.Equal(HttpStatusCode.Found, r.StatusCode);
        Assert.EndsWith("/Events/Events_Who.aspx", r.Headers.Location.ToString());
        // The chosen event stays in the session: Events_Who finds it and asks for the number of guests.
        var cookie = string.Join("; ", r.Headers.GetValues("Set-Cookie")).Split(';')[0];
        var who = new HttpRequestMessage(HttpMethod.Get, site.Url + "Events/Events_Who.aspx");
        who.Headers.Add("Cookie", cookie);
        var page = http.SendAsync(who).Result.Content.ReadAsStringAsync().Result;
        Assert.Contains("name=\"txtTotalGuests\"", page);
    }

    [Fact]
    public void EventsContactCreatesAGuestContactAndGoesOnToTheDonations()
    {
        var r = PostBack("Events/Events_Contact.aspx", Guest("ann@example.org", "IL"));
        Assert.Equal(HttpStatusCode.Found, r.StatusCode);
        Assert.EndsWith("/Donations/Donations_Entry.aspx", r.Headers.Location.ToString());
        Assert.Equal("Lee, Ann", Scalar("SELECT DisplayName FROM Results_Contacts WHERE PortalLoginUserName = 'ann@example.org'"));
    }

    [Fact]
    public void EventsContactAsksForAMissingFieldAndSavesNothing()
    {
        var page = PostBack("Events/Events_Contact.aspx", Guest("bob@example.org", "")).Content.ReadAsStringAsync().Result;
        Assert.Contains("Please make an entry for state", page);
        Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_Contacts")));
    }

    [Fact]
    public void DonationsStartChecksThePortalLogin()
    {
        PostBack("Events/Events_Contact.aspx", Guest("cy@example.org", "IL"));
        var ok = PostBack("Donations/Donations_Start.aspx", new Dictionary<string, string> { ["txtUserName"] = "cy@example.org", ["txtPassword"] = "pw", ["cmdGo"] = "Login" });
        Assert.EndsWith("/Donations/Donations_Entry.aspx", ok.Headers.Location.ToString());
        var bad = PostBack("Donations/Donations_Start.aspx", new Dictionary<string, string> { ["txtUserName"] = "cy@example.org", ["txtPassword"] = "no", ["cmdGo"] = "Login" });
        Assert.Contains("We could not find that UserID/Password", bad.Content.ReadAsStringAsync().Result);
    }

    [Fact]
    public void InvPmtInvoicesListsTheContactsOpenInvoicesOnce()
    {
        var client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, CookieContainer = new CookieContainer() });
        PostBack("Events/Events_Contact.aspx", Guest("dee@example.org", "IL"));
        var id = Scalar("SELECT ContactID FROM Results_Contacts WHERE PortalLoginUserName = 'dee@example.org'");
        Sql($"INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, BalanceDueAmount) VALUES (501, {id}, '2026-11-01', 100, 40), (502, {id}, '2026-11-05', 80, 80), (503, {id}, '2026-11-07', 20, 0)",
            "INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, PrintSequence, Description) VALUES (1, 501, 2, 'Desk'), (2, 501, 1, 'Chairs'), (3, 502, 1, 'Lamp'), (4, 503, 1, 'Paid')");
        // The portal login puts the contact into the session.
        PostBack("Donations/Donations_Start.aspx", new Dictionary<string, string> { ["txtUserName"] = "dee@example.org", ["txtPassword"] = "pw", ["cmdGo"] = "Login" }, client);
        var page = Regex.Replace(client.GetStringAsync(site.Url + "InvoicePmt/InvPmt_Invoices.aspx").Result, "<[^>]+>", " ");
        Assert.Single(Regex.Matches(page, @"501\s+11/01/2026\s+\$40\.00\s+Chairs"));
        Assert.Single(Regex.Matches(page, @"502\s+11/05/2026\s+\$80\.00\s+Lamp"));
        Assert.DoesNotContain("Paid", page);
    }

    [Fact]
    public void AMobilePageMethodRefusesAWrongUserString()
    {
        var r = PageMethod("Mobile/mProductItemSearch.aspx/GetProductItemSearchResults",
            "{\"userString\":\"garbage\",\"contactsOnly\":false,\"contactID\":0,\"code\":\"\",\"line\":\"\",\"description\":\"\"}");
        var body = r.Content.ReadAsStringAsync().Result;
        Assert.Contains("\"Message\":\"Invalid Userstring!\"", body);
        Assert.Contains("UnauthorizedAccessException", body);
    }

    [Fact]
    public void MobileHomeSendsAnUnknownUserToTheLogin()
    {
        var r = Get("Mobile/mHome.aspx?UserString=garbage");
        Assert.Equal(HttpStatusCode.Found, r.StatusCode);
        Assert.EndsWith("/Results.aspx?activity=security", r.Headers.Location.ToString());
    }

    [Fact]
    public void InfoLoginGoesToThePortalEntry()
    {
        Assert.EndsWith("/PortalEntry.aspx?id=info", Get("Info/Info_Login.aspx").Headers.Location.ToString());
    }

    [Fact]
    public void DonationsEntryTotalsTheFundAmountsAndGoesOnToPayment()
    {
        var client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, CookieContainer = new CookieContainer() });
        PostBack("Events/Events_Contact.aspx", Guest("eve@example.org", "IL"), client);
        // The fund tree of Donations/xml/DonationTree.xml: an amount box for each leaf fund.
        var page = "Donations/Donations_Entry.aspx";
        var boxes = new Dictionary<string, string>();
        var html = client.GetStringAsync(site.Url + page).Result;
        var names = Regex.Matches(html, "name=\"([^\"]+)\"[^>]*class=\"txtDonateAmt\"");
        Assert.Equal(3, names.Count);
        boxes[names[0].Groups[1].Value] = "25"; boxes[names[2].Groups[1].Value] = "10.50";
        html = PostBack(page, new Dictionary<string, string>(boxes), client).Content.ReadAsStringAsync().Result;
        Assert.Contains("id=\"txtTotalSoFar\" class=\"lblSoFar\">$ 35.50<", html);
        boxes["cmdGoToPayment"] = "Proceed to Payment screen";
        Assert.EndsWith("/Events/Events_Payment.aspx", PostBack(page, boxes, client).Headers.Location.ToString());
    }

    [Fact]
    public void EventsLoginAcceptsAUserAndRefusesAWrongPassword()
    {
        var login = new Dictionary<string, string> { ["txtUserName"] = "admin", ["txtPassword"] = "results", ["cmdGo"] = "Login" };
        Assert.EndsWith("/Events/Events_Contact.aspx", PostBack("Events/Events_Login.aspx", login).Headers.Location.ToString());
        login["txtPassword"] = "wrong";
        Assert.Contains("Login.aspx?msg=Login Error - Invalid Password", PostBack("Events/Events_Login.aspx", login).Headers.Location.OriginalString);
    }

    // A user logged in through Results.aspx (the seeded ADMIN), as the mobile client is: its user string and session.
    (HttpClient, string) MobileUser()
    {
        var client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, CookieContainer = new CookieContainer() });
        var r = client.PostAsync(site.Url + "Results.aspx?Activity=LOGIN", new FormUrlEncodedContent(new Dictionary<string, string> { ["TXTUSERID"] = "admin", ["TXTPASSWORD"] = "results" })).Result;
        return (client, Regex.Match(r.Headers.Location.Query, "UserString=([^&]+)").Groups[1].Value);
    }

    string Call(HttpClient client, string path, string json) =>
        Regex.Unescape(client.PostAsync(site.Url + path, new StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result);

    [Fact]
    public void MobileContactAddSavesTheContactAndTheDetailsReadItBack()
    {
        var (client, us) = MobileUser();
        string Contact(string first, string last) => "{\"userString\":\"" + us + "\",\"firstName\":\"" + first + "\",\"lastName\":\"" + last + "\",\"companyName\":\"Acme\",\"title\":\"\"," +
            "\"addressLine1\":\"1 Main\",\"addressLine2\":\"\",\"city\":\"Springfield\",\"state\":\"IL\",\"zip\":\"62701\",\"workPhone\":\"\",\"workPhoneExt\":\"\",\"mobilePhone\":\"\"," +
            "\"mobilePhoneExt\":\"\",\"faxPhone\":\"\",\"faxPhoneExt\":\"\",\"homePhone\":\"\",\"homePhoneExt\":\"\",\"email\":\"ann%40example.org\",\"email2\":\"\",\"remarks\":\"\",\"contactType\":\"\"}";
        var id = Regex.Match(Call(client, "Mobile/mContactAdd.aspx/AddContact", Contact("Ann", "Lee")), "\"d\":\"(\\d+)\"").Groups[1].Value;
        Assert.Equal("Lee, Ann", Scalar("SELECT DisplayName FROM Results_Contacts WHERE ContactID = " + id + " AND Email = 'ann@example.org' AND AddedBy = 'ADMIN'"));
        var details = Call(client, "Mobile/mContactDetails.aspx/GetContactDetails", "{\"userString\":\"" + us + "\",\"contactID\":\"" + id + "\"}");
        Assert.Contains("<City>Springfield</City>", details);
        Assert.Contains("Failed To Add Contact.  Validation Error", Call(client, "Mobile/mContactAdd.aspx/AddContact", Contact("", "").Replace("Acme", "")));
    }

    [Fact]
    public void MobileContactSearchListsTheMatchingContactsTheUserMaySee()
    {
        var (client, us) = MobileUser();
        Sql("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, Private) VALUES (21, 'Bo', 'Stone', 'N'), (22, 'Cy', 'Stoner', 'Y'), (23, 'Di', 'Hill', 'N')");
        string Search(string id, string last) => Call(client, "Mobile/mContactSearch.aspx/GetContactSearchResults", "{\"userString\":\"" + us + "\",\"contactID\":\"" + id +
            "\",\"includePhonetic\":false,\"firstName\":\"\",\"lastName\":\"" + last + "\",\"companyName\":\"\",\"contactType\":\"unselected\"}");
        // Stoner is another user's private contact (the record restriction), Hill doesn't match.
        Assert.Contains("<NewDataSet Count=\"1\" MaxRecords=\"100\"><Contact><ContactID>21</ContactID><LastName>Stone</LastName>", Search("", "Stone"));
        Assert.Contains("Contact ID must be numeric", Search("x1", ""));
    }

    [Fact]
    public void MobileGroupDetailsUpdatesAndDeletesAContactsGroup()
    {
        var (client, us) = MobileUser();
        Sql("INSERT INTO Results_ContactCategories (CategoryID, ContactID, CategoryCode, EffectiveDate, Remarks) VALUES (5, 21, 'VIP', '2026-01-01', 'old')");
        string Group(string method, string args) => Call(client, "Mobile/mGroupDetails.aspx/" + method, "{\"userString\":\"" + us + "\",\"categoryID\":5" + args + "}");
        Assert.Contains("<CategoryCode>VIP</CategoryCode>", Group("GetGroupDetails", ""));
        Assert.Contains("Group successfully updated.", Group("UpdateGroup", ",\"effectiveDate\":\"02/01/2026\",\"expirationDate\":\"12/31/2026\",\"remarks\":\"new\""));
        Assert.Equal("new 2026-12-31", Scalar("SELECT CONCAT(Remarks, ' ', DATE(ExpirationDate)) FROM Results_ContactCategories WHERE CategoryID = 5"));
        Assert.Contains("Invalid Expiration Date - it must be greater than the Effective Date.", Group("UpdateGroup", ",\"effectiveDate\":\"02/01/2026\",\"expirationDate\":\"01/01/2026\",\"remarks\":\"x\""));
        Assert.Contains("\"d\":true", Group("DeleteGroup", ""));
        Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_ContactCategories")));
    }

    [Fact]
    public void EventsPaymentChargesTheDonationThroughTheGateway()
    {
        Sql("UPDATE Results_ERP_Settings SET QBMS_AppID = '1', QBMS_AppLogin = 'shop.example', QBMS_ConnectionTicket = 'TKT-1', QBMS_ProductionYN = 'N', CC_PaymentType = 'VISA'",
            "DELETE FROM Lookup_PaymentTypes", "INSERT INTO Lookup_PaymentTypes (Code, Description, IsCreditCard) VALUES ('VISA', 'Visa', 'Y')", "DELETE FROM DORLEDEX_Payments");
        var client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, CookieContainer = new CookieContainer() });
        PostBack("Events/Events_Contact.aspx", Guest("fay@example.org", "IL"), client);
        // The donor's portal login (Donations_Start) marks the session as a donation.
        PostBack("Donations/Donations_Start.aspx", new Dictionary<string, string> { ["txtUserName"] = "fay@example.org", ["txtPassword"] = "pw", ["cmdGo"] = "Login" }, client);
        var html = client.GetStringAsync(site.Url + "Donations/Donations_Entry.aspx").Result;
        var box = Regex.Match(html, "name=\"([^\"]+)\"[^>]*class=\"txtDonateAmt\"").Groups[1].Value;
        PostBack("Donations/Donations_Entry.aspx", new Dictionary<string, string> { [box] = "25", ["cmdGoToPayment"] = "Proceed to Payment screen" }, client);
        Dictionary<string, string> Card(string number) => new Dictionary<string, string> { ["cboCCType"] = "VISA", ["txtCCNumber"] = number, ["txtCVV"] = "767",
            ["txtMonth"] = "03", ["txtYear"] = (DateTime.Today.Year + 2).ToString(), ["cmdGo"] = "Submit" };
        var declined = PostBack("Events/Events_Payment.aspx", Card("4111111111111112"), client).Content.ReadAsStringAsync().Result;
        Assert.Contains("Failed to process: Request was declined.", declined);
        var approved = PostBack("Events/Events_Payment.aspx", Card("4111111111111111"), client);
        Assert.EndsWith("/Donations/Donations_Completed.aspx", approved.Headers.Location.ToString());
        Assert.Contains("Ann Lee 25.00", site.Gateway.Charges);
        Assert.Equal("Status OK", Scalar("SELECT CCResultMessage FROM DORLEDEX_Payments WHERE PaymentTotalAmount = 25"));
    }
}
