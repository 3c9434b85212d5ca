using System;
using System.Linq;
using System.Windows.Forms;
using LorraTia.Results.Framework;
using Results;
using Xunit;
using static Qbi;

// QuickBooks integration (QBI): the imports from QuickBooks, against the qbXML request processor stand-in.
public class QuickBooksImportTests
{
    [Fact]
    public void Customers_imported_from_QuickBooks_become_contacts_and_a_linked_contact_takes_their_changes()
    {
        Company("h22m", "QBI_LastCustomerImportDate", "1980/01/01", "QBI_DefaultCustomerImportContactType", "", "QBI_DefaultInactiveCustImportContactType", "");
        var tag = "H22M" + Guid.NewGuid().ToString("N").Substring(0, 6);
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H22MCUST'");
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, Description, QBI_ListToUpdate) VALUES ('H22MCUST', 'QB customers', 'C')");
        // In QuickBooks: a sales tax item, Eve (not in Results) and Finn, whose contact 22301 is linked to him.
        Qb("<ItemSalesTaxAddRq><ItemSalesTaxAdd><Name>County " + tag + "</Name><TaxRate>7.25</TaxRate></ItemSalesTaxAdd></ItemSalesTaxAddRq>");
        var eve = Id("<CustomerAddRq><CustomerAdd><Name>Eve Ellis " + tag + "</Name><CompanyName>Ellis Ltd</CompanyName><FirstName>Eve</FirstName><LastName>Ellis</LastName>" +
            "<BillAddress><Addr1>Eve Ellis</Addr1><Addr2>9 Elm St</Addr2><City>Salem</City><State>OR</State><PostalCode>97301</PostalCode></BillAddress><Phone>555-0199</Phone>" +
            "<SalesTaxCodeRef><FullName>TAX</FullName></SalesTaxCodeRef><ItemSalesTaxRef><FullName>County " + tag + "</FullName></ItemSalesTaxRef></CustomerAdd></CustomerAddRq>");
        var finn = Id("<CustomerAddRq><CustomerAdd><Name>Finn Ford " + tag + "</Name><BillAddress><Addr1>Finn Ford</Addr1><City>Bend</City></BillAddress></CustomerAdd></CustomerAddRq>");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 22301");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, City, ContactType, QBI_ListID) VALUES (22301, @f, 'Old Town', 'H22MCUST', @id)", "@f", "Finn Ford " + tag, "@id", finn);

        string refused = null; object before = null;
        var hub = new QBIDesktopForm();
        Run(() => hub.cmdImportCustomers_Click(hub.cmdImportCustomers, EventArgs.Empty), "QBIImportCustomersVendorsForm", f =>
        {
            // With no contact type set for imported customers there is nothing to import into.
            Desk.Call(f, "cmdBegin_Click", Get(f, "cmdBegin"), EventArgs.Empty);
            refused = ((TextBox)Get(f, "txtProgress")).Text;
            before = DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_Contacts WHERE QBI_ListID = @id", Desk.P("@id", eve));
            QBIIni.WriteIniParam("[QBI]", "QBI_DefaultCustomerImportContactType", "H22MCUST");
            Desk.Call(f, "cmdBegin_Click", Get(f, "cmdBegin"), EventArgs.Empty);
        });
        Assert.Equal("Nothing to do -- no default contact types specified", refused);
        Assert.Equal(0, Convert.ToInt32(before));

        // Eve becomes a contact of the default type, with her address (QuickBooks' Addr1 is her name), phone and tax rate.
        var e = DatabaseHelper.Read("SELECT * FROM Results_Contacts WHERE QBI_ListID = @id", Desk.P("@id", eve)).Single();
        Assert.Equal("Eve Ellis " + tag, e["DisplayName"]);
        Assert.Equal("H22MCUST", e["ContactType"]);
        Assert.Equal("Ellis Ltd", e["CompanyName"]);
        Assert.Equal("9 Elm St", e["AddressLine1"]);
        Assert.Equal("Salem", e["City"]);
        Assert.Equal("555-0199", e["PhoneWork"]);
        Assert.Equal(7.25, Convert.ToDouble(e["InvTaxRate"]));
        Assert.NotEqual(DBNull.Value, e["QBI_ImportOn"]);
        // Finn's contact takes QuickBooks' city and keeps its type.
        var f2 = DatabaseHelper.Read("SELECT City, ContactType FROM Results_Contacts WHERE ContactID = 22301", null).Single();
        Assert.Equal("Bend", f2["City"]);
        Assert.Equal("H22MCUST", f2["ContactType"]);
        Dated(1);
    }

    [Fact]
    public void Items_imported_from_QuickBooks_become_products_and_a_linked_product_takes_their_price_and_quantity()
    {
        Company("h22m", "QBI_LastItemImportDate", "1980/01/01");
        var tag = "H22M" + Guid.NewGuid().ToString("N").Substring(0, 6);
        // In QuickBooks: a service item, not in Results, and an inventory item, whose product is linked to it.
        var svc = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" + tag + "S</Name><SalesOrPurchase><Desc>Site survey</Desc><Price>80.00</Price>" +
            "<AccountRef><FullName>Services</FullName></AccountRef></SalesOrPurchase></ItemServiceAdd></ItemServiceAddRq>");
        var inv = Id("<ItemInventoryAddRq><ItemInventoryAdd><Name>" + tag + "I</Name><SalesDesc>Valve</SalesDesc><SalesPrice>12.50</SalesPrice><PurchaseCost>6.00</PurchaseCost>" +
            "<QuantityOnHand>9</QuantityOnHand></ItemInventoryAdd></ItemInventoryAddRq>");
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22M%'");
        Desk.Sql("INSERT INTO Results_Products (ProductCode, QBProductCode, ProductDescription, Price, QtyOnHand, QBI_ListID) VALUES (@c, @c, 'Valve', 1, 0, @id)", "@c", tag + "I", "@id", inv);

        var hub = new QBIDesktopForm();
        Run(() => hub.cmdImportProducts_Click(hub.cmdImportProducts, EventArgs.Empty), "QBIImportProductsForm",
            f => Desk.Call(f, "cmdBegin_Click", Get(f, "cmdBegin"), EventArgs.Empty));

        // The service item becomes a service product under its own name; the linked product takes the item's price and quantity.
        var s = DatabaseHelper.Read("SELECT * FROM Results_Products WHERE QBI_ListID = @id", Desk.P("@id", svc)).Single();
        Assert.Equal(tag + "S", s["ProductCode"]);
        Assert.Equal("Site survey", s["ProductDescription"]);
        Assert.Equal(80m, Convert.ToDecimal(s["Price"]));
        Assert.Equal("Y", s["Service"]);
        var i = DatabaseHelper.Read("SELECT * FROM Results_Products WHERE ProductCode = @c", Desk.P("@c", tag + "I")).Single();
        Assert.Equal(12.5m, Convert.ToDecimal(i["Price"]));
        Assert.Equal(9.0, Convert.ToDouble(i["QtyOnHand"]));
        Assert.Equal("Y", i["TrackQtyOnHand"]);
        Dated(4);
    }

    [Fact]
    public void Estimates_imported_from_QuickBooks_become_quotes_of_their_contacts_and_one_for_a_customer_Results_lacks_is_left_out()
    {
        Company("h22m", "QBI_LastEstimateImportDate", "1980/01/01");
        var tag = "H22M" + Guid.NewGuid().ToString("N").Substring(0, 6);
        // In QuickBooks: Gus, whose contact 22302 is linked to him, Hal, whom Results lacks, an item its product is linked to,
        // and an estimate for each of them.
        var gus = Id("<CustomerAddRq><CustomerAdd><Name>Gus Gray " + tag + "</Name></CustomerAdd></CustomerAddRq>");
        var hal = Id("<CustomerAddRq><CustomerAdd><Name>Hal Hunt " + tag + "</Name></CustomerAdd></CustomerAddRq>");
        var item = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" + tag + "E</Name></ItemServiceAdd></ItemServiceAddRq>");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 22302");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, ContactType, QBI_ListID) VALUES (22302, @g, 'H22MCUST', @id)", "@g", "Gus Gray " + tag, "@id", gus);
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode LIKE 'H22M%'");
        Desk.Sql("INSERT INTO Results_Products (ProductCode, QBProductCode, ProductDescription, Price, QBI_ListID) VALUES (@c, @c, 'Porch repair', 40, @id)", "@c", tag + "E", "@id", item);
        string Estimate(string customer, string name) => Id("<EstimateAddRq><EstimateAdd><CustomerRef><ListID>" + customer + "</ListID><FullName>" + name + " " + tag + "</FullName></CustomerRef><TxnDate>" + DateTime.Today.ToString("yyyy-MM-dd") +
            "</TxnDate><Memo>Porch</Memo><EstimateLineAdd><ItemRef><ListID>" + item + "</ListID><FullName>" + tag + "E</FullName></ItemRef><Desc>Porch repair</Desc>" +
            "<Quantity>2</Quantity><Rate>40.00</Rate><Amount>80.00</Amount></EstimateLineAdd></EstimateAdd></EstimateAddRq>", "TxnID");
        var forGus = Estimate(gus, "Gus Gray");
        var forHal = Estimate(hal, "Hal Hunt");

        var hub = new QBIDesktopForm();
        Run(() => hub.cmdImportEstimates_Click(hub.cmdImportEstimates, EventArgs.Empty), "QBIImportEstimatesForm",
            f => Desk.Call(f, "cmdBegin_Click", Get(f, "cmdBegin"), EventArgs.Empty));

        // Gus's estimate becomes a quote of his contact with its line; Hal's is left out, as Results has no contact for him.
        var q = DatabaseHelper.Read("SELECT * FROM Results_Quotes WHERE QBI_TxnID = @t", Desk.P("@t", forGus)).Single();
        Assert.Equal(22302, Convert.ToInt32(q["ContactID"]));
        Assert.StartsWith("[QB Estimate # ", (string)q["Remarks"]);
        var d = DatabaseHelper.Read("SELECT * FROM Results_QuotesDetail WHERE QuoteID = @q", Desk.P("@q", q["QuoteID"])).Single();
        Assert.Equal(tag + "E", d["ProductCode"]);
        Assert.Equal(2.0, Convert.ToDouble(d["QtyOrdered"]));
        Assert.Equal(80m, Convert.ToDecimal(d["TotalPrice"]));
        Assert.Equal(0, Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_Quotes WHERE QBI_TxnID = @t", Desk.P("@t", forHal))));
    }
}
