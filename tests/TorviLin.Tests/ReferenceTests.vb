Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CommonDBLayer
Imports TorviLin
Imports Xunit

' ctlReference against the MariaDB DSN `Results`: screen 902 edits the table TVTCONTACT, defined in
' the Ref* tables the way the Screen Wizard writes them.
Public Class ReferenceTests
    Private Shared Function Db() As clsCommonDBLayer
        Dim newDb = New clsCommonDBLayer()
        newDb.ConnectionType = clsCommonDBLayer.ConnectionTypeType.DBNetwork
        newDb.ODBCDSName = "Results"
        newDb.ODBCUserID = "results"
        newDb.ODBCPassword = "results"
        newDb.DefNullString = ""
        newDb.DefNullNumeric = 0
        Return newDb
    End Function

    Private Shared Sub Exec(db As clsCommonDBLayer, ParamArray sql As String())
        For Each s In sql : Assert.True(db.ExecuteSQL(s), s) : Next
    End Sub

    Private Shared Function Rows(db As clsCommonDBLayer, sql As String) As Object(,)
        Dim data As Object = Nothing, defs As Object = Nothing
        Assert.True(db.OpenSQL(sql, data, defs, False), sql)
        Return If(TryCast(data, Object(,)), New Object(-1, -1) {})
    End Function

    Private Shared Function Seed() As clsCommonDBLayer
        Dim db = ReferenceTests.Db()
        Exec(db, "DROP TABLE IF EXISTS TVTCONTACT", "CREATE TABLE TVTCONTACT (ROWID Int AUTO_INCREMENT PRIMARY KEY, NAME VarChar(50), AMOUNT Double)",
            "INSERT INTO TVTCONTACT (NAME, AMOUNT) VALUES ('Ann', 10), ('Bob', 3)",
            "DELETE FROM RefParent WHERE Tab_LinkID = 902", "DELETE FROM RefColumn WHERE Tab_LinkID = 902", "DELETE FROM RefGrid WHERE Tab_LinkID = 902",
            "DELETE FROM RefTab WHERE Tab_LinkID = 902", "DELETE FROM RefDBSpecific WHERE Tab_LinkID = 902", "DELETE FROM RefDelete WHERE Tab_LinkID = 902", "DELETE FROM LockTable",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (902, 'TVTCONTACT', 'Contacts', 'N')",
            "INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (902, -1, 'N', 'ROWID')",
            "INSERT INTO RefTab (Tab_LinkID, TabID, TabDescription) VALUES (902, 0, 'General')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, SLabel, CName, Description, CType, CReq, CSize, CMaxChars, CTop, CLeft, Tab, TabIndex, Visible, Enabled, Reference, Link_Tab_LinkID, Container_Col_ID, Container_Tab) VALUES " &
            "(902, 90201, 1, 'Name', 'NAME', 'Name', 'C', 'Y', 2000, 50, 100, 1500, 0, 1, 'Y', 'Y', 'N', 0, 0, 0), (902, 90202, 2, 'Amount', 'AMOUNT', 'Amount', 'N', 'N', 1000, 10, 500, 1500, 0, 2, 'Y', 'Y', 'N', 0, 0, 0), " &
            "(902, 90203, 3, 'Row', 'ROWID', 'Row', 'A', 'N', 1000, 10, 900, 1500, 0, 3, 'N', 'N', 'N', 0, 0, 0)",
            "UPDATE RefColumn SET CProp = 'A' WHERE Col_ID = 90203",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Sort, Link_Tab_LinkID) VALUES (902, 90201, 1, 'Name', 1500, 'Y', 'A', 0), (902, 90202, 2, 'Amount', 1000, 'Y', 'N', 0)")
        Return db
    End Function

    Friend Shared Function [Get](o As Object, name As String) As Object
        Return If(o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance), o.GetType().GetField("_" & name, BindingFlags.NonPublic Or BindingFlags.Instance)).GetValue(o)
    End Function
    Private Shared Sub [Set](o As Object, name As String, value As Object)
        o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(o, value)
    End Sub
    Friend Shared Function [Call](o As Object, name As String, ParamArray args As Object()) As Object
        Return o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, args)
    End Function

    ' Runs show(); each modal dialog of type T that opens is handed to onOpen and closed. Any other
    ' dialog (a message box) is closed and its text kept in unexpected.
    Private Shared ReadOnly unexpected As New List(Of String)()
    Private Shared Function WhileModal(Of T As Form)(show As Action, onOpen As Action(Of T)) As T
        Dim seen As T = Nothing
        Dim timer = New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub(s, e)
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(open) open.Modal AndAlso open.Visible).ToArray()
                    If TypeOf f Is T Then
                        seen = DirectCast(f, T) : onOpen(seen)
                    Else
                        unexpected.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                    End If
                    If f.Visible Then f.Close()
                Next
            End Sub
        timer.Start()
        Try
            show()
        Finally
            timer.Stop()
        End Try
        Return seen
    End Function

    Private Shared Function Open(db As clsCommonDBLayer, ByRef host As Form) As ctlReference
        Dim reference = New ctlReference With {.objSWCommonDB = db, .objRefCommonDB = db, .objQBCommonDB = db, .intDBType = 2, .TableNumber = 902}
        host = New Form With {.Width = 900, .Height = 600}
        host.Controls.Add(reference)
        host.Show()
        Assert.True(reference.InitReference())
        Return reference
    End Function

    Private Shared Function List(reference As ctlReference) As String()
        Return DirectCast([Get](reference, "grdReference"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(1).Select(Function(s) s.Text))).ToArray()
    End Function

    ' The detail control of field row r (arrFieldProp column 44 holds it).
    Private Shared Function Field(reference As ctlReference, r As Integer) As Object
        Return DirectCast([Get](reference, "arrFieldProp"), Object(,))(r, 44)
    End Function

    <Fact>
    Public Sub InitReferenceShowsTheListAndTheDetailOfAScreen()
        Dim db = Seed()
        Dim host As Form = Nothing
        Dim reference = Open(db, host)
        Assert.Equal(New String() {"Ann|10", "Bob|3"}, List(reference))
        Assert.Equal("Ann", DirectCast(Field(reference, 0).Text, String))
        Assert.Equal(10.0, CDbl(Field(reference, 1).Value))
        host.Close()
    End Sub

    ' Presses the button with the given text, or OK where a message box has only that.
    Private Shared Function Click(text As String) As Action(Of Form)
        Return Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text OrElse b.Text = "OK").PerformClick()
    End Function
    Private Shared Sub [Select](reference As ctlReference, name As String)
        Dim grid = DirectCast([Get](reference, "grdReference"), ListView)
        grid.SelectedItems.Clear()
        grid.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(1).Text = name).Selected = True
        Application.DoEvents()
    End Sub
    Private Shared Function Table(db As clsCommonDBLayer) As String()
        Dim rows = ReferenceTests.Rows(db, "SELECT NAME, AMOUNT FROM TVTCONTACT ORDER BY ROWID")
        Return Enumerable.Range(0, rows.GetLength(0)).Select(Function(r) String.Concat(rows(r, 0), "=", rows(r, 1))).ToArray()
    End Function

    <Fact>
    Public Sub AddsEditsReplicatesAndDeletesRecords()
        Dim db = Seed()
        Dim host As Form = Nothing
        Dim reference = Open(db, host)

        [Call](reference, "cmdAdd2_Click", Nothing, EventArgs.Empty)
        Field(reference, 0).Text = "Cy"
        Field(reference, 1).Value = 7.0
        [Call](reference, "cmdSave_Click", Nothing, EventArgs.Empty)
        Assert.Equal(New String() {"Ann=10", "Bob=3", "Cy=7"}, Table(db))

        Assert.Equal("NOACT", reference.strActivity)
        [Select](reference, "Bob")
        Assert.Equal("Bob", DirectCast(Field(reference, 0).Text, String))
        Field(reference, 1).Value = 4.0
        [Call](reference, "cmdSave_Click", Nothing, EventArgs.Empty)
        Assert.Equal(New String() {"Ann=10", "Bob=4", "Cy=7"}, Table(db))

        [Select](reference, "Ann")
        [Call](reference, "cmdAddDup_Click", Nothing, EventArgs.Empty)
        Assert.Equal("Ann", DirectCast(Field(reference, 0).Text, String))
        Field(reference, 0).Text = "Ann 2"
        [Call](reference, "cmdSave_Click", Nothing, EventArgs.Empty)
        Assert.Equal(New String() {"Ann=10", "Bob=4", "Cy=7", "Ann 2=10"}, Table(db))

        [Select](reference, "Bob")
        WhileModal(Of Form)(Sub() [Call](reference, "cmdDelete_Click", Nothing, EventArgs.Empty), Click("Yes"))
        Assert.Equal(New String() {"Ann=10", "Cy=7", "Ann 2=10"}, Table(db))
        Assert.Equal(New String() {"Ann 2|10", "Ann|10", "Cy|7"}, List(reference).OrderBy(Function(x) x, StringComparer.Ordinal).ToArray())
        Assert.Empty(unexpected)
        host.Close()
    End Sub

    <Fact>
    Public Sub TheFieldMenuUndoesCopiesAndShowsProperties()
        Dim db = Seed()
        Dim host As Form = Nothing
        Dim reference = Open(db, host)
        reference.AllowMove = True
        [Call](reference, "SW_GotFocus", 0)
        [Call](reference, "FieldAttr_Opening", Nothing, New System.ComponentModel.CancelEventArgs())
        Assert.True(DirectCast([Get](reference, "FieldAttr_Properties"), ToolStripItem).Available)
        Assert.True(DirectCast([Get](reference, "FieldAttr_Undo"), ToolStripItem).Enabled)
        Assert.False(DirectCast([Get](reference, "FieldAttr_Refresh"), ToolStripItem).Available)

        Field(reference, 0).Text = "Zed"
        [Call](reference, "FieldAttr_Undo_Click", Nothing, EventArgs.Empty)
        Assert.Equal("Ann", DirectCast(Field(reference, 0).Text, String))

        Field(reference, 0).SelStart = 0
        Field(reference, 0).SelLength = 2
        [Call](reference, "FieldAttr_Copy_Click", Nothing, EventArgs.Empty)
        Assert.Equal("An", Clipboard.GetText())

        Dim label As String = Nothing
        WhileModal(Of frmAttributes)(Sub() [Call](reference, "FieldAttr_Properties_Click", Nothing, EventArgs.Empty), Sub(f) label = DirectCast([Get](f, "txtSLabel"), TextBox).Text)
        Assert.Equal("Name", label)
        Assert.Empty(unexpected)
        host.Close()
    End Sub

    ' A message box is answered Yes; the text of any other dialog is kept.
    Private Shared Function YesAndKeep(shown As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   If f.GetType().Name = "MessageBoxForm" Then
                       Click("Yes").Invoke(f)
                   Else
                       shown.Add(f.GetType().Name & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                   End If
               End Sub
    End Function

    <Fact>
    Public Sub ARecordInUseIsNotDeletedAndDeletingTheLastRecordAsksToAddOrExit()
        Dim db = Seed()
        Exec(db, "DROP TABLE IF EXISTS TVTORDER", "CREATE TABLE TVTORDER (CUSTNAME VarChar(50))", "INSERT INTO TVTORDER VALUES ('Ann')",
            "DELETE FROM RefParent WHERE Tab_LinkID = 903", "DELETE FROM RefColumn WHERE Tab_LinkID = 903", "DELETE FROM RefCombo WHERE Tab_LinkID = 903",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (903, 'TVTORDER', 'Orders')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, CName, Description, CType) VALUES (903, 90301, 'CUSTNAME', 'Customer', 'C')",
            "INSERT INTO RefCombo (Tab_LinkID, Col_ID, Combo_Tab_LinkID, Combo_Col_ID, Col2Bind) VALUES (903, 90301, 902, 90201, 'Y')")
        Dim host As Form = Nothing
        Dim reference = Open(db, host)
        Dim shown = New List(Of String)()

        [Select](reference, "Ann")
        WhileModal(Of Form)(Sub() [Call](reference, "cmdDelete_Click", Nothing, EventArgs.Empty), YesAndKeep(shown))
        Assert.Equal(New String() {"Ann=10", "Bob=3"}, Table(db))
        Assert.Single(shown)
        Assert.StartsWith("frmError: ", shown(0))
        Assert.Contains("UNABLE TO DELETE!", shown(0))
        Assert.Contains("Screen: Orders  Field: Customer", shown(0))

        shown.Clear()
        Exec(db, "DELETE FROM TVTCONTACT WHERE NAME = 'Ann'")
        reference.RefreshGrid()
        [Select](reference, "Bob")
        Dim exited As Boolean = False
        AddHandler reference.CommandExit, Sub() exited = True
        WhileModal(Of Form)(Sub() [Call](reference, "cmdDelete_Click", Nothing, EventArgs.Empty), YesAndKeep(shown))
        Assert.Empty(Table(db))
        Assert.Single(shown)
        Assert.StartsWith("frmDeleteQuestion", shown(0))
        Assert.True(exited)
        Assert.Empty(unexpected)
        host.Close()
    End Sub

    <Fact>
    Public Sub ARecordStillNamedInAnotherTableOfRefDeleteIsNotDeleted()
        Dim db = Seed()
        Exec(db, "DROP TABLE IF EXISTS TVTORDER", "CREATE TABLE TVTORDER (CUSTNAME VarChar(50))", "INSERT INTO TVTORDER VALUES ('Ann')",
            "INSERT INTO RefDelete (Tab_LinkID, Col_ID, XRef_TableName, XRef_CName) VALUES (902, 90201, 'TVTORDER', 'CUSTNAME')")
        Dim host As Form = Nothing
        Dim reference = Open(db, host)
        [Select](reference, "Ann")
        WhileModal(Of Form)(Sub() [Call](reference, "cmdDelete_Click", Nothing, EventArgs.Empty), Click("Yes"))
        Assert.Equal(New String() {"Ann=10", "Bob=3"}, Table(db))
        host.Close()
    End Sub

    Private Shared Sub Reject(table As Long, all As Boolean, column As String, ByRef sw As clsSW, ByRef valid As Boolean, activity As String)
        valid = False
    End Sub

    <Fact>
    Public Sub ASaveOfAFieldTheHostRejectsReportsFailureAndWritesNothing()
        Dim db = Seed()
        Dim host As Form = Nothing
        Dim reference = Open(db, host)
        [Select](reference, "Bob")
        Field(reference, 0).Text = "Bo"
        reference.strActivity = "EDIT"
        [Set](reference, "ctlCheck", Field(reference, 0)) : [Set](reference, "bolControlChanged", True) : [Set](reference, "bolCheckControl", True)
        AddHandler reference.ValidInput, AddressOf Reject
        Dim saved As Boolean = True
        WhileModal(Of Form)(Sub() saved = reference.SaveReference(), Click("OK"))
        Assert.False(saved)
        Assert.Equal(New String() {"Ann=10", "Bob=3"}, Table(db))
        host.Close()
    End Sub

    <Fact>
    Public Sub TheGridMenuSavesTheListWidthAndColumnSizes()
        Dim db = Seed()
        Dim host As Form = Nothing
        Dim reference = Open(db, host)
        reference.AllowMove = True
        [Call](reference, "PopupGridMenu_Opening", Nothing, New System.ComponentModel.CancelEventArgs())
        Assert.True(DirectCast([Get](reference, "PopupGridMenu_SaveGridCoord"), ToolStripItem).Available)

        Dim grid = DirectCast([Get](reference, "grdReference"), ListView)
        grid.Width = 312
        grid.Columns(1).Width = 90
        Dim shown = New List(Of String)()
        WhileModal(Of Form)(Sub() [Call](reference, "PopupGridMenu_SaveGridCoord_Click", Nothing, EventArgs.Empty), Sub(f) shown.Add(DirectCast([Get](f, "msgbox_text"), String)))
        Assert.Contains("Grid Coordinates Saved!", shown.Single())
        Assert.Equal(ValvoTo.Utility.Pixel2Twips(300), Convert.ToInt64(Rows(db, "SELECT LeftGridWidth FROM RefParent WHERE Tab_LinkID = 902")(0, 0)))
        Assert.Equal(ValvoTo.Utility.Pixel2Twips(90), Convert.ToInt64(Rows(db, "SELECT CSize FROM RefGrid WHERE Tab_LinkID = 902 AND Col_ID = 90201")(0, 0)))
        host.Close()
    End Sub

    ' Screen 902 with a child grid of notes (screen 904 over TVTNOTE): contact 1 has two notes.
    Private Shared Function SeedNotes(ByRef db As clsCommonDBLayer, ByRef reference As ctlReference, ByRef host As Form) As DataGridView
        db = Seed()
        Exec(db, "DROP TABLE IF EXISTS TVTNOTE", "CREATE TABLE TVTNOTE (ROWID Int AUTO_INCREMENT PRIMARY KEY, CONTACTID Int, NOTE VarChar(50))",
            "INSERT INTO TVTNOTE (CONTACTID, NOTE) VALUES (1, 'call back'), (1, 'sent offer'), (2, 'new')",
            "DELETE FROM RefParent WHERE Tab_LinkID = 904", "DELETE FROM RefColumn WHERE Tab_LinkID = 904", "DELETE FROM RefGrid WHERE Tab_LinkID = 904",
            "DELETE FROM RefDBSpecific WHERE Tab_LinkID = 904", "DELETE FROM RefGrids WHERE Tab_LinkID = 902", "DELETE FROM RefGridsLink WHERE Tab_LinkID = 902", "DELETE FROM RefGridsFields WHERE Tab_LinkID = 902",
            "INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference, Default2Search) VALUES (904, 'TVTNOTE', 'Notes', 'N')",
            "INSERT INTO RefDBSpecific (Tab_LinkID, DBType, SysRowIDType, SysRowID) VALUES (904, -1, 'N', 'ROWID')",
            "INSERT INTO RefColumn (Tab_LinkID, Col_ID, Column_Ref, SLabel, CName, Description, CType, CProp, Tab, TabIndex, Visible, Enabled, Reference, Link_Tab_LinkID, Container_Col_ID, Container_Tab) VALUES " &
            "(904, 90401, 1, 'Row', 'ROWID', 'Row', 'A', 'A', 0, 1, 'N', 'N', 'N', 0, 0, 0), (904, 90402, 2, 'Contact', 'CONTACTID', 'Contact', 'N', '', 0, 2, 'Y', 'Y', 'N', 0, 0, 0), (904, 90403, 3, 'Note', 'NOTE', 'Note', 'C', '', 0, 3, 'Y', 'Y', 'N', 0, 0, 0)",
            "INSERT INTO RefGrid (Tab_LinkID, Col_ID, Grid_Ref, SLabel, CSize, Display, Sort, Link_Tab_LinkID) VALUES (904, 90403, 1, 'Note', 1500, 'Y', 'A', 0)",
            "INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab) VALUES (902, 1, 904, 'NOTES', 1, 1500, 100, 1500, 4000, 0, 0)",
            "INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) VALUES (902, 1, 90203, 90402)",
            "INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Column_Ref, Child_Col_ID, SLabel, CSize) VALUES (902, 1, 1, 90403, 'Note', 1500)")
        reference = Open(db, host)
        Return DirectCast(DirectCast([Get](reference, "arrGridProp"), Object(,))(0, 13), DataGridView)
    End Function
    Private Shared Function Notes(grid As DataGridView) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Skip(1).Select(Function(c) c.Value))).ToArray()
    End Function

    <Fact>
    Public Sub TheChildGridShowsTheRecordsRowsAndItsMenuDeletesOne()
        Dim db As clsCommonDBLayer = Nothing, reference As ctlReference = Nothing, host As Form = Nothing
        Dim grid = SeedNotes(db, reference, host)
        Assert.Equal(New String() {"call back", "sent offer"}, Notes(grid))

        [Set](reference, "ctlCheck", grid)
        [Call](reference, "GridAttr_Opening", Nothing, New System.ComponentModel.CancelEventArgs())
        Assert.True(DirectCast([Get](reference, "GridAttr_Delete"), ToolStripItem).Available)
        grid.ClearSelection()
        grid.Rows(0).Selected = True
        WhileModal(Of Form)(Sub() [Call](reference, "GridAttr_Delete_Click", Nothing, EventArgs.Empty), Click("Yes"))
        Assert.Equal(New String() {"sent offer"}, Notes(grid))
        Assert.Equal(2, Rows(db, "SELECT NOTE FROM TVTNOTE").GetLength(0))
        Assert.Empty(unexpected)
        host.Close()
    End Sub

    ' In the child screen's dialog (frmRefModal over screen 904), the note is set and saved.
    Private Shared Function SaveNote(note As String, seen As List(Of String)) As Action(Of frmRefModal)
        Return Sub(f)
                   Dim child = DirectCast([Get](f, "ctlReference1"), ctlReference)
                   seen.Add(DirectCast(Field(child, 2).Text, String))
                   Field(child, 2).Text = note
                   [Call](child, "cmdSave_Click", Nothing, EventArgs.Empty)
               End Sub
    End Function

    <Fact>
    Public Sub TheGridMenuAddsARowThroughTheChildScreen()
        Dim db As clsCommonDBLayer = Nothing, reference As ctlReference = Nothing, host As Form = Nothing
        Dim grid = SeedNotes(db, reference, host)
        [Set](reference, "ctlCheck", grid)
        Dim seen = New List(Of String)()
        Assert.NotNull(WhileModal(Sub() [Call](reference, "GridAttr_Add_Click", Nothing, EventArgs.Empty), SaveNote("call again", seen)))
        Assert.Equal(New String() {""}, seen)
        Assert.Equal(New String() {"call back", "sent offer", "call again"}, Notes(grid))
        Assert.Equal(1, Convert.ToInt32(Rows(db, "SELECT CONTACTID FROM TVTNOTE WHERE NOTE = 'call again'")(0, 0)))
        Assert.Empty(unexpected)
        host.Close()
    End Sub

    <Fact>
    Public Sub TheGridMenuOpensTheSelectedRow()
        Dim db As clsCommonDBLayer = Nothing, reference As ctlReference = Nothing, host As Form = Nothing
        Dim grid = SeedNotes(db, reference, host)
        [Set](reference, "ctlCheck", grid)
        grid.CurrentCell = grid.Rows(1).Cells(1)
        Dim seen = New List(Of String)()
        WhileModal(Sub() [Call](reference, "GridAttr_Open_Click", Nothing, EventArgs.Empty), SaveNote("offer signed", seen))
        Assert.Equal(New String() {"sent offer"}, seen)
        Assert.Equal(New String() {"call back", "offer signed"}, Notes(grid))
        Assert.Empty(unexpected)
        host.Close()
    End Sub

    Private Shared Sub Refuse(table As Long, ByRef sw As clsSW, ByRef go As Boolean)
        go = False
    End Sub

    ' The host refuses the edit in its BeforeEdit; a row opened in the child screen stays unedited.
    <Fact>
    Public Sub TheHostsBeforeEditRefusalHoldsInTheChildScreen()
        Dim db As clsCommonDBLayer = Nothing, reference As ctlReference = Nothing, host As Form = Nothing
        Dim grid = SeedNotes(db, reference, host)
        AddHandler reference.BeforeEdit, AddressOf Refuse
        [Set](reference, "ctlCheck", grid)
        grid.CurrentCell = grid.Rows(0).Cells(1)
        Dim seen = New List(Of String)()
        WhileModal(Of frmRefModal)(Sub() [Call](reference, "GridAttr_Open_Click", Nothing, EventArgs.Empty),
            Sub(f)
                Dim child = DirectCast([Get](f, "ctlReference1"), ctlReference)
                seen.Add([Call](child, "RefreshControls") & " " & child.strActivity)
                If child.strActivity = "EDIT" Then [Call](child, "CancelReference", False) ' else closing asks to save
            End Sub)
        Assert.Equal(New String() {"False NOACT"}, seen)
        host.Close()
    End Sub

    ' The caller's read-only mode holds when the table's ViewOnly is not Y; a child grid's settings are read.
    <Fact>
    Public Sub TheCallersViewOnlyHoldsThroughInitReference()
        Dim db = Seed()
        Exec(db, "DELETE FROM RefGrids WHERE Tab_LinkID = 902", "INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Child_Tab_LinkID, Grid_Name, GridTab, GridTop, GridLeft, GridHeight, GridWidth, Container_Col_ID, Container_Tab, GridEdit) VALUES (902, 1, 902, 'SELF', 1, 1500, 100, 1500, 4000, 0, 0, 'Y')")
        Dim reference = New clsReference With {.objSWCommonDB = db, .objRefCommonDB = db, .objQBCommonDB = db, .objParent = New ctlReference, .intDBType = 2, .TableNumber = 902, .SysRowID = 1, .ViewOnly = True}
        Assert.True(reference.InitReference())
        Assert.True(reference.ViewOnly)
    End Sub

    ' The host refuses to unload; OK2Exit then reports that the screen may not close.
    <Fact>
    Public Sub TheHostsUnloadRefusalKeepsTheScreenOpen()
        Dim db = Seed()
        Dim host As Form = Nothing
        Dim reference = Open(db, host)
        AddHandler reference.UnLoad, AddressOf Refuse
        Assert.False(reference.OK2Exit())
        host.Close()
    End Sub

    <Fact>
    Public Sub TheGridMenuReplicatesTheSelectedRow()
        Dim db As clsCommonDBLayer = Nothing, reference As ctlReference = Nothing, host As Form = Nothing
        Dim grid = SeedNotes(db, reference, host)
        [Set](reference, "ctlCheck", grid)
        grid.CurrentCell = grid.Rows(0).Cells(1)
        Dim seen = New List(Of String)()
        WhileModal(Sub() [Call](reference, "GridAttr_Replicate_Click", Nothing, EventArgs.Empty), SaveNote("call back twice", seen))
        Assert.Equal(New String() {"call back"}, seen)
        Assert.Equal(New String() {"call back", "sent offer", "call back twice"}, Notes(grid))
        Assert.Empty(unexpected)
        host.Close()
    End Sub

    <Fact>
    Public Sub TheGridMenuShowsTheGridsProperties()
        Dim db As clsCommonDBLayer = Nothing, reference As ctlReference = Nothing, host As Form = Nothing
        Dim grid = SeedNotes(db, reference, host)
        [Set](reference, "ctlCheck", grid)
        Dim name As String = Nothing
        WhileModal(Of frmAttributes)(Sub() [Call](reference, "GridAttr_Properties_Click", Nothing, EventArgs.Empty), Sub(f) name = f.FieldName)
        Assert.StartsWith("Grid (", name)
        Assert.Empty(unexpected)
        host.Close()
    End Sub

    Private Shared Function Descendants(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) (New Control() {x}).Concat(Descendants(x)))
    End Function

    ' Import: a tab-separated file (each field followed by a tab) whose first column goes to Name
    ' and second to Amount. The file is picked in the file dialog; the messages are kept.
    <Fact>
    Public Sub ImportsRecordsFromATextFile()
        Dim db = Seed()
        Exec(db, "UPDATE RefColumn SET ShowInImport = 'Y' WHERE Tab_LinkID = 902 AND Col_ID IN (90201, 90202)")
        Dim file = Path.Combine(Path.GetTempPath(), "tvtimport.tsv")
        System.IO.File.WriteAllText(file, "Dee" & vbTab & "5" & vbTab & vbLf & "Eve" & vbTab & "6" & vbTab & vbLf)
        Dim host As Form = Nothing
        Dim reference = Open(db, host)
        Dim shown = New List(Of String)()
        Dim started As Boolean = False
        Dim waited As Integer = 0
        Dim timer = New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub(s, e)
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(open) open.Modal AndAlso open.Visible).ToArray()
                    If TypeOf f Is frmImportData Then
                        Dim import = DirectCast(f, frmImportData)
                        ' A form that stays open 10 s after its Exit is closed here and the test fails.
                        If started Then
                            waited += 1
                            If waited > 200 Then shown.Add("still open") : import.DialogResult = DialogResult.Cancel
                            Continue For
                        End If
                        started = True
                        import.BeginInvoke(New Action(
                            Sub()
                                [Call](import, "cmdSelectSource_Click", Nothing, EventArgs.Empty)
                                [Call](import, "cmdSelectFields_Click", Nothing, EventArgs.Empty)
                                [Call](import, "cmdImport_Click", Nothing, EventArgs.Empty)
                                [Call](import, "cmdExit_Click", Nothing, EventArgs.Empty)
                            End Sub))
                    ElseIf TypeOf f Is frmImportDataFields Then
                        Dim fields = DirectCast(f, frmImportDataFields)
                        Dim map = DirectCast([Get](fields, "MSFlexGrid1"), DataGridView)
                        map.Rows(0).Cells(3).Value = "Name"
                        map.Rows(1).Cells(3).Value = "Amount"
                        [Call](fields, "cmdOK_Click", Nothing, EventArgs.Empty)
                    ElseIf f.GetType().Name = "DialogForm" Then
                        Dim all = Descendants(f).ToArray()
                        all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                        all.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                    Else
                        shown.Add(If(f.GetType().Name = "MessageBoxForm", DirectCast([Get](f, "msgbox_text"), String), f.GetType().Name))
                        f.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            [Call](reference, "cmdImport_Click", Nothing, EventArgs.Empty)
        Finally
            timer.Stop()
        End Try
        Assert.Equal(New String() {"Ann=10", "Bob=3", "Dee=5", "Eve=6"}, Table(db))
        Assert.Contains("Dee|5", List(reference))
        Assert.Contains(shown, Function(m) m.Contains("You have Imported 2 Records!"))
        Assert.DoesNotContain("still open", shown)
        host.Close()
    End Sub

    ' The database refuses the update (names are unique there): the save reports it.
    <Fact>
    Public Sub ASaveTheDatabaseRefusesReportsFailure()
        Dim db = Seed()
        Exec(db, "ALTER TABLE TVTCONTACT ADD UNIQUE (NAME)")
        db.Silent = True
        Dim host As Form = Nothing
        Dim reference = Open(db, host)
        [Select](reference, "Bob")
        Field(reference, 0).Text = "Ann"
        reference.strActivity = "EDIT"
        Assert.False(reference.SaveReference())
        Assert.Equal(New String() {"Ann=10", "Bob=3"}, Table(db))
        host.Close()
    End Sub

    ' A quoted field followed by an unquoted one ends at its closing quote.
    <Fact>
    Public Sub ImportSplitsAQuotedFieldFromAnUnquotedOne()
        Dim fields = New frmImportDataFields With {.M_strFieldSeparator = ",", .M_strFieldDelimiter = """"}
        Assert.Equal(New Object() {"Dee", "5", "Eve"}, DirectCast(fields.ParseToArray("""Dee"",5,""Eve"","), Object()))
    End Sub

    ' A line of blanks ends the file for both passes of the import.
    <Fact>
    Public Sub ImportStopsAtALineOfBlanks()
        Dim file = Path.Combine(Path.GetTempPath(), "tvtblank.csv")
        System.IO.File.WriteAllText(file, "Dee,5," & vbLf & " " & vbLf & "Eve,6," & vbLf)
        Dim fields = New frmImportDataFields With {.myParent = New frmImportData, .m_strTableName = file, .M_strFieldSeparator = ",", .M_strFieldDelimiter = ""}
        Dim data = DirectCast(fields.OpenASCII(), Object(,))
        Assert.Equal(1, data.GetLength(0))
        Assert.Equal("Dee", data(0, 0))
    End Sub

    ' No to the confirmation of a raised row count keeps the retrieve dialog open for another count.
    <Fact>
    Public Sub NoToARaisedRowCountKeepsTheRetrieveDialogOpen()
        Dim dlg = New frmRetrieve With {.MaxRows = 10}
        Dim count = New String() {"20", "10"}, clicks = 0
        Dim timer = New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub(s, e)
                Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                If box IsNot Nothing Then
                    Click("No").Invoke(box)
                ElseIf clicks < 2 AndAlso dlg.Visible Then
                    DirectCast([Get](dlg, "lngMaxRows"), TextBox).Text = count(clicks) : clicks += 1
                    dlg.BeginInvoke(New Action(AddressOf DirectCast([Get](dlg, "cmdOK"), Button).PerformClick))
                End If
            End Sub
        timer.Start()
        dlg.ShowDialog()
        timer.Stop()
        Dim rows = dlg.MaxRows : dlg.Dispose()
        Assert.Equal(2, clicks)
        Assert.Equal(10, rows)
    End Sub
End Class
