' Shows project rows in the shared grid control and adds project-specific toolbar actions for
' linked contacts, e-mail and sales ops. The constructor builds the designer parts, then
' Initialize adds the extra tools, then the row type is set. Each click handler reads IDs from the
' selected rows, shows a message box when there are none, and otherwise hands the IDs on in an
' event.
Imports Infragistics.Win.UltraWinToolbars
Imports ResultsBusinessLogic
Imports Infragistics.Win.UltraWinGrid
Imports Legacy.CommonDBLayer


Partial Public Class ProjectsGridControl
    Inherits BaseGridControl
    Private WithEvents LinkedContactButtonTool As New ButtonTool("LinkedContact")
    Public ConvertSalesOpsButton As ButtonTool
    Public Delegate Sub ConvertSalesOpsHandler(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
    Public Event ConvertSalesOps As ConvertSalesOpsHandler
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Initialize()

        RENVARELType = RENVAREL.RENVARELType.Projects

    End Sub
    Public Overloads Sub BindGrid(ByVal sql As String)

        ' The base call gets the fixed name "Projects" and False along with the caller's SQL.
        MyBase.BindGrid(sql, "Projects", False)

    End Sub
    ''' <summary>
    ''' Adds nothing to the base behaviour.
    ''' </summary>
    Public Overloads Overrides Sub SetPrimaryIDName(ByVal primaryIDName As String)
        MyBase.SetPrimaryIDName(primaryIDName)
    End Sub

    Protected Overridable Sub LinkedContactButtonTool_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles LinkedContactButtonTool.ToolClick
        ' Reads the ContactID column of the selected rows, so an empty array means no contact ID
        ' was found and the user gets a message instead of an event.
        Dim ids() As String = GetSelectedIDs("ContactID", False)
        If ids.Length > 0 Then
            OnOpenLinkedItem(New GridLinkedContactEventArgs(e.Tool.Key, ids))
        Else
            MsgBox("This Project does not currently have a Linked Contact.", MsgBoxStyle.OkOnly, "No Linked Contact")
        End If
    End Sub

    Protected Overrides Sub SendEmailItem_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' Uses the same ContactID column as the linked-contact action, but passes True as the
        ' second argument.
        Dim ids() As String = GetSelectedIDs("ContactID", True)
        If ids.Length > 0 Then
            OnSendEmailItem(New GridLinkedContactEventArgs(e.Tool.Key, ids))
        Else
            MsgBox("Please select a row.", MsgBoxStyle.OkOnly, "No Rows Selected")
        End If
    End Sub

    Private Sub Initialize()

        With LinkedContactButtonTool
            ' The tool is added to the manager and also to the EditItem drop-down below, so more
            ' than one instance is allowed.
            .SharedPropsInternal.AllowMultipleInstances = True
            .SharedPropsInternal.Caption = "Linked Contact"
        End With
        ' The tool is registered with the toolbar manager before it is placed in the EditItem
        ' drop-down.
        UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {LinkedContactButtonTool})
        EditItem.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {LinkedContactButtonTool})
        EditItem.DropDownArrowStyle = DropDownArrowStyle.Segmented

        ConvertSalesOpsButton = AddButtonTool("Show Sales Ops", "")

        Dim ap As New Infragistics.Win.Appearance()

        ap.Image = My.Resources.customers_16x16
        ConvertSalesOpsButton.SharedProps.AppearancesSmall.Appearance = ap
        ConvertSalesOpsButton.SharedProps.DisplayStyle = ToolDisplayStyle.ImageOnlyOnToolbars
        ' The button starts hidden, so code elsewhere must make it visible before users can click
        ' it.
        ConvertSalesOpsButton.SharedProps.Visible = False

        AddHandler ConvertSalesOpsButton.ToolClick, AddressOf ConvertSalesOpsButton_Click
    End Sub

    Private Sub ConvertSalesOpsButton_Click(ByVal sender As Object, ByVal e As ToolClickEventArgs)
        ' Reads the Code column, not ContactID, from the selected rows.
        Dim ids() As String = GetSelectedIDs("Code", False)

        If ids.Length = 0 Then
            MsgBox("Please select a row to edit.", MsgBoxStyle.OkOnly, "No Rows Selected")
            Exit Sub
        Else
            ' The event carries the button's Tag text as its key, together with the selected
            ' codes.
            RaiseEvent ConvertSalesOps(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString(), ids))
        End If
    End Sub
End Class
