using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Results;
using Xunit;

// Export (and import) of delimited files through the forms that ProcessMenuOption opens.
public class ExchangeTests
{
    static bool Loading() => new System.Diagnostics.StackTrace().GetFrames().Any(x => x.GetMethod().Name == "OnLoad");

    // The user's clicks on a dialog, from its own message loop (the timer doesn't tick inside its own handler);
    // a failure closes the dialog so that no window stays open.
    static void Steps(Form f, Action steps) => f.BeginInvoke(new Action(() =>
    {
        try { steps(); } catch (Exception e) { Desk.Seen.Add("failed: " + e); f.Close(); }
    }));

    [Fact]
    public void Export_writes_the_contacts_table_as_a_csv_file()
    {
        Desk.Start();
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9921");
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, City, AssignedTo, Private) VALUES (9921, 'Export, Eve', 'Export', 'Eve', 'Lyon', 'ADMIN', 'N')");
        var file = Path.Combine(Path.GetTempPath(), "h21export" + Guid.NewGuid().ToString("N") + ".csv");
        var count = Convert.ToInt32(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT COUNT(*) AS n FROM Results_Contacts", null)[0]["n"]);
        ExportForm export = null;
        var handled = new System.Collections.Generic.HashSet<Form>();
        Desk.Seen.Clear();
        try
        {
            Desk.Menu("Export...", f =>
            {
                if (handled.Contains(f)) return true;   // the steps below close it
                if (f is ExportForm e)
                {
                    if (Loading()) return true;
                    handled.Add(export = e);
                    Steps(e, () =>
                    {
                        e.cboTargetFormat.SelectedIndex = 2;   // Text -- CSV (Comma Delimited)
                        e.cmdSelectTarget.PerformClick();
                        e.cmdExport.PerformClick();
                        e.Close();
                    });
                    return true;
                }
                var save = f.Controls.OfType<Button>().FirstOrDefault(b => b.Text.Replace("&", "") == "Save");
                if (save == null) return false;
                handled.Add(f);
                f.Controls.OfType<ComboBox>().First(c => c.Text.EndsWith(".CSV")).Text = file;   // the save dialog's file name
                f.BeginInvoke(new Action(save.PerformClick));
                return true;
            });
            Assert.NotNull(export);
            Assert.Contains(Desk.Seen, s => s.Contains("A total of  " + count + " Record(s) are ready to be exported."));
            var lines = File.ReadAllLines(file);
            Assert.Equal(count + 1, lines.Length);
            Assert.StartsWith("RowID,ContactID,", lines[0], StringComparison.OrdinalIgnoreCase);   // (the framework API, once started, keys the table as contactid)
            Assert.Contains(lines, l => l.Contains(",9921,") && l.Contains("Export, Eve") && l.Contains("Lyon"));
            Assert.Contains(Desk.Seen, s => s.Contains("Export Complete."));
        }
        finally { File.Delete(file); Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9921"); }
    }

    [Fact]
    public void Import_adds_the_rows_of_a_tab_delimited_file_as_contacts_of_the_chosen_type()
    {
        Desk.Start();
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'IMP'");
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, Description) VALUES ('IMP', 'Imported')");
        Desk.Sql("DELETE FROM Results_Contacts WHERE City = 'Nantes21' OR City = 'Town'");
        var file = Path.Combine(Path.GetTempPath(), "h21import" + Guid.NewGuid().ToString("N") + ".tsv");
        File.WriteAllText(file, "Last\tFirst\tTown\nImporter\tIda\tNantes21\n");
        var handled = new System.Collections.Generic.HashSet<Form>();
        Desk.Seen.Clear();
        try
        {
            Desk.Menu("Import...", f =>
            {
                if (handled.Contains(f)) return true;   // the steps below close it
                if (f is ImportForm i)
                {
                    if (Loading()) return true;
                    handled.Add(f);
                    Steps(i, () =>
                    {
                        i.cmdSelectSource.PerformClick();
                        i.cmdSelectFields.PerformClick();
                        i.cmdImport.PerformClick();
                        i.cmdExit.PerformClick();
                    });
                    return true;
                }
                if (f is ImportSelectFieldsForm s)
                {
                    if (Loading()) return true;
                    handled.Add(f);
                    Steps(s, () =>
                    {
                        Desk.Call(s.chkFirstRowContainsFieldNames, "OnClick", EventArgs.Empty);   // the first line holds the names
                        s.ultraGrid.Rows[0].Cells["TargetField"].Value = "Last Name";
                        s.ultraGrid.Rows[2].Cells["TargetField"].Value = "City Name";
                        s.ucContact.Value = "IMP";
                        s.OK_Button.PerformClick();
                    });
                    return true;
                }
                var open = f.Controls.OfType<Button>().FirstOrDefault(b => b.Text.Replace("&", "") == "Open");
                if (open == null) return false;
                handled.Add(f);
                f.Controls.OfType<ComboBox>().First(c => !c.Text.Contains("--")).Text = file;   // the open dialog's file name
                f.BeginInvoke(new Action(open.PerformClick));
                return true;
            });
            Assert.Contains(Desk.Seen, s => s.Contains("Records imported: 1"));
            var rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT LastName, FirstName, ContactType, AddedBy FROM Results_Contacts WHERE City IN ('Nantes21', 'Town')", null);
            Assert.Single(rows);
            Assert.Equal(new object[] { "Importer", DBNull.Value, "IMP", "ADMIN" }, rows[0].Values.Select(v => v ?? DBNull.Value).ToArray());
        }
        finally { File.Delete(file); Desk.Sql("DELETE FROM Results_Contacts WHERE City = 'Nantes21' OR City = 'Town'"); }
    }
}
