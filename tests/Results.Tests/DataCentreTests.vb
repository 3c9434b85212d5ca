Imports System.Windows.Forms
Imports System.Reflection
Imports Results
Imports Xunit

' The ribbon's instant search (PerformInstantSearch) and the data centres that the menu opens in the main form.
Public Class DataCentreTests
    <Fact>
    Public Sub Instant_search_reports_when_no_contact_matches()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9902")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private) VALUES (9902, 'Other, Olga', 'Other', 'Olga', 'ADMIN', 'N')")
        main.InstantSearchTextBox.Text = "Nobodyhere"
        Desk.Seen.Clear()
        Desk.Menu("CMDINSTANTSEARCH")
        Assert.Contains(Desk.Seen, Function(s) s.Contains("No Contacts were found"))
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9902")
    End Sub

    ' Shows the main form as Application.Run does (its data centres are MDI tabs) and opens a menu command's data centre.
    Friend Shared Function Open(main As MainForm, menu As String) As RENVAREL
        Desk.Run(Sub() main.Show())
        Program.Sys.Configuration.PreviewNewScreens = "N"   ' the classic screens: the preview's HTML screens aren't shipped
        Desk.Menu(menu)
        Dim form = main.MdiChildren.OfType(Of RENVARELForm)().Last()
        Return DirectCast(GetType(RENVARELForm).GetField("_renvarel", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), RENVAREL)
    End Function

    Friend Shared Sub Close(main As MainForm)
        Desk.Run(
            Sub()
                For Each f In main.MdiChildren : f.Close() : Next
                main.Hide()
            End Sub)
    End Sub

    <Fact>
    Public Sub My_contacts_lists_only_the_users_contacts()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9911, 9912, 9913)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES " &
            "(9911, 'Mine, Mia', 'Mine', 'Mia', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9912, 'Other, Olga', 'Other', 'Olga', 'BOB', 'N', NOW() + INTERVAL 1 DAY), " &
            "(9913, 'Old, Otto', 'Old', 'Otto', 'ADMIN', 'N', '2001-01-01')")
        Try
            Dim grid = Open(main, "My Contacts").GridControl.BaseGridView
            Assert.Equal(New String() {"Mine, Mia", "Old, Otto"}, grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Where(Function(r) r.Cells("ContactID").Value.ToString().StartsWith("991")).Select(Function(r) r.Cells("DisplayName").Value).ToArray())
        Finally
            Close(main) : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9911, 9912, 9913)")
        End Try
    End Sub

    ' A data centre grid column set through the short SetColumn stays editable when asked.
    <Fact>
    Public Sub Set_column_leaves_a_column_editable_when_asked()
        Desk.Start()
        Using grid = New BaseGridControl()
            grid.SetColumn("City", BaseGridControl.ColumnType.Text, False)
            Assert.Equal(Infragistics.Win.UltraWinGrid.Activation.AllowEdit, grid.GetColumn("City").CellActivation)
        End Using
    End Sub

    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return (New Control() {c}).Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf All))
    End Function

    <Fact>
    Public Sub Mail_merge_opens_the_contacts_letter_templates_for_the_selected_contact()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9941")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES (9941, 'Letter, Lea', 'Letter', 'Lea', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("DELETE FROM SWLetters WHERE LetterID IN (9941, 9943, 9944)")
        Desk.Sql("INSERT INTO SWLetters (LetterID, Tab_LinkID, LetterName, CreatedDate, LastModifiedDate, Template, Private, Owner, Document) VALUES " &
            "(9941, @t, 'Welcome h21', '2020-01-01', '2020-01-02', 0, 0, 'BOB', 'Dear'), (9943, @t, 'Old h21', '2005-01-01', '2005-01-02', 0, 0, 'ADMIN', 'x'), " &
            "(9944, @o, 'Other table h21', '2020-01-01', '2020-01-02', 0, 0, 'ADMIN', 'x')", "@t", Program.G_con_intTableContacts, "@o", Program.G_con_intTableContacts + 1)
        Try
            Dim grid = Open(main, "My Contacts").GridControl
            grid.BaseGridView.ActiveRow = grid.BaseGridView.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("ContactID").Value.ToString() = "9941")
            Dim mailMerge = All(grid).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text = "Mail Merge")
            Desk.Run(AddressOf mailMerge.PerformClick)
            Dim letters = main.MdiChildren.OfType(Of LettersForm)().Single()
            Assert.Equal(New String() {"9941"}, letters.IDs)
            Assert.Equal(New Object() {"Welcome h21"}, letters.BaseGridView.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(Function(r) r.Cells("LetterName").Value).ToArray())
        Finally
            Close(main) : Desk.Sql("DELETE FROM SWLetters WHERE LetterID IN (9941, 9943, 9944)") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9941")
        End Try
    End Sub

    <Fact>
    Public Sub Mass_update_writes_the_entered_city_to_the_selected_contact_only()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9951, 9952)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, City, AssignedTo, Private, UpdatedOn) VALUES " &
            "(9951, 'Mass, Max', 'Mass', 'Max', 'Lille', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9952, 'Mass, Mona', 'Mass', 'Mona', 'Lille', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Dim handled = New HashSet(Of Form)()
        Try
            Dim grid = Open(main, "My Contacts").GridControl
            grid.BaseGridView.ActiveRow = grid.BaseGridView.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("ContactID").Value.ToString() = "9951")
            Dim massUpdate = All(grid).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text = "Mass Update")
            Desk.Seen.Clear()
            Desk.Run(AddressOf massUpdate.PerformClick,
                Function(f)
                    If handled.Contains(f) Then Return True   ' the steps below close it
                    Dim m = TryCast(f, ContactMassUpdateForm)
                    If m Is Nothing Then Return False   ' message boxes: the default answer
                    If New System.Diagnostics.StackTrace().GetFrames().Any(Function(x) x.GetMethod().Name = "OnLoad") Then Return True   ' still loading
                    handled.Add(f)
                    ' The user's clicks, from the dialog's own message loop (the timer doesn't tick inside its own handler).
                    m.BeginInvoke(New System.Action(
                        Sub()
                            Try
                                m.cmdUpdateFields.PerformClick()   ' nothing entered yet
                                m.txtCity.Text = "Reims21"
                                m.cmdUpdateFields.PerformClick()
                            Finally
                                m.cmdExit.PerformClick()
                            End Try
                        End Sub))
                    Return True
                End Function)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Please enter a value in one or more of the listed fields"))
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Update completed successfully."))
            Dim rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ContactID, City, UpdatedBy FROM Results_Contacts WHERE ContactID IN (9951, 9952) ORDER BY ContactID", Nothing)
            Assert.Equal(New Object() {9951, "Reims21", "ADMIN"}, rows(0).Values.ToArray())
            Assert.Equal(Of Object)("Lille", rows(1)("City"))
        Finally
            Close(main) : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9951, 9952)")
        End Try
    End Sub
End Class
