using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Diagnostics;
using System.IO;
using System.Linq;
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
    // The SMTP stand-in (stubs/Smtp) that web.config's mail settings are pointed at; each message lands in Mail as a .eml file.
    public readonly string Mail, Dir;
    readonly SmtpServer smtp;
    // The TDS stand-in (stubs/SqlServer) for the info portal's grids (SqlClient); Results.INI's ODBCSQLServerName is pointed at it.
    readonly SqlServerStandIn.TdsServer tds = new SqlServerStandIn.TdsServer(0);

    public EventsSite()
    {
        var root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."));
        var dir = Path.Combine(Path.GetTempPath(), "site-" + Guid.NewGuid().ToString("N"));
        var layout = Process.Start(new ProcessStartInfo("python3", $"\"{root}/web/layout\" \"{dir}\" --no-build") { UseShellExecute = false, WorkingDirectory = root, RedirectStandardOutput = true });
        layout.StandardOutput.ReadToEnd(); layout.WaitForExit();
        var l = new TcpListener(IPAddress.Loopback, 0); var g = new TcpListener(IPAddress.Loopback, 0); l.Start(); g.Start();
        var m = new TcpListener(IPAddress.Loopback, 0); m.Start();
        int port = ((IPEndPoint)l.LocalEndpoint).Port, gport = ((IPEndPoint)g.LocalEndpoint).Port, mport = ((IPEndPoint)m.LocalEndpoint).Port; l.Stop(); g.Stop(); m.Stop();
        File.WriteAllText($"{dir}/web.config", File.ReadAllText($"{dir}/web.config").Replace("127.0.0.1:2526", "127.0.0.1:" + gport).Replace("port=\"2525\"", $"port=\"{mport}\""));
        Gateway = new QBMS.StandIn.GatewayServer(gport, "shop.example", "TKT-1");
        Dir = dir; Mail = dir + "/mail"; smtp = new SmtpServer(Mail, mport);
        File.WriteAllText($"{dir}/Results.INI", File.ReadAllText($"{dir}/Results.INI").Replace("127.0.0.1,1433", "127.0.0.1," + tds.Port) + $"\r\nDIR_REPORTS={dir}/reports/\r\nDIR_ATTACHMENTS={dir}/att/\r\n");
        Directory.CreateDirectory(dir + "/reports"); File.WriteAllText(dir + "/reports/Form.rpt", ""); // the mobile pages' report forms (the Crystal stand-in)
        var psi = new ProcessStartInfo("mono", $"\"{dir}/bin/WebHost.exe\" \"{dir}\" {port}") { UseShellExecute = false, RedirectStandardOutput = true };
        psi.EnvironmentVariables["PATH"] = root + "/stubs:" + Environment.GetEnvironmentVariable("PATH");
        psi.EnvironmentVariables["MONO_IOMAP"] = "all"; // the pages' backslash paths (xml\DonationTree.xml)
        psi.EnvironmentVariables["BELNOREN_VAULT"] = dir + "/vault"; // the document vault stand-in's folder
        host = Process.Start(psi);
        host.StandardOutput.ReadLine(); // "Serving ..."
        Url = $"http://127.0.0.1:{port}/";
    }

    public void Dispose() { try { host.Kill(); } catch { } Gateway.Dispose(); smtp.Stop(); tds.Dispose(); }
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
            "DELETE FROM Results_Activities", "DELETE FROM Results_ActivitiesProducts", "DELETE FROM Results_Products", "DELETE FROM Results_Quotes",
            "DELETE FROM Results_ContactAssociates", "DELETE FROM Results_Projects", "DELETE FROM Results_QuotesDetail", "DELETE FROM SecUsers WHERE UserID <> 'Admin'",
            "INSERT INTO Results_SystemConfiguration (InvPmt_PortalHomePageURL) SELECT '' FROM DUAL WHERE NOT EXISTS (SELECT * FROM Results_SystemConfiguration)",
            "INSERT INTO Results_ERP_Settings (CSSFileName, ImageFileName) VALUES ('', '')",
            "INSERT INTO Results_ERP_Events (EventCode, ShortDescription, EventStartDate, RegistrationOpens, RegistrationCloses, CSSFileName) " +
            "VALUES ('BH2014', 'Spring Banquet', '2030-03-01', '2000-01-01', '2099-12-31', '')");
    }

    internal static void Sql(params string[] commands)
    {
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            foreach (var sql in commands) new OdbcCommand(sql, db).ExecuteNonQuery();
        }
    }

    internal static object Scalar(string sql)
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
        // AddGroup takes a group code that is already in use.
        string Add(string code) => Call(client, "Mobile/mGroupDetails.aspx/AddGroup", "{\"userString\":\"" + us + "\",\"contactID\":22,\"categoryCode\":\"" + code +
            "\",\"effectiveDate\":\"02/01/2026\",\"expirationDate\":\"\",\"remarks\":\"added\"}");
        var id = Regex.Match(Add("VIP"), "\"d\":\"(\\d+)\"").Groups[1].Value;
        Assert.Equal("VIP added", Scalar("SELECT CONCAT(CategoryCode, ' ', Remarks) FROM Results_ContactCategories WHERE ContactID = 22 AND CategoryID = " + id));
        Assert.Contains("Invalid Group", Add("NOPE"));
        Assert.Contains("\"d\":true", Group("DeleteGroup", ""));
        Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_ContactCategories WHERE CategoryID = 5")));
    }

    // Bo Stone, a contact with an activity (ID 7) that has a product line (ID 31) for the product DESK.
    (HttpClient, string) MobileUserWithAnActivity()
    {
        Sql("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, Private) VALUES (21, 'Bo', 'Stone', 'Stone, Bo', 'N')",
            "INSERT INTO Results_Activities (ActivityID, ActivityType, Description, StartDate, StartDateTime, EndDateTime, AssignedTo, Private, ContactID, Completed) " +
            "VALUES (7, 'CALL', 'Call Bo', '2026-03-01', '2026-03-01 09:00', '2026-03-01 10:00', 'ADMIN', 'N', 21, 'N')",
            "INSERT INTO Results_Products (ProductCode, ProductDescription, ProductCategory, Price, Taxable, Weight) VALUES ('DESK', 'Oak Desk', 'FURN', 120, 'N', 0)",
            "INSERT INTO Results_ActivitiesProducts (ActivitiesProductsID, ActivityID, ProductCode, Description, QTYOrdered, PrintSequence, UnitPrice) VALUES (31, 7, 'DESK', 'Oak Desk', 2, 1, 120)");
        return MobileUser();
    }

    [Fact]
    public void MobileActivityDetailsReadTheActivityItsContactAndProductsAndTheSearchFindsIt()
    {
        var (client, us) = MobileUserWithAnActivity();
        var details = Call(client, "Mobile/mActivity.aspx/GetActivityDetails", "{\"userString\":\"" + us + "\",\"activityID\":\"7\",\"followupActivityID\":\"0\"}");
        Assert.Contains("<ActivityID>7</ActivityID><ActivityType>CALL</ActivityType><Completed>N</Completed><StartDate>03/01/2026</StartDate>", details);
        Assert.Contains("<DisplayName>Stone, Bo</DisplayName>", details);
        Assert.Contains("<ActivitiesProductsID>31</ActivitiesProductsID><Description>Oak Desk</Description>", details);
        var found = Call(client, "Mobile/mActivitySearch.aspx/GetActivitySearchResults", "{\"userString\":\"" + us + "\",\"activityID\":\"\",\"contactID\":\"21\",\"pendingOnly\":true," +
            "\"includePrior\":true,\"invoicedOnly\":false,\"daySpan\":\"\",\"startDateAfter\":\"\",\"startDateBefore\":\"\",\"userName\":\"unselected\",\"activityType\":\"unselected\"," +
            "\"description\":\"Call\",\"location\":\"\",\"status\":\"unselected\"}");
        Assert.Contains("<NewDataSet Count=\"1\" MaxRecords=\"100\"><Activity><ActivityID>7</ActivityID>", found);
    }

    // An activity's fields as the mobile client posts them to AddActivity (with followupActivity) and UpdateActivity (with recurrenceID).
    static string ActivityFields(string us, string contact, string description, bool completed, string last) => "{\"userString\":\"" + us + "\",\"isCompleted\":" +
        (completed ? "true" : "false") + ",\"activityType\":\"CALL\",\"priority\":\"\",\"startDate\":\"03/02/2026\",\"startTime\":\"09:00 AM\",\"endDate\":\"03/02/2026\"," +
        "\"endTime\":\"10:00 AM\",\"isAllDay\":false,\"description\":\"" + description + "\",\"location\":\"\",\"status\":\"\",\"assignedTo\":\"ADMIN\",\"isPrivate\":false," +
        "\"notes\":\"\",\"internalNotes\":\"\",\"resolution\":\"\",\"contactLink\":\"" + contact + "\",\"associateLink\":\"\",\"projectLink\":\"\"," + last + "}";

    [Fact]
    public void MobileActivityAddAndUpdateSaveTheActivityForItsContact()
    {
        var (client, us) = MobileUserWithAnActivity();
        var id = Regex.Match(Call(client, "Mobile/mActivity.aspx/AddActivity", ActivityFields(us, "21", "Visit", false, "\"followupActivity\":\"0\"")), "\"d\":\"(\\d+)\"").Groups[1].Value;
        Assert.Equal("Visit 2026-03-02 09:00:00", Scalar("SELECT CONCAT(Description, ' ', StartDateTime) FROM Results_Activities WHERE ContactID = 21 AND ActivityID = " + id));
        Assert.Contains("Invalid Contact Link", Call(client, "Mobile/mActivity.aspx/AddActivity", ActivityFields(us, "999", "Visit", false, "\"followupActivity\":\"0\"")));
        Assert.Contains("Activity successfully updated.", Call(client, "Mobile/mActivity.aspx/UpdateActivity",
            ActivityFields(us, "21", "Visited", true, "\"activityID\":" + id + ",\"recurrenceID\":\"0\"")));
        Assert.Equal("Visited Y", Scalar("SELECT CONCAT(Description, ' ', Completed) FROM Results_Activities WHERE ActivityID = " + id));
    }

    [Fact]
    public void MobileActivityProductLinesAreAddedReadUpdatedAndDeleted()
    {
        var (client, us) = MobileUserWithAnActivity();
        Assert.Contains("<ProductCode>DESK</ProductCode>", Call(client, "Mobile/mActivityProduct.aspx/GetActivityProductDetails", "{\"userString\":\"" + us + "\",\"activitiesProductsID\":31}"));
        var line = Regex.Match(Call(client, "Mobile/mActivity.aspx/AddProductItem", "{\"userString\":\"" + us + "\",\"activityID\":7,\"contactID\":21,\"productCode\":\"DESK\"}"),
            "\"d\":\"(\\d+)\"").Groups[1].Value;
        Assert.Contains("Activity Product successfully updated.", Call(client, "Mobile/mActivityProduct.aspx/UpdateActivityProduct", "{\"userString\":\"" + us + "\",\"activitiesProductsID\":" + line +
            ",\"sequence\":\"2\",\"description\":\"Oak Desk\",\"quantity\":\"3\",\"discount\":\"0\",\"unitMeasure\":\"\",\"unitPrice\":\"120\",\"taxable\":false,\"remarks\":\"r\"}"));
        Assert.Equal("3 360.0000 r", Scalar("SELECT CONCAT(QTYOrdered, ' ', TotalPrice, ' ', Remarks) FROM Results_ActivitiesProducts WHERE ActivityID = 7 AND ActivitiesProductsID = " + line));
        Assert.Contains("\"d\":true", Call(client, "Mobile/mActivityProduct.aspx/DeleteActivityProduct", "{\"userString\":\"" + us + "\",\"activitiesProductsID\":31}"));
        Assert.Equal(1L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_ActivitiesProducts")));
    }

    [Fact]
    public void MobileActivityUpdateProductsSetsTheLinesQuantitiesAndListsThem()
    {
        var (client, us) = MobileUserWithAnActivity();
        string Update(string products) => Call(client, "Mobile/mActivity.aspx/UpdateProducts", "{\"userString\":\"" + us + "\",\"activityID\":7,\"products\":\"" + products + "\"}");
        Assert.Matches("<ActivitiesProductsID>31</ActivitiesProductsID>[\\s\\S]*<QTYOrdered>5</QTYOrdered>", Update("ID:31;QTY:5"));
        Assert.Equal("5 600.0000", Scalar("SELECT CONCAT(QTYOrdered, ' ', TotalPrice) FROM Results_ActivitiesProducts WHERE ActivitiesProductsID = 31"));
        Assert.Contains("Invalid Product Quantity - it must be a numeric value.", Update("ID:31;QTY:many"));
    }

    [Fact]
    public void MobileProductItemSearchFindsTheProductByEveryWordOfItsDescription()
    {
        var (client, us) = MobileUserWithAnActivity();
        string Search(string words) => Call(client, "Mobile/mProductItemSearch.aspx/GetProductItemSearchResults",
            "{\"userString\":\"" + us + "\",\"contactsOnly\":false,\"contactID\":0,\"code\":\"\",\"line\":\"\",\"description\":\"" + words + "\"}");
        Assert.Contains("<Product><ProductCode>DESK</ProductCode><ProductCategory>FURN</ProductCategory>", Search("desk oak"));
        Assert.Contains("<NoRecords>", Search("oak chair"));
    }

    [Fact]
    public void MobileQuoteIsCreatedForAContactReadBackAndFound()
    {
        var (client, us) = MobileUserWithAnActivity();
        var id = Regex.Match(Call(client, "Mobile/mQuote.aspx/CreateQuote", "{\"userString\":\"" + us + "\",\"contactID\":21}"), "\"d\":\"(\\d+)\"").Groups[1].Value;
        Assert.Contains("<QuoteID>" + id + "</QuoteID><ContactID>21</ContactID><DisplayName>Stone, Bo</DisplayName>",
            Call(client, "Mobile/mQuote.aspx/GetQuoteDetails", "{\"userString\":\"" + us + "\",\"quoteID\":" + id + "}"));
        Assert.Contains("<Quote><DisplayName>Stone, Bo</DisplayName><LastName>Stone</LastName><QuoteID>" + id + "</QuoteID>", Call(client, "Mobile/mQuoteSearch.aspx/GetQuoteSearchResults",
            "{\"userString\":\"" + us + "\",\"quoteID\":\"\",\"contactID\":\"21\",\"afterDate\":\"\",\"beforeDate\":\"\",\"contactName\":\"\",\"shiptoName\":\"\"}"));
        Assert.Contains("Invalid ContactID", Call(client, "Mobile/mQuote.aspx/CreateQuote", "{\"userString\":\"" + us + "\",\"contactID\":999}"));
    }

    [Fact]
    public void MobileQuoteIsCreatedFromAnActivityForItsContact()
    {
        var (client, us) = MobileUserWithAnActivity();
        Sql("UPDATE Results_Activities SET CategoryCode = 'VIP' WHERE ActivityID = 7", "INSERT INTO Results_Activities (ActivityID, ActivityType, ContactID, Completed) VALUES (8, 'CALL', 0, 'N')");
        var id = Regex.Match(Call(client, "Mobile/mQuote.aspx/CreateQuoteFromActivity", "{\"userString\":\"" + us + "\",\"activityID\":7}"), "\"d\":\"(\\d+)\"").Groups[1].Value;
        Assert.Equal("21 VIP", Scalar("SELECT CONCAT(ContactID, ' ', CategoryCode) FROM Results_Quotes WHERE QuoteID = " + id));
        Assert.Contains("Invalid ContactID", Call(client, "Mobile/mQuote.aspx/CreateQuoteFromActivity", "{\"userString\":\"" + us + "\",\"activityID\":8}"));
    }

    [Fact]
    public void MobileInvoiceIsCreatedForAContactReadBackAndFound()
    {
        var (client, us) = MobileUserWithAnActivity();
        var id = Regex.Match(Call(client, "Mobile/mInvoice.aspx/CreateInvoice", "{\"userString\":\"" + us + "\",\"contactID\":21}"), "\"d\":\"(\\d+)\"").Groups[1].Value;
        Assert.Contains("<InvoiceID>" + id + "</InvoiceID><ContactID>21</ContactID><DisplayName>Stone, Bo</DisplayName>",
            Call(client, "Mobile/mInvoice.aspx/GetInvoiceDetails", "{\"userString\":\"" + us + "\",\"invoiceID\":" + id + "}"));
        Assert.Contains("<Invoice><DisplayName>Stone, Bo</DisplayName><LastName>Stone</LastName><InvoiceID>" + id + "</InvoiceID>", Call(client, "Mobile/mInvoiceSearch.aspx/GetInvoiceSearchResults",
            "{\"userString\":\"" + us + "\",\"invoiceID\":\"\",\"contactID\":\"21\",\"afterDate\":\"\",\"beforeDate\":\"\",\"contactName\":\"\",\"billtoName\":\"\"}"));
        Sql("DELETE FROM Lookup_InvoiceTerms WHERE Code = 'NET30'", "INSERT INTO Lookup_InvoiceTerms (Code, Description) VALUES ('NET30', 'Net 30')");
        string Update(string terms) => Call(client, "Mobile/mInvoice.aspx/UpdateInvoice", "{\"userString\":\"" + us + "\",\"invoiceID\":" + id + ",\"invoiceDate\":\"03/05/2026\",\"terms\":\"" + terms +
            "\",\"invoiceClass\":\"\",\"shipVia\":\"\",\"PO\":\"PO7\",\"FOB\":\"\",\"remarks\":\"\",\"notes\":\"\",\"salesRep\":\"Admin\",\"salesOpp\":\"\"}");
        Assert.Contains("Terms cannot be blank!", Update(""));
        Assert.Contains("Invoice successfully updated.", Update("NET30"));
        Assert.Equal("NET30 PO7 2026-03-05", Scalar("SELECT CONCAT(Term, ' ', PurchaseOrder, ' ', DATE(InvoiceDate)) FROM Results_Orders WHERE InvoiceID = " + id));
    }

    [Fact]
    public void MobileQuoteLinesAreAddedAndUpdatedAndTheQuoteIsConvertedToAnInvoice()
    {
        var (client, us) = MobileUserWithAnActivity();
        var quote = Regex.Match(Call(client, "Mobile/mQuote.aspx/CreateQuote", "{\"userString\":\"" + us + "\",\"contactID\":21}"), "\"d\":\"(\\d+)\"").Groups[1].Value;
        Call(client, "Mobile/mQuote.aspx/AddProductItem", "{\"userString\":\"" + us + "\",\"quoteID\":" + quote + ",\"productCode\":\"DESK\"}");
        var line = Scalar("SELECT QuotesDetailID FROM Results_QuotesDetail WHERE ProductCode = 'DESK' AND QuoteID = " + quote);
        Assert.Contains("Quote Item successfully updated.", Call(client, "Mobile/mQuoteItem.aspx/UpdateQuoteItem", "{\"userString\":\"" + us + "\",\"quoteItemID\":" + line +
            ",\"sequence\":\"1\",\"description\":\"Oak Desk\",\"quantity\":\"2\",\"discount\":\"0\",\"unitMeasure\":\"\",\"unitPrice\":\"120\",\"taxable\":false,\"remarks\":\"\"}"));
        Assert.Contains("Quote successfully updated.", Call(client, "Mobile/mQuote.aspx/UpdateQuote", "{\"userString\":\"" + us + "\",\"quoteID\":" + quote + ",\"quoteDate\":\"03/05/2026\"," +
            "\"status\":\"\",\"validFor\":\"30\",\"terms\":\"\",\"quoteClass\":\"\",\"shipVia\":\"\",\"PO\":\"PO9\",\"FOB\":\"\",\"remarks\":\"\",\"notes\":\"\",\"salesRep\":\"\",\"salesOpp\":\"\"}"));
        Assert.Equal("PO9 240.0000", Scalar("SELECT CONCAT(PurchaseOrder, ' ', QuoteAmount) FROM Results_Quotes WHERE QuoteID = " + quote));
        var invoice = Regex.Match(Call(client, "Mobile/mQuote.aspx/ConvertToInvoice", "{\"userString\":\"" + us + "\",\"quoteID\":" + quote + ",\"blnConvertSalesOppToProject\":false}"),
            "\"d\":\"(\\d+)\"").Groups[1].Value;
        Assert.Equal("21 DESK 2 240.0000", Scalar("SELECT CONCAT(o.ContactID, ' ', d.ProductCode, ' ', d.QTYOrdered, ' ', d.TotalPrice) FROM Results_Orders o JOIN Results_OrdersDetail d ON d.InvoiceID = o.InvoiceID WHERE o.InvoiceID = " + invoice));
        Assert.Contains("<Description>Oak Desk</Description>", Call(client, "Mobile/mQuoteItem.aspx/GetQuoteItemDetails", "{\"userString\":\"" + us + "\",\"quoteItemID\":" + line + "}"));
        Assert.Contains("\"d\":true", Call(client, "Mobile/mQuoteItem.aspx/DeleteQuoteItem", "{\"userString\":\"" + us + "\",\"quoteItemID\":" + line + "}"));
        Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_QuotesDetail WHERE QuoteID = " + quote)));
    }

    [Fact]
    public void MobileInvoiceLinesAreAddedReadUpdatedAndDeleted()
    {
        var (client, us) = MobileUserWithAnActivity();
        var invoice = Regex.Match(Call(client, "Mobile/mInvoice.aspx/CreateInvoice", "{\"userString\":\"" + us + "\",\"contactID\":21}"), "\"d\":\"(\\d+)\"").Groups[1].Value;
        Call(client, "Mobile/mInvoice.aspx/AddProductItem", "{\"userString\":\"" + us + "\",\"invoiceID\":" + invoice + ",\"productCode\":\"DESK\"}");
        var line = Scalar("SELECT OrdersDetailID FROM Results_OrdersDetail WHERE ProductCode = 'DESK' AND InvoiceID = " + invoice);
        Assert.Contains("<Description>Oak Desk</Description>", Call(client, "Mobile/mInvoiceItem.aspx/GetInvoiceItemDetails", "{\"userString\":\"" + us + "\",\"invoiceItemID\":" + line + "}"));
        Assert.Contains("Invoice Item successfully updated.", Call(client, "Mobile/mInvoiceItem.aspx/UpdateInvoiceItem", "{\"userString\":\"" + us + "\",\"invoiceItemID\":" + line +
            ",\"sequence\":\"1\",\"description\":\"Oak Desk\",\"quantity\":\"2\",\"discount\":\"0\",\"unitMeasure\":\"\",\"unitPrice\":\"120\",\"taxable\":false,\"remarks\":\"\",\"classCode\":\"\",\"location\":\"\"}"));
        Assert.Equal("2 240.0000", Scalar("SELECT CONCAT(QTYOrdered, ' ', TotalPrice) FROM Results_OrdersDetail WHERE OrdersDetailID = " + line));
        Assert.Contains("\"d\":true", Call(client, "Mobile/mInvoiceItem.aspx/DeleteInvoiceItem", "{\"userString\":\"" + us + "\",\"invoiceItemID\":" + line + "}"));
        Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_OrdersDetail WHERE InvoiceID = " + invoice)));
    }

    [Fact]
    public void MobileAssociateAddSavesTheAssociateAndTheSearchFindsIt()
    {
        var (client, us) = MobileUserWithAnActivity();
        var id = Regex.Match(Call(client, "Mobile/mAssociateAdd.aspx/AddAssociate", "{\"userString\":\"" + us + "\",\"contactID\":21,\"firstName\":\"Cy\",\"lastName\":\"Hill\"," +
            "\"companyName\":\"\",\"title\":\"\",\"addressLine1\":\"\",\"addressLine2\":\"\",\"city\":\"\",\"state\":\"\",\"zip\":\"\",\"workPhone\":\"\",\"workPhoneExt\":\"\"," +
            "\"mobilePhone\":\"\",\"mobilePhoneExt\":\"\",\"faxPhone\":\"\",\"faxPhoneExt\":\"\",\"homePhone\":\"\",\"homePhoneExt\":\"\",\"email\":\"\",\"email2\":\"\",\"remarks\":\"\",\"associateType\":\"\"}"),
            "\"d\":\"(\\d+)\"").Groups[1].Value;
        Assert.Equal(21, Convert.ToInt32(Scalar("SELECT ContactID FROM Results_ContactAssociates WHERE LastName = 'Hill' AND AssociateID = " + id)));
        Assert.Contains("<Associate><AssociateID>" + id + "</AssociateID><LastName>Hill</LastName><FirstName>Cy</FirstName>", Call(client, "Mobile/mAssociateSearch.aspx/GetAssociateSearchResults",
            "{\"userString\":\"" + us + "\",\"includePhonetic\":false,\"contactID\":21,\"firstName\":\"\",\"lastName\":\"Hill\"}"));
        Assert.Matches("<AssociateID>" + id + "</AssociateID>\\s*<FirstName>Cy</FirstName>", Call(client, "Mobile/mAssociateDetails.aspx/GetAssociateDetails", "{\"userString\":\"" + us + "\",\"associateID\":\"" + id + "\"}"));
        Assert.Contains("Associate successfully updated.", Call(client, "Mobile/mAssociateDetails.aspx/UpdateAssociate", "{\"userString\":\"" + us + "\",\"associateID\":\"" + id + "\",\"firstName\":\"Cy\"," +
            "\"lastName\":\"Hills\",\"companyName\":\"\",\"title\":\"\",\"addressLine1\":\"\",\"addressLine2\":\"\",\"city\":\"Springfield\",\"state\":\"IL\",\"zip\":\"62701\",\"workPhone\":\"\"," +
            "\"workPhoneExt\":\"\",\"mobilePhone\":\"\",\"mobilePhoneExt\":\"\",\"faxPhone\":\"\",\"faxPhoneExt\":\"\",\"homePhone\":\"\",\"homePhoneExt\":\"\",\"email\":\"\",\"email2\":\"\",\"remarks\":\"\",\"associateType\":\"\"}"));
        Assert.Equal("Hills Springfield, IL 62701", Scalar("SELECT CONCAT(LastName, ' ', CityStateZip) FROM Results_ContactAssociates WHERE AssociateID = " + id));
    }

    [Fact]
    public void MobileUsersSearchListsTheUsersShownInLookups()
    {
        var (client, us) = MobileUser();
        Sql("INSERT INTO SecUsers (UserID, FullName, IncludeInLookupList) VALUES ('ANNL', 'Ann Lee', 'Y'), ('ANNB', 'Ann Bell', 'N')");
        Assert.Contains("<NewDataSet Count=\"1\" MaxRecords=\"100\"><Users><USERID>ANNL</USERID><FullName>Ann Lee</FullName></Users></NewDataSet>",
            Call(client, "Mobile/mUsersSearch.aspx/GetUsersSearchResults", "{\"userString\":\"" + us + "\",\"userID\":\"\",\"userName\":\"Ann\"}"));
    }

    [Fact]
    public void MobileProjectDetailsReadTheProject()
    {
        var (client, us) = MobileUser();
        Sql("INSERT INTO Results_Projects (Code, ProjectName, ContractAmount) VALUES ('P1', 'Roof', 1250.5)");
        // The contract amount comes through T-SQL's STR(amount, 10, 3): right-aligned in 10 characters.
        Assert.Matches("<Code>P1</Code>\\s*<ProjectName>Roof</ProjectName>\\s*<ContractAmount>  1250.500</ContractAmount>",
            Call(client, "Mobile/mProject.aspx/GetProjectDetails", "{\"userString\":\"" + us + "\",\"code\":\"P1\"}"));
    }

    [Fact]
    public void MobileSearchAreaFindsTheContactsOfATypeWithinTheDistance()
    {
        var (client, us) = MobileUser();
        Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'CUST'", "INSERT INTO Lookup_ContactTypes (Code, Description) VALUES ('CUST', 'Customer')",
            "INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, Private, ContactType, Latitude, Longitude, GeocodeStatusID) " +
            "VALUES (21, 'Bo', 'Stone', 'Stone, Bo', 'N', 'CUST', 39.78, -89.65, 1), (22, 'Cy', 'Far', 'Far, Cy', 'N', 'CUST', 41.88, -87.63, 1)");
        Assert.Matches("<Code>CUST</Code>\\s*<Description>Customer</Description>", Call(client, "Mobile/mSearchArea.aspx/GetObjectTypes", "{\"userString\":\"" + us + "\",\"findObject\":\"contact\"}"));
        var found = Call(client, "Mobile/mSearchArea.aspx/GetSearchResults", "{\"userString\":\"" + us + "\",\"userLatitude\":39.79,\"userLongitude\":-89.64,\"distance\":10," +
            "\"findObject\":\"contact\",\"objectType\":\"CUST\"}");
        Assert.Contains("<NewDataSet Count=\"1\" MaxRecords=\"100\"><Contacts><ContactID>21</ContactID>", found);
        Assert.Contains("<Distance>0.87</Distance>", found);
    }

    [Fact]
    public void MobileHomeShowsTheMenusForTheLoggedInUser()
    {
        var (client, us) = MobileUser();
        var page = client.GetStringAsync(site.Url + "Mobile/mHome.aspx?UserString=" + us).Result;
        Assert.Contains("My To-Do List (Admin)", page);
        Assert.Contains("href=\"mContactAdd.aspx?UserString=" + us + "\">Add Contact</a>", page);
    }

    [Fact]
    public void MobileContactDetailsAssignTheContactsSalesRepAndUser()
    {
        var (client, us) = MobileUserWithAnActivity();
        Assert.Contains("\"d\":\"21\"", Call(client, "Mobile/mContactDetails.aspx/SetSalesRep", "{\"userString\":\"" + us + "\",\"contactID\":21,\"salesRepID\":\"ANNL\"}"));
        Assert.Contains("\"d\":\"21\"", Call(client, "Mobile/mContactDetails.aspx/SetAssignedTo", "{\"userString\":\"" + us + "\",\"contactID\":21,\"salesRepID\":\"ADMIN\"}"));
        Assert.Equal("ANNL ADMIN", Scalar("SELECT CONCAT(ContactSalesRep, ' ', AssignedTo) FROM Results_Contacts WHERE ContactID = 21"));
    }

    [Fact]
    public void MobileContactDetailsUpdateTheContact()
    {
        var (client, us) = MobileUserWithAnActivity();
        Assert.Contains("Contact successfully updated.", Call(client, "Mobile/mContactDetails.aspx/UpdateContact", "{\"userString\":\"" + us + "\",\"contactID\":\"21\",\"firstName\":\"Bo\"," +
            "\"lastName\":\"Stone\",\"companyName\":\"\",\"title\":\"\",\"addressLine1\":\"2 Oak\",\"addressLine2\":\"\",\"city\":\"Springfield\",\"state\":\"IL\",\"zip\":\"62701\"," +
            "\"workPhone\":\"\",\"workPhoneExt\":\"\",\"mobilePhone\":\"\",\"mobilePhoneExt\":\"\",\"faxPhone\":\"\",\"faxPhoneExt\":\"\",\"homePhone\":\"\",\"homePhoneExt\":\"\"," +
            "\"email\":\"\",\"email2\":\"\",\"remarks\":\"\",\"contactType\":\"\",\"notes\":\"\",\"assignedTo\":\"\",\"salesRep\":\"\"}"));
        Assert.Equal("2 Oak Springfield, IL 62701", Scalar("SELECT CONCAT(AddressLine1, ' ', CityStateZip) FROM Results_Contacts WHERE ContactID = 21"));
    }

    [Fact]
    public void MobileActivityReportsListTheShownReportsAndTheMailDefaults()
    {
        var (client, us) = MobileUserWithAnActivity();
        Sql("UPDATE Results_Contacts SET Email = 'bo@example.org' WHERE ContactID = 21", "UPDATE Results_SystemConfiguration SET ActivityEmailSubject = 'Your service order'",
            "UPDATE SecUsers SET EmailAddress = 'admin@example.org' WHERE UserID = 'Admin'", "DELETE FROM Results_Reports",
            "INSERT INTO Results_Reports (ReportID, ReportName, ReportModule, HideReportFromList) VALUES (1, 'SO.rpt', 'SERVICE-ORDERS', NULL), (2, 'Hidden.rpt', 'SERVICE-ORDERS', 'Y')");
        var reports = Call(client, "Mobile/mActivity.aspx/GetReports", "{\"userString\":\"" + us + "\",\"activityID\":7}");
        Assert.Contains("<Reports><ReportID>1</ReportID><ReportName>SO.rpt</ReportName></Reports>", reports);
        Assert.DoesNotContain("Hidden.rpt", reports);
        Assert.Contains("<EmailSubject>Your service order</EmailSubject></Reports1><Reports2><EmailTo>bo@example.org</EmailTo></Reports2><Reports3><EmailFrom>admin@example.org</EmailFrom>", reports);
    }

    [Fact]
    public void MobileInvoiceQuoteAndActivityFormsAreMailedAndPrinted()
    {
        var (client, us) = MobileUserWithAnActivity();
        var invoice = Regex.Match(Call(client, "Mobile/mInvoice.aspx/CreateInvoice", "{\"userString\":\"" + us + "\",\"contactID\":21}"), "\"d\":\"(\\d+)\"").Groups[1].Value;
        var quote = Regex.Match(Call(client, "Mobile/mQuote.aspx/CreateQuote", "{\"userString\":\"" + us + "\",\"contactID\":21}"), "\"d\":\"(\\d+)\"").Groups[1].Value;
        string Print(string method, string id, string report = "Form.rpt") => Call(client, method, "{\"userString\":\"" + us + "\"," + id + ",\"reportName\":\"" + report + "\"}");
        Assert.Contains("/_Attachments/I" + invoice + "/Invoice_" + invoice + ".pdf", Print("Mobile/mInvoice.aspx/PrintInvoice", "\"invoiceID\":" + invoice));
        Assert.Contains("/_Attachments/Q" + quote + "/Quote_" + quote + ".pdf", Print("Mobile/mQuote.aspx/PrintQuote", "\"quoteID\":" + quote));
        Assert.Contains("/_Attachments/A7/Activity_7.pdf", Print("Mobile/mActivity.aspx/PrintReport", "\"activityID\":7"));
        Assert.True(File.Exists(site.Dir + "/att/A7/Activity_7.pdf"));
        Assert.Contains("Failed To Get Report For Print.  Report file not found", Print("Mobile/mActivity.aspx/PrintReport", "\"activityID\":7", "None.rpt"));
        foreach (var f in Directory.GetFiles(site.Mail)) File.Delete(f);
        string Send(string method, string id) => Call(client, method, "{\"userString\":\"" + us + "\"," + id + ",\"reportName\":\"Form.rpt\",\"emailFrom\":\"admin%40example.org\"," +
            "\"emailTo\":\"bo%40example.org\",\"emailSubject\":\"Your+form\",\"emailBody\":\"Attached\"}");
        Assert.Contains("Email Sent", Send("Mobile/mInvoice.aspx/EmailInvoice", "\"invoiceID\":" + invoice));
        Assert.Contains("Email Sent", Send("Mobile/mQuote.aspx/EmailQuote", "\"quoteID\":" + quote));
        Assert.Contains(Directory.GetFiles(site.Mail), f => File.ReadAllText(f).Contains("Invoice_" + invoice + ".pdf") && File.ReadAllText(f).Contains("To: bo@example.org"));
        Assert.Contains(Directory.GetFiles(site.Mail), f => File.ReadAllText(f).Contains("Quote_" + quote + ".pdf") && File.ReadAllText(f).Contains("Subject: Your form"));
    }

    [Fact]
    public void MobileActivityIsMovedToAnotherContactAndRepAndListedAmongTheRelatedAndVendorActivities()
    {
        var (client, us) = MobileUserWithAnActivity();
        Sql("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, DisplayName, Private) VALUES (22, 'Cy', 'Hill', 'Hill, Cy', 'N')",
            "INSERT INTO SecUsers (UserID, FullName, EmployeeContactID) VALUES ('ANNL', 'Ann Lee', 21)", "UPDATE SecUsers SET EmployeeContactID = 21 WHERE UserID = 'Admin'");
        Assert.Contains("\"d\":\"7\"", Call(client, "Mobile/mActivity.aspx/SetContact", "{\"userString\":\"" + us + "\",\"activityID\":7,\"contactID\":22}"));
        Assert.Contains("\"d\":\"7\"", Call(client, "Mobile/mActivity.aspx/SetSalesRep", "{\"userString\":\"" + us + "\",\"activityID\":7,\"salesRepID\":\"ANNL\"}"));
        Assert.Equal("22 ANNL", Scalar("SELECT CONCAT(ContactID, ' ', AssignedTo) FROM Results_Activities WHERE ActivityID = 7"));
        Assert.Contains("<Task><ActivityID>7</ActivityID>", Call(client, "Mobile/mActivity.aspx/GetRelatedActivities",
            "{\"userString\":\"" + us + "\",\"associateID\":\"\",\"contactID\":\"22\",\"projectID\":\"\",\"pendingOnly\":true}"));
        // The vendor's activities: those assigned to any user of the logged-in user's employee contact (Ann Lee's, here).
        Assert.Contains("<Task><ActivityID>7</ActivityID>", Call(client, "Mobile/mActivity.aspx/GetVendorActivities", "{\"userString\":\"" + us + "\",\"pendingOnly\":false}"));
        Sql("UPDATE SecUsers SET EmployeeContactID = 23 WHERE UserID = 'ANNL'");
        Assert.Contains("Count=\"0\"", Call(client, "Mobile/mActivity.aspx/GetVendorActivities", "{\"userString\":\"" + us + "\",\"pendingOnly\":false}"));
    }

    [Fact]
    public void MobileActivityDocumentsAreListedWithTheirWebPathsAndDeleted()
    {
        var (client, us) = MobileUserWithAnActivity();
        var file = site.Dir + "/att/A7/plan.pdf";
        Directory.CreateDirectory(site.Dir + "/att/A7"); File.WriteAllText(file, "plan");
        Sql("DELETE FROM Results_Documents", "INSERT INTO Results_Documents (DocumentID, ActivityID, DocumentType, Description, Location, LocationType, Private) " +
            $"VALUES (61, 7, 'PDF', 'Plan', '{file}', 'D', 'N'), (62, 7, 'SIGNATURE', 'Signed', 'x', 'D', 'N')");
        var docs = Call(client, "Mobile/mActivity.aspx/GetDocuments", "{\"userString\":\"" + us + "\",\"activityID\":7}");
        Assert.Matches("<DocumentID>61</DocumentID>[\\s\\S]*<FilePath>http://127.0.0.1:\\d+/+_Attachments/A7/plan.pdf</FilePath>", docs);
        Assert.DoesNotContain("Signed", docs);
        Assert.Contains("\"d\":true", Call(client, "Mobile/mActivity.aspx/DeleteActivityDocument", "{\"userString\":\"" + us + "\",\"documentID\":61}"));
        Assert.False(File.Exists(file));
        Assert.Equal(1L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_Documents")));
    }

    [Fact]
    public void MobileActivityTimerStartsAndStopsWithItsDuration()
    {
        var (client, us) = MobileUserWithAnActivity();
        Sql("UPDATE Results_Activities SET DurationTotal = 30, TimerHasRun = 0 WHERE ActivityID = 7");
        Call(client, "Mobile/mActivity.aspx/StartTime", "{\"userString\":\"" + us + "\",\"activityID\":7,\"startDateTime\":\"2026-03-02 08:00\",\"accuracy\":\"0\",\"latitude\":\"0\",\"longitude\":\"0\",\"altitude\":\"0\"}");
        Assert.Equal("2026-03-02 08:00:00 2026-03-02 08:30:00 1 1", Scalar("SELECT CONCAT(StartDateTime, ' ', EndDateTime, ' ', ActivityProgress, ' ', TimerHasRun) FROM Results_Activities WHERE ActivityID = 7"));
        Sql("UPDATE Results_Activities SET TimerStart = StartDateTime WHERE ActivityID = 7"); // the timer ran from the start
        Call(client, "Mobile/mActivity.aspx/StopTime", "{\"userString\":\"" + us + "\",\"activityID\":7,\"endDateTime\":\"2026-03-02 09:15\",\"accuracy\":\"0\",\"latitude\":\"0\",\"longitude\":\"0\",\"altitude\":\"0\"}");
        Assert.Equal("2026-03-02 09:15:00 2 1 15 75", Scalar("SELECT CONCAT(EndDateTime, ' ', ActivityProgress, ' ', DurationHours, ' ', DurationMinutes, ' ', DurationTotal) FROM Results_Activities WHERE ActivityID = 7"));
    }

    [Fact]
    public void MobileActivityAvailableFindsTheUnassignedActivitiesOfNearbyContactsAndAssociates()
    {
        var (client, us) = MobileUserWithAnActivity(); // activity 7 is assigned, so it isn't available
        Sql("UPDATE Results_Contacts SET Latitude = 39.78, Longitude = -89.65, GeocodeStatusID = 1 WHERE ContactID = 21",
            "INSERT INTO Results_ContactAssociates (AssociateID, ContactID, DisplayName, Latitude, Longitude, GeocodeStatusID) VALUES (41, 21, 'Depot', 39.8, -89.6, 1)",
            "INSERT INTO Results_Activities (ActivityID, ActivityType, Description, StartDateTime, AssignedTo, ContactID, AssociateID, Completed) " +
            "VALUES (8, 'CALL', 'Open call', '2026-03-02 09:00', '', 21, NULL, 'N'), (9, 'CALL', 'Depot call', '2026-03-03 09:00', NULL, 21, 41, 'N')");
        var found = Call(client, "Mobile/mActivityAvailable.aspx/GetActivityAvailableResults", "{\"userString\":\"" + us + "\",\"userLatitude\":39.79,\"userLongitude\":-89.64,\"distance\":10,\"activityType\":\"unselected\",\"activityStartDate\":\"\"}");
        Assert.Matches("Count=\"2\"[\\s\\S]*<ActivityID>8</ActivityID>[\\s\\S]*<ActivityID>9</ActivityID>", found);
        Assert.DoesNotContain("<ActivityID>7</ActivityID>", found);
    }

    [Fact]
    public void MobileConfirmationDialogsAreServed()
    {
        Assert.Contains("Are you sure you want to delete this item?", Get("Mobile/mDeleteConfirm.aspx").Content.ReadAsStringAsync().Result);
        Assert.Contains("Edit all members of this recurrence?", Get("Mobile/mActivityRecurrenceConfirm.aspx").Content.ReadAsStringAsync().Result);
    }

    // A file as the mobile client uploads it to a record (module and ID) of contact 21.
    MultipartFormDataContent Upload(string us, string module, string name) => new MultipartFormDataContent { { new StringContent(us), "UserString" },
        { new StringContent(module), "strModule" }, { new StringContent("7"), "moduleID" }, { new StringContent(""), "categoryCode" }, { new StringContent("21"), "contactID" },
        { new StringContent("Plan"), "uploadDescription" }, { new ByteArrayContent(Encoding.ASCII.GetBytes("hello")), "file", name } };

    [Fact]
    public void MobileVaultDocumentsAreUploadedListedDownloadedAndDeleted()
    {
        var (client, us) = MobileUserWithAnActivity();
        Directory.CreateDirectory(site.Dir + "/vault/nodes/app/Results A/F1"); // the Results company F1 in the vault
        Sql("UPDATE Results_SystemConfiguration SET BelnoRenID = 'F1', BelnoRenQBFileID = 'Q1', BelnoRenRestEMail = 'a@b.example', BelnoRenRestPin = '1234'");
        try
        {
            var uploaded = client.PostAsync(site.Url + "Mobile/SVDocUploadHandler.ashx", Upload(us, "Activity", "plan.txt")).Result.Content.ReadAsStringAsync().Result;
            Assert.Contains("\"Name\":\"plan.txt\",\"Description\":\"Plan\"", uploaded);
            var uri = "/nodes/app/Results A/F1/Activities/7/plan.txt";
            string Docs() => Call(client, "Mobile/mSVDocument.aspx/GetSVDocs", "{\"userString\":\"" + us + "\",\"strModule\":\"Activity\",\"moduleID\":7}");
            Assert.Contains("<DavUri>" + uri + "</DavUri>", Docs());
            var file = client.GetAsync(site.Url + "Mobile/mSVDocument.aspx?UserString=" + us + "&fileName=plan.txt&downloadUri=" + Uri.EscapeDataString(uri)).Result;
            Assert.Equal("attachment; filename=plan.txt", file.Content.Headers.GetValues("Content-Disposition").Single());
            Assert.StartsWith("hello", file.Content.ReadAsStringAsync().Result);
            Assert.Contains("\"d\":true", Call(client, "Mobile/mSVDocument.aspx/DeleteDocument", "{\"userString\":\"" + us + "\",\"davUri\":\"" + uri + "\"}"));
            Assert.DoesNotContain("plan.txt", Docs());
        }
        finally { Sql("UPDATE Results_SystemConfiguration SET BelnoRenID = NULL, BelnoRenRestPin = NULL"); }
    }

    [Fact]
    public void MobileFileUploadSavesTheAttachmentAndItsDocumentRow()
    {
        var (client, us) = MobileUserWithAnActivity();
        Sql("DELETE FROM Results_Documents");
        var answer = client.PostAsync(site.Url + "Mobile/FileUploadHandler.ashx", Upload(us, "A", "note.txt")).Result.Content.ReadAsStringAsync().Result;
        Assert.Contains("\"Location\":\"A7/note.txt\"", answer);
        Assert.Equal("hello", File.ReadAllText(site.Dir + "/att/A7/note.txt"));
        Assert.Equal("A7/note.txt Plan 7 21 ADMIN", Scalar("SELECT CONCAT_WS(' ', d.Location, d.Description, d.ActivityID, d.ContactID, a.UpdatedBy) FROM Results_Documents d JOIN Results_Activities a ON a.ActivityID = d.ActivityID"));
    }

    [Fact]
    public void MobileQuoteResourcesAreSavedReadListedAndDeleted()
    {
        var (client, us) = MobileUserWithAnActivity();
        Sql("DELETE FROM Results_QuoteResources", "INSERT INTO SecUsers (UserID, FullName) VALUES ('ANNL', 'Ann Lee')");
        var quote = Regex.Match(Call(client, "Mobile/mQuote.aspx/CreateQuote", "{\"userString\":\"" + us + "\",\"contactID\":21}"), "\"d\":\"(\\d+)\"").Groups[1].Value;
        string Save(string id, string name, string effective, string expire) => Call(client, "Mobile/mQuoteResource.aspx/SaveQuoteResource", "{\"userString\":\"" + us + "\",\"quoteID\":" + quote +
            ",\"quoteResourceID\":" + id + ",\"resourceName\":\"" + name + "\",\"effective\":\"" + effective + "\",\"expire\":\"" + expire + "\",\"remarks\":\"crew\"}");
        Assert.Contains("\"d\":\"True\"", Save("0", "ANNL", "03/01/2026", "03/05/2026"));
        var id = Scalar("SELECT QuoteResourceID FROM Results_QuoteResources WHERE QuoteID = " + quote).ToString();
        Assert.Equal("ANNL 2026-03-01 2026-03-05 ADMIN", Scalar("SELECT CONCAT_WS(' ', UserID, DATE(Effective), DATE(Expire), AddedBy) FROM Results_QuoteResources WHERE QuoteResourceID = " + id));
        Assert.Contains("Invalid Expire - it must be greater than Effective", Save(id, "ANNL", "03/05/2026", "03/01/2026"));
        Assert.Contains("Invalid Name", Save(id, "NOBODY", "", ""));
        Assert.Contains("\"d\":\"True\"", Save(id, "ANNL", "03/02/2026", ""));
        Assert.Matches("<ResourceName>ANNL</ResourceName>\\s*<Effective>03/02/2026</Effective>\\s*<Expire>03/05/2026</Expire>",
            Call(client, "Mobile/mQuoteResource.aspx/GetQuoteResource", "{\"userString\":\"" + us + "\",\"quoteResourceID\":" + id + "}"));
        Assert.Contains("<QuoteResourceID>" + id + "</QuoteResourceID>", Call(client, "Mobile/mQuote.aspx/GetResources", "{\"userString\":\"" + us + "\",\"quoteID\":" + quote + "}"));
        Assert.Contains("Deleted", Call(client, "Mobile/mQuoteResource.aspx/DeleteQuoteResource", "{\"userString\":\"" + us + "\",\"quoteResourceID\":" + id + "}"));
        Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM Results_QuoteResources")));
    }

    [Fact]
    public void MobileInvoiceAndQuoteTakeTheirBillToShipToAndSalesRep()
    {
        var (client, us) = MobileUserWithAnActivity();
        var invoice = Regex.Match(Call(client, "Mobile/mInvoice.aspx/CreateInvoice", "{\"userString\":\"" + us + "\",\"contactID\":21}"), "\"d\":\"(\\d+)\"").Groups[1].Value;
        var quote = Regex.Match(Call(client, "Mobile/mQuote.aspx/CreateQuote", "{\"userString\":\"" + us + "\",\"contactID\":21}"), "\"d\":\"(\\d+)\"").Groups[1].Value;
        foreach (var (page, key, id) in new[] { ("mInvoice", "invoiceID", invoice), ("mQuote", "quoteID", quote) })
        {
            string Set(string method, string arg) => Call(client, "Mobile/" + page + ".aspx/" + method, "{\"userString\":\"" + us + "\",\"" + key + "\":" + id + "," + arg + "}");
            Assert.Contains("\"d\":\"" + id + "\"", Set("SetBillTo", "\"associateID\":44"));
            Assert.Contains("\"d\":\"" + id + "\"", Set("SetShipTo", "\"associateID\":45"));
            Assert.Contains("\"d\":\"" + id + "\"", Set("SetSalesRep", "\"salesRepID\":\"ANNL\""));
        }
        Assert.Equal("44 45 ANNL", Scalar("SELECT CONCAT_WS(' ', BillToAssociateID, ShipToAssociateID, SalesRep) FROM Results_Orders WHERE InvoiceID = " + invoice));
        Assert.Equal("44 45 ANNL", Scalar("SELECT CONCAT_WS(' ', BillToAssociateID, ShipToAssociateID, SalesRep) FROM Results_Quotes WHERE QuoteID = " + quote));
    }

    // A donor's way to the card payment: guest contact, portal login (marks the session as a donation), 25 in the first fund.
    HttpClient Donor(string email)
    {
        Sql("UPDATE Results_ERP_Settings SET QBMS_AppID = '1', QBMS_AppLogin = 'shop.example', QBMS_ConnectionTicket = 'TKT-1', QBMS_ProductionYN = 'N', CC_PaymentType = 'VISA'",
            "DELETE FROM Lookup_PaymentTypes", "INSERT INTO Lookup_PaymentTypes (Code, Description, IsCreditCard) VALUES ('VISA', 'Visa', 'Y')", "DELETE FROM DORLEDEX_Payments");
        var client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, CookieContainer = new CookieContainer() });
        PostBack("Events/Events_Contact.aspx", Guest(email, "IL"), client);
        PostBack("Donations/Donations_Start.aspx", new Dictionary<string, string> { ["txtUserName"] = email, ["txtPassword"] = "pw", ["cmdGo"] = "Login" }, client);
        var html = client.GetStringAsync(site.Url + "Donations/Donations_Entry.aspx").Result;
        var box = Regex.Match(html, "name=\"([^\"]+)\"[^>]*class=\"txtDonateAmt\"").Groups[1].Value;
        PostBack("Donations/Donations_Entry.aspx", new Dictionary<string, string> { [box] = "25", ["cmdGoToPayment"] = "Proceed to Payment screen" }, client);
        return client;
    }

    static Dictionary<string, string> Card(string number) => new Dictionary<string, string> { ["cboCCType"] = "VISA", ["txtCCNumber"] = number, ["txtCVV"] = "767",
        ["txtMonth"] = "03", ["txtYear"] = (DateTime.Today.Year + 2).ToString(), ["cmdGo"] = "Submit" };

    [Fact]
    public void EventsPaymentChargesTheDonationThroughTheGateway()
    {
        var client = Donor("fay@example.org");
        var declined = PostBack("Events/Events_Payment.aspx", Card("4111111111111112"), client).Content.ReadAsStringAsync().Result;
        Assert.Contains("Failed to process: Request was declined.", declined);
        var approved = PostBack("Events/Events_Payment.aspx", Card("4111111111111111"), client);
        Assert.EndsWith("/Donations/Donations_Completed.aspx", approved.Headers.Location.ToString());
        Assert.Contains("Ann Lee 25.00", site.Gateway.Charges);
        Assert.Equal("Status OK", Scalar("SELECT CCResultMessage FROM DORLEDEX_Payments WHERE PaymentTotalAmount = 25"));
    }

    [Fact]
    public void DonationsCompletedSplitsTheGiftWritesTheAuditFileAndMailsDonorAndStaff()
    {
        var audit = site.Dir + "/temp/donations.txt";
        Sql("DELETE FROM DORLEDEX_SubTypesSplits", "DELETE FROM DORLEDEX_PaymentsDetail", "DELETE FROM Lookup_Class",
            "INSERT INTO DORLEDEX_SubTypesSplits (SplitID, SubType, SplitType, SubTypeDeactivated, ProductCode, Percentage, ClassQBI_ListID) VALUES ('GEN', 'G', 'F', 'N', 'GIFT', 60, 'C1'), ('GEN', 'G', 'F', 'N', 'GIFT', 40, 'C2')",
            "INSERT INTO Lookup_Class (QBI_ListID, ClassCode, BankListID) VALUES ('C1', 'Building', 'B1')",
            $"UPDATE Results_SystemConfiguration SET CCDonate_SendNotificationEMailsTo = 'staff@example.org', CCDonate_EMailFrom = 'gifts@example.org', CCDonate_EMailSubject = 'Thank you', Donate_LandingPageURL = '', Donate_AuditTextFile = '{audit}'");
        foreach (var f in Directory.GetFiles(site.Mail)) File.Delete(f);
        var client = Donor("gus@example.org");
        PostBack("Events/Events_Payment.aspx", Card("4111111111111111"), client);
        var page = client.GetStringAsync(site.Url + "Donations/Donations_Completed.aspx").Result;
        Assert.Contains("Confirmation number: ", page);
        Assert.Equal("1 15.0000 GIFT C1 B1; 1 10.0000 GIFT C2 ", Scalar("SELECT GROUP_CONCAT(CONCAT_WS(' ', EntryLineNo, PaymentAmount, ProductCode, QBI_ClassListID, IFNULL(BankListID, '')) ORDER BY Percentage DESC SEPARATOR '; ') FROM DORLEDEX_PaymentsDetail"));
        Assert.Contains("of $ 25", File.ReadAllText(audit));
        var mails = Directory.GetFiles(site.Mail);
        Assert.Equal(2, mails.Length);
        Assert.Contains(mails, f => File.ReadAllText(f).Contains("gus@example.org") && File.ReadAllText(f).Contains("Donate To | General Fund"));
        Assert.Contains(mails, f => File.ReadAllText(f).Contains("staff@example.org"));
    }

    // A guest contact that logs in to the info portal (PortalEntry?id=info) with its portal login, the INI showing the given tab.
    (HttpClient, string, string) InfoPortal(string email, string tab)
    {
        var ini = site.Dir + "/Results.INI";
        File.WriteAllText(ini, Regex.Replace(File.ReadAllText(ini), @"INFO_TAB_SHOW_\w+=\w+\r?\n", "") + "\r\nINFO_TAB_SHOW_" + tab + "=True\r\n");
        var client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, CookieContainer = new CookieContainer() });
        client.DefaultRequestHeaders.UserAgent.ParseAdd("Mozilla/5.0"); // PortalEntry reads the browser's agent
        PostBack("Events/Events_Contact.aspx", Guest(email, "IL"), client);
        var id = Scalar($"SELECT ContactID FROM Results_Contacts WHERE PortalLoginUserName = '{email}'").ToString();
        Sql($"UPDATE Results_Contacts SET Private = 'N' WHERE ContactID = {id}"); // the portal's record restrictions show no private rows
        var r = PostBack("PortalEntry.aspx?id=info&AcceptsCookies=true", new Dictionary<string, string> { ["TXTUSERID"] = email, ["TXTPASSWORD"] = "pw", ["CmdLogin"] = "Login" }, client);
        Assert.Contains($"/Info/Info_{tab.Substring(0, 1) + tab.Substring(1).ToLower()}.aspx?UserString=", r.Headers.Location.ToString());
        var loc = r.Headers.Location.OriginalString;
        return (client, id, loc.Substring(loc.IndexOf('?')));
    }

    [Fact]
    public void InfoInvoicesListsThePortalContactsInvoicesAndGoesOnToPayThem()
    {
        var (client, id, us) = InfoPortal("hal@example.org", "INVOICES");
        Sql("DELETE FROM Lookup_InvoiceTerms", "INSERT INTO Lookup_InvoiceTerms (Code, Days) VALUES ('NET30', 30)",
            $"INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, BalanceDueAmount, Term) VALUES (601, {id}, '2026-11-01', 100, 40, 'NET30'), (602, 99, '2026-11-02', 5, 5, '')");
        var html = client.GetStringAsync(site.Url + "Info/Info_Invoices.aspx" + us).Result;
        var text = Regex.Replace(html, "<[^>]+>", " ");
        Assert.Matches(@"601\s+11/0?1/2026[^\n]*?\s2026-12-01", text); // the due date: the invoice date and the NET30 term's 30 days
        Assert.DoesNotContain("602", text);
        var pay = Regex.Match(html, "name=\"([^\"]*cmdOpenInvoicePayment)\"").Groups[1].Value;
        var r = PostBack("Info/Info_Invoices.aspx" + us, new Dictionary<string, string> { [pay] = "Pay Open Invoices" }, client);
        Assert.Contains("/InvoicePmt/InvPmt_Invoices.aspx?UserString=", r.Headers.Location.ToString());
    }

    [Fact]
    public void InvPmtCompletedAppliesTheCardPaymentToTheInvoiceAndMailsTheReceipt()
    {
        var (client, id, us) = InfoPortal("ida@example.org", "INVOICES");
        Sql("UPDATE Results_ERP_Settings SET QBMS_AppID = '1', QBMS_AppLogin = 'shop.example', QBMS_ConnectionTicket = 'TKT-1', QBMS_ProductionYN = 'N', CC_PaymentType = 'VISA'",
            "DELETE FROM Lookup_PaymentTypes", "INSERT INTO Lookup_PaymentTypes (Code, Description, IsCreditCard) VALUES ('VISA', 'Visa', 'Y')", "DELETE FROM Results_Payments",
            "UPDATE Results_SystemConfiguration SET CCInvPmt_SendNotificationEMailsTo = 'billing@example.org', CCInvPmt_EMailSubject = 'Receipt'",
            $"UPDATE Results_Contacts SET InvYTDPaid = 0, InvHTDPaid = 0, InvBalanceDue = 40 WHERE ContactID = {id}",
            $"INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, PaymentAmount, BalanceDueAmount, CategoryCode, ClassCode) VALUES (701, {id}, '2026-11-01', 100, 60, 40, 'SVC', 'EAST')",
            "INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, PrintSequence, Description) VALUES (9, 701, 1, 'Repairs')");
        foreach (var f in Directory.GetFiles(site.Mail)) File.Delete(f);
        var html = client.GetStringAsync(site.Url + "Info/Info_Invoices.aspx" + us).Result;
        PostBack("Info/Info_Invoices.aspx" + us, new Dictionary<string, string> { [Regex.Match(html, "name=\"([^\"]*cmdOpenInvoicePayment)\"").Groups[1].Value] = "Pay Open Invoices" }, client);
        html = client.GetStringAsync(site.Url + "InvoicePmt/InvPmt_Invoices.aspx" + us).Result;
        var boxes = new Dictionary<string, string> { [Regex.Match(html, "name=\"([^\"]*cb1)\"").Groups[1].Value] = "on", [Regex.Match(html, "name=\"([^\"]*cbEMail)\"").Groups[1].Value] = "on", ["CmdGo"] = "Go" };
        PostBack("InvoicePmt/InvPmt_Invoices.aspx" + us, boxes, client);
        var r = PostBack("Events/Events_Payment.aspx", Card("4111111111111111"), client);
        Assert.EndsWith("/InvoicePmt/InvPmt_Completed.aspx", r.Headers.Location.ToString());
        var page = client.GetStringAsync(site.Url + "InvoicePmt/InvPmt_Completed.aspx").Result;
        Assert.Contains("Confirmation number: ", page);
        Assert.Equal("0.0000 100.0000", Scalar("SELECT CONCAT(BalanceDueAmount, ' ', PaymentAmount) FROM Results_Orders WHERE InvoiceID = 701"));
        Assert.Equal("40.0000 SVC EAST", Scalar("SELECT CONCAT_WS(' ', PaymentAmount, CategoryCode, ClassCode) FROM Results_Payments WHERE InvoiceID = 701"));
        Assert.Equal(0.0, Convert.ToDouble(Scalar($"SELECT InvBalanceDue FROM Results_Contacts WHERE ContactID = {id}")));
        Assert.Equal(2, Directory.GetFiles(site.Mail).Length);
    }

    [Fact]
    public void InfoActivitiesListsThePortalContactsActivities()
    {
        var (client, id, us) = InfoPortal("jo@example.org", "ACTIVITIES");
        Sql("DELETE FROM Results_Activities", $"INSERT INTO Results_Activities (ActivityID, ContactID, ActivityType, Description, StartDateTime, StartDate, Private) VALUES (801, {id}, 'CALL', 'Called about the roof', '2026-11-03 10:00', '2026-11-03', 'N'), (802, 99, 'CALL', 'Not her call', '2026-11-03 11:00', NULL, 'N')");
        var text = Regex.Replace(client.GetStringAsync(site.Url + "Info/Info_Activities.aspx" + us).Result, "<[^>]+>", " ");
        Assert.Contains("Called about the roof", text);
        Assert.DoesNotContain("Not her call", text);
        // 041: the activity's view (the grid's Select), the portal contact's own activities only.
        text = Regex.Replace(client.GetStringAsync(site.Url + "Info/Info_ActivityDetails.aspx" + us + "&id=801").Result, "<[^>]+>", " ");
        Assert.Matches(@"11/03/2026[\s\S]*Called about the roof", text);
    }

    [Fact]
    public void DonationsContactLoadsTheDonorAndHandsOverToPayment()
    {
        PostBack("Events/Events_Contact.aspx", Guest("kim@example.org", "IL"));
        var client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, CookieContainer = new CookieContainer() });
        PostBack("Donations/Donations_Start.aspx", new Dictionary<string, string> { ["txtUserName"] = "kim@example.org", ["txtPassword"] = "pw", ["cmdGo"] = "Login" }, client);
        var html = client.GetStringAsync(site.Url + "Donations/Donations_Contact.aspx").Result;
        Assert.Matches("name=\"txtCity\"[^>]*value=\"Springfield\"|value=\"Springfield\"[^>]*name=\"txtCity\"", html);
        var r = PostBack("Donations/Donations_Contact.aspx", new Dictionary<string, string> { ["txtAmount"] = "30", ["txtFirstName"] = "Kim", ["txtLastName"] = "Lee", ["cmdGo"] = "Continue" }, client);
        Assert.EndsWith("/Events/Events_Payment.aspx", r.Headers.Location.ToString());
        Assert.Contains("$30.00", client.GetStringAsync(site.Url + "Events/Events_Payment.aspx").Result);
    }

    [Fact]
    public void DonationsTestShowsTheNewAccountForm()
    {
        var html = Get("Donations/Donations_Test.aspx").Content.ReadAsStringAsync().Result;
        Assert.Contains("Create A New Account", html);
        Assert.Contains(">Alabama</option>", html);
    }

    [Fact]
    public void EventsRegistrationSellsATicketAppliesACodeAndCompletesTheOrder()
    {
        Sql("DELETE FROM Results_ERP_Products", "DELETE FROM Results_Products", "DELETE FROM Results_Payments",
            "INSERT INTO Results_Products (ProductCode, ProductDescription, Price) VALUES ('TICKET', 'Banquet ticket', 40), ('DVD', 'Banquet DVD', 15)",
            "INSERT INTO Results_ERP_Products (EventCode, ProductCode, DisplayOrder) VALUES ('BH2014', 'TICKET', 1), ('BH2014', 'DVD', 2)",
            "UPDATE Results_ERP_Events SET PromoCodes = 'SPRING=25', SendNotificationEMailsTo = 'events@example.org', EMailSubject = 'Registered'",
            "UPDATE Results_ERP_Settings SET QBMS_AppID = '1', QBMS_AppLogin = 'shop.example', QBMS_ConnectionTicket = 'TKT-1', QBMS_ProductionYN = 'N', CC_PaymentType = 'VISA'",
            "DELETE FROM Lookup_PaymentTypes", "INSERT INTO Lookup_PaymentTypes (Code, Description, IsCreditCard) VALUES ('VISA', 'Visa', 'Y')");
        var client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, CookieContainer = new CookieContainer() });
        client.GetAsync(site.Url + "Events/Events_Selection.aspx?EventID=BH2014").Wait();
        PostBack("Events/Events_Who.aspx", new Dictionary<string, string> { ["txtTotalGuests"] = "1", ["radioWho"] = "rdNew", ["cmdGo"] = "Submit" }, client);
        PostBack("Events/Events_Contact.aspx", Guest("lou@example.org", "IL"), client);
        var html = client.GetStringAsync(site.Url + "Events/Events_Products.aspx").Result;
        Assert.Matches(@"DVD</td><td[^>]*>Banquet DVD</td><td[^>]*>\$15\.00<", html);
        var r = PostBack("Events/Events_Products.aspx", new Dictionary<string, string> { [Regex.Match(html, "name=\"([^\"]*cbox2)\"").Groups[1].Value] = "on", ["CmdGo"] = "Add to Cart & Continue" }, client);
        Assert.EndsWith("/Events/Events_Review2.aspx", r.Headers.Location.ToString());
        // The code SPRING takes 25% off the $15.00.
        html = PostBack("Events/Events_Review2.aspx", new Dictionary<string, string> { ["txtPromoCode"] = "spring", ["cmdApply"] = "Apply" }, client).Content.ReadAsStringAsync().Result;
        Assert.Contains("<s>$15.00</s><br />$11.25", html);
        PostBack("Events/Events_Review2.aspx", new Dictionary<string, string> { ["txtPromoCode"] = "spring", ["CmdGo"] = "Continue to Payment form" }, client);
        foreach (var f in Directory.GetFiles(site.Mail)) File.Delete(f);
        var card = Card("4111111111111111"); card["txtFirstName"] = "Lou"; card["txtLastName"] = "Lee"; card["txtEMail"] = "lou@example.org";
        Assert.EndsWith("/Events/Events_Completed.aspx", PostBack("Events/Events_Payment.aspx", card, client).Headers.Location.ToString());
        Assert.Contains("Confirmation number: ", client.GetStringAsync(site.Url + "Events/Events_Completed.aspx").Result);
        var id = Scalar("SELECT ContactID FROM Results_Contacts WHERE PortalLoginUserName = 'lou@example.org'");
        Assert.Equal("11.2500 0.0000", Scalar($"SELECT CONCAT(InvoiceAmount, ' ', BalanceDueAmount) FROM Results_Orders WHERE ContactID = {id}"));
        Assert.Equal("DVD 15.0000; SPRING -3.7500", Scalar($"SELECT GROUP_CONCAT(CONCAT(ProductCode, ' ', TotalPrice) ORDER BY PrintSequence SEPARATOR '; ') FROM Results_OrdersDetail WHERE ContactID = {id}"));
        Assert.Equal("11.2500 Status OK", Scalar($"SELECT CONCAT(PaymentAmount, ' ', CCResultMessage) FROM Results_Payments WHERE ContactID = {id} AND InvoiceID > 0"));
        Assert.Equal(2, Directory.GetFiles(site.Mail).Length); // staff and the registrant
    }

    [Fact]
    public void EventsWhoAsksSeveralAttendeesToConfirmBeforeTheContactForm()
    {
        var client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, CookieContainer = new CookieContainer() });
        client.GetAsync(site.Url + "Events/Events_Selection.aspx?EventID=BH2014").Wait();
        var who = new Dictionary<string, string> { ["txtTotalGuests"] = "3", ["radioWho"] = "rdNew", ["cmdGo"] = "Submit" };
        var html = PostBack("Events/Events_Who.aspx", who, client).Content.ReadAsStringAsync().Result;
        Assert.Contains("name=\"cmdGo2\"", html); // the several-attendees row, in place of the guest count
        Assert.DoesNotContain("name=\"txtTotalGuests\"", html);
        var r = PostBack("Events/Events_Who.aspx", new Dictionary<string, string> { ["cmdGo2"] = "Continue" }, client);
        Assert.EndsWith("/Events/Events_Contact.aspx", r.Headers.Location.ToString());
    }
}
