''' <summary>
''' Provides the payments results grid, adding a "Linked Contact" entry under the Edit tool and a
''' "Mail Merge" button to the toolbar when constructed. Each click handler reads the selected rows'
''' IDs through GetSelectedIDs. When rows are selected, the handler hands the IDs to the base
''' control's On methods or raises PaymentsMailMerge. When nothing comes back, it shows a message
''' box and raises nothing.
''' </summary>
Public Class PaymentsGridControl
    Inherits BaseGridControl

    Private WithEvents LinkedContactButtonTool As New Infragistics.Win.UltraWinToolbars.ButtonTool("LinkedContact")

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Initialize()
        ' Runs after Initialize, so the custom tools already exist when the Payments type is
        ' assigned.
        Me.RENVARELType = RENVAREL.RENVARELType.Payments

    End Sub

    Public Event PaymentsMailMerge(ByVal sender As BaseGridControl, ByVal e As GridEventArgs)

    Public Overloads Sub BindGrid(ByVal sql As String)
        ' Callers supply only the query; the "Payments" name and the False flag are fixed here for
        ' every bind.
        MyBase.BindGrid(sql, "Payments", False)

    End Sub

    Public Overrides Sub SetPrimaryIDName(ByVal primaryIDName As String)

        MyBase.SetPrimaryIDName(primaryIDName)

    End Sub

    Protected Overridable Sub LinkedContactButtonTool_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles LinkedContactButtonTool.ToolClick

        ' An empty result is read as the payment having no linked contact, so the user is told
        ' that instead of opening anything.
        Dim keys As String() = Me.GetSelectedIDs("ContactID", False)
        If keys.Length > 0 Then
            Me.OnOpenLinkedItem(New BaseGridControl.GridLinkedContactEventArgs(e.Tool.Key, keys))
        Else
            MsgBox("This Payment does not currently have a Linked Contact.", vbOKOnly, "No Linked Contact")
        End If


    End Sub

    Protected Overrides Sub SendEmailItem_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Takes the combined ContactID+CategoryCode key rather than the bare ContactID used by
        ' Linked Contact, and passes True where that call passes False.
        Dim keys As String() = Me.GetSelectedIDs("ContactID+CategoryCode", True)
        If keys.Length > 0 Then
            Me.OnSendEmailItem(New BaseGridControl.GridLinkedContactEventArgs(e.Tool.Key, keys))
        Else
            MsgBox("Please select a row.", vbOKOnly, "No Rows Selected")
        End If
    End Sub

    Private Sub Initialize()
        ' The same tool instance goes into both the toolbars manager and the Edit item's tool
        ' list.
        Me.LinkedContactButtonTool.SharedPropsInternal.AllowMultipleInstances = True
        Me.LinkedContactButtonTool.SharedPropsInternal.Caption = "Linked Contact"
        ' The tool must be in the manager's Tools collection before the Edit item can hold an
        ' instance of it.
        UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Me.LinkedContactButtonTool})
        Me.EditItem.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Me.LinkedContactButtonTool})

        ' A segmented arrow keeps the Edit button's own click separate from opening its Linked
        ' Contact drop-down.
        Me.EditItem.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented

        Dim tool As Infragistics.Win.UltraWinToolbars.ButtonTool
        tool = Me.AddButtonTool("Mail Merge", "")
        Dim appearance As New Infragistics.Win.Appearance
        appearance.Image = My.Resources.start_mail_merge_16x16
        tool.SharedProps.AppearancesSmall.Appearance = appearance
        tool.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        ' This tool is created at runtime rather than declared WithEvents, so its click handler
        ' has to be attached by hand.
        AddHandler tool.ToolClick, AddressOf PaymentsMailMergeItem_Click
    End Sub


    Private Sub PaymentsMailMergeItem_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        Dim PaymentKeys As String() = Me.GetSelectedIDs("PaymentID", False)

        ' Returning early means PaymentsMailMerge is never raised with an empty key array.
        If PaymentKeys.Length = 0 Then
            MsgBox("Please select a row to edit.", vbOKOnly, "No Rows Selected")
            Exit Sub
        End If

        RaiseEvent PaymentsMailMerge(Me, New BaseGridControl.GridEventArgs(e.Tool.SharedProps.Tag.ToString, PaymentKeys))

    End Sub


End Class
