Imports CommonDBLayer
Imports Xunit

' The DB layer over the ODBC DSN `Results` (MariaDB, loaded by db/setup).
Public Class CommonDBLayerTests
    Private Shared Function Open() As clsCommonDBLayer
        Dim db = New clsCommonDBLayer()
        db.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
        db.ODBCDSName = "Results"
        db.ODBCUserID = "results"
        db.ODBCPassword = "results"
        db.DefNullString = ""
        db.DefNullNumeric = 0
        Return db
    End Function

    Private Shared Function Table(name As String) As clsCommonDBLayer
        Dim db = Open()
        db.ExecuteSQL("DROP TABLE IF EXISTS " & name)
        db.ExecuteSQL("CREATE TABLE " & name & " (ID int PRIMARY KEY, Name varchar(50))")
        Return db
    End Function

    Private Shared Function Count(db As clsCommonDBLayer, sql As String) As Long
        Dim rs As Arrayset = Nothing
        Assert.True(db.OpenArraySet(sql, rs))
        Return System.Convert.ToInt64(rs(1).Value())
    End Function

    <Fact>
    Public Sub OpenArraySetMovesThroughRowsAndAddsWithAddToDB()
        Dim db = Table("DBLayerTest1")
        db.ExecuteSQL("INSERT INTO DBLayerTest1 (ID, Name) VALUES (1, 'One'), (2, 'Two'), (3, 'O''Three')")
        Dim rs As Arrayset = Nothing
        Assert.True(db.OpenArraySet("SELECT ID, Name FROM DBLayerTest1 ORDER BY ID", rs))
        Assert.Equal("DBLAYERTEST1", rs.TableName)
        Dim names = New System.Collections.Generic.List(Of String)()
        While Not rs.EOF : names.Add(DirectCast(rs("Name").Value(), String)) : rs.MoveNext() : End While
        Assert.Equal(3, names.Count)
        Assert.Equal("O'Three", names(2))
        rs.MovePrevious() : rs.MovePrevious() : rs.MovePrevious()
        Assert.True(rs.BOF)
        rs.Move(2, 0)
        Assert.Equal(3, System.Convert.ToInt32(rs("ID").Value()))

        ' edit in memory; AddNew + AddToDB writes a new row; Delete drops it from the set
        rs("Name").Value(-1) = "Changed"
        Assert.Equal("Changed", rs("Name").Value())
        rs.AddNew()
        rs("ID").Value(-1) = 4
        rs("Name").Value(-1) = "It's four"
        rs.AddToDB()
        Assert.Equal(4, Count(db, "SELECT COUNT(*) FROM DBLayerTest1"))
        Assert.Equal(1, Count(db, "SELECT COUNT(*) FROM DBLayerTest1 WHERE Name = 'It''s four'"))
        rs.MoveFirst()
        rs.Delete()
        Assert.Equal(2, rs.ArrayCount)
        Assert.Equal("Two", rs("Name").Value())
    End Sub

    <Fact>
    Public Sub AddToDBWritesToTheTableOfAGroupedAndOrderedSelect()
        Dim db = Table("DBLayerTest3")
        db.ExecuteSQL("INSERT INTO DBLayerTest3 (ID, Name) VALUES (1, 'One')")
        Dim rs As Arrayset = Nothing
        Assert.True(db.OpenArraySet("SELECT ID, Name FROM DBLayerTest3 GROUP BY ID, Name ORDER BY ID", rs))
        rs.AddNew()
        rs("ID").Value(-1) = 2
        rs("Name").Value(-1) = "Two"
        rs.AddToDB()
        Assert.Equal(2, Count(db, "SELECT COUNT(*) FROM DBLayerTest3"))
    End Sub

    <Fact>
    Public Sub EmptyResultIsBofAndEof()
        Dim db = Table("DBLayerTest2")
        Dim rs As Arrayset = Nothing
        Assert.True(db.OpenArraySet("SELECT ID, Name FROM DBLayerTest2", rs))
        Assert.True(rs.IsEmptySet())
        Assert.True(rs.BOF AndAlso rs.EOF)
        Assert.Equal("", rs("Name").Value())
    End Sub

    <Fact>
    Public Sub TransactionsCommitAndRollBack()
        Dim db = Table("DBLayerTest3")
        db.BeginTrans()
        db.ExecuteSQL("INSERT INTO DBLayerTest3 (ID, Name) VALUES (1, 'kept')")
        db.CommitTrans()
        db.BeginTrans()
        db.ExecuteSQL("INSERT INTO DBLayerTest3 (ID, Name) VALUES (2, 'dropped')")
        db.RollBack()
        Assert.Equal(1, Count(db, "SELECT COUNT(*) FROM DBLayerTest3"))
        Assert.Equal(1, Count(db, "SELECT COUNT(*) FROM DBLayerTest3 WHERE Name = 'kept'"))
    End Sub

    <Fact>
    Public Sub AStatementFailingInATransactionKeepsTheTransaction()
        Dim db = Table("DBLayerTest6")
        db.BeginTrans()
        db.ExecuteSQL("INSERT INTO DBLayerTest6 (ID, Name) VALUES (1, 'One')")
        db.Silent = True
        Assert.False(db.ExecuteSQL("INSERT INTO DBLayerTest6 (ID, Name) VALUES (1, 'Again')"))
        db.ExecuteSQL("INSERT INTO DBLayerTest6 (ID, Name) VALUES (2, 'Two')")
        db.RollBack()
        Assert.Equal(0, Count(db, "SELECT COUNT(*) FROM DBLayerTest6"))
    End Sub

    <Fact>
    Public Sub FailingStatementIsLoggedToSQLErrLogAndRaised()
        Dim db = Open()
        db.ExecuteSQL("DELETE FROM SQLErrLog")
        Assert.ThrowsAny(Of System.Exception)(Function() db.ExecuteSQL("UPDATE NoSuchTable SET X = 1"))
        db.Silent = True
        Assert.False(db.ExecuteSQL("UPDATE NoSuchTable SET Y = 2"))
        Assert.Equal(2, Count(db, "SELECT COUNT(*) FROM SQLErrLog WHERE SQL1 LIKE 'UPDATE NoSuchTable%'"))
    End Sub

    <Fact>
    Public Sub TSqlThatMariaDBLacksIsTranslatedOnTheODBCPath()
        Dim db = Table("DBLayerTest5")
        db.ExecuteSQL("ALTER TABLE DBLayerTest5 MODIFY ID int AUTO_INCREMENT, ADD Made datetime")
        Dim rows As Object = Nothing, defs As Object = Nothing
        Assert.True(db.OpenSQL("SET NOCOUNT ON INSERT INTO DBLayerTest5 (Name, Made) VALUES (IsNull(NULL, 'x'), CONVERT(DateTime, '12/31/2020 10:20:30:000', 101)) SELECT @@IDENTITY As ID", rows, defs))
        Assert.Equal(1, System.Convert.ToInt32(DirectCast(rows, Object(,))(0, 0)))
        rows = Nothing
        Assert.True(db.OpenSQL("SELECT DBLayerTest5.Name, Made FROM DBLayerTest5 UNION SELECT 'a', NULL ORDER BY DBLayerTest5.Name DESC", rows, defs))
        Dim arr = DirectCast(rows, Object(,))
        Assert.Equal("x", arr(0, 0))
        Assert.Equal(New System.DateTime(2020, 12, 31, 10, 20, 30), arr(0, 1))
    End Sub

    <Fact>
    Public Sub RowWindowMaxRecordsAndTopLimitOpenSQL()
        Dim db = Table("DBLayerTest4")
        db.ExecuteSQL("INSERT INTO DBLayerTest4 (ID, Name) VALUES (1,'a'),(2,'b'),(3,'c'),(4,'d'),(5,'e')")
        Dim rows As Object = Nothing, defs As Object = Nothing
        db.MinRowToRetrieve = 2 : db.MaxRowToRetrieve = 3
        Assert.True(db.OpenSQL("SELECT ID FROM DBLayerTest4 ORDER BY ID", rows, defs))
        Dim arr = DirectCast(rows, Object(,))
        Assert.Equal(2, arr.GetLength(0))
        Assert.Equal(2, System.Convert.ToInt32(arr(0, 0)))
        Dim db2 = Open()
        db2.MaxRecords = 1
        rows = Nothing
        Assert.True(db2.OpenSQL("SELECT ID FROM DBLayerTest4 ORDER BY ID", rows, defs))
        Assert.Equal(2, DirectCast(rows, Object(,)).GetLength(0))
        ' SELECT TOP n, as the callers write it, runs on MariaDB
        rows = Nothing
        Assert.True(Open().OpenSQL("SELECT TOP 2 ID FROM DBLayerTest4 ORDER BY ID DESC", rows, defs))
        Dim top = DirectCast(rows, Object(,))
        Assert.Equal(2, top.GetLength(0))
        Assert.Equal(4, System.Convert.ToInt32(top(1, 0)))
    End Sub

    <Fact>
    Public Sub VBPrintedDatesAreReadInEveryComparison()
        ' as mQuoteSearch bounds its quotes: QuoteDate > 'after' And QuoteDate < 'before', the dates as VB prints them
        Dim db = Table("DBLayerTest6")
        db.ExecuteSQL("ALTER TABLE DBLayerTest6 ADD Made datetime")
        db.ExecuteSQL("INSERT INTO DBLayerTest6 (ID, Name, Made) VALUES (1, 'a', '12/17/2026'), (2, 'b', '12/17/2026 10:20:30 AM'), (3, 'c', '12/19/2026')")
        Assert.Equal(2, Count(db, "SELECT COUNT(*) FROM DBLayerTest6 WHERE Made > '12/16/2026' And Made < '12/18/2026'"))
        Assert.Equal(2, Count(db, "SELECT COUNT(*) FROM DBLayerTest6 WHERE Made BETWEEN '12/16/2026' AND '12/18/2026'"))
    End Sub

    ' The style 101 literal keeps its slashes and colons under a culture with other separators.
    <Fact>
    Public Sub SqlServerDateIsWrittenTheSameUnderEveryCulture()
        Dim sqlDate = GetType(clsCommonDBLayer).Assembly.GetType("CommonDBLayer.Utility").GetMethod("SQLDate")
        Dim was = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fi-FI")
        Try
            Assert.Equal("CONVERT(DateTime,'03/04/2020',101)", sqlDate.Invoke(Nothing, New Object() {2, #3/4/2020#, Nothing}))
            Assert.Equal("CONVERT(DateTime,'03/04/2020 13:05:06',101)", sqlDate.Invoke(Nothing, New Object() {2, #3/4/2020#, #1:05:06 PM#}))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = was
        End Try
    End Sub

    ' The Oracle literal names its month in English and keeps the colons of its time, as its mask reads them.
    <Fact>
    Public Sub OracleDateIsWrittenTheSameUnderEveryCulture()
        Dim sqlDate = GetType(clsCommonDBLayer).Assembly.GetType("CommonDBLayer.Utility").GetMethod("SQLDate")
        Dim was = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fi-FI")
        Try
            Assert.Equal("TO_DATE('04-Oct-2020 13:05:06','DD-MON-YYYY HH24:MI:SS')", sqlDate.Invoke(Nothing, New Object() {1, #10/4/2020#, #1:05:06 PM#}))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = was
        End Try
    End Sub
End Class
