Imports System.Linq
Imports System.Windows.Forms
Imports CommonDBLayer
Imports VBP_Lookup
Imports Xunit

' The lookup over RefUDFCombo rows (db/schema.sql) that each test writes for itself.
Public Class LookupTests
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

    Private Shared Function Rows(tab As Integer, ParamArray codeDesc As String()) As clsCommonDBLayer
        Dim db = LookupTests.Db()
        db.ExecuteSQL("DELETE FROM RefUDFCombo WHERE Tab_LinkID = " & tab)
        For i As Integer = 0 To codeDesc.Length - 1 Step 2
            db.ExecuteSQL($"INSERT INTO RefUDFCombo (Tab_LinkID, Col_ID, Code, Description) VALUES ({tab}, 1, '{codeDesc(i)}', '{codeDesc(i + 1)}')")
        Next
        Return db
    End Function

    ' Description is shown (row 0, a branch of the tree), Code is the bound column.
    Private Shared Function Defs(Optional encrypt As String = "N") As Object(,)
        Dim d = New Object(1, 14) {}
        Dim desc As Object() = {"Description", 100, "Description", "C", encrypt, "N", "N", Nothing, "Y", "", "Y", "", Nothing, Nothing, "N"}
        Dim code As Object() = {"Code", 40, "Code", "C", "N", "Y", "N", Nothing, "N", "", "N", "", Nothing, Nothing, "N"}
        For i As Integer = 0 To 14 : d(0, i) = desc(i) : d(1, i) = code(i) : Next
        Return d
    End Function

    Private Shared Function Lookup(db As clsCommonDBLayer, tab As Integer, maxRows As Integer, Optional encrypt As String = "N") As ctlLookup
        Dim l = New ctlLookup With {.objCommonDB = db, .arrDefinitions = Defs(encrypt), .DefWhereClause = "Tab_LinkID = " & tab, .MaxRows = maxRows, .UniqueID = "lkp"}
        l.TableName = "RefUDFCombo"
        Return l
    End Function

    Private Shared Function Inner(Of T)(o As Object, name As String) As T
        Return UI.Get(Of T)(o, name)
    End Function

    <Fact>
    Public Sub LookupShowsTheTableColumnAndKeepsTheBoundValue()
        Dim db = Rows(17, "R", "Warm", "O", "Orange", "B", "Cool")
        Dim combo = Lookup(db, 17, 200)
        Dim text = Lookup(db, 17, 2)
        Using UI.Host(combo, text)
            Dim cbo = Inner(Of VBP_Controls.ctlComboBox)(combo, "cboField")
            Assert.True(cbo.Visible)
            Assert.Equal(4, cbo.ListCount)      ' an empty row, then the rows by Description
            combo.Value(False) = "O"
            Assert.Equal("Orange", cbo.Text(True))
            Assert.Equal("O", combo.Value(False))

            Assert.True(Inner(Of VBP_Controls.ctlTextBox)(text, "txtField").Visible)
            text.Value(False) = "B"
            Assert.Equal("Cool", Inner(Of VBP_Controls.ctlTextBox)(text, "txtField").Text)
            Assert.Equal("B", text.Value(False))
        End Using
    End Sub

    <Fact>
    Public Sub EllipsisOpensTheSearchAndReturnsTheChosenRow()
        Dim db = Rows(17, "R", "Warm", "O", "Orange", "B", "Cool")
        Dim l = Lookup(db, 17, 2)
        Dim changed As Object = Nothing
        AddHandler l.Change, Sub(id) changed = id
        Using UI.Host(l)
            UI.WhenShown(Of frmSearch)(
                Sub(f)
                    Dim grid = Inner(Of ListView)(f, "grdReference")
                    grid.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Orange").Selected = True
                    Inner(Of Button)(f, "cmdSelect").PerformClick()
                End Sub)
            Inner(Of Button)(l, "cmdElipse").PerformClick()
            Assert.Equal("Orange", Inner(Of VBP_Controls.ctlTextBox)(l, "txtField").Text)
            Assert.Equal("O", l.Value(False))
            Assert.Equal("lkp", changed)
        End Using
    End Sub

    <Fact>
    Public Sub SearchGridFiltersAndSortsByTheClickedColumn()
        Dim db = Rows(17, "R", "Warm", "O", "Orange", "B", "Cool")
        Dim f = New frmSearch With {.objCommonDB = db, .MaxRows = 100, .arrDefinitions = Defs(), .WhereClause = "WHERE Tab_LinkID = 17 ", .TableName = "RefUDFCombo"}
        Using f
            f.Show()
            Dim grid = Inner(Of ListView)(f, "grdReference")
            Dim Shown As Func(Of String) = Function() String.Join(",", grid.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
            Assert.Equal("Cool,Orange,Warm", Shown())
            UI.Call(grid, "OnColumnClick", New ColumnClickEventArgs(0))
            Assert.Equal("Warm,Orange,Cool", Shown())
            Inner(Of VBP_Controls.ctlTextBox)(f, "txtSearch").Text = "Or"
            Inner(Of Button)(f, "cmdSearch").PerformClick()
            Assert.Equal("Orange", Shown())
            Assert.Equal("O", grid.Items(0).Tag)
        End Using
    End Sub

    <Fact>
    Public Sub SearchOverOneColumnSelectsTheChosenRow()
        Dim db = Rows(17, "R", "Warm", "O", "Orange")
        Dim one = New Object(0, 14) {}
        Dim code As Object() = {"Code", 40, "Code", "C", "N", "Y", "N", Nothing, "Y", "", "N", "", Nothing, Nothing, "N"}
        For i As Integer = 0 To 14 : one(0, i) = code(i) : Next
        Dim f = New frmSearch With {.objCommonDB = db, .MaxRows = 100, .arrDefinitions = one, .WhereClause = "WHERE Tab_LinkID = 17 ", .TableName = "RefUDFCombo"}
        Using f
            f.Show()
            Inner(Of ListView)(f, "grdReference").Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "O").Selected = True
            Inner(Of Button)(f, "cmdSelect").PerformClick()
            Assert.Equal("O", f.SelectedText)
            Assert.Equal("", f.SelectedDesc)
        End Using
    End Sub

    <Fact>
    Public Sub TreeButtonOpensTheTreeAndSetsTheChosenChild()
        Dim db = Rows(17, "R", "Warm", "O", "Warm", "B", "Cool")
        Dim l = Lookup(db, 17, 200)
        Using UI.Host(l)
            Dim tree As String = Nothing
            UI.WhenShown(Of frmTree)(
                Sub(f)
                    Dim tv = Inner(Of TreeView)(f, "treeField")
                    tree = String.Join(";", tv.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & ":" & String.Join(",", n.Nodes.Cast(Of TreeNode)().Select(Function(c) c.Text))))
                    Dim node = tv.Nodes(1).Nodes(0)
                    UI.Call(tv, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0))
                End Sub)
            Inner(Of Button)(l, "cmdTree").PerformClick()
            Assert.Equal("Cool:B;Warm:O,R", tree)
            Assert.Equal("O", l.Value(False))
        End Using
    End Sub

    <Fact>
    Public Sub EncryptedColumnIsShownPlainAndSearchedByItsPlainText()
        Dim secret = VBP_Controls.VBP_Search.Utility.xx_crypt("Secret")
        Dim db = Rows(18, "S", secret, "P", VBP_Controls.VBP_Search.Utility.xx_crypt("Public"))
        Dim l = Lookup(db, 18, 200, "Y")
        Using UI.Host(l)
            l.Value(False) = "S"
            Assert.Equal("Secret", Inner(Of VBP_Controls.ctlComboBox)(l, "cboField").Text(True))
        End Using
        Dim f = New frmSearch With {.objCommonDB = db, .MaxRows = 100, .arrDefinitions = Defs("Y"), .WhereClause = "WHERE Tab_LinkID = 18 ", .TableName = "RefUDFCombo"}
        Using f
            f.Show()
            Inner(Of RadioButton)(f, "optExact").Checked = True
            Inner(Of VBP_Controls.ctlTextBox)(f, "txtSearch").Text = "Secret"
            Inner(Of Button)(f, "cmdSearch").PerformClick()
            Dim grid = Inner(Of ListView)(f, "grdReference")
            Assert.Equal(New String() {"Secret"}, grid.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        End Using
    End Sub

    ' The style 101 literal keeps its slashes, colons and Gregorian year under any culture.
    <Theory>
    <InlineData("fi-FI")>
    <InlineData("th-TH")>
    Public Sub SqlServerDateIsWrittenTheSameUnderEveryCulture(culture As String)
        Dim sqlServerDate = GetType(ctlLookup).Assembly.GetType("VBP_Lookup.Utility").GetMethod("SQLServerDate")
        Dim was = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(culture)
        Try
            Assert.Equal("CONVERT(DateTime,'03/04/2020',101)", sqlServerDate.Invoke(Nothing, New Object() {#3/4/2020#, Nothing}))
            Assert.Equal("CONVERT(DateTime,'03/04/2020 13:05:06',101)", sqlServerDate.Invoke(Nothing, New Object() {#3/4/2020#, #1:05:06 PM#}))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = was
        End Try
    End Sub

    ' The Oracle literal names its month in English and keeps the colons of its time, as its mask reads them, under any culture.
    <Fact>
    Public Sub OracleDateNamesItsMonthInEnglishUnderEveryCulture()
        Dim oraDate = GetType(ctlLookup).Assembly.GetType("VBP_Lookup.Utility").GetMethod("ORADate")
        Dim was = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fi-FI")
        Try
            Assert.Equal("TO_DATE('04-Oct-2020','dd-MON-yyyy')", oraDate.Invoke(Nothing, New Object() {#10/4/2020#, Nothing}))
            Assert.Equal("TO_DATE('04-Oct-2020 13:05:06','dd-MON-yyyy HH24:MI:SS')", oraDate.Invoke(Nothing, New Object() {#10/4/2020#, #1:05:06 PM#}))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = was
        End Try
    End Sub
End Class
