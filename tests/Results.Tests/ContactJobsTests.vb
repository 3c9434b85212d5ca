Imports System.Reflection
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' The contacts' record screen and field dictionary: "Add a Contact" on the default contact screen (1027), the letters'
' merge fields of the contacts table (27).
Public Class ContactJobsTests
    Private Const Any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ' The user's typing into a field of the screen (its control is column 44 of the field array, column 0 its name).
    Private Shared Sub Type(ctl As Object, name As String, text As String)
        Dim props = DirectCast(ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl), Object(,))
        DirectCast(props(Enumerable.Range(0, props.GetLength(0)).First(Function(i) String.Equals(CStr(props(i, 0)), name, StringComparison.OrdinalIgnoreCase)), 44), Control).Text = text
    End Sub

    Private Shared Sub Save(ctl As Object)
        ctl.GetType().GetMethod("cmdSave_Click", Any).Invoke(ctl, New Object() {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub A_contact_added_on_the_default_screen_gets_its_display_name_and_owner()
        Dim main = Desk.Start()
        Desk.Run(Sub() main.Show())
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = @c WHERE UserID = 'ADMIN'", "@c", "CFG_PREVIEWNEWSCREENS=N" & vbCrLf)   ' the classic screens, as
        Program.Sys.ReadPersonalConfiguration()                                                                ' read at the login
        Desk.Sql("DELETE FROM Results_Contacts WHERE City = 'Harstad'")
        Dim handled = New HashSet(Of Form)()
        Desk.Seen.Clear()
        Try
            Desk.Menu("Add a Contact",
                Function(f)
                    Dim sw = TryCast(f, SWMainForm)
                    If sw Is Nothing OrElse Not handled.Add(f) Then Return sw IsNot Nothing
                    sw.BeginInvoke(New Action(
                        Sub()
                            Try
                                Type(sw.ctlSWRefMain, "FirstName", "Ingrid") : Type(sw.ctlSWRefMain, "City", "Harstad")
                                Save(sw.ctlSWRefMain)   ' refused: no last name
                                Type(sw.ctlSWRefMain, "LastName", "Solberg")
                                Save(sw.ctlSWRefMain)
                            Catch ex As Exception
                                Desk.Seen.Add(ex.ToString())
                            Finally
                                sw.Close()
                            End Try
                        End Sub))
                    Return True
                End Function)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Required Field: Last Name"))
            Dim row = Assert.Single(DatabaseHelper.Read("SELECT DisplayName, AssignedTo FROM Results_Contacts WHERE City = 'Harstad'", Nothing))
            Assert.Equal(New Object() {"Solberg, Ingrid", "ADMIN"}, row.Values.ToArray())
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Contacts WHERE City = 'Harstad'")
        End Try
    End Sub
    Private Shared Sub Click(c As Control, caption As String)
        Dim all As Func(Of Control, IEnumerable(Of Control)) = Nothing
        all = Function(x) (New Control() {x}).Concat(x.Controls.Cast(Of Control)().SelectMany(all))
        all(c).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text.Replace("&&", "&") = caption).PerformClick()
    End Sub

    <Fact>
    Public Sub A_letter_merged_for_two_contacts_greets_each_by_first_name()
        Dim main = Desk.Start()
        Dim t = Program.G_con_intTableContacts
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9971, 9972)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES " &
            "(9971, 'Berg, Sigrid', 'Berg', 'Sigrid', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9972, 'Dahl, Petter', 'Dahl', 'Petter', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("DELETE FROM SWLetters WHERE LetterID = 9971")
        Desk.Sql("INSERT INTO SWLetters (LetterID, Tab_LinkID, LetterName, CreatedDate, LastModifiedDate, Template, Private, Owner, Document) VALUES (9971, @t, 'Greeting', '2020-01-01', '2020-01-02', 0, 0, 'ADMIN', @d)",
            "@t", t, "@d", "<P>Dear <INPUT TYPE='BUTTON' VALUE='{First Name}' TITLE=' SW*" & t & "|1|0|0*' NAME='f1'>,</P>")
        Try
            Dim grid = DataCentreTests.Open(main, "My Contacts").GridControl
            For Each r In grid.BaseGridView.Rows.Cast(Of UltraGridRow)().Where(Function(x) {"9971", "9972"}.Contains(x.Cells("ContactID").Value.ToString()))
                r.Cells("Checked").Value = True   ' both ticked
            Next
            Desk.Run(Sub() Click(grid, "Mail Merge"))
            Dim letters = main.MdiChildren.OfType(Of LettersForm)().Single()
            ' (the editor page is found beside the entry assembly: Results.exe in the program, none under the test runner)
            Dim editor = DirectCast(GetType(LettersForm).GetField("_PinEditWinFormControl1", Any).GetValue(letters), Solberix.Components.Desktop.pinEdit.pinEditWinFormControl)
            editor.EditorDirectory = AppDomain.CurrentDomain.BaseDirectory
            editor.Initialize()
            letters.BaseGridView.ActiveRow = letters.BaseGridView.Rows.Cast(Of UltraGridRow)().Single(Function(r) CStr(r.Cells("LetterID").Value) = "9971")
            Desk.Run(Sub() Click(letters, "Merge & Print Selected"))   ' "print 2 documents?" answered Yes
            Assert.Contains("Dear Sigrid,", editor.Text)
            Assert.Contains("Dear Petter,", editor.Text)
        Finally
            DataCentreTests.Close(main)
            Desk.Sql("DELETE FROM SWLetters WHERE LetterID = 9971") : Desk.Sql("DELETE FROM Results_Activities WHERE ContactID IN (9971, 9972)")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9971, 9972)")
        End Try
    End Sub
End Class
