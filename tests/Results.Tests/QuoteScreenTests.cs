using System;
using System.Linq;
using System.Windows.Forms;
using Results;
using Xunit;
using static RecordScreenTests;
using static ProjectScreenTests;

// The quote record screen (95) that the Contacts data centre's Add > Quote opens for the selected contact, and a quote line
// (screen 97) added through its QUOTESDETAIL grid, driven through the screens' own handlers with SWResults' quote rules.
public class QuoteScreenTests
{
    static object[] Row(string sql) => Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read(sql, null)).Values.ToArray();

    [Fact]
    public void A_quote_added_for_a_contact_needs_a_known_project_code_and_takes_the_contacts_terms()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Quotes WHERE ContactID = 95951");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 95951");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, InvTaxRate, InvTerm, ContactSalesRep, UpdatedOn) VALUES (95951, 'Quoted, Quinn', 'Quoted', 'ADMIN', 'N', 8.25, 'NET15', 'ADMIN', NOW() + INTERVAL 1 DAY)");
        try
        {
            AddForContact(main, 95951, "Quote", ctl =>
            {
                Set(ctl, "QuoteDate", new DateTime(2026, 3, 2));
                Set(ctl, "ValidFor", 10);
                Set(ctl, "CategoryCode", "NOSUCH95");
                Press(ctl, "cmdSave_Click");   // refused: ValidateQuotes' project code check
                Set(ctl, "CategoryCode", "");
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("The Project Code 'NOSUCH95' is not Valid"));
            Assert.Equal(new object[] { 8.25, "NET15", "ADMIN", new DateTime(2026, 3, 12), "ADMIN" },
                Row("SELECT TaxRate, Term, SalesRep, ValidThru, UpdatedBy FROM Results_Quotes WHERE ContactID = 95951"));
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Quotes WHERE ContactID = 95951"); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 95951"); }
    }

    // Leaving a field (the next field's GotFocus validates and recalculates the one left).
    static void Leave(object ctl, string name) => ctl.GetType().GetMethod("ValidCol", Any).Invoke(ctl, new object[] { name, 7, false, 0, null, false });

    [Fact]
    public void A_line_added_to_a_saved_quote_is_priced_from_its_product_and_totals_the_quote()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_QuotesDetail WHERE ContactID = 95952");
        Desk.Sql("DELETE FROM Results_Quotes WHERE ContactID = 95952");
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 95952");
        Desk.Sql("DELETE FROM Results_Products WHERE ProductCode = 'H21Q97'");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, InvTaxRate, InvDiscountRate, InvTerm, ContactSalesRep, UpdatedOn) VALUES (95952, 'Lined, Lou', 'Lined', 'ADMIN', 'N', 8, 0, 'NET30', 'ADMIN', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Cost, Taxable, UnitOfMeasure, ContactID) VALUES ('H21Q97', 'Widget box', 12.5, 4, 'Y', 'EA', 0)");
        try
        {
            AddForContact(main, 95952, "Quote", ctl =>
            {
                Press(ctl, "cmdSave_Click");
                var props = (object[,])ctl.GetType().GetField("arrGridProp", Any).GetValue(ctl);
                ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, props[0, 13]);   // the QUOTESDETAIL grid
                Press(ctl, "GridAttr_Add_Click");
            }, line =>
            {
                Set(line, "ProductCode", "H21Q97");
                Leave(line, "PRODUCTCODE");
                Set(line, "QtyOrdered", 3);
                Leave(line, "QTYORDERED");
                Press(line, "cmdSave_Click");
            });
            var quote = Row("SELECT QuoteID, QuoteAmount, TaxableAmount, TaxAmount FROM Results_Quotes WHERE ContactID = 95952");
            Assert.Equal(new object[] { quote[0], "H21Q97", "Widget box", 3.0, 12.5m, 37.5m, 3m, "Y", "ADMIN" },
                Row("SELECT QuoteID, ProductCode, Description, QtyOrdered, UnitPrice, TotalPrice, TaxAmount, Taxable, SalesRep FROM Results_QuotesDetail WHERE ContactID = 95952"));
            Assert.Equal(new object[] { 40.5m, 37.5m, 3m }, quote.Skip(1).ToArray());   // SaveQuotesDetail
        }
        finally
        {
            DataCentreTests.Close(main);
            foreach (var t in new[] { "Results_QuotesDetail", "Results_Quotes", "Results_Contacts" }) Desk.Sql($"DELETE FROM {t} WHERE ContactID = 95952");
            Desk.Sql("DELETE FROM Results_Products WHERE ProductCode = 'H21Q97'");
        }
    }
}
