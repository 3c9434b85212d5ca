using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CommonDBLayer;
using TorviLin;
using Xunit;

// ctlReference against the MariaDB DSN `Results`: screen 902 edits the table TVTCONTACT, defined in
// the Ref* tables the way the Screen Wizard writes them.
public class ReferenceTests
{
    static clsCommonDBLayer Db()
    {
        var db = new clsCommonDBLayer();
        db.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork;
        db.ODBCDSName = "Results";
        db.ODBCUserID = "results";
        db.ODBCPassword = "results";
        db.DefNullString = "";
        db.DefNullNumeric = 0;
        return db;
    }

    static void Exec(clsCommonDBLayer db, params string[] sql)
    {
        foreach (var s in sql) Assert.True(db.ExecuteSQL(s), s);
    }

    static object[,] Rows(clsCommonDBLayer db, string sql)
    {
        object data = null, defs = null;
        Assert.True(db.OpenSQL(sql, ref data, ref defs, false), sql);
        return data as object[,] ?? new object[0, 0];
    }

    static clsCommonDBLayer Seed()
    {
        var db = Db();
        Exec(db, "DROP TABLE IF EXISTS TVTCONTACT", "CREATE TABLE TVTCONTACT (ROWID Int AUTO_INCREMENT PRIMARY KEY, NAME VarChar(50), AMOUNT Double)",
            "INSERT INTO TVTCONTACT (NAME, AMOUNT) VALUES ('Ann', 10), ('Bob', 3)",
            "DELETE FROM RefParent WHERE Tab_LinkID = 902", "DELETE FROM RefColumn WHERE Tab_LinkID = 902", "DELETE FROM RefGrid WHERE Tab_LinkID = 902",
            "DELETE FROM RefTab WHERE Tab_LinkID = 902", "DELETE FROM RefDBSpecific WHERE Tab_LinkID = 902", "DELETE FROM LockTable",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (902, 'TVTCONTACT', 'Contacts', 'N')",
            "INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (902, -1, 'N', 'ROWID')",
            "INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (902, 0, 'General')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, SLabel, CName, Description, CType, CReq, CSize, CMaxChars, CTop, CLeft, Tab, TabIndex, Visible, Enabled, Reference, Link_Tab_LinkID, Container_Col_ID, Container_Tab) VALUES " +
            "(902, 90201, 1, 'Name', 'NAME', 'Name', 'C', 'Y', 2000, 50, 100, 1500, 0, 1, 'Y', 'Y', 'N', 0, 0, 0), (902, 90202, 2, 'Amount', 'AMOUNT', 'Amount', 'N', 'N', 1000, 10, 500, 1500, 0, 2, 'Y', 'Y', 'N', 0, 0, 0), " +
            "(902, 90203, 3, 'Row', 'ROWID', 'Row', 'A', 'N', 1000, 10, 900, 1500, 0, 3, 'N', 'N', 'N', 0, 0, 0)",
            "UPDATE RefColumn SET CProp = 'A' WHERE Col_ID = 90203",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Sort, Link_Tab_LinkID) VALUES (902, 90201, 1, 'Name', 1500, 'Y', 'A', 0), (902, 90202, 2, 'Amount', 1000, 'Y', 'N', 0)");
        return db;
    }

    internal static object Get(object o, string name) => (o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance) ?? o.GetType().GetField("_" + name, BindingFlags.NonPublic | BindingFlags.Instance)).GetValue(o);
    static void Set(object o, string name, object value) => o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).SetValue(o, value);
    internal static object Call(object o, string name, params object[] args) => o.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, args);

    // Runs show(); each modal dialog of type T that opens is handed to onOpen and closed. Any other
    // dialog (a message box) is closed and its text kept in unexpected.
    static readonly List<string> unexpected = new List<string>();
    static T WhileModal<T>(Action show, Action<T> onOpen) where T : Form
    {
        T seen = null;
        var timer = new Timer { Interval = 50 };
        timer.Tick += (s, e) =>
        {
            foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible).ToArray())
            {
                if (f is T t) { seen = t; onOpen(t); }
                else unexpected.Add(f.Text + ": " + string.Join(" ", f.Controls.Cast<Control>().Select(c => c.Text)));
                if (f.Visible) f.Close();
            }
        };
        timer.Start();
        try { show(); } finally { timer.Stop(); }
        return seen;
    }

    static ctlReference Open(clsCommonDBLayer db, out Form host)
    {
        var reference = new ctlReference { objSWCommonDB = db, objRefCommonDB = db, objQBCommonDB = db, intDBType = 2, TableNumber = 902 };
        host = new Form { Width = 900, Height = 600 };
        host.Controls.Add(reference);
        host.Show();
        Assert.True(reference.InitReference());
        return reference;
    }

    static string[] List(ctlReference reference) =>
        ((ListView)Get(reference, "grdReference")).Items.Cast<ListViewItem>().Select(i => string.Join("|", i.SubItems.Cast<ListViewItem.ListViewSubItem>().Skip(1).Select(s => s.Text))).ToArray();

    // The detail control of field row r (arrFieldProp column 44 holds it).
    static dynamic Field(ctlReference reference, int r) => ((object[,])Get(reference, "arrFieldProp"))[r, 44];

    [Fact]
    public void InitReferenceShowsTheListAndTheDetailOfAScreen()
    {
        var db = Seed();
        var reference = Open(db, out var host);
        Assert.Equal(new[] { "Ann|10", "Bob|3" }, List(reference));
        Assert.Equal("Ann", (string)Field(reference, 0).Text);
        Assert.Equal(10.0, (double)Field(reference, 1).Value);
        host.Close();
    }

    // Presses the button with the given text, or OK where a message box has only that.
    static Action<Form> Click(string text) => f => f.Controls.OfType<Button>().First(b => b.Text.Replace("&", "") == text || b.Text == "OK").PerformClick();
    static void Select(ctlReference reference, string name)
    {
        var grid = (ListView)Get(reference, "grdReference");
        grid.SelectedItems.Clear();
        grid.Items.Cast<ListViewItem>().First(i => i.SubItems[1].Text == name).Selected = true;
        Application.DoEvents();
    }
    static string[] Table(clsCommonDBLayer db)
    {
        var rows = Rows(db, "SELECT NAME, AMOUNT FROM TVTCONTACT ORDER BY ROWID");
        return Enumerable.Range(0, rows.GetLength(0)).Select(r => rows[r, 0] + "=" + rows[r, 1]).ToArray();
    }

    [Fact]
    public void AddsEditsReplicatesAndDeletesRecords()
    {
        var db = Seed();
        var reference = Open(db, out var host);

        Call(reference, "cmdAdd2_Click", null, EventArgs.Empty);
        Field(reference, 0).Text = "Cy";
        Field(reference, 1).Value = 7.0;
        Call(reference, "cmdSave_Click", null, EventArgs.Empty);
        Assert.Equal(new[] { "Ann=10", "Bob=3", "Cy=7" }, Table(db));

        Assert.Equal("NOACT", reference.strActivity);
        Select(reference, "Bob");
        Assert.Equal("Bob", (string)Field(reference, 0).Text);
        Field(reference, 1).Value = 4.0;
        Call(reference, "cmdSave_Click", null, EventArgs.Empty);
        Assert.Equal(new[] { "Ann=10", "Bob=4", "Cy=7" }, Table(db));

        Select(reference, "Ann");
        Call(reference, "cmdAddDup_Click", null, EventArgs.Empty);
        Assert.Equal("Ann", (string)Field(reference, 0).Text);
        Field(reference, 0).Text = "Ann 2";
        Call(reference, "cmdSave_Click", null, EventArgs.Empty);
        Assert.Equal(new[] { "Ann=10", "Bob=4", "Cy=7", "Ann 2=10" }, Table(db));

        Select(reference, "Bob");
        WhileModal<Form>(() => Call(reference, "cmdDelete_Click", null, EventArgs.Empty), Click("Yes"));
        Assert.Equal(new[] { "Ann=10", "Cy=7", "Ann 2=10" }, Table(db));
        Assert.Equal(new[] { "Ann 2|10", "Ann|10", "Cy|7" }, List(reference).OrderBy(x => x, StringComparer.Ordinal).ToArray());
        Assert.Empty(unexpected);
        host.Close();
    }

    [Fact]
    public void TheFieldMenuUndoesCopiesAndShowsProperties()
    {
        var db = Seed();
        var reference = Open(db, out var host);
        reference.AllowMove = true;
        Call(reference, "SW_GotFocus", 0);
        Call(reference, "FieldAttr_Opening", null, new System.ComponentModel.CancelEventArgs());
        Assert.True(((ToolStripItem)Get(reference, "FieldAttr_Properties")).Available);
        Assert.True(((ToolStripItem)Get(reference, "FieldAttr_Undo")).Enabled);
        Assert.False(((ToolStripItem)Get(reference, "FieldAttr_Refresh")).Available);

        Field(reference, 0).Text = "Zed";
        Call(reference, "FieldAttr_Undo_Click", null, EventArgs.Empty);
        Assert.Equal("Ann", (string)Field(reference, 0).Text);

        Field(reference, 0).SelStart = 0;
        Field(reference, 0).SelLength = 2;
        Call(reference, "FieldAttr_Copy_Click", null, EventArgs.Empty);
        Assert.Equal("An", Clipboard.GetText());

        string label = null;
        WhileModal<frmAttributes>(() => Call(reference, "FieldAttr_Properties_Click", null, EventArgs.Empty), f => label = ((TextBox)Get(f, "txtSLabel")).Text);
        Assert.Equal("Name", label);
        Assert.Empty(unexpected);
        host.Close();
    }

    // A message box is answered Yes; the text of any other dialog is kept.
    static Action<Form> YesAndKeep(List<string> shown) => f =>
    {
        if (f.GetType().Name == "MessageBoxForm") Click("Yes")(f);
        else shown.Add(f.GetType().Name + ": " + string.Join(" ", f.Controls.Cast<Control>().Select(c => c.Text)));
    };

    [Fact]
    public void ARecordInUseIsNotDeletedAndDeletingTheLastRecordAsksToAddOrExit()
    {
        var db = Seed();
        Exec(db, "DROP TABLE IF EXISTS TVTORDER", "CREATE TABLE TVTORDER (CUSTNAME VarChar(50))", "INSERT INTO TVTORDER VALUES ('Ann')",
            "DELETE FROM RefParent WHERE Tab_LinkID = 903", "DELETE FROM RefColumn WHERE Tab_LinkID = 903", "DELETE FROM RefCombo WHERE Tab_LinkID = 903",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (903, 'TVTORDER', 'Orders')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName, Description, CType) VALUES (903, 90301, 'CUSTNAME', 'Customer', 'C')",
            "INSERT INTO RefCombo (Tab_LinkID, Col_ID, Combo_Tab_LinkID, Combo_Col_ID, Col2Bind) VALUES (903, 90301, 902, 90201, 'Y')");
        var reference = Open(db, out var host);
        var shown = new List<string>();

        Select(reference, "Ann");
        WhileModal<Form>(() => Call(reference, "cmdDelete_Click", null, EventArgs.Empty), YesAndKeep(shown));
        Assert.Equal(new[] { "Ann=10", "Bob=3" }, Table(db));
        Assert.Single(shown);
        Assert.StartsWith("frmError: ", shown[0]);
        Assert.Contains("UNABLE TO DELETE!", shown[0]);
        Assert.Contains("Screen: Orders  Field: Customer", shown[0]);

        shown.Clear();
        Exec(db, "DELETE FROM TVTCONTACT WHERE NAME = 'Ann'");
        reference.RefreshGrid();
        Select(reference, "Bob");
        bool exited = false;
        reference.CommandExit += () => exited = true;
        WhileModal<Form>(() => Call(reference, "cmdDelete_Click", null, EventArgs.Empty), YesAndKeep(shown));
        Assert.Empty(Table(db));
        Assert.Single(shown);
        Assert.StartsWith("frmDeleteQuestion", shown[0]);
        Assert.True(exited);
        Assert.Empty(unexpected);
        host.Close();
    }

    [Fact]
    public void TheGridMenuSavesTheListWidthAndColumnSizes()
    {
        var db = Seed();
        var reference = Open(db, out var host);
        reference.AllowMove = true;
        Call(reference, "PopupGridMenu_Opening", null, new System.ComponentModel.CancelEventArgs());
        Assert.True(((ToolStripItem)Get(reference, "PopupGridMenu_SaveGridCoord")).Available);

        var grid = (ListView)Get(reference, "grdReference");
        grid.Width = 312;
        grid.Columns[1].Width = 90;
        var shown = new List<string>();
        WhileModal<Form>(() => Call(reference, "PopupGridMenu_SaveGridCoord_Click", null, EventArgs.Empty), f => shown.Add((string)Get(f, "msgbox_text")));
        Assert.Contains("Grid Coordinates Saved!", shown.Single());
        Assert.Equal(ValvoTo.Utility.Pixel2Twips(300), Convert.ToInt64(Rows(db, "SELECT LeftGridWidth FROM RefParent WHERE Tab_LinkID = 902")[0, 0]));
        Assert.Equal(ValvoTo.Utility.Pixel2Twips(90), Convert.ToInt64(Rows(db, "SELECT CSize FROM RefGrid WHERE Tab_LinkID = 902 AND Col_ID = 90201")[0, 0]));
        host.Close();
    }

    // Screen 902 with a child grid of notes (screen 904 over TVTNOTE): contact 1 has two notes.
    static DataGridView SeedNotes(out clsCommonDBLayer db, out ctlReference reference, out Form host)
    {
        db = Seed();
        Exec(db, "DROP TABLE IF EXISTS TVTNOTE", "CREATE TABLE TVTNOTE (ROWID Int AUTO_INCREMENT PRIMARY KEY, CONTACTID Int, NOTE VarChar(50))",
            "INSERT INTO TVTNOTE (CONTACTID, NOTE) VALUES (1, 'call back'), (1, 'sent offer'), (2, 'new')",
            "DELETE FROM RefParent WHERE Tab_LinkID = 904", "DELETE FROM RefColumn WHERE Tab_LinkID = 904", "DELETE FROM RefGrid WHERE Tab_LinkID = 904",
            "DELETE FROM RefDBSpecific WHERE Tab_LinkID = 904", "DELETE FROM RefGrids WHERE Tab_LinkID = 902", "DELETE FROM RefGridsLink WHERE Tab_LinkID = 902", "DELETE FROM RefGridsFields WHERE Tab_LinkID = 902",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (904, 'TVTNOTE', 'Notes', 'N')",
            "INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (904, -1, 'N', 'ROWID')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, SLabel, CName, Description, CType, CProp, Tab, TabIndex, Visible, Enabled, Reference, Link_Tab_LinkID, Container_Col_ID, Container_Tab) VALUES " +
            "(904, 90401, 1, 'Row', 'ROWID', 'Row', 'A', 'A', 0, 1, 'N', 'N', 'N', 0, 0, 0), (904, 90402, 2, 'Contact', 'CONTACTID', 'Contact', 'N', '', 0, 2, 'Y', 'Y', 'N', 0, 0, 0), (904, 90403, 3, 'Note', 'NOTE', 'Note', 'C', '', 0, 3, 'Y', 'Y', 'N', 0, 0, 0)",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Sort, Link_Tab_LinkID) VALUES (904, 90403, 1, 'Note', 1500, 'Y', 'A', 0)",
            "INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab) VALUES (902, 1, 904, 'NOTES', 1, 1500, 100, 1500, 4000, 0, 0)",
            "INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (902, 1, 90203, 90402)",
            "INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize) VALUES (902, 1, 1, 90403, 'Note', 1500)");
        reference = Open(db, out host);
        return (DataGridView)((object[,])Get(reference, "arrGridProp"))[0, 13];
    }
    static string[] Notes(DataGridView grid) => grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => string.Join("|", r.Cells.Cast<DataGridViewCell>().Skip(1).Select(c => c.Value))).ToArray();

    [Fact]
    public void TheChildGridShowsTheRecordsRowsAndItsMenuDeletesOne()
    {
        var grid = SeedNotes(out var db, out var reference, out var host);
        Assert.Equal(new[] { "call back", "sent offer" }, Notes(grid));

        Set(reference, "ctlCheck", grid);
        Call(reference, "GridAttr_Opening", null, new System.ComponentModel.CancelEventArgs());
        Assert.True(((ToolStripItem)Get(reference, "GridAttr_Delete")).Available);
        grid.ClearSelection();
        grid.Rows[0].Selected = true;
        WhileModal<Form>(() => Call(reference, "GridAttr_Delete_Click", null, EventArgs.Empty), Click("Yes"));
        Assert.Equal(new[] { "sent offer" }, Notes(grid));
        Assert.Equal(2, Rows(db, "SELECT NOTE FROM TVTNOTE").GetLength(0));
        Assert.Empty(unexpected);
        host.Close();
    }

    // In the child screen's dialog (frmRefModal over screen 904), the note is set and saved.
    static Action<frmRefModal> SaveNote(string note, List<string> seen) => f =>
    {
        var child = (ctlReference)Get(f, "ctlReference1");
        seen.Add((string)Field(child, 2).Text);
        Field(child, 2).Text = note;
        Call(child, "cmdSave_Click", null, EventArgs.Empty);
    };

    [Fact]
    public void TheGridMenuAddsARowThroughTheChildScreen()
    {
        var grid = SeedNotes(out var db, out var reference, out var host);
        Set(reference, "ctlCheck", grid);
        var seen = new List<string>();
        Assert.NotNull(WhileModal(() => Call(reference, "GridAttr_Add_Click", null, EventArgs.Empty), SaveNote("call again", seen)));
        Assert.Equal(new[] { "" }, seen);
        Assert.Equal(new[] { "call back", "sent offer", "call again" }, Notes(grid));
        Assert.Equal(1, Convert.ToInt32(Rows(db, "SELECT CONTACTID FROM TVTNOTE WHERE NOTE = 'call again'")[0, 0]));
        Assert.Empty(unexpected);
        host.Close();
    }

    [Fact]
    public void TheGridMenuOpensTheSelectedRow()
    {
        var grid = SeedNotes(out var db, out var reference, out var host);
        Set(reference, "ctlCheck", grid);
        grid.CurrentCell = grid.Rows[1].Cells[1];
        var seen = new List<string>();
        WhileModal(() => Call(reference, "GridAttr_Open_Click", null, EventArgs.Empty), SaveNote("offer signed", seen));
        Assert.Equal(new[] { "sent offer" }, seen);
        Assert.Equal(new[] { "call back", "offer signed" }, Notes(grid));
        Assert.Empty(unexpected);
        host.Close();
    }

    [Fact]
    public void TheGridMenuReplicatesTheSelectedRow()
    {
        var grid = SeedNotes(out var db, out var reference, out var host);
        Set(reference, "ctlCheck", grid);
        grid.CurrentCell = grid.Rows[0].Cells[1];
        var seen = new List<string>();
        WhileModal(() => Call(reference, "GridAttr_Replicate_Click", null, EventArgs.Empty), SaveNote("call back twice", seen));
        Assert.Equal(new[] { "call back" }, seen);
        Assert.Equal(new[] { "call back", "sent offer", "call back twice" }, Notes(grid));
        Assert.Empty(unexpected);
        host.Close();
    }

    [Fact]
    public void TheGridMenuShowsTheGridsProperties()
    {
        var grid = SeedNotes(out var db, out var reference, out var host);
        Set(reference, "ctlCheck", grid);
        string name = null;
        WhileModal<frmAttributes>(() => Call(reference, "GridAttr_Properties_Click", null, EventArgs.Empty), f => name = f.FieldName);
        Assert.StartsWith("Grid (", name);
        Assert.Empty(unexpected);
        host.Close();
    }

    static IEnumerable<Control> Descendants(Control c) => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(Descendants(x)));

    // Import: a tab-separated file (each field followed by a tab) whose first column goes to Name
    // and second to Amount. The file is picked in the file dialog; the messages are kept.
    [Fact]
    public void ImportsRecordsFromATextFile()
    {
        var db = Seed();
        Exec(db, "UPDATE RefColumn SET ShowInImport = 'Y' WHERE Tab_LinkID = 902 AND Col_ID IN (90201, 90202)");
        var file = Path.Combine(Path.GetTempPath(), "tvtimport.tsv");
        File.WriteAllText(file, "Dee\t5\t\nEve\t6\t\n");
        var reference = Open(db, out var host);
        var shown = new List<string>();
        bool started = false;
        int waited = 0;
        var timer = new Timer { Interval = 50 };
        timer.Tick += (s, e) =>
        {
            foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible).ToArray())
            {
                if (f is frmImportData import)
                {
                    // A form that stays open 10 s after its Exit is closed here and the test fails.
                    if (started) { if (++waited > 200) { shown.Add("still open"); import.DialogResult = DialogResult.Cancel; } continue; }
                    started = true;
                    import.BeginInvoke(new Action(() =>
                    {
                        Call(import, "cmdSelectSource_Click", null, EventArgs.Empty);
                        Call(import, "cmdSelectFields_Click", null, EventArgs.Empty);
                        Call(import, "cmdImport_Click", null, EventArgs.Empty);
                        Call(import, "cmdExit_Click", null, EventArgs.Empty);
                    }));
                }
                else if (f is frmImportDataFields fields)
                {
                    var map = (DataGridView)Get(fields, "MSFlexGrid1");
                    map.Rows[0].Cells[3].Value = "Name";
                    map.Rows[1].Cells[3].Value = "Amount";
                    Call(fields, "cmdOK_Click", null, EventArgs.Empty);
                }
                else if (f.GetType().Name == "DialogForm")
                {
                    var all = Descendants(f).ToArray();
                    all.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
                    all.OfType<Button>().First(b => b.Text.Replace("&", "") == "Open").PerformClick();
                }
                else
                {
                    shown.Add(f.GetType().Name == "MessageBoxForm" ? (string)Get(f, "msgbox_text") : f.GetType().Name);
                    f.Close();
                }
            }
        };
        timer.Start();
        try { Call(reference, "cmdImport_Click", null, EventArgs.Empty); } finally { timer.Stop(); }
        Assert.Equal(new[] { "Ann=10", "Bob=3", "Dee=5", "Eve=6" }, Table(db));
        Assert.Contains("Dee|5", List(reference));
        Assert.Contains(shown, m => m.Contains("You have Imported 2 Records!"));
        Assert.DoesNotContain("still open", shown);
        host.Close();
    }
}
