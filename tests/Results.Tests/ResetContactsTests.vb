Imports System.Reflection
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' The -resetcontacts start: after the login Startup runs SWResults.ResetContacts, whose progress window recomputes
' each contact's calculated fields, then the associates'.
Public Class ResetContactsTests
    <Fact>
    Public Sub Resetcontacts_start_recomputes_each_contacts_calculated_fields()
        Desk.Switches = {"resetcontacts"}
        Try
            Desk.Start()
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9151, 9152)")
            Desk.Sql("INSERT INTO Results_Contacts (ContactID, FirstName, LastName, CompanyName, City, State, ZipCode, PhoneWork, PhoneHome, AssignedTo, Private) VALUES " &
                "(9151, 'Ada', 'Birch', 'Birch Mill', 'Ely', 'CB', 'CB7 4AA', '01353 111', '01353 222', 'ADMIN', 'N'), (9152, NULL, NULL, 'Cole Yard', NULL, NULL, NULL, NULL, NULL, 'ADMIN', 'N')")
            Assert.True(CBool(GetType(Program).GetField("_resetContacts", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)))
            Dim shown = False
            Desk.Seen.Clear()
            Desk.Run(Sub() SWResults.ResetContacts(), Function(f)
                shown = shown OrElse Application.OpenForms.OfType(Of ResetContactsForm)().Any(Function(r) r.Visible)
                Return False
            End Function)
            Assert.True(shown)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Reset Contacts and Associates has Completed"))
            Dim rows = DatabaseHelper.Read("SELECT DisplayName, FullName, SoundExLastName, CityStateZip, AllPhoneNumbers FROM Results_Contacts WHERE ContactID IN (9151, 9152) ORDER BY ContactID", Nothing)
            Assert.Equal(Of Object)("Birch, Ada (Birch Mill)", rows(0)("DisplayName"))
            Assert.Equal(Of Object)("Ada Birch", rows(0)("FullName"))
            Assert.Equal("B62", rows(0)("SoundExLastName").ToString().Trim())
            Assert.Equal(Of Object)("Ely, CB CB7 4AA", rows(0)("CityStateZip"))
            Assert.Equal(Of Object)("Work: 01353 111; Home: 01353 222", rows(0)("AllPhoneNumbers"))
            Assert.Equal(Of Object)("Cole Yard", rows(1)("DisplayName"))
        Finally
            Desk.Switches = {}
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9151, 9152)")
        End Try
    End Sub
End Class
