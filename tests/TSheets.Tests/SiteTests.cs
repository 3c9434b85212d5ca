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
        sys.DBType = clsSystem.DBTypeType.DBSqlServer; // as ResultsCommon.SetCommonDBConnection sets it for the site's database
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

    // A record screen's buffer: the named fields with their values.
    static ScreenWizard.clsSW Record(params object[] nameValues)
    {
        var sw = new ScreenWizard.clsSW();
        for (int i = 0; i < nameValues.Length; i += 2) sw.Fields.Add(new ScreenWizard.SWField { Name = (string)nameValues[i], Value = nameValues[i + 1] }, (string)nameValues[i]);
        return sw;
    }

    static object[] Row(string sql)
    {
        var rows = new Arrayset();
        Assert.True(Db().OpenArraySet(sql, ref rows), sql);
        return Enumerable.Range(1, rows.Fields.Count).Select(i => rows[i].get_Value()).ToArray();
    }

    [Fact]
    public void AnInvoiceLineTakesItsProductsPriceLessDiscountShipsWhatIsOnHandAndIsTaxed()
    {
        Exec("DELETE FROM Results_Products", "DELETE FROM Results_Orders",
            "INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, QtyOnHand, TrackQtyOnHand) VALUES ('WIDGET', 'Widget', 20, 8, 'Y', 'EA', 1.5, 3, 'Y')",
            "INSERT INTO Results_Orders (InvoiceID, TaxRate) VALUES (501, 8)");
        var sys = Sys();
        var line = Record("InvoiceID", 501, "ProductCode", "WIDGET", "Description", "", "DiscountRate", 12.5, "QtyOrdered", 5, "UnitPrice", 0, "QtyShipped", 0, "QtyBackOrdered", 0,
            "TotalPrice", 0, "TotalWeight", 0, "TaxAmount", 0, "Taxable", "N", "CostAtPOS", 0, "UnitOfMeasure", "", "Dbl_OldQtyOrdered", 0, "Dbl_OldTotalPrice", 0, "Str_OldTaxable", "",
            "Dbl_OldTaxAmount", 0, "Str_DescChgd", "", "Dbl_QtyOnHand", 0, "Dbl_Weight", 0, "Str_TrackQty", "", "Dbl_Cost", 0, "Dbl_ProductPrice", 0);
        // The product code lookup of the invoice line screen (SWButtonClick's PRODUCTCODE).
        Lib_SW_Results.RecalcOrdersDetail(ref sys, (long)TblNum.OrdersDetail, false, "PRODUCTCODE", ref line, "EDIT");
        Assert.Equal("Widget", line["Description"].Value);
        Assert.Equal(new[] { 17.5, 3, 2, 87.5, 7.5, 7.0 }, new[] { "UnitPrice", "QtyShipped", "QtyBackOrdered", "TotalPrice", "TotalWeight", "TaxAmount" }.Select(f => Convert.ToDouble(line[f].Value)));
    }

    [Fact]
    public void SavingAnInvoiceLineUpdatesTheInvoiceTotalsTheStockAndTheCustomersBalance()
    {
        Exec("DELETE FROM Results_Products", "DELETE FROM Results_Orders", "DELETE FROM Results_OrdersDetail", "DELETE FROM Results_Payments", "DELETE FROM Results_Contacts",
            "INSERT INTO Results_Contacts (ContactID) VALUES (77)",
            "INSERT INTO Results_Products (ProductCode, QtyOnHand, SoldQtyToDate) VALUES ('WIDGET', 3, 10)",
            "INSERT INTO Results_Orders (InvoiceID, ContactID, InvoiceDate, PaymentAmount) VALUES (501, 77, CURRENT_TIMESTAMP, 40)",
            "INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, ContactID, ProductCode, QtyOrdered, QtyShipped, TotalPrice, Taxable, TaxAmount) VALUES (1, 501, 77, 'WIDGET', 5, 3, 87.5, 'Y', 7), (2, 501, 77, 'FEE', 1, 1, 12.5, 'N', 0)",
            "INSERT INTO Results_Payments (PaymentID, ContactID, InvoiceID, PaymentAmount, PaymentDate) VALUES (1, 77, 501, 40, CURRENT_TIMESTAMP)");
        var sys = Sys();
        var line = Record("OrdersDetailID", 1, "InvoiceID", 501, "ContactID", 77, "ProductCode", "WIDGET", "QtyOrdered", 5, "QtyShipped", 3, "Str_TrackQty", "Y");
        Lib_SW_Results.SWJustAfterSave(ref sys, (long)TblNum.OrdersDetail, ref line, "ADD");
        Assert.Equal(new[] { 7.0, 87.5, 107, 67 }, Row("SELECT TaxAmount, TaxableAmount, InvoiceAmount, BalanceDueAmount FROM Results_Orders").Select(Convert.ToDouble));
        Assert.Equal(new[] { 15.0, 0 }, Row("SELECT SoldQtyToDate, QtyOnHand FROM Results_Products").Select(Convert.ToDouble));
        Assert.Equal(new[] { 1.0, 107, 40, 107, 40, 67 }, Row("SELECT InvLastDetailAdded, InvHTDBilled, InvHTDPaid, InvYTDBilled, InvYTDPaid, InvBalanceDue FROM Results_Contacts").Select(Convert.ToDouble));
    }

    [Fact]
    public void CompletingAnActivityMovesItsProjectOnAndLogsTheNewNotes()
    {
        Exec("DELETE FROM Results_Activities", "DELETE FROM Results_Projects", "DELETE FROM Lookup_ActivityTypes",
            "INSERT INTO Results_Projects (Code, ProjectStage, Notes) VALUES ('P1', 'OPEN', 'Kick-off')",
            "INSERT INTO Lookup_ActivityTypes (Code, UpdateProjectStageTo) VALUES ('VISIT', 'DONE')",
            "INSERT INTO Results_Activities (ActivityID, CategoryCode, ActivityType, Completed, Notes) VALUES (5, 'P1', 'VISIT', 'N', 'Booked')");
        var sys = Sys();
        var activity = Record("ActivityID", 5, "CategoryCode", "P1", "Completed", "Y", "Notes", "Met the client", "UpdatedBy", "JDoe");
        Lib_SW_Results.SWJustBeforeSave(ref sys, 57 /* Activities */, ref activity, "EDIT");
        var project = Row("SELECT ProjectStage, Notes FROM Results_Projects");
        Assert.Equal("DONE", project[0]);
        Assert.Contains("(JDoe) - The Notes field was updated for Activity ID# 5", (string)project[1]);
        Assert.EndsWith("Kick-off", (string)project[1]);
    }

    [Fact]
    public void AProjectForAnUnknownContactOrAbove100PercentIsRefused()
    {
        Exec("DELETE FROM Results_Contacts", "INSERT INTO Results_Contacts (ContactID) VALUES (77)");
        var sys = Sys();
        sys.objSecurity.ProperUserID = "JDoe";
        ScreenWizard.clsSW project = null;
        bool Valid(int contact, int percent)
        {
            project = Record("ContactID", contact, "PercentComplete", percent, "UpdatedOn", null, "UpdatedBy", "");
            bool ok = true;
            Lib_SW_Results.SWValidInput(ref sys, 142 /* Projects */, true, "", ref project, ref ok, "EDIT");
            return ok;
        }
        Assert.True(Valid(77, 50));
        Assert.Equal("JDoe", project["UpdatedBy"].Value); // a valid record is stamped
        Assert.False(Valid(78, 50));
        Assert.Contains("The Contact ID '78' is not Valid", sys.m_strErrors);
        Assert.False(Valid(77, 101));
        Assert.StartsWith("Percent Complete should be between 0% and 100%", sys.m_strErrors);
    }
}
