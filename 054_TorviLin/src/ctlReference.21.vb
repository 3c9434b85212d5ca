' Builds the grids defined in the reference metadata for the current TableNumber. Each grid
' becomes a DataGridView with Add, Copy, Open, Delete and Print buttons on the tab page its
' metadata names. Per-grid display settings are appended to arrGridProp. Query pieces (join text,
' where clause, sort order, column list and column descriptors) go into arrMasterGrids, one row
' per metadata row. The caller's running maximum height and width are raised so they cover every
' grid. Once all grids are built, SetUDFContainersGrid receives the metadata rows, arrGridProp and
' the height. arrMasterGrids is rebuilt on each call, while arrGridProp keeps rows added by
' earlier calls.
Imports System.IO

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Region " Private Methods "

    ''' <summary>
    ''' lngMaxHeight and lngMaxWidth are passed by reference and are only ever raised, never
    ''' lowered, so the caller ends up with a bounding size that covers both its own controls and
    ''' these grids. If any required query fails, the method returns at once. In that case
    ''' arrMasterGrids may be only partly filled and SetUDFContainersGrid is not called.
    ''' </summary>
    Private Sub SetupUDFGrids(ByRef lngMaxHeight As Long, ByRef lngMaxWidth As Long)

        ' The rs variables receive two-dimensional results from OpenSQL, indexed as (row, column),
        ' and are checked with IsNothing before use. Several of them are reused for every grid in
        ' the loop.
        Dim rsUDFGrid As Object = Nothing
        Dim rsUDFComboCategory As Object = Nothing
        Dim rsUDFComboLink As Object = Nothing
        Dim rsUDFComboLinkCriteria As Object = Nothing
        Dim rsAddLinks As Object = Nothing
        Dim rsAddLinkColumn As Object = Nothing
        Dim rsParentCol As Object = Nothing
        Dim strSQL As String
        Dim intUDFCounter1 As Integer
        Dim intUDFCounter2 As Integer
        Dim intUDFCounter3 As Integer
        Dim intUDFCounter4 As Integer
        Dim intUDFCounter5 As Integer
        Dim intUDFColCounter As Integer
        Dim intCategoryCount As Integer
        Dim strSLabel As String
        Dim objColHeader As DataGridViewColumn
        Dim intSize As Integer
        Dim objAllActiveTab As System.Windows.Forms.TabPage
        Dim sqlDefWhereClause As String = ""
        Dim sqlGridDBSpecificWhereClause As String = ""
        Dim intCount1 As Integer
        Dim intCount2 As Integer
        Dim intCount3 As Integer
        Dim intCount4 As Integer
        Dim strAlias As String
        Dim intCount6 As Integer
        Dim ObjALignment As System.Windows.Forms.DataGridViewContentAlignment
        Dim objArs As CommonDBLayer.Arrayset = Nothing
        Dim arrUDFGrid As Object = Nothing
        Dim OrigChildTbl As String = ""

        ' Cleared first so that arrMasterGrids stays Nothing if the grid query fails or returns no
        ' rows.
        arrMasterGrids = Nothing

        ' Result columns by index: 0 Grid_ID, 1 Grid_Name, 2 Child_Tab_LinkID, 3 GridTop, 4
        ' GridLeft, 5 GridHeight, 6 GridWidth, 7 GridTab, 8 GridViewOnly, 9 child Tablename, 10
        ' child Tab_LinkID, 11 DefWhereClause, 12 Container_Col_ID, 13 Container_Tab, 14 container
        ' CType, 15 to 18 the hide flags, 19 UDFGrid, 20 ResizeField, 21 DistanceFromBottom, 22
        ' UDFTABS, 23 UDFTABSPERROW, 24 GridEdit. The LEFT JOIN keeps grids that have no container
        ' column.
        strSQL = "SELECT RefGrids.Grid_ID, RefGrids.Grid_Name, RefGrids.Child_Tab_LinkID," & _
                 " RefGrids.GridTop, RefGrids.GridLeft, RefGrids.GridHeight, RefGrids.GridWidth," & _
                 " RefGrids.GridTab, RefGrids.GridViewOnly, RefParent.Tablename, RefParent.Tab_LinkID," & _
                 " RefGrids.DefWhereClause, RefGrids.Container_Col_ID, RefGrids.Container_Tab," & _
                 " RefColumn.CType, RefGrids.GridHideAdd, RefGrids.GridHideReplicate, RefGrids.GridHideDelete," & _
                 " RefGrids.GridHidePrint, RefGrids.UDFGrid, RefGrids.ResizeField, RefGrids.DistanceFromBottom," & _
                 " RefColumn.UDFTABS, RefColumn.UDFTABSPERROW, RefGrids.GridEdit" & _
                 " FROM (RefGrids INNER JOIN RefParent ON RefGrids.CHILD_TAB_LINKID = RefParent.TAB_LINKID)" & _
                 " LEFT JOIN REFCOLUMN ON (RefGrids.CONTAINER_COL_ID = REFCOLUMN.COL_ID) AND (RefGrids.TAB_LINKID = REFCOLUMN.TAB_LINKID)" & _
                 " WHERE RefGrids.Tab_LinkID = " & TableNumber & " "
        ' When moving is not allowed, only grids with no flag, or with a flag equal to
        ' CustomHiddenFlags, are loaded. Single quotes in the flag are doubled so the text stays
        ' inside its SQL literal.
        If AllowMove = False Then
            strSQL = strSQL & "AND (RefGrids.Flags Is Null OR RefGrids.Flags = '' OR RefGrids.Flags = '" & Replace(CustomHiddenFlags, "'", "''") & "')"
        End If
        ' The closing parenthesis of the flag clause lets ORDER BY follow with no space. Sorting
        ' by GridTab groups the grids by tab, and each row's position becomes the index that links
        ' arrMasterGrids, the grid Tag and the button Tags.
        strSQL = strSQL & "ORDER BY RefGrids.GridTab"

        If objRefCommonDB.OpenSQL(strSQL, rsUDFGrid, Nothing, False) = False Then
            Exit Sub
        End If

        ' UBound on dimension 1 gives the last row index. With three grid rows, intCategoryCount
        ' is 2 and arrMasterGrids gets rows 0 to 2, each with slots 0 to 15.
        If IsNothing(rsUDFGrid) = False Then
            intCategoryCount = UBound(rsUDFGrid, 1)

            ReDim arrMasterGrids(intCategoryCount, 15)

            For intUDFCounter1 = 0 To intCategoryCount

                ' A row is appended to arrGridProp rather than written at intUDFCounter1.
                ' intUDFCounter2 is its own index, which is larger than intUDFCounter1 whenever
                ' arrGridProp already held rows from before.
                arrGridProp = Utility.AddRow(arrGridProp, 22)
                intUDFCounter2 = UBound(arrGridProp, 1)

                ' Slot 0 is the view-only flag. Any value other than exactly "Y" after CC is
                ' stored as "N", and the same normalisation is used for the other flag slots.
                arrGridProp(intUDFCounter2, 0) = IIf(CC(rsUDFGrid(intUDFCounter1, 8)) = "Y", "Y", "N")
                ' Slot 1 is the zero-based tab index, because GridTab is stored one-based. For
                ' example, GridTab 2 means TabPages(1).
                arrGridProp(intUDFCounter2, 1) = rsUDFGrid(intUDFCounter1, 7) - 1
                ' Slot 2 keeps GridTop exactly as read, while slot 3 holds GridLeft after
                ' Twips2Pixel.
                arrGridProp(intUDFCounter2, 2) = rsUDFGrid(intUDFCounter1, 3)

                arrGridProp(intUDFCounter2, 3) = Twips2Pixel(rsUDFGrid(intUDFCounter1, 4))
                ' Slot 4 is the grid name in upper case.
                arrGridProp(intUDFCounter2, 4) = UCase(rsUDFGrid(intUDFCounter1, 1))

                ' Slots 5 to 10 hold the hide-add, hide-replicate, hide-delete, hide-print,
                ' UDFGrid and ResizeField flags, in that order. The button visibility rules below
                ' read slots 5 to 8.
                arrGridProp(intUDFCounter2, 5) = IIf(CC(rsUDFGrid(intUDFCounter1, 15)) = "Y", "Y", "N")
                arrGridProp(intUDFCounter2, 6) = IIf(CC(rsUDFGrid(intUDFCounter1, 16)) = "Y", "Y", "N")
                arrGridProp(intUDFCounter2, 7) = IIf(CC(rsUDFGrid(intUDFCounter1, 17)) = "Y", "Y", "N")
                arrGridProp(intUDFCounter2, 8) = IIf(CC(rsUDFGrid(intUDFCounter1, 18)) = "Y", "Y", "N")
                arrGridProp(intUDFCounter2, 9) = IIf(CC(rsUDFGrid(intUDFCounter1, 19)) = "Y", "Y", "N")
                arrGridProp(intUDFCounter2, 10) = IIf(CC(rsUDFGrid(intUDFCounter1, 20)) = "Y", "Y", "N")
                ' Slot 11 is DistanceFromBottom in pixels, and slot 12 is always "Y".
                arrGridProp(intUDFCounter2, 11) = Twips2Pixel(rsUDFGrid(intUDFCounter1, 21))
                arrGridProp(intUDFCounter2, 12) = "Y"

                ' Slots 19 to 22 hold the container column type, the two tab values passed through
                ' NC, and the flag read from the column at pGRIDTABADJUST.
                arrGridProp(intUDFCounter2, 19) = CC(rsUDFGrid(intUDFCounter1, 14))
                arrGridProp(intUDFCounter2, 20) = NC(rsUDFGrid(intUDFCounter1, 22))
                arrGridProp(intUDFCounter2, 21) = NC(rsUDFGrid(intUDFCounter1, 23))
                arrGridProp(intUDFCounter2, 22) = IIf(CC(rsUDFGrid(intUDFCounter1, pGRIDTABADJUST)) = "Y", "Y", "N")

                'Need to create datagridview here
                Dim strParentTable As String = ""
                ' The grid's own DefWhereClause opens the where clause with a trailing " AND ".
                ' This lets parent and join conditions be appended without checking whether a
                ' clause exists yet. The trailing text is trimmed after the column loop.
                Dim strWhereClause As String = ""
                If Len(CC(rsUDFGrid(intUDFCounter1, 11))) > 0 Then
                    strWhereClause = CC(rsUDFGrid(intUDFCounter1, 11)) & " AND "
                End If

                ' strParentCriteria collects the ORDER BY list for this grid, and
                ' arrUDFComboLinkField collects the link column pairs.
                Dim strParentCriteria As String = ""
                Dim arrUDFComboLinkField As Object = Nothing

                ' Both strings start as the child table name. strChildTable stays that way, while
                ' strComboCriteria grows into a nested INNER JOIN expression used as the FROM
                ' part.
                Dim strChildTable As String = rsUDFGrid(intUDFCounter1, 9)
                Dim strComboCriteria As String = rsUDFGrid(intUDFCounter1, 9)

                ' The two clause variables passed here are declared outside the loop and are
                ' stored into arrMasterGrids slots 7 and 8 for this grid. Whatever they hold after
                ' this call is what that grid receives.
                Call GetDBSpecific(objRefCommonDB, intDBType, rsUDFGrid(intUDFCounter1, 2), sqlDefWhereClause, sqlGridDBSpecificWhereClause)

                ' A new grid is created for each metadata row, and every one of them shares the
                ' same Grid_ handlers. A handler therefore gets the grid as its sender, and the
                ' grid's Tag is set below to its metadata row index.
                Dim dgvItem As New System.Windows.Forms.DataGridView
                AddHandler dgvItem.ColumnHeaderMouseClick, AddressOf Grid_ColumnClick
                AddHandler dgvItem.DoubleClick, AddressOf Grid_DoubleClick
                AddHandler dgvItem.GotFocus, AddressOf Grid_GotFocus
                AddHandler dgvItem.KeyDown, AddressOf Grid_KeyDown
                AddHandler dgvItem.MouseDown, AddressOf Grid_MouseDown
                AddHandler dgvItem.MouseUp, AddressOf Grid_MouseUp
                AddHandler dgvItem.MouseMove, AddressOf Grid_MouseMove
                AddHandler dgvItem.CellBeginEdit, AddressOf Grid_BeginEdit
                AddHandler dgvItem.CellEndEdit, AddressOf Grid_EndEdit
                AddHandler dgvItem.CellEnter, AddressOf Grid_CellEnter
                AddHandler dgvItem.CellLeave, AddressOf Grid_CellLeave
                AddHandler dgvItem.Enter, AddressOf Grid_Enter
                AddHandler dgvItem.Leave, AddressOf Grid_Leave
                ' Slot 13 of arrGridProp keeps the grid control itself, so later code can reach it
                ' from the property row.
                dgvItem.ContextMenuStrip = GridAttr
                arrGridProp(intUDFCounter2, 13) = dgvItem
                dgvItem.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                dgvItem.SelectionMode = DataGridViewSelectionMode.CellSelect
                dgvItem.EditMode = DataGridViewEditMode.EditOnKeystroke
                dgvItem.MultiSelect = False
                ' Users cannot add or delete rows directly in the grid. Those actions come from
                ' the Add and Delete buttons built below, which are wired to GridNew_Click and
                ' GridDelete_Click.
                dgvItem.AllowUserToAddRows = False
                dgvItem.AllowUserToDeleteRows = False
                dgvItem.AllowUserToResizeColumns = True
                dgvItem.AllowUserToResizeRows = False
                dgvItem.AllowUserToOrderColumns = False
                dgvItem.RowHeadersVisible = False
                dgvItem.RowHeadersWidth = 25
                dgvItem.BorderStyle = BorderStyle.Fixed3D
                dgvItem.CellBorderStyle = DataGridViewCellBorderStyle.Single
                dgvItem.GridColor = System.Drawing.SystemColors.ButtonFace

                With dgvItem
                    ' The name uses the arrGridProp row index, so names stay distinct even when
                    ' arrGridProp already holds grids from earlier calls.
                    .Name = "flexGrid" & CStr(intUDFCounter2)
                    .Font = Utility.CreateFont("Microsoft Sans Serif", 8.25, False, False, False)

                    ' The grid is placed on the tab page at GridTab minus 1. A GridTab of 0, or
                    ' one past the number of tab pages, makes this TabPages lookup throw.
                    objAllActiveTab = tabReference.TabPages(rsUDFGrid(intUDFCounter1, 7) - 1)
                    objAllActiveTab.Controls.Add(dgvItem)
                    .Visible = True
                    ' The columns are cleared before the hidden Sys Row ID column is added, so
                    ' that column is always at index 0. Metadata column i is therefore grid column
                    ' i + 1.
                    .Rows.Clear()
                    .Columns.Clear()

                    'Add sys_row_id column
                    objColHeader = New DataGridViewColumn
                    objColHeader.HeaderText = "Sys Row ID"
                    objColHeader.Width = 0
                    objColHeader.Visible = False
                    objColHeader.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell
                    objColHeader.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    dgvItem.Columns.Add(objColHeader)

                    ' Unlike slot 2, the grid's Top uses the converted value.
                    .Top = Twips2Pixel(rsUDFGrid(intUDFCounter1, 3))
                    .Left = Twips2Pixel(rsUDFGrid(intUDFCounter1, 4))

                    ' The five buttons (Add, Copy, Open, Delete, Print) share the same size, font
                    ' and image layout and are added to the grid's tab page. Their Tag holds
                    ' intUDFCounter1, the arrMasterGrids row, not the arrGridProp row.
                    Dim btnNew As New Button
                    btnNew.UseVisualStyleBackColor = True
                    tabReference.TabPages(rsUDFGrid(intUDFCounter1, 7) - 1).Controls.Add(btnNew)
                    ' Add is shown only when the grid is not view-only and hide-add (slot 5) is
                    ' not "Y".
                    btnNew.Visible = CC(arrGridProp(intUDFCounter2, 0)) <> "Y" And arrGridProp(intUDFCounter2, 5) <> "Y"
                    btnNew.AutoSize = False
                    btnNew.Height = Twips2Pixel(345)
                    btnNew.Width = Twips2Pixel(855)
                    btnNew.Text = "Add"
                    btnNew.Font = CreateFont("Microsoft Sans Serif", 8.25, False, False, False)
                    ' The button image comes from an embedded manifest resource. If the resource
                    ' name is not found, the stream is Nothing and constructing the Bitmap throws.
                    ' Silver pixels are then made transparent.
                    Dim imageStream As Stream = [GetType]().Assembly.GetManifestResourceStream("TorviLin.NEW.BMP")
                    Dim NewImage = New Bitmap(imageStream)
                    NewImage.MakeTransparent(System.Drawing.Color.Silver)
                    btnNew.Image = NewImage
                    btnNew.ImageAlign = ContentAlignment.MiddleLeft
                    btnNew.TextAlign = ContentAlignment.MiddleRight
                    btnNew.Tag = intUDFCounter1
                    AddHandler btnNew.Click, AddressOf GridNew_Click
                    arrGridProp(intUDFCounter2, 14) = btnNew

                    Dim btnCopy As New Button
                    btnCopy.UseVisualStyleBackColor = True

                    tabReference.TabPages(rsUDFGrid(intUDFCounter1, 7) - 1).Controls.Add(btnCopy)
                    ' Copy is hidden when the grid is view-only, when hide-replicate is set, or
                    ' when hide-add is set. This means copying is never offered where adding is
                    ' not.
                    btnCopy.Visible = CC(arrGridProp(intUDFCounter2, 0)) <> "Y" And arrGridProp(intUDFCounter2, 6) <> "Y" And arrGridProp(intUDFCounter2, 5) <> "Y"
                    btnCopy.AutoSize = False
                    btnCopy.Height = Twips2Pixel(345)
                    btnCopy.Width = Twips2Pixel(855)
                    btnCopy.Text = "Copy"
                    btnCopy.Font = CreateFont("Microsoft Sans Serif", 8.25, False, False, False)
                    imageStream = [GetType]().Assembly.GetManifestResourceStream("TorviLin.Replicate.bmp")
                    Dim CopyImage = New Bitmap(imageStream)
                    CopyImage.MakeTransparent(System.Drawing.Color.Silver)
                    btnCopy.Image = CopyImage
                    btnCopy.ImageAlign = ContentAlignment.MiddleLeft
                    btnCopy.TextAlign = ContentAlignment.MiddleRight
                    btnCopy.Tag = intUDFCounter1
                    AddHandler btnCopy.Click, AddressOf GridReplicate_Click
                    arrGridProp(intUDFCounter2, 15) = btnCopy

                    Dim btnOpen As New Button
                    btnOpen.UseVisualStyleBackColor = True
                    tabReference.TabPages(rsUDFGrid(intUDFCounter1, 7) - 1).Controls.Add(btnOpen)
                    ' Open depends only on the view-only flag.
                    btnOpen.Visible = CC(arrGridProp(intUDFCounter2, 0)) <> "Y"
                    btnOpen.AutoSize = False
                    btnOpen.Height = Twips2Pixel(345)
                    btnOpen.Width = Twips2Pixel(855)
                    btnOpen.Text = "Open"
                    btnOpen.Font = CreateFont("Microsoft Sans Serif", 8.25, False, False, False)
                    imageStream = [GetType]().Assembly.GetManifestResourceStream("TorviLin.Open.bmp")
                    Dim OpenImage = New Bitmap(imageStream)
                    OpenImage.MakeTransparent(System.Drawing.Color.Silver)
                    btnOpen.Image = OpenImage
                    btnOpen.ImageAlign = ContentAlignment.MiddleLeft
                    btnOpen.TextAlign = ContentAlignment.MiddleRight
                    btnOpen.Tag = intUDFCounter1
                    AddHandler btnOpen.Click, AddressOf GridOpen_Click
                    arrGridProp(intUDFCounter2, 16) = btnOpen

                    Dim btnDelete As New Button
                    btnDelete.UseVisualStyleBackColor = True
                    tabReference.TabPages(rsUDFGrid(intUDFCounter1, 7) - 1).Controls.Add(btnDelete)
                    ' Delete is hidden by view-only or by hide-delete (slot 7).
                    btnDelete.Visible = CC(arrGridProp(intUDFCounter2, 0)) <> "Y" And arrGridProp(intUDFCounter2, 7) <> "Y"
                    btnDelete.AutoSize = False
                    btnDelete.Height = Twips2Pixel(345)
                    btnDelete.Width = Twips2Pixel(855)
                    btnDelete.Text = "Delete"
                    btnDelete.Font = CreateFont("Microsoft Sans Serif", 8.25, False, False, False)
                    imageStream = [GetType]().Assembly.GetManifestResourceStream("TorviLin.DELETE.BMP")
                    Dim DeleteImage = New Bitmap(imageStream)
                    DeleteImage.MakeTransparent(System.Drawing.Color.Silver)
                    btnDelete.Image = DeleteImage
                    btnDelete.ImageAlign = ContentAlignment.MiddleLeft
                    btnDelete.TextAlign = ContentAlignment.MiddleRight
                    btnDelete.Tag = intUDFCounter1
                    AddHandler btnDelete.Click, AddressOf GridDelete_Click
                    arrGridProp(intUDFCounter2, 17) = btnDelete

                    Dim btnPrint As New Button
                    btnPrint.UseVisualStyleBackColor = True
                    tabReference.TabPages(rsUDFGrid(intUDFCounter1, 7) - 1).Controls.Add(btnPrint)
                    ' Print is hidden by view-only or by hide-print (slot 8).
                    btnPrint.Visible = CC(arrGridProp(intUDFCounter2, 0)) <> "Y" And arrGridProp(intUDFCounter2, 8) <> "Y"
                    btnPrint.AutoSize = False
                    btnPrint.Height = Twips2Pixel(345)
                    btnPrint.Width = Twips2Pixel(855)
                    btnPrint.Text = "Print"
                    btnPrint.Font = CreateFont("Microsoft Sans Serif", 8.25, False, False, False)
                    imageStream = [GetType]().Assembly.GetManifestResourceStream("TorviLin.PRINT.BMP")
                    Dim PrintImage = New Bitmap(imageStream)
                    PrintImage.MakeTransparent(System.Drawing.Color.Silver)
                    btnPrint.Image = PrintImage
                    btnPrint.ImageAlign = ContentAlignment.MiddleLeft
                    btnPrint.TextAlign = ContentAlignment.MiddleRight
                    btnPrint.Tag = intUDFCounter1
                    AddHandler btnPrint.Click, AddressOf GridPrint_Click
                    arrGridProp(intUDFCounter2, 18) = btnPrint

                    ' An editable grid leaves room for the button row below it. For example, with
                    ' a converted height of 200 and a button height of 23, the grid is 200 - 23 -
                    ' 3 = 174 pixels tall. A zero height or width falls back to 1500 twips.
                    If CC(arrGridProp(intUDFCounter2, 0)) <> "Y" Then
                        .Height = IIf(NC(rsUDFGrid(intUDFCounter1, 5)) = 0, Twips2Pixel(1500), Twips2Pixel(rsUDFGrid(intUDFCounter1, 5))) - btnNew.Height - 3
                        .Width = IIf(NC(rsUDFGrid(intUDFCounter1, 6)) = 0, Twips2Pixel(1500), Twips2Pixel(rsUDFGrid(intUDFCounter1, 6)))
                        ' The test uses a 150-twip margin, but the new maximum uses a 300-twip
                        ' margin. Once a grid raises the maximum, later grids of the same extent
                        ' do not raise it again.
                        If .Top + .Height + btnNew.Height + Twips2Pixel(150) > lngMaxHeight Then
                            lngMaxHeight = .Top + .Height + btnNew.Height + Twips2Pixel(300)
                        End If
                    Else
                        ' A view-only grid has no buttons. A zero height or width makes it fill
                        ' the tab page, and the maximum height is based only on the grid's own
                        ' bottom edge.
                        .Height = IIf(NC(rsUDFGrid(intUDFCounter1, 5)) = 0, objAllActiveTab.Height, Twips2Pixel(rsUDFGrid(intUDFCounter1, 5)))
                        .Width = IIf(NC(rsUDFGrid(intUDFCounter1, 6)) = 0, objAllActiveTab.Width, Twips2Pixel(rsUDFGrid(intUDFCounter1, 6)))
                        If .Top + .Height > lngMaxHeight Then
                            lngMaxHeight = .Top + .Height
                        End If
                    End If

                    ' The grid's Tag is the metadata row index, matching its buttons and its row
                    ' in arrMasterGrids.
                    .Tag = intUDFCounter1
                    If .Left + .Width > lngMaxWidth Then
                        lngMaxWidth = .Left + .Width
                    End If

                    ' This compares the raw UDFGrid value with "Y", not the CC form. On this path,
                    ' columns come only from RefGridsFields, with labels and sizes, and every
                    ' column is plain, read-only text.
                    If rsUDFGrid(intUDFCounter1, 19) = "Y" Then

                        strSQL = "SELECT CSize, SLabel, Column_ref FROM RefGridsFields WHERE " & _
                                 "RefGridsFields.Tab_LinkID = " & TableNumber & " AND " & _
                                 "RefGridsFields.Grid_ID = " & rsUDFGrid(intUDFCounter1, 0) & " " & _
                                 "ORDER BY RefGridsFields.Column_ref"
                        If objRefCommonDB.OpenArraySet(strSQL, objArs) = False Then
                            Exit Sub
                        End If

                        ' Rows are written at objArs.AbsolutePosition, so the size taken from
                        ' ArrayCount must cover the highest position the loop reaches.
                        ReDim arrUDFGrid(objArs.ArrayCount, 9)

                        With objArs
                            If .IsEmptySet = False Then

                                .MoveFirst()

                                Do Until .EOF

                                    ' The descriptor slots are: 0 type, 1 time flag, 2 child
                                    ' column id, 3 Column_Ref, 4 numeric format, 5 custom format,
                                    ' 6 "A", 7 label or qualified column, 8 editable, 9 combo
                                    ' flag. On this path, slot 7 holds the label.
                                    arrUDFGrid(objArs.AbsolutePosition, 0) = "C"
                                    arrUDFGrid(objArs.AbsolutePosition, 1) = "N"
                                    arrUDFGrid(objArs.AbsolutePosition, 2) = 0
                                    arrUDFGrid(objArs.AbsolutePosition, 3) = objArs.DefField("Column_Ref").Value
                                    arrUDFGrid(objArs.AbsolutePosition, 5) = ""
                                    arrUDFGrid(objArs.AbsolutePosition, 6) = "A"
                                    arrUDFGrid(objArs.AbsolutePosition, 4) = ""
                                    arrUDFGrid(objArs.AbsolutePosition, 7) = objArs.DefField("SLabel").Value
                                    arrUDFGrid(objArs.AbsolutePosition, 8) = False

                                    objColHeader = New DataGridViewColumn
                                    objColHeader.HeaderText = objArs.DefField("SLabel").Value
                                    objColHeader.Width = Twips2Pixel(objArs.DefField("CSize").Value)
                                    ' Any column 5 pixels wide or narrower is hidden, so a CSize
                                    ' of zero hides the column. This same rule is applied on the
                                    ' join path.
                                    If objColHeader.Width <= 5 Then
                                        objColHeader.Visible = False
                                    End If
                                    objColHeader.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell
                                    objColHeader.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                                    dgvItem.Columns.Add(objColHeader)

                                    .MoveNext()

                                Loop
                            End If
                        End With

                    Else

                        ' This returns the table and column name on the current table's side of
                        ' each link of this grid. The next query returns the child side of the
                        ' same RefGridsLink rows. Both are ordered by RefGridsLink.Col_ID, so the
                        ' loop below pairs row i of one with row i of the other.
                        strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefGridsLink, RefColumn, RefParent " & _
                                 "WHERE RefGridsLink.Tab_LinkID = " & TableNumber & " AND " & _
                                 "RefGridsLink.Grid_ID = " & rsUDFGrid(intUDFCounter1, 0) & " AND " & _
                                 "RefColumn.Tab_LinkID = " & TableNumber & " AND " & _
                                 "RefColumn.Col_ID = RefGridsLink.Col_ID AND " & _
                                 "RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
                                 "ORDER BY RefGridsLink.Col_ID"
                        If objRefCommonDB.OpenSQL(strSQL, rsUDFComboLink, Nothing, False) = False Then
                            Exit Sub
                        End If

                        strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefGridsLink, RefColumn, RefParent " & _
                                 "WHERE RefGridsLink.Tab_LinkID = " & TableNumber & " AND " & _
                                 "RefGridsLink.Grid_ID = " & rsUDFGrid(intUDFCounter1, 0) & " AND " & _
                                 "RefColumn.Tab_LinkID = " & rsUDFGrid(intUDFCounter1, 2) & " AND " & _
                                 "RefColumn.Col_ID = RefGridsLink.Child_Col_ID AND " & _
                                 "RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
                                 "ORDER BY RefGridsLink.Col_ID"
                        If objRefCommonDB.OpenSQL(strSQL, rsUDFComboLinkCriteria, Nothing, False) = False Then
                            Exit Sub
                        End If

                        ' These are reset so that a previous grid's link pairs or column
                        ' descriptors never end up in this grid's arrMasterGrids row.
                        arrUDFComboLinkField = Nothing
                        arrUDFGrid = Nothing

                        If IsNothing(rsUDFComboLink) = False Then
                            intUDFCounter3 = UBound(rsUDFComboLink, 1)
                            ReDim arrUDFComboLinkField(intUDFCounter3, 1)
                            For intUDFCounter4 = 0 To intUDFCounter3
                                arrUDFComboLinkField(intUDFCounter4, 0) = Trim(UCase(rsUDFComboLink(intUDFCounter4, 1)))
                                ' Each pair stores the trimmed, upper-cased link column name from
                                ' the current table and the matching child column name, for
                                ' arrMasterGrids slot 6.
                                arrUDFComboLinkField(intUDFCounter4, 1) = Trim(UCase(rsUDFComboLinkCriteria(intUDFCounter4, 1)))

                                ' The first link to a table wraps the expression in a new INNER
                                ' JOIN. A later link to the same table is added as an extra AND
                                ' condition just before the first ")" after that join. For
                                ' example, "(T INNER JOIN P ON P.A = T.A)" with a second link
                                ' becomes "(T INNER JOIN P ON P.A = T.A AND P.B = T.B)".
                                intCount6 = InStr(strComboCriteria, "INNER JOIN " & rsUDFComboLink(intUDFCounter4, 0))
                                If intCount6 = 0 Then
                                    strComboCriteria = "(" & strComboCriteria & " INNER JOIN " & rsUDFComboLink(intUDFCounter4, 0) & _
                                                 " ON " & rsUDFComboLink(intUDFCounter4, 0) & "." & rsUDFComboLink(intUDFCounter4, 1) & " = " & rsUDFComboLinkCriteria(intUDFCounter4, 0) & "." & rsUDFComboLinkCriteria(intUDFCounter4, 1) & ")"
                                Else
                                    intCount6 = InStr(intCount6, strComboCriteria, ")")
                                    strComboCriteria = Strings.Left(strComboCriteria, intCount6 - 1) & " AND " & _
                                                      rsUDFComboLink(intUDFCounter4, 0) & "." & rsUDFComboLink(intUDFCounter4, 1) & " = " & _
                                                      rsUDFComboLinkCriteria(intUDFCounter4, 0) & "." & rsUDFComboLinkCriteria(intUDFCounter4, 1) & _
                                                      Mid(strComboCriteria, intCount6)
                                End If

                            Next intUDFCounter4
                        End If

                        ' Result columns by index: 0 TableName, 1 CName, 2 CSize, 3 SLabel, 4
                        ' Sort, 5 CType, 6 Link, 7 Child_Col_ID, 8 Column_Ref, 9 InclTime, 10
                        ' CDecDigits, 11 CustomFormat, 12 Visible, 13 Enabled, 14 CProp, 15
                        ' cCombo. Ordering by Column_ref fixes the order of the grid columns.
                        strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefGridsFields.CSize, RefGridsFields.SLabel, RefGridsFields.Sort," & _
                                 " RefColumn.CType, RefGridsFields.Link, RefGridsFields.Child_Col_ID, RefGridsFields.Column_Ref," & _
                                 " RefColumn.InclTime, RefColumn.CDecDigits, RefColumn.CustomFormat," & _
                                 " RefColumn.Visible, RefColumn.Enabled, RefColumn.CProp, RefColumn.cCombo" & _
                                 " FROM RefGridsFields, RefColumn, RefParent WHERE " & _
                                 "RefGridsFields.Tab_LinkID = " & TableNumber & " AND " & _
                                 "RefGridsFields.Grid_ID = " & rsUDFGrid(intUDFCounter1, 0) & " AND " & _
                                 "RefColumn.Tab_LinkID = " & rsUDFGrid(intUDFCounter1, 2) & " AND " & _
                                 "RefColumn.Col_ID = RefGridsFields.Child_Col_ID AND " & _
                                 "RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
                                 "ORDER BY RefGridsFields.Column_ref"
                        If objRefCommonDB.OpenSQL(strSQL, rsUDFComboCategory, Nothing, False) = False Then
                            Exit Sub
                        End If

                        If IsNothing(rsUDFComboCategory) = False Then

                            intUDFColCounter = UBound(rsUDFComboCategory, 1)
                            ' The descriptor array gets one row per field, in the same order as
                            ' the grid columns after Sys Row ID.
                            ReDim arrUDFGrid(intUDFColCounter, 9)

                            For intUDFCounter5 = 0 To intUDFColCounter

                                ' A field stays in the plain picklist unless it is a link whose
                                ' parent lookup below resolves. In that case, the parent's display
                                ' column replaces it.
                                Dim blnAllowPicklist As Boolean = True

                                ObjALignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft

                                ' For a link field, the UNION returns the parent table and its key
                                ' column as row "A", then the parent display column as row "B".
                                ' Ordering by TempOrder makes row 0 the key and row 1 the display
                                ' column.
                                If CC(rsUDFComboCategory(intUDFCounter5, 6)) = "Y" Then

                                    'Check to see if this is also a parent column in RefGridFields table AND labelled E...if yes, its a child-parent
                                    'in this case do not allow to be seen in the picklist
                                    strSQL = "SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, RefParent.DefWhereClause, 'A' As TempOrder " & _
                                             "FROM RefGridsFields, RefParent, RefColumn " & _
                                             "WHERE RefGridsFields.Link_Tab_LinkID = RefParent.Tab_LinkID AND " & _
                                             "RefGridsFields.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " & _
                                             "RefGridsFields.Link_Col_ID = RefColumn.Col_ID AND " & _
                                             "RefGridsFields.Tab_LinkID = " & TableNumber & " AND " & _
                                             "RefGridsFields.Grid_ID = " & rsUDFGrid(intUDFCounter1, 0) & " AND " & _
                                             "RefGridsFields.Child_Col_ID = " & rsUDFComboCategory(intUDFCounter5, 7) & " AND " & _
                                             "RefGridsFields.Column_Ref = " & rsUDFComboCategory(intUDFCounter5, 8) & " " & _
                                             "UNION " & _
                                             "SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, RefParent.DefWhereClause, 'B' As TempOrder " & _
                                             "FROM RefGridsFields, RefParent, RefColumn " & _
                                             "WHERE RefGridsFields.Link_Tab_LinkID = RefParent.Tab_LinkID AND " & _
                                             "RefGridsFields.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " & _
                                             "RefGridsFields.Link_Disp_Col_ID = RefColumn.Col_ID AND " & _
                                             "RefGridsFields.Tab_LinkID = " & TableNumber & " AND " & _
                                             "RefGridsFields.Grid_ID = " & rsUDFGrid(intUDFCounter1, 0) & " AND " & _
                                             "RefGridsFields.Child_Col_ID = " & rsUDFComboCategory(intUDFCounter5, 7) & " AND " & _
                                             "RefGridsFields.Column_Ref = " & rsUDFComboCategory(intUDFCounter5, 8) & " " & _
                                             "ORDER BY TempOrder"

                                    If objRefCommonDB.OpenSQL(strSQL, rsParentCol, Nothing, False) = False Then
                                        Exit Sub
                                    End If

                                    If IsNothing(rsParentCol) = False Then
                                        ' A link is resolved only when exactly two rows come back.
                                        ' Any other count leaves the field as an ordinary
                                        ' left-aligned column of the child table.
                                        If UBound(rsParentCol, 1) = 1 Then
                                            'Found parent column so dont allow in picklist.
                                            blnAllowPicklist = False

                                            ' The alias starts as the parent table name. Whatever
                                            ' value it holds after Add2Joins is used to qualify
                                            ' the parent columns, the parent where clause and the
                                            ' additional links below. Add2Joins also receives
                                            ' strComboCriteria and strWhereClause.
                                            Dim strNewLinkAlias As String = Utility.WF2(rsParentCol(0, 0), intDBType)
                                            Call Add2Joins(intDBType, Utility.WF2(rsUDFComboCategory(intUDFCounter5, 0), intDBType), Utility.WF2(rsUDFComboCategory(intUDFCounter5, 1), intDBType), strNewLinkAlias, Utility.WF2(rsParentCol(0, 1), intDBType), strComboCriteria, strWhereClause, True, "", "")
                                            strAlias = strNewLinkAlias

                                            ' When the alias differs from the table name, each
                                            ' "TABLE." in the parent's where clause is renamed to
                                            ' the alias, and the whole clause is upper-cased. For
                                            ' example, "Cust.Status = 1" with alias CUST2 becomes
                                            ' "CUST2.STATUS = 1".
                                            If Len(Trim(CC(rsParentCol(0, 3)))) > 0 And UCase(rsParentCol(0, 0)) <> UCase(strNewLinkAlias) Then
                                                rsParentCol(0, 3) = Replace(UCase(rsParentCol(0, 3)), UCase(rsParentCol(0, 0)) & ".", UCase(strNewLinkAlias) & ".")
                                            End If

                                            rsParentCol(0, 0) = strNewLinkAlias
                                            rsParentCol(1, 0) = strNewLinkAlias 'For the display column we do not need to handle this - since this is the label column of the combo define on label screen

                                            ' The column shown and listed becomes
                                            ' alias.displaycolumn instead of the child's key
                                            ' column. This qualified name is also stored as
                                            ' descriptor slot 7.
                                            OrigChildTbl = rsParentCol(1, 0) & "." & rsParentCol(1, 1)

                                            strParentTable = strParentTable & OrigChildTbl & ", "

                                            ' Sort "A" adds an ascending entry and "D" adds a
                                            ' descending one. Any other value leaves the field out
                                            ' of the ORDER BY list.
                                            Dim strOutcome As String = CC(rsUDFComboCategory(intUDFCounter5, 4))

                                            Select Case strOutcome
                                                Case "A"

                                                    strParentCriteria = strParentCriteria & _
                                                    rsParentCol(1, 0) & "." & rsParentCol(1, 1) & " ASC, "

                                                Case "D"

                                                    strParentCriteria = strParentCriteria & rsParentCol(1, 0) & "." & _
                                                    rsParentCol(1, 1) & " DESC, "

                                            End Select

                                            ' The parent's default filter is appended with its own
                                            ' trailing " AND ", like the grid's clause above.
                                            If Len(Trim(CC(rsParentCol(0, 3)))) > 0 Then
                                                strWhereClause = strWhereClause & CC(rsParentCol(0, 3)) & " AND "
                                            End If

                                            ' This reads the additional links of type 'H' for this
                                            ' field. Each one names a child column (looked up by
                                            ' Parent_Col_ID in the child table's RefColumn) and a
                                            ' linked table and column to join. Unlike the other
                                            ' queries, a failure here is skipped instead of ending
                                            ' the method.
                                            strSQL = "SELECT RefAddLinks.Parent_Col_ID, RefParent.TableName, RefColumn.CName FROM RefAddLinks, RefParent, RefColumn " & _
                                                     "WHERE RefAddLinks.Tab_LinkID = " & TableNumber & " AND " & _
                                                     "RefAddLinks.Col_ID = " & rsUDFComboCategory(intUDFCounter5, 7) & " AND " & _
                                                     "RefAddLinks.Grid_ID = " & rsUDFGrid(intUDFCounter1, 0) & " AND " & _
                                                     "RefAddLinks.LinkType = 'H' AND RefParent.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " & _
                                                     "RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND RefColumn.Col_ID = RefAddLinks.Link_Col_ID " & _
                                                     "ORDER BY RefAddLinks.Column_Ref"

                                            If objRefCommonDB.OpenSQL(strSQL, rsAddLinks, Nothing, False) Then
                                                If IsNothing(rsAddLinks) = False Then
                                                    intCount3 = UBound(rsAddLinks, 1)
                                                    For intCount4 = 0 To intCount3
                                                        intCount1 = UBound(rsUDFComboCategory, 1)
                                                        For intCount2 = 0 To intCount1
                                                            strSQL = "SELECT CName FROM RefColumn WHERE Tab_LinkID = " & rsUDFGrid(intUDFCounter1, 2) & " AND " & _
                                                                     "Col_ID = " & rsAddLinks(intCount4, 0)

                                                            If objRefCommonDB.OpenSQL(strSQL, rsAddLinkColumn, Nothing, False) Then
                                                                If IsNothing(rsAddLinkColumn) = False Then
                                                                    ' The alias is reset to the main parent alias before
                                                                    ' each call, so every additional link is joined
                                                                    ' relative to that alias and not to the previous
                                                                    ' additional link.
                                                                    strNewLinkAlias = strAlias
                                                                    Call Add2Joins(intDBType, Utility.WF2(rsUDFComboCategory(intUDFCounter5, 0), intDBType), Utility.WF2(rsAddLinkColumn(0, 0), intDBType), strNewLinkAlias, Utility.WF2(rsAddLinks(intCount4, 2), intDBType), strComboCriteria, strWhereClause, False, Utility.WF2(rsAddLinks(intCount4, 1), intDBType), "")
                                                                    rsAddLinks(intCount4, 1) = strNewLinkAlias
                                                                End If
                                                            End If
                                                            Exit For
                                                        Next intCount2
                                                    Next intCount4
                                                End If
                                            End If

                                            'The datatype will be same as the field on which Combo Is built!
                                            ObjALignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                                            ' Alignment follows the type of the parent display
                                            ' column: types A, S and N are right-aligned and the
                                            ' rest left-aligned.
                                            If InStr("A|S|N", rsParentCol(1, 2)) > 0 Then
                                                ObjALignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                                            End If

                                        End If

                                    End If

                                Else

                                    ObjALignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                                    ' For a non-link field, alignment follows its own CType with
                                    ' the same A, S, N rule.
                                    If InStr("A|S|N", rsUDFComboCategory(intUDFCounter5, 5)) > 0 Then
                                        ObjALignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                                    End If

                                End If

                                ' Fields that were not replaced by a parent display column
                                ' contribute table.column to the column list and, if sorted, to
                                ' the ORDER BY list.
                                If blnAllowPicklist Then
                                    OrigChildTbl = rsUDFComboCategory(intUDFCounter5, 0) & "." & rsUDFComboCategory(intUDFCounter5, 1)

                                    strParentTable = strParentTable & OrigChildTbl & ", "

                                    Dim strOutcome As String = CC(rsUDFComboCategory(intUDFCounter5, 4))

                                    Select Case strOutcome
                                        Case "A"

                                            strParentCriteria = strParentCriteria & _
                                            rsUDFComboCategory(intUDFCounter5, 0) & "." & rsUDFComboCategory(intUDFCounter5, 1) & " ASC, "

                                        Case "D"

                                            strParentCriteria = strParentCriteria & rsUDFComboCategory(intUDFCounter5, 0) & "." & _
                                            rsUDFComboCategory(intUDFCounter5, 1) & " DESC, "

                                    End Select

                                End If

                                ' A CSize of zero becomes 67 pixels, and an empty SLabel falls
                                ' back to the column name.
                                intSize = Twips2Pixel(rsUDFComboCategory(intUDFCounter5, 2))
                                intSize = IIf(intSize = 0, 67, intSize)
                                strSLabel = CC(rsUDFComboCategory(intUDFCounter5, 3))
                                strSLabel = IIf(Len(strSLabel) = 0, rsUDFComboCategory(intUDFCounter5, 1), strSLabel)

                                arrUDFGrid(intUDFCounter5, 0) = rsUDFComboCategory(intUDFCounter5, 5)
                                arrUDFGrid(intUDFCounter5, 1) = rsUDFComboCategory(intUDFCounter5, 9)
                                arrUDFGrid(intUDFCounter5, 2) = rsUDFComboCategory(intUDFCounter5, 7)
                                arrUDFGrid(intUDFCounter5, 3) = rsUDFComboCategory(intUDFCounter5, 8)
                                arrUDFGrid(intUDFCounter5, 5) = rsUDFComboCategory(intUDFCounter5, 11)
                                arrUDFGrid(intUDFCounter5, 6) = "A"
                                arrUDFGrid(intUDFCounter5, 7) = OrigChildTbl
                                ' A column is editable only when Visible is "Y", Enabled is "Y"
                                ' and CProp is "E", all three compared exactly.
                                arrUDFGrid(intUDFCounter5, 8) = rsUDFComboCategory(intUDFCounter5, 12) = "Y" And rsUDFComboCategory(intUDFCounter5, 13) = "Y" And rsUDFComboCategory(intUDFCounter5, 14) = "E"
                                arrUDFGrid(intUDFCounter5, 9) = rsUDFComboCategory(intUDFCounter5, 15)
                                arrUDFGrid(intUDFCounter5, 4) = ""

                                ' For numeric types with decimal digits, the format is "0."
                                ' followed by that many zeros. For example, CDecDigits 2 gives
                                ' "0.00", while zero or null leaves the format empty.
                                If InStr("NAS", rsUDFComboCategory(intUDFCounter5, 5)) > 0 And NC(rsUDFComboCategory(intUDFCounter5, 10)) > 0 Then
                                    arrUDFGrid(intUDFCounter5, 4) = "0." & StrDup(CInt(rsUDFComboCategory(intUDFCounter5, 10)), "0")
                                End If

                                ' Editable columns get a typed column chosen by CType, and cCombo
                                ' "N" selects the plain text or numeric kind over the combo kind.
                                ' An unlisted CType falls back to a text column and clears the
                                ' editable flag, so the descriptor stays consistent with the
                                ' column that was built.
                                If arrUDFGrid(intUDFCounter5, 8) Then

                                    Select Case rsUDFComboCategory(intUDFCounter5, 5).ToString()
                                        Case "C"
                                            If arrUDFGrid(intUDFCounter5, 9) = "N" Then
                                                objColHeader = New GridTextColumn()
                                            Else
                                                objColHeader = New GridComboColumn()
                                            End If
                                        Case "D"
                                            objColHeader = New GridDateColumn()
                                        Case "N", "S", "A"
                                            If arrUDFGrid(intUDFCounter5, 9) = "N" Then
                                                objColHeader = New GridNumericColumn()
                                            Else
                                                objColHeader = New GridComboColumn()
                                            End If
                                        Case Else
                                            objColHeader = New DataGridViewColumn
                                            objColHeader.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell
                                            arrUDFGrid(intUDFCounter5, 8) = False
                                    End Select

                                Else

                                    ' Columns that are not editable are always plain text,
                                    ' whatever their type.
                                    objColHeader = New DataGridViewColumn
                                    objColHeader.CellTemplate = New System.Windows.Forms.DataGridViewTextBoxCell
                                    arrUDFGrid(intUDFCounter5, 8) = False
                                End If

                                objColHeader.HeaderText = strSLabel
                                objColHeader.Width = intSize
                                If intSize <= 5 Then
                                    objColHeader.Visible = False
                                End If
                                ' The alignment chosen above applies to every cell of the column
                                ' through its default cell style.
                                objColHeader.DefaultCellStyle.Alignment = ObjALignment
                                objColHeader.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                                dgvItem.Columns.Add(objColHeader)

                            Next intUDFCounter5

                            ' Each field adds one entry to the column list on either branch, so
                            ' the list is never empty here. Dropping the last two characters
                            ' removes the final ", ".
                            strParentTable = Strings.Left(strParentTable, Len(strParentTable) - 2)

                            ' The sort list can be empty when no field has Sort "A" or "D", so it
                            ' is trimmed only when something was added.
                            If strParentCriteria <> "" Then
                                strParentCriteria = Strings.Left(strParentCriteria, Len(strParentCriteria) - 2)
                            End If

                            ' This removes the trailing " AND " left by the last appended
                            ' condition.
                            If Strings.Right(strWhereClause, 5) = " AND " Then
                                strWhereClause = Strings.Left(strWhereClause, Len(strWhereClause) - 5)
                            End If
                        End If
                    End If
                End With

                ' Slots of arrMasterGrids: 0 child Tab_LinkID, 1 child table, 2 join expression, 3
                ' where clause, 4 ORDER BY list, 5 column list, 6 link pairs, 7 and 8 the
                ' database-specific clauses, 9 column descriptors, 10 the grid's original
                ' DefWhereClause, 11 one-based GridTab, 12 Container_Tab, 13 False, 14 raw UDFGrid
                ' flag, 15 Grid_ID.
                arrMasterGrids(intUDFCounter1, 1) = strChildTable
                arrMasterGrids(intUDFCounter1, 2) = strComboCriteria
                arrMasterGrids(intUDFCounter1, 3) = strWhereClause
                arrMasterGrids(intUDFCounter1, 10) = CC(rsUDFGrid(intUDFCounter1, 11))
                arrMasterGrids(intUDFCounter1, 4) = strParentCriteria
                arrMasterGrids(intUDFCounter1, 5) = strParentTable
                arrMasterGrids(intUDFCounter1, 6) = arrUDFComboLinkField
                arrMasterGrids(intUDFCounter1, 7) = sqlDefWhereClause
                arrMasterGrids(intUDFCounter1, 8) = sqlGridDBSpecificWhereClause
                arrMasterGrids(intUDFCounter1, 0) = rsUDFGrid(intUDFCounter1, 2)
                arrMasterGrids(intUDFCounter1, 9) = arrUDFGrid
                arrMasterGrids(intUDFCounter1, 11) = rsUDFGrid(intUDFCounter1, 7)
                arrMasterGrids(intUDFCounter1, 12) = rsUDFGrid(intUDFCounter1, 13)
                arrMasterGrids(intUDFCounter1, 13) = False
                arrMasterGrids(intUDFCounter1, 14) = rsUDFGrid(intUDFCounter1, 19)
                arrMasterGrids(intUDFCounter1, 15) = rsUDFGrid(intUDFCounter1, 0)

            Next intUDFCounter1

            ' This is called once, after every grid has been built, and only when the metadata
            ' query returned rows. It receives the current maximum height.
            Call SetUDFContainersGrid(rsUDFGrid, arrGridProp, lngMaxHeight)

        End If      'End of 'If IsNothing(rsUDFGrid) = False Then

    End Sub

#End Region

End Class
