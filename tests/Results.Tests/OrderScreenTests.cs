using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Results;
using Xunit;
using static RecordScreenTests;
using static ProjectScreenTests;

// The order-side Screen Wizard record screens (so far the payment) opened from the Contacts data centre's
// grid menus, driven through the screen's own Save handler as a click would, as RecordScreenTests does.
public class OrderScreenTests
{
    static object[] Row(string sql) => LorraTia.Results.Framework.DatabaseHelper.Read(sql, null).Single().Values.ToArray();

    [Fact]
    public void A_payment_added_for_a_contact_needs_an_invoice_and_pays_it_down()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9971");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9971, 'Payer, Pat', 'Payer', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)");
        Desk.Sql("DELETE FROM Results_Payments WHERE ContactID = 9971");
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 99710");
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, InvoiceAmount, PaymentAmount, BalanceDueAmount) VALUES (99710, 9971, CURDATE(), 100, 0, 100)");
        try
        {
            AddForContact(main, 9971, "Payment", ctl =>
            {
                Set(ctl, "PaymentDate", DateTime.Today);
                Set(ctl, "PaymentAmount", 40.004);
                Press(ctl, "cmdSave_Click");   // refused: neither an invoice nor a product
                Set(ctl, "InvoiceID", 99710);
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("The Invoice # or a Product Code must be specified"));
            Assert.Equal(new object[] { 99710, 40m, "ADMIN" }, Row("SELECT InvoiceID, PaymentAmount, UpdatedBy FROM Results_Payments WHERE ContactID = 9971"));
            Assert.Equal(new object[] { 40m, 60m }, Row("SELECT PaymentAmount, BalanceDueAmount FROM Results_Orders WHERE InvoiceID = 99710"));   // SavePayments
            Assert.Equal(new object[] { 60m }, Row("SELECT InvBalanceDue FROM Results_Contacts WHERE ContactID = 9971"));
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Payments WHERE ContactID = 9971"); Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID = 99710"); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9971"); }
    }
}
