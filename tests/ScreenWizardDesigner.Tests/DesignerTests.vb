Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonDBLayer
Imports ScreenWizard
Imports Xunit

' The Screen Wizard designer (040, SWMain.Main) against the MariaDB DSN `Results` (db/setup), with the designer's
' own screens in the DSN `SWRef` (its SWRef store, seeded by the 040 section of db/schema.sql). Forms run under xvfb;
' the toolbar and field handlers of the hosted ctlReference are called as a click would.
Public Class DesignerTests
    Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Private Shared ReadOnly Main As Type = GetType(frmRefModal).Assembly.GetType("ScreenWizard.SWMain")

    Private Shared Function Db(Optional dsn As String = "Results") As clsCommonDBLayer
        Dim newDb = New clsCommonDBLayer()
        newDb.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
        newDb.ODBCDSName = dsn : newDb.ODBCUserID = "results" : newDb.ODBCPassword = "results"
        newDb.DefNullString = "" : newDb.DefNullNumeric = 0 : newDb.DefNullBoolean = False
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

    ' The connections SWMain.Main sets up for an ODBC data source (one database for data and definitions, the
    ' designer's screens in SWRef).
    Private Shared Function Connect() As clsCommonDBLayer
        Dim db = DesignerTests.Db()
        For Each f In {"objCommonDB", "objRefCommonDB"} : Main.GetField(f).SetValue(Nothing, db) : Next
        Main.GetField("objSWRefCommonDB").SetValue(Nothing, DesignerTests.Db("SWRef"))
        Main.GetField("intDBType").SetValue(Nothing, 2)
        Main.GetField("intRefDBType", Any).SetValue(Nothing, 2)
        Return db
    End Function

    Private Shared Function Open(db As clsCommonDBLayer, table As Long) As frmRefModal
        Dim form = New frmRefModal With {.intDBType = 2, .objCommonDB = db, .objRefCommonDB = DesignerTests.Db("SWRef"), .TableNumber = table}
        ' One retrieval holds every field row (the Fields screen lists them all as it opens): db/ also seeds the desktop
        ' program's record screens (past the default 200).
        Ref(form).GetType().GetField("MaxRows").SetValue(Ref(form), 10000L)
        form.Init()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Shared Function Ref(form As frmRefModal) As Object
        Return GetType(frmRefModal).GetProperty("CtlReference1", Any).GetValue(form)
    End Function

    Private Shared Sub Press(ctl As Object, handler As String)
        ctl.GetType().GetMethod(handler, Any).Invoke(ctl, New Object() {Nothing, EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Private Shared Function Props(ctl As Object) As Object(,)
        Return DirectCast(ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl), Object(,))
    End Function

    ' The row of a field in the screen's field array (column 0 its name, column 44 its control).
    Private Shared Function Row(ctl As Object, name As String) As Integer
        Return Enumerable.Range(0, Props(ctl).GetLength(0)).First(Function(i) String.Equals(Convert.ToString(Props(ctl)(i, 0)), name, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function Field(ctl As Object, name As String) As Control
        Return DirectCast(Props(ctl)(Row(ctl, name), 44), Control)
    End Function

    ' Types into a field: number boxes take a Value, the others their Text.
    Private Shared Sub [Set](ctl As Object, name As String, value As Object)
        Dim c = Field(ctl, name)
        Dim v = c.GetType().GetProperties().FirstOrDefault(Function(p) p.Name = "Value" AndAlso p.PropertyType Is GetType(Double))
        If v IsNot Nothing Then v.SetValue(c, Convert.ToDouble(value)) Else c.Text = Convert.ToString(value)
    End Sub

    Private Shared Function Texts(c As Control) As String
        Return c.Text & "|" & String.Join("|", c.Controls.Cast(Of Control)().Select(AddressOf Texts))
    End Function

    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) (New Control() {x}).Concat(All(x)))
    End Function

    Private Shared watcher As Timer

    ' From now on, each message box the program shows is answered with `button` (or closed) and its text kept.
    Private Shared Function Messages(Optional button As String = Nothing) As List(Of String)
        Dim seen = New List(Of String)()
        watcher?.Dispose()
        watcher = New Timer With {.Interval = 200}
        Dim timer = watcher
        AddHandler timer.Tick,
            Sub(s, e)
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(open) open.GetType().Name = "MessageBoxForm").ToArray()
                    seen.Add(Convert.ToString(f.GetType().GetField("msgbox_text", Any).GetValue(f)))
                    Dim b = All(f).OfType(Of Button)().FirstOrDefault(Function(x) String.Equals(x.Text.Replace("&", ""), button))
                    If b IsNot Nothing Then b.PerformClick() Else f.Close()
                Next
            End Sub
        timer.Start()
        Return seen
    End Function

    <Fact>
    Public Sub ChoosesAnOdbcDataSource()
        Dim form = New frmAccessType()
        form.Show()
        Application.DoEvents()
        For Each pair As (name As String, text As String) In {("txtDataSourceName", "Results"), ("txtUserID", "results"), ("txtPassword", "results")}
            DirectCast(GetType(frmAccessType).GetProperty(pair.name, Any).GetValue(form), Control).Text = pair.text
        Next
        Press(form, "cmdContinue_Click")
        Assert.True(form.OK2Continue)
        Assert.Equal(New String() {"", "Results", "results"}, New String() {form.strMSAccessDBName, form.strODBCDSName, form.strODBCUserID})
        form.Dispose()
    End Sub

    <Fact>
    Public Sub CreatesTheDefinitionStructure()
        Dim db = Connect()
        Dim check = Main.GetMethod("CheckStructure", Any)
        Exec(db, "DROP TABLE IF EXISTS RefFieldLookup", "CREATE TABLE RefFieldLookup (Tab_LinkID Int)")
        check.Invoke(Nothing, New Object() {"", ""})
        Assert.Null(Rows(db, "SELECT Tab_LinkID, Col_ID FROM RefFieldLookup"))
        Exec(db, "DROP TABLE RefFieldLookup")
        check.Invoke(Nothing, New Object() {"", ""})
        Assert.Null(Rows(db, "SELECT Tab_LinkID, Col_ID FROM RefFieldLookup"))
    End Sub

    <Fact>
    Public Sub OpensTheReferenceScreen()
        Dim form = Open(Connect(), 1)
        Assert.Equal("Screen Definitions", form.Text)
        Assert.Contains("Table Name", Texts(form))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AddsEditsAndDeletesAScreenDefinition()
        Dim db = Connect()
        Exec(db, "DELETE FROM RefParent WHERE User_Reference LIKE 'Designer test%'")
        Dim form = Open(db, 1)
        Dim ctl = Ref(form)
        Press(ctl, "cmdAdd_ButtonClick")
        [Set](ctl, "TableName", "RefTab")
        [Set](ctl, "User_Reference", "Designer test")
        Press(ctl, "cmdSave_Click")
        Dim rows = DesignerTests.Rows(db, "SELECT Tab_LinkID, TableName FROM RefParent WHERE User_Reference = 'Designer test'")
        Assert.Equal("RefTab", rows(0, 1))
        Dim id = Convert.ToInt64(rows(0, 0))
        Assert.True(id > 1000)

        [Set](ctl, "User_Reference", "Designer test 2")
        Press(ctl, "cmdSave_Click")
        Assert.Equal("Designer test 2", DesignerTests.Rows(db, "SELECT User_Reference FROM RefParent WHERE Tab_LinkID = " & id)(0, 0))

        Exec(db, "INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName) VALUES (" & id & ", 1, 'TabID')", "INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (" & id & ", 1, 'Main')")
        Messages("Yes")
        Press(ctl, "cmdDelete_Click")
        For Each t In {"RefParent", "RefColumn", "RefTab"}
            Assert.Null(DesignerTests.Rows(db, "SELECT Tab_LinkID FROM " & t & " WHERE Tab_LinkID = " & id))
        Next
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AddsAFieldToAScreenDefinitionOnlyWithASize()
        Dim db = Connect()
        Exec(db, "DELETE FROM RefParent WHERE Tab_LinkID = 950", "DELETE FROM RefColumn WHERE Tab_LinkID = 950",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (950, 'RefTab', 'Tabs')")
        Dim form = Open(db, 4)
        Dim ctl = Ref(form)
        Press(ctl, "cmdAdd_ButtonClick")
        For Each pair As (name As String, value As String) In {("Tab_LinkID", "950"), ("Col_ID", "1"), ("CName", "TabDescription"), ("SLabel", "Tab"), ("CType", "C")}
            [Set](ctl, pair.name, pair.value)
        Next
        Dim messages = DesignerTests.Messages()
        Press(ctl, "cmdSave_Click")
        Assert.Equal(New String() {"Field Size Required!"}, messages)
        Assert.Null(DesignerTests.Rows(db, "SELECT CName FROM RefColumn WHERE Tab_LinkID = 950"))

        [Set](ctl, "CSize", "1500")
        Press(ctl, "cmdSave_Click")
        Dim rows = DesignerTests.Rows(db, "SELECT CName, SLabel, CType, CSize FROM RefColumn WHERE Tab_LinkID = 950")
        Assert.Equal(New Object() {"TabDescription", "Tab", "C", 1500}, New Object() {rows(0, 0), rows(0, 1), rows(0, 2), Convert.ToInt32(rows(0, 3))})
        form.Dispose()
    End Sub

    <Fact>
    Public Sub EditsAFieldAndDeletesItOnlyWhenNoComboUsesIt()
        Dim db = Connect()
        For Each t In {"RefParent", "RefColumn", "RefGrid", "RefCombo", "RefUDFCombo"} : Exec(db, "DELETE FROM " & t & " WHERE Tab_LinkID IN (956, 957)") : Next
        Exec(db, "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (956, 'RefTab', 'Tabs'), (957, 'SWOrders', 'Orders')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize) VALUES (956, 1, 95601, 'TabID', 'Tab', 'N', 800), (956, 2, 95602, 'TabDescription', 'Caption', 'C', 2000)",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display) VALUES (956, 1, 1, 'Tab', 800, 'Y')",
            "INSERT INTO RefUDFCombo (Tab_LinkID, Col_ID, Code, Description) VALUES (956, 2, 'M', 'Main')",
            "INSERT INTO RefCombo (Tab_LinkID, Col_ID, Combo_Ref, Combo_Tab_LinkID, Combo_Col_ID) VALUES (957, 1, 1, 956, 2)")
        Dim form = Open(db, 4)
        Dim ctl = Ref(form)
        ctl.GetType().GetField("m_blnRetrieveAll", Any).SetValue(ctl, True)   ' the shipped fields outnumber the grid's MaxRows: Retrieve All, as its menu does
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, New Object() {True, "95602", False, True})
        Dim messages = DesignerTests.Messages("Yes")
        [Set](ctl, "SLabel", "Title")
        Press(ctl, "cmdSave_Click")
        Assert.Empty(messages)
        Assert.Equal("Title", Rows(db, "SELECT SLabel FROM RefColumn WHERE Column_Ref = 95602")(0, 0))

        ' a combo box of screen 957 shows the field: Lib_SW.DeleteReference refuses
        Press(ctl, "cmdDelete_Click")
        Assert.Contains(messages, Function(m) m.StartsWith("Unable to Delete!") AndAlso m.Contains("SWOrders"))
        Assert.NotNull(Rows(db, "SELECT CName FROM RefColumn WHERE Column_Ref = 95602"))

        Exec(db, "DELETE FROM RefCombo WHERE Tab_LinkID = 957")
        Press(ctl, "cmdDelete_Click")
        Assert.Equal(New Object() {"TabID"}, Rows(db, "SELECT CName FROM RefColumn WHERE Tab_LinkID = 956").Cast(Of Object)().ToArray())
        Assert.Null(Rows(db, "SELECT Code FROM RefUDFCombo WHERE Tab_LinkID = 956"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub PreviewsADefinedScreen()
        Dim db = Connect()
        For Each t In {"RefParent", "RefColumn", "RefTab", "RefDBSpecific", "RefGrid"} : Exec(db, "DELETE FROM " & t & " WHERE Tab_LinkID = 951") : Next
        Exec(db, "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (951, 'RefTab', 'Tab list')",
            "INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (951, -1, 'N', 'TabID')",
            "INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (951, 1, 'Main')",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (951, 1, 1, 'Caption', 2000, 'Y', 0)",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize, CHeight, CTop, CLeft, Tab, Reference, Visible, Enabled, CReq) VALUES (951, 1, 1, 'TabDescription', 'Tab caption', 'C', 2000, 285, 100, 1800, 1, 'N', 'Y', 'Y', 'N')")
        Dim form = Open(db, 1)
        Dim ctl = Ref(form)
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, New Object() {True, "951", False, True})
        Dim preview As String = Nothing
        Dim timer = New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub(s, e)
                Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) TypeOf x Is frmRefPreview)
                If f IsNot Nothing Then timer.Stop() : preview = Texts(f) : f.Dispose()
            End Sub
        timer.Start()
        ctl.GetType().GetMethod("SW_Click", Any).Invoke(ctl, New Object() {Row(ctl, "CMDPREVIEW")})
        Assert.Contains("Tab list", preview)
        Assert.Contains("Tab caption", preview)
        form.Dispose()
    End Sub

    ' Runs show(); the child screen that the grid menu opens (a modal frmRefModal) gets onOpen, then closes.
    ' Message boxes are answered Yes (or OK).
    Private Shared Sub WhileChild(show As Action, onOpen As Action(Of Object))
        Dim timer = New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub(s, e)
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(open) open.Modal AndAlso open.Visible).ToArray()
                    If f.GetType().Name = "MessageBoxForm" Then All(f).OfType(Of Button)().First(Function(x) x.Text.Replace("&", "") = "Yes" OrElse x.Text = "OK").PerformClick() : Continue For
                    onOpen(f.GetType().GetProperty("ctlReference1", Any Or BindingFlags.IgnoreCase).GetValue(f))
                    f.Close()
                Next
            End Sub
        timer.Start()
        Try
            show()
        Finally
            timer.Stop()
        End Try
    End Sub

    ' The child grid of screen 1 (TABS, COLUMNS) that has a column with this heading.
    Private Shared Function Grid(ctl As Object, header As String) As DataGridView
        Dim grids = DirectCast(ctl.GetType().GetField("arrGridProp", Any).GetValue(ctl), Object(,))
        Return Enumerable.Range(0, grids.GetLength(0)).Select(Function(i) TryCast(grids(i, 13), DataGridView)) _
            .First(Function(g) g IsNot Nothing AndAlso g.Columns.Cast(Of DataGridViewColumn)().Any(Function(c) c.HeaderText = header))
    End Function

    <Fact>
    Public Sub AddsEditsAndDeletesATabOfAScreenDefinition()
        Dim db = Connect()
        Exec(db, "DELETE FROM RefParent WHERE Tab_LinkID = 952", "DELETE FROM RefTab WHERE Tab_LinkID = 952",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (952, 'RefTab', 'Tabbed')",
            "INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (952, 1, 'Main')")
        Dim form = Open(db, 1)
        Dim ctl = Ref(form)
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, New Object() {True, "952", False, True})
        Dim grid = DesignerTests.Grid(ctl, "Caption")
        Dim Tabs = Function() grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Concat(r.Cells(1).Value, "=", r.Cells(2).Value)).ToArray()
        Dim Stored = Function()
                         Dim r = Rows(db, "SELECT TabID, TabDescription FROM RefTab WHERE Tab_LinkID = 952 ORDER BY TabID") : Return If(r Is Nothing, New String() {}, Enumerable.Range(0, r.GetLength(0)).Select(Function(i) String.Concat(r(i, 0), "=", r(i, 1))).ToArray())
                     End Function
        Assert.Equal(New String() {"1=Main"}, Tabs())
        ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, grid)
        Dim Menu = Sub(item As String)
                       ctl.GetType().GetMethod("GridAttr_" & item & "_Click", Any).Invoke(ctl, New Object() {Nothing, EventArgs.Empty}) : Application.DoEvents()
                   End Sub

        WhileChild(Sub() Menu("Add"), Sub(child)
                                          [Set](child, "TabID", 2) : [Set](child, "TabDescription", "Notes") : Press(child, "cmdSave_Click")
                                      End Sub)
        Assert.Equal(New String() {"1=Main", "2=Notes"}, Stored())
        Assert.Equal(New String() {"1=Main", "2=Notes"}, Tabs())

        grid.CurrentCell = grid.Rows(1).Cells(1)
        WhileChild(Sub() Menu("Open"), Sub(child)
                                           [Set](child, "TabDescription", "Remarks") : Press(child, "cmdSave_Click")
                                       End Sub)
        Assert.Equal(New String() {"1=Main", "2=Remarks"}, Stored())

        grid.CurrentCell = grid.Rows(1).Cells(1)
        grid.ClearSelection()
        grid.Rows(1).Selected = True
        WhileChild(Sub() Menu("Delete"), Sub(child)
                                         End Sub)
        Assert.Equal(New String() {"1=Main"}, Stored())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AddsEditsAndDeletesAListColumnOfAScreenDefinition()
        Dim db = Connect()
        For Each t In {"RefParent", "RefColumn", "RefGrid"} : Exec(db, "DELETE FROM " & t & " WHERE Tab_LinkID = 953") : Next
        Exec(db, "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (953, 'RefTab', 'Listed')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize) VALUES (953, 1, 95301, 'TabID', 'Tab', 'N', 800), (953, 2, 95302, 'TabDescription', 'Caption', 'C', 2000)",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (953, 1, 1, 'Tab', 800, 'Y', 0)")
        Dim form = Open(db, 1)
        Dim ctl = Ref(form)
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, New Object() {True, "953", False, True})
        Dim grid = DesignerTests.Grid(ctl, "Heading")
        Dim Stored = Function()
                         Dim r = Rows(db, "SELECT Grid_Ref, Col_ID, SLabel FROM RefGrid WHERE Tab_LinkID = 953 ORDER BY Grid_Ref") : Return If(r Is Nothing, New String() {}, Enumerable.Range(0, r.GetLength(0)).Select(Function(i) String.Concat(r(i, 0), ":", r(i, 1), "=", r(i, 2))).ToArray())
                     End Function
        Assert.Equal(1, grid.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
        ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, grid)
        Dim Menu = Sub(item As String)
                       ctl.GetType().GetMethod("GridAttr_" & item & "_Click", Any).Invoke(ctl, New Object() {Nothing, EventArgs.Empty}) : Application.DoEvents()
                   End Sub

        ' the column is picked in its lookup over the fields (screen 4); the order comes from SWBeforeNew (max + 1)
        WhileChild(Sub() Menu("Add"), Sub(child)
                                          Dim col = Field(child, "Col_ID")
                                          col.GetType().GetProperty("Value").SetValue(col, 2, New Object() {False})
                                          [Set](child, "SLabel", "Caption") : [Set](child, "CSize", 2000) : Press(child, "cmdSave_Click")
                                      End Sub)
        Assert.Equal(New String() {"1:1=Tab", "2:2=Caption"}, Stored())

        grid.CurrentCell = grid.Rows(1).Cells(1)
        WhileChild(Sub() Menu("Open"), Sub(child)
                                           [Set](child, "SLabel", "Text") : Press(child, "cmdSave_Click")
                                       End Sub)
        Assert.Equal(New String() {"1:1=Tab", "2:2=Text"}, Stored())

        grid.CurrentCell = grid.Rows(1).Cells(1)
        grid.ClearSelection()
        grid.Rows(1).Selected = True
        WhileChild(Sub() Menu("Delete"), Sub(child)
                                         End Sub)
        Assert.Equal(New String() {"1:1=Tab"}, Stored())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AddsEditsAndDeletesAUdfColumnOfAScreenDefinition()
        Dim db = Connect()
        For Each t In {"RefParent", "RefColumn"} : Exec(db, "DELETE FROM " & t & " WHERE Tab_LinkID = 954") : Next
        Exec(db, "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (954, 'RefTab', 'With UDFs')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, LabelText, CType, CSize, UDFTabs, UDFField) VALUES (954, 1, 95401, 'TabID', 'Tab', NULL, 'N', 800, 0, NULL), (954, 2, 95402, 'MoreTabs', 'More', 'Extra|Other', 'T', 3000, 2, 'Y')")
        Dim form = Open(db, 1)
        Dim ctl = Ref(form)
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, New Object() {True, "954", False, True})
        Dim grid = DesignerTests.Grid(ctl, "UDF Label")
        Dim Stored = Function()
                         Dim r = Rows(db, "SELECT Col_ID, CName, LabelText FROM RefColumn WHERE Tab_LinkID = 954 AND UDFField = 'Y' ORDER BY Col_ID") : Return If(r Is Nothing, New String() {}, Enumerable.Range(0, r.GetLength(0)).Select(Function(i) String.Concat(r(i, 0), ":", r(i, 1), "=", r(i, 2))).ToArray())
                     End Function
        Assert.Equal(1, grid.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
        ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, grid)
        Dim Menu = Sub(item As String)
                       ctl.GetType().GetMethod("GridAttr_" & item & "_Click", Any).Invoke(ctl, New Object() {Nothing, EventArgs.Empty}) : Application.DoEvents()
                   End Sub

        WhileChild(Sub() Menu("Add"), Sub(child)
                                          For Each pair As (name As String, value As String) In {("Col_ID", "3"), ("CName", "Notes"), ("LabelText", "Notes"), ("CType", "C"), ("CSize", "2000"), ("CHeight", "285")}
                                              [Set](child, pair.name, pair.value)
                                          Next
                                          Press(child, "cmdSave_Click")
                                      End Sub)
        Assert.Equal(New String() {"2:MoreTabs=Extra|Other", "3:Notes=Notes"}, Stored())
        Assert.Equal(New Object() {"Y", "Y"}, Rows(db, "SELECT Visible, Enabled FROM RefColumn WHERE Tab_LinkID = 954 AND Col_ID = 3").Cast(Of Object)().ToArray())

        grid.CurrentCell = grid.Rows(1).Cells(1)
        WhileChild(Sub() Menu("Open"), Sub(child)
                                           [Set](child, "LabelText", "Remarks") : Press(child, "cmdSave_Click")
                                       End Sub)
        Assert.Equal(New String() {"2:MoreTabs=Extra|Other", "3:Notes=Remarks"}, Stored())

        grid.CurrentCell = grid.Rows(1).Cells(1)
        grid.ClearSelection()
        grid.Rows(1).Selected = True
        WhileChild(Sub() Menu("Delete"), Sub(child)
                                         End Sub)
        Assert.Equal(New String() {"2:MoreTabs=Extra|Other"}, Stored())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AddsEditsAndDeletesAGridOfAScreenDefinition()
        Dim db = Connect()
        For Each t In {"RefParent", "RefGrids", "RefGridsLink", "RefGridsFields"} : Exec(db, "DELETE FROM " & t & " WHERE Tab_LinkID = 955") : Next
        Exec(db, "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (955, 'RefParent', 'With grids')",
            "INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab) VALUES (955, 1, 2, 'NOTES', 1)",
            "INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (955, 1, 1, 2)",
            "INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize) VALUES (955, 1, 1, 3, 'Tab', 800)")
        Dim form = Open(db, 1)
        Dim ctl = Ref(form)
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, New Object() {True, "955", False, True})
        Dim grid = DesignerTests.Grid(ctl, "Child Screen")
        Dim Stored = Function()
                         Dim r = Rows(db, "SELECT Grid_ID, Grid_Name, Child_Tab_LinkID FROM RefGrids WHERE Tab_LinkID = 955 ORDER BY Grid_ID") : Return If(r Is Nothing, New String() {}, Enumerable.Range(0, r.GetLength(0)).Select(Function(i) String.Concat(r(i, 0), "=", r(i, 1), ">", r(i, 2))).ToArray())
                     End Function
        Assert.Equal(1, grid.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
        ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, grid)
        Dim Menu = Sub(item As String)
                       ctl.GetType().GetMethod("GridAttr_" & item & "_Click", Any).Invoke(ctl, New Object() {Nothing, EventArgs.Empty}) : Application.DoEvents()
                   End Sub

        WhileChild(Sub() Menu("Add"), Sub(child)
                                          For Each pair As (name As String, value As String) In {("Grid_ID", "2"), ("Grid_Name", "ITEMS"), ("Child_Tab_LinkID", "5"), ("GridTab", "1")} : [Set](child, pair.name, pair.value) : Next
                                          Press(child, "cmdSave_Click")
                                      End Sub)
        Assert.Equal(New String() {"1=NOTES>2", "2=ITEMS>5"}, Stored())

        grid.CurrentCell = grid.Rows(1).Cells(1)
        WhileChild(Sub() Menu("Open"), Sub(child)
                                           [Set](child, "Grid_Name", "LINES") : Press(child, "cmdSave_Click")
                                       End Sub)
        Assert.Equal(New String() {"1=NOTES>2", "2=LINES>5"}, Stored())

        ' deleting grid 1 also removes its links and fields (Lib_SW.SWJustBeforeDelete, found by the RowID key)
        grid.CurrentCell = grid.Rows(0).Cells(1)
        grid.ClearSelection()
        grid.Rows(0).Selected = True
        WhileChild(Sub() Menu("Delete"), Sub(child)
                                         End Sub)
        Assert.Equal(New String() {"2=LINES>5"}, Stored())
        Assert.Null(Rows(db, "SELECT Grid_ID FROM RefGridsLink WHERE Tab_LinkID = 955 UNION SELECT Grid_ID FROM RefGridsFields WHERE Tab_LinkID = 955"))
        form.Dispose()
    End Sub

    ' Adds a row through the grid of screen 1 with this heading, filling the child screen it opens.
    Private Shared Sub AddRow(ctl As Object, header As String, fill As Action(Of Object))
        ctl.GetType().GetField("ctlCheck", Any).SetValue(ctl, Grid(ctl, header))
        WhileChild(Sub() ctl.GetType().GetMethod("GridAttr_Add_Click", Any).Invoke(ctl, New Object() {Nothing, EventArgs.Empty}), Sub(child)
                                                                                                                                  fill(child) : Press(child, "cmdSave_Click")
                                                                                                                              End Sub)
    End Sub

    Private Shared Function Typed(ParamArray pairs As String()) As Action(Of Object)
        Return Sub(child)
                   For i = 0 To pairs.Length - 1 Step 2 : [Set](child, pairs(i), pairs(i + 1)) : Next
               End Sub
    End Function

    ' Presses Preview on screen 1; what `look` reads from the preview window (frmRefPreview).
    Private Shared Function Preview(ctl As Object, look As Func(Of Form, String)) As String
        Dim seen As String = Nothing
        Dim timer = New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub(s, e)
                Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) TypeOf x Is frmRefPreview)
                If f IsNot Nothing Then timer.Stop() : Try : seen = look(f) : Finally : f.Dispose() : End Try
            End Sub
        timer.Start()
        ctl.GetType().GetMethod("SW_Click", Any).Invoke(ctl, New Object() {Row(ctl, "CMDPREVIEW")})
        Return seen
    End Function

    ' A new screen (its two fields, tabs and two list columns added on screen 1's grids: FIELDS > Add opens the Fields
    ' screen on the new field) stores what the program reads, and previews with both fields shown on its tab and its list.
    <Fact>
    Public Sub PreviewsANewScreenMadeOnItsGrids()
        Dim db = Connect()
        Dim form = Open(db, 1)
        Dim ctl = Ref(form)
        Press(ctl, "cmdAdd_ButtonClick")
        [Set](ctl, "TableName", "Results_Prodcts") : [Set](ctl, "User_Reference", "New products")
        Dim messages = DesignerTests.Messages()
        Press(ctl, "cmdSave_Click")
        Assert.Contains("Table Does Not Exist!!", messages)
        [Set](ctl, "TableName", "Results_Products")
        Press(ctl, "cmdSave_Click")
        watcher.Stop()
        Dim id = Convert.ToString(Rows(db, "SELECT Tab_LinkID FROM RefParent WHERE User_Reference = 'New products'")(0, 0))
        For Each f In {("1", "ProductCode", "Code", "100"), ("2", "ProductDescription", "Description", "500")}
            AddRow(ctl, "Field Name", Typed("Col_ID", f.Item1, "CName", f.Item2, "SLabel", f.Item3, "CType", "C", "CSize", "2000", "CHeight", "285", "CTop", f.Item4, "CLeft", "1800", "Tab", "1"))
        Next
        AddRow(ctl, "Caption", Typed("TabID", "1", "TabDescription", "General"))
        AddRow(ctl, "Caption", Typed("TabID", "2", "TabDescription", "Notes"))
        For Each c In {(1, "Code"), (2, "Description")}
            AddRow(ctl, "Heading", Sub(child)
                                       Dim col = Field(child, "Col_ID")
                                       col.GetType().GetProperty("Value").SetValue(col, c.Item1, New Object() {False})
                                       [Set](child, "SLabel", c.Item2) : [Set](child, "CSize", "1500")
                                   End Sub)
        Next
        ' as the program reads them: the fields visible and enabled, the list columns over the screen's own fields
        Assert.Equal(New Object() {"ProductCode", "ProductDescription"}, Rows(db, "SELECT DISTINCT CName FROM RefColumn WHERE Tab_LinkID = " & id & " ORDER BY CName").Cast(Of Object)().ToArray())
        Assert.Equal(New Object() {"Y", "Y"}, Rows(db, "SELECT DISTINCT Visible, Enabled FROM RefColumn WHERE Tab_LinkID = " & id).Cast(Of Object)().ToArray())
        Assert.Equal(New Object() {0}, Rows(db, "SELECT DISTINCT Link_Tab_LinkID FROM RefGrid WHERE Tab_LinkID = " & id).Cast(Of Object)().Select(Function(v) CObj(Convert.ToInt32(v))).ToArray())
        Dim shown = Preview(ctl, Function(f)
                                     Dim p = f.GetType().GetProperty("ctlReference1", Any).GetValue(f)
                                     Dim list = DirectCast(p.GetType().GetProperty("grdReference", Any).GetValue(p), ListView)
                                     Return String.Join(",", list.Columns.Cast(Of ColumnHeader)().Select(Function(h) h.Text)) & ";" & String.Join(",", {"ProductCode", "ProductDescription"}.Select(Function(n) Props(p)(Row(p, n), 18) & Field(p, n).Parent.Text))
                                 End Function)
        Assert.Equal("Sys Row ID,Code,Description;YGeneral,YGeneral", shown)   ' (the list's key column first)
        form.Dispose()
    End Sub

    ' Moves the item with this text from one list of the child grid window to another, as a drag and drop does.
    Private Shared Sub Drop(f As Form, source As String, target As String, text As String)
        Dim lists = All(f).OfType(Of ListBox)().ToDictionary(Function(l) l.Name)
        Dim from = lists(source)
        from.SelectedIndex = Enumerable.Range(0, from.Items.Count).Where(Function(i) String.Equals(DirectCast(from.Items(i), ValvoTo.clsListBoxItem).Text, text, StringComparison.OrdinalIgnoreCase)).DefaultIfEmpty(-1).First()
        If from.SelectedIndex < 0 Then Throw New Exception(source & ":" & text & " in " & String.Join(",", from.Items.Cast(Of ValvoTo.clsListBoxItem)().Select(Function(x) x.Text)))
        f.GetType().GetMethod(target & "_DragDrop", Any).Invoke(f, New Object() {lists(target), New DragEventArgs(New DataObject(from), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
    End Sub

    ' A grid is refused without a name; its Fields... window (frmChildGrid) links it and picks its columns, and the
    ' screen's preview shows it.
    <Fact>
    Public Sub AddsAChildGridWithItsLinkAndColumns()
        Dim db = Connect()
        For Each t In {"RefGrids", "RefGridsLink", "RefGridsFields"} : Exec(db, "DELETE FROM " & t & " WHERE Tab_LinkID = 1027") : Next
        Dim form = Open(db, 7)
        Dim ctl = Ref(form)
        Press(ctl, "cmdAdd_ButtonClick")
        Typed("Tab_LinkID", "1027", "Grid_ID", "1", "Child_Tab_LinkID", "30", "GridTab", "1", "GridTop", "3000", "GridLeft", "100", "GridWidth", "5000", "GridHeight", "1500")(ctl)
        Dim messages = DesignerTests.Messages("Yes")
        Press(ctl, "cmdSave_Click")
        Assert.Contains(messages, Function(m) m.Contains("Required Field: Grid Name"))
        [Set](ctl, "Grid_Name", "ACTIVITIES")
        Press(ctl, "cmdSave_Click")
        Dim timer = New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub(s, e)
                Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) TypeOf x Is frmChildGrid)
                If f Is Nothing Then Return
                timer.Stop()
                Try
                    Dim table = DirectCast(f.GetType().GetProperty("cboChildTables", Any).GetValue(f), VBP_Controls.ctlComboBox)
                    table.ListIndex = table.ListIndex   ' the child screen (30) picked, as the user does, lists its fields
                    Drop(f, "lstParentFields", "lstParentLink", "ContactID") : Drop(f, "lstChildFields", "lstChildLink", "ContactID")
                    Drop(f, "lstChildFields", "lstGridFields", "Description") : Drop(f, "lstChildFields", "lstGridFields", "StartDate")
                    Press(f, "cmdOK_Click")
                Finally
                    If Not f.IsDisposed Then f.Close()
                End Try
            End Sub
        timer.Start()
        ctl.GetType().GetMethod("SW_Click", Any).Invoke(ctl, New Object() {Row(ctl, "CMDGRIDOPEN")})
        Assert.Equal(New Object() {1, 5}, Rows(db, "SELECT Col_ID, Child_Col_ID FROM RefGridsLink WHERE Tab_LinkID = 1027").Cast(Of Object)().Select(Function(v) CObj(Convert.ToInt32(v))).ToArray())
        form.Dispose()

        form = Open(db, 1)
        ctl = Ref(form)
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, New Object() {True, "1027", False, True})
        Dim shown = Preview(ctl, Function(f)
                                     Dim g = Grid(f.GetType().GetProperty("ctlReference1", Any).GetValue(f), "Start Date")
                                     Return String.Join(",", g.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Select(Function(c) c.HeaderText))
                                 End Function)
        Assert.Equal("Description,Start Date", shown)
        form.Dispose()
    End Sub

    ' The Fields screen's Combo... (frmCombo) gives a field a combo over a lookup screen's table, which the preview looks up.
    <Fact>
    Public Sub GivesAFieldAComboOverALookupTable()
        Dim db = Connect()
        For Each t In {"RefParent", "RefColumn", "RefTab", "RefDBSpecific", "RefCombo", "RefGrid"} : Exec(db, "DELETE FROM " & t & " WHERE Tab_LinkID IN (958, 959)") : Next
        Exec(db, "DELETE FROM Lookup_ActivityTypes WHERE Code IN ('CALL', 'MEET')", "INSERT INTO Lookup_ActivityTypes (Code, Description) VALUES ('CALL', 'Call'), ('MEET', 'Meeting')",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (958, 'Lookup_ActivityTypes', 'Activity types'), (959, 'Results_Activities', 'Activity')",
            "INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (959, 1, 'Main')",
            "INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (959, -1, 'N', 'ActivityID')",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Link_Tab_LinkID) VALUES (959, 1, 1, 'Type', 2000, 'Y', 0)",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, CName, SLabel, CType, CSize, CHeight, CTop, CLeft, Tab, Reference, Visible, Enabled, CReq, CCombo) VALUES (958, 1, 95801, 'Code', 'Code', 'C', 1000, 285, 100, 1800, 1, 'N', 'Y', 'Y', 'N', 'N'), (959, 1, 95901, 'ActivityType', 'Type', 'C', 2000, 285, 100, 1800, 1, 'N', 'Y', 'Y', 'N', 'Y')")
        Dim form = Open(db, 4)
        Dim ctl = Ref(form)
        ctl.GetType().GetField("m_blnRetrieveAll", Any).SetValue(ctl, True)
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, New Object() {True, "95901", False, True})
        DesignerTests.Messages("No")   ' not a UDF combo
        Dim timer = New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub(s, e)
                Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) TypeOf x Is frmCombo)
                If f Is Nothing Then Return
                timer.Stop()
                Dim cbo = f.GetType().GetProperty("cboRefParent", Any).GetValue(f)
                cbo.ListIndex = Enumerable.Range(0, CInt(cbo.ListCount)).First(Function(i) Convert.ToInt32(cbo.ItemData(i)) = 958)
                f.GetType().GetMethod("cboRefParent_Change", Any).Invoke(f, New Object() {Nothing})
                Dim pick = f.GetType().GetProperty("ctlMultiSelect1", Any).GetValue(f)
                DirectCast(pick.GetType().GetProperty("lstLeft", Any).GetValue(pick), ListView).Items.Cast(Of ListViewItem)().First(Function(i) String.Equals(i.Text, "Code", StringComparison.OrdinalIgnoreCase)).Selected = True
                Press(pick, "cmdAdd_Click")
                DesignerTests.Messages("Yes")
                Press(f, "cmdOK_Click")
                If Not f.IsDisposed Then f.Close()
            End Sub
        timer.Start()
        ctl.GetType().GetMethod("SW_Click", Any).Invoke(ctl, New Object() {Row(ctl, "cmdComboBox")})
        watcher.Stop()
        Assert.Equal(New Object() {958, 1}, Rows(db, "SELECT Combo_Tab_LinkID, Combo_Col_ID FROM RefCombo WHERE Tab_LinkID = 959").Cast(Of Object)().Select(Function(v) CObj(Convert.ToInt32(v))).ToArray())
        form.Dispose()

        form = Open(db, 1)
        ctl = Ref(form)
        ctl.GetType().GetMethod("FilterReference", Any).Invoke(ctl, New Object() {True, "959", False, True})
        Dim shown = Preview(ctl, Function(f) DirectCast(Field(f.GetType().GetProperty("ctlReference1", Any).GetValue(f), "ActivityType"), VBP_Lookup.ctlLookup).TableName)
        Assert.Equal("LOOKUP_ACTIVITYTYPES", shown.ToUpper())
        form.Dispose()
        form.Dispose()
    End Sub

    ' Closing the screen definitions (frmRefModal.ValidSWTables) reports a grid of RefGrids that has no fields.
    <Fact>
    Public Sub ReportsAGridWithoutFieldsOnClose()
        Dim db = Connect()
        For Each t In {"RefParent", "RefGrids", "RefGridsFields"} : Exec(db, "DELETE FROM " & t & " WHERE Tab_LinkID = 960") : Next
        Exec(db, "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (960, 'RefTab', 'Bare grid')",
            "INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab) VALUES (960, 1, 2, 'BARE', 1)")
        Dim errors As String = Nothing
        Dim timer = New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub(s, e)
                Dim f = Application.OpenForms.OfType(Of frmError)().FirstOrDefault()
                If f IsNot Nothing Then timer.Stop() : errors = f.Errors : f.Close()
            End Sub
        timer.Start()
        Dim form = New frmRefModal With {.objCommonDB = db}
        GetType(frmRefModal).GetMethod("ValidSWTables", Any).Invoke(form, Nothing)
        timer.Stop()
        Exec(db, "DELETE FROM RefGrids WHERE Tab_LinkID = 960", "DELETE FROM RefParent WHERE Tab_LinkID = 960")
        Assert.Contains("Grid Name:  BARE - Does not have any FIELDS ASSIGNED TO THE GRID!", errors)
        form.Dispose()
    End Sub

    ' An exported database made before RefAddLinks existed: reading that table fails, so the import keeps none of
    ' the screen and reports no success.
    <Fact>
    Public Sub AnImportFailingOnOneTableKeepsNothingAndReportsNoSuccess()
        Dim db = DesignerTests.Db(), exported = DesignerTests.Db("SWRef")
        exported.Silent = True
        Exec(exported, "DELETE FROM RefParent WHERE Tab_LinkID = 970", "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (970, 'IMPT', 'Imported')", "RENAME TABLE RefAddLinks TO RefAddLinksOld")
        Dim number = CLng(Rows(db, "SELECT Max(Tab_LinkID) FROM RefParent")(0, 0)) + 1
        Dim seen = Messages("Yes")
        Dim ok = New Timer With {.Interval = 200}
        AddHandler ok.Tick, Sub(s, e) Application.OpenForms.Cast(Of Form)().SelectMany(Function(f) All(f)).OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "OK")?.PerformClick()
        ok.Start()
        Dim form = New frmImport With {.objRefCommonDB = db, .objImpCommonDB = exported}
        form.Show()
        DirectCast(GetType(frmImport).GetProperty("grdTables", Any).GetValue(form), ListView).Items.Cast(Of ListViewItem)().First(Function(i) CLng(i.Tag) = 970).Selected = True
        Try
            Press(form, "cmdImport_Click")
        Finally
            ok.Stop() : watcher.Stop()
            Exec(exported, "RENAME TABLE RefAddLinksOld TO RefAddLinks")
        End Try
        Assert.Null(Rows(db, "SELECT Tab_LinkID FROM RefParent WHERE Tab_LinkID = " & number))
        Assert.DoesNotContain("Import Completed Successfully!", seen)
        form.Dispose()
    End Sub

    ' Drags within one link window, as the lists' own handlers take them: DragEnter, then DragDrop where it allowed one.
    Private Shared Function Dragged(f As Form, source As String, target As String, selected As Integer) As Dictionary(Of String, ListBox)
        Dim lists = All(f).OfType(Of ListBox)().ToDictionary(Function(l) l.Name)
        lists(source).Items.Add(New ValvoTo.clsListBoxItem With {.Text = "ContactID", .Value = 5})
        lists(source).SelectedIndex = selected
        Dim e = New DragEventArgs(New DataObject(lists(source)), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        Dim enter = If(f.GetType().GetMethod(target & "_DragEnter", Any), f.GetType().GetMethod(target & "_DragOver", Any))   ' (frmGridColumn's lstChildLink)
        enter.Invoke(f, New Object() {lists(target), e})
        If e.Effect <> DragDropEffects.None Then f.GetType().GetMethod(target & "_DragDrop", Any).Invoke(f, New Object() {lists(target), e})
        Return lists
    End Function

    ' An additional child link of frmColumnLink dragged back onto the child fields is removed.
    <Fact>
    Public Sub RemovesAnAdditionalChildLinkDraggedBack()
        Dim f = New frmColumnLink()
        Assert.Equal(0, Dragged(f, "lstAddChildLink", "lstChildFields", 0)("lstAddChildLink").Items.Count)
        f.Dispose()
    End Sub

    ' A press on a list with nothing selected, dropped on another list of the window, moves nothing.
    <Fact>
    Public Sub DropsNothingFromAListWithNothingSelected()
        Dim links = "lstChildFields>lstAddChildLink lstParentFields>lstAddParentLink lstAddParentLink>lstParentFields lstChildFields>lstChild2Display lstChildLink>lstChildFields lstChild2Display>lstChildFields lstAddChildLink>lstChildFields lstChildFields>lstChildLink"
        For Each form In {(GetType(frmComboColumn), "lstParentFields>lstAddParentLink lstAddParentLink>lstParentFields"), (GetType(frmColumnLink), links), (GetType(frmGridColumn), links),
                          (GetType(frmChildGrid), "lstChildLink>lstChildFields lstGridFields>lstChildFields lstChildFields>lstChildLink lstChildFields>lstGridFields lstParentLink>lstParentFields lstParentFields>lstParentLink")}
            For Each drag In form.Item2.Split(" "c).Select(Function(x) x.Split(">"c))
                Dim f = DirectCast(Activator.CreateInstance(form.Item1), Form)
                Dim lists = Dragged(f, drag(0), drag(1), -1)
                Assert.Equal(1, lists(drag(0)).Items.Count + lists(drag(1)).Items.Count)
                f.Dispose()
            Next
        Next
    End Sub
End Class
