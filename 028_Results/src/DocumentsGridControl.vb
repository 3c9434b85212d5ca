' Extends the base grid for documents with a Linked Contact tool and a Mass Update tool. The
' constructor builds the designer components, then Initialize adds both tools to the toolbar and
' sets the grid type to Documents. Each click handler collects IDs from the selected rows. If
' there are any, it raises an event for the host to act on; if not, it shows a message box.
Imports Infragistics.Win.UltraWinToolbars
Imports BaseGridControl

Public Class DocumentsGridControl

    Public Overloads Sub BindGrid(sql As String)

        MyBase.BindGrid(sql, "Documents", False)

    End Sub

    Public Overrides Sub SetPrimaryIDName(primaryIDName As String)

        MyBase.SetPrimaryIDName(primaryIDName)

    End Sub

    Private WithEvents LinkedContactButtonTool As ButtonTool = New ButtonTool("LinkedContact")

    Protected Overridable Sub LinkedContactButtonTool_ToolClick(sender As Object, e As ToolClickEventArgs) Handles LinkedContactButtonTool.ToolClick

        ' With no ContactIDs returned, the user gets a message and the open-linked-item event is
        ' not raised.
        Dim SelectedIDs = GetSelectedIDs("ContactID", False)

        If SelectedIDs.Length > 0 Then

            OnOpenLinkedItem(New GridLinkedContactEventArgs(e.Tool.Key, SelectedIDs))

        Else

            MsgBox("This Document does not currently have a Linked Contact.", _
                   MsgBoxStyle.OkOnly, _
                   "No Linked Contact")

        End If

    End Sub

    Protected Overrides Sub SendEmailItem_Click(sender As Object, e As ToolClickEventArgs)

        ' Email reads ContactID, not DocumentID, so the recipients are the contacts linked to the
        ' selected documents.
        Dim SelectedIDs = GetSelectedIDs("ContactID", True)

        If SelectedIDs.Length > 0 Then

            OnSendEmailItem(New GridLinkedContactEventArgs(e.Tool.Key, SelectedIDs))

        Else

            MsgBox("Please select a row.", MsgBoxStyle.OkOnly, "No Rows Selected")

        End If

    End Sub

    Private Sub Initialize()

        ' Allowing multiple instances lets one tool sit both in the manager's Tools collection and
        ' in the Edit menu. The manager registration comes first.
        LinkedContactButtonTool.SharedPropsInternal.AllowMultipleInstances = True
        LinkedContactButtonTool.SharedPropsInternal.Caption = "Linked Contact"
        UltraToolbarsManager1.Tools.AddRange(New ToolBase() {LinkedContactButtonTool})
        EditItem.Tools.AddRange(New ToolBase() {LinkedContactButtonTool})
        EditItem.DropDownArrowStyle = DropDownArrowStyle.Segmented
        ReportsItem.SharedProps.Enabled = False

        ' The field is not declared WithEvents, so its click handler is attached by hand with
        ' AddHandler below.
        _MassUpdateItem = AddButtonTool("Mass Update", "")
        Dim massUpdateAppearance = New Infragistics.Win.Appearance()
        massUpdateAppearance.Image = My.Resources.outline_group_mass_16x16
        MassUpdateItem.SharedProps.AppearancesSmall.Appearance = massUpdateAppearance
        MassUpdateItem.SharedProps.DisplayStyle = ToolDisplayStyle.ImageAndText

        AddHandler MassUpdateItem.ToolClick, AddressOf DocumentsMassUpdateItem_Click

    End Sub
    Private _MassUpdateItem As ButtonTool
    Public ReadOnly Property MassUpdateItem As ButtonTool
        Get
            Return _MassUpdateItem
        End Get
    End Property
    Public Event DocumentsMassUpdate(sender As BaseGridControl, e As GridEventArgs)
    Private Sub DocumentsMassUpdateItem_Click(sender As Object, e As ToolClickEventArgs)

        Dim SelectedIDs = GetSelectedIDs("DocumentID", False)

        ' The access check runs before the empty-selection check. A user without rights sees the
        ' rights message even when no row is selected.
        If Program.AllowMassUpdateForUser <> "Y" Then

            MsgBox("You do not have access rights to use the Mass Update module." _
                   & vbCrLf & vbCrLf _
                   & "Please contact your System Administrator to change your User Record and grant you access rights to this module.", MsgBoxStyle.OkOnly, "No Access Rights to use the Mass Update module")
            Exit Sub

        ElseIf SelectedIDs.Length = 0 Then

            MsgBox("Please select a row to mass update.", MsgBoxStyle.OkOnly, "No Rows Selected")
            Exit Sub

        End If

        ' The tool's Tag text and the selected DocumentIDs go to whichever subscriber performs the
        ' update.
        RaiseEvent DocumentsMassUpdate(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString, SelectedIDs))

    End Sub

    Public Sub New()
        InitializeComponent()
        ' Initialize must follow InitializeComponent, because it relies on the toolbar objects
        ' already existing.
        Initialize()
        RENVARELType = RENVAREL.RENVARELType.Documents

    End Sub
End Class
