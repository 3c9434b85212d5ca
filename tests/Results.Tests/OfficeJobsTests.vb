Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' Office jobs of the signed-in user: the home page's edit form, the program's own login answer, mail-merge letters.
Public Class OfficeJobsTests
    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return New Control() {c}.Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf All))
    End Function

    Private Shared Sub Click(form As Control, caption As String)
        All(form).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text.Replace("&&", "&") = caption).PerformClick()
    End Sub

    ' The home page is one shared form (an MDI tab of an earlier test's main form); closed and disposed, the next request builds it again.
    Private Shared Sub DropHomePage()
        Dim home = HomePageForm.GetInstance()
        Desk.Run(Sub()
                     home.Close() : home.Dispose()
                 End Sub)
    End Sub

    <Fact>
    Public Sub Home_page_edit_form_saves_the_entrys_new_description_but_not_a_blank_one()
        Desk.Start()
        Desk.Sql("DELETE FROM Results_HomePages WHERE HomePageID = 9121")
        Desk.Sql("DELETE FROM Lookup_DataCenters WHERE DataCenterID = 92")
        Desk.Sql("DELETE FROM QBProperties WHERE RowID = 9122")
        Desk.Sql("INSERT INTO Lookup_DataCenters (DataCenterID, DCName, DCScreenNumber, DCSortOrder, DCMainTable, DCUniqueField) VALUES (92, 'Contacts', 26, 1, 'Results_Contacts', 'ContactID')")
        Desk.Sql("INSERT INTO QBProperties (RowID, ScreenNum, QueryID, QueryType, QBTemp) VALUES (9122, 26, 'H21e clients', 'S', 0)")
        Desk.Sql("INSERT INTO Results_HomePages (HomePageID, HPDataCenterID, HPNamedSearchID, HPSearchDescr, HPSequence, HPAssignedTo, HPShowCount) VALUES (9121, 92, 9122, 'Clients', 10, 'ADMIN', 'N')")
        Dim descr As Func(Of String) = Function() Convert.ToString(DatabaseHelper.Read("SELECT HPSearchDescr FROM Results_HomePages WHERE HomePageID = 9121", Nothing)(0)("HPSearchDescr"))
        Try
            DropHomePage()   ' an earlier test's home page makes way, so the menu builds it anew
            Desk.Menu("My Home Page")
            Dim home = HomePageForm.GetInstance()
            Dim grid = DirectCast(home.GetType().GetProperty("BaseGridView", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(home), UltraGrid)
            Dim row As Func(Of UltraGridRow) = Function() grid.Rows.Cast(Of UltraGridRow)().Single(Function(r) Convert.ToString(r.Cells("HomePageID").Value) = "9121")
            Dim entered As String = ""
            Dim edit As Func(Of Form, Boolean) = Function(f)
                                                     If Not TypeOf f Is HomeEditForm Then Return False
                                                     Dim e = DirectCast(f, HomeEditForm)
                                                     If e.txtSearchDescr.Text = "Clients" Then   ' posted: the timer doesn't tick inside its own handler
                                                         e.txtSearchDescr.Text = entered
                                                         e.BeginInvoke(New Action(Sub()
                                                                                      e.cmdOK.PerformClick()
                                                                                      If entered = "" Then e.cmdCancel.PerformClick()   ' a blank entry is refused and the window stays open
                                                                                  End Sub))
                                                     End If
                                                     Return True
                                                 End Function
            Desk.Seen.Clear()
            grid.ActiveRow = row()
            Desk.Run(Sub() Click(home, "Open"), edit)   ' the description left blank
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Fields cannot be left blank."))
            Assert.Equal("Clients", descr())
            entered = "Key clients"
            grid.ActiveRow = row()
            Desk.Run(Sub() Click(home, "Open"), edit)
            Assert.Equal("Key clients", descr())
            Assert.Equal(Of Object)("Key clients", row().Cells("HPSearchDescr").Value)
        Finally
            DropHomePage()
            Desk.Sql("DELETE FROM Results_HomePages WHERE HomePageID = 9121")
            Desk.Sql("DELETE FROM Lookup_DataCenters WHERE DataCenterID = 92")
            Desk.Sql("DELETE FROM QBProperties WHERE RowID = 9122")
        End Try
    End Sub

    <Fact>
    Public Sub Login_with_a_wrong_password_is_refused_and_keeps_the_user_logged_in()
        Desk.Start()
        Dim before = Program.Security
        Dim message As String = Nothing
        Dim tried As Boolean = False
        ' The program's SystemLogin (as "Login as a different User" calls it) shows its login form.
        Desk.Run(Sub() Program.SystemLogin(False), Function(f)
                                                         If Not TypeOf f Is SecurityLoginForm Then Return False
                                                         Dim login = DirectCast(f, SecurityLoginForm)
                                                         If Not tried Then
                                                             tried = True
                                                             login.ctlPasswordMain.txtUserID.Text = "ADMIN"
                                                             login.ctlPasswordMain.txtPassword.Text = "wrong"
                                                             login.ctlPasswordMain.cmdOK.PerformClick()
                                                             message = login.ctlPasswordMain.lblMessage.Text
                                                             login.ctlPasswordMain.cmdCancel.PerformClick()
                                                         End If
                                                         Return True
                                                     End Function)
        Assert.Equal("Invalid User ID or Password.", message)
        Assert.Same(before, Program.Security)
    End Sub

    ' The letters form of the contacts data centre's Mail Merge, with its contact selected (as DataCentreTests opens it).
    Private Shared Function OpenLetters(main As MainForm, contactID As Integer) As LettersForm
        Dim grid = DataCentreTests.Open(main, "My Contacts").GridControl
        grid.BaseGridView.ActiveRow = grid.BaseGridView.Rows.Cast(Of UltraGridRow)().Single(Function(r) r.Cells("ContactID").Value.ToString() = contactID.ToString())
        Desk.Run(Sub() Click(grid, "Mail Merge"))
        Dim letters = main.MdiChildren.OfType(Of LettersForm)().Single()
        ' The editor page is found beside the entry assembly: Results.exe in the program, none under the test runner.
        Dim editor = DirectCast(GetType(LettersForm).GetField("_PinEditWinFormControl1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(letters), Solberix.Components.Desktop.pinEdit.pinEditWinFormControl)
        editor.EditorDirectory = AppDomain.CurrentDomain.BaseDirectory
        editor.Initialize()
        Return letters
    End Function

    <Fact>
    Public Sub Merge_open_fills_the_letters_merge_field_with_the_selected_contacts_value()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9961")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES (9961, 'Merge, Lea', 'Merge', 'Lea', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("DELETE FROM SWLetters WHERE LetterID = 9961")
        Desk.Sql("INSERT INTO SWLetters (LetterID, Tab_LinkID, LetterName, CreatedDate, LastModifiedDate, Template, Private, Owner, Document) VALUES (9961, @t, 'Greeting h21e', '2020-01-01', '2020-01-02', 0, 0, 'ADMIN', @d)",
            "@t", Program.G_con_intTableContacts, "@d", "<P>Dear <INPUT TYPE='BUTTON' VALUE='{First Name}' TITLE=' SW*" & Program.G_con_intTableContacts & "|1|0|0*' NAME='f1'>,</P>")
        Try
            Dim letters = OpenLetters(main, 9961)
            letters.BaseGridView.ActiveRow = letters.BaseGridView.Rows.Cast(Of UltraGridRow)().Single(Function(r) Convert.ToString(r.Cells("LetterID").Value) = "9961")
            Desk.Seen.Clear()
            Desk.Run(Sub() Click(letters, "Merge & Preview Current"))
            Dim editor = DirectCast(GetType(LettersForm).GetField("_PinEditWinFormControl1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(letters), Solberix.Components.Desktop.pinEdit.pinEditWinFormControl)
            Assert.True(editor.Visible, String.Join("; ", Desk.Seen))
            Assert.Contains("Dear Lea,", editor.Text)
            Assert.DoesNotContain("SW*", editor.Text)
        Finally
            DataCentreTests.Close(main)
            Desk.Sql("DELETE FROM SWLetters WHERE LetterID = 9961")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9961")
        End Try
    End Sub

    ' A merge marker with no "<" before it: its field is read and replaced from the marker on.
    <Fact>
    Public Sub Merge_field_without_an_opening_bracket_is_read_and_replaced_from_its_marker()
        Dim doc = New Document With {.Text = "Dear SW*Name*>, hello"}
        doc.FieldCurrent = 1
        Assert.Equal("SW*Name*>", doc.FieldText)
        doc.FieldText = "Lea"
        Assert.Equal("Dear Lea, hello", doc.Text)
    End Sub

    <Fact>
    Public Sub Merge_blanks_a_merge_field_no_longer_in_the_list_and_fills_the_next_with_its_own_value()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9963")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES (9963, 'Gone, Ida', 'Gone', 'Ida', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("DELETE FROM SWLetters WHERE LetterID = 9963")
        ' the first field's column (9999) is not among the merge fields
        Desk.Sql("INSERT INTO SWLetters (LetterID, Tab_LinkID, LetterName, CreatedDate, LastModifiedDate, Template, Private, Owner, Document) VALUES (9963, @t, 'Gone h21e', '2020-01-01', '2020-01-02', 0, 0, 'ADMIN', @d)",
            "@t", Program.G_con_intTableContacts, "@d", "<P>Dear <INPUT TYPE='BUTTON' VALUE='{Old}' TITLE=' SW*" & Program.G_con_intTableContacts & "|9999|0|0*' NAME='f0'><INPUT TYPE='BUTTON' VALUE='{First Name}' TITLE=' SW*" & Program.G_con_intTableContacts & "|1|0|0*' NAME='f1'>,</P>")
        Try
            Dim letters = OpenLetters(main, 9963)
            letters.BaseGridView.ActiveRow = letters.BaseGridView.Rows.Cast(Of UltraGridRow)().Single(Function(r) Convert.ToString(r.Cells("LetterID").Value) = "9963")
            Desk.Seen.Clear()
            Desk.Run(Sub() Click(letters, "Merge & Preview Current"))
            Dim editor = DirectCast(GetType(LettersForm).GetField("_PinEditWinFormControl1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(letters), Solberix.Components.Desktop.pinEdit.pinEditWinFormControl)
            Assert.Contains("Dear Ida,", editor.Text)
            Assert.DoesNotContain("SW*", editor.Text)
        Finally
            DataCentreTests.Close(main)
            Desk.Sql("DELETE FROM SWLetters WHERE LetterID = 9963")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9963")
        End Try
    End Sub

    <Fact>
    Public Sub A_new_letter_gets_its_properties_and_a_merge_field_picked_from_the_list()
        Dim main = Desk.Start()
        Dim table As Integer = Program.G_con_intTableContacts
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9962")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES (9962, 'Props, Pia', 'Props', 'Pia', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("DELETE FROM SWLetters WHERE LetterName = 'Welcome h21e'")
        Dim handled = New HashSet(Of Form)()
        Try
            Dim letters = OpenLetters(main, 9962)
            Dim editor = DirectCast(GetType(LettersForm).GetField("_PinEditWinFormControl1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(letters), Solberix.Components.Desktop.pinEdit.pinEditWinFormControl)
            Desk.Seen.Clear()
            Desk.Run(Sub() Click(letters, "Add Document"), Function(f)
                                                               If Not TypeOf f Is LetterPropertiesForm Then Return False
                                                               Dim p = DirectCast(f, LetterPropertiesForm)
                                                               If handled.Add(f) Then   ' posted: the timer doesn't tick inside its own handler
                                                                   p.BeginInvoke(New Action(Sub()
                                                                                                p.btnOK.PerformClick()   ' no description yet
                                                                                                p.DescriptionTextBox.Text = "Welcome h21e"
                                                                                                p.btnOK.PerformClick()
                                                                                            End Sub))
                                                               End If
                                                               Return True
                                                           End Function)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Please enter a Description."))
            Assert.True(editor.Visible, String.Join("; ", Desk.Seen))
            ' The editor's "Insert Field" toolbar item, as its page reports it.
            Desk.Run(Sub() editor.ClientInterface("C", "INSERTFIELDS", "", "", "", "", ""), Function(f)
                                                                                                 If Not TypeOf f Is MergeFieldsForm Then Return False
                                                                                                 Dim m = DirectCast(f, MergeFieldsForm)
                                                                                                 If handled.Add(f) Then
                                                                                                     m.BeginInvoke(New Action(Sub()
                                                                                                                                  m.lstFields.SelectedIndex = m.lstFields.FindStringExact("First Name (First Name)")
                                                                                                                                  m.cmdOK.PerformClick()
                                                                                                                              End Sub))
                                                                                                 End If
                                                                                                 Return True
                                                                                             End Function)
            Desk.Run(Sub() Click(letters, "Save"))
            Dim row = DatabaseHelper.Read("SELECT Tab_LinkID, Owner, Document FROM SWLetters WHERE LetterName = 'Welcome h21e'", Nothing).Single()
            Assert.Equal(table & " ADMIN", $"{row("Tab_LinkID")} {row("Owner")}")
            Assert.Contains("{First Name (First Name)}", DirectCast(row("Document"), String))
            Assert.Contains("SW*" & table & "|1|0|0*", DirectCast(row("Document"), String))
        Finally
            DataCentreTests.Close(main)
            Desk.Sql("DELETE FROM SWLetters WHERE LetterName = 'Welcome h21e'")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9962")
        End Try
    End Sub
End Class
