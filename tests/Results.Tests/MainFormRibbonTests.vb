Imports System.Windows.Forms
Imports Xunit

' The main form's ribbon as the start shows it: MainForm_Load finds every tool it names, and a ribbon button reaches its command.
Public Class MainFormRibbonTests
    <Fact>
    Public Sub Loading_the_main_form_shows_no_message_and_the_timesheets_button_opens_the_timesheet()
        Dim main = Desk.Start()
        Desk.Seen.Clear()
        Try
            Desk.Run(Sub() main.Show())
            Assert.Empty(Desk.Seen)
            Dim ribbon = main.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.OfType(Of MenuStrip)()).Single()
            Dim tab = ribbon.Items.OfType(Of ToolStripMenuItem)().Single(Function(t) t.Text = "Time & Expenses")
            Dim timesheets = tab.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Timesheets")
            Desk.Run(Sub() timesheets.PerformClick())
            Assert.StartsWith("TimesheetForm", Desk.Seen.First())
        Finally
            DataCentreTests.Close(main)
        End Try
    End Sub
End Class
