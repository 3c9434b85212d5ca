using System;
using System.Collections;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Web;
using CommonDBLayer;
using CommonSystem;
using ScreenWizard;
using Xunit;

// The web half of 040: a defined screen rendered as HTML and the web query builder, against the
// MariaDB DSN `Results` (db/setup). The page that hosts clsScreenWizard is a small late-bound stand-in.
public class WebTests
{
    public class Bag : Hashtable { public Hashtable Value => this; }

    public class Page
    {
        public NameValueCollection Params { get; } = new NameValueCollection();
        public Page Request => this;
        public NameValueCollection QueryString => Params;
        public NameValueCollection Form => Params;
        public string RawUrl => "/SW.aspx?" + Params;
        public string this[string key] => Params[key];
        public Bag Session { get; } = new Bag();
        public Bag XSession => Session;
        public Page Server => this;
        public string URLEncode(string s) => HttpUtility.UrlEncode(s);
        public string MapPath(string s) => s;
        public string XFormsParameters() => "";
        public StringWriter Out { get; } = new StringWriter();
        public Page Response => this;
        public void Write(string s) => Out.Write(s);
        public void Clear() => Out.GetStringBuilder().Clear();
    }

    static clsCommonDBLayer Db()
    {
        var db = new clsCommonDBLayer();
        db.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork;
        db.ODBCDSName = "Results"; db.ODBCUserID = "results"; db.ODBCPassword = "results";
        db.DefNullString = ""; db.DefNullNumeric = 0;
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

    static clsSystem Sys(Page page)
    {
        var db = Db();
        var sys = new clsSystem { WebParent = page, SWServerName = "/", SWServerPath = Path.GetTempPath(), RemoteAddr = "127.0.0.1", INIFile = Path.GetTempFileName() };
        sys.LoadConfiguration();
        sys.DBType = clsSystem.DBTypeType.DBSqlServer;
        sys.objCommonDB = db; sys.objSWCommonDB = db; sys.objRefCommonDB = db;
        sys.objSecurity = new clsSecurity { objCommonDB = db, UserID = "ADMIN", ProperUserID = "ADMIN", RowID = 1 };
        Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "Temp"));
        return sys;
    }

    // Screen 900 over the table SWPeople: a name, a status combo of fixed values (RefUDFCombo) on tab 1, notes on tab 2.
    static void DefineScreen(clsCommonDBLayer db)
    {
        Exec(db, "DROP TABLE IF EXISTS SWPeople", "CREATE TABLE SWPeople (RowID Int PRIMARY KEY, PName VarChar(50), Status VarChar(10), Notes VarChar(255))",
            "INSERT INTO SWPeople VALUES (1, 'Ada', 'A', 'first'), (2, 'Bob', 'I', 'second')",
            "DELETE FROM RefParent WHERE Tab_LinkID = 900", "DELETE FROM RefColumn WHERE Tab_LinkID = 900", "DELETE FROM RefTab WHERE Tab_LinkID = 900",
            "DELETE FROM RefGrid WHERE Tab_LinkID = 900", "DELETE FROM RefUDFCombo WHERE Tab_LinkID = 900", "DELETE FROM RefDBSpecific WHERE Tab_LinkID = 900",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, UseTabTitles) VALUES (900, 'SWPeople', 'People', 'Y')",
            "INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (900, -1, 'N', 'RowID')",
            "INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (900, 1, 'General'), (900, 2, 'More')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize, CTop, CLeft, Tab, Reference, Visible, Enabled, CCombo) VALUES " +
            "(900, 2, 2, 'PName', 'Name', 'C', 2000, 200, 100, 1, 'N', 'Y', 'Y', 'N')," +
            "(900, 3, 3, 'Status', 'Status', 'C', 1500, 300, 100, 1, 'N', 'Y', 'Y', 'Y'), (900, 4, 4, 'Notes', 'Notes', 'C', 3000, 100, 100, 2, 'N', 'Y', 'Y', 'N')",
            "UPDATE RefColumn SET Description = SLabel WHERE Tab_LinkID = 900",
            "INSERT INTO RefUDFCombo (Tab_LinkID, Col_ID, Code, Description, SortOrder) VALUES (900, 3, 'A', 'Active', 1), (900, 3, 'I', 'Inactive', 2)",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (900, 2, 1, 'Name', 2000, 'Y', 0), (900, 3, 2, 'Status', 1500, 'Y', 0)");
    }

    [Fact]
    public void RendersADefinedScreenForARecord()
    {
        var page = new Page();
        var sys = Sys(page);
        DefineScreen(sys.objCommonDB);
        page.Params["TableNumber"] = "900";
        page.Params["SysRowID"] = "2";
        string action = "", activity = "", rowId = "2", detail = "";
        var html = new clsScreenWizard().GetHTML(ref sys, 2, ref action, ref activity, ref rowId, false, false, false, ref detail, 900);
        Assert.Contains("Bob", html);
        Assert.Contains("second", html);
        Assert.Contains("Inactive", html);
        Assert.Contains("General", html);
    }

    static void QueryBuilder(clsSystem sys, Page page, params string[] pairs)
    {
        page.Params.Clear(); page.Out.GetStringBuilder().Clear();
        page.Params["TABLENUMBER"] = "900";
        for (int i = 0; i < pairs.Length; i += 2) page.Params[pairs[i]] = pairs[i + 1];
        new clsScreenWizard().SWQueryBuilder(ref sys, 2, false);
    }

    [Fact]
    public void QueryBuilderBuildsSavesAndRunsAQuery()
    {
        var page = new Page();
        var sys = Sys(page);
        DefineScreen(sys.objCommonDB);
        Exec(sys.objCommonDB, "DELETE FROM QBProperties", "DELETE FROM QBSelect", "DELETE FROM QBWhere");
        QueryBuilder(sys, page, "ACTTYPE", "SAVEHEADER", "TXTQUERYID", "People list");
        var rows = Rows(sys.objCommonDB, "SELECT RowID, QBTemp FROM QBProperties WHERE QueryID = 'People list'");
        var id = Convert.ToString(rows[0, 0]);
        Assert.Equal(0, Convert.ToInt32(rows[0, 1]));

        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "SAVETREE", "SAVETYPE", "SELECT", "SW1", "Y", "SW2", "Y");
        rows = Rows(sys.objCommonDB, "SELECT Title FROM QBSelect WHERE QBProperties_RowID = " + id + " ORDER BY FieldOrder");
        Assert.Equal(new object[] { "Name (Name)", "Notes (Notes)" }, rows.Cast<object>().ToArray());

        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "RUN");
        var frames = page.Out.ToString();
        var detail = System.Text.RegularExpressions.Regex.Match(frames, @"DT[^""'&]*\.htm").Value;
        var result = File.ReadAllText(Path.Combine(Path.GetTempPath(), "Temp", detail));
        Assert.Contains("2 Rows Retrieved", result);
        Assert.Contains("Bob", result);
        Assert.Contains("second", result);
    }

    [Fact]
    public void SearchOnTheMainGridPicksTheRecord()
    {
        var page = new Page();
        var sys = Sys(page);
        DefineScreen(sys.objCommonDB);
        page.Params["SEARCH0"] = "Bo";
        string action = "", activity = "SEARCH", rowId = "", detail = "";
        var html = new clsScreenWizard().GetHTML(ref sys, 2, ref action, ref activity, ref rowId, false, false, false, ref detail, 900);
        Assert.Contains("second", html);
        Assert.DoesNotContain("first", html);
    }

    [Fact]
    public void QueryBuilderFilterKeepsItsValueAndNarrowsTheRun()
    {
        var page = new Page();
        var sys = Sys(page);
        DefineScreen(sys.objCommonDB);
        Exec(sys.objCommonDB, "DELETE FROM QBProperties", "DELETE FROM QBSelect", "DELETE FROM QBWhere");
        QueryBuilder(sys, page, "ACTTYPE", "SAVEHEADER", "TXTQUERYID", "Bob only");
        var id = Convert.ToString(Rows(sys.objCommonDB, "SELECT RowID FROM QBProperties WHERE QueryID = 'Bob only'")[0, 0]);
        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "SAVETREE", "SAVETYPE", "SELECT", "SW1", "Y");
        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "SAVETREE", "SAVETYPE", "WHERE", "SW1", "Y");
        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "SAVEWHERE", "ROWID", "1", "OPERATION", "=", "FIELDVALUE", "Bob");
        Assert.Equal("Bob", Rows(sys.objCommonDB, "SELECT StringValue FROM QBWhere WHERE QBProperties_RowID = " + id)[0, 0]);

        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "RUN");
        var detail = System.Text.RegularExpressions.Regex.Match(page.Out.ToString(), @"DT[^""'&]*\.htm").Value;
        var result = File.ReadAllText(Path.Combine(Path.GetTempPath(), "Temp", detail));
        Assert.Contains("1 Rows Retrieved", result);
        Assert.DoesNotContain("Ada", result);
    }
}
