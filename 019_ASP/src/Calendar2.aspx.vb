' Shows a Telerik RadScheduler calendar of activity appointments for one or more owners, filtered
' by department, and sends adding or editing to the activity form by redirect. On the first
' request Page_Load sets field mappings and day bounds. It then either restores the last view from
' the session or builds the department and owner lists, and binds appointments for the checked
' owners. Each owner becomes a scheduler resource whose list-box colour is reused for appointment
' styles and resource headers. Context-menu, toolbar and reminder handlers write changes through
' AppointmentItem and rebind on success, and Page_Unload saves the view state to
' Session("CalendarView") for the next first load.
Imports Telerik.Web.UI
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Web.UI.WebControls
Imports AppointmentDataBoundEventArgs = Telerik.Web.UI.SchedulerEventArgs
Imports CommonSystem
Imports System.Text

Partial Public Class Calendar2
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Class Variables "

    ''' <summary>
    ''' Per-request system context filled by SetSys in Page_Load; every data call and redirect below
    ''' reads settings, security and error text from it, so no handler can run before Page_Load has
    ''' set it.
    ''' </summary>
    Private Sys As clsSystem

#End Region

#Region " Page Init "

    ''' <summary>
    ''' Runs on every request, postback or not, so the session always holds the calendar state from
    ''' the end of the last request; SetCalendarParams reads it back on the next first load.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Unload
        SaveCalendarParams()
    End Sub

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Without a system context or security object the user cannot be resolved, so the page
        ' redirects to the security result page and stops before any control is touched.
        If Not SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        SetLicensingValues(Sys)

        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)

        ' The request-string list is rebuilt on each request with a single entry, keyed by the
        ' counter 0, holding the server host plus this request's raw URL.
        Session("Counter") = 0
        If Session("requestString") IsNot Nothing Then
            Session("requestString") = Nothing
        End If
        Session("requestString") = _
          New SortedList From {{Session("Counter"), _
                                SysSWServerHost + Sys.WebParent.request.rawURL}}


        If Not (Page.IsPostBack) Then

            ' Today is only the default; SetCalendarParams overwrites it below when saved state
            ' exists.
            RadScheduler1.SelectedDate = Date.Now

            If IsDate(Sys.Value("CFG_Calendar_DayStartTime")) Then ' If a special starting time has been set in the config, use that as the day start time instead of the default 8:00.
                Dim defaultStartTime As DateTime = CType(Sys.Value("CFG_Calendar_DayStartTime"), Date)
                ' Only the time-of-day part of the configured value is used, so a full date and
                ' time still yields just the start time.
                RadScheduler1.DayStartTime = defaultStartTime.TimeOfDay()
            Else
                RadScheduler1.DayStartTime = New TimeSpan(8, 0, 0)
            End If

            ' GetEndTime adds to DayStartTime, so the start time has to be set first.
            RadScheduler1.DayEndTime = GetEndTime()

            'Set the minutes per row drop down's radio buttons when the page loads
            DirectCast(RadToolBarScheduler.Items.FindItemByText("Minutes Per Row"), RadToolBarDropDown).Buttons.FindButtonByValue("30").ImageUrl = "IMAGES/check.gif"

            ' Field mappings must be in place before BindAppointments assigns any data source.
            InitializeAppointments()

            'Bind departments and bind owners
            If Session("CalendarView") IsNot Nothing Then
                ' Restoring rebuilds departments and owners itself and re-checks the saved owners.
                SetCalendarParams()
            Else
                BindDepartments()
                BindOwners()
            End If
            ' Grouping by the Owner resource type that BindOwners registers gives each checked
            ' owner its own column or row.
            RadScheduler1.GroupBy = "Owner"

            ' With nothing checked no appointments are loaded; BindOwners normally leaves at least
            ' one owner checked.
            If (listBoxOwners.CheckedItems.Count > 0) Then
                BindAppointments()
            End If
        Else
            'Check to see if it's a delete appointment postback
            If Request.Form("__EVENTTARGET") = "DeleteAppointment" Then  'Delete Appointment
                ' Client script posts back with the target DeleteAppointment and the appointment
                ' ID as the argument, which CInt turns into the ID.
                DeleteAppointment(CInt(Request.Form("__EVENTARGUMENT")))
            End If

            ' A postback raised by a control sets __EVENTTARGET, so the data source is reassigned
            ' here before the control events run; after a successful delete this is a second
            ' rebind.
            If Not String.IsNullOrEmpty(Request.Form("__EVENTTARGET")) Then
                'On any postback with an event target, rebind the appointments
                If listBoxOwners.CheckedItems.Count > 0 Then
                    BindAppointments()
                End If
            End If

        End If
    End Sub

#End Region

#Region " Initialize and Bind Appointments "

    ''' <summary>
    ''' Maps AppointmentItem properties onto scheduler fields; the custom attribute names make
    ''' Completed, ReminderEnabled and ReminderInterval readable through Appointment.Attributes in
    ''' the handlers below.
    ''' </summary>
    Public Sub InitializeAppointments()
        ' Additional Appointment fields (conditionally presented as controls in the recurring appointment popup)
        Dim attrNames As String() = {"Completed", "ReminderEnabled", "ReminderInterval"}

        With RadScheduler1
            .DataKeyField = "AppointmentID"
            .DataStartField = "StartDateTime"
            .DataEndField = "EndDateTime"
            .DataSubjectField = "Description"
            .DataDescriptionField = "LinkInfo"
            .DataReminderField = "ReminderEnabled"
            .CustomAttributeNames = attrNames

            'Handle appointment recurrences
            .DataRecurrenceField = "RecurrenceRule"
            ' Occurrences of a recurring series point back to their parent through RecurrenceID.
            .DataRecurrenceParentKeyField = "RecurrenceID"
        End With
    End Sub

    ''' <summary>
    ''' Items are appended without clearing, so this is called only on a first load, either from
    ''' Page_Load or from SetCalendarParams.
    ''' </summary>
    Private Sub BindDepartments()

        Dim departmentsTable = AppointmentOwnerList.GetAppointmentOwnersDepartments(Sys)

        Dim allDepartmentsItem As New RadComboBoxItem()
        allDepartmentsItem.Text = "All"
        allDepartmentsItem.Value = "All"
        ' All is always the first entry, ahead of the data rows.
        listBoxOwnerDepartments.Items.Add(allDepartmentsItem)

        ' Null and empty department names collapse into one Unassigned entry; for example, rows
        ' Sales, null, empty and Support give All, Sales, Unassigned, Support.
        Dim hasUnassigned As Boolean = False
        For Each departmentRow As DataRow In departmentsTable.Rows
            Dim departmentItem As New RadComboBoxItem()

            If (IsDBNull(departmentRow("Department"))) OrElse (String.IsNullOrEmpty(CStr(departmentRow("Department")))) Then
                If hasUnassigned = False Then
                    departmentItem.Text = "Unassigned"
                    departmentItem.Value = "Unassigned"
                    listBoxOwnerDepartments.Items.Add(departmentItem)
                    hasUnassigned = True
                End If
            Else
                departmentItem.Text = CStr(departmentRow("Department"))
                departmentItem.Value = CStr(departmentRow("Department"))
                listBoxOwnerDepartments.Items.Add(departmentItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the Owner resource type and the owner list for the selected department, giving each
    ''' owner a colour and checking the current user.
    ''' </summary>
    Private Sub BindOwners()
        Dim KnownColors As Array = System.Enum.GetValues(GetType(KnownColor))
        Dim idxColor As New Integer
        ' Colours come from KnownColor enum positions 90 to 149, taken in order and wrapping, so
        ' the 61st owner gets the same colour as the first.
        idxColor = 90

        'Clear the current resources and items on the RadListBox
        RadScheduler1.ResourceTypes.Clear()
        ' Clearing both keeps a single Owner resource type and drops owners left over from a
        ' previous department.
        listBoxOwners.Items.Clear()

        'Setup and add the new resource

        Dim ownerResourceType = New ResourceType("Owner")
        ' Appointments link to an owner through their UserID field, which is matched against each
        ' resource key.
        ownerResourceType.ForeignKeyField = "UserID"
        RadScheduler1.ResourceTypes.Add(ownerResourceType)

        ' SelectedValue may be All or Unassigned as added by BindDepartments; how those are
        ' filtered is decided inside GetAppointmentOwners.
        Dim ownerList = AppointmentOwnerList.GetAppointmentOwners(Sys, listBoxOwnerDepartments.SelectedValue)

        For Each owner As AppointmentOwnerItem In ownerList
            Dim apptColor As Color = Color.FromName(KnownColors(idxColor).ToString())

            'Add an item to the RadListBox as a Color
            Dim myListBoxItem As New RadListBoxItem()
            myListBoxItem.Text = owner.Name
            myListBoxItem.Value = owner.OwnerKey

            ' if current owner, make it checked
            If (String.Equals(owner.OwnerKey, Sys.objSecurity.ProperUserID)) Then
                myListBoxItem.Checked = True
            Else
                myListBoxItem.Checked = False
            End If

            ' The list item's colour is the one source for the owner's resource colour, style
            ' mapping and header in BindAppointments and ResourceHeaderCreated.
            myListBoxItem.BackColor = apptColor
            listBoxOwners.Items.Add(myListBoxItem)

            'Iterate to the next color
            idxColor = idxColor + 1
            If (idxColor >= 150) Then
                idxColor = 90
            End If
        Next

        'If there are no owners checked -- check the first one
        If listBoxOwners.CheckedItems.Count = 0 Then
            ' Makes sure some owner is shown when the current user is not in this department.
            listBoxOwners.Items(0).Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds resources and style mappings from the checked owners only, then loads their
    ''' appointments; only the data source is assigned here.
    ''' </summary>
    Private Sub BindAppointments()

        Dim selectedOwnersAL As New ArrayList
        ' Clearing first keeps repeated calls within one request from adding the same owner twice.
        RadScheduler1.Resources.Clear()
        RadScheduler1.ResourceStyles.Clear()
        For Each item As RadListBoxItem In listBoxOwners.CheckedItems
            'Add selected owners to owners array
            selectedOwnersAL.Add(item.Value)

            'Create a resource to bind to the appointment and add it to appt.Resources
            Dim objApptOwner As New Resource
            objApptOwner.Text = item.Text
            objApptOwner.Type = "Owner"
            objApptOwner.Key = item.Value
            ' Stored as the signed ARGB integer in text, so ResourceHeaderCreated can turn it back
            ' into a Color with FromArgb.
            objApptOwner.Attributes.Add("color", item.BackColor.ToArgb.ToString)
            RadScheduler1.Resources.Add(objApptOwner)

            ' Create a ResourceStyleMapping so we can use CSS styles for the appointments
            ' instead of hardcoding the styles in code
            Dim objApptOwnerStyle As New ResourceStyleMapping
            objApptOwnerStyle.Type = "Owner"
            objApptOwnerStyle.Key = item.Value
            objApptOwnerStyle.Text = item.Text
            objApptOwnerStyle.BorderColor = item.BackColor
            objApptOwnerStyle.BackColor = item.BackColor

            RadScheduler1.ResourceStyles.Add(objApptOwnerStyle)
        Next

        'Bind the RadScheduler
        Dim appointments As AppointmentList = AppointmentList.GetAppointments(Sys, DirectCast(selectedOwnersAL.ToArray(GetType(String)), String()))
        RadScheduler1.DataSource = appointments

    End Sub

#End Region

#Region " Radscheduler events (AppointmentDataBound, AppointmentCreated, ResourceHeaderCreated) "

    ''' <summary>
    ''' Each appointment takes its back colour from the data item; a known priority code also sets
    ''' the border colour and is copied into the Priority attribute.
    ''' </summary>
    Protected Sub RadScheduler1_AppointmentDataBound(ByVal sender As Object, ByVal e As SchedulerEventArgs) Handles RadScheduler1.AppointmentDataBound
        Dim appointItem As AppointmentItem = CType(e.Appointment.DataItem, AppointmentItem)
        e.Appointment.BackColor = appointItem.BackColor

        If Not String.IsNullOrEmpty(appointItem.Priority) Then
            Dim apptClr As Color
            ' Codes L, N and H are the same ones the context menu passes to
            ' SetAppointmentPriority.
            Select Case appointItem.Priority
                Case "L"
                    apptClr = Color.Blue
                    e.Appointment.Attributes("Priority") = "L"
                Case "N"
                    apptClr = Color.Gray
                    e.Appointment.Attributes("Priority") = "N"
                Case "H"
                    apptClr = Color.Red
                    e.Appointment.Attributes("Priority") = "H"
            End Select

            e.Appointment.BorderColor = apptClr
        End If

    End Sub

    Protected Sub RadScheduler1_AppointmentCreated(sender As Object, e As AppointmentCreatedEventArgs) Handles RadScheduler1.AppointmentCreated
        ' ReminderEnabled and ReminderInterval arrive as custom attributes; a reminder is attached
        ' only when enabled and the interval in minutes is positive, so 15 gives a reminder 15
        ' minutes before the start.
        If CType(e.Appointment.Attributes("ReminderEnabled"), Boolean) Then
            Dim minBeforeRemind As Integer = CInt(e.Appointment.Attributes("ReminderInterval"))
            If minBeforeRemind > 0 Then
                e.Appointment.Reminders.Add(New Reminder(minBeforeRemind))
            End If
        End If

        ' The completed panel comes from the appointment template and is hidden in month view;
        ' templates without that panel are left alone.
        Dim pnlCompleted As Panel = TryCast(e.Container.FindControl("pnlApptCompleted"), Panel)
        If Not (IsNothing(pnlCompleted)) Then
            If DirectCast(sender, RadScheduler).SelectedView = SchedulerViewType.MonthView Then
                pnlCompleted.Visible = False
            Else
                pnlCompleted.Visible = True
            End If
        End If
    End Sub

    Protected Sub RadScheduler1_ResourceHeaderCreated(ByVal sender As Object, ByVal e As ResourceHeaderCreatedEventArgs) Handles RadScheduler1.ResourceHeaderCreated
        ' Colours each owner's header from the ARGB text stored in BindAppointments, repeating for
        ' every header created; the late-bound calls on sender need Option Strict off.
        For o As Integer = 0 To CType(sender, RadScheduler).Resources.Count - 1
            Dim owner As Resource = sender.Resources.Item(o)
            Dim ownerColor As Color = Color.FromArgb(CInt(owner.Attributes("color").ToString))
            sender.Resources.Item(o).HeaderControls.Item(0).Parent.BackColor = ownerColor
        Next
    End Sub

#End Region

#Region " RadScheduler1 Context Menu postbacks (OptionsMenuItemClicked, NavigationCommand, FormCreating) "

    Protected Sub RadScheduler1_AppointmentContextMenuItemClicked(ByVal sender As Object, ByVal e As AppointmentContextMenuItemClickedEventArgs) Handles RadScheduler1.AppointmentContextMenuItemClicked
        Dim menuItem As String = e.MenuItem.Value
        ' Completed toggles the completion flag and H, N or L sets the priority; any other menu
        ' value does nothing here.
        Select Case menuItem
            Case "Completed"
                SetAppointmentComplete(e.Appointment)
            Case "H", "N", "L"
                SetAppointmentPriority(e.Appointment, menuItem)
        End Select
    End Sub

    Protected Sub RadScheduler1_AppointmentUpdate(ByVal sender As Object, ByVal e As AppointmentUpdateEventArgs) Handles RadScheduler1.AppointmentUpdate
        ' Updates that reach this handler are saved through EditAppointment, and the view is
        ' rebound only when the save reports success.
        If (AppointmentItem.EditAppointment(Sys, e.ModifiedAppointment)) Then
            BindAppointments()
        End If
    End Sub

    ''' <summary>
    ''' On success the view is rebound; on failure Sys.m_strErrors is shown in a browser alert, with
    ''' single quotes removed and line breaks turned into spaces so the text fits inside the
    ''' script's string literal.
    ''' </summary>
    Private Sub DeleteAppointment(ByVal appointmentID As Integer)
        'Delete the appointment from the database
        If (AppointmentItem.DeleteAppointment(Sys, appointmentID)) Then
            BindAppointments()
        Else
            Dim msg As String = String.Format("<script>alert('{0}');</script>", Sys.m_strErrors.Replace("'", "").Replace(ControlChars.CrLf, "  "))
            Page.ClientScript.RegisterClientScriptBlock(Page.GetType(), "showErrorMessage", msg)
        End If
    End Sub

    Protected Sub RadScheduler1_ReminderDismiss(sender As Object, e As ReminderDismissEventArgs) Handles RadScheduler1.ReminderDismiss
        ' The reminder is dismissed in storage by appointment ID, then the view is rebound.
        If (AppointmentItem.DismissAppointmentReminder(Sys, CInt(e.Appointment.ID))) Then
            BindAppointments()
        End If
    End Sub

    Protected Sub RadScheduler1_FormCreating(ByVal sender As Object, ByVal e As SchedulerFormCreatingEventArgs) Handles RadScheduler1.FormCreating
        ' The scheduler's own insert and edit forms are never shown: insert goes to the
        ' new-activity form with the slot start and owner, and edit goes to the activity detail
        ' form.
        Select Case e.Mode
            Case SchedulerFormMode.Insert, SchedulerFormMode.AdvancedInsert
                e.Cancel = True
                AddActivity(e.Appointment.Start, e.Appointment)
            Case SchedulerFormMode.Edit, SchedulerFormMode.AdvancedEdit
                e.Cancel = True
                RedirectToActivityDetail(CInt(e.Appointment.ID))
        End Select
    End Sub

    Protected Sub RadScheduler1_NavigationCommand(ByVal sender As Object, ByVal e As SchedulerNavigationCommandEventArgs) Handles RadScheduler1.NavigationCommand
        ' Keeps column width in step with the view the user switches to.
        SetCalendarViewSpecifics(e.Command.ToString())
    End Sub

#End Region

#Region " Calendar Customizations (SetView, R- tooltip stuff, RadToolBarCommands, SetAppointmentPriority, Complete ..., DimissReminder, EditAppointment, selectOwner, selectAllOwners, deselectAllOwners) "

    ''' <summary>
    ''' Accepts both navigation command names and view type names, because NavigationCommand passes
    ''' the first and SetCalendarParams the second; timeline view gets 75-pixel columns and the
    ''' others an empty Unit.
    ''' </summary>
    Private Sub SetCalendarViewSpecifics(ByVal strView As String)
        'Change the column width depending upon the view
        Select Case strView
            Case SchedulerNavigationCommand.SwitchToTimelineView.ToString(), _
                SchedulerViewType.TimelineView.ToString()
                Dim width As New Unit(75, UnitType.Pixel)
                RadScheduler1.ColumnWidth = width

            Case SchedulerNavigationCommand.SwitchToMonthView.ToString(), _
                SchedulerViewType.MonthView.ToString()
                Dim columnWidthEmpty As New Unit()
                RadScheduler1.ColumnWidth = columnWidthEmpty

            Case SchedulerNavigationCommand.SwitchToDayView.ToString(), _
                SchedulerViewType.DayView.ToString(), _
                SchedulerNavigationCommand.SwitchToWeekView.ToString(), _
                SchedulerViewType.WeekView.ToString()

                Dim columnWidthEmpty As New Unit()
                RadScheduler1.ColumnWidth = columnWidthEmpty

        End Select
    End Sub

    Protected Sub RadToolBarScheduler_ButtonClick(ByVal sender As Object, ByVal e As RadToolBarEventArgs) Handles RadToolBarScheduler.ButtonClick
        ' ADD opens a new activity at the selected date with no owner; EDIT reads the appointment
        ' ID from hfSelectedAppointment and acts only when it is positive.
        Select Case e.Item.Value
            Case "ADD"
                AddActivity(RadScheduler1.SelectedDate)
            Case "EDIT"
                Dim selectedApptId As Integer = CInt(hfSelectedAppointment.Value)
                If selectedApptId > 0 Then
                    RedirectToActivityDetail(selectedApptId)
                End If
            Case "60", "30", "15"
                ' Clears every sibling's check image so that only the clicked rate is marked.
                For Each item As RadToolBarButton In CType(e.Item.Parent, RadToolBarDropDown).Buttons
                    item.ImageUrl = String.Empty
                Next

                ' At 60 minutes per row the day is stretched by four hours; for example, an 8:00
                ' start with the default 8-hour span ends at 16:00 normally but at 20:00 here.
                If e.Item.Value = "60" Then
                    Dim currentDayEndTime As TimeSpan = GetEndTime()
                    RadScheduler1.DayEndTime = currentDayEndTime.Add(New TimeSpan(4, 0, 0))
                Else
                    RadScheduler1.DayEndTime = GetEndTime()
                End If
                e.Item.ImageUrl = "IMAGES/check.gif"

                ' The value text 60, 30 or 15 doubles as the minutes per row.
                RadScheduler1.MinutesPerRow = CInt(e.Item.Value)
            Case "ExportPDF"
                ' The PDF opens in a new window, with printing allowed, in landscape.
                RadScheduler1.ExportSettings.OpenInNewWindow = True
                RadScheduler1.ExportSettings.Pdf.AllowPrinting = True
                RadScheduler1.ExportSettings.Pdf.PaperOrientation = Telerik.Web.UI.Scheduler.SchedulerPaperOrientation.Landscape
                RadScheduler1.ExportToPdf()
        End Select
    End Sub

    Protected Sub SetAppointmentPriority(ByVal appointment As Appointment, ByVal priority As String)
        ' The attribute change and rebind happen only after storage accepts the new code.
        If AppointmentItem.EditAppointmentPriority(Sys, CInt(appointment.ID), priority) Then
            appointment.Attributes("Priority") = priority
            BindAppointments()
        End If
    End Sub

    Protected Sub SetAppointmentComplete(ByVal appointment As Appointment)
        ' Toggles the stored flag, so an attribute of True is saved as False and the other way
        ' round; CBool expects the attribute to hold Boolean text.
        Dim IsComplete As Boolean = Not CBool(appointment.Attributes("Completed"))
        If AppointmentItem.EditAppointmentCompleted(Sys, CInt(appointment.ID), IsComplete) Then
            'Set the property on the appointment
            appointment.Attributes("Completed") = CStr(IsComplete)
            BindAppointments()
        End If
    End Sub

    Protected Sub listBoxOwners_ItemCheck(ByVal sender As Object, ByVal e As RadListBoxItemEventArgs) Handles listBoxOwners.ItemCheck
        'Make sure that there is always one item checked, if not assign a default one.
        If listBoxOwners.CheckedItems.Count = 0 Then
            ' If browsing someone other's calendar and other owners' checkboxes are deselected, make
            ' primary user's checkbox checked instead of checking first position in ListBox
            Dim ownItem As RadListBoxItem = listBoxOwners.FindItemByValue(Sys.objSecurity.ProperUserID)
            ' Unchecking the last owner re-checks the current user, or the first item when the
            ' user is not in the list, so BindAppointments always has an owner to load.
            If ownItem IsNot Nothing Then
                ownItem.Checked = True
            ElseIf listBoxOwners.Items.Count > 0 Then
                listBoxOwners.Items(0).Checked = True
            End If
        End If
        BindAppointments()
    End Sub

    Protected Sub listBoxOwnerDepartments_SelectedIndexChanged(ByVal sender As Object, ByVal e As Telerik.Web.UI.RadComboBoxSelectedIndexChangedEventArgs) Handles listBoxOwnerDepartments.SelectedIndexChanged
        ' A new department replaces the owner list, so resources and appointments are rebuilt from
        ' the new checks.
        BindOwners()
        BindAppointments()
    End Sub

#End Region

#Region " Calendar view saving "

    ''' <summary>
    ''' Order matters: the view and its column width, then the date, then minutes per row with its
    ''' check mark and end time, then departments before owners, because BindOwners filters by the
    ''' restored department.
    ''' </summary>
    Private Sub SetCalendarParams()
        If Session("CalendarView") IsNot Nothing Then
            Dim calendarViewDic As Dictionary(Of String, String) = CType(Session("CalendarView"), Dictionary(Of String, String))
            RadScheduler1.SelectedView = CType(CInt(calendarViewDic("selectedView")), SchedulerViewType)
            SetCalendarViewSpecifics(System.Enum.GetName(GetType(SchedulerViewType), RadScheduler1.SelectedView))
            RadScheduler1.SelectedDate = CDate(calendarViewDic("selectedDate"))
            RadScheduler1.MinutesPerRow = CInt(calendarViewDic("selectedMPR"))
            ' Mirrors the toolbar handler, including the four extra hours at 60 minutes per row.
            Select Case CInt(RadScheduler1.MinutesPerRow)
                Case 60
                    DirectCast(RadToolBarScheduler.Items.FindItemByText("Minutes Per Row"), RadToolBarDropDown).Buttons.FindButtonByValue("60").ImageUrl = "IMAGES/check.gif"
                    DirectCast(RadToolBarScheduler.Items.FindItemByText("Minutes Per Row"), RadToolBarDropDown).Buttons.FindButtonByValue("30").ImageUrl = ""
                    DirectCast(RadToolBarScheduler.Items.FindItemByText("Minutes Per Row"), RadToolBarDropDown).Buttons.FindButtonByValue("15").ImageUrl = ""
                    Dim currentDayEndTime As TimeSpan = GetEndTime()
                    RadScheduler1.DayEndTime = currentDayEndTime.Add(New TimeSpan(4, 0, 0))
                Case 30
                    DirectCast(RadToolBarScheduler.Items.FindItemByText("Minutes Per Row"), RadToolBarDropDown).Buttons.FindButtonByValue("60").ImageUrl = ""
                    DirectCast(RadToolBarScheduler.Items.FindItemByText("Minutes Per Row"), RadToolBarDropDown).Buttons.FindButtonByValue("30").ImageUrl = "IMAGES/check.gif"
                    DirectCast(RadToolBarScheduler.Items.FindItemByText("Minutes Per Row"), RadToolBarDropDown).Buttons.FindButtonByValue("15").ImageUrl = ""
                    RadScheduler1.DayEndTime = GetEndTime()
                Case 15
                    DirectCast(RadToolBarScheduler.Items.FindItemByText("Minutes Per Row"), RadToolBarDropDown).Buttons.FindButtonByValue("60").ImageUrl = ""
                    DirectCast(RadToolBarScheduler.Items.FindItemByText("Minutes Per Row"), RadToolBarDropDown).Buttons.FindButtonByValue("30").ImageUrl = ""
                    DirectCast(RadToolBarScheduler.Items.FindItemByText("Minutes Per Row"), RadToolBarDropDown).Buttons.FindButtonByValue("15").ImageUrl = "IMAGES/check.gif"
                    RadScheduler1.DayEndTime = GetEndTime()
            End Select

            BindDepartments()
            listBoxOwnerDepartments.SelectedValue = calendarViewDic("selectedDepartment")
            BindOwners()

            Dim selectedOwners As String = String.Empty
            ' When saved owners exist, the checks set by BindOwners are cleared and replaced;
            ' without the key those default checks stay.
            If calendarViewDic.TryGetValue("selectedOwners", selectedOwners) Then listBoxOwners.ClearChecked() Else selectedOwners = String.Empty

            ' Saved keys that no longer appear in the list are skipped.
            For Each ownerText As String In selectedOwners.Split(","c)
                Dim item As RadListBoxItem = listBoxOwners.FindItemByValue(ownerText)
                If Not IsNothing(item) Then
                    item.Checked = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Values are stored as text: the view as its enum integer, the date through CStr, and the
    ''' checked owner keys joined by commas.
    ''' </summary>
    Private Sub SaveCalendarParams()
        Dim calendarViewDic As New Dictionary(Of String, String)
        calendarViewDic.Add("selectedView", CStr(CInt(RadScheduler1.SelectedView)))
        calendarViewDic.Add("selectedDate", CStr(RadScheduler1.SelectedDate))
        calendarViewDic.Add("selectedMPR", CStr(RadScheduler1.MinutesPerRow))
        calendarViewDic.Add("selectedDepartment", listBoxOwnerDepartments.SelectedValue)

        Dim selectedOwnersText As String = String.Empty
        For Each owner As RadListBoxItem In listBoxOwners.CheckedItems
            selectedOwnersText &= owner.Value & ","
        Next

        If (Not String.IsNullOrEmpty(selectedOwnersText)) Then
            ' Drops the trailing comma, so A,B, becomes A,B; when no owner is checked the key is
            ' left out entirely.
            selectedOwnersText = selectedOwnersText.Substring(0, (selectedOwnersText.Length() - 1))
            calendarViewDic.Add("selectedOwners", selectedOwnersText)
        End If
        Session("CalendarView") = calendarViewDic
    End Sub

#End Region

#Region " Redirect Methods (RedirectToActivityDetail, AddActivity, GetEndTime) "

    ''' <summary>
    ''' Opens the activity form in edit mode for one activity, filtered by its ID and carrying the
    ''' user's UserString.
    ''' </summary>
    Private Sub RedirectToActivityDetail(ByVal ActivityID As Integer)
        ' Redirect to actually form. Refilter so it's using a fresh where clause 
        Dim url As String = Sys.SWServerName _
            + Sys.WebForm _
            + "?TableNumber=" + CStr(57) _
            + "&WhereClause=(Results_Activities.ActivityID = " + CStr(ActivityID) + ")" _
            + "&UserString=" + Sys.objSecurity.UserString _
            + "&ActType=Edit" _
            + "&FormOnly=Y"
        Response.Redirect(url)
    End Sub

    ''' <summary>
    ''' Builds the new-activity URL from the slot's date and time and, when an appointment is given,
    ''' from its first resource key as the owner.
    ''' </summary>
    Private Sub AddActivity(ByVal startDateTime As DateTime, Optional ByVal appointment As Appointment = Nothing)
        Dim startDate As Date = startDateTime.Date()
        Dim startTime As TimeSpan = startDateTime.TimeOfDay()

        Dim url As String
        Dim newActivity As New StringBuilder()

        ' only set startdate/time and owners. Don't set leadid, contact, etc.
        newActivity.Append("&CAL=Y&aDate=" + Server.UrlEncode(startDate.ToString("MM/dd/yyyy")))
        ' Time is added only when the hour is above zero, so 09:30 sends aTime 09:30:00 but 00:30
        ' sends none.
        If startTime.Hours > 0 Then
            newActivity.Append("&aTime=" + Server.UrlEncode(startTime.ToString()))
        End If
        If Not IsNothing(appointment) Then
            ' if appointment, set owner based on the (only) resource in the appointment (should only be one owner type)
            newActivity.Append("&aOwner=" & appointment.Resources(0).Key)
        End If

        url = Sys.SWServerName + Sys.WebForm _
            + "?TableNumber=" + CStr(57) _
            + "&UserString=" + Sys.objSecurity.UserString _
            + "&FormOnly=Y" _
            + "&UDFTab=2" _
            + "&Activity=NEW" _
            + newActivity.ToString()

        XRedirect(url, True)
    End Sub

    ''' <summary>
    ''' The visible day ends at DayStartTime plus CFG_Calendar_TimeSpan hours, so 8:00 plus 10 gives
    ''' 18:00; when the setting is not numeric it is DayStartTime plus 8 hours.
    ''' </summary>
    Private Function GetEndTime() As TimeSpan
        Dim endTime As TimeSpan

        If IsNumeric(Sys.Value("CFG_Calendar_TimeSpan")) Then
            endTime = RadScheduler1.DayStartTime.Add(New TimeSpan(CInt(Sys.Value("CFG_Calendar_TimeSpan")), 0, 0))
        Else
            Dim defaultEndTime As TimeSpan = New TimeSpan(8, 0, 0)
            endTime = RadScheduler1.DayStartTime.Add(defaultEndTime)
        End If

        Return endTime
    End Function

#End Region

End Class
