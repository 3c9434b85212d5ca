''' <summary>
''' A contacts grid built on a base grid control. The constructor runs Initialize, which adds
''' image-only toolbar buttons and wires each one to a click handler here. Handlers that act on a
''' single contact first check that a real data row is active. Handlers that act on several contacts
''' read the checked ContactID values through GetSelectedIDs. Mass update and combine also check a
''' per-user flag. Each handler then raises an event whose argument array holds ContactID strings,
''' and the hosting screen does the actual work.
''' </summary>
Public Class ContactsGridControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call Initialize()
        ' This is set after Initialize has run, so the toolbar setup in Initialize cannot depend
        ' on this RENVARELType value.
        Me.RENVARELType = RENVAREL.RENVARELType.Contacts

    End Sub

#Region "Events"
    ''' <summary>
    ''' Only ContactsFindDuplicates uses this delegate; its signature matches the inline events
    ''' around it, so handlers are attached the same way.
    ''' </summary>
    Public Delegate Sub ContactsFindDuplicatesHandler(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

    ''' <summary>
    ''' Each of these events is raised by exactly one toolbar click handler below; the ID arrays in
    ''' their arguments carry ContactID values as strings.
    ''' </summary>
    Public Event ContactsActivateProcess(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
    Public Event ContactsCombine(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
    Public Event ContactsFindDuplicates As ContactsFindDuplicatesHandler
    Public Event ContactsMailMerge(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
    Public Event ContactsMassUpdate(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
    ''' <summary>
    ''' Raised only through OnNewLinkedItem, and it carries GridLinkedEventArgs rather than
    ''' GridEventArgs.
    ''' </summary>
    Public Event NewLinkedItem(sender As BaseGridControl, e As BaseGridControl.GridLinkedEventArgs)
    Public Event ContactsAdvancedGroupSearch(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
    Public Event ContactLookupCCEventInfo(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

#End Region

    ''' <summary>
    ''' When PreviewNewScreens is not exactly "Y", the button is added under AddItem and routed to
    ''' NewLinkedItem_Click; otherwise nothing is added. That handler calls ToString on the tool's
    ''' SharedProps.Tag, so a Tag must be present by the time it is clicked.
    ''' </summary>
    Public Sub AddNewLinkedItem(key As String, Optional caption As String = "")

        If Program.Sys.Configuration.PreviewNewScreens <> "Y" Then
            Dim tool As Infragistics.Win.UltraWinToolbars.ButtonTool = Me.AddButtonTool(Me.AddItem, key, caption)
            AddHandler tool.ToolClick, AddressOf NewLinkedItem_Click
        End If

    End Sub

    ''' <summary>
    ''' Always passes "Contacts" as the second argument, so callers supply only the SQL text.
    ''' </summary>
    Public Sub BindGrid(ByVal sql As String)

        Call MyBase.BindGrid(sql, "Contacts")
    End Sub

    Public Overrides Sub SetPrimaryIDName(primaryIDName As String)

        MyBase.SetPrimaryIDName(primaryIDName)

    End Sub

#Region "Toolclick Event"

    ''' <summary>
    ''' Filter, group-by and summary rows are rejected along with a missing active row, because the
    ''' steps below read the ContactID and Checked cells of a data row.
    ''' </summary>
    Protected Overrides Sub NewLinkedItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        If BaseGridView.ActiveRow Is Nothing OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow _
            OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
            MsgBox("Linking a Contact requires a highlighted row. Please highlight a row first.", , "No Highlighted Row")
        Else
            ' Update commits any pending cell edits before the row is marked selected and checked,
            ' so the values read next are the committed ones.
            BaseGridView.ActiveRow.Update()
            BaseGridView.ActiveRow.Selected = True
            BaseGridView.ActiveRow.Cells("Checked").Value = True

            ' Only the active row is sent, even if other rows are checked. The cell's Object value
            ' is converted to String implicitly, giving a one-element array such as {"42"}.
            Dim params() As String = {BaseGridView.ActiveRow.Cells("ContactID").Value}
            ' The tool's Tag string becomes the event key, so the receiver tells linked-item
            ' buttons apart by Tag, not by Key.
            OnNewLinkedItem(New GridLinkedEventArgs(e.Tool.SharedProps.Tag.ToString, params))
        End If

    End Sub
    ''' <summary>
    ''' Protected so subclasses can raise NewLinkedItem without going through a toolbar click.
    ''' </summary>
    Protected Sub OnNewLinkedItem(ByVal e As GridLinkedEventArgs)
        RaiseEvent NewLinkedItem(Me, e)
    End Sub

    ''' <summary>
    ''' Unlike linking, this acts on every row GetSelectedIDs returns, so several contacts can be
    ''' opened at once. An empty result shows a message and raises nothing.
    ''' </summary>
    Protected Overrides Sub OpenLinkedItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        Dim selectedIDs As String() = GetSelectedIDs("ContactID")

        If selectedIDs.Length = 0 Then
            MsgBox("Please select a row to edit.", , "No Rows Selected")
        Else
            OnOpenLinkedItem(New GridLinkedEventArgs(e.Tool.SharedProps.Tag.ToString, selectedIDs))

        End If

    End Sub

    Protected Overrides Sub SendEmailItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' This is the only call here that passes True as the second argument to GetSelectedIDs.
        Dim selectedIDs As String() = GetSelectedIDs("ContactID", True)

        If selectedIDs.Length > 0 Then
            ' Passes e.Tool.Key, not the Tag, and wraps the IDs in GridLinkedContactEventArgs for
            ' the base OnSendEmailItem.
            OnSendEmailItem(New GridLinkedContactEventArgs(e.Tool.Key, selectedIDs))
        Else
            MsgBox("Please select a row.", , "No Rows Selected")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Raises ContactsActivateProcess with a one-element array holding the active row's ContactID,
    ''' after committing and checking that row.
    ''' </summary>
    Private Sub ContactsActivateProcessItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' As with linking, a summary row is excluded here.
        If BaseGridView.ActiveRow Is Nothing OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow _
            OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
            MsgBox("Activate a Process requires a highlighted row. Please highlight a row first.", , "No Highlighted Row")
        Else
            BaseGridView.ActiveRow.Update()
            BaseGridView.ActiveRow.Selected = True
            BaseGridView.ActiveRow.Cells("Checked").Value = True

            Dim params() As String = {BaseGridView.ActiveRow.Cells("ContactID").Value}
            RaiseEvent ContactsActivateProcess(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString, params))
        End If

    End Sub

    Private Sub ContactsCombineItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Access is granted only when the flag is exactly "Y"; any other value, empty included,
        ' blocks the module before any selection is read.
        If Program.AllowContactCombinationForUser <> "Y" Then
            MsgBox("You do not have access rights to use the Combine Contacts module." & vbCrLf & vbCrLf & _
                   "Please contact your System Administrator to change your User Record and grant you access rights to this module.", _
                   MsgBoxStyle.OkOnly, "No Access Rights to use the Combine Contacts  module")
        Else
            Dim selectedIDs As String() = GetSelectedIDs("ContactID")

            If selectedIDs.Length = 0 Then
                MsgBox("Please select a row to edit.", , "No Rows Selected")
            Else
                ' Every selected ContactID is passed, and the receiver decides how many are needed
                ' to combine.
                RaiseEvent ContactsCombine(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString, selectedIDs))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Needs no selection. It sends the tool Key and an empty ID array, so it works even on an
    ''' empty grid.
    ''' </summary>
    Private Sub ContactsFindDuplicatesItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        RaiseEvent ContactsFindDuplicates(Me, New GridEventArgs(e.Tool.Key, {}))

    End Sub

    Private Sub ContactsMailMergeItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' At least one selected ContactID is required before ContactsMailMerge is raised.
        Dim selectedIDs As String() = GetSelectedIDs("ContactID")

        If selectedIDs.Length = 0 Then
            MsgBox("Please select a row to edit.", , "No Rows Selected")
        Else
            RaiseEvent ContactsMailMerge(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString, selectedIDs))
        End If

    End Sub

    Private Sub ContactsMassUpdateItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' Same exact-"Y" rule as combine, using the mass update flag.
        If Program.AllowMassUpdateForUser <> "Y" Then
            MsgBox("You do not have access rights to use the Mass Update module." & vbCrLf & vbCrLf & _
                   "Please contact your System Administrator to change your User Record and grant you access rights to this module.", _
                   MsgBoxStyle.OkOnly, "No Access Rights to use the Mass Update module")
        Else
            Dim selectedIDs As String() = GetSelectedIDs("ContactID")

            If selectedIDs.Length = 0 Then
                MsgBox("Please select a row to edit.", , "No Rows Selected")
            Else
                RaiseEvent ContactsMassUpdate(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString, selectedIDs))
            End If
        End If

    End Sub

    Private Sub ContactsAdvancedGroupSearchItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' Like find duplicates, this sends the tool Key with an empty array and ignores the grid
        ' selection.
        RaiseEvent ContactsAdvancedGroupSearch(Me, New GridEventArgs(e.Tool.Key, {}))

    End Sub

    ''' <summary>
    ''' Shows the Constant Contact events for one contact: the active row's ContactID goes out as a
    ''' one-element array, keyed by the tool's Tag.
    ''' </summary>
    Private Sub ContactLookupCCEventInfoItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' A summary row is excluded here, as with linking.
        If BaseGridView.ActiveRow Is Nothing OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow _
            OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
            MsgBox("Constant Contact Events View requires a highlighted row. Please highlight a row first.", , "No Highlighted Row")
        Else
            BaseGridView.ActiveRow.Update()
            BaseGridView.ActiveRow.Selected = True
            BaseGridView.ActiveRow.Cells("Checked").Value = True

            Dim params() As String = {BaseGridView.ActiveRow.Cells("ContactID").Value}
            RaiseEvent ContactLookupCCEventInfo(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString, params))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Called once from the constructor. In preview mode the Edit item is disabled and
    ''' AddNewLinkedItem adds nothing. Otherwise the drop-down arrows of Add and Edit are hidden.
    ''' </summary>
    Private Sub Initialize()

        If Program.Sys.Configuration.PreviewNewScreens <> "Y" Then
            AddItem.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.None
            EditItem.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.None
        Else
            Me.EditItem.SharedProps.Enabled = False
        End If

        'Constant Contact ...
        Dim constantContactTool = AddButtonTool("Constant Contact Events", "")
        ' Each tool gets its own new Appearance object, which holds the small image shown for that
        ' tool.
        Dim constantContactToolImageAppearance As New Infragistics.Win.Appearance
        constantContactToolImageAppearance.Image = My.Resources.Constant_Contact_16x8
        constantContactTool.SharedProps.AppearancesSmall.Appearance = constantContactToolImageAppearance
        ' ImageOnlyOnToolbars shows only the image when the tool sits on a toolbar; the caption
        ' given to AddButtonTool still shows where the tool appears in a menu.
        constantContactTool.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        ' This tool and the Activate a Process tool act on the active row only; Mail Merge, Mass
        ' Update and Combine use the checked selection; Find Duplicates and Group Search need
        ' neither.
        AddHandler constantContactTool.ToolClick, AddressOf ContactLookupCCEventInfoItem_Click

        'Contacts Mail Merge ...
        Dim contactsMailMergeTool = AddButtonTool("Mail Merge", "")
        Dim contactsMailMergeToolImageAppearance As New Infragistics.Win.Appearance
        contactsMailMergeToolImageAppearance.Image = My.Resources.start_mail_merge_16x16
        contactsMailMergeTool.SharedProps.AppearancesSmall.Appearance = contactsMailMergeToolImageAppearance
        contactsMailMergeTool.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        AddHandler contactsMailMergeTool.ToolClick, AddressOf ContactsMailMergeItem_Click

        'Contacts Mass Update ...
        Dim contactsMassUpdateTool = AddButtonTool("Mass Update", "")
        Dim contactsMassUpdateToolImageAppearance As New Infragistics.Win.Appearance
        contactsMassUpdateToolImageAppearance.Image = My.Resources.outline_group_mass_16x16
        contactsMassUpdateTool.SharedProps.AppearancesSmall.Appearance = contactsMassUpdateToolImageAppearance
        contactsMassUpdateTool.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        AddHandler contactsMassUpdateTool.ToolClick, AddressOf ContactsMassUpdateItem_Click

        ' Find Duplicates
        Dim findDuplicatesTool = AddButtonTool("Find Duplicates", "")
        Dim findDuplicatesToolImageAppearance As New Infragistics.Win.Appearance
        findDuplicatesToolImageAppearance.Image = My.Resources.conditional_formatting_16x16
        findDuplicatesTool.SharedProps.AppearancesSmall.Appearance = findDuplicatesToolImageAppearance
        findDuplicatesTool.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        AddHandler findDuplicatesTool.ToolClick, AddressOf ContactsFindDuplicatesItem_Click

        ' Combine Contacts
        Dim combineContactsTool = AddButtonTool("Combine Contacts", "")
        Dim combineContactsToolImageAppearance As New Infragistics.Win.Appearance
        combineContactsToolImageAppearance.Image = My.Resources.consolidate_16x16
        combineContactsTool.SharedProps.AppearancesSmall.Appearance = combineContactsToolImageAppearance
        combineContactsTool.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        AddHandler combineContactsTool.ToolClick, AddressOf ContactsCombineItem_Click

        ' Activate a Process ...
        Dim contactsProcessingUpdateTool = AddButtonTool("Activate a Process", "")
        Dim contactsProcessingUpdateToolImageAppearance As New Infragistics.Win.Appearance
        contactsProcessingUpdateToolImageAppearance.Image = My.Resources.progress_bar_16x16
        contactsProcessingUpdateTool.SharedProps.AppearancesSmall.Appearance = contactsProcessingUpdateToolImageAppearance
        contactsProcessingUpdateTool.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        AddHandler contactsProcessingUpdateTool.ToolClick, AddressOf ContactsActivateProcessItem_Click

        ' Advanced Group Search
        Dim advancedGroupSearchTool = AddButtonTool("Group Search", "")
        Dim advancedGroupSearchToolImageAppearance As New Infragistics.Win.Appearance
        advancedGroupSearchToolImageAppearance.Image = My.Resources.users_2_16x16
        advancedGroupSearchTool.SharedProps.AppearancesSmall.Appearance = advancedGroupSearchToolImageAppearance
        advancedGroupSearchTool.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        AddHandler advancedGroupSearchTool.ToolClick, AddressOf ContactsAdvancedGroupSearchItem_Click

    End Sub

End Class
