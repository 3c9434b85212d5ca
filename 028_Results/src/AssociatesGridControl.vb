''' <summary>
''' Hosts a grid of associate records and turns toolbar and menu clicks into events that carry
''' associate IDs for the host form to handle. Most handlers get their IDs in one of two ways. Some
''' call GetSelectedIDs on the "AssociateID" column. Others take the single active data row, after
''' marking it selected and checked. If there is no usable row, no selection or no user right, the
''' handler shows a message box and raises nothing. The constructor runs Initialize, which puts a
''' shared "Linked Contact" button into both the toolbar manager and the Edit menu. The
''' PreviewNewScreens flag decides two things: when it is "Y" the Edit menu is disabled, and when it
''' is not "Y" linked items are added.
''' </summary>
Public Class AssociatesGridControl

#Region " Associates Events "

    ''' <summary>
    ''' These events are raised only by the private click handlers below. Every one of them passes
    ''' the tool's Tag or Key together with an array of row IDs, and that array may be empty.
    ''' </summary>
    Public Event AssociatesActivateProcess As AssociatesActivateProcessEventHandler
    Public Event AssociatesCombine As AssociatesCombineEventHandler
    Public Event AssociatesFindDuplicates As AssociatesFindDuplicatesHandler
    Public Event AssociatesMailMerge As AssociatesMailMergeEventHandler
    Public Event AssociatesMassUpdate As AssociatesMassUpdateEventHandler
    Public Event NewLinkedItem As NewLinkedItemEventHandler

    ''' <summary>
    ''' Raised with an empty ID array, so handlers must not expect a selection.
    ''' </summary>
    Public Event AssociatesAdvancedGroupSearch As AssociatesAdvancedGroupSearchEventHandler

    Public Delegate Sub AssociatesActivateProcessEventHandler(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
    Public Delegate Sub AssociatesCombineEventHandler(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
    Public Delegate Sub AssociatesFindDuplicatesHandler(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
    Public Delegate Sub AssociatesMailMergeEventHandler(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
    Public Delegate Sub AssociatesMassUpdateEventHandler(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
    Public Delegate Sub NewLinkedItemEventHandler(sender As BaseGridControl, e As BaseGridControl.GridLinkedEventArgs)

    Public Delegate Sub AssociatesAdvancedGroupSearchEventHandler(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

    ''' <summary>
    ''' Raised with exactly one AssociateID, taken from the active row.
    ''' </summary>
    Public Event AssociateLookupCCEventInfo As AssociateLookupCCEventInfoEventHandler
    Public Delegate Sub AssociateLookupCCEventInfoEventHandler(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

#End Region

#Region " Private Properties "

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on LinkedContactButtonTool_Click can attach to it.
    ''' It is created here with the key "LinkedContact" and placed into the menus by Initialize.
    ''' </summary>
    Private WithEvents LinkedContactButtonTool As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("LinkedContact")
#End Region

#Region " Constructor "

    ''' <summary>
    ''' Initialize runs after InitializeComponent, and RENVARELType is set last.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Initialize()
        RENVARELType = RENVAREL.RENVARELType.Associates
    End Sub
#End Region

#Region " Right-Click Popup Menu Methods "

    ''' <summary>
    ''' When PreviewNewScreens is "Y" this does nothing and raises no error. Otherwise it adds a
    ''' button to the AddItem menu and wires it to NewLinkedItem_Click. The caption defaults to an
    ''' empty string.
    ''' </summary>
    Public Sub AddNewLinkedItem(key As String, Optional caption As String = "")
        If (Program.Sys.Configuration.PreviewNewScreens <> "Y") Then
            Dim newItem As Infragistics.Win.UltraWinToolbars.ButtonTool = AddButtonTool(AddItem, key, caption)
            AddHandler newItem.ToolClick, AddressOf Me.NewLinkedItem_Click
        End If
    End Sub
#End Region


#Region " Grid Methods "

    ''' <summary>
    ''' Fixes the extra base arguments to "ContactAssociates" and False, so callers pass only the
    ''' SQL.
    ''' </summary>
    Public Overloads Sub BindGrid(sql As String)
        MyBase.BindGrid(sql, "ContactAssociates", False)
    End Sub
    Public Overrides Sub SetPrimaryIDName(primaryIDName As String)
        MyBase.SetPrimaryIDName(primaryIDName)
    End Sub
#End Region

#Region " Toolbar Item Click Methods "

    ' When we add a new linked screen item to the Edit Menu, the click event handler
    ' is only called if the current row is not null.  The events here handle when the
    ' row is null.  The event is forwarded on to other handlers after the row IDs are
    ' retrieved.

    Protected Overrides Sub NewLinkedItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Filter, group-by and summary rows are not data rows, so they are rejected in the same
        ' way as having no active row at all.
        If BaseGridView.ActiveRow Is Nothing OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow _
                                                OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow _
                                                OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
            MsgBox("Linking a Contact requires a highlighted row. Please highlight a row first.", vbOKOnly, "No Highlighted Row")
        Else
            ' Associates use this event handler for linking to Frm Contacts
            BaseGridView.ActiveRow.Update()
            ' Once the preceding Update has committed any pending edit, the row is selected and
            ' its Checked cell is set to True. Only this row's AssociateID is forwarded, whatever
            ' other rows are checked.
            BaseGridView.ActiveRow.Selected = True
            BaseGridView.ActiveRow.Cells("Checked").Value = True
            Dim rowIDs() As String = {CType(BaseGridView.ActiveRow.Cells("AssociateID").Value, String)}
            ' The tool's Tag, not its Key, names the linked target here. The send-email handler
            ' uses the Key instead.
            OnNewLinkedItem(New GridLinkedEventArgs(e.Tool.SharedProps.Tag.ToString(), rowIDs))
        End If
    End Sub
    ''' <summary>
    ''' Raises this class's own NewLinkedItem event, with the linked-target name and the single-ID
    ''' array built by NewLinkedItem_Click.
    ''' </summary>
    Protected Overloads Sub OnNewLinkedItem(e As GridLinkedEventArgs)
        RaiseEvent NewLinkedItem(Me, e)
    End Sub


    Protected Overrides Sub OpenLinkedItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' An empty array means nothing is selected, and the user is told so instead of the linked
        ' item being opened.
        Dim rowIDs() As String = GetSelectedIDs("AssociateID", False)
        If rowIDs.Length = 0 Then
            MsgBox("Please select a row to edit.", vbOKOnly, "No Rows Selected")
        Else
            OnOpenLinkedItem(New GridLinkedEventArgs(e.Tool.SharedProps.Tag.ToString(), rowIDs))
        End If
    End Sub

    Protected Overrides Sub SendEmailItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Unlike the other handlers, this passes True as the second argument and uses the tool
        ' Key. It wraps the IDs in GridLinkedAssociateEventArgs before handing them to
        ' OnSendEmailItem.
        Dim rowIDs() As String = GetSelectedIDs("AssociateID", True)
        If rowIDs.Length > 0 Then
            OnSendEmailItem(New GridLinkedAssociateEventArgs(e.Tool.Key, rowIDs))
        Else
            MsgBox("Please select a row.", MsgBoxStyle.OkOnly, "No Rows Selected")
        End If
    End Sub

    ''' <summary>
    ''' Repeats NewLinkedItem_Click's active-row check and row marking. The difference is that it
    ''' raises AssociatesActivateProcess with plain GridEventArgs.
    ''' </summary>
    Private Sub AssociatesActivateProcessItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' This edit event doesn't allow a group to be passed, so it's handled as a special case
        If BaseGridView.ActiveRow Is Nothing OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow _
                                                OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow _
                                                OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
            MsgBox("Activate a Process requires a highlighted row. Please highlight a row first.", vbOKOnly, "No Highlighted Row")
        Else
            ' Associates use this event handler for linking to Frm Contacts
            BaseGridView.ActiveRow.Update()
            BaseGridView.ActiveRow.Selected = True
            BaseGridView.ActiveRow.Cells("Checked").Value = True
            Dim rowIDs() As String = {CType(BaseGridView.ActiveRow.Cells("AssociateID").Value, String)}
            RaiseEvent AssociatesActivateProcess(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString(), rowIDs))
        End If
    End Sub

    Private Sub AssociatesCombineItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' The rights check comes before the selection is read. Any value other than exactly "Y"
        ' refuses access, even when rows are selected.
        If Program.AllowContactCombinationForUser <> "Y" Then
            MsgBox("You do not have access rights to use the Combine Contacts module." & vbCrLf & vbCrLf & _
                   "Please contact your System Administrator to change your User Record and grant you access rights to this module.", _
                   MsgBoxStyle.OkOnly, "No Access Rights to use the Combine Contacts  module")
        Else
            Dim rowIDs() As String = GetSelectedIDs("AssociateID", False)
            If rowIDs.Length = 0 Then
                MsgBox("Please select a row to edit.", vbOKOnly, "No Rows Selected")
            Else
                RaiseEvent AssociatesCombine(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString(), rowIDs))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does not look at the grid at all. It raises the event with the tool Key and no IDs.
    ''' </summary>
    Private Sub AssociatesFindDuplicatesItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' This edit event doesn't allow a group to be passed, so it's handled as a special case
        RaiseEvent AssociatesFindDuplicates(Me, New GridEventArgs(e.Tool.Key, New String() {}))
    End Sub

    Private Sub AssociatesMailMergeItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        Dim rowIDs() As String = GetSelectedIDs("AssociateID", False)
        If rowIDs.Length = 0 Then
            MsgBox("Please select a row to edit.", vbOKOnly, "No Rows Selected")
        Else
            RaiseEvent AssociatesMailMerge(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString(), rowIDs))
        End If
    End Sub

    Private Sub AssociatesMassUpdateItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Same gate as the combine handler, but driven by the mass-update right. The selection is
        ' only read after the right is confirmed.
        If Program.AllowMassUpdateForUser <> "Y" Then
            MsgBox("You do not have access rights to use the Mass Update module." & vbCrLf & vbCrLf & _
                   "Please contact your System Administrator to change your User Record and grant you access rights to this module.", _
                   MsgBoxStyle.OkOnly, "No Access Rights to use the Mass Update module")
        Else
            Dim rowIDs() As String = GetSelectedIDs("AssociateID", False)
            If rowIDs.Length = 0 Then
                MsgBox("Please select a row to edit.", vbOKOnly, "No Rows Selected")
            Else
                RaiseEvent AssociatesMassUpdate(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString(), rowIDs))
            End If
        End If
    End Sub

    Private Sub AssociatesAdvancedGroupSearchItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Like find-duplicates, this raises with the tool Key and an empty ID list, whatever is
        ' selected.
        RaiseEvent AssociatesAdvancedGroupSearch(Me, New GridEventArgs(e.Tool.Key, New String() {}))
    End Sub

    ''' <summary>
    ''' Same active-row rule and Checked marking as the other single-row handlers. The target name
    ''' still comes from the tool Tag.
    ''' </summary>
    Private Sub AssociateLookupCCEventInfoItem_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' This edit event doesn't allow a group to be passed, so it's handled as a special case
        If BaseGridView.ActiveRow Is Nothing OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow _
                                                OrElse TypeOf BaseGridView.ActiveRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
            MsgBox("Constant Contact Events View requires a highlighted row. Please highlight a row first.", vbOKOnly, "No Highlighted Row")
        Else
            ' Associates use this event handler for linking to Frm Contacts
            BaseGridView.ActiveRow.Update()
            BaseGridView.ActiveRow.Selected = True
            BaseGridView.ActiveRow.Cells("Checked").Value = True
            Dim rowIDs() As String = {CType(BaseGridView.ActiveRow.Cells("AssociateID").Value, String)}
            RaiseEvent AssociateLookupCCEventInfo(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString(), rowIDs))
        End If
    End Sub

    ''' <summary>
    ''' Reads the "ContactID" column rather than "AssociateID", so an empty result means no linked
    ''' contact. The IDs go through the base OnOpenLinkedItem path as GridLinkedContactEventArgs,
    ''' with the tool Key as the target.
    ''' </summary>
    Protected Overridable Sub LinkedContactButtonTool_Click(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles LinkedContactButtonTool.ToolClick
        Dim rowIDs() As String = GetSelectedIDs("ContactID", False)
        If (rowIDs.Length > 0) Then
            OnOpenLinkedItem(New GridLinkedContactEventArgs(e.Tool.Key, rowIDs))
        Else
            MsgBox("This Associate does not currently have a Linked Contact.", MsgBoxStyle.OkOnly, "No Linked Contact")
        End If
    End Sub
#End Region

#Region " Private Initialization Methods "
    ''' <summary>
    ''' Called once, from the constructor. Running it again would add LinkedContactButtonTool to the
    ''' collections a second time.
    ''' </summary>
    Private Sub Initialize()
        If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
            ' In preview mode the whole Edit menu is disabled, and AddNewLinkedItem also adds
            ' nothing.
            Me.EditItem.SharedProps.Enabled = False
        End If

        ' The same tool object is placed both in the manager's Tools and in the Edit menu, so more
        ' than one instance must be allowed.
        LinkedContactButtonTool.SharedPropsInternal.AllowMultipleInstances = True
        LinkedContactButtonTool.SharedPropsInternal.Caption = "Linked Contact"
        ' The toolbars manager expects a tool to be in its Tools collection before an instance of
        ' it is placed in a menu, so this step must come before the Edit menu step.
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {LinkedContactButtonTool})

        Me.EditItem.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {LinkedContactButtonTool})
        ' With a segmented arrow, clicking the Edit item itself is separate from opening its
        ' dropdown, which now holds Linked Contact.
        Me.EditItem.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.Segmented
    End Sub

#End Region


End Class
