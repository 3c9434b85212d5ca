Imports System.Collections.Specialized
Imports System.IO
Imports System.Web
Imports CommonDBLayer
Imports CommonSystem
Imports ScreenWizard
Imports Xunit

' The web half of 040: a defined screen rendered as HTML and the web query builder, against the
' MariaDB DSN `Results` (db/setup). The page that hosts clsScreenWizard is a small late-bound stand-in.
Public Class WebTests
    Public Class Bag
        Inherits Hashtable
        Public ReadOnly Property Value As Hashtable
            Get
                Return Me
            End Get
        End Property
    End Class

    Public Class Page
        Public ReadOnly Property Params As NameValueCollection = New NameValueCollection()
        Public ReadOnly Property Request As Page
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property QueryString As NameValueCollection
            Get
                Return Params
            End Get
        End Property
        Public ReadOnly Property Form As NameValueCollection
            Get
                Return Params
            End Get
        End Property
        Public ReadOnly Property RawUrl As String
            Get
                Return "/SW.aspx?" & Params.ToString()
            End Get
        End Property
        Default Public ReadOnly Property Item(key As String) As String
            Get
                Return Params(key)
            End Get
        End Property
        Public ReadOnly Property Session As Bag = New Bag()
        Public ReadOnly Property XSession As Bag
            Get
                Return Session
            End Get
        End Property
        Public ReadOnly Property Server As Page
            Get
                Return Me
            End Get
        End Property
        Public Function URLEncode(s As String) As String
            Return HttpUtility.UrlEncode(s)
        End Function
        Public Function MapPath(s As String) As String
            Return s
        End Function
        Public Function XFormsParameters() As String
            Return ""
        End Function
        Public ReadOnly Property Out As StringWriter = New StringWriter()
        Public ReadOnly Property Response As Page
            Get
                Return Me
            End Get
        End Property
        Public Sub Write(s As String)
            Out.Write(s)
        End Sub
        Public Sub Clear()
            Out.GetStringBuilder().Clear()
        End Sub
    End Class

    Private Shared Function Db() As clsCommonDBLayer
        Dim newDb = New clsCommonDBLayer()
        newDb.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
        newDb.ODBCDSName = "Results" : newDb.ODBCUserID = "results" : newDb.ODBCPassword = "results"
        newDb.DefNullString = "" : newDb.DefNullNumeric = 0
        Return newDb
    End Function

    Private Shared Sub Exec(db As clsCommonDBLayer, ParamArray sql As String())
        For Each s In sql : Assert.True(db.ExecuteSQL(s), s) : Next
    End Sub

    Private Shared Function Rows(db As clsCommonDBLayer, sql As String) As Object(,)
        Dim data As Object = Nothing, defs As Object = Nothing
        Assert.True(db.OpenSQL(sql, data, defs, False), sql)
        Return DirectCast(data, Object(,))
    End Function

    Private Shared Function Sys(page As Page) As clsSystem
        Dim db = WebTests.Db()
        Dim newSys = New clsSystem With {.WebParent = page, .SWServerName = "/", .SWServerPath = Path.GetTempPath(), .RemoteAddr = "127.0.0.1", .INIFile = Path.GetTempFileName()}
        newSys.LoadConfiguration()
        newSys.DBType = clsSystem.DBTypeType.DBSqlServer
        newSys.objCommonDB = db : newSys.objSWCommonDB = db : newSys.objRefCommonDB = db
        newSys.objSecurity = New clsSecurity With {.objCommonDB = db, .UserID = "ADMIN", .ProperUserID = "ADMIN", .RowID = 1}
        Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "Temp"))
        Return newSys
    End Function

    ' Screen 900 over the table SWPeople: a name, a status combo of fixed values (RefUDFCombo) on tab 1, notes on tab 2.
    Private Shared Sub DefineScreen(db As clsCommonDBLayer)
        Exec(db, "DROP TABLE IF EXISTS SWPeople", "CREATE TABLE SWPeople (RowID Int PRIMARY KEY, PName VarChar(50), Status VarChar(10), Notes VarChar(255))",
            "INSERT INTO SWPeople VALUES (1, 'Ada', 'A', 'first'), (2, 'Bob', 'I', 'second')",
            "DELETE FROM RefParent WHERE Tab_LinkID = 900", "DELETE FROM RefColumn WHERE Tab_LinkID = 900", "DELETE FROM RefTab WHERE Tab_LinkID = 900",
            "DELETE FROM RefGrid WHERE Tab_LinkID = 900", "DELETE FROM RefUDFCombo WHERE Tab_LinkID = 900", "DELETE FROM RefDBSpecific WHERE Tab_LinkID = 900",
            "DELETE FROM RefGrids WHERE Tab_LinkID = 900", "DELETE FROM RefGridsLink WHERE Tab_LinkID = 900", "DELETE FROM RefGridsFields WHERE Tab_LinkID = 900",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, UseTabTitles) VALUES (900, 'SWPeople', 'People', 'Y')",
            "INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (900, -1, 'N', 'RowID')",
            "INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (900, 1, 'General'), (900, 2, 'More')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize, CTop, CLeft, Tab, Reference, Visible, Enabled, CCombo) VALUES " &
            "(900, 2, 2, 'PName', 'Name', 'C', 2000, 200, 100, 1, 'N', 'Y', 'Y', 'N')," &
            "(900, 3, 3, 'Status', 'Status', 'C', 1500, 300, 100, 1, 'N', 'Y', 'Y', 'Y'), (900, 4, 4, 'Notes', 'Notes', 'C', 3000, 100, 100, 2, 'N', 'Y', 'Y', 'N')",
            "UPDATE RefColumn SET Description = SLabel WHERE Tab_LinkID = 900",
            "INSERT INTO RefUDFCombo (Tab_LinkID, Col_ID, Code, Description, SortOrder) VALUES (900, 3, 'A', 'Active', 1), (900, 3, 'I', 'Inactive', 2)",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (900, 2, 1, 'Name', 2000, 'Y', 0), (900, 3, 2, 'Status', 1500, 'Y', 0)")
    End Sub

    <Fact>
    Public Sub RendersADefinedScreenForARecord()
        Dim page = New Page()
        Dim sys = WebTests.Sys(page)
        DefineScreen(sys.objCommonDB)
        page.Params("TableNumber") = "900"
        page.Params("SysRowID") = "2"
        Dim action As String = "", activity As String = "", rowId As String = "2", detail As String = ""
        Dim html = New clsScreenWizard().GetHTML(sys, 2, action, activity, rowId, False, False, False, detail, 900)
        Assert.Contains("Bob", html)
        Assert.Contains("second", html)
        Assert.Contains("Inactive", html)
        Assert.Contains("General", html)
    End Sub

    <Fact>
    Public Sub ChildGridShowsStoredMarkupAsText()
        Dim page = New Page()
        Dim sys = WebTests.Sys(page)
        DefineScreen(sys.objCommonDB)
        Exec(sys.objCommonDB, "DROP TABLE IF EXISTS SWNotes", "CREATE TABLE SWNotes (RowID Int PRIMARY KEY, PName VarChar(50), Note VarChar(255))",
            "INSERT INTO SWNotes VALUES (1, 'Bob', '<b>bold</b>')",
            "DELETE FROM RefParent WHERE Tab_LinkID = 901", "DELETE FROM RefColumn WHERE Tab_LinkID = 901", "DELETE FROM RefDBSpecific WHERE Tab_LinkID = 901",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (901, 'SWNotes', 'Notes')",
            "INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (901, -1, 'N', 'RowID')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize, Tab, Reference, Visible, Enabled) VALUES " &
            "(901, 2, 2, 'PName', 'Name', 'C', 2000, 1, 'N', 'Y', 'Y'), (901, 3, 3, 'Note', 'Note', 'C', 3000, 1, 'N', 'Y', 'Y')",
            "INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab, UDFGrid) " &
            "VALUES (900, 1, 901, 'NOTEGRID', 1, 2500, 100, 1500, 5000, 0, 0, 'N')",
            "INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (900, 1, 2, 2)",
            "INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Child_Col_ID, Column_Ref, CSize, SLabel) VALUES (900, 1, 3, 1, 3000, 'Note')")
        page.Params("TableNumber") = "900"
        page.Params("SysRowID") = "2"
        Dim action As String = "", activity As String = "", rowId As String = "2", detail As String = ""
        Dim html = New clsScreenWizard().GetHTML(sys, 2, action, activity, rowId, False, False, False, detail, 900)
        Assert.Contains("&lt;b&gt;bold", html)
        Assert.DoesNotContain("<b>bold", html)
    End Sub

    <Fact>
    Public Sub AStoredPasswordIsSentMaskedAndSavingItUnchangedKeepsIt()
        Dim page = New Page()
        Dim sys = WebTests.Sys(page)
        DefineScreen(sys.objCommonDB)
        Exec(sys.objCommonDB, "ALTER TABLE SWPeople ADD PWord VarChar(20)", "UPDATE SWPeople SET PWord = 'letmein' WHERE RowID = 2",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize, CTop, CLeft, Tab, Reference, Visible, Enabled, CCombo, CPassword) " &
            "VALUES (900, 5, 5, 'PWord', 'Password', 'C', 1500, 400, 100, 1, 'N', 'Y', 'Y', 'N', 'Y')")
        page.Params("TableNumber") = "900" : page.Params("SysRowID") = "2"
        Dim action As String = "", activity As String = "", rowId As String = "2", detail As String = ""
        Dim html = New clsScreenWizard().GetHTML(sys, 2, action, activity, rowId, False, False, False, detail, 900)
        Assert.DoesNotContain("letmein", html)
        ' Save the record as the page posts it: each SW input with the value it was given.
        For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(html, "name=""(SW\d+)"" id=""SW\d+""[^>]*?value = ""([^""]*)""")
            page.Params(m.Groups(1).Value) = HttpUtility.HtmlDecode(m.Groups(2).Value)
        Next
        activity = "EDIT"
        Call New clsScreenWizard().GetHTML(WebTests.Sys(page), 2, action, activity, rowId, False, False, False, detail, 900)
        Assert.Equal("letmein", Rows(Db(), "SELECT PWord FROM SWPeople WHERE RowID = 2")(0, 0))
    End Sub

    <Fact>
    Public Sub ANewRecordsSequenceStartsPastTheTablesHighestID()
        Dim page = New Page()
        Dim sys = WebTests.Sys(page)
        DefineScreen(sys.objCommonDB)
        Exec(sys.objCommonDB, "DROP TABLE IF EXISTS SWSeq", "CREATE TABLE SWSeq (RowID Int)",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize, CTop, CLeft, Tab, Reference, Visible, Enabled, CCombo, SeqName, SeqFieldName) " &
            "VALUES (900, 1, 1, 'RowID', 'ID', 'S', 1000, 100, 100, 1, 'N', 'Y', 'N', 'N', 'SWSeq', 'RowID')")
        page.Params("TableNumber") = "900"
        Dim action As String = "", activity As String = "NEW", rowId As String = "", detail As String = ""
        Call New clsScreenWizard().GetHTML(sys, 2, action, activity, rowId, False, False, False, detail, 900)
        Assert.Equal(3, Convert.ToInt32(Rows(Db(), "SELECT RowID FROM SWSeq")(0, 0)))
    End Sub

    Private Shared Sub QueryBuilder(sys As clsSystem, page As Page, ParamArray pairs As String())
        page.Params.Clear() : page.Out.GetStringBuilder().Clear()
        page.Params("TABLENUMBER") = "900"
        For i = 0 To pairs.Length - 1 Step 2 : page.Params(pairs(i)) = pairs(i + 1) : Next
        Call New clsScreenWizard().SWQueryBuilder(sys, 2, False)
    End Sub

    <Fact>
    Public Sub QueryBuilderBuildsSavesAndRunsAQuery()
        Dim page = New Page()
        Dim sys = WebTests.Sys(page)
        DefineScreen(sys.objCommonDB)
        Exec(sys.objCommonDB, "DELETE FROM QBProperties", "DELETE FROM QBSelect", "DELETE FROM QBWhere")
        QueryBuilder(sys, page, "ACTTYPE", "SAVEHEADER", "TXTQUERYID", "People list")
        Dim rows = WebTests.Rows(sys.objCommonDB, "SELECT RowID, QBTemp FROM QBProperties WHERE QueryID = 'People list'")
        Dim id = Convert.ToString(rows(0, 0))
        Assert.Equal(0, Convert.ToInt32(rows(0, 1)))

        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "SAVETREE", "SAVETYPE", "SELECT", "SW1", "Y", "SW2", "Y")
        rows = WebTests.Rows(sys.objCommonDB, "SELECT Title FROM QBSelect WHERE QBProperties_RowID = " & id & " ORDER BY FieldOrder")
        Assert.Equal(New Object() {"Name (Name)", "Notes (Notes)"}, rows.Cast(Of Object)().ToArray())

        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "RUN")
        Dim frames = page.Out.ToString()
        Dim detail = System.Text.RegularExpressions.Regex.Match(frames, "DT[^""'&]*\.htm").Value
        Dim result = File.ReadAllText(Path.Combine(Path.GetTempPath(), "Temp", detail))
        Assert.Contains("2 Rows Retrieved", result)
        Assert.Contains("Bob", result)
        Assert.Contains("second", result)
    End Sub

    <Fact>
    Public Sub SearchOnTheMainGridPicksTheRecord()
        Dim page = New Page()
        Dim sys = WebTests.Sys(page)
        DefineScreen(sys.objCommonDB)
        page.Params("SEARCH0") = "Bo"
        Dim action As String = "", activity As String = "SEARCH", rowId As String = "", detail As String = ""
        Dim html = New clsScreenWizard().GetHTML(sys, 2, action, activity, rowId, False, False, False, detail, 900)
        Assert.Contains("second", html)
        Assert.DoesNotContain("first", html)
    End Sub

    <Fact>
    Public Sub QueryBuilderFilterKeepsItsValueAndNarrowsTheRun()
        Dim page = New Page()
        Dim sys = WebTests.Sys(page)
        DefineScreen(sys.objCommonDB)
        Exec(sys.objCommonDB, "DELETE FROM QBProperties", "DELETE FROM QBSelect", "DELETE FROM QBWhere")
        QueryBuilder(sys, page, "ACTTYPE", "SAVEHEADER", "TXTQUERYID", "Bob only")
        Dim id = Convert.ToString(Rows(sys.objCommonDB, "SELECT RowID FROM QBProperties WHERE QueryID = 'Bob only'")(0, 0))
        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "SAVETREE", "SAVETYPE", "SELECT", "SW1", "Y")
        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "SAVETREE", "SAVETYPE", "WHERE", "SW1", "Y")
        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "SAVEWHERE", "ROWID", "1", "OPERATION", "=", "FIELDVALUE", "Bob")
        Assert.Equal("Bob", Rows(sys.objCommonDB, "SELECT StringValue FROM QBWhere WHERE QBProperties_RowID = " & id)(0, 0))

        QueryBuilder(sys, page, "QUERYID", id, "ACTTYPE", "RUN")
        Dim detail = System.Text.RegularExpressions.Regex.Match(page.Out.ToString(), "DT[^""'&]*\.htm").Value
        Dim result = File.ReadAllText(Path.Combine(Path.GetTempPath(), "Temp", detail))
        Assert.Contains("1 Rows Retrieved", result)
        Assert.DoesNotContain("Ada", result)
    End Sub

    <Fact>
    Public Sub QueryBuilderReturnKeepsToTheSitesOwnPages()
        Dim page = New Page()
        Dim sys = WebTests.Sys(page)
        DefineScreen(sys.objCommonDB)
        QueryBuilder(sys, page, "QBRedirect", "http://example.org/Reports.aspx?ReportsModule=1")
        Assert.Null(page.Session("QBRedirect"))
        QueryBuilder(sys, page, "QBRedirect", "/Reports.aspx?ReportsModule=1")
        Assert.Equal("/Reports.aspx?ReportsModule=1", page.Session("QBRedirect"))
    End Sub

    <Fact>
    Public Sub GridPagingReachesPagesPastTheTenth()
        Dim page = New Page()
        Dim sys = WebTests.Sys(page)
        DefineScreen(sys.objCommonDB)
        Exec(sys.objCommonDB, "INSERT INTO SWPeople (RowID, PName) VALUES " & String.Join(", ", Enumerable.Range(3, 10).Select(Function(i) "(" & i & ", 'P" & i & "')")))
        page.Params("TableNumber") = "900" : page.Params("txtMaxRows") = "1" : page.Params("SWPage") = "11"
        Dim action As String = "", activity As String = "", rowId As String = "", detail As String = ""
        Call New clsScreenWizard().WriteHTML(sys, 2, action, activity, rowId, False, False, False, detail, "", 900)
        Assert.Contains("SWPage=12", page.Out.ToString())
    End Sub

    <Fact>
    Public Sub SortLinkAfterAHiddenGridColumnSortsItsOwnColumn()
        Dim page = New Page()
        Dim sys = WebTests.Sys(page)
        DefineScreen(sys.objCommonDB)
        Exec(sys.objCommonDB, "UPDATE RefGrid SET Sort = 'A' WHERE Tab_LinkID = 900 AND Col_ID = 2",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (900, 4, 0, 'Notes', 3000, 'N', 0)")
        page.Params("TableNumber") = "900"
        Dim action As String = "", activity As String = "", rowId As String = "", detail As String = ""
        Call New clsScreenWizard().WriteHTML(sys, 2, action, activity, rowId, False, False, False, detail, "", 900)
        Dim sortRow = System.Text.RegularExpressions.Regex.Match(page.Out.ToString(), "id=""SORT1"" href=""[^""]*SortRow=(\d+)").Groups(1).Value
        page.Clear() : page.Params("SortRow") = sortRow
        activity = "SORT"
        Call New clsScreenWizard().WriteHTML(WebTests.Sys(page), 2, action, activity, rowId, False, False, False, detail, "", 900)
        Dim html = page.Out.ToString()
        Assert.InRange(html.IndexOf("Bob"), 0, html.IndexOf("Ada") - 1)
    End Sub
End Class
