' Sets up a document search panel whose owner drop-down lists the user IDs flagged for lookup
' lists, with an empty entry placed first. ResetFields clears the text and date fields and
' reselects that empty entry, while SetMy selects the current user instead.
Imports Infragistics.Win.UltraWinGrid


Public Class DocumentsSearchControl
    Inherits BaseSearchControl

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        Initialize()

        ' Add any initialization after the InitializeComponent() call.
        Me.RENVARELType = RENVAREL.RENVARELType.Documents
    End Sub

    Public Sub Initialize()

        Dim CommandText As String = "SELECT UserID, FullName " _
            & "FROM SecUsers " _
            & "WHERE (IncludeInLookupList = 'Y') " _
            & "ORDER By UserID"
        Dim DS As New DataSet
        ' When the query does not succeed, the owner drop-down is left without a data source.
        If Program.CommonDB.OpenDataSet(CommandText, DS, "Lookup_SecUsers") Then
            Dim DT As DataTable = DS.Tables("Lookup_SecUsers")
            If DT Is Nothing Then DT = New DataTable
            Dim DR As DataRow = DT.NewRow
            DR("UserID") = ""
            ' Placing the empty UserID row at index 0 makes visible row 0, selected here and in
            ' ResetFields, the empty choice.
            DT.Rows.InsertAt(DR, 0)
            With OwnerComboBox
                SWUtilities.SetDefaultBackColor(OwnerComboBox)
                .DisplayMember = "UserID"
                .ValueMember = "UserID"
                .DataSource = DT
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands.Item(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
            End With
        End If
    End Sub

    Public Overrides Sub ResetFields()
        ContactIDTextBox.Text = ""
        DateAfterUCC.Value = ""
        DateBeforeUCC.Value = ""
        DescriptionTextBox.Text = ""
        IDTextBox.Text = ""
        OwnerComboBox.SelectedRow = OwnerComboBox.Rows.GetRowAtVisibleIndex(0)
    End Sub

    Public Sub SetMy()

        ' Passes the security user ID as the value to select in the owner drop-down.
        SetSelectedRow(OwnerComboBox, Program.Security.ProperUserID, 0)

    End Sub

End Class
