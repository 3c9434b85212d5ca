Imports System.Windows.Forms
Imports Results
Imports Xunit

' The home page ("My Home Page" in ProcessMenuOption): the signed-in user's saved searches on the shipped data centres
' (Lookup_DataCenters), each with its count, and an entry added from its Add window (HomeEditForm).
Public Class HomePageTests
    <Fact>
    Public Sub The_home_page_counts_the_users_saved_searches_and_adds_one_from_its_Add_window()
        Dim main = Desk.Start()
        Dim Clean As Action = Sub()
                                  Desk.Sql("DELETE FROM Results_HomePages WHERE HPSearchDescr LIKE '%h39'")
                                  Desk.Sql("DELETE FROM QBWhere WHERE QBProperties_RowID IN (9391, 9392)")
                                  Desk.Sql("DELETE FROM QBProperties WHERE RowID IN (9391, 9392)")
                                  Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID BETWEEN 9391 AND 9394")
                              End Sub
        Clean()
        ' four activities of the user, one a follow-up; a saved search of the activities data centre (screen 30) for each kind
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ActivityType, Description, AssignedTo, StartDate, StartDateTime, Completed) VALUES " &
            "(9391, 'CALL', 'Home h39', 'ADMIN', CURDATE(), NOW(), 'N'), (9392, 'CALL', 'Home h39', 'ADMIN', CURDATE(), NOW(), 'N'), (9393, 'CALL', 'Home h39', 'ADMIN', CURDATE(), NOW(), 'N'), (9394, 'H39FOLLOW', 'Home h39', 'ADMIN', CURDATE(), NOW(), 'N')")
        Desk.Sql("INSERT INTO QBProperties (RowID, ScreenNum, QueryID, QueryType, QBTemp) VALUES (9391, 30, 'Mine h39', 'S', 0), (9392, 30, 'Follow-ups h39', 'S', 0)")
        Desk.Sql("INSERT INTO QBWhere (ScreenNum, QBProperties_RowID, QueryType, FieldOrder, Tab_LinkID, Col_ID, FieldType, FieldName, Operation, Operator, BeginGroup, EndGroup, StringValue) VALUES " &
            "(30, 9391, 'S', 1, 30, 3, 'C', 'Description', '=', '', 0, 0, 'Home h39'), (30, 9392, 'S', 1, 30, 2, 'C', 'ActivityType', '=', '', 0, 0, 'H39FOLLOW')")
        Dim activities = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT DataCenterID FROM Lookup_DataCenters WHERE DCName = 'Activities'", Nothing)(0)("DataCenterID")
        Desk.Sql("INSERT INTO Results_HomePages (HomePageID, HPDataCenterID, HPNamedSearchID, HPSearchDescr, HPSequence, HPAssignedTo, HPShowCount) VALUES (9391, @dc, 9391, 'My activities h39', 1, 'ADMIN', 'Y'), (9392, @dc, 9391, 'Theirs h39', 2, 'OTHER', 'Y')", "@dc", activities)
        Try
            Desk.Run(Sub() main.Show())   ' the home page is a child of the shown main window
            Desk.Menu("My Home Page")
            Dim home = HomePageForm.GetInstance()
            Dim grid = DirectCast(home.GetType().GetProperty("BaseGridView", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance).GetValue(home), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim Listed = Function() DirectCast(DirectCast(grid.DataSource, BindingSource).DataSource, System.Data.DataTable).Rows.Cast(Of System.Data.DataRow)().Where(Function(r) CStr(r("HPSearchDescr")).EndsWith("h39")).Select(Function(r) r("HPSearchDescr") & "=" & r("RecordCount")).ToArray()
            Assert.Equal(New String() {"My activities h39=4"}, Listed())
            ' The Add window: an entry left blank is refused and the window stays open to finish it; the follow-ups search with its count is added.
            Dim handled = New HashSet(Of Form)()
            Dim blankResult = DialogResult.Abort
            For Each search In New String() {"", "Follow-ups h39"}
                Desk.Run(Sub() Desk.Call(home, "UltraToolbarsManager_ToolClick", Nothing, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(New Infragistics.Win.UltraWinToolbars.ButtonTool("AddHomePage"), Nothing)),
                    Function(f)
                        Dim edit = TryCast(f, HomeEditForm)
                        If edit Is Nothing Then Return False
                        If Not handled.Add(edit) Then Return True
                        edit.BeginInvoke(New Action(Sub()
                            edit.cboDataCenter.Text = "Activities"
                            If search = "" Then edit.txtSearchDescr.Text = "" Else edit.cboNamedSearch.Text = search
                            edit.chkShowCount.Checked = True
                            edit.cmdOK.PerformClick()
                            If search = "" Then blankResult = edit.DialogResult : edit.cmdCancel.PerformClick()
                        End Sub))
                        Return True
                    End Function)
            Next
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Fields cannot be left blank."))
            Assert.Equal(DialogResult.None, blankResult)
            Assert.Equal(New String() {"My activities h39=4", "Follow-ups h39=1"}, Listed())
        Finally
            DataCentreTests.Close(main) : Clean()
        End Try
    End Sub

    ' An empty sequence table starts the new IDs past the highest one the data table already holds.
    <Fact>
    Public Sub A_new_sequence_starts_past_the_tables_highest_id()
        Desk.Begin()
        For Each s In {"DROP TABLE IF EXISTS HPSeqTest", "CREATE TABLE HPSeqTest (HPID Int)", "DROP TABLE IF EXISTS HPSeqData", "CREATE TABLE HPSeqData (HPID Int)", "INSERT INTO HPSeqData VALUES (1), (7)"} : Desk.Sql(s) : Next
        Assert.Equal(8, SWUtilities.NewSeqID(Program.CommonDB, "HPSeqData", "HPID", "HPSeqTest", "HPID", False))
        Assert.Equal(9, SWUtilities.NewSeqID(Program.CommonDB, "HPSeqData", "HPID", "HPSeqTest", "HPID", False))
    End Sub
End Class
