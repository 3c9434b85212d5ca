' Drives a timesheet entry page that shows one row per activity and one column per day across a
' chosen period, and saves hours typed into those day cells as activities. Page_Load sets up the
' shared Sys object and the TimesheetModule that uses it, and on first load fills in the duration,
' the start and end dates and the user list. Initialize locks the filters and calls LoadData,
' which builds the date headers, binds the grid and colours it. Entries come in either through the
' footer row (TimeEntryGridAction) or through an edited row (dgTimeEntryGrid_Update), and both
' rebind with LoadData after a successful save. Export renders the bound grid as a spreadsheet
' response, and the summary buttons open ActivitySummary.aspx in a popup with an encoded where
' clause.
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing

Public Class Timesheet
    Inherits XForm

    ''' <summary>
    ''' Filled by ResultsCommon.SetSys at the start of every Page_Load, and used by every handler
    ''' after that, so no handler can run before it is set.
    ''' </summary>
    Private Sys As CommonSystem.clsSystem
    ''' <summary>
    ''' Created anew on each request in Page_Load and given the same Sys; its UserList value decides
    ''' which user SetUserDisplay selects.
    ''' </summary>
    Public TimesheetModule As clsTimesheet

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Designer declarations for the footer panel and key label; the page's other controls (grid,
    ''' filters, hidden fields) are referenced without declarations in this class.
    ''' </summary>
    Protected WithEvents pnlTimesheetFooter As System.Web.UI.WebControls.Panel
    Protected WithEvents lblKey As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request before any control event handler, so Sys and TimesheetModule are ready
    ''' for the handlers that follow.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strScript As String
        Dim intNumRows As Integer

        ' A False result means the session could not be set up, and the user is sent to the
        ' security page instead of seeing the form.
        If ResultsCommon.SetSys(Me, Sys) = False Then
            Response.Redirect("Results.aspx?activity=security")
            Exit Sub
        Else

            ResultsCommon.SetLicensingValues(Sys)

            Sys.BannerHTML = ResultsCommon.BannerString(Sys, Sys.BannerHeight, True)
            TimesheetModule = New clsTimesheet
            TimesheetModule.Sys = Sys
            ' Turns off the continuous connection on the shared database object before any query
            ' this request makes.
            TimesheetModule.Sys.objCommonDB.ContinuousConnection = False
            lblErrors.Visible = False
            ltlHeader.Text = Sys.BannerHTML
            MainMenu.Text = SecurityHTML.SOLROTIAMainMenu(Sys, True, "#DBEAF5", "#000080")
            lblUser.Text = "Logged in user:  " & Sys.objSecurity.UserID
            ' Clears the NoMenu and WAM cookies in the response on every load of this page.
            Response.Cookies("NoMenu").Value = Nothing
            Response.Cookies("WAM").Value = Nothing
            ' A ScreenWidth cookie, when present, must hold an integer, because CInt is applied to
            ' its value.
            If Not Request.Cookies("ScreenWidth") Is Nothing Then
                TimesheetModule.ScreenWidth = CInt(Request.Cookies("ScreenWidth").Value)
            End If
            ' First-load setup only; on postbacks the filter controls keep the values the user
            ' posted.
            If Not Me.Page.IsPostBack Then

                txtbAllDayHours.Text = Utility.CC(Sys.Value("TIMESHEETALLDAYDURATION"))

                ' A configured all-day duration that gives 0 (missing or blank) falls back to 8
                ' hours.
                If Utility.NC(txtbAllDayHours.Text) = 0 Then txtbAllDayHours.Text = 8.ToString

                ' Selects the duration item whose text matches the TIMESHEETDURATION setting,
                ' trimmed and case-insensitive; this must come before the date calls below because
                ' both read ddlDuration.SelectedValue.
                For intNumRows = 0 To ddlDuration.Items.Count - 1
                    If ddlDuration.Items(intNumRows).Text.Trim.ToUpper = Utility.CC(Sys.Value("TIMESHEETDURATION").Trim.ToUpper) Then ddlDuration.Items(intNumRows).Selected = True
                Next

                ' The start date is set before the end date because GetEndDate parses
                ' txtbTSStartDate.Text.
                txtbTSStartDate.Text = CStr(GetDefaultStartDate())
                txtbTSEndDate.Text = GetEndDate()
                SetUserDisplay()
            Else
                ' On postbacks the first grid row's first two cells are blanked again, the same
                ' way SetDataGridColors treats that row after a bind.
                If Utility.NC(dgTimeEntryGrid.Items.Count) > 0 Then
                    dgTimeEntryGrid.Items(0).Cells(0).Text = ""
                    dgTimeEntryGrid.Items(0).Cells(1).Text = ""
                End If
            End If

            ' Registers the modal dialog script on every request, first load or postback.
            strScript = UtilityWeb.SWModalDialogScript(Sys, "")
            ClientScript.RegisterClientScriptBlock(Me.Page.GetType(), "ModalDialog", strScript)
        End If

    End Sub


    ''' <summary>
    ''' Fetches the activities for the selected user, date range, load order, contact, project and
    ''' exclusion boxes, then sets the day headers before binding so the visible day columns match
    ''' the range. The DataSet is disposed after DataBind, by which point the grid has built its
    ''' items from it.
    ''' </summary>
    Private Sub LoadData()
        Dim strTotalDisplay As String = ""
        Dim intNumRows As Integer = 0
        Dim dsTimesheet As New DataSet
        Dim intPageRow As Integer = 0
        Dim intPageCount As Integer = 0

        '1/14/08 Parameters for additional filter options
        dsTimesheet = TimesheetModule.GetActivitiesToDisplay(Sys, ddlUsers.SelectedItem.Text, txtbTSStartDate.Text, txtbTSEndDate.Text, ddlLoadOrder.SelectedItem.Value, txtbContactID.Text, txtbProjectCode.Text, chkbExclPrivate.Checked, chkbExclPending.Checked)

        SetDataGridHeaders()
        dgTimeEntryGrid.DataSource = dsTimesheet
        dgTimeEntryGrid.DataBind()
        SetDataGridColors()
        dsTimesheet.Dispose()
    End Sub

    ''' <summary>
    ''' Gives the first bound row its own background, blanks its first two cells and colours its
    ''' first five cells differently; the colour strings are parsed as base-16 integers for
    ''' Color.FromArgb.
    ''' </summary>
    Private Sub SetDataGridColors()
        If dgTimeEntryGrid.Items.Count > 0 Then
            dgTimeEntryGrid.Items(0).BackColor = Color.FromArgb(Convert.ToInt32("ffff99", 16))
            dgTimeEntryGrid.Items(0).Cells(0).Text = ""
            dgTimeEntryGrid.Items(0).Cells(1).Text = ""
            dgTimeEntryGrid.Items(0).Cells(0).BackColor = Color.FromArgb(Convert.ToInt32("95B7F3", 16))
            dgTimeEntryGrid.Items(0).Cells(1).BackColor = Color.FromArgb(Convert.ToInt32("95B7F3", 16))
            dgTimeEntryGrid.Items(0).Cells(2).BackColor = Color.FromArgb(Convert.ToInt32("95B7F3", 16))
            dgTimeEntryGrid.Items(0).Cells(3).BackColor = Color.FromArgb(Convert.ToInt32("95B7F3", 16))
            dgTimeEntryGrid.Items(0).Cells(4).BackColor = Color.FromArgb(Convert.ToInt32("95B7F3", 16))
        End If
    End Sub

    ''' <summary>
    ''' Day columns start at grid column 7 and there are 31 slots (columns 7 to 37), so the grid
    ''' must have at least 38 columns. For a 14-day range, intNumDays is 13: columns 7 to 20 get
    ''' headers such as "Sun&lt;br&gt;3/1" and are shown, and columns 21 to 37 are hidden.
    ''' </summary>
    Private Sub SetDataGridHeaders()
        Dim intDayCount As Integer
        Dim intNumDays As Integer
        Dim intDateWithDay As Date
        Dim dtmStart As Date
        Dim dtmEnd As Date

        ' These are local Date variables converted from the textboxes; they hide the page's
        ' dtmStart and dtmEnd controls used in SetControlStatus.
        dtmStart = txtbTSStartDate.Text
        dtmEnd = txtbTSEndDate.Text

        intNumDays = DateDiff(DateInterval.Day, dtmStart, dtmEnd)

        intDateWithDay = New Date
        intDayCount = 0

        For intDayCount = 0 To 30
            ' Ranges longer than 31 days still get only 31 day columns, because the loop stops at
            ' slot 30.
            If intDayCount <= intNumDays Then
                intDateWithDay = ResultsCommon.CalculateDate(intDayCount, dtmStart)
                dgTimeEntryGrid.Columns(intDayCount + 7).HeaderText = Left(intDateWithDay.DayOfWeek.ToString, 3) & "<br>" & intDateWithDay.Month.ToString & "/" & intDateWithDay.Day.ToString
                dgTimeEntryGrid.Columns(intDayCount + 7).Visible = True
            Else
                dgTimeEntryGrid.Columns(intDayCount + 7).Visible = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Binds the user list with UserID as text and RowID as value, then picks the selection: the
    ''' logged-in user by case-insensitive name when UserList is 0, otherwise the index UserList
    ''' gives.
    ''' </summary>
    Private Sub SetUserDisplay()
        Dim ds As DataSet
        Dim i As Integer

        ds = TimesheetModule.GetUserList(True)
        ddlUsers.DataSource = ds
        ddlUsers.DataTextField = "UserID"
        ddlUsers.DataValueField = "RowID"
        ddlUsers.ToolTip = ""
        ddlUsers.DataBind()

        If TimesheetModule.UserList = 0 Then
            For i = 0 To ddlUsers.Items.Count - 1
                If ddlUsers.Items(i).Text.ToUpper.Trim = Sys.objSecurity.UserID.ToUpper.Trim Then
                    ddlUsers.Items(i).Selected = True
                    Exit For
                End If
            Next
        Else
            ddlUsers.SelectedIndex = TimesheetModule.UserList
        End If

        ' The list is hidden when ValroRix is false, but its selected item still supplies the user
        ' for LoadData and the saves.
        If Sys.objSecurity.ValroRix Then
            ddlUsers.Visible = True
        Else
            ddlUsers.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Changing the period keeps the current start date (or sets the default one if it is blank)
    ''' and recomputes the end date from it.
    ''' </summary>
    Private Sub ddlDuration_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlDuration.SelectedIndexChanged

        If Utility.CC(txtbTSStartDate.Text) = "" Then txtbTSStartDate.Text = CStr(GetDefaultStartDate())
        txtbTSEndDate.Text = GetEndDate()

    End Sub

    ''' <summary>
    ''' Locks the filter controls, seeds the hidden activity type from CFG_ACTIVITY_TYPE with its
    ''' description, then loads the grid for the chosen filters.
    ''' </summary>
    Private Sub btnInitialize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInitialize.Click
        SetControlStatus("INIT")

        hidActivityType.Value = Sys.Value("CFG_ACTIVITY_TYPE")
        hidActivityDesc.Value = Utility.CC(TimesheetModule.GetDescription(Sys, hidActivityType.Value))
        LoadData()

    End Sub

    ''' <summary>
    ''' Computes the period end from the start date and ddlDuration.SelectedValue: 0 adds 6 days, 1
    ''' adds 13 days, 2 ends on the 15th or on the month's last day, and 3 ends on the month's last
    ''' day. Example: start 3/20 with value 2 gives day 20 &gt; 15, so the end is 3/31. An
    ''' unparsable start date is logged and gives "", as does any value outside 0 to 3.
    ''' </summary>
    Public Function GetEndDate() As String
        Dim strResult As String = ""
        Dim intNumDays As Integer
        Dim curmonth As Integer
        Dim curyear As Integer

        Try
            curmonth = CDate(txtbTSStartDate.Text).Month
            curyear = CDate(txtbTSStartDate.Text).Year
            intNumDays = Date.DaysInMonth(curyear, curmonth)

            ' SelectedValue is a string and is compared with the integer cases through VB's
            ' implicit conversion.
            Select Case ddlDuration.SelectedValue
                Case 0
                    strResult = CDate(txtbTSStartDate.Text).AddDays(6)
                Case 1
                    strResult = CDate(txtbTSStartDate.Text).AddDays(13)
                Case 2
                    If CDate(txtbTSStartDate.Text).Day <= 15 Then
                        strResult = CDate(curmonth.ToString & "/15/" & curyear.ToString)
                    Else
                        strResult = CDate(curmonth.ToString & "/" & intNumDays.ToString & "/" & curyear.ToString)
                    End If
                Case 3
                    strResult = CDate(curmonth.ToString & "/" & intNumDays.ToString & "/" & curyear.ToString)
            End Select

        Catch Exc As Exception
            ErrorLog.WriteEvent(Request.Path, Exc.Message, Exc.StackTrace, Exc.GetBaseException().ToString)
        End Try

        Return strResult
    End Function

    ''' <summary>
    ''' Picks a default period start from today according to the selected duration; a duration value
    ''' outside 0 to 3 leaves dtmResult at the default Date value.
    ''' </summary>
    Private Function GetDefaultStartDate() As Date
        Dim intCalendarDay As Integer
        Dim intCalendarMonth As Integer
        Dim intCalendarYear As Integer
        Dim dtmStart As Date
        Dim dtmResult As Date

        intCalendarDay = Today.Day
        intCalendarMonth = Today.Month
        intCalendarYear = Today.Year

        ' The first day of the current month, which the semi-monthly, monthly and two-week cases
        ' all build on.
        dtmStart = CDate(intCalendarMonth.ToString & "/01/" & intCalendarYear.ToString)

        Select Case ddlDuration.SelectedValue
            Case 0
                ' Weekly periods start on the Sunday on or before today; the offset equals the
                ' weekday's distance from Sunday, so a Wednesday is moved back 3 days.
                Select Case Today.DayOfWeek
                    Case DayOfWeek.Sunday
                        dtmResult = Today.Date
                    Case DayOfWeek.Monday
                        dtmResult = ResultsCommon.CalculateDate(-1, Today.Date)
                    Case DayOfWeek.Tuesday
                        dtmResult = ResultsCommon.CalculateDate(-2, Today.Date)
                    Case DayOfWeek.Wednesday
                        dtmResult = ResultsCommon.CalculateDate(-3, Today.Date)
                    Case DayOfWeek.Thursday
                        dtmResult = ResultsCommon.CalculateDate(-4, Today.Date)
                    Case DayOfWeek.Friday
                        dtmResult = ResultsCommon.CalculateDate(-5, Today.Date)
                    Case DayOfWeek.Saturday
                        dtmResult = ResultsCommon.CalculateDate(-6, Today.Date)
                End Select
            Case 1
                Dim dateFirstSunday As Date

                dateFirstSunday = Today.Date

                'Find the first Sunday of the current month
                Select Case dtmStart.DayOfWeek
                    Case DayOfWeek.Sunday
                        dateFirstSunday = dtmStart
                    Case DayOfWeek.Monday
                        dateFirstSunday = ResultsCommon.CalculateDate(6, dtmStart)
                    Case DayOfWeek.Tuesday
                        dateFirstSunday = ResultsCommon.CalculateDate(5, dtmStart)
                    Case DayOfWeek.Wednesday
                        dateFirstSunday = ResultsCommon.CalculateDate(4, dtmStart)
                    Case DayOfWeek.Thursday
                        dateFirstSunday = ResultsCommon.CalculateDate(3, dtmStart)
                    Case DayOfWeek.Friday
                        dateFirstSunday = ResultsCommon.CalculateDate(2, dtmStart)
                    Case DayOfWeek.Saturday
                        dateFirstSunday = ResultsCommon.CalculateDate(1, dtmStart)
                End Select

                ' Two-week periods are anchored on the month's first Sunday. Example: first Sunday
                ' the 6th and today the 18th gives 6 + 14 = 20 > 18, so the period starts on the
                ' 6th; on the 20th or later it starts 14 days after it, the 20th.
                If dateFirstSunday.Day + 14 > Today.Day Then
                    dtmResult = dateFirstSunday
                Else
                    dtmResult = ResultsCommon.CalculateDate(14, dateFirstSunday)
                End If
            Case 2
                'first and fifteenth of each month
                If intCalendarDay <= 15 Then
                    dtmResult = dtmStart
                Else
                    ' The second half-month starts 15 days after the 1st, on the 16th.
                    dtmResult = ResultsCommon.CalculateDate(15, dtmStart)
                End If
            Case 3
                'just the first of the month
                dtmResult = dtmStart
        End Select

        Return dtmResult

    End Function

    ''' <summary>
    ''' Builds the ActivitySummary.aspx link for the popups. "Details" filters on the contact,
    ''' project and activity type passed in from a grid row, with both flags false, and sorts by
    ''' StartDate. "Private" and "Pending" use the page's contact and project boxes, set their
    ''' matching flag and sort by the load order and then StartDate. Both clauses are URL-encoded;
    ''' any other URLType gives empty clauses.
    ''' </summary>
    Public Function GetSummaryURL(ByVal URLType As String, Optional ByVal ContactID As String = "", Optional ByVal ProjectCode As String = "", Optional ByVal ActivityType As String = "") As String
        Dim strResult As String
        Dim objTimeSheetModule As New clsTimesheet
        Dim strWhereClause As String = ""
        Dim strSortClause As String = ""
        Dim bolDetailsView As Boolean
        Dim bolPrivateView As Boolean
        Dim bolPendingView As Boolean

        bolDetailsView = (URLType = "Details")
        bolPrivateView = (URLType = "Private")
        bolPendingView = (URLType = "Pending")

        Select Case URLType
            Case "Details"
                strWhereClause = objTimeSheetModule.BuildTSWhereClause(Sys, ddlUsers.SelectedItem.Text, txtbTSStartDate.Text, txtbTSEndDate.Text, ContactID, ProjectCode, bolPrivateView, bolPendingView, False, ActivityType)
                strSortClause = "StartDate"
            Case "Private"
                strWhereClause = objTimeSheetModule.BuildTSWhereClause(Sys, ddlUsers.SelectedItem.Text, txtbTSStartDate.Text, txtbTSEndDate.Text, txtbContactID.Text, txtbProjectCode.Text, bolPrivateView, bolPendingView, True, "")
                strSortClause = ddlLoadOrder.SelectedValue & ", StartDate"
            Case "Pending"
                strWhereClause = objTimeSheetModule.BuildTSWhereClause(Sys, ddlUsers.SelectedItem.Text, txtbTSStartDate.Text, txtbTSEndDate.Text, txtbContactID.Text, txtbProjectCode.Text, bolPrivateView, bolPendingView, True, "")
                strSortClause = ddlLoadOrder.SelectedValue & ", StartDate"
        End Select
        strResult = Sys.SWServerName & "ActivitySummary.aspx?UserString=" & Sys.objSecurity.UserString & "&WhereClause=" & Web.HttpUtility.UrlEncode(strWhereClause) & "&SortClause= " & Web.HttpUtility.UrlEncode(strSortClause)

        Return strResult
    End Function

    ''' <summary>
    ''' Registers a script that opens the pending-activity summary in a named popup when the page
    ''' reloads in the browser.
    ''' </summary>
    Private Sub btnViewExclPending_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewExclPending.Click
        Dim strScript As String
        Dim strPage As String = ""

        strPage = GetSummaryURL("Pending", "", "", "")

        strScript = "<script language='javascript'> "
        strScript = strScript & " window.open(""" & strPage & """, ""OpenPendingSummary"",""width=800,height=500,scrollbars,resizable,top=25,left=50"");"
        strScript = strScript & "</script>"

        ClientScript.RegisterClientScriptBlock(Me.Page.GetType(), "OpenPendingSummary", strScript)
    End Sub

    ''' <summary>
    ''' Same as the pending button but with the private-activity summary and its own popup and
    ''' script key.
    ''' </summary>
    Private Sub btnViewExclPrivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewExclPrivate.Click

        Dim strScript As String
        Dim strPage As String = ""

        strPage = GetSummaryURL("Private", "", "", "")

        strScript = "<script language='javascript'> "
        strScript = strScript & "      window.open(""" & strPage & """, ""OpenPrivateSummary"",""width=800,height=500,scrollbars,resizable,top=25,left=50"");"
        strScript = strScript & "</script>"

        ClientScript.RegisterClientScriptBlock(Me.Page.GetType(), "OpenPrivateSummary", strScript)
    End Sub

    ''' <summary>
    ''' Replaces the page output with the grid's HTML under a spreadsheet content type. The footer
    ''' and the first two columns are hidden, view state is turned off and input controls are
    ''' stripped before rendering, so only the bound cell text goes out. Response.End stops the
    ''' request so nothing else of the page is written after the grid.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim dg As DataGrid

        Response.Clear()
        Response.Buffer = True
        Response.ContentType = "application/vnd.ms-excel"
        Response.Charset = ""
        dg = dgTimeEntryGrid
        dg.ShowFooter = False
        dg.Columns(0).Visible = False
        dg.Columns(1).Visible = False
        Me.EnableViewState = False

        ClearControls(dgTimeEntryGrid)

        Dim tw As New System.IO.StringWriter
        Dim hw As New System.Web.UI.HtmlTextWriter(tw)

        dg.RenderControl(hw)

        Response.Write(tw.ToString())
        Response.End()
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first and children first, going backwards so that removing a control
    ''' does not shift the indexes of siblings not yet visited.
    ''' </summary>
    Private Sub ClearControls(ByVal Control As Control)

        Dim i As Integer
        For i = Control.Controls.Count - 1 To 0 Step -1
            ClearControls(Control.Controls(i))
        Next i

        ' TableCell is tested first so cells are always kept; only image buttons, link buttons and
        ' textboxes inside them are removed from their parents.
        If TypeOf Control Is System.Web.UI.WebControls.TableCell Then

        ElseIf TypeOf Control Is System.Web.UI.WebControls.ImageButton Then
            Control.Parent.Controls.Remove(Control)
        ElseIf TypeOf Control Is System.Web.UI.WebControls.LinkButton Then
            Control.Parent.Controls.Remove(Control)
        ElseIf TypeOf Control Is System.Web.UI.WebControls.TextBox Then
            Control.Parent.Controls.Remove(Control)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        SetControlStatus("CANCEL")
        hidContactID.Value = ""
        hidProjectCode.Value = ""
        hidActivityType.Value = ""
        hidActivityDesc.Value = ""
        dgTimeEntryGrid.DataSource = Nothing
        dgTimeEntryGrid.DataBind()
    End Sub

    ''' <summary>
    ''' "CANCEL" enables the filter controls and disables Export and Cancel; "INIT" does the
    ''' opposite. Any other value disables both groups.
    ''' </summary>
    Private Sub SetControlStatus(ByVal strAction As String)
        txtbTSStartDate.Enabled = (strAction = "CANCEL")
        txtbTSEndDate.Enabled = (strAction = "CANCEL")
        ddlDuration.Enabled = (strAction = "CANCEL")
        ddlUsers.Enabled = (strAction = "CANCEL")
        txtbAllDayHours.Enabled = (strAction = "CANCEL")
        chkbExclPending.Enabled = (strAction = "CANCEL")
        chkbExclPrivate.Enabled = (strAction = "CANCEL")
        ddlLoadOrder.Enabled = (strAction = "CANCEL")
        btnInitialize.Enabled = (strAction = "CANCEL")
        txtbProjectCode.Enabled = (strAction = "CANCEL")
        txtbContactID.Enabled = (strAction = "CANCEL")

        ' These are HTML controls, switched with Disabled, so their values are the inverse of the
        ' Enabled ones above.
        dtmStart.Disabled = (strAction <> "CANCEL")
        dtmEnd.Disabled = (strAction <> "CANCEL")
        ibtnLookupContact.Disabled = (strAction <> "CANCEL")
        ibtnLookupProject.Disabled = (strAction <> "CANCEL")

        btnExport.Enabled = (strAction = "INIT")
        btnCancel.Enabled = (strAction = "INIT")

    End Sub

    ''' <summary>
    ''' Puts the clicked row into edit mode, hides the footer and column 1 while editing, and
    ''' rebinds so the row renders with its edit controls.
    ''' </summary>
    Public Sub dgTimeEntryGrid_Edit(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        dgTimeEntryGrid.ShowFooter = False
        dgTimeEntryGrid.Columns(1).Visible = False
        dgTimeEntryGrid.Items(0).Cells(0).Text = ""
        dgTimeEntryGrid.Items(0).Cells(1).Text = ""
        dgTimeEntryGrid.EditItemIndex = e.Item.ItemIndex
        btnExport.Enabled = False
        btnCancel.Enabled = False
        lblErrors.Visible = False
        LoadData()
    End Sub

    ''' <summary>
    ''' Leaves edit mode, brings back the footer and column 1, clears any message and rebinds.
    ''' </summary>
    Public Sub dgTimeEntryGrid_Cancel(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        dgTimeEntryGrid.ShowFooter = True
        dgTimeEntryGrid.Columns(1).Visible = True
        dgTimeEntryGrid.EditItemIndex = -1
        btnExport.Enabled = True
        btnCancel.Enabled = True
        lblErrors.Visible = False
        lblErrors.Text = ""
        LoadData()
    End Sub

    ''' <summary>
    ''' Returns True when the value is empty, that is when its length after Utility.CC is 0.
    ''' </summary>
    Public Function IsPopulated(ByVal strValue As String) As Boolean 'Check to see if the value passed in is empty
        Return (Utility.CC(strValue).Length = 0)
    End Function

    ''' <summary>
    ''' Saves hours typed into the edited row's day cells as new activities, one per day with a
    ''' positive duration. The contact, project, activity type and description are read from control
    ''' 1 in cells 2 to 5, so the edit template must keep that layout.
    ''' </summary>
    Public Sub dgTimeEntryGrid_Update(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)

        Dim objTimeSheetModule As New clsTimesheet
        Dim intResult As Integer
        Dim intUpdateCount As Integer
        Dim strUser As String
        Dim decDuration As Decimal

        Dim txtbContactID As System.Web.UI.WebControls.TextBox
        Dim txtbProjectCode As System.Web.UI.WebControls.TextBox
        Dim txtbDescription As System.Web.UI.WebControls.TextBox
        Dim txtbActivityType As System.Web.UI.WebControls.TextBox

        Dim txtbDuration As System.Web.UI.WebControls.TextBox

        Dim intCounter1 As Integer
        Dim intCount2 As Integer

        Dim strDate As String
        Dim strAddActivity As String
        Dim intSaveCount As Integer
        Dim strResult As String

        Dim dtmActDate As Date
        Dim objSW As ScreenWizard.clsSW


        Me.Page.Validate()
        If IsValid Then

            strAddActivity = ""
            txtbContactID = New System.Web.UI.WebControls.TextBox
            txtbProjectCode = New System.Web.UI.WebControls.TextBox
            txtbDescription = New System.Web.UI.WebControls.TextBox
            txtbActivityType = New System.Web.UI.WebControls.TextBox
            txtbDuration = New System.Web.UI.WebControls.TextBox

            intCounter1 = 0
            decDuration = Utility.DC(0)
            intResult = 0
            intUpdateCount = 0
            lblErrors.Visible = False
            lblErrors.Text = ""
            strDate = CStr(0)
            intSaveCount = 0
            intCount2 = 0
            objSW = New ScreenWizard.clsSW
            strUser = ddlUsers.SelectedItem.Text
            ' An empty selected user falls back to the logged-in user.
            If Utility.CC(strUser).Length = 0 Then
                strUser = Sys.objSecurity.UserID
            End If

            txtbContactID = CType(e.Item.Cells(2).Controls(1), TextBox)
            txtbProjectCode = CType(e.Item.Cells(3).Controls(1), TextBox)
            txtbActivityType = CType(e.Item.Cells(4).Controls(1), TextBox)
            txtbDescription = CType(e.Item.Cells(5).Controls(1), TextBox)

            ' An empty activity type takes CFG_ACTIVITY_TYPE, and an empty description then takes
            ' that type's description.
            If Utility.CC(txtbActivityType.Text).Length = 0 Then
                txtbActivityType.Text = Sys.Value("CFG_ACTIVITY_TYPE")
            End If
            If Utility.CC(txtbDescription.Text).Length = 0 Then
                strAddActivity = Utility.CC(objTimeSheetModule.GetDescription(Sys, ResultsCommon.sqlEncode(txtbActivityType.Text)))
                txtbDescription.Text = strAddActivity
            End If

            ' Day cells run from column 7 to 37, and column n holds the date start + (n - 7); for
            ' a start of 3/1, column 9 is 3/3. Disabled and empty cells are skipped.
            For intCounter1 = 7 To 37
                txtbDuration = CType(e.Item.Cells(intCounter1).Controls(1), TextBox)
                If txtbDuration.Enabled Then
                    If Utility.CC(txtbDuration.Text).Length > 0 Then
                        dtmActDate = ResultsCommon.CalculateDate(intCounter1 - 7, txtbTSStartDate.Text)
                        strDate = dtmActDate.ToString

                        Try
                            decDuration = CDec(txtbDuration.Text)
                        Catch
                            lblErrors.Visible = True
                            lblErrors.Text = "Invalid Duration of " & HttpUtility.HtmlEncode(txtbDuration.Text.Trim) & " for " & CDate(strDate).ToString.Replace(" 12:00:00 AM", "") & ".  "
                            Exit For
                        End Try

                        ' Only positive durations are saved, but every non-empty cell that
                        ' converts is counted below.
                        If Utility.DC(txtbDuration.Text) > 0 Then
                            intResult = ResultsCommon.AddActivity(Sys, ResultsCommon.sqlEncode(txtbActivityType.Text), 0, "", strUser, Utility.CC(ResultsCommon.sqlEncode(strDate)), CLng(Utility.NC(txtbContactID.Text)), ResultsCommon.sqlEncode(txtbDescription.Text), "", 64, 0, "", Utility.CC(ResultsCommon.sqlEncode(txtbProjectCode.Text)), "", 0, "", 0, 0, CDec(Utility.DC(txtbDuration.Text)), "Y")
                        End If

                        ' intResult holds the last AddActivity result; a negative value stops the
                        ' method here and leaves the row in edit mode.
                        If intResult < 0 Then
                            lblErrors.Visible = True
                            lblErrors.Text = "There is a problem with the values you are trying to save. Please verify your entries and try again."
                            Exit Sub
                        End If
                        intUpdateCount = intUpdateCount + 1
                    End If
                End If
            Next intCounter1

            ' Leaves edit mode and restores the footer, column 1 and the Export and Cancel
            ' buttons.
            dgTimeEntryGrid.ShowFooter = True
            dgTimeEntryGrid.Columns(1).Visible = True
            dgTimeEntryGrid.EditItemIndex = -1
            btnExport.Enabled = True
            btnCancel.Enabled = True

            strResult = ""
            If intUpdateCount > 0 Then
                LoadData()
                strResult = "<font color=green>Activities added:  " & intUpdateCount.ToString & "</font>"
            Else
                strResult = "No activities were added."
            End If
            lblErrors.Visible = True
            ' Appended rather than assigned, so a duration error set in the loop appears before
            ' the count.
            lblErrors.Text = lblErrors.Text & strResult
        End If
    End Sub

    ''' <summary>
    ''' Handles every grid command but acts only on two: commands from the footer row (Save and
    ''' NewDefaultDesc) and the List command from data rows. Footer commands first check the
    ''' contact, project and activity type, store the checked values in the hidden fields and stop
    ''' on the first invalid one.
    ''' </summary>
    Public Sub TimeEntryGridAction(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgTimeEntryGrid.ItemCommand

        Dim objTimeSheetModule As New clsTimesheet
        Dim intResult As Integer

        Dim strUser As String
        Dim txtbContactID As System.Web.UI.WebControls.TextBox
        Dim txtbProjectCode As System.Web.UI.WebControls.TextBox
        Dim txtbActivityType As System.Web.UI.WebControls.TextBox

        Dim txtbDescription As System.Web.UI.WebControls.TextBox
        Dim strDate As String
        Dim intCounter1 As Integer
        Dim intSaveCount As Integer

        Dim decDuration As Decimal
        Dim strResult As String
        Dim intDayCount As Integer
        Dim dtmCurrentDate As Date

        Dim strSummaryURL As String
        Dim strScript As String

        Dim strCommandArg As String
        Dim intPosition As Integer
        Dim intLastPosition As Integer
        Dim strID As String
        Dim strType As String
        Dim strCode As String
        Dim txtbDay As TextBox


        Me.Page.Validate()
        If IsValid Then

            If e.Item.ItemType = ListItemType.Footer Then
                lblErrors.Visible = False
                lblErrors.Text = ""

                strUser = ddlUsers.SelectedItem.Text
                If Utility.CC(strUser).Length = 0 Then
                    strUser = Sys.objSecurity.UserID
                End If

                txtbContactID = New System.Web.UI.WebControls.TextBox
                txtbProjectCode = New System.Web.UI.WebControls.TextBox
                txtbDescription = New System.Web.UI.WebControls.TextBox
                txtbActivityType = New System.Web.UI.WebControls.TextBox
                intResult = 0

                ' The footer controls are found by ID, so the footer template must contain these
                ' four IDs.
                txtbContactID = CType(e.Item.FindControl("ftrtxtbContactID"), TextBox)
                txtbProjectCode = CType(e.Item.FindControl("ftrtxtbProjectCode"), TextBox)
                txtbActivityType = CType(e.Item.FindControl("ftrtxtbActivityType"), TextBox)
                txtbDescription = CType(e.Item.FindControl("ftrtxtbDescription"), TextBox)

                'validate the contact ID
                If Utility.CC(txtbContactID.Text).Length > 0 Then
                    ' VerifyValue returning 0 is treated as valid; an empty contact skips the
                    ' check and leaves intResult at 0.
                    intResult = ResultsCommon.VerifyValue(Sys, txtbContactID.Text, "ContactID", "Results_Contacts", 0)
                End If

                If intResult = 0 Then
                    hidContactID.Value = Utility.CC(txtbContactID.Text)
                Else
                    lblErrors.Visible = True
                    lblErrors.Text = "Invalid Contact ID " & HttpUtility.HtmlEncode(txtbContactID.Text) & ". Please use the lookup to select a valid Contact."
                    Exit Sub
                End If

                'validate the project code
                If Utility.CC(txtbProjectCode.Text).Length > 0 Then
                    intResult = ResultsCommon.VerifyValue(Sys, txtbProjectCode.Text, "Code", "Results_Projects", 1)
                End If

                If intResult = 0 Then
                    hidProjectCode.Value = Utility.CC(txtbProjectCode.Text)
                Else
                    lblErrors.Visible = True
                    lblErrors.Text = "Invalid Project Code " & HttpUtility.HtmlEncode(txtbProjectCode.Text) & ". Please use the lookup to select a valid Project."
                    Exit Sub
                End If

                If Utility.CC(txtbActivityType.Text).Length > 0 Then
                    intResult = ResultsCommon.VerifyValue(Sys, txtbActivityType.Text, "Code", "Lookup_ActivityTypes", 1)
                    If intResult = 0 Then
                        hidActivityType.Value = txtbActivityType.Text
                    Else
                        lblErrors.Visible = True
                        lblErrors.Text = "Invalid Activity Type " & HttpUtility.HtmlEncode(txtbActivityType.Text) & ". Please use the lookup to select a valid Activity Type."
                        Exit Sub
                    End If
                Else
                    hidActivityType.Value = Sys.Value("CFG_ACTIVITY_TYPE")
                    txtbActivityType.Text = hidActivityType.Value
                End If

                If Utility.CC(txtbDescription.Text).Length > 0 Then
                    hidActivityDesc.Value = txtbDescription.Text
                Else
                    hidActivityDesc.Value = Utility.CC(objTimeSheetModule.GetDescription(Sys, txtbActivityType.Text))
                End If

                Select Case e.CommandName
                    Case "Save"

                        intSaveCount = 0
                        intCounter1 = 0
                        ' With the 38 columns SetDataGridHeaders expects, intDayCount is 30 and
                        ' the loop reads ftrtxtbDay0 to ftrtxtbDay30; each index is the day offset
                        ' from the start date.
                        intDayCount = dgTimeEntryGrid.Columns.Count - 8
                        strDate = ""
                        decDuration = Utility.DC(0)
                        For intCounter1 = 0 To intDayCount
                            txtbDay = New TextBox
                            txtbDay = CType(e.Item.FindControl("ftrtxtbDay" & intCounter1.ToString), TextBox)
                            If Utility.CC(txtbDay.Text).Length > 0 Then
                                dtmCurrentDate = ResultsCommon.CalculateDate(intCounter1, txtbTSStartDate.Text)
                                strDate = dtmCurrentDate.ToString
                                Try
                                    decDuration = CDec(txtbDay.Text)
                                Catch
                                    lblErrors.Visible = True
                                    lblErrors.Text = "Invalid Duration value " & HttpUtility.HtmlEncode(txtbDay.Text.Trim) & " for " & strDate & ". "
                                    Exit For
                                End Try

                                ' Only positive durations are saved, and only while no earlier
                                ' call has returned a negative result.
                                If (Utility.DC(txtbDay.Text) > 0) And (intResult >= 0) Then
                                    intResult = ResultsCommon.AddActivity(Sys, ResultsCommon.sqlEncode(txtbActivityType.Text), 0, "", strUser, Utility.CC(ResultsCommon.sqlEncode(strDate)), CLng(Utility.NC(txtbContactID.Text)), ResultsCommon.sqlEncode(txtbDescription.Text), "", 64, 0, "", Utility.CC(ResultsCommon.sqlEncode(txtbProjectCode.Text)), "", 0, "", 0, 0, CDec(Utility.DC(txtbDay.Text)), "Y")
                                End If
                                If intResult < 0 Then
                                    lblErrors.Visible = True
                                    lblErrors.Text = "There is a problem with the values you are trying to save. Please verify your entries and try again."
                                    Exit Sub
                                End If
                                ' Every non-empty day that converts is counted, including zero
                                ' values that were not saved.
                                intSaveCount = intSaveCount + 1
                            End If
                        Next intCounter1
                        ' re-open any stuff that closes automatically.
                        btnExport.Enabled = True
                        btnCancel.Enabled = True

                        strResult = ""
                        ' The grid is reloaded only when something was counted, so new activities
                        ' appear at once.
                        If intSaveCount > 0 Then
                            LoadData()
                            strResult = "<font color=green>Activities added:  " & intSaveCount.ToString & "</font>"
                        Else
                            strResult = "No activities were added."
                        End If
                        lblErrors.Visible = True
                        lblErrors.Text = lblErrors.Text & strResult

                    ' Replaces the footer description with the default description of the footer's
                    ' activity type, without saving.
                    Case "NewDefaultDesc"
                        hidActivityDesc.Value = Utility.CC(objTimeSheetModule.GetDescription(Sys, txtbActivityType.Text))
                        txtbDescription.Text = hidActivityDesc.Value
                End Select

            ElseIf (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then
                ' The command argument must be "ID,Code,Type" with at least two commas; it is
                ' split at the first and last comma, so "1042,A,B,CALL" gives ID "1042", code
                ' "A,B" and type "CALL".
                If e.CommandName = "List" Then

                    strCommandArg = CStr(e.CommandArgument)
                    intPosition = strCommandArg.IndexOf(",")
                    intLastPosition = strCommandArg.LastIndexOf(",")
                    strID = strCommandArg.Substring(0, intPosition)
                    strCode = strCommandArg.Substring(intPosition + 1, intLastPosition - intPosition - 1)
                    strType = strCommandArg.Substring(intLastPosition + 1)
                    strSummaryURL = GetSummaryURL("Details", strID, strCode, strType)

                    strScript = "<script language='javascript'> "
                    strScript = strScript & " window.open(""" & strSummaryURL & """, ""OpenItemSummary"",""width=800,height=500,scrollbars,resizable,top=25,left=50"");"
                    strScript = strScript & "</script>"
                    ClientScript.RegisterClientScriptBlock(Me.Page.GetType(), "OpenItemSummary", strScript)
                    ' Rebinds after registering the popup script so the grid is rendered again on
                    ' this postback.
                    LoadData()
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the grid's SelectedIndex, which is -1 when no row is selected.
    ''' </summary>
    Public Function GetID() As Integer
        Return dgTimeEntryGrid.SelectedIndex
    End Function

    ''' <summary>
    ''' Looks in the last row of the grid's inner table, where the footer is when it is shown, for
    ''' the named control and returns its UniqueID with ':' replaced by '_'. The control must exist
    ''' in that row, since its UniqueID is read without a check.
    ''' </summary>
    Public Function GetFooterID(ByVal strControl As String) As String
        Dim intLastPosition As Integer
        Dim strResult As String = "0"
        Dim txtbControl As TextBox

        intLastPosition = dgTimeEntryGrid.Controls(0).Controls.Count - 1
        txtbControl = dgTimeEntryGrid.Controls(0).Controls(intLastPosition).FindControl(strControl)
        strResult = (txtbControl.UniqueID.Replace(":", "_"))
        Return strResult
    End Function

    ''' <summary>
    ''' Returns the value kept in the matching hidden field; any other field name gives "".
    ''' </summary>
    Public Function GetValue(ByVal fieldType As String) As String
        Dim strID As String = ""
        Select Case fieldType
            Case "ContactID"
                strID = hidContactID.Value
            Case "ProjectCode"
                strID = hidProjectCode.Value
            Case "ActivityType"
                strID = hidActivityType.Value
            Case "ActivityDesc"
                strID = hidActivityDesc.Value
        End Select

        Return strID

    End Function

    Private Sub dgTimeEntryGrid_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgTimeEntryGrid.ItemDataBound
    End Sub

    ''' <summary>
    ''' Keeps the end date in step whenever the start date text changes, using the duration
    ''' currently selected.
    ''' </summary>
    Private Sub txtbTSStartDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbTSStartDate.TextChanged
        txtbTSEndDate.Text = GetEndDate()
    End Sub
End Class
