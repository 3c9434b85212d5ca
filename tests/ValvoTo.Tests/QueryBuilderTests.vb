Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonDBLayer
Imports ValvoTo
Imports Xunit

' The query builder (ctlQueryBuilder and the CommonQuery module) against the MariaDB DSN `Results`:
' screen 901 is a small customer table defined in RefParent/RefColumn.
Public Class QueryBuilderTests
    Friend Shared Function Db() As clsCommonDBLayer
        Dim newDb = New clsCommonDBLayer()
        newDb.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
        newDb.ODBCDSName = "Results"
        newDb.ODBCUserID = "results"
        newDb.ODBCPassword = "results"
        newDb.DefNullString = ""
        newDb.DefNullNumeric = 0
        Return newDb
    End Function

    Friend Shared Sub Exec(db As clsCommonDBLayer, ParamArray sql As String())
        For Each s In sql : Assert.True(db.ExecuteSQL(s), s) : Next
    End Sub

    Private Shared Function Seed() As clsCommonDBLayer
        Dim db = QueryBuilderTests.Db()
        Exec(db, "DROP TABLE IF EXISTS QBTCUST", "CREATE TABLE QBTCUST (NAME VarChar(50), AMOUNT Double)",
            "INSERT INTO QBTCUST VALUES ('Ann', 10), ('Bob', 3), ('Cy', 7)",
            "DELETE FROM RefParent WHERE Tab_LinkID = 901", "DELETE FROM RefColumn WHERE Tab_LinkID = 901",
            "DELETE FROM QBSelect WHERE ScreenNum = 901", "DELETE FROM QBWhere WHERE ScreenNum = 901", "DELETE FROM QBProperties WHERE ScreenNum = 901",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (901, 'QBTCUST', 'Customers')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, SLabel, CName, Description, CType, Tab, TabIndex, Reference) VALUES (901, 90101, 'Name', 'NAME', 'Name', 'C', 0, 1, 'N'), (901, 90102, 'Amount', 'AMOUNT', 'Amount', 'N', 0, 2, 'N')")
        Return db
    End Function

    Friend Shared Function [Get](o As Object, name As String) As Object
        Return If(o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance), o.GetType().GetField("_" & name, BindingFlags.NonPublic Or BindingFlags.Instance)).GetValue(o)
    End Function
    Friend Shared Sub [Call](o As Object, name As String)
        o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, Nothing)
    End Sub

    ' Runs show(); when a modal dialog of type T opens, hands it to onOpen and closes it. Any other
    ' dialog (a message box) is closed and its text kept in Unexpected.
    Friend Shared ReadOnly Unexpected As New System.Collections.Generic.List(Of String)()
    Friend Shared Function WhileModal(Of T As Form)(show As Action, onOpen As Action(Of T)) As T
        Dim seen As T = Nothing
        Dim timer = New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub(s, e)
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(open) open.Modal AndAlso open.Visible).ToArray()
                    If TypeOf f Is T AndAlso seen Is Nothing Then
                        seen = DirectCast(f, T) : onOpen(seen)
                    Else
                        Unexpected.Add(If(DirectCast(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f), String), f.Text))
                    End If
                    If f.Visible Then f.Close()
                Next
            End Sub
        timer.Start()
        show()
        timer.Stop()
        Return seen
    End Function

    ' Presses the button of a message box whose text is given.
    Friend Shared Function Click(text As String) As Action(Of Form)
        Return Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Function

    <Fact>
    Public Sub ChoosesFieldsFiltersSortsRunsExportsSavesReopensAndRemovesAQuery()
        Dim db = Seed()
        Dim qb = New ctlQueryBuilder With {.intDBType = 2, .objSWCommonDB = db, .objRefCommonDB = db, .objQBCommonDB = db, .TableNumber = 901, .Dock = DockStyle.Fill}
        Dim host = New Form With {.Width = 700, .Height = 500}
        host.Controls.Add(qb)
        host.Show()
        qb.Init()

        Dim tree = DirectCast([Get](qb, "treeFields"), TreeView)
        Dim Node = Function(text As String) tree.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = text)
        tree.SelectedNode = Node("Name") : [Call](qb, "Add2Select")
        tree.SelectedNode = Node("Amount") : [Call](qb, "Add2Select")
        tree.SelectedNode = Node("Amount") : [Call](qb, "Add2Where")
        Dim colSelect = DirectCast([Get](qb, "colSelect"), Collection)
        Dim colWhere = DirectCast([Get](qb, "colWhere"), Collection)
        DirectCast(colSelect(2), clsSelect).Sort = "D"
        Dim where = DirectCast(colWhere(1), clsWhere)
        where.Operation = ">" : where.Value = 5

        ' Run: the result grid holds Ann and Cy, the larger amount first.
        Dim rows = New String() {}
        Unexpected.Clear()
        WhileModal(Of frmQuery)(Sub() [Call](qb, "RunQuery"),
            Sub(f)
                Dim grid = DirectCast([Get](f, "flxQuery"), DataGridView)
                rows = grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Concat(r.Cells(0).Value, "=", r.Cells(1).Value)).ToArray()
            End Sub)
        Assert.Empty(Unexpected)
        Assert.Equal(New String() {"Ann=10", "Cy=7"}, rows)

        ' Export to a comma-separated file with a header.
        Dim file = Path.GetTempFileName()
        Dim fields = DirectCast([Get](qb, "objQBFields"), Collection)
        Assert.True(CommonQuery.WriteTextFile(2, db, db, 901, colSelect, colWhere, fields, file, True, "C", "", True))
        Assert.Equal(New String() {"""Name"",""Amount""", """Ann"",""10""", """Cy"",""7"""}, System.IO.File.ReadAllLines(file))

        ' Save under a name, clear, open it again by its row, then remove it.
        Dim rowId As Long = 0
        qb.SelectSave("Big customers", rowId)
        qb.WhereSave(rowId)
        Assert.True(rowId > 0)
        WhileModal(Of Form)(Sub() [Call](qb, "NewQuery"), Click("Yes"))
        Assert.Equal(0, colSelect.Count)
        qb.RestoreSelect(rowId)
        qb.RestoreWhere(rowId)
        Assert.Equal(New String() {"Name", "Amount"}, colSelect.Cast(Of clsSelect)().Select(Function(s) s.Title).ToArray())
        Assert.Equal("D", DirectCast(colSelect(2), clsSelect).Sort)
        Assert.Equal(">", DirectCast(colWhere(1), clsWhere).Operation)
        Assert.Equal(5.0, Convert.ToDouble(DirectCast(colWhere(1), clsWhere).Value))

        CommonQuery.RemoveQuery(db, 901, rowId)
        Dim data As Object = Nothing
        Dim defs As Object = Nothing
        db.OpenSQL("SELECT COUNT(*) FROM QBProperties WHERE ScreenNum = 901", data, defs, False)
        Assert.Equal(0, Convert.ToInt32(DirectCast(data, Object(,))(0, 0)))
        host.Close()
    End Sub

    Private Shared Function Host(db As clsCommonDBLayer, searchOnly As Boolean, ByRef hostForm As Form) As ctlQueryBuilder
        Dim qb = New ctlQueryBuilder With {.intDBType = 2, .objSWCommonDB = db, .objRefCommonDB = db, .objQBCommonDB = db, .TableNumber = 901, .SearchOnly = searchOnly, .Dock = DockStyle.Fill}
        hostForm = New Form With {.Width = 700, .Height = 500}
        hostForm.Controls.Add(qb)
        hostForm.Show()
        qb.Init()
        Return qb
    End Function

    Private Shared Sub AddFilter(qb As ctlQueryBuilder, field As String, operation As String, value As Object, begin As Boolean, [end] As Boolean, link As String)
        Dim tree = DirectCast([Get](qb, "treeFields"), TreeView)
        tree.SelectedNode = tree.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = field)
        [Call](qb, "Add2Where")
        Dim colWhere = DirectCast([Get](qb, "colWhere"), Collection)
        Dim where = DirectCast(colWhere(colWhere.Count), clsWhere)
        where.Operation = operation : where.Value = value : where.BeginGroup = begin : where.EndGroup = [end] : where.Operator_ = link
    End Sub

    ' A name holding double quotes is exported to a comma-separated file with the quotes doubled.
    <Fact>
    Public Sub ACsvExportDoublesTheQuotesInAValue()
        Dim db = Seed()
        Exec(db, "DELETE FROM QBTCUST", "INSERT INTO QBTCUST VALUES ('Al ""Big"" Co', 1)")
        Dim host As Form = Nothing
        Dim qb = QueryBuilderTests.Host(db, False, host)
        Dim tree = DirectCast([Get](qb, "treeFields"), TreeView)
        tree.SelectedNode = tree.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = "Name")
        [Call](qb, "Add2Select")
        Dim file = Path.GetTempFileName()
        Assert.True(CommonQuery.WriteTextFile(2, db, db, 901, DirectCast([Get](qb, "colSelect"), Collection), DirectCast([Get](qb, "colWhere"), Collection), DirectCast([Get](qb, "objQBFields"), Collection), file, False, "C", "", True))
        Assert.Equal(New String() {"""Al """"Big"""" Co"""}, System.IO.File.ReadAllLines(file))
        host.Close()
    End Sub

    ' A number field added to the display keeps its type, so its decimal digits apply in the export.
    <Fact>
    Public Sub ANumberFieldIsExportedWithItsDecimalDigits()
        Dim db = Seed()
        Dim host As Form = Nothing
        Dim qb = QueryBuilderTests.Host(db, False, host)
        Dim tree = DirectCast([Get](qb, "treeFields"), TreeView)
        tree.SelectedNode = tree.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = "Amount")
        [Call](qb, "Add2Select")
        Dim colSelect = DirectCast([Get](qb, "colSelect"), Collection)
        DirectCast(colSelect(1), clsSelect).FmtDecDigits = 2
        Dim file = Path.GetTempFileName()
        Assert.True(CommonQuery.WriteTextFile(2, db, db, 901, colSelect, DirectCast([Get](qb, "colWhere"), Collection), DirectCast([Get](qb, "objQBFields"), Collection), file, False, "T", "", True))
        Assert.Equal(New String() {"10.00", "3.00", "7.00"}, System.IO.File.ReadAllLines(file).OrderBy(Function(l) l).ToArray())
        host.Close()
    End Sub

    <Fact>
    Public Sub AGroupOpenedTwiceStopsTheRunWithAMessage()
        Dim db = Seed()
        Dim host As Form = Nothing
        Dim qb = QueryBuilderTests.Host(db, False, host)
        Dim tree = DirectCast([Get](qb, "treeFields"), TreeView)
        tree.SelectedNode = tree.Nodes(0).Nodes(0) : [Call](qb, "Add2Select")
        AddFilter(qb, "Amount", ">", 1, True, False, "AND")
        AddFilter(qb, "Amount", "<", 9, True, True, "")
        Unexpected.Clear()
        Dim result = WhileModal(Of frmQuery)(Sub() [Call](qb, "RunQuery"),
            Sub(f)
            End Sub)
        Assert.Null(result)
        Assert.Equal("End Group Required Before the Next Begin Group!", Unexpected.Single())
        host.Close()
    End Sub

    <Fact>
    Public Sub ASavedNamedSearchGivesTheHostItsFromAndWhere()
        Dim db = Seed()
        Dim host As Form = Nothing
        Dim qb = QueryBuilderTests.Host(db, True, host)
        AddFilter(qb, "Amount", ">", 5, False, False, "")
        Dim rowId As Long = 0
        qb.SelectSave("Big", rowId)
        qb.WhereSave(rowId)
        host.Close()

        Dim from As String = "", where As String = ""
        Call New clsCommonQuery().QBSQLString(2, db, db, 901, rowId.ToString(), CommonQuery.LevelType.Advanced, from, where, False, "", True)
        Assert.Equal("QBTCUST", from)
        Dim data As Object = Nothing, defs As Object = Nothing
        Assert.True(db.OpenSQL("SELECT NAME FROM " & from & " WHERE " & where & " ORDER BY NAME", data, defs, False))
        Dim rows = DirectCast(data, Object(,))
        Assert.Equal(New Object() {"Ann", "Cy"}, Enumerable.Range(0, rows.GetLength(0)).Select(Function(r) rows(r, 0)).ToArray())
    End Sub

    ' On a DPS site, a lookup of the Actions screen (27) whose combo has no definition rows is set up
    ' with no columns instead of stopping.
    <Fact>
    Public Sub ADpsLookupWithoutComboRowsIsSetUp()
        Dim db = QueryBuilderTests.Db()
        Exec(db, "DELETE FROM RefCombo WHERE Tab_LinkID = 27 AND Col_ID = 2701", "DELETE FROM RefUDFCombo WHERE Tab_LinkID = 27 AND Col_ID = 2701")
        Dim lookup = New VBP_Lookup.ctlLookup()
        CommonQuery2.SetupLookup(db, db, 2, lookup, 27, 2701, "C", 100, "%", "DPS")
        Assert.Null(lookup.arrDefinitions)
        Assert.Equal("", lookup.TableName)
    End Sub

    ' A format code stored with trailing blanks is saved as the code, so the field's dialog shows it chosen again.
    <Fact>
    Public Sub AFormatStoredPaddedIsChosenAgainWhenTheDialogReopens()
        Dim db = QueryBuilderTests.Db()
        Exec(db, "DELETE FROM QBFormat WHERE FieldType = 'N'", "INSERT INTO QBFormat VALUES ('N', '0.00  ', 'Two places')")
        Dim format = ""
        For pass = 1 To 2
            Dim f = New frmDisplayFields With {.objRefCommonDB = db, .FieldName = "AMOUNT", .FieldType = "N", .FieldFormat = format}
            f.Show()
            Dim combo = DirectCast([Get](f, "cboFieldFormat"), ComboBox)
            If pass = 2 Then Assert.Equal(0, combo.SelectedIndex)
            combo.SelectedIndex = 0
            DirectCast([Get](f, "cmdOK"), Button).PerformClick()
            format = f.FieldFormat
        Next
        Assert.Equal("0.00", format)
    End Sub

    ' An empty sequence table starts past the highest ID already in the data table.
    <Fact>
    Public Sub ANewSequenceStartsPastTheTablesHighestID()
        Dim db = Seed()
        Exec(db, "DROP TABLE IF EXISTS QBTSEQ", "CREATE TABLE QBTSEQ (AMOUNT Int)")
        Assert.Equal(11L, Utility.NewSeqID(db, "QBTCUST", "AMOUNT", "QBTSEQ", "AMOUNT"))
        Assert.Equal(12L, Utility.NewSeqID(db, "QBTCUST", "AMOUNT", "QBTSEQ", "AMOUNT"))
    End Sub
End Class
