using System;
using System.Linq;
using System.Windows.Forms;
using LorraTia.Results.Framework;
using Results;
using Xunit;

// The calendar's views and its own menu jobs, opened from the main form's menu as the program opens them; the
// appointments are the activities shown in the calendar.
public class CalendarJobsTests
{
    static readonly DateTime Today = DateTime.Today;

    static void Add(int id, string subject, DateTime start, string user = "ADMIN", string more = "", string values = "") =>
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ActivityType, Description, AssignedTo, Private, ShowInCalendar, Completed, Priority, DurationTotal, StartDateTime, EndDateTime, StartDate, EndDate" + more + ") " +
            "VALUES (@i, 'Meeting', @d, @u, 'N', 'Y', 'N', 'N', 60, @s, @e, @s, @s" + values + ")", "@i", id, "@d", subject, "@u", user, "@s", start, "@e", start.AddHours(1));

    static MainForm Begin()
    {
        var main = Desk.Start();
        Clean();
        Desk.Sql("INSERT INTO SecUsers (UserID, FullName, IncludeInLookupList) VALUES ('CALBOB', 'Bob Cal', 'Y')");
        return main;
    }

    static void Clean()
    {
        Desk.Sql("DELETE FROM Results_Activities WHERE Description LIKE '% h21c'");
        Desk.Sql("DELETE FROM SecUsers WHERE UserID = 'CALBOB'");
    }

    static CalendarForm Open(MainForm main, string menu)
    {
        Desk.Run(() => main.Show());
        Desk.Menu(menu);
        return main.MdiChildren.OfType<CalendarForm>().Single();
    }

    static void End(MainForm main) { DataCentreTests.Close(main); Clean(); }

    static ListView List(Control view) => (ListView)view.Controls[0];
    static string[] Shown(Control view) => List(view).Items.Cast<ListViewItem>().Select(i => i.SubItems[2].Text).Where(s => s.EndsWith(" h21c")).OrderBy(s => s).ToArray();

    static void Select(Control view, string subject)
    {
        foreach (ListViewItem i in List(view).Items) i.Selected = i.SubItems[2].Text == subject;
    }

    static void Click(CalendarForm calendar, string item) =>
        Desk.Run(() => calendar.ContextMenu1.MenuItems.Cast<MenuItem>().First(m => m.Text == item).PerformClick());

    static object Value(string sql, int id) => DatabaseHelper.Read(sql, Desk.P("@i", id))[0].Values.First();

    [Fact]
    public void Daily_view_shows_the_days_appointments_of_the_checked_owners()
    {
        var main = Begin();
        Add(9961, "Standup h21c", Today.AddHours(9));
        Add(9962, "Tomorrow h21c", Today.AddDays(1).AddHours(9));
        Add(9963, "Bob call h21c", Today.AddHours(11), "CALBOB");
        try
        {
            var calendar = Open(main, "Daily View");
            Assert.True(calendar.UltraDayView1.Visible);
            Assert.False(calendar.UltraWeekView1.Visible);
            Assert.Equal(new[] { "Standup h21c" }, Shown(calendar.UltraDayView1));

            // Ticking another user's calendar in the pane adds his appointments.
            var bob = calendar.CalendarPane1.PnlOwners.Controls.Cast<Control>().Select(p => p.Controls[0]).OfType<CheckBox>().Single(c => c.Text == "Bob Cal");
            Desk.Run(() => bob.Checked = true);
            Assert.Equal(new[] { "Bob call h21c", "Standup h21c" }, Shown(calendar.UltraDayView1));
        }
        finally { End(main); }
    }

    [Fact]
    public void Monthly_view_shows_the_appointments_of_the_active_month()
    {
        var main = Begin();
        var first = new DateTime(Today.Year, Today.Month, 1);
        Add(9964, "Month start h21c", first.AddHours(10));
        Add(9965, "Next month h21c", first.AddMonths(1).AddHours(10));
        try
        {
            var calendar = Open(main, "Monthly View");
            Assert.True(calendar.UltraMonthViewSingle1.Visible);
            Assert.False(calendar.UltraDayView1.Visible);
            Assert.Equal(new[] { "Month start h21c" }, Shown(calendar.UltraMonthViewSingle1));
        }
        finally { End(main); }
    }

    [Fact]
    public void Planning_view_shows_the_timeline_at_the_configured_interval()
    {
        var main = Begin();
        var saved = Program.Sys.Configuration.CalendarTimelineInterval;
        Program.Sys.Configuration.CalendarTimelineInterval = 1440;
        Add(9961, "Standup h21c", Today.AddHours(9));
        try
        {
            var calendar = Open(main, "Planning View");
            Assert.True(calendar.UltraTimelineView1.Visible);
            Assert.False(calendar.UltraDayView1.Visible);
            Assert.Equal(1440, calendar.UltraTimelineView1.PrimaryInterval.Interval);
            Assert.Equal("dddd", calendar.UltraTimelineView1.PrimaryInterval.HeaderTextFormat);   // a one-day interval shows weekday names
            Assert.Equal(new[] { "Standup h21c" }, Shown(calendar.UltraTimelineView1));
        }
        finally { Program.Sys.Configuration.CalendarTimelineInterval = saved; End(main); }
    }

    [Fact]
    public void A_due_reminder_shows_in_the_reminder_window_and_dismiss_turns_its_alarm_off()
    {
        var main = Begin();
        var soon = DateTime.Now.AddMinutes(10);
        Add(9966, "Call soon h21c", soon, more: ", AlarmIsSet, AlarmRemindBefore", values: ", 'Y', 15");
        Add(9967, "Call later h21c", soon.AddDays(2), more: ", AlarmIsSet, AlarmRemindBefore", values: ", 'Y', 15");
        try
        {
            var calendar = Open(main, "Daily View");
            Desk.Run(() => Desk.Call(calendar, "AppointmentRemindersTimer_Tick", null, EventArgs.Empty));   // the calendar's reminder timer
            var reminders = Application.OpenForms.OfType<ReminderForm>().Single(f => f.Visible);
            Assert.Equal(new[] { "Call soon h21c" }, reminders.lvwAppointments.Items.Cast<ListViewItem>().Select(i => i.Text).Where(s => s.EndsWith(" h21c")).ToArray());

            var item = reminders.lvwAppointments.Items.Cast<ListViewItem>().First(i => i.Text == "Call soon h21c");
            Desk.Run(() => { item.Selected = true; reminders.cmdDismiss.PerformClick(); });
            Assert.Equal("N", Value("SELECT AlarmIsSet FROM Results_Activities WHERE ActivityID = @i", 9966));
            Assert.Equal("Y", Value("SELECT AlarmIsSet FROM Results_Activities WHERE ActivityID = @i", 9967));
        }
        finally { End(main); }
    }

    [Fact]
    public void Reschedule_to_tomorrow_moves_the_selected_appointment()
    {
        var main = Begin();
        Add(9961, "Standup h21c", Today.AddHours(9));
        try
        {
            var calendar = Open(main, "Daily View");
            Desk.Seen.Clear();
            Click(calendar, "Reschedule to Tomorrow");   // nothing selected yet
            Assert.Contains(Desk.Seen, s => s.Contains("You must select an appointment."));

            Select(calendar.UltraDayView1, "Standup h21c");
            Click(calendar, "Reschedule to Tomorrow");
            Assert.Equal(Today.AddDays(1).AddHours(9), Convert.ToDateTime(Value("SELECT StartDateTime FROM Results_Activities WHERE ActivityID = @i", 9961)));
            Assert.Equal(Today.AddDays(1).AddHours(10), Convert.ToDateTime(Value("SELECT EndDateTime FROM Results_Activities WHERE ActivityID = @i", 9961)));
            Assert.Empty(Shown(calendar.UltraDayView1));
        }
        finally { End(main); }
    }

    [Fact]
    public void Copy_and_paste_adds_a_copy_of_the_appointment_on_the_active_day()
    {
        var main = Begin();
        Add(9962, "Review h21c", Today.AddDays(-1).AddHours(14));
        try
        {
            var calendar = Open(main, "Daily View");
            Desk.Run(() => calendar.UltraCalendarInfo1.ActiveDay = calendar.UltraCalendarInfo1.GetDay(Today.AddDays(-1), true));
            Select(calendar.UltraDayView1, "Review h21c");
            Click(calendar, "Copy Appointment");
            Desk.Run(() => calendar.UltraCalendarInfo1.ActiveDay = calendar.UltraCalendarInfo1.GetDay(Today, true));
            Click(calendar, "Paste Appointment");

            var copies = DatabaseHelper.Read("SELECT ActivityID, StartDateTime, AssignedTo FROM Results_Activities WHERE Description = 'Review h21c' AND ActivityID <> 9962", null);
            Assert.Single(copies);
            Assert.Equal(Today, Convert.ToDateTime(copies[0]["StartDateTime"]).Date);
            Assert.Equal("ADMIN", copies[0]["AssignedTo"]);
            Assert.Equal(new[] { "Review h21c" }, Shown(calendar.UltraDayView1));
        }
        finally { End(main); }
    }

    [Fact]
    public void High_priority_for_all_members_changes_the_whole_recurrence()
    {
        var main = Begin();
        Add(9971, "Weekly h21c", Today.AddHours(8), more: ", RecurrenceID", values: ", 9970");
        Add(9972, "Weekly h21c", Today.AddDays(7).AddHours(8), more: ", RecurrenceID", values: ", 9970");
        Add(9973, "Other series h21c", Today.AddHours(12), more: ", RecurrenceID", values: ", 9979");
        try
        {
            var calendar = Open(main, "Daily View");
            Select(calendar.UltraDayView1, "Weekly h21c");
            Desk.Seen.Clear();
            Click(calendar, "High");   // the prompt is answered Yes: all members
            Assert.Contains(Desk.Seen, s => s.Contains("All members of this Recurrence?"));
            var priorities = DatabaseHelper.Read("SELECT ActivityID, Priority FROM Results_Activities WHERE ActivityID IN (9971, 9972, 9973) ORDER BY ActivityID", null);
            Assert.Equal(new[] { "H", "H", "N" }, priorities.Select(r => (string)r["Priority"]).ToArray());
        }
        finally { End(main); }
    }
}
