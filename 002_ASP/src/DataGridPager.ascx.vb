Imports CommonSystem.DBService
Imports System.Web.Profile
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Provides a DataGrid paging control.
''' </summary>
<ToolboxData("<{0}:clsDataGridPager RunAt=""server"" DataGridToAttachTo=""""/>")> _
Public Class DataGridPager
	Inherits System.Web.UI.UserControl
	Implements INamingContainer

	Protected WithEvents dg As DataGrid

	Private _DataGridID As String

	Private _FirstPageLinkText As String = "<<"
	Private _LastPageLinkText As String = ">>"
	Private _PreviousPageLinkText As String = "< Previous"
	Private _NextPageLinkText As String = "Next >"
	''' <summary>
	''' A value of 0 shows no links after the current page.
	''' </summary>
	Private _MaxNumPageForwardLinks As Int32 = 10
	Private _MaxNumPageBackLinks As Int32 = 10
	''' <summary>
	''' The separator is added as a LiteralControl, so it is written as raw HTML.
	''' </summary>
	Private _PageLinkSeparator As String = "&nbsp;"


	Protected ReadOnly Property Profile() As DefaultProfile
		Get
			Return CType(Context.Profile, DefaultProfile)
		End Get
	End Property

	Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
		Get
			Return CType(Context.ApplicationInstance, ASP.global_asax)
		End Get
	End Property


	Protected Overrides Sub OnInit(ByVal e As EventArgs)
		MyBase.OnInit(e)
		'' Create dg
		Try
			' The grid is searched for only inside "ContentPlaceholder1" of the master page. If
			' there is no master page or no match, dg stays Nothing and Render shows the message
			' instead.
			Dim ph As ContentPlaceHolder = CType(Me.Page.Master.FindControl("ContentPlaceholder1"), ContentPlaceHolder)

			If ph IsNot Nothing Then _
				 Me.dg = CType(ph.FindControl(Me.DataGridToAttachTo), DataGrid)
		Catch
		End Try
	End Sub

	Protected Overrides Sub Render(ByVal output As HtmlTextWriter)
		If Not Me.dg Is Nothing Then
			' The control can be rendered safely
			MyBase.Render(output)
		Else
			' Datagrid isn't set...render an error message
			output.Write("<span style=""color: red"">The datagrid """ & Me.DataGridToAttachTo & """ doesn't exist on this page.  Please make sure that the DataGridToBindTo property of this control is set to the ID of an existing datagrid.</span>")
		End If
	End Sub

	Protected Overrides Sub CreateChildControls()
		If Not Me.dg Is Nothing Then
			' On postback the links must be recreated with the same IDs before events fire, or
			' their Click handlers are never raised.
			Me.BuildPagerButtons()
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

	Public Property MaxNumPageForwardLinks() As Int32
		Get
			Return _MaxNumPageForwardLinks
		End Get
		Set(ByVal Value As Int32)
			_MaxNumPageForwardLinks = Value
		End Set
	End Property

	Public Property MaxNumPageBackLinks() As Int32
		Get
			Return _MaxNumPageBackLinks
		End Get
		Set(ByVal Value As Int32)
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
		' Clear out any existing buttons
		Me.Controls.Clear()

		Dim n As Integer
		Dim lkb As LinkButton
		Dim lbl As Label
		Dim CurrentPageDisplay As Int32 'the user sees pages starting at #1
		Dim UpperPageLink As Int32 'the highest # page to show (1 based)
		Dim LowerPageLink As Int32 'the lowest # page to show (1 based)

		' Add the First page link (if not on the first page)
		If Me.dg.PageCount > 0 AndAlso Me.dg.CurrentPageIndex <> 0 Then
			lkb = New LinkButton
			With lkb
				.ID = "lkbFirst"
				.CommandName = "PAGE"
				' CommandArgument holds a 1-based page number; the click handler subtracts 1 to
				' get the grid index.
				.CommandArgument = "1"
				.Text = Me._FirstPageLinkText
				.ToolTip = "First"
				AddHandler .Click, AddressOf PagerLinkButtonClick
			End With
			Me.Controls.Add(lkb)
		Else
			lbl = New Label
			lbl.Text = Me._FirstPageLinkText
			lbl.Attributes.Add("style", "color: gray")
			Me.Controls.Add(lbl)
		End If

		' Add a Separator
		Me.Controls.Add(New LiteralControl(Me._PageLinkSeparator))

		' Add the Previous link (if not on the first page)
		If Me.dg.PageCount > 0 AndAlso Me.dg.CurrentPageIndex <> 0 Then
			lkb = New LinkButton
			With lkb
				.ID = "lkbPrevious"
				' PREV and NEXT carry no argument and move relative to the current index. They are
				' only links when a page exists in that direction.
				.CommandName = "PREV"
				.Text = Me._PreviousPageLinkText
				AddHandler .Click, AddressOf PagerLinkButtonClick
			End With
			Me.Controls.Add(lkb)
		Else
			lbl = New Label
			lbl.Text = Me._PreviousPageLinkText
			lbl.Attributes.Add("style", "color: gray")
			Me.Controls.Add(lbl)
		End If

		' Add a Separator
		Me.Controls.Add(New LiteralControl(Me._PageLinkSeparator))

		' Only show the Page links if there is more than 1 page
		If Me.dg.PageCount > 1 Then
			' Determine the range of "Page" links to display
			CurrentPageDisplay = Me.dg.CurrentPageIndex + 1 'the user sees pages starting at #1
			' Example: CurrentPageIndex 14 with 20 pages and both limits at 10 gives display page
			' 15, upper min(25, 20) = 20, lower max(5, 1) = 5, so links 5 to 20 are shown.
			UpperPageLink = Math.Min((CurrentPageDisplay + Me._MaxNumPageForwardLinks), Me.dg.PageCount)
			LowerPageLink = Math.Max((CurrentPageDisplay - Me._MaxNumPageBackLinks), 1)

			' Loop through the range, adding each link
			For n = LowerPageLink To UpperPageLink
				' Is this the currently selected page?
				If Me.dg.CurrentPageIndex = (n - 1) Then
					lbl = New Label
					lbl.Text = n.ToString
					lbl.Attributes.Add("style", "color: black; font-weight: bold")
					Me.Controls.Add(lbl)
				Else
					' Nope, add it as a link button
					lkb = New LinkButton
					With lkb
						' IDs must stay unique within this naming container and be stable across
						' postbacks so clicks reach the right button.
						.ID = "lkbPage" & n.ToString
						.CommandName = "PAGE"
						.CommandArgument = n.ToString
						.Text = n.ToString
						AddHandler .Click, AddressOf PagerLinkButtonClick
					End With
					Me.Controls.Add(lkb)
				End If

				' Add a Separator
				Me.Controls.Add(New LiteralControl(Me._PageLinkSeparator))
			Next
		End If

		' Add the Next link (if not on the last page)
		If Me.dg.PageCount > 0 AndAlso Me.dg.CurrentPageIndex <> Me.dg.PageCount - 1 Then
			lkb = New LinkButton
			With lkb
				.ID = "lkbNext"
				.CommandName = "NEXT"
				.Text = Me._NextPageLinkText
				AddHandler .Click, AddressOf PagerLinkButtonClick
			End With
			Me.Controls.Add(lkb)
		Else
			lbl = New Label
			lbl.Text = Me._NextPageLinkText
			lbl.Attributes.Add("style", "color: gray")
			Me.Controls.Add(lbl)
		End If

		' Add a Separator
		Me.Controls.Add(New LiteralControl(Me._PageLinkSeparator))

		' Add the Last link (if not on the last page)
		If Me.dg.PageCount > 0 AndAlso Me.dg.CurrentPageIndex <> Me.dg.PageCount - 1 Then
			lkb = New LinkButton
			With lkb
				.ID = "lkbLast"
				.CommandName = "PAGE"
				' PageCount is the 1-based number of the last page.
				.CommandArgument = Me.dg.PageCount.ToString
				.Text = Me._LastPageLinkText
				.ToolTip = "Last"
				AddHandler .Click, AddressOf PagerLinkButtonClick
			End With
			Me.Controls.Add(lkb)
		Else
			lbl = New Label
			lbl.Text = Me._LastPageLinkText
			lbl.Attributes.Add("style", "color: gray")
			Me.Controls.Add(lbl)
		End If
	End Sub

	' The click-event handler for all the LinkButtons in the Pager
	Private Sub PagerLinkButtonClick(ByVal sender As Object, ByVal e As EventArgs)
		' Upper-cased so the command match ignores case.
		Dim _CommandName As String = CType(sender, LinkButton).CommandName.ToUpper
		Dim _CommandArgument As String = CType(sender, LinkButton).CommandArgument.ToUpper

		' What click was clicked?
		Select Case _CommandName
			Case "NEXT"
				' They clicked the NEXT link
				Me.dg.CurrentPageIndex += 1
			Case "PREV"
				' They clicked the PREV link
				Me.dg.CurrentPageIndex -= 1
			Case "PAGE"
				' They clicked a #
				dg.CurrentPageIndex = CInt(_CommandArgument) - 1
		End Select

		' Rebind the dg
		Dim o As Object = Me.Page
		' Late-bound call, so the host page must expose a public BindDataGrid method; otherwise it
		' fails at run time with a missing-member error.
		o.BindDataGrid()

		' The buttons were built in CreateChildControls using the old page index, so they are
		' rebuilt here to match the new one.
		Me.BuildPagerButtons()
	End Sub

End Class
