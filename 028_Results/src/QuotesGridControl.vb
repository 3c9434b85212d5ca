''' <summary>
''' Grid of quote rows that adds a Linked Contact command to the Edit dropdown and passes selected
''' row IDs out as events. The constructor builds the designer components, then Initialize adds the
''' button, and only then sets the RENVAREL type. Each click handler reads selected IDs and either
''' raises an event with them or warns the user when the list is empty.
''' </summary>
Public Class QuotesGridControl


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()

        Me.RENVARELType = RENVAREL.RENVARELType.Quotes

    End Sub

    Public Overloads Sub BindGrid(sql As String)
        ' Fixes the grid name to "Quotes" so callers supply only the query.
        MyBase.BindGrid(sql, "Quotes", False)
    End Sub

    Public Overrides Sub SetPrimaryIDName(ByVal primaryIDName As String)
        MyBase.SetPrimaryIDName(primaryIDName)
    End Sub

    Private WithEvents LinkedContactButtonTool As New Infragistics.Win.UltraWinToolbars.ButtonTool("LinkedContact")
    Protected Overridable Sub LinkedContactButtonTool_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles LinkedContactButtonTool.ToolClick
        ' An empty array means no selected row has a ContactID, so the user is warned instead.
        Dim ids() As String = Me.GetSelectedIDs("ContactID", False)
        If ids.Length > 0 Then
            Me.OnOpenLinkedItem(New BaseGridControl.GridLinkedContactEventArgs(e.Tool.Key, ids))
        Else
            MsgBox("This Quote does not currently have a Linked Contact.", vbOKOnly Or vbExclamation, "No Linked Contact")
        End If
    End Sub

    Protected Overrides Sub SendEmailItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Requests a combined ContactID+CategoryCode key per selected row.
        Dim ids() As String = Me.GetSelectedIDs("ContactID+CategoryCode", True)
        If ids.Length > 0 Then
            Me.OnSendEmailItem(New BaseGridControl.GridLinkedContactEventArgs(e.Tool.Key, ids))
        Else
            MsgBox("Please select a row.", vbOKOnly Or vbExclamation, "No Rows Selected")
        End If
    End Sub

    Private Sub Initialize()

        'setup the linked contact button tool
        LinkedContactButtonTool.SharedPropsInternal.AllowMultipleInstances = True
        LinkedContactButtonTool.SharedPropsInternal.Caption = "Linked Contact"
        ' The tool must join the manager's Tools collection before EditItem can host it.
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Me.LinkedContactButtonTool})
        Me.EditItem.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Me.LinkedContactButtonTool})
        ' Segmented lets the Edit button and its arrow be clicked separately.
        Me.EditItem.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented

    End Sub

End Class
