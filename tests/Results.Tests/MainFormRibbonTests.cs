using System.Linq;
using System.Windows.Forms;
using Xunit;

// The main form's ribbon as the start shows it: MainForm_Load finds every tool it names, and a ribbon button reaches its command.
public class MainFormRibbonTests
{
    [Fact]
    public void Loading_the_main_form_shows_no_message_and_the_timesheets_button_opens_the_timesheet()
    {
        var main = Desk.Start();
        Desk.Seen.Clear();
        try
        {
            Desk.Run(() => main.Show());
            Assert.Empty(Desk.Seen);
            var ribbon = main.Controls.Cast<Control>().SelectMany(c => c.Controls.OfType<MenuStrip>()).Single();
            var tab = ribbon.Items.OfType<ToolStripMenuItem>().Single(t => t.Text == "Time & Expenses");
            var timesheets = tab.DropDownItems.Cast<ToolStripItem>().Single(i => i.Text == "Timesheets");
            Desk.Run(() => timesheets.PerformClick());
            Assert.StartsWith("TimesheetForm", Desk.Seen.First());
        }
        finally { DataCentreTests.Close(main); }
    }
}
