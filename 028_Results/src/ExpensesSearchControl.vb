''' <summary>
''' Search panel for expenses whose "expense by" combo lists SecUsers rows flagged for lookup lists,
''' with an empty row inserted at the top. ResetFields clears the text and date filters and
''' reselects that top row. SetMy selects the current user's ID. Both methods use rows that
''' Initialize loads, so it runs in the constructor before either can be called.
''' </summary>
Public Class ExpensesSearchControl


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Initialize()

        Me.RENVARELType = RENVAREL.RENVARELType.Expenses
    End Sub

    Public Sub Initialize()
        'ExpenseByComboBox
        Dim sql As String = "SELECT UserID, FullName FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"
        Dim ds As New DataSet
        ' If the dataset fails to open, the combo stays unbound and has no rows for ResetFields or
        ' SetMy.
        If CommonDB.OpenDataSet(sql, ds, "Lookup_SecUsers") = True Then
            Dim dt As DataTable = ds.Tables("Lookup_SecUsers")
            If dt Is Nothing Then
                dt = New DataTable
            End If
            Dim dr As DataRow = dt.NewRow
            dr("UserID") = ""
            ' Inserting the empty row at index 0 is what makes visible index 0, used here and in
            ' ResetFields, the blank choice.
            dt.Rows.InsertAt(dr, 0)
            With ExpenseByComboBox
                SWUtilities.SetDefaultBackColor(ExpenseByComboBox)
                .DisplayMember = "UserID"
                .ValueMember = "UserID"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.AllRowsInBand)
            End With
        End If
    End Sub

    Public Overrides Sub ResetFields()
        PaidToTextBox.Text = String.Empty
        DateAfterUCC.Text = String.Empty
        DateBeforeUCC.Text = String.Empty
        ExpenseByComboBox.SelectedRow = ExpenseByComboBox.Rows.GetRowAtVisibleIndex(0)
    End Sub

    Public Sub SetMy()
        SetSelectedRow(ExpenseByComboBox, Program.Security.ProperUserID, 0)
    End Sub

End Class
