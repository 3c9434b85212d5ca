using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using LorraTia.Results.Framework;
using Results;
using Xunit;

// QuickBooks integration (QBI) jobs beyond the connection check, against the qbXML request processor stand-in.
public class QuickBooksExchangeTests
{
    static object Get(object o, string name) => o.GetType().GetProperty(name, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);

    [Fact]
    public void Customers_are_exported_and_a_name_already_in_QuickBooks_is_linked_to_its_contact()
    {
        Desk.Start();
        var company = Path.Combine(Path.GetTempPath(), "h22q-company.qbw");
        File.WriteAllText(company, "");
        QBIIni.WriteIniParam("[QBI]", "QBI_QBDataFile", company);
        QBIIni.WriteIniParam("[QBI]", "QBI_LastCustVendExportDate", "1980/01/01");
        QBIXML.SetQBIMainVariables();
        var tag = Guid.NewGuid().ToString("N").Substring(0, 6);
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H22QCUST'");
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, Description, QBI_ListToUpdate) VALUES ('H22QCUST', 'QB customers', 'C')");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22101, 22102)");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, CompanyName, FirstName, LastName, AddressLine1, City, State, ZipCode, PhoneWork, PhoneWorkExt, ContactType, InvTaxRate, UpdatedOn) VALUES " +
            "(22101, @a, 'Able Ltd', 'Ann', 'Able', '1 Main St', 'Springfield', 'IL', '62701', '555-0101', '12', 'H22QCUST', 5, @now), (22102, @b, 'Baker Inc', 'Bob', 'Baker', '', 'Dover', 'DE', '19901', '', '', 'H22QCUST', 0, @now)",
            "@a", "Ann Able " + tag, "@b", "Bob Baker " + tag, "@now", DateTime.Now);
        // Bob is already a customer in QuickBooks, entered there by hand.
        var qb = new QBXMLRP2Lib.RequestProcessor2Class();
        qb.OpenConnection2("", "", QBXMLRP2Lib.QBXMLRPConnectionType.localQBD);
        var had = System.Xml.Linq.XDocument.Parse(qb.ProcessRequest(qb.BeginSession(company, QBXMLRP2Lib.QBFileMode.qbFileOpenDoNotCare),
            "<?xml version=\"1.0\"?><?qbxml version=\"13.0\"?><QBXML><QBXMLMsgsRq onError=\"stopOnError\"><CustomerAddRq><CustomerAdd><Name>Bob Baker " + tag + "</Name></CustomerAdd></CustomerAddRq></QBXMLMsgsRq></QBXML>"));
        var bobID = had.Descendants("ListID").Single().Value;

        bool seen = false;
        // The hub's export of customers, vendors and employees: the connection check, then the export window.
        var hub = new QBIDesktopForm();
        Desk.Run(() => hub.cmdExportCustVend_Click(hub.cmdExportCustVend, EventArgs.Empty), f =>
        {
            if (f.GetType().Name != "QBIExportCustomersVendorsForm") return false;
            if (seen) return true;
            seen = true;
            f.BeginInvoke((Action)(() =>
            {
                try
                {
                    Desk.Call(f, "cmdLoadContacts_Click", Get(f, "cmdLoadContacts_0"), EventArgs.Empty);
                    foreach (ListViewItem r in ((ListView)Get(f, "lvwPick")).Items)   // only this test's contacts are exported
                        r.Checked = r.SubItems[2].Text == "22101" || r.SubItems[2].Text == "22102";
                    Desk.Call(f, "cmdProcess_Click", Get(f, "cmdProcess"), EventArgs.Empty);
                }
                catch (Exception e) { Desk.Seen.Add(e.ToString()); }
                finally { f.Close(); }
            }));
            return true;
        });
        Assert.True(seen, string.Join("; ", Desk.Seen));
        Assert.Equal(DateTime.Now.ToString("yyyy/MM/dd"), QBIIni.GetIniParam("[QBI]", "QBI_MenuDate10"));

        // Ann is added to QuickBooks; Bob's add is refused (the name is in use), so the export links him to the
        // customer QuickBooks holds and sends his details as a change of it.
        var rows = DatabaseHelper.Read("SELECT ContactID, QBI_ListID, QBI_ExportOn FROM Results_Contacts WHERE ContactID IN (22101, 22102) ORDER BY ContactID", null);
        Assert.All(rows, r => Assert.NotEqual(DBNull.Value, r["QBI_ExportOn"]));
        Assert.Equal(bobID, rows[1]["QBI_ListID"]);
        var now = System.Xml.Linq.XDocument.Parse(qb.ProcessRequest("", "<?xml version=\"1.0\"?><?qbxml version=\"13.0\"?><QBXML><QBXMLMsgsRq onError=\"stopOnError\"><CustomerQueryRq requestID=\"1\"></CustomerQueryRq></QBXMLMsgsRq></QBXML>"))
            .Descendants("CustomerRet").Where(c => c.Element("Name").Value.EndsWith(tag)).ToList();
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
        Desk.Start();
        var company = Path.Combine(Path.GetTempPath(), "h22q-company.qbw");
        File.WriteAllText(company, "");
        QBIIni.WriteIniParam("[QBI]", "QBI_QBDataFile", company);
        QBIIni.WriteIniParam("[QBI]", "QBI_LastProductExportDate", "1980/01/01");
        QBIIni.WriteIniParam("[QBI]", "QBI_ServiceIncomeAcct", "");
        QBIIni.WriteIniParam("[QBI]", "QBI_ServiceExpenseAcct", "");
        QBIXML.SetQBIMainVariables();
        var code = "H22Q" + Guid.NewGuid().ToString("N").Substring(0, 6);
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22Q%'");
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Cost, QBProductType, Discontinued, UpdatedOn) VALUES (@c, 'Site visit', 120, 45.5, 'Service', 'N', @now)", "@c", code, "@now", DateTime.Now);

        bool seen = false;
        string refused = null;
        var hub = new QBIDesktopForm();
        Desk.Run(() => hub.cmdExportProducts_Click(hub.cmdExportProducts, EventArgs.Empty), f =>
        {
            if (f.GetType().Name != "QBIExportProductsForm") return false;
            if (seen) return true;
            seen = true;
            f.BeginInvoke((Action)(() =>
            {
                try
                {
                    Desk.Call(f, "cmdLoadProducts_Click", Get(f, "cmdLoadProducts_0"), EventArgs.Empty);
                    foreach (ListViewItem r in ((ListView)Get(f, "lvwPick")).Items)   // only this test's product is exported
                        r.Checked = r.SubItems[1].Text == code;
                    // With no accounts set for service items the export is refused, as the configuration asks for them.
                    Desk.Call(f, "cmdProcess_Click", Get(f, "cmdProcess"), EventArgs.Empty);
                    refused = Convert.ToString(DatabaseHelper.ReadScalar("SELECT QBI_ListID FROM Results_Products WHERE ProductCode = @c", Desk.P("@c", code)));
                    QBIIni.WriteIniParam("[QBI]", "QBI_ServiceIncomeAcct", "Service Income");
                    QBIIni.WriteIniParam("[QBI]", "QBI_ServiceExpenseAcct", "Subcontracted Services");
                    Desk.Call(f, "cmdProcess_Click", Get(f, "cmdProcess"), EventArgs.Empty);
                }
                catch (Exception e) { Desk.Seen.Add(e.ToString()); }
                finally { f.Close(); }
            }));
            return true;
        });
        Assert.True(seen, string.Join("; ", Desk.Seen));
        Assert.Equal("", refused);
        Assert.Contains(Desk.Seen, s => s.Contains("set Accounts for exporting products: Service"));

        var listID = Convert.ToString(DatabaseHelper.ReadScalar("SELECT QBI_ListID FROM Results_Products WHERE ProductCode = @c", Desk.P("@c", code)));
        var qb = new QBXMLRP2Lib.RequestProcessor2Class();
        var item = System.Xml.Linq.XDocument.Parse(qb.ProcessRequest("", "<?xml version=\"1.0\"?><?qbxml version=\"13.0\"?><QBXML><QBXMLMsgsRq onError=\"stopOnError\"><ItemServiceQueryRq requestID=\"1\"><ListID>" + listID + "</ListID></ItemServiceQueryRq></QBXMLMsgsRq></QBXML>"))
            .Descendants("ItemServiceRet").Single();
        Assert.Equal(code, item.Element("Name").Value);
        var sp = item.Element("SalesAndPurchase");
        Assert.Equal("120.00", sp.Element("SalesPrice").Value);
        Assert.Equal("Service Income", sp.Element("IncomeAccountRef").Element("FullName").Value);
        Assert.Equal("45.50", sp.Element("PurchaseCost").Value);
        Assert.Equal(DateTime.Now.ToString("yyyy/MM/dd"), QBIIni.GetIniParam("[QBI]", "QBI_MenuDate11"));
    }
}
