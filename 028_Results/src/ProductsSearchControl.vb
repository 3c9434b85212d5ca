''' <summary>
''' Builds a product search panel whose line combo lists product category codes from the common
''' database, headed by a blank entry. The constructor binds the combo and clears the fields before
''' setting the search type, and clicks on the code button are passed on to listeners as an event.
''' </summary>
Public Class ProductsSearchControl
    Inherits BaseSearchControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()
        RENVARELType = RENVAREL.RENVARELType.Products

    End Sub

    Public Delegate Sub CodeEventHandler(ByVal sender As ProductsSearchControl, ByVal e As System.EventArgs)

    Public Event CodeButtonClicked As CodeEventHandler

    Public Overrides Sub ResetFields()
        CodeTextBox.Text = String.Empty
        ' Visible index 0 is the blank row that Initialize inserts, so resetting leaves no
        ' category chosen.
        LineComboBox.SelectedRow = LineComboBox.Rows.GetRowAtVisibleIndex(0)
        DescriptionTextBox.Text = String.Empty
    End Sub

    Private Sub CodeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodeButton.Click

        ' Listeners get this control as the sender rather than the button.
        RaiseEvent CodeButtonClicked(Me, e)

    End Sub

    Private Sub Initialize()

        'Now load the UltraCombo with the correct data.
        Dim sql As String = "SELECT Code, Description FROM Lookup_ProductCategories ORDER By Code"
        Dim ds As DataSet = New DataSet

        If Program.CommonDB.OpenDataSet(sql, ds, "Lookup_ProductCategories") = True Then
            Dim dt As DataTable = ds.Tables("Lookup_ProductCategories")
            If dt Is Nothing Then dt = New DataTable
            Dim blank As DataRow = dt.NewRow
            blank("Code") = ""
            ' Placed first so that the top visible row is an empty choice.
            dt.Rows.InsertAt(blank, 0)

            With LineComboBox
                SWUtilities.SetDefaultBackColor(LineComboBox)
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = dt
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
            End With
        End If

        ResetFields()
    End Sub

End Class
