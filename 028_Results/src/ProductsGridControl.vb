' Adapts the base grid to product rows. The constructor builds the designer controls, adds a
' Linked Contact tool under the Edit menu and a Product Groups Maintenance button, and then sets
' the grid type to products. Tool clicks read ContactID values from the selected rows and pass
' them on through base-class helpers or this control's own event, showing a message box when
' nothing is selected.
Imports Legacy.CommonDBLayer
Imports Legacy.Controls
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Public Class ProductsGridControl

    Public Sub New()

        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ' THIS SHOULD OCCUR LAST
        Initialize()
        RENVARELType = RENVAREL.RENVARELType.Products
    End Sub

    Public Event ProductGroupMaintenance(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

    Public ReadOnly Property ProductGroupMaintenanceItem As Infragistics.Win.UltraWinToolbars.ButtonTool

    Public Overloads Sub BindGrid(ByVal sql As String)
        ' Binding always uses the name "Products" with False as the third argument, so callers
        ' supply only the query.
        MyBase.BindGrid(sql, "Products", False)
    End Sub

    Public Overrides Sub SetPrimaryIDName(ByVal primaryIDName As String)
        MyBase.SetPrimaryIDName(primaryIDName)
    End Sub

    Protected Overridable Sub LinkedContactButtonTool_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles LinkedContactButtonTool.ToolClick
        ' The flag passed here is False, while the e-mail handler passes True for the same
        ' ContactID column.
        Dim selected = GetSelectedIDs("ContactID", False)
        If selected.Length > 0 Then
            OnOpenLinkedItem(New GridLinkedContactEventArgs(e.Tool.Key, selected))
        Else
            MsgBox("This Product does not currently have a Linked Contact.", MsgBoxStyle.OkOnly, "No Linked Contact")
        End If
    End Sub

    Protected Overrides Sub SendEmailItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        Dim selected = GetSelectedIDs("ContactID", True)
        If selected.Length > 0 Then
            OnSendEmailItem(New GridLinkedContactEventArgs(e.Tool.Key, selected))
        Else
            MsgBox("Please select a row.", MsgBoxStyle.OkOnly, "No Rows Selected")
        End If
    End Sub

    Protected Sub ProductGroupMaintenanceItem_Click(sender As Object, e As ToolClickEventArgs)
        Dim selected As String = ""
        ' The event carries the clicked tool's Tag text and a one-element array holding an empty
        ' string, not any selected row IDs.
        RaiseEvent ProductGroupMaintenance(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString(), New String() {selected}))
    End Sub

    Private Sub Initialize()

        ' The same tool is placed both in the toolbars manager and in the Edit menu below.
        LinkedContactButtonTool.SharedPropsInternal.AllowMultipleInstances = True
        LinkedContactButtonTool.SharedPropsInternal.Caption = "Linked Contact"

        ' Add ButtonTools to the ToolbarsManager
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Me.LinkedContactButtonTool})
        Me.EditItem.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Me.LinkedContactButtonTool})
        ' The segmented arrow separates the Edit button's own click from its drop-down holding
        ' Linked Contact.
        Me.EditItem.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented

        ' The backing field is assigned directly because the property has no setter.
        _ProductGroupMaintenanceItem = AddButtonTool("Product Groups Maintenance", "")

        With ProductGroupMaintenanceItem
            Dim appear As New Infragistics.Win.Appearance()
            appear.Image = My.Resources.outline_group_mass_16x16
            .SharedProps.AppearancesSmall.Appearance = appear
            .SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        End With

        ' The handler is wired by AddHandler because this tool is created at runtime rather than
        ' declared with events.
        AddHandler ProductGroupMaintenanceItem.ToolClick, AddressOf ProductGroupMaintenanceItem_Click
    End Sub

End Class
