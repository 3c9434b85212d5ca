' Invoice search control that fills its sales-rep drop-down from the user lookup table when
' constructed, then lets callers clear every search field or preselect the current user. The blank
' first row added to the lookup data stands for no sales-rep filter, and both Initialize and
' ResetFields select it.
Imports Infragistics.Win.UltraWinGrid

Public Class InvoicesSearchControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()

        Me.RENVARELType = RENVAREL.RENVARELType.Invoices

    End Sub

    Public Overrides Sub ResetFields()

        Me.ResultsIDTextBox.Text = String.Empty

        Me.QBIDTextBox.Text = String.Empty

        Me.DisplayNameTextBox.Text = String.Empty

        Me.DateAfterUCC.Text = String.Empty

        Me.DateBeforeUCC.Text = String.Empty

        Me.ContactIDTextBox.Text = String.Empty

        Me.OppCodeTextBox.Text = String.Empty

        Me.RemarksTextBox.Text = String.Empty

        ' Visible index 0 is the blank row inserted by Initialize, so this clears the sales-rep
        ' choice rather than picking a user.
        Me.SalesRepComboBox.SelectedRow = Me.SalesRepComboBox.Rows.GetRowAtVisibleIndex(0)

    End Sub

    Public Sub SetMy()

        SetSelectedRow(Me.SalesRepComboBox, Program.Security.ProperUserID, 0) ' Select my userID in the user drop-down

    End Sub

    Private Sub Initialize()

        Dim Table As String = "SELECT UserID, FullName FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"
        Dim DataSet As DataSet = New DataSet()
        Dim Combo As UltraCombo

        ' If the query fails, the combo is left without a data source.
        If Program.CommonDB.OpenDataSet(Table, DataSet, "Lookup_SecUsers") = True Then

            Dim DataTable As DataTable = DataSet.Tables("Lookup_SecUsers")
            ' Guards against a missing named table; an empty table then holds only the blank row.
            If DataTable Is Nothing Then DataTable = New DataTable

            Dim NewRow As DataRow = DataTable.NewRow() ' Add a blank row
            NewRow.Item("UserID") = ""
            DataTable.Rows.InsertAt(NewRow, 0)

            Combo = Me.SalesRepComboBox
            SWUtilities.SetDefaultBackColor(Combo)
            Combo.DisplayMember = "UserID"
            Combo.ValueMember = "UserID"
            Combo.DataSource = DataTable
            Combo.SelectedRow = Combo.Rows.GetRowAtVisibleIndex(0)
            Combo.DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
            Combo = Nothing

        End If

    End Sub
End Class
