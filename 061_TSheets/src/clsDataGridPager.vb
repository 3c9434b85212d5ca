' Renders a pager bar of first, previous, numbered-page, next and last links for a DataGrid that
' is looked up by ID through the control's parent. OnInit finds the grid, CreateChildControls
' builds the links only if it was found, and Render writes a red error message instead when it was
' not. A click changes the grid's CurrentPageIndex, calls BindDataGrid on the naming container,
' then rebuilds the links for the new page. Page numbers in command arguments are 1-based, while
' CurrentPageIndex is 0-based.
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' This is the markup inserted when the control is added from the toolbox; DataGridToAttachTo
''' starts empty and must be set to a grid ID.
''' </summary>
<ToolboxData("<{0}:clsDataGridPager RunAt=""server"" DataGridToAttachTo=""""/>")> _
Public Class clsDataGridPager

  Inherits Control
  Implements INamingContainer

    ''' <summary>
    ''' Stays Nothing until OnInit finds the grid; the TypeOf tests elsewhere are False for Nothing.
    ''' </summary>
    Protected WithEvents dg As DataGrid
    Private _DataGridID As String
    Private _FirstPageLinkText As String = "<<"
    Private _LastPageLinkText As String = ">>"
    Private _PreviousPageLinkText As String = "< Previous"
    Private _NextPageLinkText As String = "Next >"
    ''' <summary>
    ''' These two limits cap how many numbered links appear after and before the current page.
    ''' </summary>
    Private _MaxNumPageForwardLinks As Integer = 10
    Private _MaxNumPageBackLinks As Integer = 10
    ''' <summary>
    ''' Written as a LiteralControl, so the text is emitted as raw HTML between links.
    ''' </summary>
    Private _PageLinkSeparator As String = "&nbsp;"

    Protected Overrides Sub CreateChildControls()
        If TypeOf (dg) Is DataGrid Then
            BuildPagerButtons()
        End If
    End Sub

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        ' If Parent is Nothing, or the found control is not a DataGrid so CType throws, the
        ' exception is swallowed and dg stays Nothing.
        Try
            dg = CType(Parent.FindControl(DataGridToAttachTo), DataGrid)
        Catch
        End Try
    End Sub

    Protected Overrides Sub Render(ByVal output As HtmlTextWriter)
        If TypeOf (dg) Is DataGrid Then
            MyBase.Render(output)
        Else
            output.Write("<span style=""color: red"">The datagrid """ & DataGridToAttachTo & """ doesn't exist on this page.  Please make sure that the DataGridToBindTo property of this control is set to the ID of an existing datagrid.</span>")
        End If
    End Sub

    Public Property DataGridToAttachTo() As String
        Get
            Return _DataGridID
        End Get
        Set(ByVal Value As String)
            _DataGridID = Value
        End Set
    End Property

    Public Property FirstPageLinkText() As String
        Get
            Return _FirstPageLinkText
        End Get
        Set(ByVal Value As String)
            _FirstPageLinkText = Value
        End Set
    End Property

    Public Property LastPageLinkText() As String
        Get
            Return _LastPageLinkText
        End Get
        Set(ByVal Value As String)
            _LastPageLinkText = Value
        End Set
    End Property

    Public Property PreviousPageLinkText() As String
        Get
            Return _PreviousPageLinkText
        End Get
        Set(ByVal Value As String)
            _PreviousPageLinkText = Value
        End Set
    End Property

    Public Property NextPageLinkText() As String
        Get
            Return _NextPageLinkText
        End Get
        Set(ByVal Value As String)
            _NextPageLinkText = Value
        End Set
    End Property

    Public Property MaxNumPageForwardLinks() As Integer
        Get
            Return _MaxNumPageForwardLinks
        End Get
        Set(ByVal Value As Integer)
            _MaxNumPageForwardLinks = Value
        End Set
    End Property

    Public Property MaxNumPageBackLinks() As Integer
        Get
            Return _MaxNumPageBackLinks
        End Get
        Set(ByVal Value As Integer)
            _MaxNumPageBackLinks = Value
        End Set
    End Property

    Public Property PageLinkSeparator() As String
        Get
            Return _PageLinkSeparator
        End Get
        Set(ByVal Value As String)
            _PageLinkSeparator = Value
        End Set
    End Property

    Private Sub BuildPagerButtons()
        'remove the previous controls from the control tree
        Controls.Clear()

        Dim ctr As Integer
        Dim lbl As Label
        Dim lkb As LinkButton

        'first page LinkButton
        If dg.PageCount > 0 AndAlso dg.CurrentPageIndex <> 0 Then
            lkb = New LinkButton
            With lkb
                .ID = "lkbFirst"
                .CommandName = "PAGE"
                ' "1" is a 1-based page number; the click handler subtracts one.
                .CommandArgument = "1"
                .Text = _FirstPageLinkText
                .ToolTip = "First"
                AddHandler .Click, AddressOf PagerLinkButtonClick
            End With
            Controls.Add(lkb)
        Else
            'Just display some Text
            lbl = New Label
            lbl.Text = _FirstPageLinkText
            lbl.Attributes.Add("style", "color: gray")
            Controls.Add(lbl)
        End If

        'Add a separator
        Controls.Add(New LiteralControl(_PageLinkSeparator))

        'Now add the "Previous Page" LinkButton
        If dg.PageCount > 0 AndAlso dg.CurrentPageIndex <> 0 Then
            lkb = New LinkButton
            With lkb
                .ID = "lkbPrevious"
                .CommandName = "PREV"
                .Text = _PreviousPageLinkText
                AddHandler .Click, AddressOf PagerLinkButtonClick
            End With
            Controls.Add(lkb)
        Else
            'Just display some Text
            lbl = New Label
            lbl.Text = _PreviousPageLinkText
            lbl.Attributes.Add("style", "color: gray")
            Controls.Add(lbl)
        End If

        'Add a separator
        Controls.Add(New LiteralControl(_PageLinkSeparator))

        'Now add the "Page #" LinkButtons
        'The current page will be CurrentPageIndex + 1
        If dg.PageCount > 1 Then 'Only generate page numbers if DG has more than one page
            Dim numForward, numBack, CurrPage As Integer
            ' For example, with CurrentPageIndex 14, PageCount 20 and both limits 10: CurrPage is
            ' 15, numBack is Max(5, 1) = 5 and numForward is Min(25, 20) = 20, so links 5 to 20
            ' are shown.
            CurrPage = dg.CurrentPageIndex + 1
            numBack = Math.Max(CurrPage - _MaxNumPageBackLinks, 1)
            numForward = Math.Min(CurrPage + _MaxNumPageForwardLinks, dg.PageCount)
            For ctr = numBack To numForward
                ' The current page is shown as bold plain text rather than as a link.
                If dg.CurrentPageIndex = ctr - 1 Then
                    lbl = New Label
                    lbl.Text = ctr.ToString
                    lbl.Attributes.Add("style", "color: black; font-weight: bold")
                    Controls.Add(lbl)
                Else
                    lkb = New LinkButton
                    With lkb
                        ' The page number in the ID keeps each link unique within this naming
                        ' container.
                        .ID = "lkbPage" & ctr.ToString
                        .CommandName = "PAGE"
                        .CommandArgument = ctr.ToString
                        .Text = ctr.ToString
                        AddHandler .Click, AddressOf PagerLinkButtonClick
                    End With
                    Controls.Add(lkb)
                End If
                ' A separator follows every number, including the last one, so none is added
                ' before Next.
                Controls.Add(New LiteralControl(_PageLinkSeparator))
            Next ctr
        End If

        'Now add the "Next Page" LinkButton
        If dg.PageCount > 0 AndAlso dg.CurrentPageIndex <> dg.PageCount - 1 Then
            lkb = New LinkButton
            With lkb
                .ID = "lkbNext"
                .CommandName = "NEXT"
                .Text = _NextPageLinkText
                AddHandler .Click, AddressOf PagerLinkButtonClick
            End With
            Controls.Add(lkb)
        Else
            'Just display some Text
            lbl = New Label
            lbl.Text = _NextPageLinkText
            lbl.Attributes.Add("style", "color: gray")
            Controls.Add(lbl)
        End If

        'Add a separator
        Controls.Add(New LiteralControl(_PageLinkSeparator))

        'Finally, add the "Last Page" LinkButton
        If dg.PageCount > 0 AndAlso dg.CurrentPageIndex <> dg.PageCount - 1 Then
            lkb = New LinkButton
            With lkb
                .ID = "lkbLast"
                .CommandName = "PAGE"
                ' PageCount is the 1-based number of the last page, which maps to index PageCount
                ' - 1.
                .CommandArgument = dg.PageCount.ToString
                .Text = _LastPageLinkText
                .ToolTip = "Last"
                AddHandler .Click, AddressOf PagerLinkButtonClick
            End With
            Controls.Add(lkb)
        Else
            'Just display some Text
            lbl = New Label
            lbl.Text = _LastPageLinkText
            lbl.Attributes.Add("style", "color: gray")
            Controls.Add(lbl)
        End If
    End Sub

    Private Sub PagerLinkButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim objContainer As Object
        ' Upper-casing makes the command match regardless of case.
        Dim CommandToExecute As String = CType(sender, LinkButton).CommandName.ToUpper()
        Dim CommandArg As String = CType(sender, LinkButton).CommandArgument.ToUpper()

        Select Case CommandToExecute
            Case "NEXT"
                ' NEXT and PREV move relative to the current index; they exist only as links when
                ' that move stays in range.
                dg.CurrentPageIndex += 1
            Case "PREV"
                dg.CurrentPageIndex -= 1
            Case "PAGE"
                dg.CurrentPageIndex = CInt(CommandArg) - 1
        End Select

        ' This is a late-bound call: the naming container must expose a public BindDataGrid
        ' method, or the call fails at run time.
        objContainer = Me.NamingContainer
        objContainer.BindDataGrid()
        ' Rebuilding here makes the links reflect the new page index, because CreateChildControls
        ' already ran earlier in this postback.
        BuildPagerButtons()
    End Sub

End Class
