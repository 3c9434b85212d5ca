Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

''' <summary>
''' Read-only grid of order detail lines. Opening always works by the InvoiceID column, so the SQL
''' given to BindGrid must return that column.
''' </summary>
Public Class OrdersDetailGridControl

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()
        RENVARELType = RENVAREL.RENVARELType.OrdersDetail
    End Sub

    ''' <summary>
    ''' Hides the toolbar items again after binding, so they stay hidden and disabled whatever state
    ''' the bind leaves them in.
    ''' </summary>
    Public Overloads Sub BindGrid(ByVal sql As String)
        ' Execute the base grid's BindGrid method for the OrdersDetail table.
        MyBase.BindGrid(sql, "OrdersDetail", False)

        AddItem.SharedProps.Reset()
        AddItem.SharedProps.Enabled = False
        AddItem.SharedProps.Visible = False
        EditItem.SharedProps.Reset()
        EditItem.SharedProps.Enabled = False
        EditItem.SharedProps.Visible = False
        DeleteItem.SharedProps.Reset()
        DeleteItem.SharedProps.Enabled = False
        DeleteItem.SharedProps.Visible = False
        ReportsItem.SharedProps.Reset()
        ReportsItem.SharedProps.Enabled = False
        ReportsItem.SharedProps.Visible = False
        SendEmailItem.SharedProps.Reset()
        SendEmailItem.SharedProps.Enabled = False
        SendEmailItem.SharedProps.Visible = False
    End Sub

    Public Overrides Sub SetPrimaryIDName(primaryIDName As String)
        MyBase.SetPrimaryIDName(primaryIDName)
        Return
    End Sub


    Private Sub Initialize()
        ' Set the enabled property for the add, edit, delete, reports and email
        ' toolbar items to false as well as setting them to not visible.
        AddItem.SharedProps.Reset()
        AddItem.SharedProps.Enabled = False
        AddItem.SharedProps.Visible = False
        EditItem.SharedProps.Reset()
        EditItem.SharedProps.Enabled = False
        EditItem.SharedProps.Visible = False
        DeleteItem.SharedProps.Reset()
        DeleteItem.SharedProps.Enabled = False
        DeleteItem.SharedProps.Visible = False
        ReportsItem.SharedProps.Reset()
        ReportsItem.SharedProps.Enabled = False
        ReportsItem.SharedProps.Visible = False
        SendEmailItem.SharedProps.Reset()
        SendEmailItem.SharedProps.Enabled = False
        SendEmailItem.SharedProps.Visible = False
        BelnoRenItem.SharedProps.Visible = False
    End Sub

    Protected Overrides Sub OpenItem_Click(ByVal sender As Object, ByVal tool As ToolBase)
        Dim idName As String = "InvoiceID"

        Dim sIDs As String() = GetSelectedIDs(idName, False)

        If sIDs.Length = 0 Then
            MsgBox("Please select a row to edit.", MsgBoxStyle.OkOnly, "No Rows Selected")

            Exit Sub
        End If

        ' The clicked tool's Tag is passed on as the event key, so the tool needs a Tag set.
        OnOpenItem(New GridEventArgs(tool.SharedProps.Tag.ToString, sIDs), False)
    End Sub

    Protected Overrides Sub BaseGridView_DoubleClickRow(sender As Object, e As DoubleClickRowEventArgs)
        ' Filter and summary rows are not data rows, so they are skipped before the InvoiceID cell
        ' is read.
        If TypeOf e.Row Is UltraGridFilterRow OrElse TypeOf e.Row Is UltraGridSummaryRow Then Exit Sub

        ' Need to remove this, then re-add as can cause recursive calls
        RemoveHandler BaseGridView.DoubleClickRow, AddressOf BaseGridView_DoubleClickRow

        Dim idName As String
        idName = "InvoiceID"
        OnOpenItem(New GridEventArgs(String.Empty, {e.Row.Cells(idName).Value.ToString}), True)

        ' Add BaseGridView_DoubleClickRow() as an event on double clicking a row for the base grid
        AddHandler BaseGridView.DoubleClickRow, AddressOf BaseGridView_DoubleClickRow
    End Sub

End Class
