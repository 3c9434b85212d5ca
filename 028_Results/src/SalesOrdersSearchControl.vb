''' <summary>
''' Builds the sales order search filters and clears them. The constructor calls Initialize after
''' InitializeComponent, since Initialize fills the controls that call creates. Initialize loads the
''' sales rep lookup from users flagged for lookup lists, adds a blank first row, and fills the
''' status choices. ResetFields empties every filter and points the rep back at that blank row.
''' </summary>
Public Class SalesOrdersSearchControl
    Public Sub New()
        InitializeComponent()
        Initialize()
        RENVARELType = RENVAREL.RENVARELType.SalesOrders
    End Sub
    Public Overrides Sub ResetFields()
        Me.IDTextBox.Text = String.Empty
        Me.QBIDTextBox.Text = String.Empty
        Me.DisplayNameTextBox.Text = String.Empty
        Me.DateAfterUCC.Text = String.Empty
        Me.DateBeforeUCC.Text = String.Empty
        Me.ContactIDTextBox.Text = String.Empty
        Me.OppCodeTextBox.Text = String.Empty
        Me.StatusComboBox.Text = String.Empty
        Me.RemarksTextBox.Text = String.Empty
        ' Visible row 0 is the blank row inserted in Initialize, so a reset means no sales rep
        ' filter.
        Me.SalesRepComboBox.SelectedRow = Me.SalesRepComboBox.Rows.GetRowAtVisibleIndex(0)
    End Sub
    Public Sub SetMy()
        Me.SetSelectedRow(Me.SalesRepComboBox, Program.Security.ProperUserID, 0)
    End Sub
    Private Sub Initialize()
        Dim sSql As String = "SELECT UserID, FullName FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"
        Dim ds As New DataSet
        If Program.CommonDB.OpenDataSet(sSql, ds, "Lookup_SecUsers") = True Then
            Dim Table As DataTable = ds.Tables("Lookup_SecUsers")
            ' Gives the blank row a table to go into even if the named table is absent.
            If Table Is Nothing Then Table = New DataTable
            Dim NewRow As DataRow = Table.NewRow
            NewRow("UserID") = ""
            ' Index 0 places the empty UserID ahead of the rows sorted by the query.
            Table.Rows.InsertAt(NewRow, 0)

            With Me.SalesRepComboBox
                Results.SWUtilities.SetDefaultBackColor(Me.SalesRepComboBox)
                .DisplayMember = "UserID"
                .ValueMember = "UserID"
                .DataSource = Table
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0) ' added this so UserID is blank instead of the Generic User
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
            End With
        End If

        Me.StatusComboBox.Items.Add("")
        Me.StatusComboBox.Items.Add("Open")
        Me.StatusComboBox.Items.Add("Closed")

        ' Runs last so the rep combo and status items exist before being cleared.
        Me.ResetFields()

    End Sub

End Class
