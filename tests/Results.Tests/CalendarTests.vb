Imports Results
Imports Xunit

' The calendar as the menu opens it in the main form: its appointments come from the activities shown in the calendar.
Public Class CalendarTests
    <Fact>
    Public Sub Weekly_view_shows_the_activities_marked_for_the_calendar()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID IN (9931, 9932)")
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ActivityType, Description, AssignedTo, Private, ShowInCalendar, StartDateTime, EndDateTime, StartDate, EndDate) VALUES " &
            "(9931, 'Meeting', 'Dentist h21', 'ADMIN', 'N', 'Y', '2026-03-02 09:00', '2026-03-02 10:00', '2026-03-02', '2026-03-02'), " &
            "(9932, 'Meeting', 'Filing h21', 'ADMIN', 'N', 'N', '2026-03-02 11:00', '2026-03-02 12:00', '2026-03-02', '2026-03-02')")
        Try
            Desk.Run(Sub() main.Show())   ' Application.Run shows the main form; the calendar is one of its tabs
            Desk.Menu("Weekly View")
            Dim calendar = main.MdiChildren.OfType(Of CalendarForm)().Single()
            Dim shown = calendar.UltraCalendarInfo1.Appointments.Where(Function(a) a.Subject.EndsWith(" h21")).ToList()
            Assert.Equal(New String() {"Dentist h21"}, shown.Select(Function(a) a.Subject).ToArray())
            Assert.Equal(New System.DateTime(2026, 3, 2, 9, 0, 0), shown(0).StartDateTime)
            Assert.Equal("ADMIN", shown(0).OwnerKey)
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID IN (9931, 9932)")
        End Try
    End Sub

    ' A user row without a user ID puts the unassigned entry in the owner list; ticking it shows the activities assigned to no one.
    <Fact>
    Public Sub Ticking_the_unassigned_owner_shows_the_activities_assigned_to_no_one()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID = 9933")
        Desk.Sql("DELETE FROM SecUsers WHERE UserID = ''")
        Desk.Sql("INSERT INTO SecUsers (UserID, IncludeInLookupList) VALUES ('', 'Y')")
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ActivityType, Description, AssignedTo, Private, ShowInCalendar, StartDateTime, EndDateTime, StartDate, EndDate) VALUES " &
            "(9933, 'Meeting', 'Open call h21', NULL, 'N', 'Y', '2026-03-03 09:00', '2026-03-03 10:00', '2026-03-03', '2026-03-03')")
        Try
            Desk.Run(Sub() main.Show())
            Desk.Menu("Weekly View")
            Dim calendar = main.MdiChildren.OfType(Of CalendarForm)().Single()
            Dim box = calendar.CalendarPane1.PnlOwners.Controls.Cast(Of System.Windows.Forms.Control)().Select(Function(p) p.Controls(0)).OfType(Of Infragistics.Win.UltraWinEditors.UltraCheckEditor)().
                Single(Function(c) DirectCast(c.Tag, Infragistics.Win.UltraWinSchedule.Owner).Key = "<Unassigned!>")
            Desk.Run(Sub() box.Checked = True)
            Assert.Equal(New String() {"Open call h21"}, calendar.UltraCalendarInfo1.Appointments.Where(Function(a) a.Subject = "Open call h21").Select(Function(a) a.Subject).ToArray())
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID = 9933") : Desk.Sql("DELETE FROM SecUsers WHERE UserID = ''")
        End Try
    End Sub
End Class
