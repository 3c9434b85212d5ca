using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CommonDBLayer;
using Microsoft.VisualBasic;
using ValvoTo;
using Xunit;

// The query builder (ctlQueryBuilder and the CommonQuery module) against the MariaDB DSN `Results`:
// screen 901 is a small customer table defined in RefParent/RefColumn.
public class QueryBuilderTests
{
    internal static clsCommonDBLayer Db()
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

    internal static void Exec(clsCommonDBLayer db, params string[] sql)
    {
        foreach (var s in sql) Assert.True(db.ExecuteSQL(s), s);
    }

    static clsCommonDBLayer Seed()
    {
        var db = Db();
        Exec(db, "DROP TABLE IF EXISTS QBTCUST", "CREATE TABLE QBTCUST (NAME VarChar(50), AMOUNT Double)",
            "INSERT INTO QBTCUST VALUES ('Ann', 10), ('Bob', 3), ('Cy', 7)",
            "DELETE FROM RefParent WHERE Tab_LinkID = 901", "DELETE FROM RefColumn WHERE Tab_LinkID = 901",
            "DELETE FROM QBSelect WHERE ScreenNum = 901", "DELETE FROM QBWhere WHERE ScreenNum = 901", "DELETE FROM QBProperties WHERE ScreenNum = 901",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (901, 'QBTCUST', 'Customers')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, SLabel, CName, Description, CType, Tab, TabIndex, Reference) VALUES (901, 90101, 'Name', 'NAME', 'Name', 'C', 0, 1, 'N'), (901, 90102, 'Amount', 'AMOUNT', 'Amount', 'N', 0, 2, 'N')");
        return db;
    }

    internal static object Get(object o, string name) => (o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance) ?? o.GetType().GetField("_" + name, BindingFlags.NonPublic | BindingFlags.Instance)).GetValue(o);
    internal static void Call(object o, string name) => o.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, null);

    // Runs show(); when a modal dialog of type T opens, hands it to onOpen and closes it. Any other
    // dialog (a message box) is closed and its text kept in Unexpected.
    internal static readonly System.Collections.Generic.List<string> Unexpected = new System.Collections.Generic.List<string>();
    internal static T WhileModal<T>(Action show, Action<T> onOpen) where T : Form
    {
        T seen = null;
        var timer = new Timer { Interval = 50 };
        timer.Tick += (s, e) =>
        {
            foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible).ToArray())
            {
                if (f is T t && seen == null) { seen = t; onOpen(t); }
                else Unexpected.Add((string)f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(f) ?? f.Text);
                if (f.Visible) f.Close();
            }
        };
        timer.Start();
        show();
        timer.Stop();
        return seen;
    }

    // Presses the button of a message box whose text is given.
    internal static Action<Form> Click(string text) => f => f.Controls.OfType<Button>().First(b => b.Text.Replace("&", "") == text).PerformClick();

    [Fact]
    public void ChoosesFieldsFiltersSortsRunsExportsSavesReopensAndRemovesAQuery()
    {
        var db = Seed();
        var qb = new ctlQueryBuilder { intDBType = 2, objSWCommonDB = db, objRefCommonDB = db, objQBCommonDB = db, TableNumber = 901, Dock = DockStyle.Fill };
        var host = new Form { Width = 700, Height = 500 };
        host.Controls.Add(qb);
        host.Show();
        qb.Init();

        var tree = (TreeView)Get(qb, "treeFields");
        TreeNode Node(string text) => tree.Nodes.Cast<TreeNode>().SelectMany(n => n.Nodes.Cast<TreeNode>()).First(n => n.Text == text);
        tree.SelectedNode = Node("Name"); Call(qb, "Add2Select");
        tree.SelectedNode = Node("Amount"); Call(qb, "Add2Select");
        tree.SelectedNode = Node("Amount"); Call(qb, "Add2Where");
        var colSelect = (Collection)Get(qb, "colSelect");
        var colWhere = (Collection)Get(qb, "colWhere");
        ((clsSelect)colSelect[2]).Sort = "D";
        var where = (clsWhere)colWhere[1];
        where.Operation = ">"; where.Value = 5;

        // Run: the result grid holds Ann and Cy, the larger amount first.
        var rows = new string[0];
        Unexpected.Clear();
        WhileModal<frmQuery>(() => Call(qb, "RunQuery"), f =>
        {
            var grid = (DataGridView)Get(f, "flxQuery");
            rows = grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells[0].Value + "=" + r.Cells[1].Value).ToArray();
        });
        Assert.Empty(Unexpected);
        Assert.Equal(new[] { "Ann=10", "Cy=7" }, rows);

        // Export to a comma-separated file with a header.
        var file = Path.GetTempFileName();
        var fields = (Collection)Get(qb, "objQBFields");
        Assert.True(CommonQuery.WriteTextFile(2, db, db, 901, colSelect, colWhere, fields, file, true, "C", "", true));
        Assert.Equal(new[] { "\"Name\",\"Amount\"", "\"Ann\",\"10\"", "\"Cy\",\"7\"" }, File.ReadAllLines(file));

        // Save under a name, clear, open it again by its row, then remove it.
        long rowId = 0;
        qb.SelectSave("Big customers", ref rowId);
        qb.WhereSave(ref rowId);
        Assert.True(rowId > 0);
        WhileModal<Form>(() => Call(qb, "NewQuery"), Click("Yes"));
        Assert.Equal(0, colSelect.Count);
        qb.RestoreSelect(rowId);
        qb.RestoreWhere(rowId);
        Assert.Equal(new[] { "Name", "Amount" }, colSelect.Cast<clsSelect>().Select(s => s.Title).ToArray());
        Assert.Equal("D", ((clsSelect)colSelect[2]).Sort);
        Assert.Equal(">", ((clsWhere)colWhere[1]).Operation);
        Assert.Equal(5.0, Convert.ToDouble(((clsWhere)colWhere[1]).Value));

        CommonQuery.RemoveQuery(db, 901, rowId);
        object data = null;
        object defs = null;
        db.OpenSQL("SELECT COUNT(*) FROM QBProperties WHERE ScreenNum = 901", ref data, ref defs, false);
        Assert.Equal(0, Convert.ToInt32(((object[,])data)[0, 0]));
        host.Close();
    }

    static ctlQueryBuilder Host(clsCommonDBLayer db, bool searchOnly, out Form host)
    {
        var qb = new ctlQueryBuilder { intDBType = 2, objSWCommonDB = db, objRefCommonDB = db, objQBCommonDB = db, TableNumber = 901, SearchOnly = searchOnly, Dock = DockStyle.Fill };
        host = new Form { Width = 700, Height = 500 };
        host.Controls.Add(qb);
        host.Show();
        qb.Init();
        return qb;
    }

    static void AddFilter(ctlQueryBuilder qb, string field, string operation, object value, bool begin, bool end, string link)
    {
        var tree = (TreeView)Get(qb, "treeFields");
        tree.SelectedNode = tree.Nodes.Cast<TreeNode>().SelectMany(n => n.Nodes.Cast<TreeNode>()).First(n => n.Text == field);
        Call(qb, "Add2Where");
        var colWhere = (Collection)Get(qb, "colWhere");
        var where = (clsWhere)colWhere[colWhere.Count];
        where.Operation = operation; where.Value = value; where.BeginGroup = begin; where.EndGroup = end; where.Operator_ = link;
    }

    [Fact]
    public void AGroupOpenedTwiceStopsTheRunWithAMessage()
    {
        var db = Seed();
        var qb = Host(db, false, out var host);
        var tree = (TreeView)Get(qb, "treeFields");
        tree.SelectedNode = tree.Nodes[0].Nodes[0]; Call(qb, "Add2Select");
        AddFilter(qb, "Amount", ">", 1, true, false, "AND");
        AddFilter(qb, "Amount", "<", 9, true, true, "");
        Unexpected.Clear();
        var result = WhileModal<frmQuery>(() => Call(qb, "RunQuery"), f => { });
        Assert.Null(result);
        Assert.Equal("End Group Required Before the Next Begin Group!", Unexpected.Single());
        host.Close();
    }

    [Fact]
    public void ASavedNamedSearchGivesTheHostItsFromAndWhere()
    {
        var db = Seed();
        var qb = Host(db, true, out var host);
        AddFilter(qb, "Amount", ">", 5, false, false, "");
        long rowId = 0;
        qb.SelectSave("Big", ref rowId);
        qb.WhereSave(ref rowId);
        host.Close();

        string from = "", where = "";
        new clsCommonQuery().QBSQLString(2, db, db, 901, rowId.ToString(), CommonQuery.LevelType.Advanced, ref from, ref where, false, "", true);
        Assert.Equal("QBTCUST", from);
        object data = null, defs = null;
        Assert.True(db.OpenSQL("SELECT NAME FROM " + from + " WHERE " + where + " ORDER BY NAME", ref data, ref defs, false));
        var rows = (object[,])data;
        Assert.Equal(new object[] { "Ann", "Cy" }, Enumerable.Range(0, rows.GetLength(0)).Select(r => rows[r, 0]).ToArray());
    }
}
