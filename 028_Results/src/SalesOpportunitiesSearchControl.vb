' Builds a search panel for sales opportunities whose source, status, stage and assigned-user
' drop-downs are filled from lookup tables when the control is constructed. Initialize runs each
' lookup query, prepends a blank "no filter" row and an "<Empty>" row that asks for records with
' no value, binds the table to its combo, and finally calls ResetFields. ResetFields puts every
' filter back to its default, and SetMy points the assigned-user filter at the signed-in user.
' Initialize must follow InitializeComponent, because it binds and sizes the designer-created
' combos.
Imports Infragistics.Win.UltraWinGrid
Public Class SalesOpportunitiesSearchControl
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()
        ' The record type is set only after the lookups are loaded and the fields reset.
        Me.RENVARELType = RENVAREL.RENVARELType.SalesOpportunities
    End Sub
    ''' <summary>
    ''' Selecting visible index 0 picks the blank row that Initialize inserts first, so each combo
    ''' goes back to applying no filter rather than to the "&lt;Empty&gt;" row.
    ''' </summary>
    Public Overrides Sub ResetFields()
        Me.OppCodeTextBox.Text = String.Empty
        Me.OppNameTextBox.Text = String.Empty
        Me.RepAssignComboBox.SelectedRow = Me.RepAssignComboBox.Rows.GetRowAtVisibleIndex(0)
        Me.SourceComboBox.SelectedRow = Me.SourceComboBox.Rows.GetRowAtVisibleIndex(0)
        Me.StatusComboBox.SelectedRow = Me.StatusComboBox.Rows.GetRowAtVisibleIndex(0)
        Me.StageComboBox.SelectedRow = Me.StageComboBox.Rows.GetRowAtVisibleIndex(0)
        ' Defaults are no close-within limit, active records only, and neither won nor lost
        ' required.
        Me.CloseWithinNUD.Value = 0
        Me.ActiveOnlyCheckBox.Checked = True
        Me.WonCheckBox.Checked = False
        Me.LostCheckBox.Checked = False
    End Sub

    Public Sub SetMy()
        ' Uses the current user's ID from Program.Security for the assigned-user combo.
        SetSelectedRow(Me.RepAssignComboBox, Program.Security.ProperUserID, 0)
    End Sub

    Private Sub Initialize()
        Dim SQLStr As String
        Dim ds As DataSet
        Dim dt As DataTable
        Dim row As DataRow
        Dim temp As Boolean

        ' Rows flagged EXCLUDEFROMLIST = 'Y' are left out of the source list, while the status and
        ' stage lists below take every row.
        SQLStr = "SELECT Code, Description FROM Lookup_ContactSources WHERE (EXCLUDEFROMLIST <> 'Y') ORDER By Code"

        ds = New DataSet
        temp = Program.CommonDB.OpenDataSet(SQLStr, ds, "Lookup_ContactSources")
        ' When the query does not succeed, this combo stays unbound and the next lookup still
        ' runs.
        If temp Then
            dt = ds.Tables("Lookup_ContactSources")
            If dt Is Nothing Then dt = New DataTable
            row = dt.NewRow
            Dim empty As DataRow = dt.NewRow

            empty("Code") = "<Empty>"
            empty("Description") = "Find Sales Opportunities with an Empty/Blank Source"

            dt.Rows.InsertAt(empty, 0)
            row("Code") = ""
            ' Inserting at index 0 twice reverses their order: "<Empty>" goes in first, then the
            ' blank row pushes it to index 1, so the list reads "", "<Empty>", then the database
            ' codes in Code order.
            dt.Rows.InsertAt(row, 0)
            With Me.SourceComboBox
                SWUtilities.SetDefaultBackColor(Me.SourceComboBox)
                .DisplayMember = "Code"
                ' Code is both shown and used as the value, so "<Empty>" reaches the search as a
                ' literal code while the blank row yields an empty string.
                .ValueMember = "Code"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                ' Columns are sized to fit the rows now visible, including the inserted rows.
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With
        End If

        ' Status follows the same blank and "<Empty>" pattern as source, under the table name
        ' OpportunityStatuss.
        SQLStr = "SELECT Code, Description FROM Lookup_OpportunityStatus ORDER By Code"

        ds = New DataSet
        temp = Program.CommonDB.OpenDataSet(SQLStr, ds, "OpportunityStatuss")
        If temp Then
            dt = ds.Tables("OpportunityStatuss")
            If dt Is Nothing Then dt = New DataTable
            row = dt.NewRow
            Dim empty As DataRow = dt.NewRow

            empty("Code") = "<Empty>"
            empty("Description") = "Find Sales Opportunities with an Empty/Blank Status"

            dt.Rows.InsertAt(empty, 0)
            row("Code") = ""
            dt.Rows.InsertAt(row, 0)
            With Me.StatusComboBox
                SWUtilities.SetDefaultBackColor(Me.StatusComboBox)
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With
        End If

        ' Stage follows the same pattern again.
        SQLStr = "SELECT Code, Description FROM Lookup_OpportunityStage ORDER By Code"

        ds = New DataSet
        temp = Program.CommonDB.OpenDataSet(SQLStr, ds, "OpportunityStages")
        If temp Then
            dt = ds.Tables("OpportunityStages")
            If dt Is Nothing Then dt = New DataTable
            row = dt.NewRow
            Dim empty As DataRow = dt.NewRow

            empty("Code") = "<Empty>"
            empty("Description") = "Find Sales Opportunities with an Empty/Blank Stage"

            dt.Rows.InsertAt(empty, 0)
            row("Code") = ""
            dt.Rows.InsertAt(row, 0)
            With Me.StageComboBox
                SWUtilities.SetDefaultBackColor(Me.StageComboBox)
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With
        End If

        ' Only users with IncludeInLookupList = 'Y' are offered, and UserID takes the place of
        ' Code as both display and value column.
        SQLStr = "SELECT UserID, FullName FROM SecUsers WHERE IncludeInLookupList = 'Y' ORDER By UserID"

        ds = New DataSet
        temp = Program.CommonDB.OpenDataSet(SQLStr, ds, "SecUsers")
        If temp Then
            dt = ds.Tables("SecUsers")
            If dt Is Nothing Then dt = New DataTable
            row = dt.NewRow
            Dim empty As DataRow = dt.NewRow

            empty("UserID") = "<Empty>"
            empty("FullName") = "Find Sales Opportunites with an Empty/Blank Assigned"

            dt.Rows.InsertAt(empty, 0)
            row("UserID") = ""
            dt.Rows.InsertAt(row, 0)
            With Me.RepAssignComboBox
                SWUtilities.SetDefaultBackColor(Me.RepAssignComboBox)
                .DisplayMember = "UserID"
                .ValueMember = "UserID"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
            End With
        End If
        ' Runs after all four bindings so the index-0 selections in ResetFields land on the
        ' inserted blank rows.
        Me.ResetFields()
    End Sub
End Class
