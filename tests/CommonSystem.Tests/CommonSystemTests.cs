using System;
using System.IO;
using System.Linq;
using CommonDBLayer;
using CommonSystem;
using Xunit;

// clsSystem's settings and clsSecurity, against the MariaDB DSN `Results` (loaded by db/setup).
public class CommonSystemTests
{
    static string Ini(string text)
    {
        var path = Path.Combine(Path.GetTempPath(), "cs-" + Guid.NewGuid().ToString("N") + ".ini");
        File.WriteAllText(path, text);
        return path;
    }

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

    // The field cipher the security tables are stored in (two digits per character, code - 23).
    static string Crypt(string s) => string.Concat(s.Select(c => c >= 123 ? c.ToString() : (c - 23).ToString("00")));

    static clsSystem LoggedIn(string userId, long userNbr, int group = 0)
    {
        var sys = new clsSystem();
        sys.INIFile = Ini("");
        sys.LoadConfiguration();
        sys.objCommonDB = Db();
        sys.objSecurity = new clsSecurity { objCommonDB = sys.objCommonDB, UserID = userId, ProperUserID = userId, UserNbr = userNbr, Group = group };
        return sys;
    }

    [Fact]
    public void LoadsAndSavesTheIniFile()
    {
        var sys = new clsSystem { INIFile = Ini("' a comment\r\nServer=db1\r\nno equals sign\r\nTitle= Results =x \r\n") };
        sys.LoadConfiguration();
        Assert.Equal("db1", sys["SERVER"]);
        Assert.Equal("Results =x", sys["TITLE"]);
        sys["Server"] = "db2";
        sys["Added"] = "yes";
        sys.SaveConfiguration();
        Assert.Equal(new[] { "SERVER=db2", "TITLE=Results =x", "Added=yes" }, File.ReadAllLines(sys.INIFile));

        var again = new clsSystem { INIFile = sys.INIFile };
        again.LoadConfiguration();
        Assert.Equal("yes", again["ADDED"]);
    }

    [Fact]
    public void ValueLookupIgnoresCaseAndReadsMissingKeysAsEmpty()
    {
        var sys = new clsSystem { INIFile = Ini("DataPath=/data\r\n") };
        sys.LoadConfiguration();
        Assert.Equal("/data", sys["datapath"]);
        Assert.Equal("", sys["NoSuchKey"]);
        sys["DATAPATH"] = "/other";
        Assert.Equal("/other", sys["DataPath"]);
        sys.ProcessIniLine("datapath=/user");
        Assert.Equal("/user", sys["DATAPATH"]);
    }

    [Fact]
    public void DuplicateIniKeyStopsTheLoad()
    {
        var sys = new clsSystem { INIFile = Ini("A=1\r\na=2\r\n") };
        Assert.ThrowsAny<Exception>(() => sys.LoadConfiguration());
    }

    [Fact]
    public void LoadPropertyConfigurationReadsThePropertiesTable()
    {
        Exec(Db(), "DELETE FROM Properties", "INSERT INTO Properties (RowID, PropertyOrder) VALUES (1, 9), (2, 5)");
        var sys = new clsSystem { INIFile = Ini("ODBCDSName=Results\r\nODBCUserID=results\r\nODBCPassword=results\r\n"), WindowsApplication = true, PropertyRowID = 2 };
        sys.LoadConfiguration();
        Assert.True(sys.LoadPropertyConfiguration());
        Assert.Equal("5", sys["PropertyOrder"]);

        var none = new clsSystem { INIFile = sys.INIFile, WindowsApplication = true, PropertyRowID = 3 };
        none.LoadConfiguration();
        Assert.False(none.LoadPropertyConfiguration());
        Assert.Equal("", none["PropertyOrder"]);
    }

    [Fact]
    public void ReadPersonalConfigurationAppliesTheUsersSettings()
    {
        Exec(Db(), "DELETE FROM SecUsers WHERE UserID = 'PAT'", "INSERT INTO SecUsers (UserID, UserConfiguration) VALUES ('PAT', 'Theme=Blue\r\nROWS=20\r\n')");
        var sys = LoggedIn("PAT", 1);
        Assert.True(sys.ReadPersonalConfiguration());
        Assert.Equal("Blue", sys["THEME"]);
        Assert.Equal("20", sys["rows"]);
        Assert.True(sys.g_blnPersonalSettingsHaveBeenRead);

        sys.objSecurity.ProperUserID = "";
        Assert.False(sys.ReadPersonalConfiguration());
    }

    [Fact]
    public void ValidUserGrantsANodeThroughTheUsersGroupAndRefusesOthers()
    {
        var db = Db();
        Exec(db, "DELETE FROM SecNodes", "DELETE FROM SecAccess", "DELETE FROM SecGroupUsers",
            "DELETE FROM SecUsers WHERE UserID IN ('KIM', 'LEE')",
            $"INSERT INTO SecUsers (UserID, Field1) VALUES ('KIM', '{Crypt("7")}'), ('LEE', '{Crypt("8")}')",
            $"INSERT INTO SecNodes (Field1, Field3) VALUES ('{Crypt("410")}', '{Crypt("&Invoices Management")}')",
            $"INSERT INTO SecAccess (Field1, Field2, Field3) VALUES ('{Crypt("410")}', '{Crypt("3")}', '{Crypt("N")}')",
            $"INSERT INTO SecGroupUsers (Field1, Field2) VALUES ('{Crypt("3")}', '{Crypt("7")}')");
        var kim = LoggedIn("KIM", 7).objSecurity;
        bool viewOnly = true;
        Assert.True(kim.ValidUser("&Invoices Management", ref viewOnly));
        Assert.False(viewOnly);
        Assert.True(kim.ValidUser(410, ref viewOnly));
        Assert.False(kim.ValidUser("&Users Maintenance", ref viewOnly));

        var lee = LoggedIn("LEE", 8).objSecurity;
        Assert.False(lee.ValidUser("&Invoices Management", ref viewOnly));
        Assert.False(viewOnly);
    }

    [Fact]
    public void ValidUserRules()
    {
        var db = Db();
        Exec(db, "DELETE FROM SecNodes", "DELETE FROM SecAccess", "DELETE FROM SecGroupUsers",
            $"INSERT INTO SecNodes (Field1, Field3) VALUES ('{Crypt("210")}', '{Crypt("Contact &Types")}')",
            $"INSERT INTO SecAccess (Field1, Field2, Field3) VALUES ('{Crypt("210")}', '{Crypt("4")}', '{Crypt("Y")}')");
        bool viewOnly = false;
        // the user's own group (Group) also grants; all-"Y" rows mean view only
        Assert.True(LoggedIn("SAM", 9, 4).objSecurity.ValidUser("Contact &Types", ref viewOnly));
        Assert.True(viewOnly);
        Assert.False(LoggedIn("SAM", 9).objSecurity.ValidUser("Contact &Types", ref viewOnly));
        // the ADMIN user opens everything; without a connection nobody else does
        Assert.True(LoggedIn("ADMIN", 1).objSecurity.ValidUser("Anything", ref viewOnly));
        Assert.False(new clsSecurity { UserID = "SAM" }.ValidUser(210, ref viewOnly));
    }
}
