using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using LorraTia.Results.Framework;
using Results;
using Xunit;

// The activity record screen (SWMainForm, table 30, with SWResults' activity rules) that the calendar's
// "Add Appointment" and "Open Appointment" open, its recurrence button, and the users screen (72) of
// "Users Maintenance", driven through the screens' own handlers as a click would.
public class ActivityScreenTests
{
    const BindingFlags Any = BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static;

    static Control Field(TorviLin.ctlReference ctl, string name)
    {
        var props = (object[,])ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl);
        return (Control)props[Enumerable.Range(0, props.GetLength(0)).First(i => string.Equals(Convert.ToString(props[i, 0]), name, StringComparison.OrdinalIgnoreCase)), 44];
    }

    static void Press(object ctl, string handler) => ctl.GetType().GetMethod(handler, Any).Invoke(ctl, new object[] { null, EventArgs.Empty });

    static MainForm Begin()
    {
        var main = Desk.Start();
        Clean();
        // "Preview New Screens" unticked, as read at the login: the classic record screen, not the framework's page.
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N\r\n' WHERE UserID = 'ADMIN'");
        Program.Sys.ReadPersonalConfiguration();
        return main;
    }

    static void Clean()
    {
        Desk.Sql("DELETE FROM Results_Recurrences WHERE RecurrenceID IN (SELECT RecurrenceID FROM Results_Activities WHERE Description LIKE '% h21f%')");
        Desk.Sql("DELETE FROM Results_Activities WHERE Description LIKE '% h21f%'");
    }

    static CalendarForm Calendar(MainForm main)
    {
        Desk.Run(() => main.Show());
        Desk.Menu("Daily View");
        return main.MdiChildren.OfType<CalendarForm>().Single();
    }

    // Clicks a calendar menu entry; on the record screen it opens, runs the user's steps from the screen's own
    // message loop (other dialogs go to onOther), then closes the screen.
    static void OnScreen(CalendarForm calendar, string item, Action<TorviLin.ctlReference> steps, Func<Form, bool> onOther = null) =>
        OnScreen(() => calendar.ContextMenu1.MenuItems.Cast<MenuItem>().First(m => m.Text == item).PerformClick(), steps, onOther);

    static void OnScreen(Action open, Action<TorviLin.ctlReference> steps, Func<Form, bool> onOther = null)
    {
        var handled = new System.Collections.Generic.HashSet<Form>();
        Desk.Run(open, f =>
        {
            if (handled.Contains(f)) return true;
            if (!(f is SWMainForm sw)) return onOther != null && onOther(f);
            handled.Add(f);
            sw.BeginInvoke(new Action(() => { try { steps(sw.ctlSWRefMain); } finally { sw.Close(); } }));
            return true;
        });
    }

    static object Value(string sql) => DatabaseHelper.Read(sql, null).Select(r => r.Values.First()).FirstOrDefault();

    [Fact]
    public void Add_appointment_saves_a_new_activity_from_the_screen_but_not_without_a_description()
    {
        var main = Begin();
        try
        {
            var calendar = Calendar(main);
            Desk.Seen.Clear();
            OnScreen(calendar, "Add Appointment", ctl =>
            {
                Press(ctl, "cmdSave_Click");   // no description yet
                Field(ctl, "Description").Text = "Dentist h21f";
                Press(ctl, "cmdSave_Click");
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Please enter a description."));
            var rows = DatabaseHelper.Read("SELECT ActivityID, AssignedTo, StartDate FROM Results_Activities WHERE Description LIKE 'Dentist h21f%'", null);
            Assert.Single(rows);
            Assert.Equal("ADMIN", rows[0]["AssignedTo"]);
            Assert.Equal(DateTime.Today, Convert.ToDateTime(rows[0]["StartDate"]).Date);
        }
        finally { DataCentreTests.Close(main); Clean(); }
    }

    [Fact]
    public void Open_appointment_edits_the_selected_activity_through_the_screen()
    {
        var main = Begin();
        var nine = DateTime.Today.AddHours(9);
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ActivityType, Description, AssignedTo, Private, ShowInCalendar, Completed, Priority, RecurrenceID, DurationTotal, StartDateTime, EndDateTime, StartDate, StartTime, EndDate, EndTime) " +
            "VALUES (9981, 'Meeting', 'Standup h21f', 'ADMIN', 'N', 'Y', 'N', 'N', 0, 60, @s, @e, @d, '09:00AM', @d, '10:00AM')", "@s", nine, "@e", nine.AddHours(1), "@d", DateTime.Today);
        try
        {
            var calendar = Calendar(main);
            foreach (ListViewItem i in ((ListView)calendar.UltraDayView1.Controls[0]).Items) i.Selected = i.SubItems[2].Text == "Standup h21f";
            string shown = null;
            OnScreen(calendar, "Open Appointment", ctl =>
            {
                shown = Field(ctl, "Description").Text;
                Field(ctl, "Description").Text = "Standup moved h21f";
                Press(ctl, "cmdSave_Click");
            });
            Assert.Equal("Standup h21f", shown);
            Assert.Equal("Standup moved h21f", Value("SELECT Description FROM Results_Activities WHERE ActivityID = 9981"));
            Assert.Equal("ADMIN", Value("SELECT UpdatedBy FROM Results_Activities WHERE ActivityID = 9981"));
        }
        finally { DataCentreTests.Close(main); Clean(); }
    }

    [Fact]
    public void The_recurrence_button_makes_a_weekly_series_of_the_new_appointment()
    {
        var main = Begin();
        try
        {
            var calendar = Calendar(main);
            string pattern = null;
            OnScreen(calendar, "Add Appointment", ctl =>
            {
                Field(ctl, "Description").Text = "Weekly h21f";
                ((Button)Field(ctl, "cmd_recurring")).PerformClick();
                pattern = Field(ctl, "lbl_Recurrence").Text;
                Press(ctl, "cmdSave_Click");
            }, f =>
            {
                if (!(f is RecurringAppointmentsSetupForm setup)) return false;
                setup.RangeOccurencesNUD.Value = 3;
                setup.cmdGenerate.PerformClick();
                return true;
            });
            Assert.StartsWith("Recurrence: Occurs every week on ", pattern);
            var rows = DatabaseHelper.Read("SELECT RecurrenceID, StartDate FROM Results_Activities WHERE Description LIKE 'Weekly h21f%' ORDER BY StartDate", null);
            Assert.Equal(3, rows.Count);
            var series = Convert.ToInt32(rows[0]["RecurrenceID"]);
            Assert.True(series > 0);
            Assert.All(rows, r => Assert.Equal(series, Convert.ToInt32(r["RecurrenceID"])));
            Assert.Equal(new[] { 0, 7, 14 }, rows.Select(r => (Convert.ToDateTime(r["StartDate"]).Date - DateTime.Today).Days).ToArray());
            Assert.Equal(3, Convert.ToInt32(Value("SELECT Recurrences FROM Results_Recurrences WHERE RecurrenceID = " + series)));
        }
        finally { DataCentreTests.Close(main); Clean(); }
    }

    [Fact]
    public void Users_maintenance_adds_a_user_with_the_login_fields_enciphered()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM SecUsers WHERE UserID = 'NEWBIE'");
        try
        {
            OnScreen(() => Desk.Call(main, "ProcessMenuOption", "Users Maintenance", 0), ctl =>
            {
                Field(ctl, "UserID").Text = "NEWBIE";
                Field(ctl, "Field4").Text = "NEWBIE";
                Field(ctl, "Field2").Text = "Nina";
                Field(ctl, "Field3").Text = "New";
                Field(ctl, "Field6").Text = "PW2";
                Field(ctl, "Field1").Text = "77";
                Press(ctl, "cmdSave_Click");
            });
            var user = DatabaseHelper.Read("SELECT Field1, Field2, Field4, Field6, UpdatedBy FROM SecUsers WHERE UserID = 'NEWBIE'", null).Single();
            Assert.Equal(SWUtilities.xx_crypt("NEWBIE"), user["Field4"]);
            Assert.Equal(SWUtilities.xx_crypt("Nina"), user["Field2"]);
            Assert.Equal(SWUtilities.xx_crypt("PW2"), user["Field6"]);
            Assert.Equal("77", SWUtilities.xx_uncrypt((string)user["Field1"]));
            Assert.Equal("ADMIN", user["UpdatedBy"]);
        }
        finally { Desk.CloseAll(); Desk.Sql("DELETE FROM SecUsers WHERE UserID = 'NEWBIE'"); }
    }
}
