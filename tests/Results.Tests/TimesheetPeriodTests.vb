Imports System.Windows.Forms
Imports Results
Imports Xunit

' The timesheet (TimesheetForm from "Timesheets...") on a period that holds a logged activity, shown again from
' "Modify Time Period": its grid is rebuilt while the activity's cell is active.
Public Class TimesheetPeriodTests
    <Fact>
    Public Sub A_period_holding_an_activity_shows_its_hours_again_after_modify_time_period()
        Dim main = Desk.Start()
        Dim monday = Date.Today.AddDays(-((Date.Today.DayOfWeek + 6) Mod 7))
        Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID = 9381")
        Desk.Sql("UPDATE SecUsers SET TSPERIODDURATION = 'Weekly', TSLASTPERIODSTARTINGDATE = @d WHERE UserID = 'ADMIN'", "@d", monday)
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ActivityType, Description, AssignedTo, Private, Completed, DurationTotal, StartDate, EndDate, StartTime, HideInTimeSheet) " &
            "VALUES (9381, 'Meeting', 'Design h28c', 'ADMIN', 'N', 'Y', 90, @s, @s, '09:00AM', 'N')", "@s", monday.AddDays(1))
        Dim rows As String() = Nothing, handled As New HashSet(Of Form)
        Desk.Seen.Clear()
        Try
            Desk.Menu("Timesheets...", Function(f)
                                           Dim t = TryCast(f, TimesheetForm)
                                           If t Is Nothing OrElse handled.Contains(f) Then Return t IsNot Nothing
                                           handled.Add(f)
                                           t.BeginInvoke(New Action(Sub()
                                                                        Try
                                                                            t.cmdInitialize.PerformClick()   ' Modify Time Period
                                                                            t.cmdInitialize.PerformClick()   ' Show Timesheet
                                                                            rows = t.ug2.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(Function(r) r.Cells("Description").Text & " " & r.Cells("Totals").Text.Trim()).ToArray()
                                                                        Finally
                                                                            t.Close()
                                                                        End Try
                                                                    End Sub))
                                           Return True
                                       End Function)
            Assert.DoesNotContain(Desk.Seen, Function(s) s.StartsWith("MessageBoxForm"))
            Assert.Equal({" 1.50", "Design h28c 1.50"}, rows)
        Finally
            Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID = 9381")
        End Try
    End Sub

    ' Notes on the timesheet of a period that holds no activity, so no cell is active: the user is asked to click a cell with data.
    <Fact>
    Public Sub Notes_on_a_period_without_activities_asks_for_a_cell_with_data()
        Desk.Start()
        Desk.Sql("UPDATE SecUsers SET TSPERIODDURATION = 'Weekly', TSLASTPERIODSTARTINGDATE = @d WHERE UserID = 'ADMIN'", "@d", New Date(2001, 1, 1))
        Dim handled As New HashSet(Of Form)
        Desk.Seen.Clear()
        Desk.Menu("Timesheets...", Function(f)
                                       Dim t = TryCast(f, TimesheetForm)
                                       If t Is Nothing OrElse handled.Contains(f) Then Return t IsNot Nothing
                                       handled.Add(f)
                                       t.BeginInvoke(New Action(Sub()
                                                                    Try
                                                                        t.cmdNotes.PerformClick()
                                                                    Finally
                                                                        t.Close()
                                                                    End Try
                                                                End Sub))
                                       Return True
                                   End Function)
        Assert.Contains(Desk.Seen, Function(s) s.Contains("Please click on a cell with data"))
    End Sub
End Class
