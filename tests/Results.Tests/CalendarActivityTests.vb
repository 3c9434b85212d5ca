Imports System.Reflection
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' An activity added from a contact (the Contacts data centre's Add > Activity) and one added from the calendar and moved
' to another day, on the activity screen (SWMainForm, table 30) as the user fills it, then in the calendar's views.
Public Class CalendarActivityTests
    Private Const Any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ' Fills the screen's description, start date and time, ticks In Calendar, then saves, from the screen's own message loop.
    Private Shared Sub Add(open As Action, text As String, time As String)
        Dim handled As New HashSet(Of Form)
        Desk.Run(open, Function(f)
                           Dim sw = TryCast(f, SWMainForm)
                           If sw Is Nothing OrElse handled.Contains(f) Then Return sw IsNot Nothing
                           handled.Add(f)
                           sw.BeginInvoke(New Action(
                               Sub()
                                   Try
                                       Dim ctl = sw.ctlSWRefMain, props = DirectCast(ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl), Object(,))
                                       Dim field = Function(n As String) DirectCast(props(Enumerable.Range(0, props.GetLength(0)).First(Function(i) String.Equals(CStr(props(i, 0)), n, StringComparison.OrdinalIgnoreCase)), 44), Control)
                                       field("Description").Text = text
                                       CallByName(field("StartDate"), "Value", CallType.Let, Date.Today.AddDays(1))
                                       field("StartTime").Text = time
                                       DirectCast(field("ShowInCalendar"), CheckBox).Checked = True
                                       ctl.GetType().GetMethod("cmdSave_Click", Any).Invoke(ctl, New Object() {Nothing, EventArgs.Empty})
                                   Finally
                                       sw.Close()
                                   End Try
                               End Sub))
                           Return True
                       End Function)
    End Sub

    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return (New Control() {c}).Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf All))
    End Function

    Private Shared Function Shown(calendar As CalendarForm, view As Control) As String()
        Desk.Run(Sub() calendar.UltraCalendarInfo1.ActiveDay = calendar.UltraCalendarInfo1.GetDay(Date.Today.AddDays(1), True))
        Return DirectCast(view.Controls(0), ListView).Items.Cast(Of ListViewItem)().Where(Function(i) i.SubItems(2).Text.EndsWith(" h28a")).Select(Function(i) i.SubItems(0).Text & " " & i.SubItems(2).Text).OrderBy(Function(s) s).ToArray()
    End Function

    <Fact>
    Public Sub Activities_added_from_a_contact_and_from_the_calendar_show_at_their_day_and_time()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Activities WHERE Description LIKE '% h28a'") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9281")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9281, 'Client, Cy', 'Client', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = @c WHERE UserID = 'ADMIN'", "@c", "CFG_PREVIEWNEWSCREENS=N" & vbCrLf)
        Program.Sys.ReadPersonalConfiguration()
        Try
            Dim grid = DataCentreTests.Open(main, "My Contacts").GridControl
            grid.BaseGridView.ActiveRow = grid.BaseGridView.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("ContactID").Value.ToString() = "9281")
            Dim addMenu = All(grid).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.OfType(Of ToolStripDropDownItem)()).First(Function(i) i.Text = "Add")
            Add(Sub()
                    addMenu.ShowDropDown()
                    addMenu.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Activity").PerformClick()
                    addMenu.HideDropDown()
                End Sub, "Call h28a", "10:00AM")
            DataCentreTests.Close(main)
            Desk.Run(Sub() main.Show())
            Desk.Menu("Daily View")
            Dim calendar = main.MdiChildren.OfType(Of CalendarForm)().Single()
            Add(Sub() calendar.ContextMenu1.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = "Add Appointment").PerformClick(), "Visit h28a", "2:00PM")
            DataCentreTests.Close(main)

            Dim tomorrow = Date.Today.AddDays(1)
            Dim want = {tomorrow.AddHours(10).ToString("g") & " Call h28a", tomorrow.AddHours(14).ToString("g") & " Visit h28a"}
            Desk.Run(Sub() main.Show())
            Desk.Menu("Daily View")
            calendar = main.MdiChildren.OfType(Of CalendarForm)().Single()
            Assert.Equal(want, Shown(calendar, calendar.UltraDayView1))
            DataCentreTests.Close(main)
            Desk.Run(Sub() main.Show())
            Desk.Menu("Weekly View")
            calendar = main.MdiChildren.OfType(Of CalendarForm)().Single()
            Assert.Equal(want, Shown(calendar, calendar.UltraWeekView1))
        Finally
            DataCentreTests.Close(main)
            Desk.Sql("DELETE FROM Results_Activities WHERE Description LIKE '% h28a'") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9281")
        End Try
    End Sub

    ' An appointment typed into the calendar is inserted with its subject as typed, apostrophe and all.
    <Fact>
    Public Sub An_appointment_typed_in_the_calendar_keeps_the_apostrophe_of_its_subject()
        Desk.Start()
        Desk.Sql("DELETE FROM Results_Activities WHERE Description LIKE '% h63a'")
        Try
            AppointmentItem.AddAppointment(0, "ADMIN", Date.Today.AddDays(1).AddHours(9), "Call O'Brien h63a")
            Dim rows = DatabaseHelper.Read("SELECT Description FROM Results_Activities WHERE Description LIKE '% h63a'")
            Assert.Equal("Call O'Brien h63a", rows.Single()("Description"))
        Finally
            Desk.Sql("DELETE FROM Results_Activities WHERE Description LIKE '% h63a'")
        End Try
    End Sub
End Class
