' Specialises the shared grid control for invoices: the constructor builds the designer
' components, adds a Linked Contact tool to the Edit menu and sets the RENVARELType, and BindGrid
' loads rows under the "Invoices" name. Both tool handlers collect ID values from the selected
' rows and raise an event with them, or show a message when none come back.
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid

Public Class InvoicesGridControl
    Inherits BaseGridControl


#Region "  Declarations  "

    Public Sub BindGrid(ByVal sql As String)
        MyBase.BindGrid(sql, "Invoices", False)
    End Sub

    Public Overrides Sub SetPrimaryIDName(ByVal primaryIDName As String)
        MyBase.SetPrimaryIDName(primaryIDName)
    End Sub

    Protected Overridable Sub LinkedContactButtonTool_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles LinkedContactButtonTool.ToolClick
        Dim parameters = Me.GetSelectedIDs("ContactID", False)
        ' When GetSelectedIDs returns nothing, no event is raised and the message below is shown
        ' instead.
        If parameters.Length > 0 Then
            OnOpenLinkedItem(New GridLinkedContactEventArgs(e.Tool.Key, parameters))
            Return
        End If
        MsgBox("This Invoice does not currently have a Linked Contact.", MsgBoxStyle.OkOnly, "No Linked Contact")
    End Sub

    Protected Overrides Sub SendEmailItem_Click(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Uses the combined ContactID+CategoryCode key and passes True, where the linked-contact
        ' handler uses ContactID alone with False.
        Dim parameters = Me.GetSelectedIDs("ContactID+CategoryCode", True)
        If parameters.Length > 0 Then
            OnSendEmailItem(New GridLinkedContactEventArgs(e.Tool.Key, parameters))
            Return
        End If
        MsgBox("Please select a row.", MsgBoxStyle.OkOnly, "No Rows Selected")
    End Sub

#End Region

#Region " Initialize "

    Private Sub Initialize()
        ' Context Menu Setup
        Me.LinkedContactButtonTool.SharedPropsInternal.AllowMultipleInstances = True
        Me.LinkedContactButtonTool.SharedPropsInternal.Caption = "Linked Contact"
        ' The tool is added to the manager's Tools collection before the Edit menu takes an
        ' instance of it.
        UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {LinkedContactButtonTool})
        Me.EditItem.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {LinkedContactButtonTool})
        EditItem.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.None
    End Sub

#End Region

#Region "  Constructor  "

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Initialize must follow InitializeComponent, since it uses the designer-created toolbars
        ' manager, tool and menu.
        Me.Initialize()
        Me.RENVARELType = RENVAREL.RENVARELType.Invoices
    End Sub

#End Region
End Class
