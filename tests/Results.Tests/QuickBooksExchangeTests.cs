using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using LorraTia.Results.Framework;
using Results;
using Xunit;
using static Qbi;

// The QuickBooks tests' shared driving: the company file and INI, the request processor stand-in, a hub button's window.
static class Qbi
{
    public static object Get(object o, string name) => o.GetType().GetProperty(name, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
    public static System.Xml.Linq.XDocument Qb(string rq) => System.Xml.Linq.XDocument.Parse(new QBXMLRP2Lib.RequestProcessor2Class().ProcessRequest("",
        "<?xml version=\"1.0\"?><?qbxml version=\"13.0\"?><QBXML><QBXMLMsgsRq onError=\"stopOnError\">" + rq + "</QBXMLMsgsRq></QBXML>"));
    public static string Id(string rq, string tag = "ListID") => Qb(rq).Descendants(tag).First().Value;

    // Starts the program on a fresh company file <name>-company.qbw, with the [QBI] settings given as name, value pairs.
    public static void Company(string name, params string[] ini)
    {
        Desk.Start();
        var company = Path.Combine(Path.GetTempPath(), name + "-company.qbw");
        File.WriteAllText(company, "");
        QBIIni.WriteIniParam("[QBI]", "QBI_QBDataFile", company);
        for (int i = 0; i < ini.Length; i += 2) QBIIni.WriteIniParam("[QBI]", ini[i], ini[i + 1]);
        QBIXML.SetQBIMainVariables();
    }

    // Clicks a hub button; on the window it opens, drive (its errors noted in Desk.Seen), then the window is closed.
    public static void Run(Action click, string form, Action<Form> drive)
    {
        bool seen = false;
        Desk.Run(click, f =>
        {
            if (f.GetType().Name != form) return false;
            if (seen) return true;
            seen = true;
            f.BeginInvoke((Action)(() =>
            {
                try { drive(f); }
                catch (Exception e) { Desk.Seen.Add(e.ToString()); }
                finally { f.Close(); }
            }));
            return true;
        });
        Assert.True(seen, string.Join("; ", Desk.Seen));
    }

    // An export window's pass: Load, tick only the rows of this test, then the step (Process).
    public static void Export(Form f, string load, Func<ListViewItem, bool> mine, string step = "cmdProcess")
    {
        Desk.Call(f, load + "_Click", Get(f, load + "_0"), EventArgs.Empty);
        foreach (ListViewItem r in ((ListView)Get(f, "lvwPick")).Items)
            r.Checked = mine(r);
        Desk.Call(f, step + "_Click", Get(f, step), EventArgs.Empty);
    }

    // The transaction's lines are for the items given, and Results holds their line IDs (sql reads them in order).
    public static void Lines(System.Collections.Generic.List<System.Xml.Linq.XElement> lines, string[] items, string sql)
    {
        Assert.Equal(items, lines.Select(l => l.Element("ItemRef").Element("ListID").Value));
        Assert.Equal(lines.Select(l => l.Element("TxnLineID").Value), DatabaseHelper.Read(sql, null).Select(r => (string)r["QBI_TxnLineID"]));
    }

    // The hub's menu date of the export is today.
    public static void Dated(int menu) => Assert.Equal(DateTime.Now.ToString("yyyy/MM/dd"), QBIIni.GetIniParam("[QBI]", "QBI_MenuDate" + menu));
}

// QuickBooks integration (QBI) jobs beyond the connection check, against the qbXML request processor stand-in.
public class QuickBooksExchangeTests
{
    [Fact]
    public void Customers_are_exported_and_a_name_already_in_QuickBooks_is_linked_to_its_contact()
    {
        Company("h22q", "QBI_LastCustVendExportDate", "1980/01/01");
        var tag = Guid.NewGuid().ToString("N").Substring(0, 6);
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H22QCUST'");
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, Description, QBI_ListToUpdate) VALUES ('H22QCUST', 'QB customers', 'C')");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22101, 22102)");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, CompanyName, FirstName, LastName, AddressLine1, City, State, ZipCode, PhoneWork, PhoneWorkExt, ContactType, InvTaxRate, UpdatedOn) VALUES " +
            "(22101, @a, 'Able Ltd', 'Ann', 'Able', '1 Main St', 'Springfield', 'IL', '62701', '555-0101', '12', 'H22QCUST', 5, @now), (22102, @b, 'Baker Inc', 'Bob', 'Baker', '', 'Dover', 'DE', '19901', '', '', 'H22QCUST', 0, @now)",
            "@a", "Ann Able " + tag, "@b", "Bob Baker " + tag, "@now", DateTime.Now);
        // Bob is already a customer in QuickBooks, entered there by hand.
        var bobID = Id("<CustomerAddRq><CustomerAdd><Name>Bob Baker " + tag + "</Name></CustomerAdd></CustomerAddRq>");

        // The hub's export of customers, vendors and employees: the connection check, then the export window.
        var hub = new QBIDesktopForm();
        Run(() => hub.cmdExportCustVend_Click(hub.cmdExportCustVend, EventArgs.Empty), "QBIExportCustomersVendorsForm",
            f => Export(f, "cmdLoadContacts", r => r.SubItems[2].Text == "22101" || r.SubItems[2].Text == "22102"));   // only this test's contacts are exported
        Dated(10);

        // Ann is added to QuickBooks; Bob's add is refused (the name is in use), so the export links him to the
        // customer QuickBooks holds and sends his details as a change of it.
        var rows = DatabaseHelper.Read("SELECT ContactID, QBI_ListID, QBI_ExportOn FROM Results_Contacts WHERE ContactID IN (22101, 22102) ORDER BY ContactID", null);
        Assert.All(rows, r => Assert.NotEqual(DBNull.Value, r["QBI_ExportOn"]));
        Assert.Equal(bobID, rows[1]["QBI_ListID"]);
        var now = Qb("<CustomerQueryRq requestID=\"1\"></CustomerQueryRq>").Descendants("CustomerRet").Where(c => c.Element("Name").Value.EndsWith(tag)).ToList();
        Assert.Equal(2, now.Count);
        var ann = now.Single(c => c.Element("ListID").Value == (string)rows[0]["QBI_ListID"]);
        Assert.Equal("Ann Able " + tag, ann.Element("Name").Value);
        Assert.Equal("Springfield", ann.Element("BillAddress").Element("City").Value);
        Assert.Equal("555-0101 x 12", ann.Element("Phone").Value);
        Assert.Equal("TAX", ann.Element("SalesTaxCodeRef").Element("FullName").Value);
        var bob = now.Single(c => c.Element("ListID").Value == bobID);
        Assert.Equal("Baker Inc", bob.Element("CompanyName").Value);
        Assert.Equal("Dover", bob.Element("BillAddress").Element("City").Value);
    }
    [Fact]
    public void Products_are_exported_as_service_items_once_their_accounts_are_set()
    {
        Company("h22q", "QBI_LastProductExportDate", "1980/01/01", "QBI_ServiceIncomeAcct", "", "QBI_ServiceExpenseAcct", "");
        var code = "H22Q" + Guid.NewGuid().ToString("N").Substring(0, 6);
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22Q%'");
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Cost, QBProductType, Discontinued, UpdatedOn) VALUES (@c, 'Site visit', 120, 45.5, 'Service', 'N', @now)", "@c", code, "@now", DateTime.Now);

        string refused = null;
        var hub = new QBIDesktopForm();
        Run(() => hub.cmdExportProducts_Click(hub.cmdExportProducts, EventArgs.Empty), "QBIExportProductsForm", f =>
        {
            // With no accounts set for service items the export is refused, as the configuration asks for them.
            Export(f, "cmdLoadProducts", r => r.SubItems[1].Text == code);   // only this test's product is exported
            refused = Convert.ToString(DatabaseHelper.ReadScalar("SELECT QBI_ListID FROM Results_Products WHERE ProductCode = @c", Desk.P("@c", code)));
            QBIIni.WriteIniParam("[QBI]", "QBI_ServiceIncomeAcct", "Service Income");
            QBIIni.WriteIniParam("[QBI]", "QBI_ServiceExpenseAcct", "Subcontracted Services");
            Desk.Call(f, "cmdProcess_Click", Get(f, "cmdProcess"), EventArgs.Empty);
        });
        Assert.Equal("", refused);
        Assert.Contains(Desk.Seen, s => s.Contains("set Accounts for exporting products: Service"));

        var listID = Convert.ToString(DatabaseHelper.ReadScalar("SELECT QBI_ListID FROM Results_Products WHERE ProductCode = @c", Desk.P("@c", code)));
        var item = Qb("<ItemServiceQueryRq requestID=\"1\"><ListID>" + listID + "</ListID></ItemServiceQueryRq>").Descendants("ItemServiceRet").Single();
        Assert.Equal(code, item.Element("Name").Value);
        var sp = item.Element("SalesAndPurchase");
        Assert.Equal("120.00", sp.Element("SalesPrice").Value);
        Assert.Equal("Service Income", sp.Element("IncomeAccountRef").Element("FullName").Value);
        Assert.Equal("45.50", sp.Element("PurchaseCost").Value);
        Dated(11);
    }
}
