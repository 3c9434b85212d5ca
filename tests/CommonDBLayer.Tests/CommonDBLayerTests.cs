using CommonDBLayer;
using Xunit;

// The DB layer over the ODBC DSN `Results` (MariaDB, loaded by db/setup).
public class CommonDBLayerTests
{
    static clsCommonDBLayer Open()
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

    static clsCommonDBLayer Table(string name)
    {
        var db = Open();
        db.ExecuteSQL("DROP TABLE IF EXISTS " + name);
        db.ExecuteSQL("CREATE TABLE " + name + " (ID int PRIMARY KEY, Name varchar(50))");
        return db;
    }

    static long Count(clsCommonDBLayer db, string sql)
    {
        Arrayset rs = null;
        Assert.True(db.OpenArraySet(sql, ref rs));
        return System.Convert.ToInt64(rs[1].get_Value());
    }

    [Fact]
    public void OpenArraySetMovesThroughRowsAndAddsWithAddToDB()
    {
        var db = Table("DBLayerTest1");
        db.ExecuteSQL("INSERT INTO DBLayerTest1 (ID, Name) VALUES (1, 'One'), (2, 'Two'), (3, 'O''Three')");
        Arrayset rs = null;
        Assert.True(db.OpenArraySet("SELECT ID, Name FROM DBLayerTest1 ORDER BY ID", ref rs));
        Assert.Equal("DBLAYERTEST1", rs.TableName);
        var names = new System.Collections.Generic.List<string>();
        while (!rs.EOF) { names.Add((string)rs["Name"].get_Value()); rs.MoveNext(); }
        Assert.Equal(3, names.Count);
        Assert.Equal("O'Three", names[2]);
        rs.MovePrevious(); rs.MovePrevious(); rs.MovePrevious();
        Assert.True(rs.BOF);
        rs.Move(2, 0);
        Assert.Equal(3, System.Convert.ToInt32(rs["ID"].get_Value()));

        // edit in memory; AddNew + AddToDB writes a new row; Delete drops it from the set
        rs["Name"].set_Value(-1, "Changed");
        Assert.Equal("Changed", rs["Name"].get_Value());
        rs.AddNew();
        rs["ID"].set_Value(-1, 4);
        rs["Name"].set_Value(-1, "It's four");
        rs.AddToDB();
        Assert.Equal(4, Count(db, "SELECT COUNT(*) FROM DBLayerTest1"));
        Assert.Equal(1, Count(db, "SELECT COUNT(*) FROM DBLayerTest1 WHERE Name = 'It''s four'"));
        rs.MoveFirst();
        rs.Delete();
        Assert.Equal(2, rs.ArrayCount);
        Assert.Equal("Two", rs["Name"].get_Value());
    }

    [Fact]
    public void EmptyResultIsBofAndEof()
    {
        var db = Table("DBLayerTest2");
        Arrayset rs = null;
        Assert.True(db.OpenArraySet("SELECT ID, Name FROM DBLayerTest2", ref rs));
        Assert.True(rs.IsEmptySet());
        Assert.True(rs.BOF && rs.EOF);
        Assert.Equal("", rs["Name"].get_Value());
    }

    [Fact]
    public void TransactionsCommitAndRollBack()
    {
        var db = Table("DBLayerTest3");
        db.BeginTrans();
        db.ExecuteSQL("INSERT INTO DBLayerTest3 (ID, Name) VALUES (1, 'kept')");
        db.CommitTrans();
        db.BeginTrans();
        db.ExecuteSQL("INSERT INTO DBLayerTest3 (ID, Name) VALUES (2, 'dropped')");
        db.RollBack();
        Assert.Equal(1, Count(db, "SELECT COUNT(*) FROM DBLayerTest3"));
        Assert.Equal(1, Count(db, "SELECT COUNT(*) FROM DBLayerTest3 WHERE Name = 'kept'"));
    }

    [Fact]
    public void FailingStatementIsLoggedToSQLErrLogAndRaised()
    {
        var db = Open();
        db.ExecuteSQL("DELETE FROM SQLErrLog");
        Assert.ThrowsAny<System.Exception>(() => db.ExecuteSQL("UPDATE NoSuchTable SET X = 1"));
        db.Silent = true;
        Assert.False(db.ExecuteSQL("UPDATE NoSuchTable SET Y = 2"));
        Assert.Equal(2, Count(db, "SELECT COUNT(*) FROM SQLErrLog WHERE SQL1 LIKE 'UPDATE NoSuchTable%'"));
    }

    [Fact]
    public void TSqlThatMariaDBLacksIsTranslatedOnTheODBCPath()
    {
        var db = Table("DBLayerTest5");
        db.ExecuteSQL("ALTER TABLE DBLayerTest5 MODIFY ID int AUTO_INCREMENT, ADD Made datetime");
        object rows = null, defs = null;
        Assert.True(db.OpenSQL("SET NOCOUNT ON INSERT INTO DBLayerTest5 (Name, Made) VALUES (IsNull(NULL, 'x'), CONVERT(DateTime, '12/31/2020 10:20:30:000', 101)) SELECT @@IDENTITY As ID", ref rows, ref defs));
        Assert.Equal(1, System.Convert.ToInt32(((object[,])rows)[0, 0]));
        rows = null;
        Assert.True(db.OpenSQL("SELECT DBLayerTest5.Name, Made FROM DBLayerTest5 UNION SELECT 'a', NULL ORDER BY DBLayerTest5.Name DESC", ref rows, ref defs));
        var arr = (object[,])rows;
        Assert.Equal("x", arr[0, 0]);
        Assert.Equal(new System.DateTime(2020, 12, 31, 10, 20, 30), arr[0, 1]);
    }

    [Fact]
    public void RowWindowMaxRecordsAndTopLimitOpenSQL()
    {
        var db = Table("DBLayerTest4");
        db.ExecuteSQL("INSERT INTO DBLayerTest4 (ID, Name) VALUES (1,'a'),(2,'b'),(3,'c'),(4,'d'),(5,'e')");
        object rows = null, defs = null;
        db.MinRowToRetrieve = 2; db.MaxRowToRetrieve = 3;
        Assert.True(db.OpenSQL("SELECT ID FROM DBLayerTest4 ORDER BY ID", ref rows, ref defs));
        var arr = (object[,])rows;
        Assert.Equal(2, arr.GetLength(0));
        Assert.Equal(2, System.Convert.ToInt32(arr[0, 0]));
        var db2 = Open();
        db2.MaxRecords = 1;
        rows = null;
        Assert.True(db2.OpenSQL("SELECT ID FROM DBLayerTest4 ORDER BY ID", ref rows, ref defs));
        Assert.Equal(2, ((object[,])rows).GetLength(0));
        // SELECT TOP n, as the callers write it, runs on MariaDB
        rows = null;
        Assert.True(Open().OpenSQL("SELECT TOP 2 ID FROM DBLayerTest4 ORDER BY ID DESC", ref rows, ref defs));
        var top = (object[,])rows;
        Assert.Equal(2, top.GetLength(0));
        Assert.Equal(4, System.Convert.ToInt32(top[1, 0]));
    }
}
