' Drives an activity summary grid whose filter, paging and window options are kept on a clsWAM
' helper object that is rebuilt on every request. Page_Load checks security, sets up the helper
' and either seeds default options or copies saved ones into the controls. It then builds a where
' clause and calls LoadData, which queries through the helper, sizes paging in CalculatePaging and
' binds dgWAMActivities. The sort, search/complete, option-change and clear-search handlers each
' store a where or sort clause on the helper and call LoadData again. GetURL, CustomMenusNew and
' GetLinkNew build the editor and menu URLs that the grid and menu use.
Imports System.Configuration
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports CommonSystem
Imports CommonDBFunctions

Partial Class WAMActivities
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Helper that holds sys, paging, sort, where and search state for this page; a new instance is
    ''' assigned on every Load, and CleanUpSession treats its property names as session keys.
    ''' </summary>
    Public objWAMActivities As clsWAM
    ''' <summary>
    ''' Filled by SetSys in Page_Load; every later method reads it through here or through
    ''' objWAMActivities.Sys, which points to the same object.
    ''' </summary>
    Private Sys As clsSystem

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Declared by the designer template; nothing in this class reads it.
    ''' </summary>
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Runs before Load; InitializeComponent is empty, so this adds no controls or handlers.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, including postbacks, so the helper, session counter and column
    ''' visibility are rebuilt each time before any control event handler runs.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' OrElse stops evaluation when SetSys fails, so Sys.objSecurity is only read once Sys has
        ' been set.
        If SetSys(Me, Sys) = False OrElse Sys.objSecurity Is Nothing Then
            ' A failed security setup sends the user to the security activity page, and none of
            ' the rest of Load runs.
            XRedirect("Results.aspx?activity=security", True)
        Else

            ' Licensing values and the banner are set on Sys before the helper takes Sys over at
            ' 45, so the helper sees them.
            SetLicensingValues(Sys)

            Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)

            ' Reads objSecurity.UserID, which is safe here only because the guard at 34 has
            ' already checked objSecurity.
            lblUser.Text = "Logged in user:  " & Sys.objSecurity.UserID

            ' A fresh helper per request, so any state that has to outlive the request must come
            ' back through the helper's own properties.
            objWAMActivities = New clsWAM
            objWAMActivities.Sys = Sys
            ' Sets the flag on the shared objCommonDB of Sys, so it also applies to any other code
            ' using this Sys during the request.
            objWAMActivities.Sys.objCommonDB.ContinuousConnection = False

            ' Without the cookie ScreenWidth stays unset, and the Complete handler then falls back
            ' to a width of 800 when it places the popup.
            If Not Request.Cookies("ScreenWidth") Is Nothing Then
                objWAMActivities.ScreenWidth = Request.Cookies("ScreenWidth").Value
            End If
            ' need a new counter object for each window.
            Session("Counter") = 0
            ' need a new request string object for each window.
            If Not Session("requestString") Is Nothing Then
                ' The old list is dropped and a new one is built below, so each load starts with a
                ' single entry.
                Session("requestString") = Nothing
            End If
            ' The sorted list starts with key 0 (the counter reset above) mapped to the server
            ' host plus this request's raw URL.
            Dim requestList As SortedList = New SortedList
            requestList.Add(Session("Counter"), SysSWServerHost + Sys.WebParent.request.rawURL)
            Session("requestString") = requestList

            ' GetURL sets the same WAM flag again whenever it builds a link.
            XSession("WAM") = "TRUE"
            lblErrors.Visible = False
            lblTitle.Text = "Activity Summary"
            ' Column 1 shows only for users with ValroRix.
            dgWAMActivities.Columns(1).Visible = objWAMActivities.Sys.objSecurity.ValroRix
            ' One specific customer code swaps which of two alternative columns, 10 or 11, is
            ' shown; every other customer sees column 10.
            If Sys.Customer = "ZALTEMEX" Then
                dgWAMActivities.Columns(10).Visible = False 'Pro excl
                dgWAMActivities.Columns(11).Visible = True 'Pro excl
            Else
                dgWAMActivities.Columns(10).Visible = True
                dgWAMActivities.Columns(11).Visible = False
            End If
            ' Column 12 is hidden on every request whatever the customer or user.
            dgWAMActivities.Columns(12).Visible = False 'Mark completed

            ' Cleared on every load before any URL is built for the grid rows.
            objWAMActivities.PrivateContact = False

            ' First (non-postback) load: restore options, build the where clause and bind the grid
            ' once here; postbacks rebind from the event handlers instead.
            If Not Page.IsPostBack Then
                ' CBPending is saved by the Complete handler; it is applied once to the checkbox
                ' and then blanked, so only the next fresh load uses it.
                If Len(Trim(CStr(XSession("CBPending")))) > 0 Then
                    cbPending.Checked = XSession("CBPending") = "Y"
                    XSession("CBPending") = ""
                End If
                ' Runs before the window flags are read below, so the default-or-restore choice
                ' sees session contents after this cleanup.
                CleanUpSession()

                ' Key changed from Results_WAM to WAM
                If objWAMActivities.NewCalendarWindow Is Nothing And objWAMActivities.NewActivityWindow Is Nothing Then
                    ' Both window flags unset counts as a first visit: show 7 days ahead including
                    ' past items, pending only, 20 rows a page, sorted by start time, on page 0,
                    ' with no search text.
                    objWAMActivities.FutureDays = 7
                    objWAMActivities.IncludePast = True
                    objWAMActivities.NewActivityWindow = "N"
                    objWAMActivities.NewCalendarWindow = "N"
                    objWAMActivities.PageSize = 20
                    objWAMActivities.PendingOnly = True
                    ' Clears the helper's search values before FormatSearchCriteria reads them at
                    ' 100, so a first visit filters only by assigned user and dates.
                    ClearSearch()
                    objWAMActivities.SortClause = " StartDateTime ASC"
                    objWAMActivities.CurrentPage = 0
                ElseIf objWAMActivities.NewCalendarWindow = "N" Or objWAMActivities.NewActivityWindow = "N" Then
                    BindValues(objWAMActivities.NewActivityWindow, objWAMActivities.PendingOnly, objWAMActivities.IncludePast, objWAMActivities.FutureDays.ToString, objWAMActivities.PageSize.ToString, objWAMActivities.NewCalendarWindow)
                End If

                ' CInt throws if txtbDays is blank or not numeric, so the days box must always
                ' hold a number on first load.
                objWAMActivities.WhereClause = FormatWhereClause(CInt(txtbDays.Text), cbPending.Checked, cbPast.Checked)
                ' Search fragments are appended after the date and pending clause here, while the
                ' event handlers put them before it.
                objWAMActivities.WhereClause += FormatSearchCriteria()
                ' Binds with the sort and where clauses just stored on the helper, which later
                ' handlers reuse through BindDataGrid and the Complete branch.
                LoadData(objWAMActivities.SortClause, objWAMActivities.WhereClause)

            Else
                ' this is postback 
                ' determine data refresh from a search or a date display window open/close
                If objWAMActivities.NewCalendarWindow = "Y" Or objWAMActivities.NewActivityWindow = "Y" Then



                    ' Postbacks only log which window flag is "Y"; the data itself is reloaded by
                    ' the control event handlers that run after Load.
                    If objWAMActivities.NewCalendarWindow = "Y" Then
                        ErrorLog.WriteText("WAMActivities.NewCalendarWindow = Y")
                    ElseIf objWAMActivities.NewActivityWindow = "Y" Then
                        ErrorLog.WriteText("WAMActivities.NewActivityWindow = Y")
                    Else
                        ErrorLog.WriteText("WAMActivities - Page_Load")
                    End If

                End If
            End If

            ' Without permission 210 the grid is disabled and the literal stays empty, so no New
            ' Activity button is rendered.
            If objWAMActivities.Sys.objSecurity.ValidUser(210, False) = False Then
                dgWAMActivities.Enabled = False
            Else
                ' The button's onclick is the window.open script built by
                ' btnNewActivity_ServerClick, which in turn uses GetURL's "NewActivity" branch.
                ltlNewActivity.Text = "<button type=""button"" onclick=" & btnNewActivity_ServerClick() & " class=""ValroRixText"">New&nbsp;Activity</button>"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Called from the first-visit defaults and from cmdClearSearch_Click, before
    ''' FormatSearchCriteria rebuilds the where clause from the now-empty values.
    ''' </summary>
    Private Sub ClearSearch()

        'this sub is for when the 'All Activities' button is clicked and the search is closed.
        'only concerned with clearing the search values that are in the grid.

        objWAMActivities.ddlSrchAssignedTo = ""
        ' Every search property is set to "" because FormatSearchCriteria adds a filter only for
        ' non-empty values.
        objWAMActivities.txtbSrchActivity = ""
        objWAMActivities.txtbSrchActivityType = ""
        objWAMActivities.txtbSrchStart = ""
        objWAMActivities.txtbSrchDesc = ""
        objWAMActivities.txtbSrchDuration = ""
        objWAMActivities.txtbSrchContact = ""
        objWAMActivities.txtbSrchAssoc = ""
        objWAMActivities.txtbSrchProjectCode = ""
        objWAMActivities.txtbSrchProjectName = ""
        ' -1 is what GetSelectedIndex and GetSelectedUserIndex return afterwards for the
        ' assigned-to dropdown.
        objWAMActivities.UserList = -1
        ' Before the grid has built its child controls there are no footer textboxes to clear, so
        ' only the helper values are reset.
        If dgWAMActivities.Controls.Count > 0 Then
            ' Despite its name this holds a row index: the grid's inner table is Controls(0), and
            ' the search textboxes are taken from its second-to-last row, e.g. index 21 when the
            ' table has 23 rows.
            Dim intPageSize As Integer = CType(dgWAMActivities.Controls(0).Controls.Count - 2, Integer)
            Dim txtSearch As TextBox
            ' FindControl returns Nothing if that row lacks the textbox, and setting Text would
            ' then throw, so the footer template must keep all of these IDs.
            txtSearch = CType(dgWAMActivities.Controls(0).Controls(intPageSize).FindControl("txtbSrchActivity"), TextBox)
            txtSearch.Text = ""
            txtSearch = CType(dgWAMActivities.Controls(0).Controls(intPageSize).FindControl("txtbSrchActivityType"), TextBox)
            txtSearch.Text = ""
            txtSearch = CType(dgWAMActivities.Controls(0).Controls(intPageSize).FindControl("txtbSrchStart"), TextBox)
            txtSearch.Text = ""
            txtSearch = CType(dgWAMActivities.Controls(0).Controls(intPageSize).FindControl("txtbSrchDesc"), TextBox)
            txtSearch.Text = ""
            txtSearch = CType(dgWAMActivities.Controls(0).Controls(intPageSize).FindControl("txtbSrchContact"), TextBox)
            txtSearch.Text = ""
            txtSearch = CType(dgWAMActivities.Controls(0).Controls(intPageSize).FindControl("txtbSrchAssoc"), TextBox)
            txtSearch.Text = ""
            txtSearch = CType(dgWAMActivities.Controls(0).Controls(intPageSize).FindControl("txtbSrchProjectCode"), TextBox)
            txtSearch.Text = ""
            txtSearch = CType(dgWAMActivities.Controls(0).Controls(intPageSize).FindControl("txtbSrchDuration"), TextBox)
            txtSearch.Text = ""
            txtSearch = CType(dgWAMActivities.Controls(0).Controls(intPageSize).FindControl("txtbSrchProjectName"), TextBox)
            txtSearch.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Copies saved helper options into the controls; the ByRef arguments are only read.
    ''' </summary>
    Private Sub BindValues(ByRef strNewDetailWindow As String, ByRef blnPendingOnly As Boolean, ByRef blnIncludePast As Boolean, ByRef strFutureDays As String, ByRef strPageSize As String, ByRef strNewCalWindow As String)

        If strNewDetailWindow = "Y" Then
            cbNewWindow.Checked = True
        Else
            cbNewWindow.Checked = False
            ' Clearing NoMenu here is the mirror of ValuesChanged, which sets it to "TRUE" when
            ' the new-window box is ticked.
            XSession("NoMenu") = ""
        End If

        If strNewCalWindow = "Y" Then
            cbCalNewWindow.Checked = True
        Else
            cbCalNewWindow.Checked = False
        End If

        ' These four controls are what FormatWhereClause and CalculatePaging read next, so they
        ' must be set before the where clause is built at 99.
        cbPending.Checked = blnPendingOnly
        cbPast.Checked = blnIncludePast
        txtbDays.Text = strFutureDays
        txtbPageSize.Text = strPageSize

    End Sub

    ''' <summary>
    ''' Every rebind goes through here: fetch with the given clauses, set paging, bind, then show
    ''' the page label.
    ''' </summary>
    Private Sub LoadData(ByRef strSortClause As String, ByRef strWhereClause As String)
        Dim dstData As New DataSet()
        Dim intRecordCount As Integer = 0

        ' The argument order is where then sort, the reverse of this method's own parameters.
        dstData = objWAMActivities.LoadData(strWhereClause, strSortClause, False)
        ' The first table of the returned DataSet must exist; its row count drives paging and the
        ' "found" label.
        intRecordCount = dstData.Tables(0).Rows.Count

        ' Paging is set before DataSource and DataBind because DataGrid rejects a CurrentPageIndex
        ' beyond its page count when it binds with paging on.
        Call CalculatePaging(intRecordCount)

        dgWAMActivities.DataSource = dstData
        dgWAMActivities.DataBind()
        ' CurrentPageIndex is zero-based, so index 0 of 3 shows "Page 1 of 3".
        lblPage.Text = "Page&nbsp;" & (dgWAMActivities.CurrentPageIndex + 1) & "&nbsp;of&nbsp;" & dgWAMActivities.PageCount

    End Sub

    ''' <summary>
    ''' The Integer count arrives as a String and is converted back with CDbl for each comparison.
    ''' </summary>
    Private Sub CalculatePaging(ByVal RecordCount As String)
        Dim PageCount As Int32 = 0

        ' On postback the grid's current index is copied into the helper first, so the range check
        ' below works on the page being shown.
        If Page.IsPostBack Then
            objWAMActivities.CurrentPage = dgWAMActivities.CurrentPageIndex
        End If

        If CDbl(RecordCount) > 0 Then
            ' Any positive count shows the count label and the page and select labels; the grid's
            ' page size comes from the page-size box.
            lblCount.Text = RecordCount & " Activities Found:"
            lblSelect.Visible = True
            lblPage.Visible = True

            Dim NewPageSize As Int32
            ' CInt throws on a blank or non-numeric page-size box.
            NewPageSize = CInt(txtbPageSize.Text)
            dgWAMActivities.PageSize = NewPageSize

            ' PageCount stays 0 when all rows fit on one page, e.g. 15 rows at 20 a page, which
            ' makes the check at 231 force page 0 and leaves the pager hidden.
            If NewPageSize < CDbl(RecordCount) Then
                dgPager.Visible = True
                PageCount = objWAMActivities.GetPageCount(CDec(RecordCount), CDec(NewPageSize))
            Else
                dgPager.Visible = False
            End If
            ' Any stored page at or past the page count falls back to the first page, e.g. page 4
            ' after a new filter leaves fewer pages.
            If objWAMActivities.CurrentPage >= PageCount Then
                objWAMActivities.CurrentPage = 0
                dgWAMActivities.CurrentPageIndex = 0
            Else
                dgWAMActivities.CurrentPageIndex = objWAMActivities.CurrentPage
            End If
        Else
            ' An empty result hides the page labels and pager and resets the stored page to 0, so
            ' the next non-empty search starts at the first page.
            lblCount.Text = "<font color=red><b>No activities meet this search criteria.</b></font>"
            lblSelect.Visible = False
            lblPage.Visible = False
            dgPager.Visible = False
            objWAMActivities.CurrentPage = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns the session value stored under the exact key given, with no prefix added.
    ''' </summary>
    Public Function GetValue(ByVal SrchField As String) As String
        Dim strFoo As String
        strFoo = XSession(SrchField)
        Return strFoo
    End Function

    ''' <summary>
    ''' Re-sorts using the stored where clause, so the current filters and search survive a column
    ''' click.
    ''' </summary>
    Private Sub dgWAMActivities_SortEventHandler(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles dgWAMActivities.SortCommand
        Dim sortClause As String
        Dim whereClause As String

        ' When the page validators fail nothing is re-sorted and the stored order is not toggled.
        Page.Validate()
        If Page.IsValid Then
            whereClause = objWAMActivities.WhereClause
            Dim strDirection As String = ""
            ' The direction toggles on every click whichever column is clicked, e.g. after a DESC
            ' sort on one column, clicking a different column sorts it ASC.
            If objWAMActivities.Order = "DESC" Then
                objWAMActivities.Order = "ASC"
                strDirection = " ASC"
            Else
                objWAMActivities.Order = "DESC"

                'Add a space only because there already is one in the sort clause
                strDirection = " DESC"
            End If
            'Construct a sort clause that uses the column name from the Sort Expression from the ItemData Command event.  It may be necessary to generate a dynamic sort clause that uses the column name.  The 'Sort Expression' within the ItemCreated Event only refers to the column name within the binding dataset.  This column name may not be the same column name in the database.
            sortClause = " " & e.SortExpression & strDirection
            ' InStr returns a position, so any non-zero match counts as True; e.g. expression
            ' "DisplayName" after an ASC sort becomes " DisplayName DESC, StartDateTime ASC".
            If InStr(sortClause, "DisplayName") Then
                sortClause = sortClause & ", StartDateTime ASC"
            End If
            If InStr(sortClause, "ActivityType") Then
                sortClause = sortClause & ", StartDateTime ASC"
            End If
            ' Description sorts are grouped by Priority first in the same direction, e.g. "
            ' Priority ASC,  Description ASC".
            If InStr(sortClause, "Description") Then
                sortClause = " Priority" & strDirection & ", " & sortClause
            End If
            ' ActivityID in the same direction breaks ties among activities with equal Completed
            ' values.
            If InStr(sortClause, "Completed") Then
                sortClause = sortClause & ", ActivityID" & strDirection
            End If
            ' The assigned-to, project-code and project-name cases replace the whole clause with a
            ' table-qualified column plus a start-time tie-break, dropping anything added above.
            If InStr(sortClause, "AssignedTo") Then
                sortClause = " Results_Activities.AssignedTo" & strDirection & ", StartDateTime ASC"
            End If
            If InStr(sortClause, "ProjectCode") Then
                sortClause = " Results_Activities.CategoryCode" & strDirection & ", StartDateTime ASC"
            End If
            If InStr(sortClause, "ProjectName") Then
                sortClause = " Results_Projects.ProjectName" & strDirection & ", StartDateTime ASC"
            End If
            'Save the new sort clause in the Session for use by other procedures and functions.
            objWAMActivities.SortClause = sortClause
            'Rebind the grid to the new sorted dataset stored in the Session object.
            Call LoadData(sortClause, whereClause)

        End If

    End Sub

    ''' <summary>
    ''' The three arguments are not read; the helper is given the days box, pending box and past box
    ''' directly.
    ''' </summary>
    Private Function FormatWhereClause(ByVal Days As Integer, ByVal Completed As Boolean, ByVal Past As Boolean) As String
        Dim strWhere As String

        strWhere = objWAMActivities.FormatWhereClause(CInt(txtbDays.Text), cbPending.Checked, cbPast.Checked)

        Return strWhere

    End Function

    ''' <summary>
    ''' Handles every ItemCommand of the grid: "Search" from the footer row, "Complete" from an
    ''' item's completion image; other commands do nothing.
    ''' </summary>
    Public Sub SearchForRecord(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgWAMActivities.ItemCommand

        Dim ddlSrchUser As DropDownList
        Dim txtSrchActivity, txtSrchActivityType, txtSrchStart, txtSrchDesc, txtSrchContact, txtSrchAssoc, txtSrchProjectCode, txtSrchProjectName, txtSrchDuration As TextBox
        Dim strWhere, sortClause As String
        Dim blnSearch As Boolean

        Page.Validate()
        If Page.IsValid Then
            ' The search controls are read from the row that raised the command, so this expects
            ' the footer item that holds them.
            If e.CommandName = "Search" Then
                strWhere = ""

                txtSrchActivity = CType(e.Item.FindControl("txtbSrchActivity"), TextBox)
                txtSrchActivityType = CType(e.Item.FindControl("txtbSrchActivityType"), TextBox)
                txtSrchStart = CType(e.Item.FindControl("txtbSrchStart"), TextBox)
                txtSrchDesc = CType(e.Item.FindControl("txtbSrchDesc"), TextBox)
                txtSrchContact = CType(e.Item.FindControl("txtbSrchContact"), TextBox)
                txtSrchAssoc = CType(e.Item.FindControl("txtbSrchAssoc"), TextBox)
                txtSrchProjectCode = CType(e.Item.FindControl("txtbSrchProjectCode"), TextBox)
                txtSrchProjectName = CType(e.Item.FindControl("txtbSrchProjectName"), TextBox)
                txtSrchDuration = CType(e.Item.FindControl("txtbSrchDuration"), TextBox)
                ddlSrchUser = CType(e.Item.FindControl("ddlSrchAssignedTo"), DropDownList)
                ' The dropdown's index is kept so GetSelectedIndex can reselect the same user when
                ' the grid rebuilds.
                objWAMActivities.UserList = ddlSrchUser.SelectedIndex

                ' The helper receives trimmed text; FormatSearchCriteria reads the helper's search
                ' properties, so the values reach the SQL only through what this call leaves on
                ' the helper.
                blnSearch = objWAMActivities.SearchForRecord(ddlSrchUser.SelectedItem.Text.Trim(), txtSrchActivity.Text.Trim(), txtSrchActivityType.Text.Trim(), _
                                                             txtSrchStart.Text.Trim(), txtSrchDuration.Text.Trim(), txtSrchDesc.Text.Trim(), txtSrchContact.Text.Trim(), _
                                                             txtSrchAssoc.Text.Trim(), txtSrchProjectCode.Text.Trim(), txtSrchProjectName.Text.Trim())

                ' A False result leaves the stored where clause and the grid unchanged.
                If blnSearch Then
                    ' key changed from Results_WAM to WAM
                    strWhere += FormatSearchCriteria()
                    ' Search fragments come first because each ends in "AND", and the date and
                    ' pending clause completes the expression.
                    strWhere += objWAMActivities.FormatWhereClause(CInt(Me.txtbDays.Text), Me.cbPending.Checked, Me.cbPast.Checked)
                    objWAMActivities.WhereClause = strWhere
                    ' An empty stored sort falls back to start time ascending.
                    sortClause = IIf(objWAMActivities.SortClause <> "", objWAMActivities.SortClause, "StartDateTime ASC")
                    LoadData(sortClause, strWhere)
                End If
            Else
                ' A Complete command flips the completion state of one activity, or refuses with
                ' an alert.
                If e.CommandName = "Complete" Then

                    'If the user determines in the CheckBox of the Activity Summary that an activity has been completed, we need to find out if the activity is actually a recurrence
                    'If it's a recurrence, we need to launch the Rapid Complete Screen to satisfy user input for the recurrence - complete, edit, reschedule.
                    'Send the user to the Rapid Complete screen with the Recurrence ID and Activity ID to be passed to the clsRecurrence class.
                    'If the activity is not a recurrence, we must display a message in the CheckBox, and update the record completed status.

                    XSession("CBPending") = IIf(cbPending.Checked, "Y", "N")

                    ' The command argument is "recurrenceID,billable,completed,activityType";
                    ' fewer than four comma-separated parts makes the array indexing below throw.
                    Dim ctlActivityID As DataBoundLiteralControl
                    Dim arrCmdArgs() As System.String = Split(CStr(e.CommandArgument), ",")
                    Dim lngRecurID, strActivityID, strBillable, strComplete, strActivityType As System.String
                    Dim strURL, strScript As String
                    Dim intScreenWidth As Integer

                    ' A blank recurrence ID becomes "0"; the completed flag is inverted, so "Y"
                    ' becomes "N" and anything else becomes "Y". E.g. "0,Y,N,0" gives recurrence
                    ' 0, billable Y, new completed Y, type 0.
                    lngRecurID = IIf(arrCmdArgs(0).Trim.Length = 0, "0", (arrCmdArgs(0).Trim))
                    strBillable = arrCmdArgs(1).Trim
                    strComplete = IIf(arrCmdArgs(2).Trim = "Y", "N", "Y")
                    strActivityType = Utility.NC(arrCmdArgs(3))
                    'Literal control containing the Results_Activities.ActivityID
                    ctlActivityID = e.Item.Cells(3).Controls(0)


                    ' The activity ID comes from the first control of cell 3, so that cell's
                    ' template must keep a single data-bound literal first.
                    strActivityID = Utility.NC(ctlActivityID.Text)

                    ' Apostrophes in the form parameters become &#39; so they cannot end a
                    ' single-quoted script string the URL is placed in.
                    strURL = "RapidComplete.aspx?RecurID=" & CStr(lngRecurID) & "&Billable=" & strBillable & "&ActivityID=" & strActivityID & "&Completed=" & strComplete & "&UserString=" & Sys.objSecurity.UserString & _
                        Replace(XFormsParameters(), "'", "&#39;")

                    ' A missing or zero screen width becomes 800 before any popup is placed from
                    ' it.
                    intScreenWidth = Utility.NC(objWAMActivities.ScreenWidth)
                    strScript = ""

                    ' At 800 the popup sits at top 200 and left 320, a quarter and 800/2.5 of the
                    ' width.
                    If intScreenWidth = 0 Then
                        intScreenWidth = 800
                    End If


                    ' do not attempt to edit a recurrence from the Activity Summary screen yet
                    If Utility.NC(lngRecurID) = 0 Then

                        ' Only activity type zero can be completed from here; any other type gets
                        ' the locked alert.
                        If CStr(strActivityType) = 0 Then

                            If Utility.NC(lngRecurID) > 0 Then

                                strScript = "<script>window.open('" & strURL & "', '', 'width=400,height=175,top=" & (intScreenWidth / 4).ToString & ",left=" & (intScreenWidth / 2.5).ToString & ",scrollbars');</script>"
                                ClientScript.RegisterClientScriptBlock(Page.GetType, "OpenRapidComplete", strScript)

                            Else


                                ' On success the grid reloads with the stored sort and where
                                ' clauses so the new state shows at once; failure leaves the grid
                                ' as it was.
                                If objWAMActivities.UpdateCompletedFlag(Sys, strActivityID, strComplete, "", 0D, "", strBillable, "N", 0D) Then
                                    LoadData(objWAMActivities.SortClause, objWAMActivities.WhereClause)
                                Else
                                    ' The "\n" pairs stay as backslash-n in the VB string and
                                    ' become line breaks inside the JavaScript alert.
                                    strScript = "Unable to change the Completed status of Activity ID " & strActivityID & ".\n\n"
                                    strScript &= "Verify the Activity details or have your system administrator \n"
                                    strScript &= "review the ValroRix error log in the Results/Temp folder on the web server."
                                    strScript = "<script>alert('" & strScript & "')</script>"
                                    ' Every script in this handler uses the same key, and
                                    ' ClientScript ignores a second block registered with the same
                                    ' type and key during one request.
                                    ClientScript.RegisterClientScriptBlock(Page.GetType, "OpenRapidComplete", strScript)
                                End If

                            End If
                        Else
                            ' Reached for any non-zero activity type.
                            strScript = "<script>alert('This activity record has been Locked!')</script>"
                            ClientScript.RegisterClientScriptBlock(Page.GetType, "OpenRapidComplete", strScript)
                        End If


                    Else
                        ' Any non-zero recurrence ID is refused here rather than sent to the rapid
                        ' complete screen.
                        strScript = "<script>alert('Unable to edit recurrence from the Activity Summary screen!')</script>"
                        ClientScript.RegisterClientScriptBlock(Page.GetType, "OpenRapidComplete", strScript)
                    End If

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the link for one grid row, a new activity or the calendar; without permission 210 the
    ''' result is a javascript alert instead of a URL.
    ''' </summary>
    Public Function GetURL(ByRef fldval As String, Optional ByRef UrlType As String = "") As String
        Dim sURL As String = objWAMActivities.Sys.SWServerName

        ' Set before the permission check, so it is set even when access is refused.
        XSession("WAM") = "TRUE"

        If objWAMActivities.Sys.objSecurity.ValidUser(210, False) = False Then
            sURL = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
        Else
            Select Case UrlType
                Case "Calendar"
                    sURL = sURL & "Calendar.aspx?TableNumber=57"

                Case "NewActivity"
                    ' The new-activity form opens in form-only mode with search hidden; the extra
                    ' flags are passed inside the xx_crypt-wrapped SWQUERY value.
                    sURL = sURL & objWAMActivities.Sys.WebForm & "?TableNumber=57" & "&HideSearch=Y" & "&SWQUERY=" & xx_crypt("&FormOnly=Y") & "&Activity=NEW"

                Case Else
                    ' Existing activities are opened by putting their ActivityID into an encrypted
                    ' where clause, and the helper adds whether the contact is private.
                    sURL = sURL & objWAMActivities.Sys.WebForm & "?TableNumber=57" & _
                    "&HideSearch=Y" & _
                    "&SWQUERY=" & xx_crypt("&WhereClause=Results_Activities.ActivityID=" & fldval & "&FormOnly=Y") & _
                    "&PrivateContact=" & objWAMActivities.IsContactPrivate(fldval)
                    ' When the completed-default config is "Y", the editor link also carries
                    ' SEARCH4=N.
                    If objWAMActivities.Sys("CFG_DEFAULT2COMPLETED") = "Y" Then
                        sURL = sURL & "&SEARCH4=N"
                    End If
            End Select

            ' Applies to every link type: a numeric default tab greater than zero is added as
            ' UDFTab.
            If NC(Sys("CFG_DEFAULTACTIVITYTAB")) > 0 Then
                sURL = sURL & "&UDFTab=" & Sys("CFG_DEFAULTACTIVITYTAB")
            End If

            ' UserString and the shared form parameters are added last, after any tab.
            sURL = sURL & "&UserString=" & objWAMActivities.Sys.objSecurity.UserString & XFormsParameters()


            ' Set on the parent's session so the editor opened from this link starts with its
            ' search hidden.
            objWAMActivities.Sys.WebParent.XSession("HideSearch") = "Y"

        End If

        Return sURL

    End Function

    ''' <summary>
    ''' Shared by all six option controls; if several changed in one postback it runs once for each,
    ''' rebuilding the same clauses each time.
    ''' </summary>
    Private Sub ValuesChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPast.CheckedChanged, cbPending.CheckedChanged, _
                                                                    cbCalNewWindow.CheckedChanged, txtbDays.TextChanged, cbNewWindow.CheckedChanged, txtbPageSize.TextChanged

        Dim strSortClause, strWhereClause As String

        Page.Validate()
        ' Invalid input leaves the saved options and the grid as they were.
        If Not Page.IsValid Then
            'Do Nothing
        Else
            ' The options are stored on the helper so the next fresh load restores them through
            ' BindValues.
            objWAMActivities.PendingOnly = cbPending.Checked
            objWAMActivities.NewActivityWindow = IIf(cbNewWindow.Checked, "Y", "N")
            ' NoMenu follows the new-window box; BindValues clears it again when the saved flag is
            ' not "Y".
            XSession("NoMenu") = IIf(cbNewWindow.Checked, "TRUE", "")
            objWAMActivities.IncludePast = cbPast.Checked
            ' CInt throws on a non-numeric days box, as does the implicit conversion of the
            ' page-size text on the next line.
            objWAMActivities.FutureDays = CInt(txtbDays.Text)
            objWAMActivities.PageSize = txtbPageSize.Text
            objWAMActivities.NewCalendarWindow = IIf(cbCalNewWindow.Checked, "Y", "N")

            strWhereClause = ""

            ' Search criteria come first and the date and pending clause closes the trailing
            ' "AND", the same order the search and clear handlers use.
            strWhereClause = FormatSearchCriteria()
            strWhereClause = strWhereClause & FormatWhereClause(CInt(txtbDays.Text), cbPending.Checked, cbPast.Checked)
            objWAMActivities.WhereClause = strWhereClause
            ' An empty stored sort falls back to a start-date sort.
            strSortClause = IIf(objWAMActivities.SortClause = "", " StartDate ASC", objWAMActivities.SortClause)
            Call LoadData(strSortClause, strWhereClause)
        End If

    End Sub

    ''' <summary>
    ''' Turns the helper's search properties into SQL fragments that each end in "AND", to be
    ''' followed by the date and pending clause.
    ''' </summary>
    Private Function FormatSearchCriteria() As String
        Dim strSrchActivity, strSrchActivityType, strSrchAssignedTo, strDateStart, strDateEnd, strSrchDesc, strSrchContact, strSrchAssoc, strSrchProjectCode, strSrchProjectName, strSrchDuration As String
        Dim strCriteria As String = ""

        strSrchActivity = ""
        strSrchActivityType = ""
        strSrchAssignedTo = ""
        strDateStart = ""
        strDateEnd = ""
        strSrchDesc = ""
        strSrchContact = ""
        strSrchAssoc = ""
        strSrchProjectCode = ""
        strSrchProjectName = ""
        strSrchDuration = ""

        If objWAMActivities.txtbSrchActivity <> "" Then
            ' Val keeps only the leading number, so "12abc" gives 12 and text with no leading
            ' digits gives 0, keeping this fragment numeric.
            strSrchActivity = CStr(Val(objWAMActivities.txtbSrchActivity))
            strCriteria &= "  ActivityID=" & strSrchActivity & " AND"
        End If
        If objWAMActivities.txtbSrchActivityType <> "" Then
            strSrchActivityType = objWAMActivities.txtbSrchActivityType
            ' Apostrophes are doubled and the value is wrapped in % wildcards, e.g. O'Brien
            ' becomes '%O''Brien%' for a contains match.
            strSrchActivityType = ("'%" & strSrchActivityType.Replace("'", "''") & "%'")
            strCriteria &= "  Results_Activities.ActivityType LIKE (" & strSrchActivityType & ") AND"
        End If
        '  All Activities Clicked is replacing the displayed search text with "" so we display all data.
        If objWAMActivities.ddlSrchAssignedTo <> "" Then
            strSrchAssignedTo = objWAMActivities.ddlSrchAssignedTo
            strCriteria &= GetAssignedTo(strSrchAssignedTo.Replace("{", "").Replace("}", ""))
        Else
            strCriteria &= GetAssignedTo(CStr(objWAMActivities.Sys.objSecurity.UserID))
        End If
        If objWAMActivities.txtbSrchStart <> "" Then
            ' The text converts implicitly to a DateTime, so text that is not a date throws here.
            Dim dtStart As DateTime = objWAMActivities.txtbSrchStart
            ' The range covers one whole day, from the given date up to but not including the
            ' next.
            Dim dtEnd As DateTime = dtStart.AddDays(1)
            strDateStart = SQLDate(objWAMActivities.Sys.DBType, dtStart, Nothing)
            strDateEnd = SQLDate(objWAMActivities.Sys.DBType, dtEnd, Nothing)
            strCriteria &= "  (StartDateTime >= " & strDateStart & " AND StartDateTime < " & strDateEnd & ") AND"
        End If
        If objWAMActivities.txtbSrchDuration <> "" Then
            strSrchDuration = objWAMActivities.txtbSrchDuration
            ' Entered duration is multiplied by 60 and matched exactly, e.g. "1.5" matches
            ' DurationTotal = 90.
            strSrchDuration = (DC(strSrchDuration) * 60).ToString
            strCriteria &= "  Results_Activities.DurationTotal = " & strSrchDuration & " AND"
        End If
        If objWAMActivities.txtbSrchDesc <> "" Then
            ' Any description containing "recur" in any case switches to a recurring-activity
            ' filter instead of a text match.
            If InStr(objWAMActivities.txtbSrchDesc.ToUpper, "RECUR") > 0 Then
                strCriteria &= " Results_Activities.RecurrenceID > 0 AND "
            Else
                strSrchDesc = objWAMActivities.txtbSrchDesc
                strSrchDesc = ("'%" & strSrchDesc.Replace("'", "''") & "%'")
                strCriteria &= "  Results_Activities.Description LIKE (" & strSrchDesc & ") AND"
            End If
        End If
        If objWAMActivities.txtbSrchContact <> "" Then
            strSrchContact = objWAMActivities.txtbSrchContact
            strSrchContact = ("'%" & strSrchContact.Replace("'", "''") & "%'")
            strCriteria &= "  Results_Contacts.DisplayName LIKE (" & strSrchContact & ") AND"
        End If
        If objWAMActivities.txtbSrchAssoc <> "" Then
            strSrchAssoc = objWAMActivities.txtbSrchAssoc
            strSrchAssoc = ("'%" & strSrchAssoc.Replace("'", "''") & "%'")
            strCriteria &= "  Results_ContactAssociates.DisplayName LIKE (" & strSrchAssoc & ") AND"
        End If
        If objWAMActivities.txtbSrchProjectCode <> "" Then
            strSrchProjectCode = objWAMActivities.txtbSrchProjectCode
            strSrchProjectCode = ("'%" & strSrchProjectCode.Replace("'", "''") & "%'")
            strCriteria &= "  Results_Activities.CategoryCode LIKE (" & strSrchProjectCode & ") AND"
        End If
        If objWAMActivities.txtbSrchProjectName <> "" Then
            strSrchProjectName = objWAMActivities.txtbSrchProjectName
            strSrchProjectName = ("'%" & strSrchProjectName.Replace("'", "''") & "%'")
            strCriteria &= "  Results_Projects.ProjectName LIKE (" & strSrchProjectName & ") AND"
        End If


        Return strCriteria


    End Function

    ''' <summary>
    ''' Rebinds with the clauses already stored on the helper, without rebuilding them from the
    ''' controls.
    ''' </summary>
    Public Sub BindDataGrid()

        Dim strWhere, strSortClause As String

        strWhere = objWAMActivities.WhereClause
        strSortClause = objWAMActivities.SortClause
        Call LoadData(strSortClause, strWhere)

    End Sub

    ''' <summary>
    ''' The True argument goes straight to the helper; the dropdown's contents come entirely from
    ''' it.
    ''' </summary>
    Public Function GetUserList() As DataSet

        Return objWAMActivities.GetUserList(True)

    End Function

    ''' <summary>
    ''' Returns -1 after ClearSearch; otherwise the index saved by the search handler.
    ''' </summary>
    Public Function GetSelectedIndex() As Integer

        Return objWAMActivities.UserList

    End Function

    ''' <summary>
    ''' Called with the chosen user or with the logged-in user's ID, never empty from
    ''' FormatSearchCriteria.
    ''' </summary>
    Private Function GetAssignedTo(Optional ByVal AssignedTo As String = "") As String

        Return objWAMActivities.GetAssignedTo(AssignedTo)

    End Function

    ''' <summary>
    ''' Removes session entries named after the helper's properties, then the per-session where
    ''' clause and the menu flag, so a fresh load starts without them.
    ''' </summary>
    Private Sub CleanUpSession()
        Dim MySessionProperties As Collection = objWAMActivities.GetProperties()
        Dim Counter, sCounter, sCount As Integer
        sCount = MySessionProperties.Count
        ' For each property name, the session collection is scanned from index 1 and only the
        ' first matching entry is removed; exiting right away keeps the scan from running past the
        ' removed item.
        For sCounter = 1 To sCount
            For Counter = 1 To XSession.m_colSession.Count
                If XSession.m_colSession(Counter).Name = MySessionProperties(sCounter) Then
                    XSession.Remove(XSession.m_colSession(Counter).Name)
                    Exit For
                End If
            Next
        Next
        ' need to clear temporary where clause stored in session object
        XSession.Remove("WhereClause" & Sys.WebParent.XSessionID)

        ' added XSession NoMenu because we do not want to display the advanced menu after an editor has been closed.
        Sys.WebParent.XSession("NoMenu") = ""

    End Sub

    ''' <summary>
    ''' Not wired to any event; it returns the onclick script that Page_Load puts on the New
    ''' Activity button.
    ''' </summary>
    Private Function btnNewActivity_ServerClick() As String
        Dim strtemp As String

        strtemp = GetURL("", "NewActivity")
        ' The new-activity URL from GetURL is wrapped in a window.open call that targets "_top".
        strtemp = "window.open(""" & strtemp & """,""_top"",""width=800,height=575,scrollbars,resizable,top=10,left=50"");"

        Return strtemp

    End Function

    ''' <summary>
    ''' UserList is returned as its String form, e.g. "-1" after the search is cleared.
    ''' </summary>
    Protected Function GetSelectedUserIndex() As String

        Return objWAMActivities.UserList

    End Function

    ''' <summary>
    ''' Trimmed and upper-cased, so "y " also shows the check image; any other value shows the blank
    ''' image.
    ''' </summary>
    Protected Function IsCompleted(ByVal Completed As String) As String
        Dim strFoo As String

        strFoo = IIf(Completed.ToUpper.Trim = "Y", "images/check.gif", "images/blank.gif")

        Return strFoo
    End Function

    ''' <summary>
    ''' Adds a confirm prompt to each data row's completion image so the status flip asks first.
    ''' </summary>
    Private Sub dgWAMActivities_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)

        Dim imgbComplete As ImageButton
        Dim NewComplete As String


        If e.Item.ItemType = ListItemType.Item OrElse e.Item.ItemType = ListItemType.AlternatingItem Then
            ' The image button must be the second control in cell 2, or the cast fails.
            imgbComplete = CType(e.Item.Cells(2).Controls(1), ImageButton)
            ' A check image means the row is currently complete, so the prompt offers "Pending"; a
            ' blank image offers "Complete". These image names match IsCompleted.
            NewComplete = IIf(imgbComplete.ImageUrl.IndexOf("check") >= 0, "N", "Y")
            imgbComplete.Attributes.Add("OnClick", "return confirm('Are you sure you want to change the status of this activity to " & IIf(NewComplete <> "Y", "Pending", "Complete") & " ?');")
        End If

    End Sub

    ''' <summary>
    ''' Only the footer is changed, because the search textboxes live there.
    ''' </summary>
    Private Sub dgWAMActivities_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgWAMActivities.ItemCreated

        If e.Item.ItemType = ListItemType.Footer Then
            '-Recordset may change after ItemCreated event
            Dim intPageSize As Integer
            Dim strSearch As String

            If sender.datasource Is Nothing Then
                intPageSize = 4
            ElseIf sender.items.count > sender.pagesize Then
                intPageSize = sender.pagesize + 3
            Else
                intPageSize = sender.items.count + 3
            End If

            ' The client id of the footer search button is the grid's client id plus "_bSearch".
            strSearch = dgWAMActivities.ClientID & "_bSearch"

            Dim txtSearcher As TextBox
            txtSearcher = CType(e.Item.FindControl("txtbSrchActivity"), TextBox)
            ' Enter (key 13) clicks that search button and returns false so the browser does not
            ' submit the form itself; other keys go through.
            txtSearcher.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & strSearch & ".click();return false;}} else {return true}; ")
            txtSearcher = CType(e.Item.FindControl("txtbSrchActivityType"), TextBox)
            txtSearcher.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & strSearch & ".click();return false;}} else {return true}; ")
            txtSearcher = CType(e.Item.FindControl("txtbSrchStart"), TextBox)
            txtSearcher.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & strSearch & ".click();return false;}} else {return true}; ")
            txtSearcher = CType(e.Item.FindControl("txtbSrchDesc"), TextBox)
            txtSearcher.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & strSearch & ".click();return false;}} else {return true}; ")
            txtSearcher = CType(e.Item.FindControl("txtbSrchContact"), TextBox)
            txtSearcher.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & strSearch & ".click();return false;}} else {return true}; ")
            txtSearcher = CType(e.Item.FindControl("txtbSrchAssoc"), TextBox)
            txtSearcher.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & strSearch & ".click();return false;}} else {return true}; ")
            txtSearcher = CType(e.Item.FindControl("txtbSrchProjectCode"), TextBox)
            txtSearcher.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & strSearch & ".click();return false;}} else {return true}; ")
            txtSearcher = CType(e.Item.FindControl("txtbSrchDuration"), TextBox)
            txtSearcher.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & strSearch & ".click();return false;}} else {return true}; ")
            txtSearcher = CType(e.Item.FindControl("txtbSrchProjectName"), TextBox)
            txtSearcher.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {" & strSearch & ".click();return false;}} else {return true}; ")

        End If

    End Sub

    ''' <summary>
    ''' The cleared assigned-to value makes FormatSearchCriteria fall back to the logged-in user, so
    ''' "clear" still shows only that user's activities.
    ''' </summary>
    Protected Sub cmdClearSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearSearch.Click
        Dim sSortClause, strWhere As String

        ClearSearch()

        strWhere = ""

        strWhere = FormatSearchCriteria()
        ' Search fragments come first, then the date and pending clause, matching the other
        ' handlers.
        strWhere += objWAMActivities.FormatWhereClause(CInt(txtbDays.Text), cbPending.Checked, cbPast.Checked)
        objWAMActivities.WhereClause = strWhere
        sSortClause = IIf(objWAMActivities.SortClause <> "", objWAMActivities.SortClause, "StartDateTime ASC")
        LoadData(sSortClause, strWhere)

    End Sub

    ' begin create menu item refactoring

    Private Function GetLinkNew(ByRef Sys As clsSystem, ByVal RowID As Integer, ByVal screenLink As String, ByVal field6 As Integer) As String
        ' Builds a menu link for a row: the fixed URL from CustomMenusNew if there is one, else
        ' the given screen link, then the access, module and view-only rules.
        Dim sMenuURL As String
        Dim blnViewOnly As Boolean = False
        ' Fetched before any check; a result containing "javascript" is already the module alert
        ' and is replaced with the same alert at 773.
        Dim sFoo As String = CustomMenusNew(Sys, RowID, "", "", 0)
        blnViewOnly = False

        ' A field6 of zero skips the access check, because AndAlso stops before ValidUser is
        ' called.
        If sFoo.IndexOf("javascript") < 0 Then
            '-Bug 7857 Make sure the user has access the screen they are trying to access
            If field6 <> 0 AndAlso Sys.objSecurity.ValidUser(field6, blnViewOnly) = False Then
                Return "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
            End If

            If Len(sFoo) > 0 Then
                ' A fixed URL only gets the menu row ID added; UserString is already part of it.
                sMenuURL = sFoo & "&MenuRowID=" & Convert.ToString(RowID)
            Else

                ' Without the PRO module, these five screen numbers get the module alert instead
                ' of a link.
                If (field6 = 550 Or field6 = 555 Or field6 = 445 Or field6 = 565 Or field6 = 455) AndAlso IsModuleInstalled(Sys, "PRO", False) = False Then
                    sMenuURL = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                Else

                    sMenuURL = Trim(screenLink)

                    If Len(sMenuURL) > 0 Then
                        'Only append if we are not getting a full URL path
                        If InStr(sMenuURL, "?") > 0 Then
                            sMenuURL = sMenuURL & "&"
                        Else
                            sMenuURL = sMenuURL & "?"
                        End If

                        sMenuURL = sMenuURL & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)

                    End If
                End If
            End If

            'Just check for the EVENT protocol
            If Mid(UCase(sMenuURL), 1, 4) <> "HTTP" And sMenuURL.IndexOf("javascript") < 0 Then
                '-Bug 7220 make sure we do not add the whole path twice for the Activity Summary screens
                If RowID = 10 Or RowID = 15 Or RowID = 23 Then
                    ' Rows 10, 15 and 23 are replaced by the main Results page with the user
                    ' string rather than being prefixed.
                    sMenuURL = Sys.SWServerName + "Results.aspx?UserString=" + Sys.objSecurity.UserString
                Else
                    sMenuURL = Sys.SWServerName + sMenuURL
                End If
            End If

            ' Only reached if blnViewOnly is True after the ValidUser call; for the listed rows
            ' view-only access is refused, for other rows the link gets ViewOnly=Y.
            If blnViewOnly Then
                If RowID = 7 Or RowID = 15 Or RowID = 16 Or RowID = 23 Or RowID = 45 Or RowID = 46 Or RowID = 48 Or RowID = 51 Then
                    sMenuURL = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                Else
                    sMenuURL = sMenuURL & "&ViewOnly=Y"
                End If
            End If
        Else
            sMenuURL = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
        End If

        Return sMenuURL

    End Function

    ''' <summary>
    ''' Maps a menu row ID to a screen URL; row IDs not listed give an empty string.
    ''' </summary>
    Public Function CustomMenusNew(ByRef Sys As clsSystem, ByVal v_lngRowID As Long, Optional ByVal v_strSysRowID As String = "", Optional ByVal v_strParentID As String = "", Optional ByVal v_intUDFTab As Integer = 0) As String
        Dim screenLink As String
        Dim TableNumber As Long

        screenLink = ""
        TableNumber = 0

        Select Case v_lngRowID


            ' The home link also carries a Clear action and a MENU activity.
            Case 0, 66

                screenLink = Sys.SWServerName + "ResultsHome.aspx?UserString=" + Sys.objSecurity.UserString
                TableNumber = 0
                screenLink = screenLink & "&ActType=Clear&Activity=MENU"


            Case 1
                screenLink = Sys.SWServerName + "RENVAREL_Contacts.aspx?UserString=" + Sys.objSecurity.UserString
                TableNumber = 64

            Case 2, 70
                screenLink = Sys.SWServerName + "Results.aspx?Activity=Security"
                ' The timestamp to the second makes each security link differ from the last.
                screenLink = screenLink & "&ActType=Clear&TimeString=" & Format(Now(), "yyyyMMddHHmmss")


            Case 3
                ' Screens that need the PRO module get an alert string in place of a URL, which
                ' GetLinkNew detects by looking for "javascript".
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    screenLink = Sys.SWServerName + "RENVAREL_Invoices.aspx?UserString=" + Sys.objSecurity.UserString
                    TableNumber = 62
                Else
                    screenLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 4
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    screenLink = Sys.SWServerName + "RENVAREL_Payments.aspx?UserString=" + Sys.objSecurity.UserString
                    TableNumber = 61
                Else
                    screenLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 5
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    screenLink = Sys.SWServerName + "RENVAREL_Products.aspx?UserString=" + Sys.objSecurity.UserString
                    TableNumber = 60
                Else
                    screenLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 6
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    screenLink = Sys.SWServerName + "RENVAREL_Expenses.aspx?UserString=" + Sys.objSecurity.UserString
                    TableNumber = 59
                Else
                    screenLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 7
                ' Some table numbers come from AppSettings; where ToString is called, a missing
                ' key throws instead of producing an empty number.
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Contacts").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                TableNumber = 64

            Case 12
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=" & CStr(73) & "&UserString=" & Sys.objSecurity.UserString
                TableNumber = 73


            Case 13
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=33&UserString=" + Sys.objSecurity.UserString
                TableNumber = 33

            Case 14
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=14&UserString=" + Sys.objSecurity.UserString
                TableNumber = 14

            Case 15
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Activities") + "&UserString=" + Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 16
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Quotes") + "&UserString=" + Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 17
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=16&UserString=" + Sys.objSecurity.UserString
                TableNumber = 16

            Case 18
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=17&UserString=" + Sys.objSecurity.UserString
                TableNumber = 17

            Case 19
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=18&UserString=" + Sys.objSecurity.UserString
                TableNumber = 18

            Case 20
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=11&UserString=" + Sys.objSecurity.UserString
                TableNumber = 11

            Case 21
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=12&UserString=" + Sys.objSecurity.UserString
                TableNumber = 12

            Case 22
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=10&UserString=" + Sys.objSecurity.UserString
                TableNumber = 10

            Case 23
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    screenLink = Sys.SWServerName + "Results.aspx?TableNumber=" + ConfigurationManager.AppSettings("Invoices").ToString() + "&UserString=" + Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    TableNumber = 62
                Else
                    screenLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 24
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=29&UserString=" + Sys.objSecurity.UserString
                TableNumber = 29

            Case 25
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=23&UserString=" + Sys.objSecurity.UserString
                TableNumber = 23

            Case 26
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=9&UserString=" + Sys.objSecurity.UserString
                TableNumber = 9

            Case 27
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=8&UserString=" + Sys.objSecurity.UserString
                TableNumber = 8

            Case 28
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=15&UserString=" + Sys.objSecurity.UserString
                TableNumber = 15

            Case 29
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=4&UserString=" + Sys.objSecurity.UserString
                TableNumber = 4

            Case 30
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=5&UserString=" + Sys.objSecurity.UserString
                TableNumber = 5

            Case 31
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=25&UserString=" + Sys.objSecurity.UserString
                TableNumber = 25

            Case 32

                ' The user-security link is built entirely by SecurityUsers.
                screenLink = SecurityUsers(Sys, False)


            Case 33
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=" + CStr(1) & "&UserString=" + Sys.objSecurity.UserString
                TableNumber = 1

            Case 45
                screenLink = Sys.SWServerName + "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings("SaleOpportunities").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 46
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    screenLink = Sys.SWServerName + "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings("Expense").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    TableNumber = 59
                Else
                    screenLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 47
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=" & CStr(57) & "&UserString=" + Sys.objSecurity.UserString
                ' A UDFTab of zero uses the configured default activity tab; any other value is
                ' passed through.
                If v_intUDFTab = 0 Then
                    screenLink = screenLink & "&UDFTab=" & Sys("CFG_DEFAULTACTIVITYTAB")
                Else
                    screenLink = screenLink & "&UDFTab=" & CStr(v_intUDFTab)
                End If
                TableNumber = 57

            Case 48
                screenLink = Sys.SWServerName + "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings("ServiceOrders").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                TableNumber = 63

            Case 49
                screenLink = Sys.SWServerName + "RENVAREL_Projects.aspx?UserString=" + Sys.objSecurity.UserString

            Case 51
                screenLink = Sys.SWServerName + "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings("Project").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"


            Case 52

                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=78&UserString=" & Sys.objSecurity.UserString

            Case 53

                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=80&UserString=" & Sys.objSecurity.UserString

            Case 54
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=79&UserString=" + Sys.objSecurity.UserString

            Case 56
                screenLink = Sys.SWServerName + "Results.aspx?TableNumber=" & CStr(120) & "&UserString=" + Sys.objSecurity.UserString

            Case 58, 79
                screenLink = Sys.SWServerName + "Timesheet.aspx?UserString=" + Sys.objSecurity.UserString

            Case 60
                screenLink = Sys.SWServerName + "RENVAREL_Activities.aspx?UserString=" + Sys.objSecurity.UserString

            Case 61
                screenLink = Sys.SWServerName + "Calendar.aspx?UserString=" + Sys.objSecurity.UserString

            Case 62
                screenLink = Sys.SWServerName + "results.aspx?TableNumber=119&UserString=" + Sys.objSecurity.UserString

            Case 65
                screenLink = Sys.SWServerName + "results.aspx?TableNumber=116&UserString=" + Sys.objSecurity.UserString

            Case 67
                screenLink = Sys.SWServerName + "results.aspx?TableNumber=103&UserString=" + Sys.objSecurity.UserString

            Case 69
                screenLink = Sys.SWServerName + "results.aspx?TableNumber=92&UserString=" + Sys.objSecurity.UserString

            Case 73
                screenLink = Sys.SWServerName + "results.aspx?TableNumber=93&UserString=" + Sys.objSecurity.UserString

            Case 75
                ' Rows 75 and 77 produce the same URL.
                screenLink = Sys.SWServerName + "RENVAREL_Quotes.aspx?UserString=" + Sys.objSecurity.UserString

            Case 76
                screenLink = Sys.SWServerName + "RENVAREL_SalesOpps.aspx?UserString=" + Sys.objSecurity.UserString

            Case 77
                screenLink = Sys.SWServerName + "RENVAREL_Quotes.aspx?UserString=" + Sys.objSecurity.UserString

            Case 80
                screenLink = Sys.SWServerName + "RENVAREL_Expenses.aspx?UserString=" + Sys.objSecurity.UserString


            Case 81
                screenLink = Sys.SWServerName + "RENVAREL_ServiceOrders.aspx?UserString=" + Sys.objSecurity.UserString


            Case 71, 82
                screenLink = Sys.SWServerName + "WAMActivities.aspx?UserString=" + Sys.objSecurity.UserString


            Case 83
                screenLink = Sys.SWServerName + "results.aspx?TableNumber=96&UserString=" + Sys.objSecurity.UserString


            Case 68, 100
                screenLink = Sys.SWServerName + "WebHelp/" & ConfigurationManager.AppSettings("HelpFile").ToString() & "?UserString=" + Sys.objSecurity.UserString


        End Select

        'Include the SysRowID parameter if specified
        If v_strSysRowID.Length > 0 Then screenLink = screenLink & "&SysRowID=" & v_strSysRowID

        ' When a SysRowID is given it has already been added, so an unlisted row ID returns just
        ' "&SysRowID=..." in that case.
        Return screenLink

    End Function

    ' end create menu item refactoring

End Class
