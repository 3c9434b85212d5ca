Imports System.Linq
Imports System.Windows.Forms
Imports CommonDBLayer
Imports VBP_Controls
Imports VBP_Search
Imports Xunit

' ctlSearch over rows of RefUDFCombo and the Ref* tables of db/schema.sql that each test writes.
Public Class SearchTests
    Const FIELD As Integer = 0, TEXT As Integer = 1, RANGE As Integer = 2, [TYPE] As Integer = 4, FTYPE As Integer = 5, LABEL As Integer = 11, TABLE As Integer = 12, SORTSEARCH As Integer = 15, SOUNDEX As Integer = 17, SOUNDEXFIELD As Integer = 18, COLID As Integer = 21, CCOMBO As Integer = 22, CSEARCH As Integer = 24, CRANGE As Integer = 25, CCOMBOBOX As Integer = 26

    Private Shared Function Db() As clsCommonDBLayer
        Dim commonDB = New clsCommonDBLayer()
        commonDB.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
        commonDB.ODBCDSName = "Results"
        commonDB.ODBCUserID = "results"
        commonDB.ODBCPassword = "results"
        commonDB.DefNullString = ""
        commonDB.DefNullNumeric = 0
        Return commonDB
    End Function

    Private Shared Sub Sql(db As clsCommonDBLayer, ParamArray sql As String())
        For Each s In sql : Assert.True(db.ExecuteSQL(s), s) : Next
    End Sub

    Private Shared Function Fields(ParamArray rows As String()()) As Object(,)
        Dim a = New Object(rows.Length - 1, 28) {}
        For r As Integer = 0 To rows.Length - 1
            For c As Integer = 0 To 23 : a(r, c) = "" : Next
            a(r, FIELD) = rows(r)(0) : a(r, FTYPE) = rows(r)(1) : a(r, LABEL) = rows(r)(0)
            a(r, TABLE) = "RefUDFCombo" : a(r, SORTSEARCH) = "Y" : a(r, SOUNDEX) = rows(r)(2) : a(r, SOUNDEXFIELD) = "Code"
            a(r, COLID) = If(rows(r).Length > 3, rows(r)(3), "0") : a(r, CCOMBO) = If(rows(r).Length > 3, "Y", "N") : a(r, [TYPE]) = "E"
        Next
        Return a
    End Function

    Private Shared Function Search(fields As Object(,), Optional db As clsCommonDBLayer = Nothing, Optional table As Long = 0) As ctlSearch
        Dim s = New ctlSearch With {.objRefCommonDB = db, .objSWCommonDB = db, .TableNumber = table, .MaxRows = 200, .Flags = "", .SearchOnly = True}
        s.arrSearch = fields
        Return s
    End Function

    Private Shared Function MatchTypes(combo As Object) As Integer()
        Dim c = DirectCast(combo, ctlComboBox)
        Return Enumerable.Range(0, System.Convert.ToInt32(c.ListCount)).Select(Function(i) System.Convert.ToInt32(c.ItemData(i))).ToArray()
    End Function

    Private Shared Sub Choose(combo As Object, itemData As Integer)
        Dim c = DirectCast(combo, ctlComboBox)
        c.ListIndex = Enumerable.Range(0, System.Convert.ToInt32(c.ListCount)).First(Function(i) System.Convert.ToInt32(c.ItemData(i)) = itemData)
    End Sub

    <Fact>
    Public Sub ShowSearchBuildsABoxPairAndMatchTypesPerField()
        Dim s = Search(Fields(New String() {"Description", "C", "Y"}, New String() {"SortOrder", "N", "N"}))
        Using UI.Host(s)
            s.ShowSearch()
            Dim a = DirectCast(s.arrSearch, Object(,))
            Assert.IsType(Of ctlTextBox)(a(0, CSEARCH))
            Assert.IsType(Of ctlTextBox)(a(0, CRANGE))
            Assert.Equal(New Integer() {0, 1, 4, 2, 3}, MatchTypes(a(0, CCOMBOBOX)))   ' exact, start, any, soundex, empty
            Assert.Equal(New Integer() {0, 3}, MatchTypes(a(1, CCOMBOBOX)))            ' numbers: exact, empty
            Assert.Equal(0, DirectCast(a(0, CCOMBOBOX), ctlComboBox).ListIndex)
        End Using
    End Sub

    <Theory>
    <InlineData(0, "Orange", "E", "(RefUDFCombo.Description = 'Orange')", "O")>
    <InlineData(1, "Or", "L", "(RefUDFCombo.Description Like 'Or%')", "O")>
    <InlineData(4, "ar", "A", "(RefUDFCombo.Description Like '%ar%')", "W")>
    <InlineData(2, "Orinj", "S", "(RefUDFCombo.Code Like 'O652%')", "O652")>
    <InlineData(3, "", "N", "((RefUDFCombo.Description Is Null OR RefUDFCombo.Description = ''))", "X")>
    Public Sub SearchWritesTheMatchTypeBackAndBuildsItsWhereClause(matchType As Integer, text As String, code As String, where As String, found As String)
        Dim db = SearchTests.Db()
        Sql(db, "DELETE FROM RefUDFCombo WHERE Tab_LinkID = 20",
            "INSERT INTO RefUDFCombo (Tab_LinkID, Code, Description) VALUES (20, 'O', 'Orange'), (20, 'W', 'Warm'), (20, 'O652', 'Pink'), (20, 'X', '')")
        Dim s = Search(Fields(New String() {"Description", "C", "Y"}))
        Using UI.Host(s)
            s.ShowSearch()
            Dim a = DirectCast(s.arrSearch, Object(,))
            DirectCast(a(0, CSEARCH), ctlTextBox).Text = text
            Choose(a(0, CCOMBOBOX), matchType)
            UI.Get(Of Button)(s, "cmdSearch").PerformClick()
            Assert.Equal(code, a(0, [TYPE]))
            ' (the parameter text hides the constant TEXT in VB, so the constant is qualified)
            Assert.Equal(text, If(DirectCast(a(0, SearchTests.TEXT), String), ""))
            Assert.Equal(where, s.WhereClause)
            Dim rows As Object = Nothing, cols As Object = Nothing
            Assert.True(db.OpenSQL("SELECT Code FROM RefUDFCombo WHERE Tab_LinkID = 20 AND " & where, rows, cols, False))
            Assert.Equal(New Object() {found}, DirectCast(rows, Object(,)).Cast(Of Object)())
        End Using
    End Sub

    <Fact>
    Public Sub FieldsAndRangesAreJoinedIntoOneClause()
        Dim s = Search(Fields(New String() {"Description", "C", "N"}, New String() {"SortOrder", "N", "N"}))
        Using UI.Host(s)
            s.ShowSearch()
            Dim a = DirectCast(s.arrSearch, Object(,))
            DirectCast(a(0, CSEARCH), ctlTextBox).Text = "A"
            DirectCast(a(1, CSEARCH), ctlTextBox).Text = "2"
            DirectCast(a(1, CRANGE), ctlTextBox).Text = "5"
            UI.Get(Of Button)(s, "cmdSearch").PerformClick()
            Assert.Equal("(RefUDFCombo.Description = 'A' AND RefUDFCombo.SortOrder >= 2 AND RefUDFCombo.SortOrder <= 5)", s.WhereClause)
        End Using
    End Sub

    <Fact>
    Public Sub AFieldNotShownFirstLeavesTheFirstShownRowAtTheTopAndClearEmptiesIt()
        Dim f = Fields(New String() {"Description", "C", "N"}, New String() {"SortOrder", "N", "N"})
        f(0, SORTSEARCH) = "N" : f(1, 8) = "20"   ' (column 8: the box's maximum length, which Clear sets again)
        Dim s = Search(f)
        Using UI.Host(s)
            s.ShowSearch()
            Dim box = DirectCast(f(1, CSEARCH), ctlTextBox)
            Assert.Equal(28, box.Top)
            box.Text = "7"
            UI.Get(Of Button)(s, "cmdClear").PerformClick()
            Assert.Equal("", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SearchAndCancelRaiseCommandExit()
        Dim s = Search(Fields(New String() {"Description", "C", "N"}))
        s.SearchOnly = False
        Dim exits = New System.Collections.Generic.List(Of Boolean)()
        AddHandler s.CommandExit, Sub(ByRef c As ctlSearch) exits.Add(c.OK2Search)
        Using UI.Host(s)
            s.ShowSearch()
            UI.Get(Of Button)(s, "cmdSearch").PerformClick()
            UI.Get(Of Button)(s, "cmdCancel").PerformClick()
        End Using
        Assert.Equal(New Boolean() {True, False}, exits)
    End Sub

    <Fact>
    Public Sub LookupFieldsAreSetUpFromTheRefTables()
        Dim db = SearchTests.Db()
        Sql(db, "DELETE FROM RefCombo WHERE Tab_LinkID = 51", "DELETE FROM RefParent WHERE Tab_LinkID = 90", "DELETE FROM RefColumn WHERE Tab_LinkID = 90",
            "DELETE FROM RefUDFCombo WHERE Tab_LinkID IN (19, 51, 52)",
            "INSERT INTO RefParent (Tab_LinkID, TableName, DefWhereClause, AddOnFly) VALUES (90, 'RefUDFCombo', 'Tab_LinkID = 19', 'N')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName, SLabel, CType, Encrypt, CUCase, CustomFormat, Reference) VALUES (90, 1, 'Description', 'Name', 'C', 'N', 'N', '', 'N'), (90, 2, 'Code', 'Code', 'C', 'N', 'Y', '', 'N')",
            "INSERT INTO RefCombo (Tab_LinkID, Col_ID, Combo_Tab_LinkID, Combo_Col_ID, Combo_Ref, CSize, Col2Bind, Col2Sort, BranchCol, DispNode) VALUES (51, 2, 90, 1, 1, 1500, 'N', 'Y', 'N', 'N'), (51, 2, 90, 2, 2, 600, 'Y', 'N', 'N', 'N')",
            "INSERT INTO RefUDFCombo (Tab_LinkID, Col_ID, Code, Description, SortOrder) VALUES (19, 1, 'O', 'Orange', 1), (19, 1, 'W', 'Warm', 2), (52, 3, 'B', 'Blue', 2), (52, 3, 'A', 'Amber', 1)")
        Dim s = Search(Fields(New String() {"Colour", "C", "N", "2"}), db, 51)
        Using UI.Host(s)
            s.ShowSearch()
            Dim a = DirectCast(s.arrSearch, Object(,))
            Dim lookup = DirectCast(a(0, CSEARCH), VBP_Lookup.ctlLookup)
            Assert.Equal("RefUDFCombo", lookup.TableName)
            lookup.Value(False) = "W"
            Assert.Equal("Warm", UI.Get(Of ctlComboBox)(lookup, "cboField").Text(True))
            Assert.Equal("W", lookup.Value(False))
            UI.Get(Of Button)(s, "cmdSearch").PerformClick()
            Assert.Equal("W", a(0, TEXT))
        End Using

        Dim udf = Search(Fields(New String() {"Size", "C", "N", "3"}), db, 52)
        Using UI.Host(udf)
            udf.ShowSearch()
            Dim lookup = DirectCast(DirectCast(udf.arrSearch, Object(,))(0, CSEARCH), VBP_Lookup.ctlLookup)
            Dim cbo = UI.Get(Of ctlComboBox)(lookup, "cboField")
            Dim rows = UI.Get(Of System.Collections.ArrayList)(cbo, "aGrid").Cast(Of ListRow)()
            Assert.Equal(New String() {"|", "A|Amber", "B|Blue"}, rows.Select(Function(r) r.Column1 & "|" & r.Column2))
            Assert.Equal("Description", DirectCast(DirectCast(lookup.arrDefinitions, Object(,))(1, 0), String), True)
        End Using
    End Sub

    <Fact>
    Public Sub SearchWithNoFieldsIsAnEmptySearch()
        Dim s = New ctlSearch With {.MaxRows = 200, .Flags = "", .SearchOnly = False}
        Using UI.Host(s)
            s.ShowSearch()
            UI.Get(Of Button)(s, "cmdSearch").PerformClick()
            Assert.True(s.OK2Search)
            Assert.True(s.IsEmptySearch)
        End Using
    End Sub

    <Fact>
    Public Sub StartOfFieldOnARowWithARangeTurnsBackToExact()
        Dim s = Search(Fields(New String() {"Description", "C", "N"}, New String() {"Code", "C", "N"}))
        Dim shown = 0
        Dim watcher = New Timer With {.Interval = 50}
        AddHandler watcher.Tick, Sub()
                                     For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToArray()
                                         shown += 1 : f.Close()
                                     Next
                                 End Sub
        Using UI.Host(s)
            s.ShowSearch()
            Dim a = DirectCast(s.arrSearch, Object(,))
            DirectCast(a(1, CRANGE), ctlTextBox).Text = "B"
            watcher.Start()
            Choose(a(1, CCOMBOBOX), 1)
            watcher.Stop()
            Dim combo = DirectCast(a(1, CCOMBOBOX), ctlComboBox)
            Assert.Equal(0, System.Convert.ToInt32(combo.ItemData(combo.ListIndex)))
            Assert.Equal(1, shown)
        End Using
    End Sub

    ' The style 101 literal keeps its slashes, colons and Gregorian year under any culture.
    <Fact>
    Public Sub SqlServerDateIsWrittenTheSameUnderEveryCulture()
        Dim was = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fi-FI")
        Try
            Assert.Equal("CONVERT(DateTime,'03/04/2020 13:05:06',101)", Utility.SQLServerDate(#3/4/2020#, #1:05:06 PM#))
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("th-TH")
            Assert.Equal("CONVERT(DateTime,'03/04/2020',101)", Utility.SQLServerDate(#3/4/2020#))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = was
        End Try
    End Sub

    ' An empty sequence table starts past the highest ID already in the data table.
    <Fact>
    Public Sub ANewSequenceStartsPastTheTablesHighestID()
        Dim db = SearchTests.Db()
        Sql(db, "DROP TABLE IF EXISTS SRCHSEQ", "CREATE TABLE SRCHSEQ (RowID Int)", "DROP TABLE IF EXISTS SRCHDATA", "CREATE TABLE SRCHDATA (RowID Int)", "INSERT INTO SRCHDATA VALUES (1), (7)")
        Assert.Equal(8L, Utility.NewSeqID(db, "SRCHDATA", "RowID", "SRCHSEQ", "RowID"))
        Assert.Equal(9L, Utility.NewSeqID(db, "SRCHDATA", "RowID", "SRCHSEQ", "RowID"))
    End Sub
End Class
