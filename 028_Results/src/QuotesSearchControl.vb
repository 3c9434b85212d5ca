' Quotes search filter panel: the constructor loads the sales rep lookup, then tags the control
' with the Quotes type. Initialize reads users flagged for lookup, puts a blank row and an
' "<Empty>" row ahead of them, binds the combo and then clears every filter. SetMy selects the
' current user's sales rep row instead.
Option Explicit On
Option Strict On
Imports System.Data
Imports Infragistics.Win.UltraWinGrid

Public Class QuotesSearchControl
    Inherits BaseSearchControl

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent so the combo already exists when it is bound.
        Initialize()
        RENVARELType = RENVAREL.RENVARELType.Quotes
    End Sub

    Public Overrides Sub ResetFields()
        DateAfterUCC.Text = String.Empty
        DateBeforeUCC.Text = String.Empty
        ' Visible index 0 is the blank row that Initialize inserts, so this clears the sales rep
        ' filter.
        SalesRepComboBox.SelectedRow = SalesRepComboBox.Rows.GetRowAtVisibleIndex(0)
        DisplayNameTextBox.Text = String.Empty
        QuoteNumberTextBox.Text = String.Empty
        OppCodeTextBox.Text = String.Empty
        RemarksTextBox.Text = String.Empty
    End Sub

    'IT239.  Added Set My function to mirror other RENVAREL Screens.
    Public Sub SetMy()
        SetSelectedRow(SalesRepComboBox, Program.Security.ProperUserID, 0)
    End Sub

    Private Sub Initialize()
        Const SecUsersQuery As String = "SELECT UserID, FullName FROM SecUsers WHERE IncludeInLookupList = 'Y' ORDER By UserID"
        Dim ds As New DataSet
        '
        If Program.CommonDB.OpenDataSet(SecUsersQuery, ds, "SecUsers") Then
            Dim SecUsersTable As DataTable = ds.Tables("SecUsers")
            If SecUsersTable Is Nothing Then SecUsersTable = New DataTable
            Dim EmptyRow As DataRow = SecUsersTable.NewRow
            Dim NewRow As DataRow = SecUsersTable.NewRow
            NewRow("UserID") = "<Empty>"
            NewRow("FullName") = "Find Quotes with an Empty/Blank Sales Rep."
            SecUsersTable.Rows.InsertAt(NewRow, 0)
            EmptyRow("UserID") = ""
            ' Inserted at 0 after the "<Empty>" row, which pushes that row to index 1: the order
            ' is blank, "<Empty>", then the users by UserID.
            SecUsersTable.Rows.InsertAt(EmptyRow, 0)
            'Set UltraCombo Properties
            With SalesRepComboBox
                SetDefaultBackColor(SalesRepComboBox)
                .DisplayMember = "UserID"
                .ValueMember = "UserID"
                .DataSource = SecUsersTable
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand)
            End With
        End If
        ' Also runs when the query fails, so the text filters are still cleared.
        ResetFields()
    End Sub
End Class
