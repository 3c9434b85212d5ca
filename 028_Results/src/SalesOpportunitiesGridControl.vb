' A sales opportunity grid that adds a "Linked Contact" entry under the inherited Edit menu and a
' Graph button to the base grid's toolbar. The constructor runs the designer setup, then
' Initialize to register both tools, then sets the RENVAREL type. The Linked Contact and e-mail
' handlers collect ContactID values from the selected rows and pass them on through the base
' class's raising methods. The Graph handler picks selected or all row IDs from the header check
' state and raises SalesOpportunitiesGraph.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
''' <summary>
''' Used to display a SalesOpportunity RENVAREL in a grid
''' </summary>
Partial Public Class SalesOpportunitiesGridControl

#Region "Member Variables and Events"

    ''' <summary>
    ''' Declared WithEvents so the Handles clause below can wire its ToolClick; its key
    ''' "LinkedContact" reaches listeners as e.Tool.Key.
    ''' </summary>
    Private WithEvents LinkedContactButtonTool As New ButtonTool("LinkedContact")

    ''' <summary>
    ''' Raised only by the Graph button, carrying that tool's SharedProps.Tag and the chosen row
    ''' IDs.
    ''' </summary>
    Public Event SalesOpportunitiesGraph(ByVal sender As BaseGridControl, ByVal e As GridEventArgs)

#End Region

#Region " Public Functions "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Initialize()

        ' Set after Initialize, so the tools already exist when the type is assigned.
        Me.RENVARELType = RENVAREL.RENVARELType.SalesOpportunities
    End Sub

    Public Overloads Sub BindGrid(ByVal sql As String)
        ' Always binds under the fixed name "SalesOpportunities" with False as the third argument.
        MyBase.BindGrid(sql, "SalesOpportunities", False)
    End Sub

    Public Overrides Sub SetPrimaryIDName(ByVal primaryIDName As String)
        MyBase.SetPrimaryIDName(primaryIDName)
    End Sub

#End Region ' Public Functions

#Region " Protected Functions "

    Protected Overridable Sub LinkedContactButtonTool_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles LinkedContactButtonTool.ToolClick
        ' Show the contacts of the selected rows
        Dim itemIDs As String() = GetSelectedIDs("ContactID", False)
        ' A lone blank ID means the single selected row has no contact, e.g. {""}; the user is
        ' told and nothing opens.
        If itemIDs.Length = 1 AndAlso itemIDs(0) = "" Then
            MsgBox("This Sales Opportunity does not currently have a Linked Contact.", MsgBoxStyle.OkOnly, "No Linked Contact")
        ElseIf itemIDs.Length > 0 Then
            Dim HasNoContactID As Boolean = False
            ' The linked items open unless the user is asked and cancels.
            Dim msgResult As Integer = MsgBoxResult.Ok

            ' Any blank entry among several, e.g. {"12", ""}, marks that some rows lack a contact.
            For i = 0 To UBound(itemIDs)
                If itemIDs(i) = "" Then
                    HasNoContactID = True
                End If
            Next

            ' The user is asked only when a blank exists; choosing Cancel stops the open.
            If HasNoContactID Then
                msgResult = MsgBoxResult.Cancel
                msgResult = MsgBox("One or more of these Sales Opportunities do not currently have a Linked Contact. Would you like to Continue?", MsgBoxStyle.OkCancel, "No Linked Contact")
            End If

            If msgResult = MsgBoxResult.Ok Then
                ' The blank IDs are passed along unchanged when the user continues.
                OnOpenLinkedItem(New GridLinkedContactEventArgs(e.Tool.Key, itemIDs))
            End If
        Else
            ' Reached when no row is selected and the ID array is empty.
            MsgBox("Please select a Sales Opportunity Record first", MsgBoxStyle.OkOnly, "No Record Selected")
        End If
    End Sub

    Protected Overrides Sub SendEmailItem_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        Dim itemIDs As String() = GetSelectedIDs("ContactID", True)
        If itemIDs.Length > 0 Then
            OnSendEmailItem(New GridLinkedContactEventArgs(e.Tool.Key, itemIDs))
        Else
            MsgBox("Please select a row.", MsgBoxStyle.OkOnly, "No Rows Selected")
        End If
    End Sub

#End Region ' Protected Functions

#Region " Private Functions "

    Private Sub Initialize()
        ' Multiple instances are allowed because this one tool is placed in both the manager and
        ' the Edit menu.
        LinkedContactButtonTool.SharedPropsInternal.AllowMultipleInstances = True
        LinkedContactButtonTool.SharedPropsInternal.Caption = "Linked Contact"

        ' Registered in the toolbars manager first, then added as an instance to the Edit menu.
        UltraToolbarsManager1.Tools.AddRange(New ToolBase() {LinkedContactButtonTool})
        EditItem.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {LinkedContactButtonTool})
        EditItem.DropDownArrowStyle = DropDownArrowStyle.Segmented

        Dim graphItem As ButtonTool = Me.AddButtonTool("Graph", "")

        Dim graphAppearance As New Infragistics.Win.Appearance
        graphAppearance.Image = My.Resources.chart_bar_chart_16x16
        graphItem.SharedProps.AppearancesSmall.Appearance = graphAppearance
        graphItem.SharedProps.DisplayStyle = ToolDisplayStyle.ImageOnlyOnToolbars
        ' Wired with AddHandler because graphItem is a local variable and not a WithEvents field.
        AddHandler graphItem.ToolClick, AddressOf Me.SalesOpportunitiesGraphItem_Click
    End Sub

    Private Sub SalesOpportunitiesGraphItem_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        ' The grid's Tag gives the ID column name and must be set, or ToString throws.
        Dim idname As String = BaseGridView.Tag.ToString()
        Dim itemIDs As String()
        ' The "Checked" header state sets the scope: all checked graphs the selected rows, partly
        ' checked asks, anything else graphs all rows.
        Dim chkState As CheckState = BaseGridView.DisplayLayout.Bands(0).Columns("Checked").GetHeaderCheckedState(BaseGridView.Rows)
        If chkState = System.Windows.Forms.CheckState.Checked Then
            itemIDs = GetSelectedIDs(idname, False)
        ElseIf chkState = System.Windows.Forms.CheckState.Indeterminate Then
            Dim msg As MsgBoxResult = MsgBox("Would you like to graph only the selected records?" + vbCrLf + "Yes - Graph Selected Records" + vbCrLf + "No - Graph All Records", MsgBoxStyle.YesNoCancel, "Graph Selected Records")
            If msg = MsgBoxResult.Yes Then
                itemIDs = GetSelectedIDs(idname, False)
            ElseIf msg = MsgBoxResult.No Then
                itemIDs = GetAllIDs(idname, False)
            Else
                ' Cancel leaves without graphing or showing a message.
                Return
            End If
        Else
            itemIDs = GetAllIDs(idname, False)
        End If

        If itemIDs.Length <= 0 Then
            MsgBox("There are currently no records to graph.", MsgBoxStyle.OkOnly, "No Records")
        Else
            ' The tool's SharedProps.Tag must be non-null, because its text is sent to listeners.
            RaiseEvent SalesOpportunitiesGraph(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString(), itemIDs))
        End If
    End Sub

#End Region ' Private Functions
End Class
