using System.Linq;
using Results;
using Xunit;

// The calendar as the menu opens it in the main form: its appointments come from the activities shown in the calendar.
public class CalendarTests
{
    [Fact]
    public void Weekly_view_shows_the_activities_marked_for_the_calendar()
    {
        var main = Desk.Start();
        Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID IN (9931, 9932)");
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ActivityType, Description, AssignedTo, Private, ShowInCalendar, StartDateTime, EndDateTime, StartDate, EndDate) VALUES " +
            "(9931, 'Meeting', 'Dentist h21', 'ADMIN', 'N', 'Y', '2026-03-02 09:00', '2026-03-02 10:00', '2026-03-02', '2026-03-02'), " +
            "(9932, 'Meeting', 'Filing h21', 'ADMIN', 'N', 'N', '2026-03-02 11:00', '2026-03-02 12:00', '2026-03-02', '2026-03-02')");
        try
        {
            Desk.Run(() => main.Show());   // Application.Run shows the main form; the calendar is one of its tabs
            Desk.Menu("Weekly View");
            var calendar = main.MdiChildren.OfType<CalendarForm>().Single();
            var shown = calendar.UltraCalendarInfo1.Appointments.Where(a => a.Subject.EndsWith(" h21")).ToList();
            Assert.Equal(new[] { "Dentist h21" }, shown.Select(a => a.Subject).ToArray());
            Assert.Equal(new System.DateTime(2026, 3, 2, 9, 0, 0), shown[0].StartDateTime);
            Assert.Equal("ADMIN", shown[0].OwnerKey);
        }
        finally { DataCentreTests.Close(main); Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID IN (9931, 9932)"); }
    }
}
