Imports System.Reflection
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' The contacts' record screen and field dictionary: "Add a Contact" on the default contact screen (1027).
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
End Class
