using System.Collections.Generic;
using System.Linq;
using LorraTia.Results.Framework;
using Microsoft.Office.Interop.Outlook;
using Results;
using Xunit;

// Outlook integration (OutlookHelper) through CreateObject("Outlook.Application"), the Outlook stand-in.
public class OutlookTests
{
    [Fact]
    public void Contacts_are_exported_into_the_Results_Software_store_once_each_and_updated_again()
    {
        Desk.Begin();
        Program.Security = new ResultsSecurity();
        DatabaseHelper.Command("DELETE FROM Lookup_ContactTypes WHERE Code = 'H22'", null);
        DatabaseHelper.Command("INSERT INTO Lookup_ContactTypes (Code, Description) VALUES ('H22', 'Helper')", null);
        DatabaseHelper.Command("DELETE FROM Results_Contacts", null);
        foreach (var id in new[] { 9201, 9202 })
            DatabaseHelper.Command("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, MiddleName, Prefix, Suffix, DisplayName, JobTitle, CompanyName, AddressLine1, AddressLine2, City, State, ZipCode, Country, " +
                "PhoneWork, PhoneWorkExt, PhoneHome, PhoneHomeExt, PhoneFax, PhoneFaxExt, PhoneMobile, PhoneMobileExt, WebSite, Notes, ContactType, Email, Private) VALUES " +
                "(@id, 'Ann', @last, '', '', '', @last, 'CEO', 'Acme', '1 Main St', '', 'Leeds', 'WY', 'LS1', 'UK', '555-1000', '12', '', '', '', '', '', '', 'acme.example', '', 'H22', 'ann@acme.example', 'N')",
                Desk.P("@id", id, "@last", "Smith" + id));
        var seen = new List<string>();
        var t = Desk.Answer(seen, "OK");
        var outlook = new OutlookHelper("Results Software");
        string from = "";
        int search = 0;
        outlook.SendContacts(ref from, ref search);
        DatabaseHelper.Command("UPDATE Results_Contacts SET LastName = 'Jones' WHERE ContactID = 9201", null);
        outlook.SendContacts(ref from, ref search);
        t.Stop();
        Assert.Empty(seen);

        var items = ((NameSpace)outlook.OutlookNameSpace).Folders["Results Software"].Folders["Contacts"].Items.Cast<ContactItem>().ToList();
        Assert.Equal(2, items.Count);
        var ann = items.Single(c => c.CustomerID == "9201");
        Assert.Equal("Jones", ann.LastName);
        Assert.StartsWith("1 Main St", ann.BusinessAddressStreet);
        Assert.Equal("Helper (H22)", ann.Categories);
        Assert.Equal("555-1000 x12", ann.BusinessTelephoneNumber);
        Assert.Equal("0", ann.OrganizationalIDNumber);
        DatabaseHelper.Command("DELETE FROM Results_Contacts", null);
    }
}
