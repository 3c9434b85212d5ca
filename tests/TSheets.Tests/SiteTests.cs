using System;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.SessionState;
using CommonDBLayer;
using CommonSystem;
using Xunit;

// 061, the site's shared code, against the MariaDB DSN `Results` (db/setup) and the stand-ins in stubs/.
public class SiteTests
{
    static SiteTests()
    {
        File.WriteAllText("tsheets-tests.ini", "ODBCDSName=Results\r\nODBCUserID=results\r\nODBCPassword=results\r\n");
    }

    internal static clsCommonDBLayer Db()
    {
        var db = new clsCommonDBLayer { ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork, ODBCDSName = "Results", ODBCUserID = "results", ODBCPassword = "results" };
        db.DefNullString = ""; db.DefNullNumeric = 0;
        return db;
    }

    internal static void Exec(params string[] sql)
    {
        var db = Db();
        foreach (var s in sql) Assert.True(db.ExecuteSQL(s), s);
    }

    internal static clsSystem Sys()
    {
        var sys = new clsSystem { INIFile = "tsheets-tests.ini" };
        sys.LoadConfiguration();
        sys.objCommonDB = Db();
        sys.objSecurity = new clsSecurity { objCommonDB = sys.objCommonDB };
        return sys;
    }

    // A user JDOE (number 7, password SECRET) of group 3, and the ADMIN user, as the security tables hold them.
    internal static void Users()
    {
        string c(string s) => Utility.xx_crypt(s);
        Exec("DELETE FROM SecUsers", "DELETE FROM SecGroups", "DELETE FROM SecNodes", "DELETE FROM SecAccess", "DELETE FROM SecGroupUsers",
            $"INSERT INTO SecUsers (UserID, Field1, Field2, Field3, Field4, Field5, Field6, Field8, Field9, LoginAllowed, ValroRix, WAM) VALUES " +
            $"('JDoe', '{c("7")}', '{c("John")}', '{c("Doe")}', '{c("JDOE")}', '{c("N")}', '{c("SECRET")}', 'Y', '{c("3")}', 'Y', 1, 0), " +
            $"('Admin', '{c("1")}', '{c("Admin")}', '{c("Admin")}', '{c("ADMIN")}', '{c("N")}', '{c("ADMINPW")}', 'Y', '{c("1")}', 'Y', 1, 0)",
            $"INSERT INTO SecGroups (Field1, Field2) VALUES ('{c("3")}', '{c("Sales")}'), ('{c("1")}', '{c("Administrators")}')",
            $"INSERT INTO SecNodes (Field1, Field3) VALUES ('{c("1020")}', '{c("&Attachments")}')",
            $"INSERT INTO SecAccess (Field1, Field2, Field3) VALUES ('{c("1020")}', '{c("3")}', '{c("N")}')",
            $"INSERT INTO SecGroupUsers (Field1, Field2) VALUES ('{c("3")}', '{c("7")}')");
    }

    [Fact]
    public void ValidUserLogsInTheUserAndRefusesAWrongPassword()
    {
        Users();
        var sys = Sys();
        string msg = "";
        Assert.True(SecurityHTML.ValidUser(ref sys, "jdoe", "secret", "", ref msg));
        Assert.Equal("JDoe", sys.objSecurity.ProperUserID);
        Assert.Equal(7, sys.objSecurity.UserNbr);
        Assert.Equal("John", sys.objSecurity.FirstName);
        Assert.False(sys.objSecurity.SystemAdmin);

        var other = Sys();
        Assert.False(SecurityHTML.ValidUser(ref other, "jdoe", "wrong", "", ref msg));
        Assert.False(SecurityHTML.ValidUser(ref other, "nobody", "secret", "", ref msg));
    }

    [Fact]
    public void UdfTabsFollowTheUsersNodesAndTheLicence()
    {
        Users();
        var sys = Sys();
        string msg = "";
        Assert.True(SecurityHTML.ValidUser(ref sys, "jdoe", "secret", "", ref msg));
        bool enabled = true, visible = true;
        Lib_SW_Results.SWUDFTab(ref sys, TableConstants.DB_INVOICE, "Attachments", ref enabled, ref visible);
        Assert.True(enabled);
        // No licence row: the options pack is not installed, so the invoice tab stays disabled.
        Lib_SW_Results.SWUDFTab(ref sys, TableConstants.DB_INVOICE, "Invoices", ref enabled, ref visible);
        Assert.False(enabled);

        Exec("DELETE FROM SecAccess");
        var refused = Sys();
        Assert.True(SecurityHTML.ValidUser(ref refused, "jdoe", "secret", "", ref msg));
        enabled = true;
        Lib_SW_Results.SWUDFTab(ref refused, TableConstants.DB_INVOICE, "Attachments", ref enabled, ref visible);
        Assert.False(enabled);
    }

    [Fact]
    public void BeforeDeleteKeepsTheAdminUser()
    {
        Users();
        var sys = Sys();
        bool ok = true;
        Lib_SW_Results.SWJustBeforeDelete(ref sys, (long)TblNum.Users, "UserID", "Admin", ref ok);
        Assert.False(ok);
        Assert.Contains("Admin", sys.m_strErrors);

        ok = true;
        Lib_SW_Results.SWJustBeforeDelete(ref sys, (long)TblNum.Users, "UserID", "JDoe", ref ok);
        Assert.True(ok);
    }

    [Fact]
    public void ANewUserGetsTheNextUserNumberAndTheAllUsersGroup()
    {
        Users();
        Exec("DELETE FROM SeqNumbers", "INSERT INTO SeqNumbers (UserNbr) VALUES (7)", $"INSERT INTO SecGroups (Field1, Field2) VALUES ('{Utility.xx_crypt("9")}', '{Utility.xx_crypt("All_Users")}')");
        var sys = Sys();
        sys.objSecurity.ProperUserID = "JDoe";
        var sw = new ScreenWizard.clsSW();
        foreach (var name in new[] { "Field1", "Field9", "AddedOn", "AddedBy" }) sw.Fields.Add(new ScreenWizard.SWField { Name = name }, name);
        Lib_SW_Results.SWBeforeNew(ref sys, (long)TblNum.Users, ref sw);
        Assert.Equal("8", sw["Field1"].Value);
        Assert.Equal("9", sw["Field9"].Value);
        Assert.Equal("JDoe", sw["AddedBy"].Value);
        Assert.True(sw["Field9"].Changed);
    }
}
