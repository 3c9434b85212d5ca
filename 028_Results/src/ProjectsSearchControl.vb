''' <summary>
''' A search-criteria control for projects that fills four lookup combo boxes (assigned rep, source,
''' status and stage) from database tables when it is built, then sets every field to its default.
''' Each lookup follows the same steps: query the table, insert two synthetic rows at the top (a
''' blank code and an "&lt;Empty&gt;" code), bind the table, and select the first row. Initialize
''' must finish before ResetFields runs, because ResetFields selects row 0 of each bound combo.
''' SetMy can be called afterwards to point the rep combo at the current user.
''' </summary>
Public Class ProjectsSearchControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()
        ' Assigned only after Initialize has loaded the lookups and applied the default field
        ' values.
        RENVARELType = RENVAREL.RENVARELType.Projects

    End Sub


    ''' <summary>
    ''' Visible index 0 of each combo is the blank-code row that Initialize inserts, so a reset
    ''' selects that blank row rather than any real lookup code.
    ''' </summary>
    Public Overrides Sub ResetFields()
        NameTextBox.Text = String.Empty
        CodeTextBox.Text = String.Empty
        StatusComboBox.SelectedRow = StatusComboBox.Rows.GetRowAtVisibleIndex(0)
        StageComboBox.SelectedRow = StageComboBox.Rows.GetRowAtVisibleIndex(0)
        RepAssignComboBox.SelectedRow = RepAssignComboBox.Rows.GetRowAtVisibleIndex(0)
        SourceComboBox.SelectedRow = SourceComboBox.Rows.GetRowAtVisibleIndex(0)
        ExpectedWithinNUD.Value = 0
        ActiveProjectsOnlyCheckBox.Checked = True
        CompletedProjectsOnlyCheckBox.Checked = False
    End Sub

    ''' <summary>
    ''' Selects the rep row whose value matches the current user's ProperUserID, using the shared
    ''' SetSelectedRow helper.
    ''' </summary>
    Public Sub SetMy()
        SetSelectedRow(RepAssignComboBox, Program.Security.ProperUserID, 0)
    End Sub

    Private Sub Initialize()
        ' Only users flagged 'Y' for lookup lists are loaded, ordered by UserID.
        Dim strSQL As String = "SELECT UserID, FullName FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"

        'Populate Rep Assignment Combo Box
        Dim dsSecUsers As New DataSet()

        If Program.CommonDB.OpenDataSet(strSQL, dsSecUsers, "SecUsers") = True Then
            Dim dtSecUsers As DataTable = dsSecUsers.Tables("SecUsers")

            ' Falls back to a new DataTable when the named table is absent from the returned
            ' DataSet.
            If dtSecUsers Is Nothing Then
                dtSecUsers = New DataTable
            End If

            ' Both rows are inserted at index 0, the "<Empty>" row first and the blank row second,
            ' so the blank row ends up on top. For example, if the query returns users A and B,
            ' the final order is blank, "<Empty>", A, B.
            Dim newEmptyRowSecUsers As DataRow = dtSecUsers.NewRow
            Dim newFindEmptyUserRow As DataRow = dtSecUsers.NewRow

            newFindEmptyUserRow("UserID") = "<Empty>"
            newFindEmptyUserRow("FullName") = "Find Projects with an Empty/Blank Assigned"

            dtSecUsers.Rows.InsertAt(newFindEmptyUserRow, 0)

            ' FullName is left unset on the blank row, so only its UserID is an empty string.
            newEmptyRowSecUsers("UserID") = String.Empty
            dtSecUsers.Rows.InsertAt(newEmptyRowSecUsers, 0)

            With RepAssignComboBox
                SWUtilities.SetDefaultBackColor(RepAssignComboBox)
                ' Display and value use the same column, so the text shown in the box is also the
                ' value read back from it.
                .DisplayMember = "UserID"
                .ValueMember = "UserID"
                .DataSource = dtSecUsers
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                ' Sizes the columns to fit the rows that are currently visible, which include the
                ' two synthetic rows.
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
            End With

        End If

        'Populate Sources Combo Box
        strSQL = "SELECT Code, Description FROM Lookup_ContactSources WHERE (EXCLUDEFROMLIST <> 'Y') ORDER By Code"
        ' Under SQL comparison rules, sources whose EXCLUDEFROMLIST is NULL do not satisfy <> 'Y',
        ' so they are left out along with the flagged ones.
        Dim dsContactSources As New DataSet

        If Program.CommonDB.OpenDataSet(strSQL, dsContactSources, "Lookup_ContactSources") = True Then
            Dim dtContactSources As DataTable = dsContactSources.Tables("Lookup_ContactSources")

            If dtContactSources Is Nothing Then
                dtContactSources = New DataTable
            End If

            Dim newEmptyRowSources As DataRow = dtContactSources.NewRow
            Dim newFindEmptyRowSources As DataRow = dtContactSources.NewRow

            newFindEmptyRowSources("Code") = "<Empty>"
            newFindEmptyRowSources("Description") = "Find Projects with an Empty/Blank Source"

            dtContactSources.Rows.InsertAt(newFindEmptyRowSources, 0)

            newEmptyRowSources("Code") = String.Empty
            dtContactSources.Rows.InsertAt(newEmptyRowSources, 0)

            With SourceComboBox
                SWUtilities.SetDefaultBackColor(SourceComboBox)
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = dtContactSources
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
            End With

        End If

        ' Status codes have no exclusion filter; every row in the table is listed.
        strSQL = "SELECT Code, Description FROM Lookup_ProjectStatus ORDER By Code"
        Dim dsStatusCodes As New DataSet

        If Program.CommonDB.OpenDataSet(strSQL, dsStatusCodes, "Lookup_ProjectStatus") = True Then
            Dim dtStatusCodes As DataTable = dsStatusCodes.Tables("Lookup_ProjectStatus")

            If dtStatusCodes Is Nothing Then
                dtStatusCodes = New DataTable
            End If

            Dim emptyStatusCodes As DataRow = dtStatusCodes.NewRow
            Dim findEmptyStatusCodes As DataRow = dtStatusCodes.NewRow

            findEmptyStatusCodes("Code") = "<Empty>"
            findEmptyStatusCodes("Description") = "Find Projects with an Empty/Blank Status"

            dtStatusCodes.Rows.InsertAt(findEmptyStatusCodes, 0)

            emptyStatusCodes("Code") = String.Empty
            dtStatusCodes.Rows.InsertAt(emptyStatusCodes, 0)

            With StatusComboBox
                SWUtilities.SetDefaultBackColor(StatusComboBox)
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = dtStatusCodes
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
            End With
        End If

        'Populate Stage Combo Box
        strSQL = "SELECT Code, Description FROM Lookup_ProjectStage ORDER By Code"
        Dim dsStages As New DataSet

        If Program.CommonDB.OpenDataSet(strSQL, dsStages, "Lookup_ProjectStage") = True Then
            Dim dtStages As DataTable = dsStages.Tables("Lookup_ProjectStage")

            If dtStages Is Nothing Then
                dtStages = New DataTable
            End If

            Dim emptyRemInt As DataRow = dtStages.NewRow
            Dim findEmptyStage As DataRow = dtStages.NewRow

            ' Follows the same two-row insertion order as the other lookups: the blank row lands
            ' at index 0 and "<Empty>" at index 1.
            findEmptyStage("Code") = "<Empty>"
            findEmptyStage("Description") = "Find Projects with an Empty/Blank Stage"
            dtStages.Rows.InsertAt(findEmptyStage, 0)
            emptyRemInt("Code") = String.Empty
            dtStages.Rows.InsertAt(emptyRemInt, 0)

            With StageComboBox
                SWUtilities.SetDefaultBackColor(StageComboBox)
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = dtStages
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
            End With

        End If

        ' Runs last because it selects row 0 of all four combos, which requires their data sources
        ' to be bound already; it also sets the text, numeric and checkbox defaults.
        ResetFields()

    End Sub

End Class
