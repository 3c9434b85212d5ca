using System.Linq;
using System.Windows.Forms;
using CommonDBLayer;
using VBP_Lookup;
using Xunit;

// The lookup over RefUDFCombo rows (db/schema.sql) that each test writes for itself.
public class LookupTests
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

    static clsCommonDBLayer Rows(int tab, params string[] codeDesc)
    {
        var db = Db();
        db.ExecuteSQL("DELETE FROM RefUDFCombo WHERE Tab_LinkID = " + tab);
        for (int i = 0; i < codeDesc.Length; i += 2)
            db.ExecuteSQL($"INSERT INTO RefUDFCombo (Tab_LinkID, Col_ID, Code, Description) VALUES ({tab}, 1, '{codeDesc[i]}', '{codeDesc[i + 1]}')");
        return db;
    }

    // Description is shown (row 0, a branch of the tree), Code is the bound column.
    static object[,] Defs(string encrypt = "N")
    {
        var d = new object[2, 15];
        object[] desc = { "Description", 100, "Description", "C", encrypt, "N", "N", null, "Y", "", "Y", "", null, null, "N" };
        object[] code = { "Code", 40, "Code", "C", "N", "Y", "N", null, "N", "", "N", "", null, null, "N" };
        for (int i = 0; i < 15; i++) { d[0, i] = desc[i]; d[1, i] = code[i]; }
        return d;
    }

    static ctlLookup Lookup(clsCommonDBLayer db, int tab, int maxRows, string encrypt = "N")
    {
        var l = new ctlLookup { objCommonDB = db, arrDefinitions = Defs(encrypt), DefWhereClause = "Tab_LinkID = " + tab, MaxRows = maxRows, UniqueID = "lkp" };
        l.TableName = "RefUDFCombo";
        return l;
    }

    static T Inner<T>(object o, string name) => UI.Get<T>(o, name);

    [Fact]
    public void LookupShowsTheTableColumnAndKeepsTheBoundValue()
    {
        var db = Rows(17, "R", "Warm", "O", "Orange", "B", "Cool");
        var combo = Lookup(db, 17, 200);
        var text = Lookup(db, 17, 2);
        using (UI.Host(combo, text))
        {
            var cbo = Inner<VBP_Controls.ctlComboBox>(combo, "cboField");
            Assert.True(cbo.Visible);
            Assert.Equal(4, cbo.ListCount);      // an empty row, then the rows by Description
            combo.set_Value(false, "O");
            Assert.Equal("Orange", cbo.get_Text(true));
            Assert.Equal("O", combo.get_Value(false));

            Assert.True(Inner<VBP_Controls.ctlTextBox>(text, "txtField").Visible);
            text.set_Value(false, "B");
            Assert.Equal("Cool", Inner<VBP_Controls.ctlTextBox>(text, "txtField").Text);
            Assert.Equal("B", text.get_Value(false));
        }
    }

    [Fact]
    public void EllipsisOpensTheSearchAndReturnsTheChosenRow()
    {
        var db = Rows(17, "R", "Warm", "O", "Orange", "B", "Cool");
        var l = Lookup(db, 17, 2);
        object changed = null;
        l.Change += id => changed = id;
        using (UI.Host(l))
        {
            UI.WhenShown<frmSearch>(f =>
            {
                var grid = Inner<ListView>(f, "grdReference");
                grid.Items.Cast<ListViewItem>().First(i => i.Text == "Orange").Selected = true;
                Inner<Button>(f, "cmdSelect").PerformClick();
            });
            Inner<Button>(l, "cmdElipse").PerformClick();
            Assert.Equal("Orange", Inner<VBP_Controls.ctlTextBox>(l, "txtField").Text);
            Assert.Equal("O", l.get_Value(false));
            Assert.Equal("lkp", changed);
        }
    }

    [Fact]
    public void SearchGridFiltersAndSortsByTheClickedColumn()
    {
        var db = Rows(17, "R", "Warm", "O", "Orange", "B", "Cool");
        var f = new frmSearch { objCommonDB = db, MaxRows = 100, arrDefinitions = Defs(), WhereClause = "WHERE Tab_LinkID = 17 ", TableName = "RefUDFCombo" };
        using (f)
        {
            f.Show();
            var grid = Inner<ListView>(f, "grdReference");
            string Shown() => string.Join(",", grid.Items.Cast<ListViewItem>().Select(i => i.Text));
            Assert.Equal("Cool,Orange,Warm", Shown());
            UI.Call(grid, "OnColumnClick", new ColumnClickEventArgs(0));
            Assert.Equal("Warm,Orange,Cool", Shown());
            Inner<VBP_Controls.ctlTextBox>(f, "txtSearch").Text = "Or";
            Inner<Button>(f, "cmdSearch").PerformClick();
            Assert.Equal("Orange", Shown());
            Assert.Equal("O", grid.Items[0].Tag);
        }
    }

    [Fact]
    public void TreeButtonOpensTheTreeAndSetsTheChosenChild()
    {
        var db = Rows(17, "R", "Warm", "O", "Warm", "B", "Cool");
        var l = Lookup(db, 17, 200);
        using (UI.Host(l))
        {
            string tree = null;
            UI.WhenShown<frmTree>(f =>
            {
                var tv = Inner<TreeView>(f, "treeField");
                tree = string.Join(";", tv.Nodes.Cast<TreeNode>().Select(n => n.Text + ":" + string.Join(",", n.Nodes.Cast<TreeNode>().Select(c => c.Text))));
                var node = tv.Nodes[1].Nodes[0];
                UI.Call(tv, "OnNodeMouseClick", new TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0));
            });
            Inner<Button>(l, "cmdTree").PerformClick();
            Assert.Equal("Cool:B;Warm:O,R", tree);
            Assert.Equal("O", l.get_Value(false));
        }
    }

    [Fact]
    public void EncryptedColumnIsShownPlainAndSearchedByItsPlainText()
    {
        var secret = VBP_Controls.VBP_Search.Utility.xx_crypt("Secret");
        var db = Rows(18, "S", secret, "P", VBP_Controls.VBP_Search.Utility.xx_crypt("Public"));
        var l = Lookup(db, 18, 200, "Y");
        using (UI.Host(l))
        {
            l.set_Value(false, "S");
            Assert.Equal("Secret", Inner<VBP_Controls.ctlComboBox>(l, "cboField").get_Text(true));
        }
        var f = new frmSearch { objCommonDB = db, MaxRows = 100, arrDefinitions = Defs("Y"), WhereClause = "WHERE Tab_LinkID = 18 ", TableName = "RefUDFCombo" };
        using (f)
        {
            f.Show();
            Inner<RadioButton>(f, "optExact").Checked = true;
            Inner<VBP_Controls.ctlTextBox>(f, "txtSearch").Text = "Secret";
            Inner<Button>(f, "cmdSearch").PerformClick();
            var grid = Inner<ListView>(f, "grdReference");
            Assert.Equal(new[] { "Secret" }, grid.Items.Cast<ListViewItem>().Select(i => i.Text));
        }
    }
}
