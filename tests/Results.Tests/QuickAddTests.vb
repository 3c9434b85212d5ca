Imports System.IO
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

' The Outlook add-in's Quick-Add file (ResultsQuickAdd_<user>.XML, written as 004's modOutlook.OutputContactItems and
' WriteXMLEMailFile write it: a tag, its value and its closing tag a line each), read by the program's QuickAdd pass.
Public Class QuickAddTests
    ' "Tag=value;..." as the add-in's tag lines.
    Private Shared Function Tags(pairs As String) As String
        Return String.Concat(pairs.Split(";"c).Select(Function(p) "<" & p.Split("="c)(0) & ">" & vbCrLf & p.Split("="c)(1) & vbCrLf & "</" & p.Split("="c)(0) & ">" & vbCrLf))
    End Function

    ' Writes the file with its header and records, and runs the pass as the program's start does after the login.
    Private Shared Sub QuickAdd(header As String, records As String)
        File.WriteAllText(SWUtilities.StripPath(Program.IniFile) & "ResultsQuickAdd_" & Program.GetParamValue(UCase(Command()), "/USERID:", False) & ".XML",
            "<XML>" & vbCrLf & Tags("WebService=;" & header) & "<DMARequest requestID=""551149"" statusCode=""0""> " & vbCrLf & records & "</DMARequest>" & vbCrLf & "</XML>" & vbCrLf)
        Desk.Seen.Clear()
        Desk.Run(Sub() QuickAddMod.ProcessQuickAdd(Desk.Main, False))
    End Sub

    <Fact>
    Public Sub Contacts_the_add_in_sends_are_stored_whole_and_an_email_from_one_becomes_its_activity()
        Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE LastName = 'Quill50'") : Desk.Sql("DELETE FROM Results_Activities WHERE Description LIKE 'Quill50 %'")
        Dim folder = New Outlook.Application().Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
        Dim names = {"Ann", "Bob"}
        Dim people = names.Select(Function(n) DirectCast(folder.Items.Add(), Outlook.ContactItem)).ToArray()
        QuickAdd("DoWhat=AddContact;EditEach=N;EditEachUpdate=N;MatchEMails=N", String.Concat(names.Select(Function(n, i) "<AContact>" & vbCrLf &
            Tags($"FullName={n} Quill50;FirstName={n};LastName=Quill50;MiddleName=;Title=;Suffix=;EntryID={people(i).EntryID};StoreID={folder.StoreID};Parent1=Contacts;ParentCount=1;" &
                 "PhoneBusiness=555-0100 x7;PhoneHome=555-0110;PhoneCell=555-0120;PhoneCar=;PhoneFax=555-0130;PhonePager=;PhoneOther=;WebSite=;Categories=;CompanyName=Quill Ltd;" &
                 $"ContactID=;CustomterID=;AssociateID=;OrganizationalID=;FileAs=Quill50, {n};Notes=;EMailAddress={LCase(n)}@quill50.example;JobTitle=Buyer;ContactSource=OUTLOOK;ContactType=Prospect") &
            "<BusinessAddress>" & vbCrLf & Tags("FullAddress=1 Mill Rd;AddrLine1=1 Mill Rd;AddrLine2=Unit 2;AddrLine3=Gate B;City=Salem;State=OR;PostalCode=97301;Country=USA") & "</BusinessAddress>" & vbCrLf &
            "<HomeAddress>" & vbCrLf & Tags("FullAddress=;AddrLine1=;AddrLine2=;AddrLine3=;City=Bend;State=;PostalCode=;Country=") & "</HomeAddress>" & vbCrLf & "</AContact>" & vbCrLf)))

        ' Both are stored whole (the business phone's extension apart), and their IDs are written back to Outlook.
        Dim rows = DatabaseHelper.Read("SELECT * FROM Results_Contacts WHERE LastName = 'Quill50' ORDER BY FirstName", Nothing)
        Assert.Equal(people.Select(Function(p) p.CustomerID).ToArray(), rows.Select(Function(r) r("ContactID").ToString()).ToArray())
        Assert.Equal("ann@quill50.example|1 Mill Rd|Unit 2|Gate B|Salem|OR|97301|USA|555-0100|7|555-0110|555-0120|555-0130|Buyer|Prospect|OUTLOOK|ADMIN",
            String.Join("|", Split("Email AddressLine1 AddressLine2 AddressLine3 City State ZipCode Country PhoneWork PhoneWorkExt PhoneHome PhoneMobile PhoneFax JobTitle ContactType ContactSource AssignedTo").Select(Function(c) rows(0)(c))))

        ' An e-mail from Ann becomes her activity; one from an address Results lacks is reported as not linked.
        QuickAdd("DoWhat=EMailInActivity;EditEach=N;EditEachUpdate=N;SaveBody=Y;NoActivity=N;ActivityStatus=;ActivityAssignedTo=;ActivityCompleted=", String.Concat({"ann", "nobody"}.Select(Function(f) "<AnEMail>" & vbCrLf &
            Tags($"Time=March 02, 2024 10:00:00;Subject=Quill50 from {f};From={f}@quill50.example;Body=Hello;DoWhat=EMailInActivity") & "</AnEMail>" & vbCrLf)))
        Dim acts = DatabaseHelper.Read("SELECT Description, ContactID FROM Results_Activities WHERE Description LIKE 'Quill50 %' ORDER BY Description", Nothing)
        Assert.Equal({"Quill50 from ann " & rows(0)("ContactID").ToString(), "Quill50 from nobody 0"}, acts.Select(Function(r) r("Description") & " " & r("ContactID").ToString()).ToArray())
        Assert.Contains(Desk.Seen, Function(s) s.StartsWith("MessageBoxForm: One or more emails could not be linked."))
    End Sub
End Class
