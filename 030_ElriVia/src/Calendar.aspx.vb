' A web page showing one day of calendar activities in a planner grid, with a task list, a month
' calendar and a user drop-down. Page_Load checks security, builds the banner and menu and sizes
' the planner, then on first load configures the display, binds users and loads tasks and
' activities. Each navigation or user handler rebuilds a where clause through GetUserListFilter
' and reloads planner items, which PreRender binds. Editing opens a child window through
' registered script: CellsSelected stores a new event in Session for EventCustomEdit to read back.
' CalendarIsParent, set when a child window opens, makes Page_Load reload data on the following
' postback.
Option Explicit On 

Imports CommonDBLayer
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports BRIRENEX.WebPlanner
Imports System.Diagnostics
Imports System.Math
Imports System.Drawing
Imports System.Data.OleDb


Partial Public Class Calendar
    Inherits XForm

    ''' <summary>
    ''' Filled by ResultsCommon.SetSys in Page_Load; the same reference is handed to
    ''' CalendarActivities, so settings changed through either are shared.
    ''' </summary>
    Dim Sys As CommonSystem.clsSystem
    ''' <summary>
    ''' Created anew on every Page_Load; all data access and the page's cross-request flags
    ''' (UserList, CalendarIsParent, CalendarRefresh) go through it.
    ''' </summary>
    Public CalendarActivities As clsCalendar
    Private pageTitle As System.Web.UI.HtmlControls.HtmlGenericControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strWhereClause, Action As String

        ' Failure to set up the system object, or a missing security object, sends the user to the
        ' results page's security activity instead of building the calendar.
        If ResultsCommon.SetSys(Me, Sys) = False Or Sys.objSecurity Is Nothing Then
            Response.Redirect("Results.aspx?activity=security")
        Else

            'Inserted to update licensing key values and keep the banner full.
            ResultsCommon.SetLicensingValues(Sys)

            Sys.BannerHTML = ResultsCommon.BannerString(Sys, Sys.BannerHeight, True)

            CalendarActivities = New clsCalendar

            CalendarActivities.Sys = Sys
            CalendarActivities.Sys.objCommonDB.ContinuousConnection = False

            lblErrors.Visible = False

            ltlHeader.Text = CalendarActivities.Sys.BannerHTML

            CalendarActivities.PrivateContact = False
            CalendarActivities.TaskActivityType = ""

            ' The Then branch is empty on purpose: only when NewCalendarWindow is "Y" and the WAM
            ' value is TRUE is the toolbar kept and the main menu left out.
            If CalendarActivities.NewCalendarWindow = "Y" And Utility.CC(UtilityWeb.GetCgiValue(Sys, "WAM")).ToUpper() = "TRUE" Then
            Else
                ToolbarTop.Visible = False
                MainMenu.Text = SecurityHTML.SOLROTIAMainMenu(CalendarActivities.Sys, True, "#DBEAF5", "#000080")
            End If

            If Not Request.Cookies("ScreenWidth") Is Nothing Then
                CalendarActivities.ScreenWidth = Request.Cookies("ScreenWidth").Value
            End If

            ' Width is 75% of the screen width and height 60% of that width; for a ScreenWidth of
            ' 1280 the planner is 960 by 576 pixels. Without the cookie, ScreenWidth keeps
            ' whatever value clsCalendar supplies.
            ResultsWebPlanner.Width = Unit.Pixel(CalendarActivities.ScreenWidth * 0.75)
            ResultsWebPlanner.Height = Unit.Pixel(ResultsWebPlanner.Width.Value * 0.6)

            If Page.IsPostBack = False Or CalendarActivities.CalendarIsParent = True Then
                If CalendarActivities.CalendarIsParent = True Then
                    CalendarActivities.CalendarIsParent = False
                    ' On a first load the block below does the loading, so reloading here only on
                    ' a postback keeps data from loading twice when the flag is set.
                    If Page.IsPostBack = True Then
                        strWhereClause = CalendarActivities.GetUserListFilter(True, ddlUsers.SelectedItem.Text)
                        LoadTasks(strWhereClause)
                        LoadActivities(strWhereClause)
                        ResultsWebPlanner.DataBind()
                    End If
                End If
                ' SetUserDisplay must run before GetUserListFilter, because the filter reads
                ' ddlUsers.SelectedItem, which exists only after the drop-down is bound.
                If Page.IsPostBack = False Then
                    SetDisplay(ResultsWebPlanner)
                    SetUserDisplay()
                    strWhereClause = CalendarActivities.GetUserListFilter(True, ddlUsers.SelectedItem.Text)
                    LoadTasks(strWhereClause)
                    LoadActivities(strWhereClause)
                    ResultsWebPlanner.DataBind()

                End If
            End If
            ' On a first load with the first user entry selected, the page asks the browser to
            ' reload itself once; the reload finds CalendarRefresh set, clears it and writes no
            ' further script.
            If CalendarActivities.CalendarRefresh = True Then
                CalendarActivities.CalendarRefresh = False
            ElseIf CalendarActivities.UserList = 0 And Not Page.IsPostBack Then
                CalendarActivities.CalendarRefresh = True
                Response.Write("<script>history.go(0)</script>")
            End If
            BuildToolbarEvents()

            ' The toolbar script from BuildToolbarEvents reopens this page with Action=CLOSE,
            ' which lands here.
            Action = Utility.CC(UtilityWeb.GetCgiValue(Sys, "ACTION"))
            Select Case Action

                Case "CLOSE"
                    Call btnReturn_Click()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Emits a client function that reads the clicked button's tag from the toolbar's client
    ''' object, named after ToolbarTop.ClientID; a CLOSE tag reopens Calendar.aspx in the parent
    ''' frame with Action=CLOSE and the current UserString.
    ''' </summary>
    Private Sub BuildToolbarEvents()
        Dim Function1 As String
        Dim Function2 As String
        Dim Function3 As String
        Dim WindowString As String

        Function1 = ""
        Function2 = "      window.open('"
        Function3 = "','_parent');"

        WindowString = ""

        WindowString = Sys.SWServerName & "Calendar.aspx?UserString=" & Sys.objSecurity.UserString

        Function1 &= " <script language='javascript'>"
        Function1 &= "  function onToolbarButtonClick(id) {"
        Function1 = Function1 & " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"
        Function1 = Function1 & "if(tag == 'CLOSE')" & Function2 & WindowString & "&Action=CLOSE" & Function3

        Function1 &= "} </script>"

        ClientScript.RegisterClientScriptBlock(Me.Page.GetType, "onToolbarEvents", Function1)
    End Sub

    ''' <summary>
    ''' Binds the drop-down with user IDs as text and RowID values, restores the saved selection and
    ''' shows the list only when ValroRix is true.
    ''' </summary>
    Private Sub SetUserDisplay()
        Dim ds As DataSet

        ds = CalendarActivities.GetUserList(True)

        ddlUsers.DataSource = ds
        ddlUsers.DataTextField = "UserID"
        ddlUsers.DataValueField = "RowID"
        ddlUsers.ToolTip = ""
        ddlUsers.DataBind()
        ' UserList must be a valid index into the bound list; the DropDownList throws for an index
        ' outside it.
        ddlUsers.SelectedIndex = CalendarActivities.UserList

        If Sys.objSecurity.ValroRix Then
            ddlUsers.Visible = True
        Else
            ddlUsers.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' scale is the number of planner rows per hour. With CFG_CALDEFINCR 15, scale is 4, RowHeight
    ''' 15, EndPosition 96 and, for a 08:00 day start, ActiveStartPosition (8 - 1) * 4 = 28, so the
    ''' view opens one hour before the day start. An increment of zero makes the division infinite
    ''' and the Integer conversion fail.
    ''' </summary>
    Private Sub SetDisplay(ByVal planner As WebPlanner)

        Dim display As PlannerDisplay = ResultsWebPlanner.Display
        display.TimeUnit = CInt(Sys.Value("CFG_CALDEFINCR"))
        Dim scale As Integer = 60 / display.TimeUnit

        ' CalDate from the query string is converted implicitly to a Date; without it the page
        ' opens on today.
        If Request.QueryString("CalDate") Is Nothing Then
            ResultsDayController.Date = Date.Today
        Else
            ResultsDayController.Date = (Request.QueryString("CalDate"))
        End If

        ' Only the time-of-day part of the configured start time is used; the active period always
        ' lasts nine hours from it.
        If Sys.Value("CFG_CALENDAR_DAYSTARTTIME") <> "" Then
            ResultsDayController.ActiveStartTime = CDate(Sys.Value("CFG_CALENDAR_DAYSTARTTIME")).TimeOfDay
        End If

        display.ActiveStartPosition = (ResultsDayController.ActiveStartTime.TotalHours - 1) * scale
        ResultsDayController.ActiveEndTime = ResultsDayController.ActiveStartTime.Add(TimeSpan.FromHours(9))

        display.EndPosition = 24 * scale
        display.RowHeight = 60 / scale

        ResultsWebPlanner.Controller.Date = ResultsDayController.Date
        calResultsDates.SelectedDate = ResultsDayController.Date


    End Sub

    ''' <summary>
    ''' Resources are reloaded before LoadData so activities can be placed against the current user
    ''' columns; with the first user entry selected the day is split into one column per resource.
    ''' </summary>
    Private Sub LoadActivities(ByRef strWhereClause As String)

        ResultsWebPlanner.Items.Clear()
        LoadUsers(CalendarActivities.GetUserListFilter(False, ddlUsers.SelectedItem.Text))
        CalendarActivities.LoadData(strWhereClause, ResultsDayController.Date, ResultsWebPlanner)

        If CalendarActivities.UserList = 0 Then
            ResultsDayController.DayMapping = DayMapType.MultiResource
        End If

    End Sub

    ''' <summary>
    ''' Each row becomes a planner resource keyed by RowID and captioned with UserID, the same value
    ''' and text the drop-down uses, so EventCustomEdit can map a resource ID back to a drop-down
    ''' item.
    ''' </summary>
    Private Sub LoadUsers(ByVal StrWhereClause As String)
        Dim oRs As CommonDBLayer.Arrayset

        ResultsWebPlanner.Resources.Clear()

        oRs = CalendarActivities.GetUserDropDownList(StrWhereClause)
        Do While Not oRs.EOF
            ResultsWebPlanner.Resources.Add(New Resource(oRs.DefField("RowID").Value(0), CType(oRs.DefField("UserID").Value(0), String)))
            oRs.MoveNext()
        Loop
        oRs.CloseArraySet()
    End Sub
    ''' <summary>
    ''' Items carry ActivityID as value; lbTasks_SelectedIndexChanged treats the value "0" as the
    ''' blank line that creates a new task.
    ''' </summary>
    Private Sub LoadTasks(ByRef strWhereClause As String)
        lbTasks.Items.Clear()
        lbTasks.DataSource = CalendarActivities.LoadTasks(strWhereClause, ddlUsers.SelectedItem.Text)
        lbTasks.DataValueField = "ActivityID"
        lbTasks.DataTextField = "Description"
        lbTasks.DataBind()
    End Sub
    ''' <summary>
    ''' Runs after the click and change handlers, so the label and calendar show the date they set,
    ''' and the rebind on postback renders the items they reloaded.
    ''' </summary>
    Private Sub webPlanner_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResultsWebPlanner.PreRender

        lblDayofWeek.Text = ResultsWebPlanner.Controller.Date.ToLongDateString
        calResultsDates.SelectedDate = ResultsWebPlanner.Controller.Date

        'Set the Start Time of the New Event on a RightDblClick to Now
        ResultsWebPlanner.DefaultEvent.PlannerStartTime = Now

        'ToolTips
        ResultsWebPlanner.EventCaption.CaptionHintStyle = CaptionHintContent.CaptionHint

        ResultsWebPlanner.SideBar.Width = 75

        If Page.IsPostBack Then
            ResultsWebPlanner.DataBind()
        End If

    End Sub
    ''' <summary>
    ''' Opens the activity form for table 57 in a window named SWActivity, reused on later clicks.
    ''' An event without a key is the one CellsSelected stored in Session, and it becomes a new
    ''' activity prefilled with its user and times. Otherwise the key is the ActivityID put into the
    ''' form's where clause.
    ''' </summary>
    Private Sub webplanner_EventCustomClicked(ByVal sender As Object, ByVal e As BRIRENEX.WebPlanner.PlannerEventClickEventArgs) Handles ResultsWebPlanner.EventCustomEdit
        Dim NewTaskURL As String
        Dim JavaString As String
        Dim plannerEvent As PlannerEvent

        NewTaskURL = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & 57 & "&UserString=" & Sys.objSecurity.UserString & "&FormOnly=Y" & "&UDFTab=2"
        CalendarActivities.CalendarIsParent = True
        CalendarActivities.TaskActivityType = ""

        'IF clicked on a blank event then create a new event(activity)
        '      otherwise, get the recordid selected and open the form
        If e.Event.Key = "" Then
            ' Depends on CellsSelected having stored the event earlier; with no entry in Session
            ' this is Nothing and the next line fails.
            plannerEvent = Session("PlannerEvent")
            CalendarActivities.UserID = ddlUsers.Items.FindByValue(plannerEvent.ResourceID).Text
            CalendarActivities.BeginDate = plannerEvent.PlannerStartTime
            CalendarActivities.EndDate = plannerEvent.PlannerEndTime
            NewTaskURL &= "&Activity=NEW"
        Else
            Dim rowIDActivity As Integer
            ' The key must be numeric; CInt throws for anything else.
            rowIDActivity = CInt(e.Event.Key)
            NewTaskURL = NewTaskURL & "&WhereClause=Results_Activities.ActivityID=" & rowIDActivity.ToString() & "&PrivateContact=" & CalendarActivities.IsContactPrivate(rowIDActivity.ToString())

        End If
        JavaString = "<script language='javascript'> window.open('" & NewTaskURL & "', 'SWActivity');</script>"


        ClientScript.RegisterClientScriptBlock(Me.Page.GetType, "SWActivity", JavaString)

    End Sub
    ''' <summary>
    ''' The planner raises EventCustomEdit after this, and that handler reads the stored event back
    ''' from Session.
    ''' </summary>
    Private Sub webplanner_CellsSelected(ByVal sender As System.Object, ByVal e As BRIRENEX.WebPlanner.PlannerCellsSelectedEventArgs) Handles ResultsWebPlanner.CellsSelected
        Dim plannerEvent As PlannerEvent

        plannerEvent = ResultsWebPlanner.CreateEventAtSelection
        Session.Add("PlannerEvent", plannerEvent)

        'EventCustomEdit will be fired handling the testing for the cell and creating the event
    End Sub

    ''' <summary>
    ''' After removing the event, both the task list and the planner items are reloaded from the
    ''' data source, so the page shows stored state rather than only the local removal.
    ''' </summary>
    Private Sub webPlanner_EventDeleted(ByVal sender As Object, ByVal e As PlannerEventEventArgs) Handles ResultsWebPlanner.EventDeleted

        Dim strWhereClause As String

        ResultsWebPlanner.Items.Remove(e.Event)
        strWhereClause = CalendarActivities.GetUserListFilter(True, ddlUsers.SelectedItem.Text)
        lbTasks.Items.Clear()
        LoadTasks(strWhereClause)
        ResultsWebPlanner.Items.Clear()
        LoadActivities(strWhereClause)

    End Sub

    ''' <summary>
    ''' Only the day view changes with the date, so activities are reloaded and the task list is
    ''' left as it is.
    ''' </summary>
    Private Sub calResultsDates_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles calResultsDates.SelectionChanged
        Dim strWhereClause As String

        ResultsDayController.Date = calResultsDates.SelectedDate
        strWhereClause = CalendarActivities.GetUserListFilter(True, ddlUsers.SelectedItem.Text)

        ResultsWebPlanner.Items.Clear()
        LoadActivities(strWhereClause)

    End Sub

    ''' <summary>
    ''' Runs once for each day the month calendar renders, each making its own CheckForAppointments
    ''' query; days that have appointments are drawn in red.
    ''' </summary>
    Public Sub RenderCalendarDays(ByVal source As Object, ByVal e As DayRenderEventArgs)
        Dim strWhereClause As String

        strWhereClause = CalendarActivities.GetUserListFilter(False, ddlUsers.SelectedItem.Text)

        If CalendarActivities.CheckForAppointments(strWhereClause, CDate(e.Day.Date)) Then
            e.Cell.ForeColor = Color.Red
        End If

    End Sub
    Private Sub lbTasks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbTasks.SelectedIndexChanged


        Dim NewTaskURL As String
        Dim JavaString As String


        CalendarActivities.CalendarIsParent = True
        NewTaskURL = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & 57 & "&UserString=" & Sys.objSecurity.UserString & "&FormOnly=Y" & "&UDFTab=2"

        'If a blank line was selected then create a new activity of type Task
        '      otherwise, get the recordid selected and open the form
        If lbTasks.SelectedItem Is Nothing Then
            Exit Sub
        ElseIf lbTasks.SelectedItem.Value = "0" Then

            ' "{All Users}" is not a real user, so a new task is assigned to the logged-in user;
            ' IIf evaluates both branches either way.
            CalendarActivities.UserID = IIf(ddlUsers.SelectedItem.Text = "{All Users}", Sys.objSecurity.UserID, ddlUsers.SelectedItem.Text)
            CalendarActivities.TaskActivityType = "TASK"
            NewTaskURL &= "&Activity=NEW"
        Else
            Dim rowIDActivity As Integer
            rowIDActivity = CInt(lbTasks.SelectedItem.Value)
            NewTaskURL = NewTaskURL & "&WhereClause=Results_Activities.ActivityID=" & rowIDActivity.ToString() & "&PrivateContact=" & CalendarActivities.IsContactPrivate(rowIDActivity.ToString())

        End If
        JavaString = "<script language='javascript'> window.open('" & NewTaskURL & "', 'SWTask');</script>"

        ClientScript.RegisterClientScriptBlock(Me.Page.GetType, "SWTask", JavaString)
    End Sub
    ''' <summary>
    ''' VisibleDate moves the month calendar so the new day stays on screen even when it crosses
    ''' into another month.
    ''' </summary>
    Private Sub Prev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Prev.Click
        Dim strWhereClause As String

        ResultsDayController.Prev()
        calResultsDates.VisibleDate = ResultsDayController.Date
        calResultsDates.SelectedDate = ResultsDayController.Date

        strWhereClause = CalendarActivities.GetUserListFilter(True, ddlUsers.SelectedItem.Text)

        ResultsWebPlanner.Items.Clear()
        LoadActivities(strWhereClause)

    End Sub

    Private Sub NextDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NextDay.Click
        Dim strWhereClause As String

        ResultsDayController.Next()
        calResultsDates.VisibleDate = ResultsDayController.Date
        calResultsDates.SelectedDate = ResultsDayController.Date

        strWhereClause = CalendarActivities.GetUserListFilter(True, ddlUsers.SelectedItem.Text)

        ResultsWebPlanner.Items.Clear()
        LoadActivities(strWhereClause)

    End Sub

    Private Sub Today_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Today.Click
        Dim strWhereClause As String

        ResultsDayController.Date = Date.Today
        calResultsDates.VisibleDate = ResultsDayController.Date
        calResultsDates.SelectedDate = Date.Today

        strWhereClause = CalendarActivities.GetUserListFilter(True, ddlUsers.SelectedItem.Text)

        ResultsWebPlanner.Items.Clear()
        LoadActivities(strWhereClause)

    End Sub

    ''' <summary>
    ''' The index and text are saved on CalendarActivities, so the selection is restored by
    ''' SetUserDisplay and used in the filters built afterwards.
    ''' </summary>
    Private Sub ddlUsers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlUsers.SelectedIndexChanged
        Dim strWhereClause As String

        CalendarActivities.UserList = ddlUsers.SelectedIndex
        CalendarActivities.ddlSrchAssignedTo = ddlUsers.SelectedItem.Text

        ResultsWebPlanner.Resources.Clear()

        LoadUsers(CalendarActivities.GetUserListFilter(False, ddlUsers.SelectedItem.Text))

        strWhereClause = CalendarActivities.GetUserListFilter(True, ddlUsers.SelectedItem.Text)

        lbTasks.Items.Clear()
        LoadTasks(strWhereClause)

        ResultsWebPlanner.Items.Clear()
        LoadActivities(strWhereClause)


    End Sub
    ''' <summary>
    ''' Frees the planner controls, then submits the opener's first form, so the opening page posts
    ''' back and refreshes, and closes this window.
    ''' </summary>
    Private Sub btnReturn_Click()
        ResultsWebPlanner.Resources.Clear()
        ResultsWebPlanner.Items.Clear()
        ResultsWebPlanner.Dispose()
        ResultsDayController.Dispose()

        ' close popup/modal window.
        Response.Write("<script>window.opener.document.forms[0].submit();window.close();</script>")
    End Sub

End Class
