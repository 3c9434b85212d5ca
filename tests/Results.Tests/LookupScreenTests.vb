Imports System.Data
Imports System.Windows.Forms
Imports Results
Imports Xunit

' The lookup screens of the Setup menu (and their Print menu) and the Startup Wizard, and the zip code lookup of a contact's save, on the shipped rows.
Partial Public Class RecordScreenTests
    ' A field's control, Nothing when the screen has no such field.
    Private Shared Function Field(ctl As Object, name As String) As Object
        Dim props = DirectCast(ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl), Object(,))
        Return Enumerable.Range(0, props.GetLength(0)).Where(Function(i) String.Equals(Convert.ToString(props(i, 0)), name, StringComparison.OrdinalIgnoreCase)).Select(Function(i) props(i, 44)).FirstOrDefault()
    End Function

    ' A combo field takes the user's pick in its list; what it then holds is returned.
    Private Shared Function Pick(ctl As Object, name As String, value As String) As Object
        Dim c = Field(ctl, name)
        c.GetType().GetProperty("Value").SetValue(c, value, New Object() {False})
        Return c.GetType().GetProperty("Value").GetValue(c, New Object() {False})
    End Function

    ' Adds each code on the screen that `open` opens (the second add of a code is refused, then cancelled).
    Private Shared Sub AddCodes(open As Action, ParamArray codes As String())
        OnScreen(open, Sub(ctl)
            For Each code In codes
                Press(ctl, "cmdAdd_ButtonClick")
                [Set](ctl, "Code", code) : [Set](ctl, "Description", code & " entry")
                Press(ctl, "cmdSave_Click")
            Next
            Press(ctl, "cmdCancel_Click")
        End Sub)
    End Sub

    <Fact>
    Public Sub Contact_types_and_sources_added_on_their_screens_are_offered_on_the_contact_screen_and_search_pane()
        Dim main = Desk.Start()
        Dim clean = Sub()
            Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code LIKE 'H35%'") : Desk.Sql("DELETE FROM Lookup_ContactSources WHERE Code LIKE 'H35%'")
            Desk.Sql("DELETE FROM Results_Contacts WHERE City = 'Typeville'")
        End Sub
        clean()
        Try
            Desk.Seen.Clear()
            AddCodes(Sub() Desk.Call(main, "ProcessMenuOption", "ContactUser01", 0), "H35T1", "H35T2", "H35T1")
            AddCodes(Sub() Desk.Call(main, "ProcessMenuOption", "ContactUser02", 0), "H35S1", "H35S2")
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Duplicate Value For Code"))
            Assert.Equal(Of Object)("H35T1,H35T2", Value("SELECT GROUP_CONCAT(Code ORDER BY Code) FROM Lookup_ContactTypes WHERE Code LIKE 'H35%' AND AddedBy = 'ADMIN'"))
            Assert.Equal(Of Object)("H35S1,H35S2", Value("SELECT GROUP_CONCAT(Code ORDER BY Code) FROM Lookup_ContactSources WHERE Code LIKE 'H35%' AND UpdatedBy = 'ADMIN'"))
            Using pane = New ContactsSearchControl()
                For Each box In {pane.TypeComboBox, pane.SourceComboBox}
                    Assert.Equal(2, DirectCast(box.DataSource, DataTable).Rows.Cast(Of DataRow)().Count(Function(r) r("Code").ToString().StartsWith("H35")))
                Next
            End Using
            OnScreen(Menu(Open(main, "My Contacts"), "Add", "Contact - Profile"), Sub(ctl)
                [Set](ctl, "LastName", "Typed") : [Set](ctl, "City", "Typeville")
                Pick(ctl, "ContactType", "H35T2") : Pick(ctl, "ContactSource", "H35S1")
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Equal(New Object() {"H35T2", "H35S1"}, LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ContactType, ContactSource FROM Results_Contacts WHERE City = 'Typeville'", Nothing)(0).Values.ToArray())
        Finally
            DataCentreTests.Close(main) : clean()
        End Try
    End Sub

    <Fact>
    Public Sub The_startup_wizards_contact_types_are_offered_on_the_contact_screen()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code LIKE 'H39%'")
        Dim picked As Object = Nothing
        Try
            Using wizard = New StartWizardForm()
                AddCodes(Sub() Desk.Call(wizard, "cmdContactTypes_Click", Nothing, EventArgs.Empty), "H39A", "H39B")
            End Using
            Assert.Equal(Of Object)("H39A,H39B", Value("SELECT GROUP_CONCAT(Code ORDER BY Code) FROM Lookup_ContactTypes WHERE Code LIKE 'H39%'"))
            OnScreen(Menu(Open(main, "My Contacts"), "Add", "Contact - Profile"), Sub(ctl) picked = Pick(ctl, "ContactType", "H39B"))
            Assert.Equal(Of Object)("H39B", picked)
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code LIKE 'H39%'")
        End Try
    End Sub

    <Fact>
    Public Sub Associates_added_with_their_cities_show_no_error_and_a_known_zip_code_fills_city_and_state()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9969") : Desk.Sql("DELETE FROM Results_ContactAssociates WHERE ContactID = 9969")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9969, 'Zipp, Zoe', 'Zipp', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("INSERT INTO Lookup_ZipCodes (ZipCode, City, State, Country) VALUES ('97035', 'Lake Oswego', 'OR', 'USA')")
        Try
            AddForContact(main, 9969, "Associate", Sub(ctl)
                [Set](ctl, "LastName", "Salem") : [Set](ctl, "City", "Salem") : Press(ctl, "cmdSave_Click")
            End Sub)
            Dim seen = Desk.Seen.ToList()
            AddForContact(main, 9969, "Associate", Sub(ctl)   ' the zip code's row is picked on the screen ZipFind opens
                If Field(ctl, "ZipID") IsNot Nothing Then DirectCast(Field(ctl, "CMD_SELECT"), Button).PerformClick() : Return
                [Set](ctl, "LastName", "Oswego") : [Set](ctl, "ZipCode", "97035") : Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.DoesNotContain(seen.Concat(Desk.Seen), Function(s) s.Contains("ZipFind"))
            Dim rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT LastName, City, State FROM Results_ContactAssociates WHERE ContactID = 9969 ORDER BY LastName", Nothing)
            Assert.Equal(New Object() {"Oswego", "Lake Oswego", "OR"}, rows(0).Values.ToArray())
            Assert.Equal(New Object() {"Salem", "Salem"}, rows(1).Values.Take(2).ToArray())
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Lookup_ZipCodes WHERE ZipCode = '97035'")
            Desk.Sql("DELETE FROM Results_ContactAssociates WHERE ContactID = 9969") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9969")
        End Try
    End Sub

    <Fact>
    Public Sub A_contact_relation_added_with_a_reverse_type_writes_the_reverse_relation()
        Dim main = Desk.Start()
        Dim clean = Sub()
            Desk.Sql("DELETE FROM Results_ContactRelations WHERE ContactID IN (9970, 9971)") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9970, 9971)")
        End Sub
        clean()
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private) VALUES (9970, 'Parent, Pat', 'Parent', 'ADMIN', 'N'), (9971, 'Child, Cal', 'Child', 'ADMIN', 'N')")
        Try
            Desk.Seen.Clear()
            OnScreen(Sub() Desk.Call(main, "ProcessMenuOption", "ContactUser03", 0), Sub(ctl)
                Press(ctl, "cmdAdd_ButtonClick")
                [Set](ctl, "ContactID", 9970) : [Set](ctl, "RelationWith", 9971)
                [Set](ctl, "RelationType", "Parent of") : [Set](ctl, "RelationTypeReverse", "Child of")
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Corresponding Relation record was created."))
            Dim rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ContactID, RelationWith, RelationType, AddedBy FROM Results_ContactRelations WHERE ContactID IN (9970, 9971) ORDER BY ContactID", Nothing)
            Assert.Equal(New Object() {9970, 9971, "Parent of", "ADMIN"}, rows(0).Values.ToArray())
            Assert.Equal(New Object() {9971, 9970, "Child of", "ADMIN"}, rows(1).Values.ToArray())
        Finally
            DataCentreTests.Close(main) : clean()
        End Try
    End Sub

    ' Runs a Print menu item of the Contact Types screen, which lists the types H46A and H46B.
    Private Shared Sub PrintContactTypes(main As MainForm, item As String)
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code LIKE 'H46%'")
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, Description) VALUES ('H46A', 'Alpha type'), ('H46B', 'Beta type')")
        Printed(Sub() OnScreen(Sub() Desk.Call(main, "ProcessMenuOption", "ContactUser01", 0), Sub(ctl) Press(ctl, item)))
    End Sub

    ' Print > Print List on the Contact Types screen, OK in the print dialog: the title, header and both types (among any others) on one page.
    <Fact>
    Public Sub The_contact_types_screen_prints_its_list_on_one_page()
        Dim main = Desk.Start()
        Try
            PrintContactTypes(main, "PrintListToolStripMenuItem_Click")
            Assert.Matches("^Contact Types\s+Code\s+Description\s[\s\S]*\bH46A\s+Alpha type\s+H46B\s+Beta type\s[\s\S]*\bPage 1\s+$", Tool("pdftotext", "-layout " & Job & " -"))
            Assert.Matches("Pages:\s+1\n", Tool("pdfinfo", Job))
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code LIKE 'H46%'")
        End Try
    End Sub

    ' Print > Print Window on the Contact Types screen, OK in the print dialog: one page that holds the window's image.
    <Fact>
    Public Sub The_contact_types_screen_prints_its_window_on_one_page()
        Dim main = Desk.Start()
        Try
            PrintContactTypes(main, "PrintWindowToolStripMenuItem_Click")
            Assert.Matches("Pages:\s+1\n", Tool("pdfinfo", Job))
            IO.File.Delete(Job & "-000.png") : Tool("pdfimages", "-png " & Job & " " & Job)   ' its one image: the window's controls and text, not a plain background
            Using image = New Drawing.Bitmap(Job & "-000.png")
                Assert.True(Enumerable.Range(0, image.Width * image.Height).Select(Function(i) image.GetPixel(i Mod image.Width, i \ image.Width)).Distinct().Count() > 20)
            End Using
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code LIKE 'H46%'")
        End Try
    End Sub
End Class
