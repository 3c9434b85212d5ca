' Event handlers and helpers for the calendar form's Infragistics schedule controls: owner and
' date selection, rescheduling, completed and priority flags, menu state, day-view and timeline
' intervals, right-click selection, reminders and the appointment dialog. Most edits go through
' shared AppointmentItem methods and then call BindAppointments, so the views reload from the
' stored records rather than being changed in place. State kept across calls includes
' _lastScheduleControlDisplayed, which lets the Calendar group return to the last view, and
' _reminderForm, which is created once and reused. _ownerAtPoint picks the owner for new
' appointments, and m_intNoEvents mutes toolbar value handling. The timeline interval is saved to
' Program.Sys.Configuration.CalendarTimelineInterval and read back each time the timeline is
' shown.
Option Strict Off
Imports System.ComponentModel
Imports System.Globalization
Imports System.Linq
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinToolbars

Partial Public Class CalendarForm
    Inherits System.Windows.Forms.Form
    Implements IUIElementDrawFilter

    ''' <summary>
    ''' Cancels the check change when the owner's checkbox belongs to the one and only selected
    ''' owner, so one owner stays selected; with two or more selected owners any checkbox may
    ''' change.
    ''' </summary>
    Private Sub OwnerCheckbox_BeforeCheckedChange(ByVal sender As Object, ByVal e As CancelEventArgs) Handles CalendarPane1.BeforeOwnerCheckStateChanged
        Dim o As UltraCheckEditor = TryCast(sender, UltraCheckEditor)

        If Not o Is Nothing Then
            Dim anOwner As Owner = TryCast(o.Tag, Owner)

            Dim ownerKey As String() = GetSelectedOwnerKeys()
            If ownerKey.Count = 1 Then
                ' Keys are compared case-insensitively through UCase, so a selected key "ADMIN"
                ' matches an owner key "admin" and the change is cancelled.
                If UCase(ownerKey(0)) = UCase(anOwner.Key) Then
                    e.Cancel = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The reminder timer is stopped before BindAppointments and restarted after it, so reminder
    ''' checks run only between reloads, never during one; layout is suspended so the form lays out
    ''' once after the reload.
    ''' </summary>
    Private Sub RefreshCalendar()
        AppointmentRemindersTimer.Stop()
        Me.SuspendLayout()
        BindAppointments()
        Me.ResumeLayout()
        AppointmentRemindersTimer.Start()
    End Sub

    ''' <summary>
    ''' Acts only on the selected appointment. RescheduleToType picks the target day, and a fixed
    ''' 1980 date is passed as GivenStartDate.
    ''' </summary>
    Private Sub RescheduleTo(ByVal value As AppointmentItem.RescheduleToType)
        Dim a As Appointment = GetSelectedAppointment()

        If a IsNot Nothing Then
            ' DataKey is converted with CInt here, so it must hold an integer value.
            RescheduleThisActivity(CInt(a.DataKey), value, New DateTime(1980, 1, 1))
        End If
    End Sub

    ''' <summary>
    ''' Public entry point: it saves the new dates through AppointmentItem.RescheduleAppointment,
    ''' then rebinds so every view shows the moved appointment.
    ''' </summary>
    Public Sub RescheduleThisActivity(ByVal appointmentID As Integer, ByVal value As AppointmentItem.RescheduleToType, ByVal GivenStartDate As DateTime)
        AppointmentItem.RescheduleAppointment(appointmentID, value, GivenStartDate)
        BindAppointments()
    End Sub

    Private Sub RescheduleToNextDayMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RescheduleToNextDayMenuItem.Click
        RescheduleTo(AppointmentItem.RescheduleToType.NextDay)
    End Sub

    Private Sub RescheduleToTodayMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RescheduleToTodayMenuItem.Click
        RescheduleTo(AppointmentItem.RescheduleToType.Today)
    End Sub

    Private Sub RescheduleToTomorrowMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RescheduleToTomorrowMenuItem.Click
        RescheduleTo(AppointmentItem.RescheduleToType.Tomorrow)
    End Sub

    ''' <summary>
    ''' Replaces the whole date selection with a single day: the active day, or today when there is
    ''' no active day.
    ''' </summary>
    Private Sub SelectActiveDay(ByVal info As UltraCalendarInfo)
        Dim d As SelectedDateRanges = info.SelectedDateRanges

        d.Clear()

        Dim activeDate As Date = If(info.ActiveDay IsNot Nothing, info.ActiveDay.Date, Date.Today)

        ' The second argument counts days after the start, as SelectFullMonth also relies on, so 0
        ' selects just the one day.
        d.Add(activeDate, 0)
    End Sub

    Private Sub SelectFullMonth(ByVal info As UltraCalendarInfo, ByVal [date] As DateTime)
        Dim c As System.Globalization.Calendar = CultureInfo.CurrentCulture.Calendar
        ' This gives you the number of days in the given month.
        Dim daysInMonth As Integer = c.GetDaysInMonth([date].Year, [date].Month)

        ' This give us the first day of the given month.
        Dim firstDateInMonth As New DateTime([date].Year, [date].Month, 1)

        ' This gives you the number of days from the first day of the week for
        ' a given month. 
        Dim firstDayOfWeek As Integer = CInt(info.FirstDayOfWeekResolved)
        Dim firstDayOfMonth As Integer = firstDateInMonth.DayOfWeek
        ' Absolute distance between the week's first weekday and the month's first weekday, taken
        ' as DayOfWeek numbers with Sunday as 0. Example: a week starting Monday (1) and a month
        ' starting Saturday (6) gives 5.
        Dim daysFromFirstDayOfWeek As Integer = If(firstDayOfWeek >= firstDayOfMonth, firstDayOfWeek - firstDayOfMonth, firstDayOfMonth - firstDayOfWeek)

        Dim days As Integer = daysInMonth + daysFromFirstDayOfWeek
        ' Continuing the example, a 30-day month gives 30 + 5 = 35 days, and Ceiling(35 / 7) gives
        ' 5 weeks.
        Dim weeksInMonth As Integer = CInt(Math.Ceiling(days / 7))

        Dim dateRanges As SelectedDateRanges = info.SelectedDateRanges
        dateRanges.Clear()
        ' Selects the whole month in one range: for a 30-day month, Add(first, 29) covers day 1
        ' through day 30.
        dateRanges.Add(firstDateInMonth, daysInMonth - 1)

        ' Moves the active day to the month's first day, so the active day falls inside the new
        ' selection.
        info.ActiveDay = info.GetDay(firstDateInMonth, True)
    End Sub

    ''' <summary>
    ''' Walks back one day at a time until it reaches FirstDayOfWeekResolved, then selects that day
    ''' plus six more. Example: with weeks starting Sunday, a Wednesday steps back 3 days, and
    ''' Sunday through Saturday is selected.
    ''' </summary>
    Private Sub SelectFullWeek(ByVal info As UltraCalendarInfo, ByVal [date] As DateTime)
        Dim firstDayOfWeek As System.DayOfWeek = info.FirstDayOfWeekResolved

        ' Seven checks are enough, because some day within any seven consecutive days falls on the
        ' week's first weekday.
        For i As Integer = 0 To 6
            If [date].DayOfWeek = firstDayOfWeek Then Exit For
            [date] = [date].AddDays(-1.0)
        Next i

        Dim d As SelectedDateRanges = info.SelectedDateRanges
        d.Clear()
        d.Add([date], [date].AddDays(6.0))
    End Sub

    Private Sub SetBackColorForVisibleDay(ByVal visibleDay As VisibleDay)
        ' The window runs from 00:00:00 to 23:59:59 of the visible day's date, so appointments
        ' anywhere in that calendar day are picked up, whatever the time part of visibleDay.Date.
        Dim startD As New DateTime(visibleDay.Date.Year, visibleDay.Date.Month, visibleDay.Date.Day, 0, 0, 0)
        Dim endD As New DateTime(visibleDay.Date.Year, visibleDay.Date.Month, visibleDay.Date.Day, 23, 59, 59)


        Dim subc As AppointmentsSubsetCollection = visibleDay.GetAppointments(startD, endD)

        SetBackColorForAppointments(subc)
    End Sub

    Private Sub SetBarColorForVisibleDay(ByVal visibleDay As VisibleDay)
        Dim startD As New DateTime(visibleDay.Date.Year, visibleDay.Date.Month, visibleDay.Date.Day, 0, 0, 0)
        Dim endD As New DateTime(visibleDay.Date.Year, visibleDay.Date.Month, visibleDay.Date.Day, 23, 59, 59)

        Dim subc As AppointmentsSubsetCollection = visibleDay.GetAppointments(startD, endD)

        SetBarColorForAppointments(subc)
    End Sub

    ''' <summary>
    ''' Takes the current completed state and writes its opposite. The menu check and the rebind
    ''' follow only when EditAppointmentCompleted returns True; a missing or non-numeric DataKey
    ''' leaves everything unchanged.
    ''' </summary>
    Private Sub SetCompleted(ByVal isCurrentlyCompleted As Boolean)
        Dim anAppointment As Appointment = GetSelectedAppointment()

        If anAppointment IsNot Nothing Then
            Dim dataKey As Integer = 0

            If anAppointment.DataKey IsNot Nothing AndAlso Integer.TryParse(anAppointment.DataKey.ToString(), dataKey) Then
                If AppointmentItem.EditAppointmentCompleted(dataKey, Not isCurrentlyCompleted) = True Then
                    CompletedMenuItem.Checked = Not isCurrentlyCompleted
                    BindAppointments()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Excludes the blue base scheme from automatic assignment and gives the current owner
    ''' DefaultScheme, then passes that owner to CalendarPane1 so the pane uses the same scheme.
    ''' </summary>
    Private Sub SetCurrentOwnerColorScheme(ByVal currentOwner As Owner)
        With UltraCalendarLook1.Outlook2007ColorSchemes
            .DisallowAutoAssignment(.BaseColorBlue)
            currentOwner.Outlook2007ColorScheme = .DefaultScheme

            CalendarPane1.SetCurrentOwnerColorScheme(currentOwner)
        End With
    End Sub
    ''' <summary>
    ''' Syncs the appointment menus with the number of selected appointments. None disables and
    ''' unchecks everything. One enables everything and checks items from the stored record. More
    ''' than one enables only Delete.
    ''' </summary>
    Private Sub SetMenuItems()
        With UltraCalendarInfo1
            Select Case .SelectedAppointments.Count
                Case 0
                    EditAppointmentMenuItem.Enabled = False
                    DeleteAppointmentMenuItem.Enabled = False
                    CopyAppointmentMenuItem.Enabled = False

                    RescheduleToNextDayMenuItem.Enabled = False
                    RescheduleToTodayMenuItem.Enabled = False
                    RescheduleToTomorrowMenuItem.Enabled = False

                    CompletedMenuItem.Enabled = False
                    CompletedMenuItem.Checked = False
                    LowMenuItem.Enabled = False
                    NormalMenuItem.Enabled = False
                    HighMenuItem.Enabled = False
                    LowMenuItem.Checked = False
                    NormalMenuItem.Checked = False
                    HighMenuItem.Checked = False

                Case 1
                    ' "N" is the fallback, so when the record can't be found or DataKey isn't
                    ' numeric, Normal is checked and Completed stays unchecked.
                    Dim resp As String = "N"
                    Dim completed As Boolean = False
                    Dim anAppointment As Appointment = .SelectedAppointments(0)
                    Dim dataKey As Integer = 0

                    If anAppointment.DataKey IsNot Nothing AndAlso Integer.TryParse(anAppointment.DataKey.ToString(), dataKey) Then
                        Dim anItem As AppointmentItem = AppointmentItem.GetAppointment(dataKey)

                        If anItem IsNot Nothing Then
                            resp = anItem.Priority
                            completed = anItem.Completed
                        End If
                    End If
                    EditAppointmentMenuItem.Enabled = True
                    DeleteAppointmentMenuItem.Enabled = True
                    CopyAppointmentMenuItem.Enabled = True

                    RescheduleToNextDayMenuItem.Enabled = True
                    RescheduleToTodayMenuItem.Enabled = True
                    RescheduleToTomorrowMenuItem.Enabled = True

                    CompletedMenuItem.Enabled = True
                    CompletedMenuItem.Checked = completed
                    LowMenuItem.Enabled = True
                    NormalMenuItem.Enabled = True
                    HighMenuItem.Enabled = True
                    ' Priority is stored as a one-letter code: "L", "N" or "H" checks Low, Normal
                    ' or High; any other code leaves all three unchecked.
                    LowMenuItem.Checked = resp = "L"
                    NormalMenuItem.Checked = resp = "N"
                    HighMenuItem.Checked = resp = "H"

                Case Is > 1
                    EditAppointmentMenuItem.Enabled = False
                    DeleteAppointmentMenuItem.Enabled = True
                    CopyAppointmentMenuItem.Enabled = False

                    RescheduleToNextDayMenuItem.Enabled = False
                    RescheduleToTodayMenuItem.Enabled = False
                    RescheduleToTomorrowMenuItem.Enabled = False

                    CompletedMenuItem.Enabled = False
                    CompletedMenuItem.Checked = False
                    LowMenuItem.Enabled = False
                    NormalMenuItem.Enabled = False
                    HighMenuItem.Enabled = False
                    LowMenuItem.Checked = False
                    NormalMenuItem.Checked = False
                    HighMenuItem.Checked = False

            End Select

            ' Re-applies the day view's current interval so the time-slot menu checks match it
            ' whenever the menus are refreshed.
            Me.SetTimeSlotInterval(Me.UltraDayView1.TimeSlotInterval)
        End With
    End Sub

    Private Sub SetOwnersInView()
        ' An empty owner selection is treated as one owner, so the views never get 0 as their
        ' owner limit.
        Dim ownerCount As Integer = GetSelectedOwnerKeys().Length
        If ownerCount < 1 Then
            ownerCount = 1
        End If

        ' Set the number of owners to be displayed in the WeekView and MonthView.
        UltraWeekView1.MaximumOwnersInView = ownerCount
        ' The same owner count goes to the week, month and timeline views; the day view is not
        ' changed here.
        UltraMonthViewSingle1.MaximumOwnersInView = ownerCount

        ' Set the number of owners to be displayed in the TimelineView.
        UltraTimelineView1.MaximumOwnersInView = ownerCount
    End Sub

    ''' <summary>
    ''' Saves the one-letter priority code for the selected appointment, updates the three menu
    ''' checks to match, then rebinds. This happens only when DataKey parses as an integer.
    ''' </summary>
    Private Sub SetPriority(ByVal priority As String)
        Dim anAppointment As Appointment = GetSelectedAppointment()

        If anAppointment IsNot Nothing Then
            Dim dataKey As Integer = 0

            If anAppointment.DataKey IsNot Nothing AndAlso Integer.TryParse(anAppointment.DataKey.ToString(), dataKey) Then
                AppointmentItem.EditAppointmentPriority(dataKey, priority)

                LowMenuItem.Checked = priority = "L"
                NormalMenuItem.Checked = priority = "N"
                HighMenuItem.Checked = priority = "H"
                Me.BindAppointments()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The comparisons treat the enum's numeric value as minutes. For example, 15 checks only
    ''' FifteenMinutesMenuItem, and a value outside 5, 10, 15, 20, 30 and 60 leaves all six
    ''' unchecked.
    ''' </summary>
    Private Sub SetTimeSlotInterval(ByVal interval As TimeSlotInterval)
        Me.UltraDayView1.TimeSlotInterval = interval
        Me.FifteenMinutesMenuItem.Checked = interval = 15
        Me.ThirtyMinutesMenuItem.Checked = interval = 30
        Me.SixtyMinutesMenuItem.Checked = interval = 60
        Me.FiveMinutesMenuItem.Checked = interval = 5
        Me.TenMinutesMenuItem.Checked = interval = 10
        Me.TwentyMinutesMenuItem.Checked = interval = 20
    End Sub

    ''' <summary>
    ''' Hides every schedule control except the one asked for. Passing Nothing hides all four and
    ''' returns before _lastScheduleControlDisplayed is overwritten, so the previous view can be
    ''' restored later.
    ''' </summary>
    Private Sub ShowScheduleControl(ByVal scheduleControl As UltraScheduleControlBase)
        If scheduleControl IsNot Me.UltraDayView1 Then Me.UltraDayView1.Visible = False
        If scheduleControl IsNot Me.UltraWeekView1 Then Me.UltraWeekView1.Visible = False
        If scheduleControl IsNot Me.UltraMonthViewSingle1 Then Me.UltraMonthViewSingle1.Visible = False
        If scheduleControl IsNot Me.UltraTimelineView1 Then
            Me.UltraTimelineView1.Visible = False
        Else
            ' Each time the timeline is shown, it reloads the saved interval from configuration.
            Me.UltraTimelineView1.PrimaryInterval.Interval = Program.Sys.Configuration.CalendarTimelineInterval
            ' When Program.isSolsanexRugs is set, the timeline is always shown at 1440 minutes, one
            ' day, whatever is stored.
            If Program.isSolsanexRugs Then Me.UltraTimelineView1.PrimaryInterval.Interval = 1440
            ' Feeding "<n> Minutes" back through SetTimelineInterval recomputes the header format
            ' and saves the value again. Example: 1440 becomes "1440 Minutes", which gives
            ' multiplier 1 and weekday-name headers.
            Me.SetTimelineInterval("" & Me.UltraTimelineView1.PrimaryInterval.Interval & " Minutes")
        End If

        If scheduleControl Is Nothing Then Return

        scheduleControl.Visible = True
        scheduleControl.Dock = DockStyle.Fill

        _lastScheduleControlDisplayed = scheduleControl
    End Sub

    Private Sub SixtyMinutesMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SixtyMinutesMenuItem.Click
        Me.SetTimeSlotInterval(60)
    End Sub

    Private Sub WhateverMinutesMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TenMinutesMenuItem.Click _
            , TwentyMinutesMenuItem.Click _
            , FiveMinutesMenuItem.Click
        ' The interval comes from the item's text through FENSAROGlobals.MyVal, so renaming these
        ' items changes the interval they set.
        Dim myText As String = sender.Text
        ' The sender is late-bound under Option Strict Off, and the number FENSAROGlobals.MyVal
        ' returns for the caption is truncated by CInt before it is used as the slot interval.
        Dim interval As Double = FENSAROGlobals.MyVal(myText)

        sender.Text = myText

        Me.SetTimeSlotInterval(CInt(interval))
    End Sub

    Private Sub ThirtyMinutesMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ThirtyMinutesMenuItem.Click
        Me.SetTimeSlotInterval(30)
    End Sub

    ''' <summary>
    ''' Asks for free text such as "3 days". The reply must give a positive number from
    ''' FENSAROGlobals.MyVal and contain a space before SetTimelineInterval parses the units.
    ''' </summary>
    Private Sub TimeLineCustomIntervalMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TimeLineCustomIntervalMenuItem.Click
        Dim Prompt As String = "Enter the timeline interval as:  x minutes/hours/days/weeks." & vbCrLf
        Prompt &= "Example: 3 days"
        Dim resp As String = InputBox(Prompt, "Custom Timeline Interval")


        If resp > "" Then
            If FENSAROGlobals.MyVal(resp) > 0 And InStr(resp, " ") > 0 Then
                SetTimelineInterval(resp)
            Else
                MsgBox("Not valid -- must start with a number, followed by the units")
            End If


        End If
    End Sub

    Private Sub TimeLineOneHourMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TimeLineFifteenMinutesMenuItem.Click _
            , TimeLineThirtyMinutesMenuItem.Click _
            , TimeLineOneHourMenuItem.Click _
            , TimeLineOneDayMenuItem.Click _
            , TimeLineOneWeekMenuItem.Click
        ' Each timeline menu item's caption is passed as the interval text, so the captions must
        ' read as "<number> <unit>".
        SetTimelineInterval(CStr(sender.text))


    End Sub
    ''' <summary>
    ''' Turns "&lt;number&gt; &lt;unit&gt;" text into minutes: the number comes from
    ''' FENSAROGlobals.MyVal, and the first three letters of the units, in any case, choose the
    ''' multiplier. The result sets the header format and is saved to configuration.
    ''' </summary>
    Public Sub SetTimelineInterval(ByVal v_strIntervalText As String)
        Dim culturedatetimeFormat As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
        Dim di As New Infragistics.Win.UltraWinSchedule.DateInterval(1, DateIntervalUnits.Days)
        di.HeaderTextFormat = "dddd"

        Dim interval As Single = FENSAROGlobals.MyVal(v_strIntervalText)
        ' The units are everything after the first space. With no space, InStr returns 0 and Mid
        ' starts at 1, so the whole text becomes the units; for example, "15" falls to the
        ' unknown-units branch.
        Dim units As String = Trim(Mid(v_strIntervalText, InStr(v_strIntervalText, " ") + 1))

        ' Headers are reset to the DateTime style with no format first, so intervals shorter than
        ' a day keep that default, and only the branches below override it.
        UltraTimelineView1.PrimaryInterval.HeaderTextFormat = ""
        UltraTimelineView1.PrimaryInterval.HeaderTextFormatStyle = TimelineViewHeaderTextFormatStyle.DateTime


        Dim multiplier As Integer

        Select Case Strings.Left(units.ToUpper, 3)
            Case "MIN"
                multiplier = 1
            Case "HOU"
                multiplier = 60
            Case "DAY"
                multiplier = 1440
            Case "WEE"
                multiplier = 1440 * 7
            Case Else
                multiplier = 1
                ' Unknown units fall back to 15 minutes after showing the message.
                interval = 15
                MsgBox("Unknown units: '" & units & "'.  Must be one of minutes/hours/days/weeks")
        End Select


        ' Example: "3 days" gives 3 * 1440 = 4320 minutes; "1.5 hours" gives 90.
        UltraTimelineView1.PrimaryInterval.Interval = interval * multiplier

        ' Exactly one day shows the weekday name ("dddd", taken from di). Longer intervals show
        ' short dates, such as 4320 giving "MM/dd/yy".
        If UltraTimelineView1.PrimaryInterval.Interval = 24 * 60 Then
            UltraTimelineView1.PrimaryInterval.HeaderTextFormat = di.HeaderTextFormat
        ElseIf UltraTimelineView1.PrimaryInterval.Interval > 24 * 60 Then
            UltraTimelineView1.PrimaryInterval.HeaderTextFormatStyle = TimelineViewHeaderTextFormatStyle.Date
            UltraTimelineView1.PrimaryInterval.HeaderTextFormat = "MM/dd/yy"
        End If

        ' Saving the interval here lets ShowScheduleControl restore it the next time the timeline
        ' is shown.
        Program.Sys.Configuration.CalendarTimelineInterval = UltraTimelineView1.PrimaryInterval.Interval
    End Sub

    Private Sub UltraCalendarInfo1_AfterActiveDayChanged(ByVal sender As Object, ByVal e As AfterActiveDayChangedEventArgs) Handles UltraCalendarInfo1.AfterActiveDayChanged
        ' Mirrors the main calendar's active day into CalendarPane1 so both stay on the same day.
        CalendarPane1.CalendarInfo.ActiveDay = e.Day
    End Sub

    Private Sub UltraCalendarInfo1_AfterAppointmentRemoved(ByVal sender As Object, ByVal e As EventArgs) Handles UltraCalendarInfo1.AfterAppointmentRemoved
    End Sub

    Private Sub UltraCalendarInfo1_AfterCloseReminderDialog(ByVal sender As Object, ByVal e As EventArgs) Handles UltraCalendarInfo1.AfterCloseReminderDialog
    End Sub


    Private Sub UltraCalendarInfo1_BeforeDisplayReminderDialog(ByVal sender As Object, ByVal e As CancelableAppointmentEventArgs) Handles UltraCalendarInfo1.BeforeDisplayReminderDialog
        ' We will display our own reminder dialog so that we can intercept the 
        ' snooze and dismiss events.
        '
        e.Cancel = True

        ' Ignore reminders for other users.
        '
        If e.Appointment.OwnerKey <> Program.Security.ProperUserID Then
            Return
        End If

        ' One ReminderForm is created on the first reminder and reused for later ones, each
        ' appointment being added to it.
        If _reminderForm Is Nothing Then
            _reminderForm = New ReminderForm(Me.UltraCalendarInfo1)
        End If

        With _reminderForm
            .AddAppointmentReminder(e.Appointment)
        End With
    End Sub

    Private Sub UltraCalendarInfo1_AfterSelectedAppointmentsChange(ByVal sender As Object, ByVal e As EventArgs) Handles UltraCalendarInfo1.AfterSelectedAppointmentsChange
    End Sub

    Private Sub UltraCalendarInfo_BeforeDisplayAppointmentDialog(ByVal sender As Object, ByVal e As DisplayAppointmentDialogEventArgs) Handles UltraCalendarInfo1.BeforeDisplayAppointmentDialog
        ' The built-in dialog is always cancelled. A numeric DataKey edits the stored record;
        ' otherwise a new appointment is added at the clicked start time for _ownerAtPoint, or for
        ' the current user when no owner is set.
        e.Cancel = True
        If e.Appointment IsNot Nothing Then
            Dim anAppointment As Appointment = e.Appointment
            Dim dataKey As Integer = 0


            If anAppointment.DataKey IsNot Nothing AndAlso Integer.TryParse(anAppointment.DataKey.ToString(), dataKey) Then

                AppointmentItem.EditAppointment(dataKey)

            ElseIf _ownerAtPoint IsNot Nothing Then
                ' On this path TryParse failed, so dataKey has been reset to 0 and 0 is what gets
                ' passed.
                AppointmentItem.AddAppointment(dataKey, _ownerAtPoint.Key, anAppointment.StartDateTime, "")

            Else
                AppointmentItem.AddAppointment(dataKey, Program.Security.ProperUserID, anAppointment.StartDateTime, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' On right-click, records the time slot under the pointer and makes the clicked day active.
    ''' The date selection is replaced only when that day isn't already selected, so a right-click
    ''' inside a multi-day selection keeps it; the appointment under the pointer is handled the same
    ''' way.
    ''' </summary>
    Private Sub UltraDayView1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            _timeSlotAtPoint = UltraDayView1.GetTimeSlotFromPoint(e.X, e.Y)
            Dim aVisibleDay As VisibleDay = UltraDayView1.GetVisibleDayFromPoint(e.X, e.Y)

            If aVisibleDay IsNot Nothing Then
                Dim clickedDay As Day = UltraCalendarInfo1.GetDay(aVisibleDay.Date, True)

                UltraCalendarInfo1.ActiveDay = clickedDay

                If Not clickedDay.Selected Then
                    UltraCalendarInfo1.SelectedDateRanges.Clear()
                    clickedDay.Selected = True
                End If
            End If
            Dim anAppointment As Appointment = UltraDayView1.GetAppointmentFromPoint(e.X, e.Y)

            If anAppointment IsNot Nothing Then
                If anAppointment.Selected = False Then
                    UltraCalendarInfo1.SelectedAppointments.Clear()
                    anAppointment.Selected = True
                End If
            End If
        End If
    End Sub

    Private Sub UltraDayView_AfterAppointmentEdited(ByVal sender As Object, ByVal e As AppointmentEventArgs) Handles UltraDayView1.AfterAppointmentEdited
        AfterAppointmentEdit(e.Appointment)
    End Sub

    Private Sub UltraDayView_AfterAppointmentResized(ByVal sender As Object, ByVal e As AppointmentEventArgs) Handles UltraDayView1.AfterAppointmentResized
        ' A resize changes only the times, so the new times are saved through EditAppointmentTimes
        ' and then the views rebind.
        EditAppointmentTimes(e.Appointment)
        Me.BindAppointments()
    End Sub

    Private Sub UltraDayView_BeforeAppointmentToolTipDisplayed(ByVal sender As Object, ByVal e As BeforeAppointmentToolTipDisplayedEventArgs) Handles UltraDayView1.BeforeAppointmentToolTipDisplayed
        ' Builds its own tooltip only for appointments bound to an AppointmentItem; other
        ' appointments keep the built-in tooltip because e.Cancel stays False.
        Dim anAppointment As AppointmentItem = TryCast(e.Appointment.BindingListObject, AppointmentItem)

        If anAppointment IsNot Nothing Then
            Dim startTime As String = anAppointment.StartTime.ToLower()
            Dim endTime As String = anAppointment.EndTime.ToLower()
            ' Times are lower-cased, and one leading zero is dropped, so "09:00 AM" shows as "9:00
            ' am" in the "start-end subject; description" text.
            If startTime.StartsWith("0") = True Then
                startTime = startTime.Substring(1)
            End If

            If endTime.StartsWith("0") = True Then
                endTime = endTime.Substring(1)
            End If
            Dim tipText As String = String.Format("{0}-{1} {2}{3}{4}", startTime, endTime, e.Appointment.Subject, "; ", e.Appointment.Description)
            Tooltip1.SetToolTip(UltraDayView1, tipText)
            e.Cancel = True
        End If
    End Sub

    Private Sub UltraDayView_InitializeVisibleDay(ByVal sender As Object, ByVal e As VisibleDayEventArgs) Handles UltraDayView1.InitializeVisibleDay
        ' Bar colors are applied before back colors each time the day view initializes a visible
        ' day, both for that day's appointments.
        SetBarColorForVisibleDay(e.VisibleDay)
        SetBackColorForVisibleDay(e.VisibleDay)
    End Sub

    Private Sub UltraExplorerBar_NavigationPaneCollapsing(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.NavigationPaneCollapsingEventArgs) Handles UltraExplorerBar1.NavigationPaneCollapsing
        Dim bar As UltraExplorerBar = TryCast(sender, UltraExplorerBar)

        ' Both expanding and collapsing are routed into one method, so pane state changes are
        ' handled in one place.
        Me.OnExplorerBarNavigationPaneExpandedStateChanging(bar, e)
    End Sub

    Private Sub UltraExplorerBar_NavigationPaneExpanding(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.NavigationPaneExpandingEventArgs) Handles UltraExplorerBar1.NavigationPaneExpanding
        Dim bar As UltraExplorerBar = TryCast(sender, UltraExplorerBar)

        Me.OnExplorerBarNavigationPaneExpandedStateChanging(bar, e)
    End Sub

    Private Sub UltraExplorerBar_SelectedGroupChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.GroupEventArgs) Handles UltraExplorerBar1.SelectedGroupChanged
        If e.Group IsNot Nothing Then
            ' "Tasks" hides all schedule controls and the main toolbar. "Calendar" brings back the
            ' last shown control and the toolbar. Other keys only resolve the header appearance.
            Select Case e.Group.Key
                Case "Tasks"
                    ShowScheduleControl(Nothing)
                    UltraToolbarsManager1.Toolbars("tlbMainToolbar").Visible = False
                Case "Calendar"
                    ShowScheduleControl(_lastScheduleControlDisplayed)
                    UltraToolbarsManager1.Toolbars("tlbMainToolbar").Visible = True
            End Select

            Dim headerAppearance As New AppearanceData
            Dim flags As AppearancePropFlags = AppearancePropFlags.BackColor

            e.Group.ResolveHeaderAppearance(headerAppearance, flags)
        End If
    End Sub

    Private Sub UltraExplorerBar_SelectedGroupChanging(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.CancelableGroupEventArgs) Handles UltraExplorerBar1.SelectedGroupChanging
        ' Switching to any group other than "Calendar" is cancelled here.
        If e.Group IsNot Nothing AndAlso e.Group.Key <> "Calendar" Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Same right-click pattern as the day view, using the month view's own hit tests for the day
    ''' and the appointment.
    ''' </summary>
    Private Sub UltraMonthViewSingle1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim clickedDay As Day = UltraMonthViewSingle1.GetDayFromPoint(e.X, e.Y)

            If clickedDay IsNot Nothing Then
                UltraCalendarInfo1.ActiveDay = clickedDay

                If clickedDay.Selected = False Then
                    UltraCalendarInfo1.SelectedDateRanges.Clear()
                    clickedDay.Selected = True
                End If
            End If

            Dim anAppointment As Appointment = UltraMonthViewSingle1.GetAppointmentFromPoint(e.X, e.Y)

            If anAppointment IsNot Nothing Then
                If anAppointment.Selected = False Then
                    UltraCalendarInfo1.SelectedAppointments.Clear()
                    anAppointment.Selected = True
                End If
            End If
        End If
    End Sub

    Private Sub UltraMonthViewSingle_AfterAppointmentEdit(ByVal sender As Object, ByVal e As AfterAppointmentEditEventArgs) Handles UltraMonthViewSingle1.AfterAppointmentEdit
        AfterAppointmentEdit(e.Appointment)
    End Sub

    Private Sub UltraTimelineView1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' DateTimeFromPoint returns no value off the time area, and then only the appointment
            ' hit test runs.
            Dim dt As Date? = UltraTimelineView1.DateTimeFromPoint(New Point(e.X, e.Y))

            If dt.HasValue Then
                Dim clickedDay As Day = UltraCalendarInfo1.GetDay(dt.Value, True)
                ' The visible start is captured before ActiveDay changes and re-ensured
                ' afterwards, so the timeline stays at the range the user clicked in.
                Dim startDateTime As Date = UltraTimelineView1.VisibleDateTimeRange.StartDateTime

                UltraCalendarInfo1.ActiveDay = clickedDay
                UltraTimelineView1.EnsureDateTimeVisible(startDateTime, True)

                If clickedDay.Selected = False Then
                    UltraCalendarInfo1.SelectedDateRanges.Clear()
                    clickedDay.Selected = True
                End If
            End If

            Dim ap As Appointment = UltraTimelineView1.AppointmentFromPoint(New Point(e.X, e.Y))

            If ap IsNot Nothing Then
                If ap.Selected = False Then
                    UltraCalendarInfo1.SelectedAppointments.Clear()
                    ap.Selected = True
                End If
            End If
        End If
    End Sub

    Private Sub UltraToolbarsManager1_AfterToolCloseup(ByVal sender As Object, ByVal e As ToolDropdownEventArgs) Handles UltraToolbarsManager1.AfterToolCloseup
    End Sub

    Private Sub UltraToolbarsManager1_ToolValueChanged(ByVal sender As Object, ByVal e As ToolEventArgs) Handles UltraToolbarsManager1.ToolValueChanged
        ' While m_intNoEvents is above zero, toolbar value changes are ignored.
        If m_intNoEvents > 0 Then Exit Sub
        Dim PrimaryToolbar As ComboBoxTool

        Select Case e.Tool.Key
            Case "Department"

                PrimaryToolbar = TryCast(e.Tool, ComboBoxTool)
                PrimaryToolbar = TryCast(UltraToolbarsManager1.Tools("Department"), ComboBoxTool)
                ' The value is read from the manager's "Department" tool. The "<Select a
                ' Department>" placeholder is skipped, and any other value is passed on as text.
                If PrimaryToolbar.Value <> "<Select a Department>" Then DepartmentToolbarChanged(CStr(PrimaryToolbar.Value))

        End Select
    End Sub

End Class
