''' <summary>
''' A grid control for service orders that reuses the activities grid and redirects several of its
''' toolbar commands to service-order events. The constructor runs the designer setup, then
''' Initialize, which detaches the base activities handlers from the mail merge and mass update
''' tools, and from the import tool when isBRINOZO is set, and attaches the handlers defined here.
''' Each selection-based handler gathers IDs of the selected rows through GetSelectedIDs. When none
''' come back it shows a message box; otherwise it raises an event or calls a base notification
''' method carrying the tool's key or tag with those IDs.
''' </summary>
Public Class ServiceOrdersGridControl
    Inherits ActivitiesGridControl

    Private _OpenBasicViewItem As Infragistics.Win.UltraWinToolbars.ButtonTool

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()

        ' This is assigned after Initialize, so the handler swap runs while the property still
        ' holds whatever value the base constructor left.
        Me.RENVARELType = RENVAREL.RENVARELType.ServiceOrders

    End Sub

    Public Event ServiceOrdersMailMerge(ByVal sender As BaseGridControl, ByVal e As GridEventArgs)
    Public Event ServiceOrdersMassUpdate(ByVal sender As BaseGridControl, ByVal e As GridEventArgs)
    Public Event ServiceOrdersImport(ByVal sender As BaseGridControl, ByVal e As GridEventArgs)
    Public Event ServiceOrdersOpenBasicView(ByVal sender As BaseGridControl, ByVal e As GridEventArgs)

    Public ReadOnly Property OpenBasicViewItem() As Infragistics.Win.UltraWinToolbars.ButtonTool
        Get
            Return _OpenBasicViewItem
        End Get
    End Property

    ''' <summary>
    ''' The table name is always "Activities", so service orders bind through the same name the
    ''' activities grid uses and callers supply only the SQL.
    ''' </summary>
    Public Overloads Sub BindGrid(ByVal sql As String)

        MyBase.BindGrid(sql, "Activities")

    End Sub

    Public Overrides Sub SetPrimaryIDName(ByVal primaryIDName As String)

        MyBase.SetPrimaryIDName(primaryIDName)


    End Sub

    Protected Overrides Sub LinkedAssociateButtonTool_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        Dim selectedIDs() As String = GetSelectedIDs("AssociateID", False)
        ' An empty ID array stops the action with a message, and no linked-item notification
        ' reaches listeners.
        If selectedIDs.Length > 0 Then
            '10/9/14
            OnOpenLinkedItem(New GridLinkedAssociateEventArgs(e.Tool.Key, selectedIDs))
        Else
            MsgBox("This Service Order does not currently have a Linked Associate.", vbOKOnly, "No Linked Associate")
        End If

    End Sub

    Protected Overrides Sub LinkedContactButtonTool_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' Unlike the associate, email and open handlers, this lookup passes True as the second
        ' argument of GetSelectedIDs.
        Dim selectedIDs() As String = GetSelectedIDs("ContactID", True)
        If selectedIDs.Length > 0 Then
            OnOpenLinkedItem(New GridLinkedContactEventArgs(e.Tool.Key, selectedIDs))
        Else
            MsgBox("This Service Order does not currently have a Linked Contact.", vbOKOnly, "No Linked Contact")
        End If

    End Sub

    Protected Overrides Sub SendEmailItem_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        Dim selectedIDs() As String = GetSelectedIDs("ContactID", False)
        If selectedIDs.Length > 0 Then
            OnSendEmailItem(New GridLinkedContactEventArgs(e.Tool.Key, selectedIDs))
        Else
            MsgBox("Please select a row.", vbOKOnly, "No Rows Selected")
        End If

    End Sub

    Protected Overrides Sub OpenLinkedItem_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        Dim selectedIDs() As String = GetSelectedIDs("ContactID", False)
        If selectedIDs.Length = 0 Then

            MsgBox("Please select a row to edit.", vbOKOnly, "No Rows Selected")

        Else

            ' This passes the tool's Tag, whereas the linked associate and contact handlers pass
            ' the tool's Key, so listeners must read the identifier differently per command.
            OnOpenLinkedItem(New GridLinkedEventArgs(e.Tool.SharedProps.Tag.ToString, selectedIDs))

        End If

    End Sub

    Private Sub Initialize()

        ' 11/10/10
        '  Set delegates for common grid menu items
        ' 
        RemoveHandler MailMergeItem.ToolClick, AddressOf ActivitiesMailMergeItem_Click
        ' Removing the base handler first matters: without it a single click would run both the
        ' activities and the service-order handlers and act twice.
        AddHandler MailMergeItem.ToolClick, AddressOf ServiceOrdersMailMergeItem_Click

        RemoveHandler MassUpdateItem.ToolClick, AddressOf ActivitiesMassUpdateItem_Click
        AddHandler MassUpdateItem.ToolClick, AddressOf ServiceOrdersMassUpdateItem_Click

        ' 4/7/14
        If isBRINOZO Then

            ' The Import handler is swapped only when isBRINOZO is set; otherwise the base
            ' Activities import handler stays attached.
            RemoveHandler ImportItem.ToolClick, AddressOf ActivitiesImportItem_Click
            AddHandler ImportItem.ToolClick, AddressOf ServiceOrdersImportItem_Click

        End If

    End Sub

    Private Sub ServiceOrdersMailMergeItem_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        Dim selectedIDs() As String = GetSelectedIDs("ActivityID", False)
        If selectedIDs.Length = 0 Then

            MsgBox("Please select a row to edit.", vbOKOnly, "No Rows Selected")

        Else

            RaiseEvent ServiceOrdersMailMerge(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString, selectedIDs))

        End If

    End Sub

    Private Sub ServiceOrdersMassUpdateItem_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' 04/16/2009
        ' If User does NOT have access rights to the Mass Update... 
        If AllowMassUpdateForUser <> "Y" Then
            MsgBox("You do not have access rights to use the Mass Update module." & vbNewLine & vbNewLine & _
            "Please contact your System Administrator to change your User Record and grant you access rights to this module.", vbOKOnly, "No Access Rights to use the Mass Update module")
            Exit Sub
        End If

        ' The rights check runs before the selection check, so a user whose AllowMassUpdateForUser
        ' is anything other than "Y" sees the access message even with no rows selected.
        Dim selectedIDs() As String = GetSelectedIDs("ActivityID", False)
        If selectedIDs.Length = 0 Then

            MsgBox("Please select a row to edit.", vbOKOnly, "No Rows Selected")

        Else

            RaiseEvent ServiceOrdersMassUpdate(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString, selectedIDs))

        End If

    End Sub

    Private Sub ServiceOrdersImportItem_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' Import needs no selection; the event always carries a one-element ID array holding "0"
        ' in place of selected IDs.
        RaiseEvent ServiceOrdersImport(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString, {"0"}))

    End Sub
    Private Sub ServiceOrdersOpenBasicViewItem_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' The service-order handlers key on ActivityID, while the linked contact, email and open
        ' handlers key on ContactID.
        Dim selectedIDs() As String = GetSelectedIDs("ActivityID", False)
        If selectedIDs.Length = 0 Then

            MsgBox("Please select a row to edit.", vbOKOnly, "No Rows Selected")

        Else

            RaiseEvent ServiceOrdersOpenBasicView(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString, selectedIDs))

        End If

    End Sub

End Class
