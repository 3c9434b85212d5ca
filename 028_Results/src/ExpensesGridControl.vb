' Specializes the inherited grid for expense rows. The constructor runs Initialize to add a
' "Linked Contact" button, then tags the control with the Expenses type. Both that button and the
' send-email tool read ContactID values from the selected rows. If any are found, each raises the
' matching base-class event carrying the tool key and those IDs. Otherwise it shows a message box.
' BindGrid always passes "Expenses" as the name on the base binding call.
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports System.ComponentModel


Public Class ExpensesGridControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Initialize()

        Me.RENVARELType = RENVAREL.RENVARELType.Expenses
    End Sub

    Public Overloads Sub BindGrid(ByVal sql As String)
        MyBase.BindGrid(sql, "Expenses")
    End Sub

    Public Overrides Sub SetPrimaryIDName(ByVal primaryIDName As String)
        MyBase.SetPrimaryIDName(primaryIDName)
    End Sub

    Private WithEvents LinkedContactButtonTool As New ButtonTool("LinkedContact")
End Class

Partial Class ExpensesGridControl


    Protected Overridable Sub LinkedContactButtonTool_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) _
            Handles LinkedContactButtonTool.ToolClick
        ' An empty array is the only case that skips the event and shows the no-linked-contact
        ' message instead.
        Dim selectedIDs As String() = GetSelectedIDs("ContactID", False)
        If selectedIDs.Length > 0 Then
            OnOpenLinkedItem(New GridLinkedContactEventArgs(e.Tool.Key, selectedIDs))
        Else
            MsgBox("This Expense does not currently have a Linked Contact.", , "No Linked Contact")
        End If
    End Sub

    Protected Overrides Sub SendEmailItem_Click(ByVal sender As Object, ByVal e As ToolClickEventArgs)
        Dim selectedIDs As String() = GetSelectedIDs("ContactID", True)
        If selectedIDs.Length > 0 Then
            OnSendEmailItem(New GridLinkedContactEventArgs(e.Tool.Key, selectedIDs))
        Else
            MsgBox("Please select a row.", , "No Rows Selected")
        End If
    End Sub

    Private Sub Initialize()
        ' Allowing multiple instances lets this one shared tool appear both in the toolbar manager
        ' and inside the EditItem dropdown.
        LinkedContactButtonTool.SharedPropsInternal.AllowMultipleInstances = True
        LinkedContactButtonTool.SharedPropsInternal.Caption = "Linked Contact"
        ' The tool is registered with the toolbars manager before it is placed in EditItem,
        ' because Infragistics requires a tool to exist in the manager's collection first.
        Me.UltraToolbarsManager1.Tools.AddRange(New ToolBase() {Me.LinkedContactButtonTool})
        Me.EditItem.Tools.AddRange(New ToolBase() {Me.LinkedContactButtonTool})
        Me.EditItem.DropDownArrowStyle = DropDownArrowStyle.Segmented
    End Sub


End Class
