Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' The calendar's views and its own menu jobs, opened from the main form's menu as the program opens them; the
' appointments are the activities shown in the calendar.
Public Class CalendarJobsTests
    Private Shared ReadOnly Today As System.DateTime = System.DateTime.Today

    Private Shared Sub Add(id As Integer, subject As String, start As System.DateTime, Optional user As String = "ADMIN", Optional more As String = "", Optional values As String = "")
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ActivityType, Description, AssignedTo, Private, ShowInCalendar, Completed, Priority, DurationTotal, StartDateTime, EndDateTime, StartDate, EndDate" & more & ") " &
            "VALUES (@i, 'Meeting', @d, @u, 'N', 'Y', 'N', 'N', 60, @s, @e, @s, @s" & values & ")", "@i", id, "@d", subject, "@u", user, "@s", start, "@e", start.AddHours(1))
    End Sub

    Private Shared Function Begin() As MainForm
        Dim main = Desk.Start()
        Clean()
        Desk.Sql("INSERT INTO SecUsers (UserID, FullName, IncludeInLookupList) VALUES ('CALBOB', 'Bob Cal', 'Y')")
        Return main
    End Function

    Private Shared Sub Clean()
        Desk.Sql("DELETE FROM Results_Activities WHERE Description LIKE '% h21c'")
        Desk.Sql("DELETE FROM SecUsers WHERE UserID = 'CALBOB'")
    End Sub

    Private Shared Function Open(main As MainForm, menu As String) As CalendarForm
        Desk.Run(Sub() main.Show())
        Desk.Menu(menu)
        Return main.MdiChildren.OfType(Of CalendarForm)().Single()
    End Function

    Private Shared Sub [End](main As MainForm)
        DataCentreTests.Close(main) : Clean()
    End Sub

    Private Shared Function List(view As Control) As ListView
        Return DirectCast(view.Controls(0), ListView)
    End Function
    Private Shared Function Shown(view As Control) As String()
        Return List(view).Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(2).Text).Where(Function(s) s.EndsWith(" h21c")).OrderBy(Function(s) s).ToArray()
    End Function

    Private Shared Sub [Select](view As Control, subject As String)
        For Each i As ListViewItem In List(view).Items : i.Selected = (i.SubItems(2).Text = subject) : Next
    End Sub

    Private Shared Sub Click(calendar As CalendarForm, item As String)
        Desk.Run(Sub() calendar.ContextMenu1.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = item).PerformClick())
    End Sub

    Private Shared Function Value(sql As String, id As Integer) As Object
        Return DatabaseHelper.Read(sql, Desk.P("@i", id))(0).Values.First()
    End Function

    <Fact>
    Public Sub Daily_view_shows_the_days_appointments_of_the_checked_owners()
        Dim main = Begin()
        Add(9961, "Standup h21c", Today.AddHours(9))
        Add(9962, "Tomorrow h21c", Today.AddDays(1).AddHours(9))
        Add(9963, "Bob call h21c", Today.AddHours(11), "CALBOB")
        Try
            Dim calendar = Open(main, "Daily View")
            Assert.True(calendar.UltraDayView1.Visible)
            Assert.False(calendar.UltraWeekView1.Visible)
            Assert.Equal(New String() {"Standup h21c"}, Shown(calendar.UltraDayView1))

            ' Ticking another user's calendar in the pane adds his appointments.
            Dim bob = calendar.CalendarPane1.PnlOwners.Controls.Cast(Of Control)().Select(Function(p) p.Controls(0)).OfType(Of CheckBox)().Single(Function(c) c.Text = "Bob Cal")
            Desk.Run(Sub() bob.Checked = True)
            Assert.Equal(New String() {"Bob call h21c", "Standup h21c"}, Shown(calendar.UltraDayView1))
        Finally
            [End](main)
        End Try
    End Sub

    <Fact>
    Public Sub Monthly_view_shows_the_appointments_of_the_active_month()
        Dim main = Begin()
        Dim first = New System.DateTime(Today.Year, Today.Month, 1)
        Add(9964, "Month start h21c", first.AddHours(10))
        Add(9965, "Next month h21c", first.AddMonths(1).AddHours(10))
        Try
            Dim calendar = Open(main, "Monthly View")
            Assert.True(calendar.UltraMonthViewSingle1.Visible)
            Assert.False(calendar.UltraDayView1.Visible)
            Assert.Equal(New String() {"Month start h21c"}, Shown(calendar.UltraMonthViewSingle1))
        Finally
            [End](main)
        End Try
    End Sub

    <Fact>
    Public Sub Planning_view_shows_the_timeline_at_the_configured_interval()
        Dim main = Begin()
        Dim saved = Program.Sys.Configuration.CalendarTimelineInterval
        Program.Sys.Configuration.CalendarTimelineInterval = 1440
        Add(9961, "Standup h21c", Today.AddHours(9))
        Try
            Dim calendar = Open(main, "Planning View")
            Assert.True(calendar.UltraTimelineView1.Visible)
            Assert.False(calendar.UltraDayView1.Visible)
            Assert.Equal(1440, calendar.UltraTimelineView1.PrimaryInterval.Interval)
            Assert.Equal("dddd", calendar.UltraTimelineView1.PrimaryInterval.HeaderTextFormat)   ' a one-day interval shows weekday names
            Assert.Equal(New String() {"Standup h21c"}, Shown(calendar.UltraTimelineView1))
        Finally
            Program.Sys.Configuration.CalendarTimelineInterval = saved : [End](main)
        End Try
    End Sub

    <Fact>
    Public Sub A_due_reminder_shows_in_the_reminder_window_and_dismiss_turns_its_alarm_off()
        Dim main = Begin()
        Dim soon = System.DateTime.Now.AddMinutes(10)
        Add(9966, "Call soon h21c", soon, more:=", AlarmIsSet, AlarmRemindBefore", values:=", 'Y', 15")
        Add(9967, "Call later h21c", soon.AddDays(2), more:=", AlarmIsSet, AlarmRemindBefore", values:=", 'Y', 15")
        Try
            Dim calendar = Open(main, "Daily View")
            Desk.Run(Sub() Desk.Call(calendar, "AppointmentRemindersTimer_Tick", Nothing, EventArgs.Empty))   ' the calendar's reminder timer
            Dim reminders = Application.OpenForms.OfType(Of ReminderForm)().Single(Function(f) f.Visible)
            Assert.Equal(New String() {"Call soon h21c"}, reminders.lvwAppointments.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).Where(Function(s) s.EndsWith(" h21c")).ToArray())

            Dim item = reminders.lvwAppointments.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Call soon h21c")
            Desk.Run(Sub()
                         item.Selected = True : reminders.cmdDismiss.PerformClick()
                     End Sub)
            Assert.Equal(Of Object)("N", Value("SELECT AlarmIsSet FROM Results_Activities WHERE ActivityID = @i", 9966))
            Assert.Equal(Of Object)("Y", Value("SELECT AlarmIsSet FROM Results_Activities WHERE ActivityID = @i", 9967))
        Finally
            [End](main)
        End Try
    End Sub

    <Fact>
    Public Sub Snoozing_a_reminder_for_an_hour_stores_its_next_alarm_an_hour_ahead()
        Dim main = Begin()
        Add(9968, "Call snooze h21c", System.DateTime.Now.AddMinutes(10), more:=", AlarmIsSet, AlarmRemindBefore", values:=", 'Y', 15")
        Try
            Dim calendar = Open(main, "Daily View")
            Desk.Run(Sub() Desk.Call(calendar, "AppointmentRemindersTimer_Tick", Nothing, EventArgs.Empty))
            Dim reminders = Application.OpenForms.OfType(Of ReminderForm)().Single(Function(f) f.Visible)
            Dim item = reminders.lvwAppointments.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Call snooze h21c")
            Desk.Run(Sub()
                         item.Selected = True : reminders.cboSnoozeIntervals.SelectedIndex = 8   ' 1 hour
                         reminders.cmdSnooze.PerformClick()
                     End Sub)
            Assert.True(Convert.ToDateTime(Value("SELECT NextAlarm FROM Results_Activities WHERE ActivityID = @i", 9968)) > System.DateTime.Now.AddMinutes(50))
        Finally
            [End](main)
        End Try
    End Sub

    <Fact>
    Public Sub Reschedule_to_tomorrow_moves_the_selected_appointment()
        Dim main = Begin()
        Add(9961, "Standup h21c", Today.AddHours(9))
        Try
            Dim calendar = Open(main, "Daily View")
            Desk.Seen.Clear()
            Click(calendar, "Reschedule to Tomorrow")   ' nothing selected yet
            Assert.Contains(Desk.Seen, Function(s) s.Contains("You must select an appointment."))

            [Select](calendar.UltraDayView1, "Standup h21c")
            Click(calendar, "Reschedule to Tomorrow")
            Assert.Equal(Today.AddDays(1).AddHours(9), Convert.ToDateTime(Value("SELECT StartDateTime FROM Results_Activities WHERE ActivityID = @i", 9961)))
            Assert.Equal(Today.AddDays(1).AddHours(10), Convert.ToDateTime(Value("SELECT EndDateTime FROM Results_Activities WHERE ActivityID = @i", 9961)))
            Assert.Empty(Shown(calendar.UltraDayView1))
        Finally
            [End](main)
        End Try
    End Sub

    <Fact>
    Public Sub Copy_and_paste_adds_a_copy_of_the_appointment_on_the_active_day()
        Dim main = Begin()
        Add(9962, "Review h21c", Today.AddDays(-1).AddHours(14))
        Try
            Dim calendar = Open(main, "Daily View")
            Desk.Run(Sub() calendar.UltraCalendarInfo1.ActiveDay = calendar.UltraCalendarInfo1.GetDay(Today.AddDays(-1), True))
            [Select](calendar.UltraDayView1, "Review h21c")
            Click(calendar, "Copy Appointment")
            Desk.Run(Sub() calendar.UltraCalendarInfo1.ActiveDay = calendar.UltraCalendarInfo1.GetDay(Today, True))
            Click(calendar, "Paste Appointment")

            Dim copies = DatabaseHelper.Read("SELECT ActivityID, StartDateTime, AssignedTo FROM Results_Activities WHERE Description = 'Review h21c' AND ActivityID <> 9962", Nothing)
            Assert.Single(copies)
            Assert.Equal(Today, Convert.ToDateTime(copies(0)("StartDateTime")).Date)
            Assert.Equal(Of Object)("ADMIN", copies(0)("AssignedTo"))
            Assert.Equal(New String() {"Review h21c"}, Shown(calendar.UltraDayView1))
        Finally
            [End](main)
        End Try
    End Sub

    <Fact>
    Public Sub High_priority_for_all_members_changes_the_whole_recurrence()
        Dim main = Begin()
        Add(9971, "Weekly h21c", Today.AddHours(8), more:=", RecurrenceID", values:=", 9970")
        Add(9972, "Weekly h21c", Today.AddDays(7).AddHours(8), more:=", RecurrenceID", values:=", 9970")
        Add(9973, "Other series h21c", Today.AddHours(12), more:=", RecurrenceID", values:=", 9979")
        Try
            Dim calendar = Open(main, "Daily View")
            [Select](calendar.UltraDayView1, "Weekly h21c")
            Desk.Seen.Clear()
            Click(calendar, "High")   ' the prompt is answered Yes: all members
            Assert.Contains(Desk.Seen, Function(s) s.Contains("All members of this Recurrence?"))
            Dim priorities = DatabaseHelper.Read("SELECT ActivityID, Priority FROM Results_Activities WHERE ActivityID IN (9971, 9972, 9973) ORDER BY ActivityID", Nothing)
            Assert.Equal(New String() {"H", "H", "N"}, priorities.Select(Function(r) DirectCast(r("Priority"), String)).ToArray())
        Finally
            [End](main)
        End Try
    End Sub
End Class
