Imports System.Collections.Generic
Imports System.Linq
Imports LorraTia.Results.Framework
Imports Microsoft.Office.Interop.Outlook
Imports Results
Imports Xunit

' Outlook integration (OutlookHelper) through CreateObject("Outlook.Application"), the Outlook stand-in.
Public Class OutlookTests
    <Fact>
    Public Sub Contacts_are_exported_into_the_Results_Software_store_once_each_and_updated_again()
        Desk.Begin()
        Program.Security = New ResultsSecurity()
        DatabaseHelper.Command("DELETE FROM Lookup_ContactTypes WHERE Code = 'H22'", Nothing)
        DatabaseHelper.Command("INSERT INTO Lookup_ContactTypes (Code, Description) VALUES ('H22', 'Helper')", Nothing)
        DatabaseHelper.Command("DELETE FROM Results_Contacts", Nothing)
        For Each id In {9201, 9202}
            DatabaseHelper.Command("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, MiddleName, Prefix, Suffix, DisplayName, JobTitle, CompanyName, AddressLine1, AddressLine2, City, State, ZipCode, Country, " &
                "PhoneWork, PhoneWorkExt, PhoneHome, PhoneHomeExt, PhoneFax, PhoneFaxExt, PhoneMobile, PhoneMobileExt, WebSite, Notes, ContactType, Email, Private) VALUES " &
                "(@id, 'Ann', @last, '', '', '', @last, 'CEO', 'Acme', '1 Main St', '', 'Leeds', 'WY', 'LS1', 'UK', '555-1000', '12', '', '', '', '', '', '', 'acme.example', '', 'H22', 'ann@acme.example', 'N')",
                Desk.P("@id", id, "@last", "Smith" & id))
        Next
        Dim seen = New List(Of String)()
        Dim t = Desk.Answer(seen, "OK")
        Dim outlook = New OutlookHelper("Results Software")
        Dim [from] As String = ""
        Dim search As Integer = 0
        outlook.SendContacts([from], search)
        DatabaseHelper.Command("UPDATE Results_Contacts SET LastName = 'Jones' WHERE ContactID = 9201", Nothing)
        outlook.SendContacts([from], search)
        t.Stop()
        Assert.Empty(seen)

        Dim items = DirectCast(outlook.OutlookNameSpace, [NameSpace]).Folders("Results Software").Folders("Contacts").Items.Cast(Of ContactItem)().ToList()
        Assert.Equal(2, items.Count)
        Dim ann = items.Single(Function(c) c.CustomerID = "9201")
        Assert.Equal("Jones", ann.LastName)
        Assert.StartsWith("1 Main St", ann.BusinessAddressStreet)
        Assert.Equal("Helper (H22)", ann.Categories)
        Assert.Equal("555-1000 x12", ann.BusinessTelephoneNumber)
        Assert.Equal("0", ann.OrganizationalIDNumber)
        Assert.All(items, Sub(c) Assert.Equal("ann@acme.example", c.Email1Address)) ' set through Redemption's SafeContactItem
        DatabaseHelper.Command("DELETE FROM Results_Contacts", Nothing)
    End Sub
    ' The contact's e-mail list first asks which of its addresses (each ticked at the start) to look for: Get Emails passes on
    ' the ones still ticked, not one the user unticked.
    <Fact>
    Public Sub Email_selection_passes_on_the_ticked_addresses()
        Desk.Begin()
        Program.Sys.Configuration.UseOutLook = "N"
        DatabaseHelper.Command("DELETE FROM Results_ContactAssociates WHERE ContactID = 9211", Nothing) : DatabaseHelper.Command("DELETE FROM Results_Contacts WHERE ContactID = 9211", Nothing)
        DatabaseHelper.Command("INSERT INTO Results_Contacts (ContactID, DisplayName, Email, Private) VALUES (9211, 'Ann Lee', 'ann@h75g.example', 'N')", Nothing)
        DatabaseHelper.Command("INSERT INTO Results_ContactAssociates (AssociateID, ContactID, DisplayName, Email) VALUES (92111, 9211, 'Bob Lee', 'bob@h75g.example')", Nothing)
        Using form = New EmailSelectForm With {.m_lngContactID = 9211}
            form.Show()
            With form.grdEmailAddr
                .Row = 2 : .Col = 0 : .MouseRow = 2 : .MouseCol = 0   ' a click on Bob's tick
            End With
            Desk.Call(form, "grdEmailAddr_ClickEvent", form.grdEmailAddr, EventArgs.Empty)
            form.cmdProcess.PerformClick()
            Assert.Equal({"ANN@H75G.EXAMPLE"}, Enumerable.Range(0, UBound(form.m_arrMail, 2) + 1).Select(Function(i) CStr(form.m_arrMail(0, i))).ToArray())
        End Using
        DatabaseHelper.Command("DELETE FROM Results_ContactAssociates WHERE ContactID = 9211", Nothing) : DatabaseHelper.Command("DELETE FROM Results_Contacts WHERE ContactID = 9211", Nothing)
    End Sub
End Class
