' Specializes the shared grid control for sales orders: after the designer components are built,
' it adds a Linked Contact tool to the Edit dropdown and a Create Invoice button. It also tags the
' grid with the sales-orders type. Each click handler reads the selected row ids from the grid.
' Linked-contact and email clicks forward those ids to base-class raising methods, while Create
' Invoice raises SalesOrdersCreateInvoice for the hosting form to handle. An empty selection shows
' a message box instead of raising anything.
Imports Infragistics.Win.UltraWinToolbars
Imports CefSharp.WinForms
Imports Infragistics.Win

Public Class SalesOrdersGridControl
    Inherits BaseGridControl


    Sub New()
        InitializeComponent()
        ' Initialize must follow InitializeComponent, because it adds tools to
        ' UltraToolbarsManager1 and EditItem, which the designer code creates.
        Initialize()

        RENVARELType = RENVAREL.RENVARELType.SalesOrders

    End Sub

    Public Overloads Sub BindGrid(sql As String)
        ' Fixes the binding name to "SalesOrders" and passes False as the base's third argument,
        ' so callers supply only the query.
        MyBase.BindGrid(sql, "SalesOrders", False)
    End Sub

    ''' <summary>
    ''' Set Primary Key for Sales Orders
    ''' </summary>
    ''' <param name="primaryIDName">Name of grid primary key</param>
    Public Overrides Sub SetPrimaryIDName(primaryIDName As String)
        MyBase.SetPrimaryIDName(primaryIDName)

    End Sub

    Public Event SalesOrdersCreateInvoice(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

    ''' <summary>
    ''' A single instance per control is shared by the toolbars manager's collection and the Edit
    ''' dropdown.
    ''' </summary>
    Private WithEvents LinkedContactButtonTool As New ButtonTool("LinkedContact")

    Protected Overridable Sub LinkedContactButtonTool_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles LinkedContactButtonTool.ToolClick
        'Get the selected row Ids
        Dim ids() As String = GetSelectedIDs("ContactID", False)

        ' An empty result means no selected row gave a ContactID, so the user is told there is no
        ' linked contact.
        If (ids.Length > 0) Then
            OnOpenLinkedItem(New GridLinkedContactEventArgs(e.Tool.Key, ids))
        Else
            MsgBox("This Sales Order does not currently have a Linked Contact.", , "No Linked Contact")
        End If

    End Sub
  
    Protected Overrides Sub SendEmailItem_Click(sender As Object, e As ToolClickEventArgs)


        'Get the selected row Ids
        Dim ids() As String = GetSelectedIDs("ContactID", True)

        ' Differs from the linked-contact handler only in the True flag passed to GetSelectedIDs
        ' and in the raising method it calls.
        If (ids.Length > 0) Then
            OnSendEmailItem(New BaseGridControl.GridLinkedContactEventArgs(e.Tool.Key, ids))

        Else
            MsgBox("Please select a row.", , "No Rows Selected")
        End If


    End Sub
    Private Sub Initialize()


        ' Add LinkedContact menu item
        LinkedContactButtonTool.SharedPropsInternal.AllowMultipleInstances = True
        LinkedContactButtonTool.SharedPropsInternal.Caption = "Linked Contact"
        ' The tool is registered with the manager before it is placed in the Edit dropdown.
        UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {LinkedContactButtonTool})
        EditItem.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {LinkedContactButtonTool})
        ' Segmented splits the Edit button, so its main part and its dropdown arrow are clicked
        ' separately.
        EditItem.DropDownArrowStyle = DropDownArrowStyle.Segmented


#Region "Create Invoice Option"
        Dim CreateInvoiceTick As ButtonTool = AddButtonTool("Create Invoice", "")
        Dim CreateInvoiceAppearance As New Appearance
        CreateInvoiceAppearance.Image = Global.Results.My.Resources.Resources.invoice_16x16
        CreateInvoiceTick.SharedProps.AppearancesSmall.Appearance = CreateInvoiceAppearance
        CreateInvoiceTick.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
#End Region

        ' Wired with AddHandler because the tool is a local variable, not a WithEvents field.
        AddHandler CreateInvoiceTick.ToolClick, AddressOf SalesOrdersCreateInvoiceItem_Click
    End Sub


#Region "Menu Item Click Handlers"
    Private Sub SalesOrdersCreateInvoiceItem_Click(sender As Object, e As ToolClickEventArgs)
        ' The grid view's Tag is read as the key column name, so invoice ids come from that column
        ' rather than from ContactID.
        Dim primarykey As String = BaseGridView.Tag.ToString
        Dim ids() As String = GetSelectedIDs(primarykey, False)

        If ids.Length = 0 Then
            MsgBox("Please select a row to edit.", , "No Rows Selected")
            Return
        Else
            ' The tool's shared Tag becomes the event key, and the selected ids travel with it.
            RaiseEvent SalesOrdersCreateInvoice(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString, ids))
        End If
    End Sub
#End Region
End Class
