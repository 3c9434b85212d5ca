using System.Linq;
using System.Windows.Forms;
using CommonDBLayer;
using VBP_Controls;
using VBP_Search;
using Xunit;

// ctlSearch over rows of RefUDFCombo and the Ref* tables of db/schema.sql that each test writes.
public class SearchTests
{
    const int FIELD = 0, TEXT = 1, RANGE = 2, TYPE = 4, FTYPE = 5, LABEL = 11, TABLE = 12, SORTSEARCH = 15, SOUNDEX = 17, SOUNDEXFIELD = 18, COLID = 21, CCOMBO = 22, CSEARCH = 24, CRANGE = 25, CCOMBOBOX = 26;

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

    static void Sql(clsCommonDBLayer db, params string[] sql)
    {
        foreach (var s in sql) Assert.True(db.ExecuteSQL(s), s);
    }

    static object[,] Fields(params string[][] rows)
    {
        var a = new object[rows.Length, 29];
        for (int r = 0; r < rows.Length; r++)
        {
            for (int c = 0; c < 24; c++) a[r, c] = "";
            a[r, FIELD] = rows[r][0]; a[r, FTYPE] = rows[r][1]; a[r, LABEL] = rows[r][0];
            a[r, TABLE] = "RefUDFCombo"; a[r, SORTSEARCH] = "Y"; a[r, SOUNDEX] = rows[r][2]; a[r, SOUNDEXFIELD] = "Code";
            a[r, COLID] = rows[r].Length > 3 ? rows[r][3] : "0"; a[r, CCOMBO] = rows[r].Length > 3 ? "Y" : "N"; a[r, TYPE] = "E";
        }
        return a;
    }

    static ctlSearch Search(object[,] fields, clsCommonDBLayer db = null, long table = 0)
    {
        var s = new ctlSearch { objRefCommonDB = db, objSWCommonDB = db, TableNumber = table, MaxRows = 200, Flags = "", SearchOnly = true };
        s.arrSearch = fields;
        return s;
    }

    static int[] MatchTypes(object combo)
    {
        var c = (ctlComboBox)combo;
        return Enumerable.Range(0, System.Convert.ToInt32(c.ListCount)).Select(i => System.Convert.ToInt32(c.get_ItemData(i))).ToArray();
    }

    static void Choose(object combo, int itemData)
    {
        var c = (ctlComboBox)combo;
        c.ListIndex = Enumerable.Range(0, System.Convert.ToInt32(c.ListCount)).First(i => System.Convert.ToInt32(c.get_ItemData(i)) == itemData);
    }

    [Fact]
    public void ShowSearchBuildsABoxPairAndMatchTypesPerField()
    {
        var s = Search(Fields(new[] { "Description", "C", "Y" }, new[] { "SortOrder", "N", "N" }));
        using (UI.Host(s))
        {
            s.ShowSearch();
            var a = (object[,])s.arrSearch;
            Assert.IsType<ctlTextBox>(a[0, CSEARCH]);
            Assert.IsType<ctlTextBox>(a[0, CRANGE]);
            Assert.Equal(new[] { 0, 1, 4, 2, 3 }, MatchTypes(a[0, CCOMBOBOX]));   // exact, start, any, soundex, empty
            Assert.Equal(new[] { 0, 3 }, MatchTypes(a[1, CCOMBOBOX]));            // numbers: exact, empty
            Assert.Equal(0, ((ctlComboBox)a[0, CCOMBOBOX]).ListIndex);
        }
    }

    [Theory]
    [InlineData(0, "Orange", "E", "(RefUDFCombo.Description = 'Orange')", "O")]
    [InlineData(1, "Or", "L", "(RefUDFCombo.Description Like 'Or%')", "O")]
    [InlineData(4, "ar", "A", "(RefUDFCombo.Description Like '%ar%')", "W")]
    [InlineData(2, "Orinj", "S", "(RefUDFCombo.Code Like 'O652%')", "O652")]
    [InlineData(3, "", "N", "((RefUDFCombo.Description Is Null OR RefUDFCombo.Description = ''))", "X")]
    public void SearchWritesTheMatchTypeBackAndBuildsItsWhereClause(int matchType, string text, string code, string where, string found)
    {
        var db = Db();
        Sql(db, "DELETE FROM RefUDFCombo WHERE Tab_LinkID = 20",
            "INSERT INTO RefUDFCombo (Tab_LinkID, Code, Description) VALUES (20, 'O', 'Orange'), (20, 'W', 'Warm'), (20, 'O652', 'Pink'), (20, 'X', '')");
        var s = Search(Fields(new[] { "Description", "C", "Y" }));
        using (UI.Host(s))
        {
            s.ShowSearch();
            var a = (object[,])s.arrSearch;
            ((ctlTextBox)a[0, CSEARCH]).Text = text;
            Choose(a[0, CCOMBOBOX], matchType);
            UI.Get<Button>(s, "cmdSearch").PerformClick();
            Assert.Equal(code, a[0, TYPE]);
            Assert.Equal(text, (string)a[0, TEXT] ?? "");
            Assert.Equal(where, s.WhereClause);
            object rows = null, cols = null;
            Assert.True(db.OpenSQL("SELECT Code FROM RefUDFCombo WHERE Tab_LinkID = 20 AND " + where, ref rows, ref cols, false));
            Assert.Equal(new object[] { found }, ((object[,])rows).Cast<object>());
        }
    }

    [Fact]
    public void FieldsAndRangesAreJoinedIntoOneClause()
    {
        var s = Search(Fields(new[] { "Description", "C", "N" }, new[] { "SortOrder", "N", "N" }));
        using (UI.Host(s))
        {
            s.ShowSearch();
            var a = (object[,])s.arrSearch;
            ((ctlTextBox)a[0, CSEARCH]).Text = "A";
            ((ctlTextBox)a[1, CSEARCH]).Text = "2";
            ((ctlTextBox)a[1, CRANGE]).Text = "5";
            UI.Get<Button>(s, "cmdSearch").PerformClick();
            Assert.Equal("(RefUDFCombo.Description = 'A' AND RefUDFCombo.SortOrder >= 2 AND RefUDFCombo.SortOrder <= 5)", s.WhereClause);
        }
    }

    [Fact]
    public void SearchAndCancelRaiseCommandExit()
    {
        var s = Search(Fields(new[] { "Description", "C", "N" }));
        s.SearchOnly = false;
        var exits = new System.Collections.Generic.List<bool>();
        s.CommandExit += (ref ctlSearch c) => exits.Add(c.OK2Search);
        using (UI.Host(s))
        {
            s.ShowSearch();
            UI.Get<Button>(s, "cmdSearch").PerformClick();
            UI.Get<Button>(s, "cmdCancel").PerformClick();
        }
        Assert.Equal(new[] { true, false }, exits);
    }

    [Fact]
    public void LookupFieldsAreSetUpFromTheRefTables()
    {
        var db = Db();
        Sql(db, "DELETE FROM RefCombo WHERE Tab_LinkID = 51", "DELETE FROM RefParent WHERE Tab_LinkID = 90", "DELETE FROM RefColumn WHERE Tab_LinkID = 90",
            "DELETE FROM RefUDFCombo WHERE Tab_LinkID IN (19, 51, 52)",
            "INSERT INTO RefParent (Tab_LinkID, TableName, DefWhereClause, AddOnFly) VALUES (90, 'RefUDFCombo', 'Tab_LinkID = 19', 'N')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName, SLabel, CType, Encrypt, CUCase, CustomFormat, Reference) VALUES (90, 1, 'Description', 'Name', 'C', 'N', 'N', '', 'N'), (90, 2, 'Code', 'Code', 'C', 'N', 'Y', '', 'N')",
            "INSERT INTO RefCombo (Tab_LinkID, Col_ID, Combo_Tab_LinkID, Combo_Col_ID, Combo_Ref, CSize, Col2Bind, Col2Sort, BranchCol, DispNode) VALUES (51, 2, 90, 1, 1, 1500, 'N', 'Y', 'N', 'N'), (51, 2, 90, 2, 2, 600, 'Y', 'N', 'N', 'N')",
            "INSERT INTO RefUDFCombo (Tab_LinkID, Col_ID, Code, Description, SortOrder) VALUES (19, 1, 'O', 'Orange', 1), (19, 1, 'W', 'Warm', 2), (52, 3, 'B', 'Blue', 2), (52, 3, 'A', 'Amber', 1)");
        var s = Search(Fields(new[] { "Colour", "C", "N", "2" }), db, 51);
        using (UI.Host(s))
        {
            s.ShowSearch();
            var a = (object[,])s.arrSearch;
            var lookup = (VBP_Lookup.ctlLookup)a[0, CSEARCH];
            Assert.Equal("RefUDFCombo", lookup.TableName);
            lookup.set_Value(false, "W");
            Assert.Equal("Warm", UI.Get<ctlComboBox>(lookup, "cboField").get_Text(true));
            Assert.Equal("W", lookup.get_Value(false));
            UI.Get<Button>(s, "cmdSearch").PerformClick();
            Assert.Equal("W", a[0, TEXT]);
        }

        var udf = Search(Fields(new[] { "Size", "C", "N", "3" }), db, 52);
        using (UI.Host(udf))
        {
            udf.ShowSearch();
            var lookup = (VBP_Lookup.ctlLookup)((object[,])udf.arrSearch)[0, CSEARCH];
            var cbo = UI.Get<ctlComboBox>(lookup, "cboField");
            var rows = UI.Get<System.Collections.ArrayList>(cbo, "aGrid").Cast<ListRow>();
            Assert.Equal(new[] { "|", "A|Amber", "B|Blue" }, rows.Select(r => r.Column1 + "|" + r.Column2));
            Assert.Equal("Description", (string)((object[,])lookup.arrDefinitions)[1, 0], true);
        }
    }
}
