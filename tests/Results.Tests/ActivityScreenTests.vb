Imports System.Reflection
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' The activity record screen (SWMainForm, table 30, with SWResults' activity rules) that the calendar's
' "Add Appointment" and "Open Appointment" open, its recurrence button, and the users screen (2) of
' "Users Maintenance", driven through the screens' own handlers as a click would.
Public Class ActivityScreenTests
    Private Const Any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static

    Private Shared Function Field(ctl As TorviLin.ctlReference, name As String) As Control
        Dim props = DirectCast(ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl), Object(,))
        Return DirectCast(props(Enumerable.Range(0, props.GetLength(0)).First(Function(i) String.Equals(Convert.ToString(props(i, 0)), name, StringComparison.OrdinalIgnoreCase)), 44), Control)
    End Function

    Private Shared Sub Press(ctl As Object, handler As String)
        ctl.GetType().GetMethod(handler, Any).Invoke(ctl, New Object() {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Function Begin() As MainForm
        Dim main = Desk.Start()
        Clean()
        ' "Preview New Screens" unticked, as read at the login: the classic record screen, not the framework's page.
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N" & vbCrLf & "' WHERE UserID = 'ADMIN'")
        Program.Sys.ReadPersonalConfiguration()
        Return main
    End Function

    Private Shared Sub Clean()
        Desk.Sql("DELETE FROM Results_Recurrences WHERE RecurrenceID IN (SELECT RecurrenceID FROM Results_Activities WHERE Description LIKE '% h21f%')")
        Desk.Sql("DELETE FROM Results_Activities WHERE Description LIKE '% h21f%'")
    End Sub

    Private Shared Function Calendar(main As MainForm) As CalendarForm
        Desk.Run(Sub() main.Show())
        Desk.Menu("Daily View")
        Return main.MdiChildren.OfType(Of CalendarForm)().Single()
    End Function

    ' Clicks a calendar menu entry; on the record screen it opens, runs the user's steps from the screen's own
    ' message loop (other dialogs go to onOther), then closes the screen.
    Private Shared Sub OnScreen(calendar As CalendarForm, item As String, steps As Action(Of TorviLin.ctlReference), Optional onOther As Func(Of Form, Boolean) = Nothing)
        OnScreen(Sub() calendar.ContextMenu1.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = item).PerformClick(), steps, onOther)
    End Sub

    Private Shared Sub OnScreen(open As Action, steps As Action(Of TorviLin.ctlReference), Optional onOther As Func(Of Form, Boolean) = Nothing)
        Dim handled = New System.Collections.Generic.HashSet(Of Form)()
        Desk.Run(open, Function(f)
            If handled.Contains(f) Then Return True
            If TypeOf f IsNot SWMainForm Then Return onOther IsNot Nothing AndAlso onOther(f)
            Dim sw = DirectCast(f, SWMainForm)
            handled.Add(f)
            sw.BeginInvoke(New Action(Sub()
                Try : steps(sw.ctlSWRefMain) : Finally : sw.Close() : End Try
            End Sub))
            Return True
        End Function)
    End Sub

    Private Shared Function Value(sql As String) As Object
        Return DatabaseHelper.Read(sql, Nothing).Select(Function(r) r.Values.First()).FirstOrDefault()
    End Function

    <Fact>
    Public Sub Add_appointment_saves_a_new_activity_from_the_screen_but_not_without_a_description()
        Dim main = Begin()
        Try
            Dim calendar = ActivityScreenTests.Calendar(main)
            Desk.Seen.Clear()
            OnScreen(calendar, "Add Appointment", Sub(ctl)
                Press(ctl, "cmdSave_Click")   ' no description yet
                Field(ctl, "Description").Text = "Dentist h21f"
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Please enter a description."))
            Dim rows = DatabaseHelper.Read("SELECT ActivityID, AssignedTo, StartDate FROM Results_Activities WHERE Description LIKE 'Dentist h21f%'", Nothing)
            Assert.Single(rows)
            Assert.Equal("ADMIN", rows(0)("AssignedTo"))
            Assert.Equal(Date.Today, Convert.ToDateTime(rows(0)("StartDate")).Date)
        Finally
            DataCentreTests.Close(main) : Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Open_appointment_edits_the_selected_activity_through_the_screen()
        Dim main = Begin()
        Dim nine = Date.Today.AddHours(9)
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ActivityType, Description, AssignedTo, Private, ShowInCalendar, Completed, Priority, RecurrenceID, DurationTotal, StartDateTime, EndDateTime, StartDate, StartTime, EndDate, EndTime) " &
            "VALUES (9981, 'Meeting', 'Standup h21f', 'ADMIN', 'N', 'Y', 'N', 'N', 0, 60, @s, @e, @d, '09:00AM', @d, '10:00AM')", "@s", nine, "@e", nine.AddHours(1), "@d", Date.Today)
        Try
            Dim calendar = ActivityScreenTests.Calendar(main)
            For Each i As ListViewItem In DirectCast(calendar.UltraDayView1.Controls(0), ListView).Items : i.Selected = i.SubItems(2).Text = "Standup h21f" : Next
            Dim shown As String = Nothing
            OnScreen(calendar, "Open Appointment", Sub(ctl)
                shown = Field(ctl, "Description").Text
                Field(ctl, "Description").Text = "Standup moved h21f"
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Equal("Standup h21f", shown)
            Assert.Equal("Standup moved h21f", Value("SELECT Description FROM Results_Activities WHERE ActivityID = 9981"))
            Assert.Equal("ADMIN", Value("SELECT UpdatedBy FROM Results_Activities WHERE ActivityID = 9981"))
        Finally
            DataCentreTests.Close(main) : Clean()
        End Try
    End Sub

    ' An activity whose recurrence row is gone shows no pattern, as when the row cannot be read.
    <Fact>
    Public Sub A_missing_recurrence_row_gives_no_pattern()
        Desk.Begin()
        Desk.Sql("DELETE FROM Results_Recurrences WHERE RecurrenceID = 9989")
        Assert.Equal("", SWResults.ActivityRecurrencePattern(9989))
    End Sub

    <Fact>
    Public Sub The_recurrence_button_makes_a_weekly_series_of_the_new_appointment()
        Dim main = Begin()
        Try
            Dim calendar = ActivityScreenTests.Calendar(main)
            Dim pattern As String = Nothing
            OnScreen(calendar, "Add Appointment", Sub(ctl)
                Field(ctl, "Description").Text = "Weekly h21f"
                DirectCast(Field(ctl, "cmd_recurring"), Button).PerformClick()
                pattern = Field(ctl, "lbl_Recurrence").Text
                Press(ctl, "cmdSave_Click")
            End Sub, Function(f)
                If TypeOf f IsNot RecurringAppointmentsSetupForm Then Return False
                Dim setup = DirectCast(f, RecurringAppointmentsSetupForm)
                setup.RangeOccurencesNUD.Value = 3
                setup.cmdGenerate.PerformClick()
                Return True
            End Function)
            Assert.StartsWith("Recurrence: Occurs every week on ", pattern)
            Dim rows = DatabaseHelper.Read("SELECT RecurrenceID, StartDate FROM Results_Activities WHERE Description LIKE 'Weekly h21f%' ORDER BY StartDate", Nothing)
            Assert.Equal(3, rows.Count)
            Dim series = Convert.ToInt32(rows(0)("RecurrenceID"))
            Assert.True(series > 0)
            Assert.All(rows, Sub(r) Assert.Equal(series, Convert.ToInt32(r("RecurrenceID"))))
            Assert.Equal(New Integer() {0, 7, 14}, rows.Select(Function(r) (Convert.ToDateTime(r("StartDate")).Date - Date.Today).Days).ToArray())
            Assert.Equal(3, Convert.ToInt32(Value("SELECT Recurrences FROM Results_Recurrences WHERE RecurrenceID = " & series)))
        Finally
            DataCentreTests.Close(main) : Clean()
        End Try
    End Sub

    ' A weekly series from Wednesday 4 March 2026 on Wednesdays and Fridays: that week's Friday is the second.
    <Fact>
    Public Sub A_weekly_series_keeps_the_checked_days_later_in_its_first_week()
        Dim main = Begin()
        Try
            OnScreen(ActivityScreenTests.Calendar(main), "Add Appointment", Sub(ctl)
                Field(ctl, "Description").Text = "Twice weekly h21f"
                DirectCast(Field(ctl, "cmd_recurring"), Button).PerformClick()
                Press(ctl, "cmdSave_Click")
            End Sub, Function(f)
                If TypeOf f IsNot RecurringAppointmentsSetupForm Then Return False
                Dim setup = DirectCast(f, RecurringAppointmentsSetupForm)
                setup.StartDateUCC.Value = #3/4/2026#
                setup.chkWkDay(3).Checked = True : setup.chkWkDay(5).Checked = True
                For Each d In {1, 2, 4, 6, 7} : setup.chkWkDay(d).Checked = False : Next
                setup.RangeOccurencesNUD.Value = 3
                setup.cmdGenerate.PerformClick()
                Return True
            End Function)
            Dim rows = DatabaseHelper.Read("SELECT StartDate FROM Results_Activities WHERE Description LIKE 'Twice weekly h21f%' ORDER BY StartDate", Nothing)
            Assert.Equal({#3/4/2026#, #3/6/2026#, #3/11/2026#}, rows.Select(Function(r) Convert.ToDateTime(r("StartDate")).Date).ToArray())
        Finally
            DataCentreTests.Close(main) : Clean()
        End Try
    End Sub

    <Fact>
    Public Sub Users_maintenance_adds_a_user_with_the_login_fields_enciphered()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM SecUsers WHERE UserID = 'NEWBIE'")
        Try
            OnScreen(Sub() Desk.Call(main, "ProcessMenuOption", "Users Maintenance", 0), Sub(ctl)
                Field(ctl, "UserID").Text = "NEWBIE"
                Field(ctl, "Field4").Text = "NEWBIE"
                Field(ctl, "Field2").Text = "Nina"
                Field(ctl, "Field3").Text = "New"
                Field(ctl, "Field6").Text = "PW2"
                Field(ctl, "Field1").Text = "77"
                Press(ctl, "cmdSave_Click")
            End Sub)
            Dim user = DatabaseHelper.Read("SELECT Field1, Field2, Field4, Field6, UpdatedBy FROM SecUsers WHERE UserID = 'NEWBIE'", Nothing).Single()
            Assert.Equal(SWUtilities.xx_crypt("NEWBIE"), user("Field4"))
            Assert.Equal(SWUtilities.xx_crypt("Nina"), user("Field2"))
            Assert.Equal(SWUtilities.xx_crypt("PW2"), user("Field6"))
            Assert.Equal("77", SWUtilities.xx_uncrypt(DirectCast(user("Field1"), String)))
            Assert.Equal("ADMIN", user("UpdatedBy"))
        Finally
            Desk.CloseAll() : Desk.Sql("DELETE FROM SecUsers WHERE UserID = 'NEWBIE'")
        End Try
    End Sub

    Private Shared Function LogsIn(user As String, password As String) As Boolean
        Using login = New SecurityLoginForm()
            login.ctlPasswordMain.txtUserID.Text = user : login.ctlPasswordMain.txtPassword.Text = password
            Desk.Call(login.ctlPasswordMain, "cmdOK_Click", Nothing, EventArgs.Empty)
            Return login.LoginSucceeded
        End Using
    End Function

    ' The user rules keyed to screen 2 (SWResults' number and default group, ValidateUsers), from Users Maintenance
    ' and the Startup Wizard's Setup Users; the users log in with their passwords.
    <Fact>
    Public Sub Users_screen_gives_new_users_their_number_and_group_and_they_log_in()
        Dim main = Desk.Start()
        Dim users = "('INGA', 'INGA LUND', 'OLE', 'WIZ')"
        Desk.Sql("DELETE FROM SecUsers WHERE UserID IN " & users)
        ' (Login Allowed only where the user logs in: the licence counts such users.)
        Dim Add = Sub(ctl As TorviLin.ctlReference, user As String, first As String, last As String, password As String)
                      Field(ctl, "UserID").Text = user : Field(ctl, "Field2").Text = first : Field(ctl, "Field3").Text = last : Field(ctl, "Field6").Text = password
                      DirectCast(Field(ctl, "LoginAllowed"), CheckBox).Checked = password <> ""
                      Press(ctl, "cmdSave_Click")
                  End Sub
        Try
            Desk.Seen.Clear()
            OnScreen(Sub() Desk.Call(main, "ProcessMenuOption", "Users Maintenance", 0), Sub(ctl)
                Add(ctl, "INGA LUND", "Inga", "Lund", "pw1")
                Field(ctl, "UserID").Text = "INGA" : Press(ctl, "cmdSave_Click")
                Press(ctl, "cmdAdd_ButtonClick")
                Add(ctl, "OLE", "Ole", "Berg", "")
            End Sub)
            Assert.Contains(Desk.Seen, Function(m) m.Contains("Empty Spaces are NOT Allowed in the UserID Field!"))
            OnScreen(Sub() Desk.Call(New StartWizardForm(), "cmdUsers_Click", Nothing, EventArgs.Empty), Sub(ctl) Add(ctl, "WIZ", "Wiz", "Ard", "pw3"))
            Dim rows = DatabaseHelper.Read("SELECT UserID, Field1, Field4, Field9, FullName FROM SecUsers WHERE UserID IN " & users & " ORDER BY UserID", Nothing)
            Assert.Equal(New Object() {"INGA", "OLE", "WIZ"}, rows.Select(Function(r) r("UserID")).ToArray())
            Assert.Equal(SWUtilities.xx_crypt("INGA"), rows(0)("Field4"))
            Assert.Equal("Inga Lund", rows(0)("FullName"))
            ' the two of Users Maintenance: numbers after the Admin's 1, the default group Staff_Office (2)
            Dim numbers = rows.Take(2).Select(Function(r) CInt(SWUtilities.xx_uncrypt(CStr(r("Field1"))))).ToArray()
            Assert.True(numbers(0) > 1 AndAlso numbers(1) > numbers(0))
            Assert.All(rows.Take(2), Sub(r) Assert.Equal(SWUtilities.xx_crypt("2"), r("Field9")))
            Assert.Equal(New Boolean() {True, False, True}, {LogsIn("inga", "PW1"), LogsIn("INGA", "pw3"), LogsIn("WIZ", "pw3")})
        Finally
            Desk.CloseAll() : Desk.Sql("DELETE FROM SecUsers WHERE UserID IN " & users) : Desk.Start()
        End Try
    End Sub
End Class
