' Adds a named-search picker to the base search control. LoadNamedSearches fills a combo box with
' saved queries for one screen number, with a blank entry first. ResetFields and SetNamedSearch
' change which row is selected, and they act on the rows that LoadNamedSearches binds. Clicking
' the named-search button raises NamedSearchButtonClicked with this control as the sender.
Partial Public Class AdvancedSearchControl
    Inherits BaseSearchControl

    Protected _tableNumber As Integer

    Public Delegate Sub FindEventHandler(sender As AdvancedSearchControl, e As EventArgs)
    Public Delegate Sub NamedSearchEventHandler(sender As AdvancedSearchControl, e As EventArgs)
    Public Delegate Sub ResetEventHandler(sender As AdvancedSearchControl, e As EventArgs)

    Public Event NamedSearchButtonClicked As NamedSearchEventHandler

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()

    End Sub

    Public Sub LoadNamedSearches(tableNumber As Integer)

        Dim sql As String
        Dim ds As DataSet
        Dim dt As DataTable
        Dim row As DataRow

        ' Keeps only query type S for this screen, skips temporary entries (QBTemp 0 or null), and
        ' orders by name.
        sql = String.Format("SELECT QueryID, RowID FROM QBProperties WHERE ScreenNum = {0} AND QueryType = 'S' AND (QBTemp = 0 OR QBTemp Is Null) ORDER BY QueryID",
                            tableNumber)

        ds = New DataSet
        If Program.CommonDB.OpenDataSet(sql, ds, "QBProperties") Then
            dt = ds.Tables("QBProperties")
            If dt Is Nothing Then dt = New DataTable

            ' Add a blank row
            row = dt.NewRow()
            row.Item("QueryID") = ""
            ' Inserting the blank row at index 0 gives ResetFields a "no named search" row to
            ' return to.
            dt.Rows.InsertAt(row, 0)

            ' Bind it
            With NamedSearchComboBox
                SWUtilities.SetDefaultBackColor(NamedSearchComboBox) ' Just to ensure it matches the restriction pane
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "QueryID"
                .ValueMember = "RowID"
                .DataSource = dt
                ' Starts on the blank row.
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)

                ' Hides the RowID value column so the dropdown lists only names.
                .DisplayLayout.Bands(0).Columns(1).Hidden = True
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows) ' Autosize the first column
                ' Widens the name column to at least the combo's width; for example, an auto-sized
                ' 80 in a 150-wide combo becomes 150.
                If .DisplayLayout.Bands(0).Columns(0).Width < NamedSearchComboBox.Width Then .DisplayLayout.Bands(0).Columns(0).Width = NamedSearchComboBox.Width
            End With
        End If
    End Sub

    Public Overrides Sub ResetFields()

        ' Clear out the named searches
        NamedSearchComboBox.SelectedRow = NamedSearchComboBox.Rows.GetRowAtVisibleIndex(0)

    End Sub

    Public Sub SetNamedSearch(namedSearch As String)

        ' Column 0 is the QueryID name column bound above.
        SetSelectedRow(NamedSearchComboBox, namedSearch, 0)

    End Sub

    Private Sub Initialize()

    End Sub

    Private Sub NamedSearchButton_Click(sender As Object, e As EventArgs) Handles NamedSearchButton.Click

        RaiseEvent NamedSearchButtonClicked(Me, e)

    End Sub

End Class
