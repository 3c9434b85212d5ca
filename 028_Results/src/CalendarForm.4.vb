' Manages the calendar form's appointments: Initialize builds the view styles, context menus,
' owner list, reminder form and reminder timer, and Load then wires tooltips, the department
' filter and the hover timer. User actions such as dialog edits, drag-drop, resizing and deletion
' are written back through AppointmentItem, usually followed by BindAppointments to reload the
' views. An appointment is matched to a stored record by parsing its DataKey as an Integer; one
' whose key does not parse is treated as new when edited through the dialog. The flag _isInit and
' the counter m_intNoEvents hold back event-driven work while the form sets itself up.
' _timeSlotAtPoint and _ownerAtPoint are read here to decide where a new appointment goes and who
' owns it.
Imports System.Data.SqlClient
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster
Imports Infragistics.Win
Imports Infragistics.Win.IGControls
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinToolTip
Imports Infragistics.Win.UltraWinToolbars
Imports VB = Microsoft.VisualBasic
Imports TorviLin


Partial Public Class CalendarForm
  Inherits System.Windows.Forms.Form
  Implements IUIElementDrawFilter

  ''' <summary>
  ''' Recolours each visible appointment whose DataKey parses as an Integer and whose
  ''' AppointmentItem has a colour; any other appointment keeps its current appearance. The fore
  ''' colour comes from BlackOrWhiteFont so text stays readable against the chosen background.
  ''' </summary>
  Public Sub SetBackColorForAppointments(ByVal visibleAppointments As AppointmentsSubsetCollection)

    For Each app As Appointment In visibleAppointments
      With app
        Dim appID As Integer = 0
        ' A missing or non-numeric DataKey fails TryParse, leaving appID at 0, and the appointment
        ' is skipped.
        If .DataKey IsNot Nothing AndAlso Integer.TryParse(.DataKey.ToString(), appID) Then

          Dim AppointItem As AppointmentItem = AppointmentItem.GetAppointment(appID)

          ' Color.Empty means no colour was stored for the item, so the appearance is left
          ' untouched.
          If AppointItem IsNot Nothing AndAlso AppointItem.BackColor <> Color.Empty Then
            .Appearance.BackColor = AppointItem.BackColor
            .Appearance.ForeColor = SWResults.BlackOrWhiteFont(.Appearance.BackColor)
          End If

        End If
      End With
    Next

  End Sub

  ''' <summary>
  ''' Checks the toolbar button for the requested mode and then runs the same toolbar click handler
  ''' a real click would, so view switching is handled in one place. Tasks mode has no button field
  ''' and reuses the "Day" tool, looked up by key.
  ''' </summary>
  Public Sub SetView(ByVal mode As CalendarForm.ViewMode)
    Dim btn As StateButtonTool = Nothing

    Select Case mode
      Case ViewMode.Day
        btn = DayButton
      Case ViewMode.Month
        btn = MonthButton
      Case ViewMode.Week
        btn = WeekButton
      Case ViewMode.Planning
        btn = TimeLineButton
      Case ViewMode.Tasks
        btn = TryCast(Me.UltraToolbarsManager1.Tools("Day"), StateButtonTool)
    End Select

    If btn IsNot Nothing Then
      btn.Checked = True
    End If

    ' If the mode matches no case, btn is still Nothing here, and the event args carry a Nothing
    ' tool.
    UltraToolbarsManager_ToolClick(Nothing, New ToolClickEventArgs(btn, Nothing))

  End Sub

  ''' <summary>
  ''' Builds the new appointment's range from the active day's date and the time of day of
  ''' _timeSlotAtPoint. For example, a 09:30–10:00 slot gives 09:30 to 10:00 on the active day. The
  ''' owner passed is _ownerAtPoint, which may be Nothing.
  ''' </summary>
  Private Sub AddAppointment()
    Dim ownerKey As String = ""
    ' With no recorded slot, falls back to the day-view slot that contains the current time.
    If _timeSlotAtPoint Is Nothing Then _timeSlotAtPoint = UltraDayView1.GetTimeSlotFromTime(Now)
    With UltraCalendarInfo1
      Dim startTime As New DateTime(.ActiveDay.Date.Year, .ActiveDay.Date.Month, .ActiveDay.Date.Day, _timeSlotAtPoint.StartTime.Hour, _timeSlotAtPoint.StartTime.Minute, _timeSlotAtPoint.StartTime.Second)
      Dim endTime As New DateTime(.ActiveDay.Date.Year, .ActiveDay.Date.Month, .ActiveDay.Date.Day, _timeSlotAtPoint.EndTime.Hour, _timeSlotAtPoint.EndTime.Minute, _timeSlotAtPoint.EndTime.Second)
      .DisplayAppointmentDialog(startTime, endTime, False, _ownerAtPoint)
    End With
  End Sub

  Private Sub AddAppointmentMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddAppointmentMenuItem.Click
    AddAppointment()
  End Sub

  Private Sub AppointmentRemindersTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AppointmentRemindersTimer.Tick
    ' Stopping the timer during the check keeps ticks from piling up while reminders are raised.
    ' Initialize sets the interval to 60000 ms, so checks run about once a minute.
    AppointmentRemindersTimer.Stop()
    UltraCalendarInfo1.CheckAppointmentReminders()
    AppointmentRemindersTimer.Start()
  End Sub

  ''' <summary>
  ''' A numeric DataKey marks an existing record, and only its subject is saved. Otherwise the
  ''' appointment is added with appID 0, owned by _ownerAtPoint or, if there is none, by the current
  ''' user. In every case the views are then reloaded.
  ''' </summary>
  Private Sub AfterAppointmentEdit(ByVal appointment As Appointment)
    If appointment IsNot Nothing Then
      With appointment
        Dim appID As Integer = 0
        If .DataKey IsNot Nothing AndAlso Integer.TryParse(.DataKey.ToString(), appID) Then
          AppointmentItem.EditAppointmentSubject(appID, .Subject)
        Else
          If _ownerAtPoint IsNot Nothing Then
            AppointmentItem.AddAppointment(appID, _ownerAtPoint.Key, .StartDateTime, .Subject)
          Else
            AppointmentItem.AddAppointment(appID, Program.Security.ProperUserID, .StartDateTime, .Subject)
          End If
        End If
      End With
      BindAppointments()
    End If
  End Sub

  ''' <summary>
  ''' Only month and week view resizes are handled here. The new start and end are saved, and then
  ''' the data is reloaded.
  ''' </summary>
  Private Sub AppointmentResized(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinSchedule.AppointmentResizedEventArgs) Handles UltraMonthViewSingle1.AppointmentResized, UltraWeekView1.AppointmentResized
    EditAppointmentTimes(e.Appointment)
    BindAppointments()
  End Sub

  ''' <summary>
  ''' Saves the new times of every dropped appointment. When the drop moved appointments to another
  ''' owner, each one's owner change is also saved and logged as an "Assigned To" edit with the old
  ''' and new owner keys.
  ''' </summary>
  Private Sub AppointmentsDragDrop(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinSchedule.AppointmentsDragDropEventArgs) Handles UltraDayView1.AppointmentsDragDrop, UltraMonthViewSingle1.AppointmentsDragDrop, UltraWeekView1.AppointmentsDragDrop, UltraTimelineView1.AppointmentsDragDrop

    For Each app As Appointment In e.Appointments

      EditAppointmentTimes(app)

      ' A reference comparison, so an owner change is detected only when the drop target is a
      ' different Owner object.
      If Not e.NewOwner Is e.InitialOwner Then
        EditAppointmentOwner(app)

        SWResults.WriteFieldChangeLogEntry(New SWResults.LogParameters() With {.ModuleName = SWResults.fnModuleName(Program.G_con_intTableActivities), .ChangedBy = Program.Security.ProperUserID, .ChangedOn = Now, .EditOrDelete = "E", .RecordID = app.DataKey, .ScreenLabel = "Assigned To", .OldValue = e.InitialOwner.Key, .NewValue = e.NewOwner.Key})
      End If

    Next

    ' Reloading once after the loop avoids one rebind per dropped appointment.
    BindAppointments()

  End Sub

  ''' <summary>
  ''' Binds the owner list through a BindingSource, mapping the Name, OwnerKey and Visible columns
  ''' onto the calendar's owners. The form's BindingContext is supplied before RefreshData so the
  ''' binding resolves against this form.
  ''' </summary>
  Private Sub BindAppointmentOwners()
    Dim obj As OwnersDataBinding = UltraCalendarInfo1.DataBindingsForOwners
    Dim bs As New BindingSource()
    With obj
      bs.DataSource = AppointmentOwnerList.GetAppointmentOwners
      .NameMember = "Name"
      .KeyMember = "OwnerKey"
      .VisibleMember = "Visible"
      .SetDataBinding(bs, String.Empty)
      .BindingContextControl = Me
      .BindingContext = Me.BindingContext
      .RefreshData()
    End With

  End Sub

  ''' <summary>
  ''' Disposed and FormClosed both release the reminder form; clearing the field makes whichever
  ''' runs second a no-op.
  ''' </summary>
  Private Sub CalendarForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    If _reminderForm IsNot Nothing Then
      _reminderForm.Dispose()
      _reminderForm = Nothing
    End If
  End Sub

  Private Sub CalendarForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    If _reminderForm IsNot Nothing Then
      _reminderForm.Close()
      _reminderForm.Dispose()
      _reminderForm = Nothing
    End If
  End Sub

  ''' <summary>
  ''' Runs after Initialize has built the controls. It sets the week draw filter, picks the first
  ''' department unless the calendar should start empty, and applies the configured slot length. It
  ''' then attaches the tooltip objects and prepares the hover timer.
  ''' </summary>
  Private Sub CalendarForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' Set event filters and drawfilters for Day/Month/Week Views to enable ToolTips #1

    Me.PasteAppointmentMenuItem.Enabled = False

    ' Routes week-view element drawing through this form's IUIElementDrawFilter implementation.
    Me.UltraWeekView1.DrawFilter = CType(Me, IUIElementDrawFilter)

    ' Set event filters and drawfilters for Day/Month/Week Views #2

    Dim FID As ComboBoxTool = TryCast(Me.UltraToolbarsManager1.Tools("Department"), ComboBoxTool)

    ' The counter is raised around the programmatic SelectedIndex change so code that checks
    ' m_intNoEvents can ignore the resulting change event. A counter rather than a flag lets such
    ' guards nest.
    m_intNoEvents += 1
    ' When the calendar is limited to no data at start, no department is selected.
    If QBIGlobals.g_blnLimitCalendarToNoDataAtStart Then

    Else
      FID.SelectedIndex = 0
    End If
    m_intNoEvents -= 1

    ' The department text is published globally, where it limits which calendar users are shown.
    QBIGlobals.g_strLimitCalendarUsersToDepartment = FID.Text

    ' Val turns the configured string into a number, giving 0 for non-numeric text, and that
    ' number is cast straight to TimeSlotInterval.
    SetTimeSlotInterval(CType(Val(Program.Sys.Configuration.CalendarTimeSlotDuration), Infragistics.Win.UltraWinSchedule.TimeSlotInterval))

    ' ToolTip Handling M/W/D views

    Me.ToolTipInfo.ToolTipText = "nothing set yet"

    ' Each ToolTipInfo field is replaced by the manager's tooltip object for its view, so later
    ' text changes apply to the tooltip the manager actually shows.
    Me.ToolTipInfo = Me.UltraToolTipManager1.GetUltraToolTip(Me.UltraWeekView1)

    Me.ToolTipInfoM.ToolTipText = "nothing set yet"

    Me.ToolTipInfoM = Me.UltraToolTipManager1.GetUltraToolTip(Me.UltraMonthViewSingle1)

    Me.ToolTipInfoT.ToolTipText = "nothing set yet"

    Me.ToolTipInfoT = Me.UltraToolTipManager1.GetUltraToolTip(Me.UltraTimelineView1)

    Me.UltraWeekView1.TipStyleActivity = TipStyleActivity.Default
    Me.UltraMonthViewSingle1.TipStyleActivity = TipStyleActivity.Default

    ' The hover timer starts disabled, uses a 275 ms interval and fires MyTimerTick once enabled.
    tmr.Enabled = False
    tmr.Interval = 275
    AddHandler tmr.Tick, AddressOf MyTimerTick

    RegisterTimelineToolTipDisplaying(UltraTimelineView1)

  End Sub

  ''' <summary>
  ''' Reminder checking starts only once the form is on screen, not during Load.
  ''' </summary>
  Private Sub CalendarForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    AppointmentRemindersTimer.Start()
  End Sub

  ''' <summary>
  ''' Copies the day picked in the side calendar pane to the main calendar info so all views move to
  ''' it.
  ''' </summary>
  Private Sub CalendarPane1_DaySelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarPane1.DaySelected
    Dim activeDay As Day = CalendarPane1.CalendarInfo.ActiveDay

    ' Since the dataset is shared across the views, setting the ActiveDay in the 
    ' ultracalendarinfo will cause it to be the active date in the DayView.
    UltraCalendarInfo1.ActiveDay = activeDay

    ' An unselected day replaces the existing selection, so afterwards only this day is selected.
    If Not activeDay.Selected Then
      UltraCalendarInfo1.SelectedDateRanges.Clear()
      activeDay.Selected = True
    End If

  End Sub

  Private Sub CompletedMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CompletedMenuItem.Click
    SetCompleted(CompletedMenuItem.Checked)
  End Sub

  Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
    SetMenuItems()
  End Sub

  ''' <summary>
  ''' Deletion flow: with nothing selected, the user is told to select something. The confirmation
  ''' wording depends on how many appointments are selected, and the delete-rights check runs only
  ''' after the user confirms. Any appointment with child records is kept and reported; each of the
  ''' others is logged and then removed.
  ''' </summary>
  Private Sub DeleteAppointmentMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteAppointmentMenuItem.Click
    With UltraCalendarInfo1
      Dim messageBoxResult As MsgBoxResult = MsgBoxResult.No
      If .SelectedAppointments.Count = 0 Then
        MsgBox("Please select an Appointment to delete.", MsgBoxStyle.OkOnly, "Cannot Delete")
        Exit Sub
      ElseIf .SelectedAppointments.Count = 1 Then
        messageBoxResult = MsgBox("Are you sure you want to delete the selected Appointment?", MsgBoxStyle.YesNo, "Confirm Deletion")
      Else
        messageBoxResult = MsgBox("There are " & .SelectedAppointments.Count & " selected Appointments. Are you sure you want to delete them all?", MsgBoxStyle.YesNo, "Confirm Deletion")
      End If
      If messageBoxResult = MsgBoxResult.No Then
        Exit Sub
      End If

      If Program.DisableRecordDeletionForUser = "Y" Then
        MsgBox("You do not have access rights to Delete Main Records." & VB.vbNewLine & VB.vbNewLine &
               "Please contact your System Administrator.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly, "No Access Rights to Delete Main Records")
        Exit Sub
      End If

      ' Passed to ActivityHasChildRecords and used in the message that names the associated
      ' records.
      Dim strIDs As String = ""
      For Each app As Appointment In .SelectedAppointments.All

        If SWResults.ActivityHasChildRecords(app.DataKey, strIDs) Then

          MsgBox("The entry " & app.ToString() & " has " & strIDs & " associated with it. It cannot be deleted until these are deleted or moved to another record.")

        Else

          ' The deletion is logged before the appointment is removed from the collection.
          SWResults.LogChanges(Program.G_con_intTableActivities, Nothing, "DELETE",
                               "Results_Activities", "ActivityID", "N", app.DataKey)

          .Appointments.Remove(app)
        End If
      Next
    End With

  End Sub

  ''' <summary>
  ''' Opens the appointment dialog only when exactly one appointment is selected;
  ''' GetSelectedAppointment shows the message otherwise.
  ''' </summary>
  Private Sub EditAppointment()
    Dim appointment As Appointment = GetSelectedAppointment()

    If appointment IsNot Nothing Then UltraCalendarInfo1.DisplayAppointmentDialog(appointment)
  End Sub

  Private Sub EditAppointmentMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAppointmentMenuItem.Click
    EditAppointment()
  End Sub

  ''' <summary>
  ''' Saves the owner only for appointments with a numeric DataKey; unsaved appointments are
  ''' ignored.
  ''' </summary>
  Private Sub EditAppointmentOwner(ByVal appointment As Appointment)
    If appointment IsNot Nothing Then
      With appointment
        Dim appID As Integer = 0
        If .DataKey IsNot Nothing AndAlso Integer.TryParse(.DataKey.ToString(), appID) Then
          AppointmentItem.EditAppointmentAssignedTo(appID, .OwnerKey)
        End If
      End With
    End If
  End Sub

  ''' <summary>
  ''' Saves start, end, multi-day and all-day state for appointments with a numeric DataKey. The
  ''' fourth argument is always 0 here.
  ''' </summary>
  Private Sub EditAppointmentTimes(ByVal appointment As Appointment)
    If appointment IsNot Nothing Then
      With appointment
        Dim appID As Integer = 0
        If .DataKey IsNot Nothing AndAlso Integer.TryParse(.DataKey.ToString(), appID) Then
          AppointmentItem.EditAppointmentTimes(appID, .StartDateTime, .EndDateTime, 0, .IsMultiDay, .AllDayEvent)
        End If
      End With
    End If
  End Sub

  Private Sub FifteenMinutesMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FifteenMinutesMenuItem.Click
    ' 15 is cast directly to the TimeSlotInterval enum value for fifteen-minute slots.
    SetTimeSlotInterval(CType(15, TimeSlotInterval))
  End Sub

  ''' <summary>
  ''' Finds the last visible day in the month view. When only one weekday is visible, it adds whole
  ''' weeks to the first visible day: with 4 visible weeks, that is 21 days later. Otherwise it
  ''' finds the last visible weekday in the first visible week and moves it forward by the remaining
  ''' weeks. Returns Nothing when the view is disposing or has no first visible day.
  ''' </summary>
  Private Function GetLastVisibleDay() As Day
    If UltraMonthViewSingle1 Is Nothing Or UltraMonthViewSingle1.Disposing Or UltraMonthViewSingle1.IsDisposed Then Return Nothing
    If UltraMonthViewSingle1.FirstVisibleDay Is Nothing Then Return Nothing

    ' Over here we are making the calculations needed to get the last visible day. 
    ' To do this we also check if not checking weekdays only. 
    ' If checking weekdays only we check to see if any weekdays are invisible 
    ' and if yes we only consider visible weekdays.
    If GetNumberOfVisibleDaysOfWeek() = 1 Then
      If UltraMonthViewSingle1.VisibleWeeks = 1 Then
        Return UltraMonthViewSingle1.FirstVisibleDay
      Else
        ' The single visible weekday repeats every 7 days, so (VisibleWeeks - 1) * 7 days reaches
        ' the last row.
        Dim d As DateTime = UltraMonthViewSingle1.FirstVisibleDay.Date.AddDays((UltraMonthViewSingle1.VisibleWeeks - 1) * 7)
        Return UltraMonthViewSingle1.CalendarInfo.GetDay(d, True)
      End If
    Else
      ' Example: first visible day is a Monday and Saturday and Sunday are hidden. Monday + 7 is
      ' the next Monday; stepping back hits Sunday, then Saturday, then visible Friday. With 5
      ' weeks, adding 28 days gives the Friday of the fifth row.
      Dim currentWeekStartDateTime As DateTime = UltraMonthViewSingle1.FirstVisibleDay.Date
      Dim firstDayOfWeek As System.DayOfWeek = currentWeekStartDateTime.DayOfWeek
      Dim firstWeekEndDateTime As DateTime = currentWeekStartDateTime.AddDays(7)

      ' At most six steps back, so if no visible weekday is found the date ends one day after the
      ' first visible day.
      For i As Integer = 1 To 6
        firstWeekEndDateTime = firstWeekEndDateTime.AddDays(-1)
        If (UltraMonthViewSingle1.CalendarInfo.DaysOfWeek(firstWeekEndDateTime.DayOfWeek).Visible = True) Then
          Exit For
        End If
      Next
      firstWeekEndDateTime = firstWeekEndDateTime.AddDays((UltraMonthViewSingle1.VisibleWeeks - 1) * 7)
      Return UltraMonthViewSingle1.CalendarInfo.GetDay(firstWeekEndDateTime, True)
    End If
  End Function

  ''' <summary>
  ''' Counts weekdays marked visible in the month view's calendar info, from 0 to 7. Returns 0 when
  ''' the view is being or has been disposed.
  ''' </summary>
  Private Function GetNumberOfVisibleDaysOfWeek() As Integer
    Dim number As Integer = 0

    If UltraMonthViewSingle1 Is Nothing Or UltraMonthViewSingle1.Disposing Or UltraMonthViewSingle1.IsDisposed Then Return 0

    For Each dayOfWeek As Infragistics.Win.UltraWinSchedule.DayOfWeek In UltraMonthViewSingle1.CalendarInfo.DaysOfWeek
      If dayOfWeek.Visible Then
        number += 1
      End If
    Next
    Return number
  End Function

  ''' <summary>
  ''' Returns the only selected appointment. With none or several selected, it shows a message and
  ''' returns Nothing, so callers only need a Nothing check.
  ''' </summary>
  Private Function GetSelectedAppointment() As Appointment
    With UltraCalendarInfo1
      Dim selected As Integer = .SelectedAppointments.Count
      If selected > 1 Then
        MsgBox("Please select only one appointment.", MsgBoxStyle.OkOnly, "Appointment Selection")
      ElseIf selected = 0 Then
        MsgBox("You must select an appointment.", MsgBoxStyle.OkOnly, "Appointment Selection")
      Else
        Return .SelectedAppointments(0)
      End If
    End With
    Return Nothing
  End Function

  ''' <summary>
  ''' Collects the keys of owners whose checkbox in the owners panel is checked. Each panel entry's
  ''' first child control is tested for a checkbox, and the key comes from the Owner held in its
  ''' Tag. Keys follow panel order, and the array is empty when nothing is checked.
  ''' </summary>
  Private Function GetSelectedOwnerKeys() As String()
    Dim list As New ArrayList()

    For i As Integer = 0 To Me.CalendarPane1.PnlOwners.Controls.Count - 1
      If TypeOf Me.CalendarPane1.PnlOwners.Controls(i).Controls(0) Is UltraCheckEditor Then

        Dim ownerCheckEditor As UltraCheckEditor = TryCast(Me.CalendarPane1.PnlOwners.Controls(i).Controls(0), UltraCheckEditor)
        If ownerCheckEditor IsNot Nothing AndAlso ownerCheckEditor.Checked Then
          Dim Owner As Infragistics.Win.UltraWinSchedule.Owner = TryCast(ownerCheckEditor.Tag, Infragistics.Win.UltraWinSchedule.Owner)
          If Owner IsNot Nothing Then
            list.Add(Owner.Key)
          End If
        End If

      End If

    Next

    ' ToArray with the String type gives a typed array, so the TryCast to String() succeeds.
    Return TryCast(list.ToArray(GetType(String)), String())
  End Function

  Private Sub HighMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HighMenuItem.Click
    SetPriority("H")
  End Sub

  ''' <summary>
  ''' Builds the form's runtime setup: view styles, both context menus, departments, creation
  ''' filters, reminder form, slot length, day start time, explorer bar, owners and appointments.
  ''' _isInit stays True throughout so owner checkbox events do not rebind during setup.
  ''' </summary>
  Private Sub Initialize()

    ' Read by OwnerCheckbox_CheckedChanged, which returns early while this is True.
    _isInit = True

    ' Captures the global calendar filter clause once, at initialisation.
    m_strExtraWhereClause = QBIGlobals.g_strLimitCalendarToThisWhereClause

    Me.SuspendLayout()

    ' Remove explorer bar run time color variants if previously applied.
    Me.UltraExplorerBar1.GroupSettings.AppearancesSmall.NavigationPaneHeaderAppearance.Reset()

    Me.CalendarPane1.ViewStyle = Infragistics.Win.UltraWinSchedule.ViewStyle.Office2007

    ' Trailing days add some difficulty with tooltips. Removing them, as they are not commmon rules.
    Me.CalendarPane1.TrailingDaysVisible = False

    Me.UltraDayView1.GroupingStyle = Infragistics.Win.UltraWinSchedule.DayViewGroupingStyle.DateWithinOwner
    Me.UltraWeekView1.OwnerDisplayStyle = Infragistics.Win.UltraWinSchedule.OwnerDisplayStyle.Separate
    Me.UltraMonthViewSingle1.OwnerDisplayStyle = Infragistics.Win.UltraWinSchedule.OwnerDisplayStyle.Separate

    Me.UltraTimelineView1.OwnerGroupingStyle = Infragistics.Win.UltraWinSchedule.TimelineViewOwnerGroupingStyle.Separate

    ' DayView Context Menu: add items

    Me.AddAppointmentMenuItem = New IGMenuItem("Add Appointment")
    Me.EditAppointmentMenuItem = New IGMenuItem("Open Appointment")
    Me.DeleteAppointmentMenuItem = New IGMenuItem("Delete Appointment")
    Me.CopyAppointmentMenuItem = New IGMenuItem("Copy Appointment")
    Me.PasteAppointmentMenuItem = New IGMenuItem("Paste Appointment")
    Me.Separator1 = New IGMenuItem("-")
    Me.RescheduleToNextDayMenuItem = New IGMenuItem("Reschedule to Next Day")
    Me.RescheduleToTodayMenuItem = New IGMenuItem("Reschedule to Today")
    Me.RescheduleToTomorrowMenuItem = New IGMenuItem("Reschedule to Tomorrow")
    Me.Separator2 = New IGMenuItem("-")
    Me.CompletedMenuItem = New IGMenuItem("Completed")
    Me.Separator3 = New IGMenuItem("-")
    Me.LowMenuItem = New IGMenuItem("Low")
    Me.NormalMenuItem = New IGMenuItem("Normal")
    Me.HighMenuItem = New IGMenuItem("High")
    Me.Separator4 = New IGMenuItem("-")
    Me.SixtyMinutesMenuItem = New IGMenuItem("60 Minutes")
    Me.ThirtyMinutesMenuItem = New IGMenuItem("30 Minutes")
    Me.FifteenMinutesMenuItem = New IGMenuItem("15 Minutes")
    Me.TwentyMinutesMenuItem = New IGMenuItem("20 Minutes")
    Me.TenMinutesMenuItem = New IGMenuItem("10 Minutes")
    Me.FiveMinutesMenuItem = New IGMenuItem("5 Minutes")

    Me.ContextMenu1.MenuItems.Add(Me.AddAppointmentMenuItem)
    Me.ContextMenu1.MenuItems.Add(Me.EditAppointmentMenuItem)
    Me.ContextMenu1.MenuItems.Add(Me.DeleteAppointmentMenuItem)
    Me.ContextMenu1.MenuItems.Add(Me.CopyAppointmentMenuItem)
    Me.ContextMenu1.MenuItems.Add(Me.PasteAppointmentMenuItem)
    Me.ContextMenu1.MenuItems.Add(Me.Separator1)
    Me.ContextMenu1.MenuItems.Add(Me.RescheduleToNextDayMenuItem)
    Me.ContextMenu1.MenuItems.Add(Me.RescheduleToTodayMenuItem)
    Me.ContextMenu1.MenuItems.Add(Me.RescheduleToTomorrowMenuItem)
    Me.ContextMenu1.MenuItems.Add(Me.Separator2)
    Me.ContextMenu1.MenuItems.Add(Me.CompletedMenuItem)

    Me.ContextMenu1.MenuItems.Add(Me.Separator3)
    Me.ContextMenu1.MenuItems.Add(Me.LowMenuItem)
    Me.ContextMenu1.MenuItems.Add(Me.NormalMenuItem)
    Me.ContextMenu1.MenuItems.Add(Me.HighMenuItem)
    Me.ContextMenu1.MenuItems.Add(Me.Separator4)

    ' Only the 60, 30 and 15 minute slot choices are added to the menu through AddSlotMenu.
    AddSlotMenu(60, Me.SixtyMinutesMenuItem)
    AddSlotMenu(30, Me.ThirtyMinutesMenuItem)
    AddSlotMenu(15, Me.FifteenMinutesMenuItem)

    ' Give the UDV a context menu
    Me.UltraDayView1.ContextMenu = Me.ContextMenu1
    ' Setting Context Menu use to style Office XP.
    Me.ContextMenu1.Style = MenuStyle.OfficeXP

    'TimeLineView ContextMenu

    Me.TimeLineFifteenMinutesMenuItem = New IGMenuItem("15 Minutes")
    Me.TimeLineThirtyMinutesMenuItem = New IGMenuItem("30 Minutes")
    Me.TimeLineOneHourMenuItem = New IGMenuItem("1 Hour")
    Me.TimeLineOneDayMenuItem = New IGMenuItem("1 Day")
    Me.TimeLineOneWeekMenuItem = New IGMenuItem("1 Week")
    Me.TimeLineCustomIntervalMenuItem = New IGMenuItem("Custom Interval")

    Me.ContextMenuT.MenuItems.Add(Me.TimeLineFifteenMinutesMenuItem)
    Me.ContextMenuT.MenuItems.Add(Me.TimeLineThirtyMinutesMenuItem)
    Me.ContextMenuT.MenuItems.Add(Me.TimeLineOneHourMenuItem)
    Me.ContextMenuT.MenuItems.Add(Me.TimeLineOneDayMenuItem)
    Me.ContextMenuT.MenuItems.Add(Me.TimeLineOneWeekMenuItem)
    Me.ContextMenuT.MenuItems.Add(Me.TimeLineCustomIntervalMenuItem)

    ' Setting Calendar Toolbar Context Menu use to style Office XP.
    Me.ContextMenuT.Style = MenuStyle.OfficeXP
    ' Give the UTV a context menu
    Me.UltraTimelineView1.ContextMenu = Me.ContextMenuT

    ' Hide the Custom Interval menu item until someone can get the ability to change the TimeInterval to work. (Bug 69)
    TimeLineCustomIntervalMenuItem.Visible = False

    ' Initializes list of departments for calendar
    Call InitializeDepartmentList()

    ' Set the creation filter, which actually hijacks the creation of the AppointmentUIElement 
    ' (a class in the assembly that we can not inherit from), and manipulates the text of the ApointmentUIElement.
    Me.UltraDayView1.CreationFilter = New CustomAppointmentTextCreationFilter()
    ' Both day and week views get their own creation filter instance, which rewrites appointment
    ' element text as the elements are created.
    Me.UltraWeekView1.CreationFilter = New CustomAppointmentTextCreationFilter()

    ' The Reminder Form is the form that appears, as an alert, when reminders are triggered. 
    ' A reference is stored in a member variable.
    ' NOTE: when a more robust application is built, you may want to have a form create this
    ' object, so that it can reside in the lifetime of the main form. The popup may be triggered
    ' after the Calendar has been closed.
    _reminderForm = New ReminderForm(UltraCalendarInfo1)

    ' Get number of time minutes to apply to day and week views, from configuration record.
    Me.SetTimeSlotInterval(CType(Val(Program.Sys.Configuration.CalendarTimeSlotDuration), Infragistics.Win.UltraWinSchedule.TimeSlotInterval))

    ' First day start time
    Dim fDate As DateTime
    ' A configured start time that is not a valid date leaves the day view's first visible slot
    ' unchanged.
    If IsDate(Program.Sys.Configuration.CalendarDayStartTime) Then
      fDate = CDate(Program.Sys.Configuration.CalendarDayStartTime)
      Me.UltraDayView1.FirstVisibleTimeSlot = Me.UltraDayView1.GetTimeSlotFromTime(fDate)
    End If
    Me.UltraExplorerBar1.GroupSettings.AppearancesSmall.NavigationPaneHeaderAppearance.Reset()

    ' Iterates backwards because each removal shifts the indexes of later controls; every control
    ' except the container is removed.
    For i As Integer = Me.UltraExplorerBar1.Controls.Count - 1 To 0 Step -1
      If Not Me.UltraExplorerBar1.Controls(i).Equals(Me.UltraExplorerBarContainerControl1) Then
        Me.UltraExplorerBar1.Controls.Remove(Me.UltraExplorerBar1.Controls(i))
      End If
    Next

    Me.UltraExplorerBar1.NavigationPaneExpansionMode = NavigationPaneExpansionMode.OnButtonClickOrSizing
    Me.UltraExplorerBar1.SelectedGroup = Me.UltraExplorerBar1.Groups("Calendar")

    ' Bind the appointment owners to the checkboxes with the same name
    SetupOwners()

    BindAppointments()

    ' Since The CalendarInfo.Owners is not re-created when binding occurs ("Re-create..." in the designer
    ' for these objects is false by default), we can set them this way...
    SetOwnersInView()

    Me.ResumeLayout()

    ' The timer is created against the form's components container, so it is disposed with them.
    ' 60000 ms is one minute between reminder checks, and CalendarForm_Shown starts it.
    Me.AppointmentRemindersTimer = Infragistics.Win.Utilities.CreateTimer(Me.components)
    Me.AppointmentRemindersTimer.Interval = 60000

    _isInit = False

  End Sub

  ''' <summary>
  ''' Checks reminders only while _instance exists and is not disposed. Any exception is swallowed,
  ''' so a failing check never escapes the timer callback.
  ''' </summary>
  Private Sub KeepAliveTimerHandler(ByVal state As Object)
    Try
      If _instance IsNot Nothing AndAlso Not _instance.IsDisposed Then
        Me.UltraCalendarInfo1.CheckAppointmentReminders()
      End If
    Catch
    End Try
  End Sub

  ''' <summary>
  ''' Rebuilds the owners panel with one checkbox per calendar owner and forces currentOwner to be
  ''' visible. currentOwner must not be Nothing, because Equals is called on it.
  ''' </summary>
  Private Sub LoadOwnersPanel(ByVal currentOwner As Infragistics.Win.UltraWinSchedule.Owner)
    Me.CalendarPane1.PnlOwners.Controls.Clear()

    For i As Integer = 0 To Me.UltraCalendarInfo1.Owners.Count - 1
      Dim Owner As Infragistics.Win.UltraWinSchedule.Owner = Me.UltraCalendarInfo1.Owners(i)

      If currentOwner.Equals(Owner) Then
        Owner.Visible = True
      End If

      Me.CalendarPane1.AddOwnerCheckBox(Owner)
    Next

  End Sub

  Private Sub LowMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LowMenuItem.Click
    SetPriority("L")
  End Sub

  Private Sub NormalMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NormalMenuItem.Click
    SetPriority("N")
  End Sub

  ''' <summary>
  ''' When the explorer bar fills its parent, the parent takes the navigation pane's preferred
  ''' width, so expanding or collapsing the pane resizes the surrounding area.
  ''' </summary>
  Private Sub OnExplorerBarNavigationPaneExpandedStateChanging(ByVal explorerBar As UltraExplorerBar, ByVal e As NavigationPaneExpandedStateChangingEventArgsBase)
    If explorerBar IsNot Nothing AndAlso explorerBar.Dock = System.Windows.Forms.DockStyle.Fill Then
      Dim parentControl As Control = explorerBar.Parent
      If parentControl IsNot Nothing Then
        parentControl.Width = e.PreferredWidth
      End If
    End If
  End Sub

  ''' <summary>
  ''' Rebinds and reapplies owner visibility when a checkbox changes. This is skipped during
  ''' Initialize, and also when no owner is left checked, which leaves the current data in place
  ''' rather than showing an empty calendar.
  ''' </summary>
  Private Sub OwnerCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarPane1.OwnerChecked
    If _isInit OrElse GetSelectedOwnerKeys.Count() = 0 Then
      Exit Sub
    End If

    BindAppointments()
    SetOwnersInView()
  End Sub

End Class
