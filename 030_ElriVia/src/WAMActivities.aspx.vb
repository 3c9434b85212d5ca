' Renders a paged, sortable and filterable grid of the signed-in user's activities, and wires up
' its toolbar, its footer search row and the complete button on each row. Page_Load checks
' security and creates a clsWAM helper that carries the filter, paging, sort and window options
' between requests. On the first visit it seeds defaults, then builds the where clause and calls
' LoadData, which fetches a DataSet, sets paging through CalculatePaging and binds the grid. The
' sort, search and option handlers each rebuild a clause, store it on g and reload through the
' same LoadData path. Toolbar and popup JavaScript is assembled as strings on the server, using
' URLs from GetURL that depend on the user's access rights.
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Imports VB = Microsoft.VisualBasic
Imports System.Web.UI.WebControls
Imports System.Web.UI

Partial Public Class WAMActivities
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Page_Load creates a new instance on each request, yet reads earlier values such as
    ''' NewCalendarWindow, SortClause and WhereClause from it, so those values persist outside the
    ''' object. CleanUpSession keeps only the session keys named in g.GetProperties.
    ''' </summary>
    Public g As WebActivities.clsWAM
    ''' <summary>
    ''' Filled by SetSys in Page_Load and shared with g through g.Sys, so Sys and g.Sys refer to the
    ''' same object throughout the page.
    ''' </summary>
    Private Sys As CommonSystem.clsSystem
    Private title As System.Web.UI.HtmlControls.HtmlGenericControl

#Region " Web Form Designer "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'The following placeholder declaration is required by the Web Form Designer.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        ' 3/4/2011 - modified the "Session Count" if statement
        '				line to include the class of WebActivities.clsWAM to avoid losing ability to change pages in the WAM
        '				form when the application is displaying a large number of records and the default session size needs to
        '				be increased by 20 or more.

        If SetSys(Page, Sys) = False Or Sys.objSecurity Is Nothing Then
            ' When SetSys fails or no security object is present, the request is redirected and
            ' none of the page setup below runs.
            Response.Redirect("Results.aspx?activity=security")
        Else
            ' Licensing values and the banner must be set here, because ltlHeader copies
            ' Sys.BannerHTML further down.
            SetLicensingValues(Sys)
            Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)

            'This fixes a problem where the Cookie would disappear by saving it when the next page is Unload.cfm
            If Request.Cookies("WAM") Is Nothing Then
                ' The WAM cookie is written as True when it is missing or blank; an existing
                ' non-blank value is left unchanged.
                Response.Cookies("WAM").Value = True
            Else
                If Request.Cookies("WAM").Value.Trim = "" Then
                    Response.Cookies("WAM").Value = True
                End If
            End If

            ' g.Sys is assigned right away because nearly every later call reaches the system
            ' object through g.Sys.
            g = New WebActivities.clsWAM
            g.Sys = Sys

            '8/22/12 - moved to here (global.asax sets pagesInSession, ="true")
            Sys.objCommonDB.ContinuousConnection = False

            If Not (Request.Cookies("ScreenWidth") Is Nothing) Then
                ' The screen width is used only by the Complete command to place the RapidComplete
                ' popup; CInt throws if the cookie is not numeric.
                g.ScreenWidth = CInt(Request.Cookies("ScreenWidth").Value)
            End If

            lblErrors.Visible = False
            ltlHeader.Text = g.Sys.BannerHTML
            MainMenu.Text = DPSMainMenu(g.Sys, True, "#DBEAF5", "#000080")

            lblTitle.Text = "Activity Summary for " & g.Sys.objSecurity.FirstName & " " & g.Sys.objSecurity.LastName

            If Not IsNothing(Request.Cookies("Message")) Then
                ' Setting Expires to the current time and clearing the value makes the browser
                ' drop the Message cookie.
                Response.Cookies("Message").Expires = Now()
                Response.Cookies("Message").Value = Nothing
            End If

            ' Column 1 is shown only to users with ValroRix. Column 11 is always hidden.
            dgWAMActivities.Columns(1).Visible = g.Sys.objSecurity.ValroRix
            dgWAMActivities.Columns(11).Visible = False 'PrivateContact
            ' PrivateContact is reset on every load, whether or not the request is a postback.
            g.PrivateContact = False 'From PostBack

            If Not (Page.IsPostBack) Then
                ' On a first request, the session is pruned only when it holds more items than g
                ' has properties.
                If Session.Count > g.GetProperties.Count Then
                    CleanUpSession()
                End If
                ' When both window flags are Nothing, no saved options exist, so defaults are
                ' seeded: 7 future days, past and pending-only on, 20 rows per page, empty search
                ' fields, no assigned-to selection (-1), ascending StartDateTime sort, and the
                ' first page.
                If (g.NewCalendarWindow Is Nothing And g.NewActivityWindow Is Nothing) Then
                    g.FutureDays = 7
                    g.IncludePast = True
                    g.NewActivityWindow = "N"
                    g.NewCalendarWindow = "N"
                    g.PageSize = 20
                    g.PendingOnly = True

                    g.ddlSrchAssignedTo = ""
                    g.ddlSrchCompleted = ""
                    g.txtbSrchActivity = ""
                    g.txtbSrchActivityType = ""
                    g.txtbSrchStart = ""
                    g.txtbSrchDesc = ""
                    g.txtbSrchDuration = ""
                    g.txtbSrchContact = ""
                    g.txtbSrchAssoc = ""
                    g.txtbSrchProjectCode = ""
                    g.UserList = -1

                    g.SortClause = " StartDateTime ASC"
                    g.CurrentPage = 0
                Else
                    ' With saved options, the controls are refilled from g when either window flag
                    ' is "N"; when both are "Y", the controls keep their markup values.
                    If (g.NewCalendarWindow = "N" Or g.NewActivityWindow = "N") Then
                        BindValues(g.NewActivityWindow, g.PendingOnly, g.IncludePast, g.FutureDays.ToString, g.PageSize.ToString, g.NewCalendarWindow)
                    End If
                End If
                ' Built from the controls, which on the default path still hold their markup
                ' values because BindValues was not called. CInt throws if txtbDays is not
                ' numeric.
                g.WhereClause = FormatWhereClause(CInt(txtbDays.Text), cbPending.Checked, cbPast.Checked)
                'where clause was set at the beginning of page_load
                g.WhereClause = g.WhereClause & FormatSearchCriteria
                LoadData(g.SortClause, g.WhereClause)
            Else
                ' On a postback, the data is reloaded here only when a window flag is "Y"; in all
                ' other cases, reloading is left to the handler that raised the postback.
                If (g.NewCalendarWindow = "Y" Or g.NewActivityWindow = "Y") Then
                    LoadData(g.SortClause, g.WhereClause)
                End If
            End If

            'Disable New and Calendar buttons for users without access rights to Time and Expense
            If Not g.Sys.objSecurity.ValidUser(210, False) Then
                ' These are the New and Calendar items of the first toolbar group. The grid is
                ' disabled as well, so users without the right cannot sort, search or complete
                ' rows.
                ToolbarTop.Items(0).Items(1).Enabled = False
                ToolbarTop.Items(0).Items(2).Enabled = False
                dgWAMActivities.Enabled = False
            End If

            ' This runs last because the generated script reads cbCalNewWindow.Checked and
            ' GetURL's access check, both of which depend on the state set above.
            BuildToolbarEvents()

        End If
    End Sub

    ''' <summary>
    ''' Emits a client function, onToolbarButtonClick, that reads the tag of the clicked item from
    ''' the toolbar's client object (__objToolbars_ plus the toolbar's ClientID) and runs the
    ''' matching window.open statement. Each btn..._ServerClick call returns that statement as text
    ''' and does not handle a click itself. Registration under the key "onToolbarEvents" puts the
    ''' block on the page once.
    ''' </summary>
    Private Sub BuildToolbarEvents()
        Dim strScript As String = ""

        strScript &= " <script language='javascript'>  function onToolbarButtonClick(id) {"
        strScript &= " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"

        strScript &= "if(tag == 'NEWACT')" & btnNewActivity_ServerClick()
        strScript &= "if(tag == 'CALENDAR')" & btnCalendar_ServerClick()
        strScript &= "if(tag == 'EMAIL')" & btnEmail_ServerClick()
        strScript &= "if(tag == 'TIMESHEET')" & btnTimesheet_ServerClick()

        strScript &= "} </script>"

        ClientScript.RegisterClientScriptBlock(Page.GetType(), "onToolbarEvents", strScript)

    End Sub

    ''' <summary>
    ''' Copies the stored options into the controls; the ByRef arguments are only read. A window
    ''' flag of "Y" checks its box, and any other value, including Nothing, clears it.
    ''' </summary>
    Private Sub BindValues(ByRef strNewDetailWindow As String, ByRef blnPendingOnly As Boolean, _
                            ByRef blnIncludePast As Boolean, ByRef strFutureDays As String, _
                            ByRef strPageSize As String, ByRef strNewCalWindow As String)
        If strNewDetailWindow = "Y" Then
            cbNewWindow.Checked = True
        Else
            cbNewWindow.Checked = False
            ' Clearing the new-window option also writes False to the NoMenu cookie.
            Response.Cookies("NoMenu").Value = False
        End If

        If strNewCalWindow = "Y" Then
            cbCalNewWindow.Checked = True
        Else
            cbCalNewWindow.Checked = False
        End If

        cbPending.Checked = blnPendingOnly
        cbPast.Checked = blnIncludePast
        txtbDays.Text = strFutureDays
        txtbPageSize.Text = strPageSize
    End Sub

    ''' <summary>
    ''' CalculatePaging must run before DataBind so that the grid's PageSize and CurrentPageIndex
    ''' are set when binding; the page label reads PageCount only after binding.
    ''' </summary>
    Private Sub LoadData(ByRef strSortClause As String, ByRef strWhereClause As String)
        Dim ds As New DataSet
        Dim iRecordCount As Integer = 0

        ds = g.LoadData(strWhereClause, strSortClause, False)
        iRecordCount = ds.Tables(0).Rows.Count
        CalculatePaging(iRecordCount)

        dgWAMActivities.DataSource = ds
        dgWAMActivities.DataBind()

        ' Example: with CurrentPageIndex 1 and 3 pages, the label reads "Page 2 of 3".
        lblPage.Text = "Page&nbsp;" & (dgWAMActivities.CurrentPageIndex + 1) & "&nbsp;of" & _
            "&nbsp;" & dgWAMActivities.PageCount

    End Sub

    ''' <summary>
    ''' On a postback, the grid's current index becomes the requested page. iPageCount stays 0
    ''' unless there are more records than fit on one page, so, for example, 15 records with a page
    ''' size of 20 hide the pager, and the check below resets the page to 0.
    ''' </summary>
    Private Sub CalculatePaging(ByVal RecordCount As String)
        Dim iPageCount As Integer = 0
        Dim PageSize As Integer

        If Me.Page.IsPostBack Then
            g.CurrentPage = dgWAMActivities.CurrentPageIndex
        End If

        If CDbl(RecordCount) > 0 Then
            lblCount.Text = RecordCount & " Activities Found:"
            lblSelect.Visible = True
            lblPage.Visible = True

            ' CInt throws if the page-size box is not numeric.
            PageSize = CInt(txtbPageSize.Text)
            dgWAMActivities.PageSize = PageSize

            If PageSize < CDbl(RecordCount) Then
                dgPager.Visible = True
                iPageCount = g.GetPageCount(CDec(RecordCount), PageSize)
            Else
                dgPager.Visible = False
            End If

            ' Returns to the first page when the stored page lies beyond the new page count, for
            ' example after a filter shrinks the result.
            If g.CurrentPage >= iPageCount Then
                g.CurrentPage = 0
                dgWAMActivities.CurrentPageIndex = 0
            Else
                dgWAMActivities.CurrentPageIndex = g.CurrentPage
            End If
            dgWAMActivities.Visible = True

        Else ' no records found
            ' In the empty case, the labels and pager are hidden but the grid's own visibility is
            ' left as it was.
            lblCount.Text = "<font color=red><b>No activities meet this search criteria.</b></font>"
            lblSelect.Visible = False
            lblPage.Visible = False
            dgPager.Visible = False

            g.CurrentPage = 0
        End If
    End Sub

    Public Function GetValue(ByVal SrchField As String) As String
        ' Returns Nothing when the session has no item under that key.
        Dim strvalue As String = CType(Session.Item(SrchField), String)
        Return strvalue
    End Function

    ''' <summary>
    ''' Every sort click flips g.Order, whatever the column, so clicking a different column after a
    ''' descending sort gives ascending. Example: "Description" after "ASC" becomes " Description
    ''' DESC", and the Description rule then turns it into " Priority DESC,  Description DESC".
    ''' </summary>
    Private Sub dgWAMActivities_SortEventHandler(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs) Handles dgWAMActivities.SortCommand
        Me.Page.Validate()
        If IsValid Then
            Dim strSortExpression, strOrder, strWhereClause As String

            strWhereClause = g.WhereClause

            strOrder = ""
            If g.Order = "DESC" Then
                g.Order = "ASC"
                strOrder = " ASC"
            Else
                g.Order = "DESC"
                strOrder = " DESC"
            End If

            strSortExpression = " " & e.SortExpression & strOrder
            ' InStr returns a position, and any non-zero position counts as True. The checks run
            ' on the expression as built so far, so later rules see text that earlier rules added.
            If InStr(strSortExpression, "DisplayName") Then
                strSortExpression += ", StartDateTime ASC"
            End If
            If InStr(strSortExpression, "ActivityType") Then
                strSortExpression += ", StartDateTime ASC"
            End If
            If InStr(strSortExpression, "Description") Then
                strSortExpression = " Priority" & strOrder & ", " & strSortExpression
            End If
            If InStr(strSortExpression, "Completed") Then
                strSortExpression = strSortExpression & ", ActivityID" & strOrder
            End If
            If InStr(strSortExpression, "AssignedTo") Then
                ' The AssignedTo and ProjectCode rules replace the whole expression with a
                ' table-qualified column; ProjectCode sorts on CategoryCode.
                strSortExpression = " Results_Activities.AssignedTo" & strOrder & ", StartDateTime ASC"
            End If
            If InStr(strSortExpression, "ProjectCode") Then
                strSortExpression = " Results_Activities.CategoryCode" & strOrder & ", StartDateTime ASC"
            End If

            ' Stored so that later reloads (option changes and BindDataGrid) keep this order; the
            ' where clause is reused unchanged.
            g.SortClause = strSortExpression

            LoadData(strSortExpression, strWhereClause)
        End If
    End Sub

    Private Function FormatWhereClause(ByVal Days As Integer, ByVal Completed As Boolean, _
            ByVal Past As Boolean) As String
        ' Passes the current txtbDays, cbPending and cbPast values to g.FormatWhereClause.
        Return g.FormatWhereClause(CInt(txtbDays.Text), cbPending.Checked, cbPast.Checked)
    End Function

    ''' <summary>
    ''' Handles two grid commands: Search, from the footer search row, and Complete, from the image
    ''' button on each row. Nothing happens unless page validation passes.
    ''' </summary>
    Sub SearchForRecord(ByVal sender As Object, ByVal e As DataGridCommandEventArgs) Handles dgWAMActivities.ItemCommand
        Me.Page.Validate()
        If IsValid Then
            If e.CommandName = "Search" Then
                Dim blnIsValid As Boolean
                Dim ddlAssigned As DropDownList
                Dim ddlCompleted As DropDownList
                Dim txtbActivity As TextBox
                Dim txtbActivitType As TextBox
                Dim txtbStart As TextBox
                Dim txtbDesc As TextBox
                Dim txtbContact As TextBox
                Dim txtbAssoc As TextBox
                Dim txtbProjectCode As TextBox
                Dim txtbDuration As TextBox
                Dim strWhereClause As String = ""
                Dim strSortClause As String

                ' FindControl searches the item that raised the command, so these lookups only
                ' succeed for the footer row that holds the search fields.
                ddlCompleted = CType(e.Item.FindControl("ddlSrchCompleted"), DropDownList)
                txtbActivity = CType(e.Item.FindControl("txtbSrchActivity"), TextBox)
                txtbActivitType = CType(e.Item.FindControl("txtbSrchActivityType"), TextBox)
                txtbStart = CType(e.Item.FindControl("txtbSrchStart"), TextBox)
                txtbDesc = CType(e.Item.FindControl("txtbSrchDesc"), TextBox)
                txtbContact = CType(e.Item.FindControl("txtbSrchContact"), TextBox)
                txtbAssoc = CType(e.Item.FindControl("txtbSrchAssoc"), TextBox)
                txtbProjectCode = CType(e.Item.FindControl("txtbSrchProjectCode"), TextBox)
                txtbDuration = CType(e.Item.FindControl("txtbSrchDuration"), TextBox)

                ddlAssigned = CType(e.Item.FindControl("ddlSrchAssignedTo"), DropDownList)

                ' The selected index is kept so that GetSelectedIndex and GetSelectedUserIndex can
                ' restore the assigned-to choice when the list is bound again.
                g.UserList = ddlAssigned.SelectedIndex

                ' Only this call receives the typed values, and FormatSearchCriteria reads its
                ' criteria from g's fields, not from these controls. The reload happens only when
                ' the call returns True.
                blnIsValid = g.SearchForRecord(ddlAssigned.SelectedItem.Text.Trim, _
                    ddlCompleted.SelectedValue, txtbActivity.Text.Trim, txtbActivitType.Text.Trim, _
                    txtbStart.Text.Trim, txtbDuration.Text.Trim, _
                    txtbDesc.Text.Trim, txtbContact.Text.Trim, txtbAssoc.Text.Trim, _
                    txtbProjectCode.Text.Trim)

                If blnIsValid Then
                    strWhereClause = strWhereClause & FormatSearchCriteria()
                    strWhereClause = strWhereClause & g.FormatWhereClause(CInt(txtbDays.Text), cbPending.Checked, cbPast.Checked)
                    g.WhereClause = strWhereClause

                    ' An empty stored sort falls back to ascending StartDateTime.
                    strSortClause = IIf(Not g.SortClause = "", g.SortClause, "StartDateTime ASC")

                    LoadData(strSortClause, strWhereClause)
                End If
            ElseIf e.CommandName = "Complete" Then
                Dim arrSplit() As String
                Dim idActivityID As String
                Dim idActivityRecurID As String
                Dim strComplete As String
                Dim strBillable As String
                Dim strScript As String
                Dim strURL As String
                Dim iWidth As Integer

                ' The argument is read as "recurID,billable,completed"; fewer than three parts
                ' throws. Example: ",Y,N" gives RecurID "0", Billable "Y" and Completed "Y",
                ' because the current completed flag is inverted to request the opposite state.
                arrSplit = Split(CType(e.CommandArgument, String), ",")
                idActivityRecurID = IIf(arrSplit(0).Trim.Length = 0, "0", arrSplit(0).Trim)
                strBillable = arrSplit(1).Trim
                strComplete = IIf(arrSplit(2).Trim = "Y", "N", "Y")

                Dim itmCell As DataBoundLiteralControl
                ' The ActivityID comes from the literal in cell 3 of the row, so this depends on
                ' the grid's column order.
                itmCell = CType(e.Item.Cells(3).Controls(0), DataBoundLiteralControl)
                idActivityID = Utility.NC(itmCell.Text)

                strURL = "RapidComplete.aspx?RecurID=" & idActivityRecurID & _
                        "&Billable=" & strBillable & "&ActivityID=" & idActivityID & _
                        "&Completed=" & strComplete & "&UserString=" & Sys.objSecurity.UserString

                ' Without a stored width, 800 is used. The popup's top is width/4 and its left is
                ' width/2.5, so 800 gives 200 and 320, and 1280 gives 320 and 512.
                iWidth = CInt(Utility.NC(g.ScreenWidth))
                If iWidth = 0 Then iWidth = 800
                strScript = "<script>window.open('" & strURL & "', '', '" & _
                            "width=400,height=175,top=" & (iWidth / 4).ToString & ",left=" & _
                            (iWidth / 2.5).ToString & ",scrollbars');</script>"

                ' The registered script opens the RapidComplete popup when the page is rendered.
                ClientScript.RegisterClientScriptBlock(Page.GetType(), "OpenRapidComplete", strScript)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Without right 210, a javascript alert URL is returned in place of a page link. Otherwise the
    ''' URL starts from SWServerName, adds the calendar, new-activity or activity-detail target
    ''' (detail filters on fldval), and appends the default tab and UserString. It also sets
    ''' HideSearch in the parent's session.
    ''' </summary>
    Public Function GetURL(ByRef fldval As String, Optional ByRef UrlType As String = "") As String
        Dim strURL As String
        strURL = g.Sys.SWServerName

        If Not g.Sys.objSecurity.ValidUser(210, False) Then
            strURL = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
        Else
            Select Case UrlType
                Case "Calendar"
                    strURL = strURL & "Calendar.aspx?TableNumber=57"
                Case "NewActivity"
                    strURL = strURL & g.Sys.WebForm & "?TableNumber=57&Activity=NEW&FormOnly=Y"
                Case Else
                    strURL = strURL & g.Sys.WebForm & "?TableNumber=57&HideSearch=Y" & _
                             "&WhereClause=Results_Activities.ActivityID=" & fldval & _
                             "&FormOnly=Y&PrivateContact=" & g.IsContactPrivate(fldval)
                    ' When completed is the configured default, SEARCH4=N is added so the
                    ' activities tab opens on pending items.
                    If g.Sys.Value("CFG_DEFAULT2COMPLETED") = "Y" Then
                        strURL = strURL & "&SEARCH4=N" 'Show pending activities on Activities Tab in activities form
                    End If
            End Select

            ' The tab parameter is added only when the configured value is greater than 0.
            If NC(Sys.Value("CFG_DEFAULTACTIVITYTAB")) > 0 Then
                strURL = strURL & "&UDFTab=" & Sys.Value("CFG_DEFAULTACTIVITYTAB")
            End If
            strURL = strURL & "&UserString=" & g.Sys.objSecurity.UserString
            g.Sys.WebParent.Session.Item("HideSearch") = "Y"
        End If

        Return strURL
    End Function

    ''' <summary>
    ''' Any change to one of the six option controls copies all six into g. The search criteria come
    ''' first in the rebuilt clause, with the date and status filter after them, and the data is
    ''' reloaded with the stored or default sort.
    ''' </summary>
    Private Sub ValuesChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPending.CheckedChanged, cbPast.CheckedChanged, txtbDays.TextChanged, cbNewWindow.CheckedChanged, txtbPageSize.TextChanged, cbCalNewWindow.CheckedChanged
        Me.Page.Validate()
        If Me.Page.IsValid Then
            g.PendingOnly = cbPending.Checked
            g.NewActivityWindow = IIf(cbNewWindow.Checked, "Y", "N")
            ' The NoMenu cookie follows the new-window checkbox.
            Response.Cookies("NoMenu").Value = cbNewWindow.Checked
            g.IncludePast = cbPast.Checked
            g.FutureDays = CInt(txtbDays.Text)
            g.PageSize = CInt(txtbPageSize.Text)
            g.NewCalendarWindow = IIf(cbCalNewWindow.Checked, "Y", "N")

            Dim strWhereClause As String = ""
            strWhereClause = FormatSearchCriteria()
            strWhereClause = strWhereClause & FormatWhereClause(CInt(txtbDays.Text), cbPending.Checked, cbPast.Checked)

            g.WhereClause = strWhereClause
            Dim strSortClause As String
            strSortClause = IIf(g.SortClause = "", " StartDate ASC", g.SortClause)

            LoadData(strSortClause, strWhereClause)
        End If
    End Sub

    ''' <summary>
    ''' Builds SQL fragments from g's search fields, each ending in "AND", so the caller must follow
    ''' the result with another condition. Quotes inside text values are doubled, and LIKE values
    ''' are wrapped in %. An assigned-to filter is always added: the chosen user with braces
    ''' stripped, or the current user when none is chosen.
    ''' </summary>
    Private Function FormatSearchCriteria() As String
        Dim strTempWhere As String = ""
        Dim strComplete As String = ""
        Dim strActvityID As String = ""
        Dim strActvityType As String = ""
        Dim strAssigned As String = ""
        Dim strDesc As String = ""
        Dim strContact As String = ""
        Dim strDate As String = ""
        Dim strDurationMinutes As String = ""
        Dim strAssoc As String = ""
        Dim strProjectCode As String = ""
        Dim dtmDay As Date
        Dim dtmNextDay As Date
        Dim strDayTomorrow As String = ""
        Dim strDayAfterTomorrow As String = ""

        If Not g.ddlSrchCompleted = "" Then
            strComplete = g.ddlSrchCompleted
            strComplete = "'" & strComplete.Replace("'", "''") & "'"
            strTempWhere = strTempWhere & "  Completed=" & strComplete & " AND"
        End If

        If Not g.txtbSrchActivity = "" Then
            ' Val reads the leading number, so "12abc" gives 12 and non-numeric text gives 0.
            ' Invariant formatting keeps a dot as the decimal separator in the SQL.
            strActvityID = Val(g.txtbSrchActivity).ToString(System.Globalization.CultureInfo.InvariantCulture)
            strTempWhere = strTempWhere & "  ActivityID=" & strActvityID & " AND"
        End If

        If Not g.txtbSrchActivityType = "" Then
            strActvityType = g.txtbSrchActivityType
            strActvityType = "'%" & strActvityType.Replace("'", "''") & "%'"
            strTempWhere = strTempWhere & "  Results_Activities.ActivityType LIKE (" & strActvityType & ") AND"
        End If

        If Not g.ddlSrchAssignedTo = "" Then
            strAssigned = g.ddlSrchAssignedTo
            strTempWhere = strTempWhere & GetAssignedTo(strAssigned.Replace("{", "").Replace("}", ""))
        Else
            strTempWhere = strTempWhere & GetAssignedTo(g.Sys.objSecurity.UserID)
        End If

        If Not g.txtbSrchStart = "" Then
            ' The text converts implicitly to a Date and throws if it is not a date. A typed day D
            ' matches StartDateTime from D at 00:00 up to, but not including, D plus one day.
            dtmDay = g.txtbSrchStart
            dtmNextDay = dtmDay.AddDays(1)
            strDayTomorrow = SQLDate(g.Sys.DBType, dtmDay, Nothing)
            strDayAfterTomorrow = SQLDate(g.Sys.DBType, dtmNextDay, Nothing)
            strTempWhere = strTempWhere & "  (StartDateTime >= " & strDayTomorrow & " AND StartDateTime < " & strDayAfterTomorrow & ") AND"
        End If

        If Not g.txtbSrchDuration = "" Then
            strDurationMinutes = g.txtbSrchDuration
            ' The value passed through Utility.DC is multiplied by 60 before it is compared with
            ' DurationTotal.
            strDurationMinutes = (Utility.DC(strDurationMinutes) * 60).ToString
            strTempWhere = strTempWhere & "  Results_Activities.DurationTotal = " & strDurationMinutes & " AND"
        End If

        If Not g.txtbSrchDesc = "" Then
            ' Any description containing "recur", in any case, switches to the recurring-activity
            ' filter in place of a text match.
            If InStr(g.txtbSrchDesc.ToUpper, "RECUR") > 0 Then
                strTempWhere = strTempWhere & " Results_Activities.RecurrenceID > 0 AND "
            Else
                strDesc = g.txtbSrchDesc
                strDesc = "'%" & strDesc.Replace("'", "''") & "%'"
                strTempWhere = strTempWhere & "  Results_Activities.Description LIKE (" & strDesc & ") AND"
            End If
        End If

        If Not g.txtbSrchContact = "" Then
            strContact = g.txtbSrchContact
            strContact = "'%" & strContact.Replace("'", "''") & "%'"
            strTempWhere = strTempWhere & "  Results_Contacts.DisplayName LIKE (" & strContact & ") AND"
        End If

        If Not g.txtbSrchAssoc = "" Then
            strAssoc = g.txtbSrchAssoc
            strAssoc = "'%" & strAssoc.Replace("'", "''") & "%'"
            strTempWhere = strTempWhere & "  Results_ContactAssociates.DisplayName LIKE (" & strAssoc & ") AND"
        End If

        If Not g.txtbSrchProjectCode = "" Then
            strProjectCode = g.txtbSrchProjectCode
            strProjectCode = "'%" & strProjectCode.Replace("'", "''") & "%'"
            strTempWhere = strTempWhere & "  Results_Activities.CategoryCode LIKE (" & strProjectCode & ") AND"
        End If

        Return strTempWhere
    End Function

    ''' <summary>
    ''' Reloads using the where and sort clauses stored on g, without rebuilding either one.
    ''' </summary>
    Public Sub BindDataGrid()
        Dim strWhereClause, strSortClause As String

        strWhereClause = g.WhereClause
        strSortClause = g.SortClause

        LoadData(strSortClause, strWhereClause)
    End Sub

    Public Function GetUserList() As DataSet
        ' Passes True through to g.GetUserList.
        Return g.GetUserList(True)
    End Function

    Public Function GetSelectedIndex() As Integer
        ' Returns the assigned-to index saved by SearchForRecord, or -1 from the defaults.
        Return g.UserList
    End Function

    Private Function GetAssignedTo(Optional ByVal AssignedTo As String = "") As String
        Return g.GetAssignedTo(AssignedTo)
    End Function

    ''' <summary>
    ''' Walks the session keys from last to first so that removing a key does not shift the keys
    ''' still to be visited. A key is removed unless it matches one of g.GetProperties' names, which
    ''' are compared 1-based, as in a VB Collection. The NoMenu cookie is then cleared.
    ''' </summary>
    Private Sub CleanUpSession()
        Dim iCtr As Integer = 1
        Dim blnFound As Boolean = False
        Dim colProperties As Collection
        Dim iMax As Integer
        Dim iSessCount As Integer
        Dim j As Integer = 0

        colProperties = g.GetProperties
        iMax = colProperties.Count
        iSessCount = Session.Count

        For j = Session.Count - 1 To 0 Step -1
            blnFound = False
            For iCtr = 1 To iMax
                If colProperties.Item(iCtr) = Session.Keys(j) Then
                    blnFound = True
                    Exit For
                End If
            Next
            If Not blnFound Then
                Session.Remove(Session.Keys(j))
            End If
        Next

        Sys.WebParent.Response.Cookies("NoMenu").Value = Nothing
    End Sub

    Private Function btnEmail_ServerClick() As String
        ' Returns a script statement, not a handler; the e-mail list opens in the parent frame.
        Return "     window.open('" & g.Sys.SWServerName & "EmailList.aspx?UserString=" & _
            g.Sys.objSecurity.UserString & "','_parent');"
    End Function

    Private Function btnTimesheet_ServerClick() As String
        ' Same pattern for the timesheet page, which also opens in the parent frame.
        Return "     window.open('" & g.Sys.SWServerName & "Timesheet.aspx?UserString=" & _
            g.Sys.objSecurity.UserString & "','_parent');"
    End Function

    Private Function btnCalendar_ServerClick() As String
        ' With the calendar new-window option set, the URL opens in a window named "OpenCalendar";
        ' otherwise it opens in the parent frame.
        Dim strScript As String = GetURL("", "Calendar")
        If cbCalNewWindow.Checked = True Then
            strScript = "      window.open(""" & strScript & """, ""OpenCalendar"");"
        Else
            strScript = "      window.open('" & strScript & "','_parent');"
        End If
        Return strScript
    End Function

    Private Function btnNewActivity_ServerClick() As String
        ' The new-activity form always opens in a separate 800 by 575 window named "AddActivity".
        Dim strScript As String = GetURL("", "NewActivity")
        strScript = "     window.open('" & strScript & "', 'AddActivity'," & Chr(34) & _
            "width=800,height=575,scrollbars,resizable" & _
            ",top=10,left=50" & Chr(34) & ");"
        Return strScript
    End Function

    Protected Function GetSelectedUserIndex() As String
        Return g.UserList
    End Function

    Protected Function IsCompleted(ByVal Completed As String) As String
        ' A trimmed "Y", in any case, shows the check image; ItemDataBound later reads this image
        ' URL to word its confirm prompt.
        Return IIf(Completed.ToUpper.Trim = "Y", "images/check.gif", "images/blank.gif")
    End Function

    Protected Function GetSelectedCompletedIndex() As String
        ' Maps the stored completed filter to a dropdown index: "Y" gives 1, "N" gives 2, and
        ' anything else gives 0.
        Dim intReturnValue As Integer = 0

        If g.ddlSrchCompleted = "Y" Then
            Return 1
        ElseIf g.ddlSrchCompleted = "N" Then
            intReturnValue = 2
        End If

        Return intReturnValue

    End Function

    ''' <summary>
    ''' Only data rows get the prompt. A button showing the check image belongs to a completed row,
    ''' so the prompt offers Pending; otherwise it offers Complete. A false return from confirm
    ''' cancels the click.
    ''' </summary>
    Private Sub dgWAMActivities_ItemDataBound(ByVal sender As Object, ByVal e As DataGridItemEventArgs)
        Dim itmDataGridButton As DataGridItem
        Dim i As Integer

        If (e.Item.ItemType <> ListItemType.Item And e.Item.ItemType <> ListItemType.AlternatingItem) Then
            i = 0
            Exit Sub
        Else
            i = 1
        End If

        itmDataGridButton = e.Item
        Dim btnComplete As ImageButton = CType(itmDataGridButton.Cells(2).Controls(1), ImageButton)
        Dim strCheckFor As String = IIf(btnComplete.ImageUrl.IndexOf("check") >= 0, "Y", "N")

        btnComplete.Attributes.Add("OnClick", "return confirm('Are you sure you want to change the status of this activity to " & IIf(strCheckFor = "Y", "Pending", "Complete") & " ?');")

    End Sub

    ''' <summary>
    ''' In the footer, computes the client ID of the search button from the number of rows. With no
    ''' data source the count is 4; otherwise it is the item count, capped at the page size, plus 3.
    ''' Example: 20 items with a page size of 20 gives 23, so the ID becomes the last row's ID
    ''' prefix up to "ctl", followed by "23_bSearch".
    ''' </summary>
    Private Sub dgWAMActivities_ItemCreated(ByVal sender As Object, ByVal e As DataGridItemEventArgs) Handles dgWAMActivities.ItemCreated
        '1/18/13, changed to long value --> 1/21/14 rolled back
        If e.Item.ItemType = ListItemType.Footer Then
            Dim RowCounter As Integer
            If sender.datasource Is Nothing Then
                RowCounter = 4
            Else
                If sender.items.count > sender.pagesize Then
                    RowCounter = sender.pagesize + 3
                Else
                    RowCounter = sender.items.count + 3
                End If
            End If


            Dim RowPos As Integer = sender.Controls(0).Controls.Count - 1

            'set the index into the grid for the current row
            Dim curRow As String = sender.Controls(0).Controls(RowPos).ClientID

            ' The prefix runs up to and including the first "ctl" in the ClientID of the table's
            ' last child control.
            Dim Search As String = curRow.Substring(0, curRow.IndexOf("ctl") + 3) + RowCounter.ToString + "_bSearch"

            Dim ddlCompleted As DropDownList
            ddlCompleted = CType(e.Item.FindControl("ddlSrchCompleted"), DropDownList)
            ' Pressing Enter in a search field clicks the computed search button and returns
            ' false, which stops the key's default form submit. The same handler is attached to
            ' each search field below.
            ddlCompleted.Attributes.Add("onkeydown", _
               "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & Search & ".click();return false;}} else {return true}; ")

            ddlCompleted = CType(e.Item.FindControl("ddlSrchAssignedTo"), DropDownList)
            ddlCompleted.Attributes.Add("onkeydown", _
               "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & _
                    Search & ".click();return false;}} else {return true}; ")

            Dim txtbActivity As TextBox
            txtbActivity = CType(e.Item.FindControl("txtbSrchActivity"), TextBox)
            txtbActivity.Attributes.Add("onkeydown", _
               "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & _
                    Search & ".click();return false;}} else {return true}; ")

            Dim txtbActivitType As TextBox
            txtbActivitType = CType(e.Item.FindControl("txtbSrchActivityType"), TextBox)
            txtbActivitType.Attributes.Add("onkeydown", _
               "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & _
                   Search & ".click();return false;}} else {return true}; ")

            Dim txtbStart As TextBox
            txtbStart = CType(e.Item.FindControl("txtbSrchStart"), TextBox)
            txtbStart.Attributes.Add("onkeydown", _
               "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & _
                   Search & ".click();return false;}} else {return true}; ")

            Dim txtbDesc As TextBox
            txtbDesc = CType(e.Item.FindControl("txtbSrchDesc"), TextBox)
            txtbDesc.Attributes.Add("onkeydown", _
               "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & _
                   Search & ".click();return false;}} else {return true}; ")

            Dim txtbContact As TextBox
            txtbContact = CType(e.Item.FindControl("txtbSrchContact"), TextBox)
            txtbContact.Attributes.Add("onkeydown", _
               "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & _
                   Search & ".click();return false;}} else {return true}; ")

            Dim txtbAssoc As TextBox
            txtbAssoc = CType(e.Item.FindControl("txtbSrchAssoc"), TextBox)
            txtbAssoc.Attributes.Add("onkeydown", _
               "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & _
                   Search & ".click();return false;}} else {return true}; ")

            Dim txtbProjectCode As TextBox
            txtbProjectCode = CType(e.Item.FindControl("txtbSrchProjectCode"), TextBox)
            txtbProjectCode.Attributes.Add("onkeydown", _
                "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & _
                   Search & ".click();return false;}} else {return true}; ")

            Dim txtbDuration As TextBox
            txtbDuration = CType(e.Item.FindControl("txtbSrchDuration"), TextBox)
            txtbDuration.Attributes.Add("onkeydown", _
                "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & _
                    Search & ".click();return false;}} else {return true}; ")
        End If

    End Sub

End Class
