' A server control that draws first, previous, numbered, next and last page links for a DataGrid
' on the same page. OnInit finds the grid by the ID in DataGridToAttachTo among the parent's
' controls. CreateChildControls then builds the links from the grid's PageCount and
' CurrentPageIndex. A click changes CurrentPageIndex and calls BindDataGrid on this control's
' naming container, so that container must expose such a method. The handler then rebuilds the
' links for the new index. If no grid is found, Render writes a red error message instead of the
' links.
#Const DEBUGMODE = 1
Option Explicit On

Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Designer template for the tag dropped onto a page, with an empty grid ID to fill in.
''' </summary>
<ToolboxData("<{0}:clsDataGridPager RunAt=""server"" DataGridToAttachTo=""""/>")> _
Public Class clsDataGridPager
     Inherits System.Web.UI.Control
     Implements INamingContainer

#Region " Server Controls - Custom Properties/Methods and Overridden Methods "
     '' +++++++++++++++++++++++++++++++++++++++
     '' Custom server control properties
     '' +++++++++++++++++++++++++++++++++++++++

     '' The datagrid that we are going to bind the pager to
     Protected WithEvents dg As DataGrid
     ''' <summary>
     ''' Set once in OnInit; stays Nothing when the ID is missing or names a control that is not a
     ''' DataGrid.
     ''' </summary>
     Private _dg As DataGrid

     '' The name of the DataGrid the pager links to
     Private _DataGridID As String

     Private _FirstPageLinkText As String = "<<"
     Private _LastPageLinkText As String = ">>"
     Private _PreviousPageLinkText As String = "< Previous"
     Private _NextPageLinkText As String = "Next >"
     ''' <summary>
     ''' Number of page links shown after the current page; it widens the window computed in
     ''' BuildPagerButtons.
     ''' </summary>
     Private _MaxNumPageForwardLinks As Integer = 10
     Private _MaxNumPageBackLinks As Integer = 10
     ''' <summary>
     ''' Written through a LiteralControl, so it is emitted as raw HTML, which is why the default is
     ''' an HTML entity.
     ''' </summary>
     Private _PageLinkSeparator As String = "&nbsp;"

     Protected Overrides Sub CreateChildControls()
          ' TypeOf is False for Nothing, so no links are built when the grid was not found.
          If TypeOf _dg Is DataGrid Then BuildPagerButtons()
     End Sub

     Protected Overrides Sub OnInit(ByVal e As System.EventArgs)
          MyBase.OnInit(e)
          ' CType throws if the found control is not a DataGrid; the catch leaves _dg as Nothing,
          ' and Render then reports the missing grid.
          Try
               _dg = CType(Parent.FindControl(DataGridToAttachTo), DataGrid)
          Catch ex As Exception
          End Try
     End Sub

     Protected Overrides Sub Render(ByVal output As System.Web.UI.HtmlTextWriter)
          If TypeOf _dg Is DataGrid Then
               MyBase.Render(output)
          Else
               output.Write("<span style=""color: red"">The datagrid """ & DataGridToAttachTo & """ doesn't exist on this page.  Please make sure that the DataGridToBindTo property of this control is set to the ID of an existing datagrid.</span>")
          End If
     End Sub

     '' Property access methods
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
          '' Builds out the pager buttons and adds them to the controls collection of
          '' this control
          Dim i As Integer
          Dim lkb As LinkButton
          Dim l As Label

          Dim first As Integer
          Dim last As Integer
          Dim current As Integer

          ' This is to clear out the contents of the 'Controls' collection.
          Me.Controls.Clear()

          '  add the elements to this Control's controls collection
          If _dg.PageCount > 0 AndAlso Not _dg.CurrentPageIndex = 0 Then
               lkb = New LinkButton

               With lkb
                    .ID = "lkbFirst"
                    .CommandName = "PAGE"
                    ' Page arguments are 1-based; the click handler subtracts 1 to get the grid's
                    ' zero-based index.
                    .CommandArgument = "1"
                    .Text = _FirstPageLinkText
                    .ToolTip = "First"
                    AddHandler .Click, AddressOf PagerLinkButtonClick
               End With

               Me.Controls.Add(lkb)
          Else    '' On the first page, so link back to first page isn't enabled
               l = New Label
               l.Text = _FirstPageLinkText
               l.Attributes.Add("style", "color: gray")
               Me.Controls.Add(l)
          End If

          Me.Controls.Add(New LiteralControl(_PageLinkSeparator))

          If _dg.PageCount > 0 AndAlso Not _dg.CurrentPageIndex = 0 Then
               lkb = New LinkButton

               With lkb
                    .ID = "lkbPrevious"
                    .CommandName = "PREV"
                    .Text = _PreviousPageLinkText
                    AddHandler .Click, AddressOf PagerLinkButtonClick
               End With

               Me.Controls.Add(lkb)
          Else    '' On the first page, so link to previous page isn't enabled
               l = New Label
               l.Text = _PreviousPageLinkText
               l.Attributes.Add("style", "color: gray")
               Me.Controls.Add(l)
          End If

          Me.Controls.Add(New LiteralControl(_PageLinkSeparator))

          ' The numbered window appears only for two or more pages. Example: index 14 of 20 pages
          ' gives current 15, first = Max(5,1) = 5, last = Min(25,20) = 20, so pages 5 to 20 are
          ' shown.
          If _dg.PageCount > 1 Then
               '' there is more than one page - display the page links
               '' calculate the first and last page
               current = _dg.CurrentPageIndex + 1
               first = System.Math.Max(current - _MaxNumPageBackLinks, 1)
               last = System.Math.Min(current + _MaxNumPageForwardLinks, _dg.PageCount)

               For i = first To last
                    ' The current page is shown as bold plain text instead of a link.
                    If _dg.CurrentPageIndex = i - 1 Then
                         l = New Label
                         l.Text = i.ToString
                         l.Attributes.Add("style", "color: black; font-weight: bold")
                         Me.Controls.Add(l)
                    Else
                         lkb = New LinkButton

                         With lkb
                              ' The page number keeps each link ID unique within this naming
                              ' container.
                              .ID = "lkbPage" & i.ToString
                              .CommandName = "PAGE"
                              .CommandArgument = i.ToString
                              .Text = i.ToString
                              AddHandler .Click, AddressOf PagerLinkButtonClick
                         End With

                         Me.Controls.Add(lkb)
                    End If

                    ' A separator follows every number, including the last one, so one also sits
                    ' before Next.
                    Me.Controls.Add(New LiteralControl(_PageLinkSeparator))
               Next
          End If

          ' Next and Last are disabled on the final index, PageCount - 1, and also when there are
          ' no pages.
          If _dg.PageCount > 0 AndAlso Not _dg.CurrentPageIndex = _dg.PageCount - 1 Then
               lkb = New LinkButton

               With lkb
                    .ID = "lkbNext"
                    .CommandName = "NEXT"
                    .Text = _NextPageLinkText
                    AddHandler .Click, AddressOf PagerLinkButtonClick
               End With

               Me.Controls.Add(lkb)
          Else    '' On the last page, so next page isn't enabled
               l = New Label
               l.Text = _NextPageLinkText
               l.Attributes.Add("style", "color: gray")
               Me.Controls.Add(l)
          End If

          Me.Controls.Add(New LiteralControl(_PageLinkSeparator))

          If _dg.PageCount > 0 AndAlso Not _dg.CurrentPageIndex = _dg.PageCount - 1 Then
               lkb = New LinkButton

               With lkb
                    .ID = "lkbLast"
                    .CommandName = "PAGE"
                    ' PageCount as a 1-based argument becomes index PageCount - 1 in the click
                    ' handler.
                    .CommandArgument = _dg.PageCount.ToString
                    .Text = _LastPageLinkText
                    .ToolTip = "Last"
                    AddHandler .Click, AddressOf PagerLinkButtonClick
               End With

               Me.Controls.Add(lkb)
          Else    '' On the last page, so link to last page isn't enabled
               l = New Label
               l.Text = _LastPageLinkText
               l.Attributes.Add("style", "color: gray")
               Me.Controls.Add(l)
          End If
     End Sub

     Private Sub PagerLinkButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
          '' Re-binds the datagrid, for when the pager is clicked
          Dim strCommandName As String
          Dim strCommandArgument As String

          ' Upper-casing keeps the Select Case match exact whatever case the command name was
          ' given in.
          strCommandName = CType(sender, LinkButton).CommandName.ToUpper

          '' Determine where we are navigating to
          strCommandArgument = CType(sender, LinkButton).CommandArgument.ToUpper

          Select Case strCommandName
               Case "NEXT"
                    _dg.CurrentPageIndex = _dg.CurrentPageIndex + 1
               Case "PREV"
                    _dg.CurrentPageIndex = _dg.CurrentPageIndex - 1
               Case "PAGE"
                    ' Converts the 1-based page argument to a zero-based index; for example,
                    ' argument 5 sets index 4.
                    _dg.CurrentPageIndex = CInt(strCommandArgument) - 1
          End Select

          Dim nc As Object

          nc = Me.NamingContainer
          ' A late-bound call that fails at run time if the naming container has no BindDataGrid
          ' method.
          nc.BindDataGrid()

          '' Rebuild the pager
          BuildPagerButtons()
     End Sub
#End Region
End Class
