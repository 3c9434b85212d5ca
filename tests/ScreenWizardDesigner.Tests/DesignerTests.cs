using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CommonDBLayer;
using ScreenWizard;
using Xunit;

// The Screen Wizard designer (040, SWMain.Main) against the MariaDB DSN `Results` (db/setup), which also holds
// the designer's own screens (its SWRef store, seeded by the 040 section of db/schema.sql). Forms run under xvfb;
// the toolbar and field handlers of the hosted ctlReference are called as a click would.
public class DesignerTests
{
    const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
    static readonly Type Main = typeof(frmRefModal).Assembly.GetType("ScreenWizard.SWMain");

    static clsCommonDBLayer Db()
    {
        var db = new clsCommonDBLayer();
        db.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork;
        db.ODBCDSName = "Results"; db.ODBCUserID = "results"; db.ODBCPassword = "results";
        db.DefNullString = ""; db.DefNullNumeric = 0; db.DefNullBoolean = false;
        return db;
    }

    static void Exec(clsCommonDBLayer db, params string[] sql)
    {
        foreach (var s in sql) Assert.True(db.ExecuteSQL(s), s);
    }

    static object[,] Rows(clsCommonDBLayer db, string sql)
    {
        object rows = null, defs = null;
        Assert.True(db.OpenSQL(sql, ref rows, ref defs, false), sql);
        return (object[,])rows;
    }

    // The connections SWMain.Main sets up for an ODBC data source (one database for data, definitions and
    // SWRef), with the designer's screens as db/schema.sql seeds them.
    static clsCommonDBLayer Connect()
    {
        var db = Db();
        foreach (var f in new[] { "objCommonDB", "objRefCommonDB", "objSWRefCommonDB" }) Main.GetField(f).SetValue(null, db);
        Main.GetField("intDBType").SetValue(null, 2);
        Main.GetField("intRefDBType", Any).SetValue(null, 2);
        var schema = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../db/schema.sql"));
        Exec(db, schema.SkipWhile(l => !l.StartsWith("-- 040_ScreenWizard: the designer's own screens")).Skip(1)
            .TakeWhile(l => !l.StartsWith("-- 0")).Where(l => l.Length > 0 && !l.StartsWith("--")).ToArray());
        return db;
    }

    static frmRefModal Open(clsCommonDBLayer db, long table)
    {
        var form = new frmRefModal { intDBType = 2, objCommonDB = db, objRefCommonDB = db, TableNumber = table };
        form.Init();
        // One retrieval holds every field row: db/ also seeds the desktop program's record screens (past the default 200).
        Ref(form).GetType().GetField("MaxRows").SetValue(Ref(form), 1000L);
        form.Show();
        Application.DoEvents();
        return form;
    }

    static object Ref(frmRefModal form) => typeof(frmRefModal).GetProperty("CtlReference1", Any).GetValue(form);

    static void Press(object ctl, string handler)
    {
        ctl.GetType().GetMethod(handler, Any).Invoke(ctl, new object[] { null, EventArgs.Empty });
        Application.DoEvents();
    }

    static object[,] Props(object ctl) => (object[,])ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl);

    // The row of a field in the screen's field array (column 0 its name, column 44 its control).
    static int Row(object ctl, string name) =>
        Enumerable.Range(0, Props(ctl).GetLength(0)).First(i => string.Equals(Convert.ToString(Props(ctl)[i, 0]), name, StringComparison.OrdinalIgnoreCase));

    static Control Field(object ctl, string name) => (Control)Props(ctl)[Row(ctl, name), 44];

    // Types into a field: number boxes take a Value, the others their Text.
    static void Set(object ctl, string name, object value)
    {
        var c = Field(ctl, name);
        var v = c.GetType().GetProperties().FirstOrDefault(p => p.Name == "Value" && p.PropertyType == typeof(double));
        if (v != null) v.SetValue(c, Convert.ToDouble(value)); else c.Text = Convert.ToString(value);
    }

    static string Texts(Control c) => c.Text + "|" + string.Join("|", c.Controls.Cast<Control>().Select(Texts));

    static IEnumerable<Control> All(Control c) => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x)));

    static Timer watcher;

    // From now on, each message box the program shows is answered with `button` (or closed) and its text kept.
    static List<string> Messages(string button = null)
    {
        var seen = new List<string>();
        watcher?.Dispose();
        var timer = watcher = new Timer { Interval = 200 };
        timer.Tick += (s, e) =>
        {
            foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToArray())
            {
                seen.Add(Convert.ToString(f.GetType().GetField("msgbox_text", Any).GetValue(f)));
                var b = All(f).OfType<Button>().FirstOrDefault(x => x.Text.Replace("&", "") == button);
                if (b != null) b.PerformClick(); else f.Close();
            }
        };
        timer.Start();
        return seen;
    }

    [Fact]
    public void ChoosesAnOdbcDataSource()
    {
        var form = new frmAccessType();
        form.Show();
        Application.DoEvents();
        foreach (var (name, text) in new[] { ("txtDataSourceName", "Results"), ("txtUserID", "results"), ("txtPassword", "results") })
            ((Control)typeof(frmAccessType).GetProperty(name, Any).GetValue(form)).Text = text;
        Press(form, "cmdContinue_Click");
        Assert.True(form.OK2Continue);
        Assert.Equal(new[] { "", "Results", "results" }, new[] { form.strMSAccessDBName, form.strODBCDSName, form.strODBCUserID });
        form.Dispose();
    }

    [Fact]
    public void CreatesTheDefinitionStructure()
    {
        var db = Connect();
        var check = Main.GetMethod("CheckStructure", Any);
        Exec(db, "DROP TABLE IF EXISTS RefFieldLookup", "CREATE TABLE RefFieldLookup (Tab_LinkID Int)");
        check.Invoke(null, new object[] { "", "" });
        Assert.Null(Rows(db, "SELECT Tab_LinkID, Col_ID FROM RefFieldLookup"));
        Exec(db, "DROP TABLE RefFieldLookup");
        check.Invoke(null, new object[] { "", "" });
        Assert.Null(Rows(db, "SELECT Tab_LinkID, Col_ID FROM RefFieldLookup"));
    }

    [Fact]
    public void OpensTheReferenceScreen()
    {
        var form = Open(Connect(), 1);
        Assert.Equal("Screen Definitions", form.Text);
        Assert.Contains("Table Name", Texts(form));
        form.Dispose();
    }

    [Fact]
    public void AddsEditsAndDeletesAScreenDefinition()
    {
        var db = Connect();
        Exec(db, "DELETE FROM RefParent WHERE User_Reference LIKE 'Designer test%'");
        var form = Open(db, 1);
        var ctl = Ref(form);
        Press(ctl, "cmdAdd_ButtonClick");
        Set(ctl, "TableName", "RefTab");
        Set(ctl, "User_Reference", "Designer test");
        Press(ctl, "cmdSave_Click");
        var rows = Rows(db, "SELECT Tab_LinkID, TableName FROM RefParent WHERE User_Reference = 'Designer test'");
        Assert.Equal("RefTab", rows[0, 1]);
        var id = Convert.ToInt64(rows[0, 0]);
        Assert.True(id > 1000);

        Set(ctl, "User_Reference", "Designer test 2");
        Press(ctl, "cmdSave_Click");
        Assert.Equal("Designer test 2", Rows(db, "SELECT User_Reference FROM RefParent WHERE Tab_LinkID = " + id)[0, 0]);

        Exec(db, "INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName) VALUES (" + id + ", 1, 'TabID')", "INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (" + id + ", 1, 'Main')");
        Messages("Yes");
        Press(ctl, "cmdDelete_Click");
        foreach (var t in new[] { "RefParent", "RefColumn", "RefTab" })
            Assert.Null(Rows(db, "SELECT Tab_LinkID FROM " + t + " WHERE Tab_LinkID = " + id));
        form.Dispose();
    }

    [Fact]
    public void AddsAFieldToAScreenDefinitionOnlyWithASize()
    {
        var db = Connect();
        Exec(db, "DELETE FROM RefParent WHERE Tab_LinkID = 950", "DELETE FROM RefColumn WHERE Tab_LinkID = 950",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (950, 'RefTab', 'Tabs')");
        var form = Open(db, 4);
        var ctl = Ref(form);
        Press(ctl, "cmdAdd_ButtonClick");
        foreach (var (name, value) in new[] { ("Tab_LinkID", "950"), ("Col_ID", "1"), ("CName", "TabDescription"), ("SLabel", "Tab"), ("CType", "C") })
            Set(ctl, name, value);
        var messages = Messages();
        Press(ctl, "cmdSave_Click");
        Assert.Equal(new[] { "Field Size Required!" }, messages);
        Assert.Null(Rows(db, "SELECT CName FROM RefColumn WHERE Tab_LinkID = 950"));

        Set(ctl, "CSize", "1500");
        Press(ctl, "cmdSave_Click");
        var rows = Rows(db, "SELECT CName, SLabel, CType, CSize FROM RefColumn WHERE Tab_LinkID = 950");
        Assert.Equal(new object[] { "TabDescription", "Tab", "C", 1500 }, new[] { rows[0, 0], rows[0, 1], rows[0, 2], Convert.ToInt32(rows[0, 3]) });
        form.Dispose();
    }

    [Fact]
    public void EditsAFieldAndDeletesItOnlyWhenNoComboUsesIt()
    {
        var db = Connect();
        foreach (var t in new[] { "RefParent", "RefColumn", "RefGrid", "RefCombo", "RefUDFCombo" }) Exec(db, "DELETE FROM " + t + " WHERE Tab_LinkID IN (956, 957)");
        Exec(db, "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (956, 'RefTab', 'Tabs'), (957, 'SWOrders', 'Orders')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize) VALUES (956, 1, 95601, 'TabID', 'Tab', 'N', 800), (956, 2, 95602, 'TabDescription', 'Caption', 'C', 2000)",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display) VALUES (956, 1, 1, 'Tab', 800, 'Y')",
            "INSERT INTO RefUDFCombo (Tab_LinkID, Col_ID, Code, Description) VALUES (956, 2, 'M', 'Main')",
            "INSERT INTO RefCombo (Tab_LinkID, Col_ID, Combo_Ref, Combo_Tab_LinkID, Combo_Col_ID) VALUES (957, 1, 1, 956, 2)");
        var form = Open(db, 4);
        var ctl = Ref(form);
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, new object[] { true, "95602", false, true });
        var messages = Messages("Yes");
        Set(ctl, "SLabel", "Title");
        Press(ctl, "cmdSave_Click");
        Assert.Empty(messages);
        Assert.Equal("Title", Rows(db, "SELECT SLabel FROM RefColumn WHERE Column_Ref = 95602")[0, 0]);

        // a combo box of screen 957 shows the field: Lib_SW.DeleteReference refuses
        Press(ctl, "cmdDelete_Click");
        Assert.Contains(messages, m => m.StartsWith("Unable to Delete!") && m.Contains("SWOrders"));
        Assert.NotNull(Rows(db, "SELECT CName FROM RefColumn WHERE Column_Ref = 95602"));

        Exec(db, "DELETE FROM RefCombo WHERE Tab_LinkID = 957");
        Press(ctl, "cmdDelete_Click");
        Assert.Equal(new object[] { "TabID" }, Rows(db, "SELECT CName FROM RefColumn WHERE Tab_LinkID = 956").Cast<object>().ToArray());
        Assert.Null(Rows(db, "SELECT Code FROM RefUDFCombo WHERE Tab_LinkID = 956"));
        form.Dispose();
    }

    [Fact]
    public void PreviewsADefinedScreen()
    {
        var db = Connect();
        foreach (var t in new[] { "RefParent", "RefColumn", "RefTab", "RefDBSpecific", "RefGrid" }) Exec(db, "DELETE FROM " + t + " WHERE Tab_LinkID = 951");
        Exec(db, "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (951, 'RefTab', 'Tab list')",
            "INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (951, -1, 'N', 'TabID')",
            "INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (951, 1, 'Main')",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (951, 1, 1, 'Caption', 2000, 'Y', 0)",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize, CHeight, CTop, CLeft, Tab, Reference, Visible, Enabled, CReq) VALUES (951, 1, 1, 'TabDescription', 'Tab caption', 'C', 2000, 285, 100, 1800, 1, 'N', 'Y', 'Y', 'N')");
        var form = Open(db, 1);
        var ctl = Ref(form);
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, new object[] { true, "951", false, true });
        string preview = null;
        var timer = new Timer { Interval = 200 };
        timer.Tick += (s, e) =>
        {
            var f = Application.OpenForms.Cast<Form>().FirstOrDefault(x => x is frmRefPreview);
            if (f != null) { timer.Stop(); preview = Texts(f); f.Dispose(); }
        };
        timer.Start();
        ctl.GetType().GetMethod("SW_Click", Any).Invoke(ctl, new object[] { Row(ctl, "CMDPREVIEW") });
        Assert.Contains("Tab list", preview);
        Assert.Contains("Tab caption", preview);
        form.Dispose();
    }

    // Runs show(); the child screen that the grid menu opens (a modal frmRefModal) gets onOpen, then closes.
    // Message boxes are answered Yes (or OK).
    static void WhileChild(Action show, Action<object> onOpen)
    {
        var timer = new Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible).ToArray())
            {
                if (f.GetType().Name == "MessageBoxForm") { All(f).OfType<Button>().First(x => x.Text.Replace("&", "") == "Yes" || x.Text == "OK").PerformClick(); continue; }
                onOpen(f.GetType().GetProperty("ctlReference1", Any | BindingFlags.IgnoreCase).GetValue(f));
                f.Close();
            }
        };
        timer.Start();
        try { show(); } finally { timer.Stop(); }
    }

    // The child grid of screen 1 (TABS, COLUMNS) that has a column with this heading.
    static DataGridView Grid(object ctl, string header)
    {
        var grids = (object[,])ctl.GetType().GetField("arrGridProp", Any).GetValue(ctl);
        return Enumerable.Range(0, grids.GetLength(0)).Select(i => grids[i, 13] as DataGridView)
            .First(g => g != null && g.Columns.Cast<DataGridViewColumn>().Any(c => c.HeaderText == header));
    }

    [Fact]
    public void AddsEditsAndDeletesATabOfAScreenDefinition()
    {
        var db = Connect();
        Exec(db, "DELETE FROM RefParent WHERE Tab_LinkID = 952", "DELETE FROM RefTab WHERE Tab_LinkID = 952",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (952, 'RefTab', 'Tabbed')",
            "INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (952, 1, 'Main')");
        var form = Open(db, 1);
        var ctl = Ref(form);
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, new object[] { true, "952", false, true });
        var grid = Grid(ctl, "Caption");
        string[] Tabs() => grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells[1].Value + "=" + r.Cells[2].Value).ToArray();
        string[] Stored() { var r = Rows(db, "SELECT TabID, TabDescription FROM RefTab WHERE Tab_LinkID = 952 ORDER BY TabID"); return r == null ? new string[0] : Enumerable.Range(0, r.GetLength(0)).Select(i => r[i, 0] + "=" + r[i, 1]).ToArray(); }
        Assert.Equal(new[] { "1=Main" }, Tabs());
        ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, grid);
        void Menu(string item) { ctl.GetType().GetMethod("GridAttr_" + item + "_Click", Any).Invoke(ctl, new object[] { null, EventArgs.Empty }); Application.DoEvents(); }

        WhileChild(() => Menu("Add"), child => { Set(child, "TabID", 2); Set(child, "TabDescription", "Notes"); Press(child, "cmdSave_Click"); });
        Assert.Equal(new[] { "1=Main", "2=Notes" }, Stored());
        Assert.Equal(new[] { "1=Main", "2=Notes" }, Tabs());

        grid.CurrentCell = grid.Rows[1].Cells[1];
        WhileChild(() => Menu("Open"), child => { Set(child, "TabDescription", "Remarks"); Press(child, "cmdSave_Click"); });
        Assert.Equal(new[] { "1=Main", "2=Remarks" }, Stored());

        grid.CurrentCell = grid.Rows[1].Cells[1];
        grid.ClearSelection();
        grid.Rows[1].Selected = true;
        WhileChild(() => Menu("Delete"), child => { });
        Assert.Equal(new[] { "1=Main" }, Stored());
        form.Dispose();
    }

    [Fact]
    public void AddsEditsAndDeletesAListColumnOfAScreenDefinition()
    {
        var db = Connect();
        foreach (var t in new[] { "RefParent", "RefColumn", "RefGrid" }) Exec(db, "DELETE FROM " + t + " WHERE Tab_LinkID = 953");
        Exec(db, "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (953, 'RefTab', 'Listed')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize) VALUES (953, 1, 95301, 'TabID', 'Tab', 'N', 800), (953, 2, 95302, 'TabDescription', 'Caption', 'C', 2000)",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (953, 1, 1, 'Tab', 800, 'Y', 0)");
        var form = Open(db, 1);
        var ctl = Ref(form);
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, new object[] { true, "953", false, true });
        var grid = Grid(ctl, "Heading");
        string[] Stored() { var r = Rows(db, "SELECT Grid_Ref, Col_ID, SLabel FROM RefGrid WHERE Tab_LinkID = 953 ORDER BY Grid_Ref"); return r == null ? new string[0] : Enumerable.Range(0, r.GetLength(0)).Select(i => r[i, 0] + ":" + r[i, 1] + "=" + r[i, 2]).ToArray(); }
        Assert.Equal(1, grid.Rows.Cast<DataGridViewRow>().Count(r => !r.IsNewRow));
        ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, grid);
        void Menu(string item) { ctl.GetType().GetMethod("GridAttr_" + item + "_Click", Any).Invoke(ctl, new object[] { null, EventArgs.Empty }); Application.DoEvents(); }

        // the column is picked in its lookup over the fields (screen 4); the order comes from SWBeforeNew (max + 1)
        WhileChild(() => Menu("Add"), child =>
        {
            var col = Field(child, "Col_ID");
            col.GetType().GetProperty("Value").SetValue(col, 2, new object[] { false });
            Set(child, "SLabel", "Caption"); Set(child, "CSize", 2000); Press(child, "cmdSave_Click");
        });
        Assert.Equal(new[] { "1:1=Tab", "2:2=Caption" }, Stored());

        grid.CurrentCell = grid.Rows[1].Cells[1];
        WhileChild(() => Menu("Open"), child => { Set(child, "SLabel", "Text"); Press(child, "cmdSave_Click"); });
        Assert.Equal(new[] { "1:1=Tab", "2:2=Text" }, Stored());

        grid.CurrentCell = grid.Rows[1].Cells[1];
        grid.ClearSelection();
        grid.Rows[1].Selected = true;
        WhileChild(() => Menu("Delete"), child => { });
        Assert.Equal(new[] { "1:1=Tab" }, Stored());
        form.Dispose();
    }

    [Fact]
    public void AddsEditsAndDeletesAUdfColumnOfAScreenDefinition()
    {
        var db = Connect();
        foreach (var t in new[] { "RefParent", "RefColumn" }) Exec(db, "DELETE FROM " + t + " WHERE Tab_LinkID = 954");
        Exec(db, "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (954, 'RefTab', 'With UDFs')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, LabelText, CType, CSize, UDFTabs, UDFField) VALUES (954, 1, 95401, 'TabID', 'Tab', NULL, 'N', 800, 0, NULL), (954, 2, 95402, 'MoreTabs', 'More', 'Extra|Other', 'T', 3000, 2, 'Y')");
        var form = Open(db, 1);
        var ctl = Ref(form);
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, new object[] { true, "954", false, true });
        var grid = Grid(ctl, "UDF Label");
        string[] Stored() { var r = Rows(db, "SELECT Col_ID, CName, LabelText FROM RefColumn WHERE Tab_LinkID = 954 AND UDFField = 'Y' ORDER BY Col_ID"); return r == null ? new string[0] : Enumerable.Range(0, r.GetLength(0)).Select(i => r[i, 0] + ":" + r[i, 1] + "=" + r[i, 2]).ToArray(); }
        Assert.Equal(1, grid.Rows.Cast<DataGridViewRow>().Count(r => !r.IsNewRow));
        ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, grid);
        void Menu(string item) { ctl.GetType().GetMethod("GridAttr_" + item + "_Click", Any).Invoke(ctl, new object[] { null, EventArgs.Empty }); Application.DoEvents(); }

        WhileChild(() => Menu("Add"), child =>
        {
            foreach (var (name, value) in new[] { ("Col_ID", "3"), ("CName", "Notes"), ("LabelText", "Notes"), ("CType", "C"), ("CSize", "2000"), ("CHeight", "285") })
                Set(child, name, value);
            Press(child, "cmdSave_Click");
        });
        Assert.Equal(new[] { "2:MoreTabs=Extra|Other", "3:Notes=Notes" }, Stored());

        grid.CurrentCell = grid.Rows[1].Cells[1];
        WhileChild(() => Menu("Open"), child => { Set(child, "LabelText", "Remarks"); Press(child, "cmdSave_Click"); });
        Assert.Equal(new[] { "2:MoreTabs=Extra|Other", "3:Notes=Remarks" }, Stored());

        grid.CurrentCell = grid.Rows[1].Cells[1];
        grid.ClearSelection();
        grid.Rows[1].Selected = true;
        WhileChild(() => Menu("Delete"), child => { });
        Assert.Equal(new[] { "2:MoreTabs=Extra|Other" }, Stored());
        form.Dispose();
    }

    [Fact]
    public void AddsEditsAndDeletesAGridOfAScreenDefinition()
    {
        var db = Connect();
        foreach (var t in new[] { "RefParent", "RefGrids", "RefGridsLink", "RefGridsFields" }) Exec(db, "DELETE FROM " + t + " WHERE Tab_LinkID = 955");
        Exec(db, "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (955, 'RefParent', 'With grids')",
            "INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab) VALUES (955, 1, 2, 'NOTES', 1)",
            "INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (955, 1, 1, 2)",
            "INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize) VALUES (955, 1, 1, 3, 'Tab', 800)");
        var form = Open(db, 1);
        var ctl = Ref(form);
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, new object[] { true, "955", false, true });
        var grid = Grid(ctl, "Child Screen");
        string[] Stored() { var r = Rows(db, "SELECT Grid_ID, Grid_Name, Child_Tab_LinkID FROM RefGrids WHERE Tab_LinkID = 955 ORDER BY Grid_ID"); return r == null ? new string[0] : Enumerable.Range(0, r.GetLength(0)).Select(i => r[i, 0] + "=" + r[i, 1] + ">" + r[i, 2]).ToArray(); }
        Assert.Equal(1, grid.Rows.Cast<DataGridViewRow>().Count(r => !r.IsNewRow));
        ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, grid);
        void Menu(string item) { ctl.GetType().GetMethod("GridAttr_" + item + "_Click", Any).Invoke(ctl, new object[] { null, EventArgs.Empty }); Application.DoEvents(); }

        WhileChild(() => Menu("Add"), child =>
        {
            foreach (var (name, value) in new[] { ("Grid_ID", "2"), ("Grid_Name", "ITEMS"), ("Child_Tab_LinkID", "5"), ("GridTab", "1") }) Set(child, name, value);
            Press(child, "cmdSave_Click");
        });
        Assert.Equal(new[] { "1=NOTES>2", "2=ITEMS>5" }, Stored());

        grid.CurrentCell = grid.Rows[1].Cells[1];
        WhileChild(() => Menu("Open"), child => { Set(child, "Grid_Name", "LINES"); Press(child, "cmdSave_Click"); });
        Assert.Equal(new[] { "1=NOTES>2", "2=LINES>5" }, Stored());

        // deleting grid 1 also removes its links and fields (Lib_SW.SWJustBeforeDelete, found by the RowID key)
        grid.CurrentCell = grid.Rows[0].Cells[1];
        grid.ClearSelection();
        grid.Rows[0].Selected = true;
        WhileChild(() => Menu("Delete"), child => { });
        Assert.Equal(new[] { "2=LINES>5" }, Stored());
        Assert.Null(Rows(db, "SELECT Grid_ID FROM RefGridsLink WHERE Tab_LinkID = 955 UNION SELECT Grid_ID FROM RefGridsFields WHERE Tab_LinkID = 955"));
        form.Dispose();
    }
}
