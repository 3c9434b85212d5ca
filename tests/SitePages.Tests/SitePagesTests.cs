extern alias geo;
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Threading;
using Xunit;

// The laid-out site (web/layout) on the IIS stand-in, against MariaDB. session.aspx stands for the portal login
// (002 PortalEntry), which starts the session the pages check: LoggedIn and TimeIn.
public class PagesSite : IDisposable
{
    public readonly string Url;
    readonly Process host;
    readonly string dir;
    readonly SqlServerStandIn.TdsServer sql = new SqlServerStandIn.TdsServer(0); // the grid pages' SQL Server
    public readonly geo::Geocoding.StandIn.GeocodingServer Geo;

    public PagesSite()
    {
        var root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."));
        dir = Path.Combine(Path.GetTempPath(), "site-" + Guid.NewGuid().ToString("N"));
        var p = Process.Start(new ProcessStartInfo("python3", $"\"{root}/web/layout\" \"{dir}\" --no-build") { UseShellExecute = false, RedirectStandardOutput = true });
        p.StandardOutput.ReadToEnd(); p.WaitForExit();
        var ini = Path.Combine(dir, "Results.INI");
        File.WriteAllText(ini, File.ReadAllText(ini).Replace("127.0.0.1,1433", "127.0.0.1," + sql.Port));
        File.AppendAllText(ini, "\r\nCFG_RequestInfo_ConactAssignedTo_UserID=Admin\r\nCFG_RequestInfo_ContactType_Code=LEAD\r\nCFG_RequestInfo_ActivityAssignedTo_UserID=Admin\r\nCFG_RequestInfo_ActivityType_Code=CALL\r\n");   // the request form's settings
        File.WriteAllText(Path.Combine(dir, "session.aspx"), "<%@ Page Language=\"C#\" %><% Session[\"LoggedIn\"] = \"true\"; Session[\"TimeIn\"] = DateTime.Now; %>");
        var l = new TcpListener(IPAddress.Loopback, 0); l.Start(); int port = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
        l = new TcpListener(IPAddress.Loopback, 0); l.Start(); int geoPort = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
        Geo = new geo::Geocoding.StandIn.GeocodingServer(geoPort);   // the geocoding service, where the site's GeocodingUrl points
        File.WriteAllText(Path.Combine(dir, "web.config"), File.ReadAllText(Path.Combine(dir, "web.config")).Replace("http://127.0.0.1:2527/maps/api/geocode/json", Geo.Url));
        Directory.CreateDirectory(Path.Combine(dir, "temp")); // ErrorLog's temp/WebErrorLog.log
        var photos = Directory.CreateDirectory(Path.Combine(dir, "attachments"));  // the documents page's folder, by the name it uses
        symlink(photos.FullName, dir + @"/C:\Projects\ResultsData\_Attachments\A202");
        File.WriteAllBytes(Path.Combine(photos.FullName, "roof.png"), Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mP8z8BQDwAEhQGAhKmMIQAAAABJRU5ErkJggg=="));
        var psi = new ProcessStartInfo("mono", $"\"{dir}/bin/WebHost.exe\" \"{dir}\" {port}") { UseShellExecute = false, RedirectStandardOutput = true, WorkingDirectory = dir };
        psi.EnvironmentVariables["PATH"] = root + "/stubs:" + Environment.GetEnvironmentVariable("PATH");
        host = Process.Start(psi);
        host.StandardOutput.ReadLine();
        Url = $"http://127.0.0.1:{port}/";
    }

    [System.Runtime.InteropServices.DllImport("libc")] static extern int symlink(string target, string link);

    public void Dispose() { sql.Dispose(); Geo.Dispose(); try { host.Kill(); host.WaitForExit(); Directory.Delete(dir, true); } catch { } }
}

public class SitePagesTests : IClassFixture<PagesSite>
{
    readonly PagesSite site;
    readonly HttpClient http = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, UseCookies = true }) { Timeout = TimeSpan.FromMinutes(3) };

    public SitePagesTests(PagesSite site)
    {
        this.site = site;
        // JDOE (password SECRET), a user with no access rows: every node is refused. ADMIN (password RESULTS) passes every node.
        string c(string s) => Utility.xx_crypt(s);
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            foreach (var sql in new[] { "DELETE FROM SecUsers WHERE UserID IN ('JDoe', 'Admin')",
                "INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " +
                "VALUES ('Admin', '26', '4277868287', '4277868287', '4245545055', '55', '59466062536160', 'Y', '26', 'Y', 1, 0, '')",
                $"INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM, UserConfiguration) " +
                $"VALUES ('JDoe', '{c("8")}', '{c("Jane")}', '{c("Doe")}', '{c("JDOE")}', '{c("N")}', '{c("SECRET")}', 'Y', '{c("3")}', 'Y', 1, 0, '')" })
                new OdbcCommand(sql, db).ExecuteNonQuery();
        }
    }

    string UserString(string user = "jdoe", string password = "secret")
    {
        var login = http.PostAsync(site.Url + "Results.aspx?Activity=LOGIN", new FormUrlEncodedContent(new Dictionary<string, string> { ["TXTUSERID"] = user, ["TXTPASSWORD"] = password })).Result;
        http.GetAsync(site.Url + "session.aspx").Result.EnsureSuccessStatusCode();
        return Regex.Match(login.Headers.Location.OriginalString, "UserString=[A-Z0-9]+").Value;
    }

    static void Sql(params string[] commands)
    {
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            foreach (var sql in commands) new OdbcCommand(sql, db).ExecuteNonQuery();
        }
    }

    string Get(string page, string us) => http.GetAsync(site.Url + page + (page.Contains("?") ? "&" : "?") + us).Result.Content.ReadAsStringAsync().Result;

    static Dictionary<string, string> Form(string html, params string[] fields)
    {
        var form = new Dictionary<string, string>();
        foreach (Match m in Regex.Matches(html, "<input type=\"hidden\" name=\"(__[A-Z]+)\" id=\"[^\"]*\" value=\"([^\"]*)\""))
            form[m.Groups[1].Value] = WebUtility.HtmlDecode(m.Groups[2].Value);
        for (int i = 0; i < fields.Length; i += 2) form[fields[i]] = fields[i + 1];
        return form;
    }

    string Post(string page, Dictionary<string, string> form) => http.PostAsync(site.Url + page, new FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result;

    [Fact]
    public void NamedSearchIsChosenAppliedAndCleared()
    {
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            new OdbcCommand("DELETE FROM QBProperties WHERE ScreenNum = 109", db).ExecuteNonQuery();
            new OdbcCommand("INSERT INTO QBProperties (ScreenNum, QueryID, QueryType, QBTemp) VALUES (109, 'Open quotes', 'S', 0)", db).ExecuteNonQuery();
        }
        var page = "NamedSearch.aspx?TableNumber=109&" + UserString("admin", "results");
        var html = http.GetAsync(site.Url + page).Result.Content.ReadAsStringAsync().Result;
        var id = Regex.Match(html, "<option value=\"(\\d+)\">Open quotes</option>").Groups[1].Value;
        Assert.NotEqual("", id);
        html = Post(page, Form(html, "__EVENTTARGET", "ddlNamedSearch", "ddlNamedSearch", id));
        html = Post(page, Form(html, "ddlNamedSearch", id, "btnApply", "Apply Filter"));
        Assert.Matches("window.opener.parent.location.href=\"[^\"]*Results.aspx\\?TableNumber=109&UserString=[A-Z0-9]+[^\"]*&Activity=SEARCH", html);
        html = Post(page, Form(html, "ddlNamedSearch", id, "btnClear", "Clear Filter"));
        Assert.Matches("window.opener.parent.location.href=\"[^\"]*Results.aspx\\?TableNumber=109&UserString=[A-Z0-9]+(&WHERECLAUSE=[^&\"]*)?\"", html);
    }

    [Fact]
    public void TheSalesOppsGridListsOpportunitiesFromTheDatabase()
    {
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            foreach (var sql in new[] { "DELETE FROM Results_Projects WHERE Code IN ('OPP1', 'PRJ1')", "DELETE FROM Results_Contacts WHERE ContactID = 99001",
                "INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (99001, 'Hall Church')",
                "INSERT INTO Results_Projects (Code, ProjectName, ContactID, IsOpportunity) VALUES ('OPP1', 'Roof for the hall', 99001, 'Y'), ('PRJ1', 'Plain project', 99001, 'N')" })
                new OdbcCommand(sql, db).ExecuteNonQuery();
        }
        var html = http.GetAsync(site.Url + "RENVAREL_SalesOpps.aspx?" + UserString("admin", "results")).Result.Content.ReadAsStringAsync().Result;
        Assert.Matches("data-key-Code=\"OPP1\"(.|\n)*>Hall Church<(.|\n)*>Roof for the hall<", html);
        Assert.DoesNotContain("Plain project", html);
    }

    [Fact]
    public void TheRibbonRoutesToADataCenter()
    {
        var us = UserString("admin", "results");
        var html = http.GetAsync(site.Url + "Unauthorized.aspx?" + us).Result.Content.ReadAsStringAsync().Result;
        var click = Regex.Match(WebUtility.HtmlDecode(html), "_value:'mylinks.contacts'.*?__doPostBack\\('([^']*)','([^']*)'\\)");
        Assert.True(click.Success);
        var routed = http.PostAsync(site.Url + "Unauthorized.aspx?" + us, new FormUrlEncodedContent(Form(html, "__EVENTTARGET", click.Groups[1].Value, "__EVENTARGUMENT", click.Groups[2].Value))).Result;
        Assert.Equal(HttpStatusCode.Found, routed.StatusCode);
        Assert.Matches("^/RENVAREL_Contacts.aspx\\?UserString=[A-Z0-9]+&viewmode=my$", routed.Headers.Location.OriginalString);
    }

    [Fact]
    public void ARefusedUserIsSentToUnauthorizedWhichReturnsHome()
    {
        var us = UserString();
        var refused = http.GetAsync(site.Url + "RENVAREL_SalesOpps.aspx?" + us).Result;
        Assert.Equal(HttpStatusCode.Found, refused.StatusCode);
        Assert.StartsWith("/Unauthorized.aspx?UserString=", refused.Headers.Location.OriginalString);   // with a user string made anew

        var page = http.GetAsync(site.Url + "Unauthorized.aspx?" + us).Result;
        var html = page.Content.ReadAsStringAsync().Result;
        Assert.Equal(HttpStatusCode.OK, page.StatusCode);
        Assert.Contains("You do not have Access Rights", html);
        Assert.Contains(">JDOE<", html);          // lblUser
        Assert.Contains("Contacts", html);        // the master page's ribbon

        var back = http.PostAsync(site.Url + "Unauthorized.aspx?" + us, new FormUrlEncodedContent(Form(html, "ctl00$ContentPlaceHolder1$Button1", "Return"))).Result;
        Assert.Equal(HttpStatusCode.Found, back.StatusCode);
        Assert.Matches("ResultsHome.aspx\\?UserString=[A-Z0-9]+$", back.Headers.Location.OriginalString);
    }

    // A contact (not private) with one row in each data center's table.
    static void DataCenterRows() => Sql("DELETE FROM Results_Contacts WHERE ContactID = 99001", "DELETE FROM Results_Orders WHERE InvoiceID = 99011",
        "DELETE FROM Results_SalesOrders WHERE SalesOrderID = 99012", "DELETE FROM Results_Quotes WHERE QuoteID = 99013", "DELETE FROM Results_Payments WHERE PaymentID = 99014",
        "DELETE FROM Results_Expenses WHERE ExpenseID = 99015", "DELETE FROM Results_Activities WHERE ActivityID = 99001", "DELETE FROM Results_ContactAssociates WHERE AssociateID = 99017",
        "DELETE FROM Results_Products WHERE ProductCode = 'SHINGLE'", "DELETE FROM Results_Projects WHERE Code = 'PRJ9'",
        "INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, Private) VALUES (99001, 'Hall Church', 'Hall', 'N')",
        "INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate) VALUES (99011, 99001, '2026-12-01')",
        "INSERT INTO Results_SalesOrders (SalesOrderID, ContactID, OrderDate) VALUES (99012, 99001, '2026-12-01')",
        "INSERT INTO Results_Quotes (QuoteID, ContactID, QuoteDate) VALUES (99013, 99001, '2026-12-01')",
        "INSERT INTO Results_Payments (PaymentID, ContactID, PaymentDate, PaymentAmount) VALUES (99014, 99001, '2026-12-01', 12.5)",
        "INSERT INTO Results_Expenses (ExpenseID, ContactID, ExpenseDate, ExpenseDescription) VALUES (99015, 99001, '2026-12-01', 'Taxi to the hall')",
        "INSERT INTO Results_Activities (ActivityID, ContactID, Description, StartDate, StartDateTime, DurationTotal, AllDayActivity, AssignedTo) VALUES (99001, 99001, 'Visit the hall', '2026-12-01', '2026-12-01 09:00', 60, 'N', 'ADMIN')",
        "INSERT INTO Results_ContactAssociates (AssociateID, ContactID, DisplayName) VALUES (99017, 99001, 'Bob Verger')",
        "INSERT INTO Results_Products (ProductCode, ProductDescription, Price) VALUES ('SHINGLE', 'Roof shingle', 3.5)",
        "INSERT INTO Results_Projects (Code, ProjectName, ContactID, IsOpportunity) VALUES ('PRJ9', 'New hall roof', 99001, 'N')");

    [Theory]
    [InlineData("RENVAREL_Invoices.aspx", ">99011<", ">Hall Church<")]
    [InlineData("RENVAREL_SalesOrders.aspx", ">99012<", ">Hall Church<")]
    [InlineData("RENVAREL_Quotes.aspx", ">99013<", ">Hall Church<")]
    [InlineData("RENVAREL_Payments.aspx", ">99014<", ">Hall Church<")]
    [InlineData("RENVAREL_Expenses.aspx", ">Taxi to the hall<", ">Hall Church<")]
    [InlineData("RENVAREL_Activities.aspx", ">Visit the hall<", ">Hall Church<")]
    [InlineData("RENVAREL_Contacts.aspx", ">Hall Church<", ">Hall<")]
    [InlineData("RENVAREL_ContactAssociates.aspx", ">Bob Verger<", ">Hall Church<")]
    [InlineData("RENVAREL_Projects.aspx", ">New hall roof<", ">Hall Church<")]
    [InlineData("RENVAREL_Products.aspx", ">SHINGLE<", ">Roof shingle<")]
    public void ADataCenterListsItsRows(string page, string row, string contact)
    {
        DataCenterRows();
        var html = Get(page, UserString("admin", "results"));
        Assert.Contains(row, html);
        Assert.Contains(contact, html);
    }

    [Fact]
    public void TheDocumentsPageListsTheAttachedFilesAndZipsThem()
    {
        var us = UserString("admin", "results");
        var html = Get("RENVAREL_Documents.aspx", us);
        Assert.Contains("roof.png", html);
        var zip = http.PostAsync(site.Url + "RENVAREL_Documents.aspx?" + us, new FormUrlEncodedContent(Form(html, "ctl00$ContentPlaceHolder1$Button2", "Download all images"))).Result.Content.ReadAsByteArrayAsync().Result;
        Assert.Equal("PK", System.Text.Encoding.ASCII.GetString(zip, 0, 2));
        Assert.Contains("roof.png", System.Text.Encoding.ASCII.GetString(zip));
    }

    [Fact]
    public void NotifyStaffListsTheUsersKnownToTSheets()
    {
        Sql("UPDATE SecUsers SET TSheetsID = 7, FullName = 'Admin User', EmailAddress = 'admin@localhost' WHERE UserID = 'Admin'", "UPDATE SecUsers SET TSheetsID = NULL WHERE UserID = 'JDoe'");
        var html = Get("NotifyStaff.aspx", UserString("admin", "results"));
        Assert.Matches(">7<(.|\n)*>Admin User<(.|\n)*>admin@localhost<", html);
        Assert.DoesNotContain(">Jane", html);
    }

    [Fact]
    public void AQuoteIsConvertedToAnInvoice()
    {
        DataCenterRows();
        var us = UserString("admin", "results");
        var html = Get("ConvertToInvoice.aspx?QuoteID=99013", us);
        Assert.Contains("Do you want to Convert this Quote to an Invoice?", html);
        html = Post("ConvertToInvoice.aspx?QuoteID=99013&" + us, Form(html, "hfConvertSalesOpp", "false", "btnConvert", "Convert"));
        var id = Regex.Match(html, "Created Invoice ID (\\d+)");
        Assert.True(id.Success, Regex.Match(html, "Error creating Invoice[^<]*").Value);
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            Assert.Equal(99001, Convert.ToInt32(new OdbcCommand("SELECT ContactID FROM Results_Orders WHERE InvoiceID = " + id.Groups[1].Value, db).ExecuteScalar()));
        }
    }

    [Fact]
    public void ASalesOrderIsConvertedWhole()
    {
        DataCenterRows();
        Sql("UPDATE Results_SalesOrders SET OpenSalesOrder = 'Y' WHERE SalesOrderID = 99012", "DELETE FROM Results_SalesOrdersDetail WHERE SalesOrderID = 99012",
            "INSERT INTO Results_SalesOrdersDetail (SalesOrdersDetailID, SalesOrderID, ContactID, ProductCode, QtyOrdered, QtyInvoiced, UnitPrice, Taxable) VALUES (99012, 99012, 99001, 'SHINGLE', 4, 0, 3.5, 'N')");
        var us = UserString("admin", "results");
        var html = Get("ConvertSalesOrderToInvoice.aspx?SalesOrderID=99012", us);
        Assert.Contains("Would you like to create a partial invoice from Sales Order ID 99012", html);
        html = Post("ConvertSalesOrderToInvoice.aspx?SalesOrderID=99012&" + us, Form(html, "btnNo", "No"));
        var id = Regex.Match(html, "Created Invoice ID (\\d+)");
        Assert.True(id.Success, Regex.Match(html, "Error creating Invoice[^<]*").Value);
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            Assert.Equal(4.0, Convert.ToDouble(new OdbcCommand("SELECT SUM(QtyOrdered) FROM Results_OrdersDetail WHERE InvoiceID = " + id.Groups[1].Value, db).ExecuteScalar()));
        }
    }

    [Fact]
    public void ASalesOrderIsConvertedInPart()
    {
        DataCenterRows();
        Sql("UPDATE Results_SalesOrders SET OpenSalesOrder = 'Y' WHERE SalesOrderID = 99012", "DELETE FROM Results_SalesOrdersDetail WHERE SalesOrderID = 99012",
            "INSERT INTO Results_SalesOrdersDetail (SalesOrdersDetailID, SalesOrderID, ContactID, ProductCode, QtyOrdered, QtyInvoiced, UnitPrice, Taxable) VALUES (99012, 99012, 99001, 'SHINGLE', 4, 0, 3.5, 'N')");
        var page = "ConvertSalesOrderToInvoice.aspx?SalesOrderID=99012&" + UserString("admin", "results");
        var html = Post(page, Form(Get(page, ""), "btnPartial", "Partial"));
        var qty = Regex.Match(html, "value=\"4\" name=\"(gridDetailItems[^\"]*ToInv)\"");   // the line's quantity left to invoice
        Assert.True(qty.Success);
        html = Post(page, AllFields(html, qty.Groups[1].Value, "3", "btnAdd", "Add Selected Products"));
        var id = Regex.Match(html, "Created Invoice ID (\\d+)");
        Assert.True(id.Success, Regex.Match(html, "Error creating Invoice[^<]*").Value);
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            Assert.Equal(3.0, Convert.ToDouble(new OdbcCommand("SELECT SUM(QtyOrdered) FROM Results_OrdersDetail WHERE InvoiceID = " + id.Groups[1].Value, db).ExecuteScalar()));
            Assert.Equal(3.0, Convert.ToDouble(new OdbcCommand("SELECT QtyInvoiced FROM Results_SalesOrdersDetail WHERE SalesOrdersDetailID = 99012", db).ExecuteScalar()));
        }
    }

    [Theory]
    [InlineData("QuoteRapidAdd.aspx?QuoteID=99013", "RENVAREL_Quotes.aspx", "SELECT ProductCode FROM Results_QuotesDetail WHERE QuoteID = 99013")]
    [InlineData("SalesOrderRapidAdd.aspx?SalesOrderID=99012", "RENVAREL_SalesOrders.aspx", "SELECT ProductCode FROM Results_SalesOrdersDetail WHERE SalesOrderID = 99012")]
    public void RapidAddPutsTheTickedProductsOnTheOrder(string page, string list, string lines)
    {
        DataCenterRows();
        Sql("DELETE FROM Results_QuotesDetail WHERE QuoteID = 99013", "DELETE FROM Results_SalesOrdersDetail WHERE SalesOrderID = 99012", "DELETE FROM Lookup_ProductCategories WHERE Code = 'ROOF'",
            "INSERT INTO Lookup_ProductCategories (Code, Description) VALUES ('ROOF', 'Roofing')", "UPDATE Results_Products SET ProductCategory = 'ROOF' WHERE ProductCode = 'SHINGLE'");
        var us = UserString("admin", "results");
        Get(list, us);   // the data center the page returns to
        var html = Get(page, us);
        Assert.Contains(">Roof shingle<", html);
        var done = http.PostAsync(site.Url + page + "&" + us, new FormUrlEncodedContent(Form(html, Regex.Match(html, "name=\"([^\"]*)\" type=\"checkbox\"").Groups[1].Value, "on", "btnAddAndExit", "Add and Exit"))).Result;
        Assert.Contains(list, done.Headers.Location.OriginalString);
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            Assert.Equal("SHINGLE", new OdbcCommand(lines, db).ExecuteScalar());
        }
    }

    [Fact]
    public void WAMActivitiesListsThePendingActivitiesAndSortsByStart()
    {
        var today = DateTime.Now.ToString("yyyy-MM-dd");
        Sql("DELETE FROM Results_Activities", "INSERT INTO Results_Activities (ActivityID, Description, StartDate, StartDateTime, DurationTotal, AllDayActivity, AssignedTo, Completed) VALUES " +
            $"(99003, 'Lock the hall', '{today}', '{today} 17:00', 60, 'N', 'ADMIN', 'N'), (99004, 'Open the hall', '{today}', '{today} 08:00', 60, 'N', 'ADMIN', 'N')");
        var page = "WAMActivities.aspx?" + UserString("admin", "results");
        var html = http.GetAsync(site.Url + page).Result.Content.ReadAsStringAsync().Result;
        Assert.Matches("Open the hall(.|\n)*Lock the hall", html);                    // earliest start first
        Assert.Contains("Results.aspx?TableNumber=57&amp;", html);                    // the Details link into the activity form
        var start = Regex.Match(html, "__doPostBack\\(&#39;([^&]*)&#39;,&#39;&#39;\\)\"[^>]*>Start<").Groups[1].Value;
        html = Post(page, AllFields(html, "__EVENTTARGET", start));
        Assert.Matches("Lock the hall(.|\n)*Open the hall", html);
    }

    [Fact]
    public void ActivityMassUpdateAssignsTheSelectedActivities()
    {
        Sql("UPDATE SecUsers SET AllowMassUpdate = 'Y' WHERE UserID = 'Admin'", "DELETE FROM Results_Activities WHERE ActivityID IN (99003, 99004)",
            "INSERT INTO Results_Activities (ActivityID, Description, StartDate, StartDateTime, DurationTotal, AllDayActivity, AssignedTo) VALUES " +
            "(99003, 'Lock the hall', '2026-12-01', '2026-12-01 17:00', 60, 'N', 'JDOE'), (99004, 'Open the hall', '2026-12-01', '2026-12-01 08:00', 60, 'N', 'JDOE')");
        var page = "ActivityMassUpdate.aspx?aid=99003,99004&" + UserString("admin", "results");
        var html = Get(page, "");
        Assert.Contains("2 Selected Activities", html);
        html = Post(page, Form(html, "hfAssignedTo", "Admin", "btnUpdate", "Update All Selected Activities"));
        Assert.Contains("Update completed successfully.", html);
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            Assert.Equal("Admin,Admin", new OdbcCommand("SELECT GROUP_CONCAT(AssignedTo) FROM Results_Activities WHERE ActivityID IN (99003, 99004)", db).ExecuteScalar());
        }
    }

    [Fact]
    public void TheRecurrenceFormOpensOnTheActivitysDateAndTime()
    {
        DataCenterRows();
        var html = Get("Recurrence.aspx?ActivityID=99001", UserString("admin", "results"));
        Assert.Matches("name=\"ctl00\\$ContentPlaceHolder1\\$dtmStartDate\" value=\"2026-12-01\"", html);
        Assert.Matches("value=\"09:00:00\" name=\"ctl00\\$ContentPlaceHolder1\\$txtStartTime\"", html);
    }

    // Every field a browser posts back: hidden and text inputs, ticked boxes, each list's selected option.
    static Dictionary<string, string> AllFields(string html, params string[] fields)
    {
        var form = Form(html);
        foreach (Match m in Regex.Matches(html, "<input([^>]*)>"))
        {
            string a(string n) => WebUtility.HtmlDecode(Regex.Match(m.Groups[1].Value, n + "=\"([^\"]*)\"").Groups[1].Value);
            if (a("name") != "" && (!Regex.IsMatch(a("type"), "^(submit|checkbox|radio)$") || m.Value.Contains("checked=\"checked\""))) form[a("name")] = a("type") == "checkbox" && a("value") == "" ? "on" : a("value");
        }
        foreach (Match m in Regex.Matches(html, "<select[^>]*name=\"([^\"]*)\"[^>]*>(.*?)</select>", RegexOptions.Singleline))
        {
            var o = Regex.Match(m.Groups[2].Value, "<option selected=\"selected\" value=\"([^\"]*)\"|<option value=\"([^\"]*)\"");
            form[m.Groups[1].Value] = WebUtility.HtmlDecode(o.Groups[1].Value + o.Groups[2].Value);
        }
        for (int i = 0; i < fields.Length; i += 2) form[fields[i]] = fields[i + 1];
        return form;
    }

    [Fact]
    public void RecurrenceGenerateSavesTheDailyActivities()
    {
        DataCenterRows();
        Sql("DELETE FROM Lookup_ActivityDurations", "INSERT INTO Lookup_ActivityDurations (TimeDuration, TimeDisplay) VALUES (30, '30 minutes'), (60, '1 hour')",
            "UPDATE Results_Activities SET StartTime = '9:00 AM' WHERE ActivityID = 99001");
        var us = UserString("admin", "results");
        var html = Get("Recurrence.aspx?ActivityID=99001", us);
        html = Post("Recurrence.aspx?ActivityID=99001&" + us, AllFields(html, "ctl00$ContentPlaceHolder1$DAILY", "optEveryDay", "ctl00$ContentPlaceHolder1$END", "optEndAfter",
            "ctl00$ContentPlaceHolder1$intDailyDays", "2", "ctl00$ContentPlaceHolder1$intRangeOccurences", "3", "ctl00$ContentPlaceHolder1$btnGenerate", "Generate"));
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            var days = new OdbcCommand("SELECT GROUP_CONCAT(DAY(StartDate) ORDER BY StartDate) FROM Results_Activities WHERE RecurrenceID > 0 AND RecurrenceID = " +
                "(SELECT RecurrenceID FROM Results_Activities WHERE ActivityID = 99001)", db).ExecuteScalar();
            Assert.Equal("1,3,5", days.ToString());   // three activities, every second day
        }
    }

    [Fact]
    public void GeocodingCountsTheContactsByStatus()
    {
        Sql("DELETE FROM Results_Contacts", "DELETE FROM Results_ContactAssociates", "DELETE FROM Lookup_GeocodeStatus", "DELETE FROM Results_SystemConfiguration",
            "INSERT INTO Results_SystemConfiguration (GeocodingKey) VALUES ('')",
            "INSERT INTO Lookup_GeocodeStatus (GeocodeStatusID, Description) VALUES (2, 'ZERO_RESULTS')",
            "INSERT INTO Results_Contacts (ContactID, DisplayName, GeocodeStatusID) VALUES (99001, 'Hall Church', 2), (99002, 'Vicarage', 1), (99003, 'School', 0)");
        var html = Get("Geocoding.aspx", UserString("admin", "results"));
        Sql("DELETE FROM Results_SystemConfiguration");
        Assert.Matches(">Contacts<[^C]*>3<[^C]*>1<[^C]*>1<[^C]*>1<", html);   // total, geocoded, not geocoded, failed
        Assert.Matches(">ZERO_RESULTS<[^Z]*>Hall Church<", html);            // the failed records
    }

    [Fact]
    public void GeocodingRunsTheBatchThroughTheService()
    {
        site.Geo.Add("Church St Springfield", 39.78, -89.65);
        Sql("DELETE FROM Results_Contacts", "DELETE FROM Results_ContactAssociates", "DELETE FROM Lookup_GeocodeStatus", "DELETE FROM Results_SystemConfiguration",
            "INSERT INTO Results_SystemConfiguration (GeocodingKey) VALUES ('')", "INSERT INTO Lookup_GeocodeStatus (GeocodeStatusID, Description) VALUES (2, 'ZERO_RESULTS')",
            "INSERT INTO Results_Contacts (ContactID, DisplayName, AddressLine1, City, GeocodeStatusID) VALUES (99001, 'Hall Church', '1 Church St', 'Springfield', 0), (99002, 'Vicarage', '2 Mill Rd', 'Atlantis', 0)",
            "INSERT INTO Results_ContactAssociates (AssociateID, ContactID, DisplayName, AddressLine1, City) VALUES (99017, 99001, 'Bob Verger', '3 Church St', 'Springfield')");
        var page = "Geocoding.aspx?" + UserString("admin", "results");
        var html = Post(page, AllFields(Get(page, ""), "ctl00$ContentPlaceHolder1$btnGeoprocess", "Geocoding Process"));
        for (int i = 0; i < 120 && !html.Contains("Geocoding Completed."); i++)   // the page's timer, until the worker is done
        {
            Thread.Sleep(500);
            html = Post(page, AllFields(html, "__EVENTTARGET", "ctl00$ContentPlaceHolder1$TimerKeepAlive"));
        }
        Sql("DELETE FROM Results_SystemConfiguration");
        Assert.Contains("Geocoding Completed.", html);
        Assert.Matches(">ZERO_RESULTS<[^Z]*>Vicarage<", html);
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            Assert.Equal("1,2", new OdbcCommand("SELECT GROUP_CONCAT(GeocodeStatusID ORDER BY ContactID) FROM Results_Contacts", db).ExecuteScalar());
            Assert.Equal(-89.65, Convert.ToDouble(new OdbcCommand("SELECT Longitude FROM Results_ContactAssociates WHERE GeocodeStatusID = 1", db).ExecuteScalar()), 4);
        }
    }

    [Fact]
    public void GeocodingSavesTheAPIKeyOfferedForALargeBatch()
    {
        Sql("DELETE FROM Results_Contacts", "DELETE FROM Results_ContactAssociates", "DELETE FROM Results_SystemConfiguration", "INSERT INTO Results_SystemConfiguration (GeocodingKey) VALUES ('')",
            "INSERT INTO Results_Contacts (ContactID, GeocodeStatusID) SELECT seq, 0 FROM seq_1_to_2501");   // over 2500 records to geocode
        var page = "Geocoding.aspx?" + UserString("admin", "results");
        Post(page, Form(Get(page, ""), "ctl00$ContentPlaceHolder1$txtAPIKey", "k1", "ctl00$ContentPlaceHolder1$btnAPIKey", "Save"));
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            var key = new OdbcCommand("SELECT GeocodingKey FROM Results_SystemConfiguration", db).ExecuteScalar();
            new OdbcCommand("DELETE FROM Results_SystemConfiguration", db).ExecuteNonQuery();
            new OdbcCommand("DELETE FROM Results_Contacts", db).ExecuteNonQuery();
            Assert.Equal("k1", key);
        }
    }

    [Fact]
    public void RequestInfoFormGetsTheCountriesAndStates()
    {
        Sql("DELETE FROM Lookup_Countries", "DELETE FROM Lookup_States", "INSERT INTO Lookup_Countries (Code, Description) VALUES ('US', 'United States')",
            "INSERT INTO Lookup_States (Code, Description) VALUES ('IL', 'Illinois')");
        var reply = http.PostAsync(site.Url + "RequestInfoForm.aspx/GetFormData", new StringContent("{}", System.Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
        Assert.Matches("<GetFormData>\\s*<Code>US</Code>\\s*<Description>United States</Description>\\s*</GetFormData>\\s*<GetFormData1>\\s*<Code>IL</Code>", Regex.Unescape(reply));
    }

    [Fact]
    public void RequestInfoFormSavesTheRequestAsALeadWithAnActivity()
    {
        Sql("DELETE FROM Results_Contacts WHERE LastName = 'Lark'", "DELETE FROM Lookup_ActivityTypes WHERE Code = 'CALL'",
            "INSERT INTO Lookup_ActivityTypes (Code, Description, DefaultStartDateCode, DefaultStartDate, DefaultStartTimeCode, DefaultStartTime, DefaultDurationTotal, DefaultAllDayActivity) VALUES ('CALL', 'Phone call', 'T', '2026-12-15', 'T', '9:00 AM', 15, 'N')");
        var json = "{\"firstName\":\"Ann\",\"lastName\":\"Lark\",\"city\":\"Springfield\",\"country\":\"unselected\",\"state\":\"unselected\",\"email\":\"ann@example.org\",\"remarks\":\"Please call\"";
        foreach (var f in new[] { "companyName", "jobTitle", "addressLine1", "addressLine2", "zip", "workPhone", "workPhoneExt", "mobilePhone", "mobilePhoneExt", "website" }) json += ",\"" + f + "\":\"\"";
        var reply = http.PostAsync(site.Url + "RequestInfoForm.aspx/SubmitInfo", new StringContent(json + "}", System.Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result;
        Assert.Contains("Thank you for your request.", reply);
        using (var db = new OdbcConnection("DSN=Results;UID=results;PWD=results"))
        {
            db.Open();
            Assert.Equal("LEAD Admin Admin Please call", new OdbcCommand("SELECT CONCAT(c.ContactType, ' ', c.AssignedTo, ' ', a.AssignedTo, ' ', a.Notes) FROM Results_Contacts c " +
                "JOIN Results_Activities a ON a.ContactID = c.ContactID WHERE c.LastName = 'Lark' AND a.Description = 'Website request for information'", db).ExecuteScalar());
        }
    }

    [Fact]
    public void TheHomePageListsTheUsersDataCenterSearches()
    {
        Sql("DELETE FROM Results_HomePages WHERE HomePageID = 99001", "DELETE FROM Lookup_DataCenters WHERE DataCenterID = 99",
            "INSERT INTO Lookup_DataCenters (DataCenterID, DCName, DCScreenNumber, DCSortOrder, DCMainTable, DCUniqueField) VALUES (99, 'Quotes', 109, 1, 'Results_Quotes', 'QuoteID')",
            "INSERT INTO Results_HomePages (HomePageID, HPDataCenterID, HPSearchDescr, HPAssignedTo, HPNamedSearchID, HPSequence) VALUES (99001, 99, 'Quotes due this week', '<All Users>', 0, 1)");
        var html = Get("ResultsHome.aspx", UserString("admin", "results"));
        Assert.Contains("Named Search does not exist for &#39;Quotes due this week&#39;.", html);
    }

    [Fact]
    public void TheCalendarShowsTheOwnersActivitiesOfToday()
    {
        var today = DateTime.Now.ToString("yyyy-MM-dd");
        Sql("UPDATE SecUsers SET IncludeInLookupList = 'Y', FullName = 'Admin User' WHERE UserID = 'Admin'", "DELETE FROM Results_Activities WHERE ActivityID = 99002",
            $"INSERT INTO Results_Activities (ActivityID, Description, StartDate, StartDateTime, EndDate, EndDateTime, DurationTotal, AllDayActivity, AssignedTo, ShowInCalendar) VALUES (99002, 'Choir practice', '{today}', '{today} 09:00', '{today}', '{today} 10:00', 60, 'N', 'ADMIN', 'Y')");
        var html = Get("Calendar2.aspx", UserString("admin", "results"));
        Assert.Contains("Admin User", html);       // the owners list
        Assert.Contains("Choir practice", html);
    }
}
