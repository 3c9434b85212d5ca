' Builds one DataGridView for each RefGrids row configured for the current TableNumber. Each grid
' goes with Add, Copy, Open, Delete and Print buttons onto the tab page given by the row's
' GridTab, and its columns come from RefGridsFields. For grids whose UDFGrid flag is not "Y", it
' also builds a join expression, where clause, select list and order-by list column by column,
' from RefGridsLink, RefColumn, RefParent and RefAddLinks, calling CommonRef.Add2Joins for lookup
' columns. Controls and display flags go into a new row of the class-level arrGridProp, while SQL
' pieces and per-column metadata go into arrMasterGrids at the grid's query row. Inside the loop
' the two ByRef sizes only grow, and SetUDFContainersGrid runs once at the end, after every grid
' exists.
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Collections.Generic
Imports System.Runtime.InteropServices.Marshal

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' lngMaxHeight and lngMaxWidth come in as the current extents and go out enlarged to the
    ''' lowest bottom and rightmost edge of the grids placed. Any failed metadata query exits at
    ''' once with no error, which can leave earlier grids built and later arrMasterGrids rows
    ''' unfilled.
    ''' </summary>
    Private Sub SetupUDFGrids(ByRef lngMaxHeight As Long, ByRef lngMaxWidth As Long)

        ' PARAMETERS:   lngMaxHeight get adjusted according to UDF grid height
        ' PURPOSE:      UDF grid control within UDF tabs depends on listed fields. This part will
        '               calculate the field length and tabstrip size as well.

        Dim alnColumn As DataGridViewContentAlignment
        ' OpenSQL results are read as (row, column), with columns in SELECT order. For arrGrids
        ' that order runs from Grid_ID at 0 to GridEdit at 24, and every arrGrids index below
        ' refers to it.
        Dim arrColList, arrUDFCol, arrUDFChildCol, arrGrids, arrUDFJoins As Object
        ' arrRefCol holds per-column metadata for one grid and is rebuilt for each grid. arrParAdd
        ' holds extra hard links for a lookup column, and arrFieldList pairs master and child link
        ' column names.
        Dim arrRefCol, arrParAdd, arrParCol, arrFieldList As Object
        Dim strSQL As String
        ' intLoop serves in turn as the upper bound of several arrays. A VB.NET For loop evaluates
        ' its end value once, so reassigning intLoop inside the outer loop does not change how
        ' many grids are processed.
        Dim intLoop, intUDFLoop, intColLoop, intUDFColLoop, intColWidth As Integer
        Dim strTempField, strLinkWhere, strTblLst, strOrderBy, strParentTable, strTableJoin As String
        Dim intLenTemp As Integer
        ' blnSub stays True for a column unless that column resolves as a two-row lookup. True
        ' means the column's own Table.Column goes into the select list and order by.
        Dim blnSub As Boolean
        ' strFDLabel and strFDWidth are passed to CommonRef.GetDBSpecific for each grid and then
        ' stored at arrMasterGrids columns 7 and 8.
        Dim strFDLabel As String = ""
        Dim strFDWidth As String = ""
        Dim intSearch, intParColLoop, intParLoop As Integer
        Dim strLTemp As String
        Dim arrLkup As CommonDBLayer.Arrayset = Nothing
        ' Every column path sets NewJoin, either from the lookup's display column or from the
        ' column itself, before it is stored at arrRefCol column 7.
        Dim NewJoin As String = ""
        ' sTempJoin keeps the lookup table name as strLTemp holds it after the first Add2Joins
        ' call. Each extra hard link in arrParAdd then starts from that same name, even though
        ' strLTemp is reused.
        Dim sTempJoin As String
        Dim clm As DataGridViewColumn
        ' These button variables are reused for every grid. Each new Button is kept on its tab
        ' page and in arrGridProp columns 14 to 18, so overwriting the variable loses nothing.
        Dim txtNew As Button
        Dim txtReplicate As Button
        Dim txtOpen As Button
        Dim txtDelete As Button
        Dim txtPrint As Button
        Dim tpgGrid As TabPage

        '

        arrMasterGrids = Nothing    ' just in case
        '
        strSQL = "SELECT RefGrids.Grid_ID, RefGrids.Grid_Name, RefGrids.Child_Tab_LinkID, " & _
            "RefGrids.GridTop, RefGrids.GridLeft, RefGrids.GridHeight, RefGrids.GridWidth, " & _
            "RefGrids.GridTab, RefGrids.GridViewOnly, RefParent.Tablename, " & _
            "RefParent.Tab_LinkID, RefGrids.DefWhereClause, RefGrids.Container_Col_ID, " & _
            "RefGrids.Container_Tab, RefColumn.CType, RefGrids.GridHideAdd, " & _
            "RefGrids.GridHideReplicate, RefGrids.GridHideDelete, " & _
            "RefGrids.GridHidePrint, RefGrids.UDFGrid, RefGrids.ResizeField, " & _
            "RefGrids.DistanceFromBottom, RefColumn.UDFTABS, RefColumn.UDFTABSPERROW, " & _
            "RefGrids.GridEdit " & _
            "FROM (RefGrids INNER JOIN RefParent " & _
            "ON RefGrids.CHILD_TAB_LINKID = RefParent.TAB_LINKID) " & _
            "LEFT JOIN REFCOLUMN ON (RefGrids.CONTAINER_COL_ID = REFCOLUMN.COL_ID) " & _
            "AND (RefGrids.TAB_LINKID = REFCOLUMN.TAB_LINKID) " & _
            "WHERE RefGrids.Tab_LinkID = " & TableNumber & " "
        '
        If Not AllowMove Then
            ' When AllowMove is False, only grids with no flag or with exactly CustomHiddenFlags
            ' are loaded; otherwise Flags is not filtered. Rows are ordered by GridTab, so grids
            ' are built tab by tab.
            strSQL = strSQL & "AND (RefGrids.Flags Is Null OR RefGrids.Flags = '' OR RefGrids.Flags = '" & CustomHiddenFlags & "')"
        End If
        '
        strSQL = strSQL & "ORDER BY RefGrids.GridTab"
        '
        If Not objRefCommonDB.OpenSQL(strSQL, arrGrids, Nothing, False) Then Exit Sub
        '
        If IsNothing(arrGrids) Then Exit Sub
        '
        intLoop = UBound(arrGrids, 1)
        ' A failed query or an empty result exits before this point, leaving arrMasterGrids as
        ' Nothing. Otherwise it gets one row per arrGrids row, at the same index, and columns 0 to
        ' 15, filled at the end of each pass.
        ReDim arrMasterGrids(intLoop, 15)
        '
        For intUDFLoop = 0 To intLoop
            '
            arrGridProp = AddRow(arrGridProp, 22)
            ' arrGridProp is not cleared first, so it may hold rows from earlier calls. The new
            ' grid's row is the last index, and intLenTemp, not intUDFLoop, addresses it and names
            ' the grid.
            intLenTemp = UBound(arrGridProp, 1)
            '
            arrGridProp(intLenTemp, 0) = IIf(CC(arrGrids(intUDFLoop, 8)) = "Y", "Y", "N") ' VISIBLE
            ' GridTab is stored one-based while TabPages is zero-based, so GridTab 1 means tab
            ' page 0. The same minus one is applied when the grid and its buttons are added to a
            ' page.
            arrGridProp(intLenTemp, 1) = arrGrids(intUDFLoop, 7) - 1 ' TAB
            ' Column 2 keeps GridTop as read, while LEFT in column 3 is passed through
            ' Twips2Pixel.
            arrGridProp(intLenTemp, 2) = arrGrids(intUDFLoop, 3)
            arrGridProp(intLenTemp, 3) = Twips2Pixel(arrGrids(intUDFLoop, 4)) ' LEFT
            arrGridProp(intLenTemp, 4) = UCase(arrGrids(intUDFLoop, 1)) ' LABEL
            arrGridProp(intLenTemp, 5) = IIf(CC(arrGrids(intUDFLoop, 15)) = "Y", "Y", "N") ' UDF HIDEADD
            arrGridProp(intLenTemp, 6) = IIf(CC(arrGrids(intUDFLoop, 16)) = "Y", "Y", "N") ' UDF HIDEREPLICATE
            arrGridProp(intLenTemp, 7) = IIf(CC(arrGrids(intUDFLoop, 17)) = "Y", "Y", "N") ' UDF HIDEDELETE
            arrGridProp(intLenTemp, 8) = IIf(CC(arrGrids(intUDFLoop, 18)) = "Y", "Y", "N") ' UDF HIDEPRINT
            ' Columns 9 and 10 are filled from the query's UDFGrid and ResizeField fields
            ' (arrGrids 19 and 20).
            arrGridProp(intLenTemp, 9) = IIf(CC(arrGrids(intUDFLoop, 19)) = "Y", "Y", "N") ' UDF VISIBLE
            arrGridProp(intLenTemp, 10) = IIf(CC(arrGrids(intUDFLoop, 20)) = "Y", "Y", "N") ' UDF GRID ENABLED
            arrGridProp(intLenTemp, 11) = Twips2Pixel(arrGrids(intUDFLoop, 21)) ' DISTANCE FROM BOTTOM
            arrGridProp(intLenTemp, 12) = "Y"   ' UDF GRID
            ' Column 19 holds RefColumn.CType of the container column (arrGrids 14). That value
            ' comes through the LEFT JOIN, so it is empty when no RefColumn row matches
            ' Container_Col_ID.
            arrGridProp(intLenTemp, 19) = CC(arrGrids(intUDFLoop, 14)) ' MASTER GRID VISIBLE COLUMN
            arrGridProp(intLenTemp, 20) = NC(arrGrids(intUDFLoop, 22)) ' UDF TABS
            arrGridProp(intLenTemp, 21) = NC(arrGrids(intUDFLoop, 23)) ' UDF TABS PER ROW
            ' The arrGrids column read here is chosen by pGRIDTABADJUST rather than a literal
            ' index, and the result is "Y" or "N" like the other flags.
            arrGridProp(intLenTemp, 22) = IIf(CC(arrGrids(intUDFLoop, pGRIDTABADJUST)) = "Y", "Y", "N") ' GRIDTABADJUST

            '
            '   USE WHERECLAUSE INTODEFWHERECLAUSE
            '

            strTblLst = ""
            ' The table list, where clause, order by, field list and column metadata are reset per
            ' grid. Each grid's SQL pieces are built independently and stored in its own
            ' arrMasterGrids row.
            strLinkWhere = ""

            If Len(CC(arrGrids(intUDFLoop, 11))) > 0 Then
                ' The grid's own DefWhereClause becomes the first condition, with a trailing " AND
                ' " so later conditions can follow; for example "ACTIVE = 1" becomes "ACTIVE = 1
                ' AND ". The trailing connector is stripped only after the linked-column loop.
                strLinkWhere = CC(arrGrids(intUDFLoop, 11)) & " AND "

            End If
            '
            strOrderBy = ""
            arrFieldList = Nothing
            ' Setting arrRefCol to Nothing before any ReDim means a linked grid whose field query
            ' returns no rows stores Nothing at arrMasterGrids column 9, not the previous grid's
            ' array.
            arrRefCol = Nothing
            '
            strParentTable = arrGrids(intUDFLoop, 9)
            ' strParentTable stays the bare RefParent.Tablename of the grid's Child_Tab_LinkID.
            ' strTableJoin starts from the same name and is wrapped in INNER JOIN clauses as link
            ' columns are processed.
            strTableJoin = arrGrids(intUDFLoop, 9)
            '
            '           FIND DB Specific Label and FieldDef Field with Grid ID (GridDBSpecific)
            CommonRef.GetDBSpecific(objRefCommonDB, intDBType, arrGrids(intUDFLoop, 2), strFDLabel,
                                       strFDWidth)
            '
            Dim flxThisGrid As DataGridView
            '
            flxThisGrid = New DataGridView()
            '
            AddHandler flxThisGrid.ColumnHeaderMouseClick, AddressOf Grid_ColumnClick
            '
            AddHandler flxThisGrid.DoubleClick, AddressOf Grid_DoubleClick
            ' Every grid gets the same handlers. The grid's Tag, set to intUDFLoop below, and its
            ' Name carry the row indexes into arrMasterGrids and arrGridProp.
            AddHandler flxThisGrid.GotFocus, AddressOf Grid_GotFocus
            AddHandler flxThisGrid.KeyDown, AddressOf Grid_KeyDown
            AddHandler flxThisGrid.MouseDown, AddressOf Grid_MouseDown
            AddHandler flxThisGrid.MouseUp, AddressOf Grid_MouseUp
            AddHandler flxThisGrid.MouseMove, AddressOf Grid_MouseMove
            AddHandler flxThisGrid.CellBeginEdit, AddressOf Grid_BeginEdit
            AddHandler flxThisGrid.CellEndEdit, AddressOf Grid_EndEdit
            AddHandler flxThisGrid.CellEnter, AddressOf Grid_CellEnter
            AddHandler flxThisGrid.CellLeave, AddressOf Grid_CellLeave
            AddHandler flxThisGrid.Enter, AddressOf Grid_Enter
            AddHandler flxThisGrid.Leave, AddressOf Grid_Leave
            '
            flxThisGrid.ContextMenuStrip = GridAttr
            '
            arrGridProp(intLenTemp, 13) = flxThisGrid
            '
            flxThisGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
            ' Single-cell selection with MultiSelect off allows at most one selected cell, and the
            ' grid's own UI cannot add or delete rows.
            flxThisGrid.SelectionMode = DataGridViewSelectionMode.CellSelect
            flxThisGrid.EditMode = DataGridViewEditMode.EditOnKeystroke
            flxThisGrid.MultiSelect = False
            flxThisGrid.AllowUserToAddRows = False
            flxThisGrid.AllowUserToDeleteRows = False
            flxThisGrid.AllowUserToResizeColumns = True
            flxThisGrid.AllowUserToResizeRows = False
            flxThisGrid.AllowUserToOrderColumns = False
            ' Row headers are hidden, so RowHeadersWidth matters only if they are shown later.
            flxThisGrid.RowHeadersVisible = False
            flxThisGrid.RowHeadersWidth = 25
            flxThisGrid.BorderStyle = BorderStyle.Fixed3D
            flxThisGrid.CellBorderStyle = DataGridViewCellBorderStyle.[Single]
            flxThisGrid.GridColor = System.Drawing.SystemColors.ButtonFace


            With flxThisGrid
                ' The name uses the arrGridProp row, which stays unique because this method only
                ' appends rows to that array.
                .Name = "flexGrid" & intLenTemp
                .Font = CreateFont("Microsoft Sans Serif", 8.25, False, False, False)
                '
                tpgGrid = tabReference.TabPages(CInt(arrGrids(intUDFLoop, 7)) - 1)
                tpgGrid.Controls.Add(flxThisGrid)
                .Visible = True
                ' Clearing makes the hidden "Sys Row ID" column added next always column 0. In the
                ' linked branch, arrRefCol row n therefore sits at grid column n + 1.
                .Rows.Clear()
                .Columns.Clear()
                '
                '-------------------------
                '
                ' ADD SYS ROW ID Column
                '
                clm = New DataGridViewColumn()
                '
                With clm
                    .HeaderText = "Sys Row ID"
                    ' The key column is hidden, kept at its minimum width and excluded from
                    ' auto-sizing.
                    .Width = .MinimumWidth
                    .Visible = False
                    .CellTemplate = New DataGridViewTextBoxCell()
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                End With
                '
                flxThisGrid.Columns.Add(clm)
                '
                .Top = Twips2Pixel(arrGrids(intUDFLoop, 3))
                ' Top and left come from GridTop and GridLeft through Twips2Pixel. Height and
                ' width are set only after the buttons exist, because an editable grid's height
                ' subtracts the Add button's height.
                .Left = Twips2Pixel(arrGrids(intUDFLoop, 4))
                '
                '
                '-------------------------
                '
                '
                txtNew = New Button()
                ' Add is shown only when the grid is not view-only and HideAdd is not "Y".
                txtNew.UseVisualStyleBackColor = True
                tabReference.TabPages(CInt(arrGrids(intUDFLoop, 7)) - 1).Controls.Add(txtNew)
                txtNew.Visible = (CC(arrGridProp(intLenTemp, 0)) <> "Y" And arrGridProp(intLenTemp, 5) <> "Y")
                ' All five buttons share this fixed size, passed through Twips2Pixel; this method
                ' sets no button positions.
                txtNew.AutoSize = False
                txtNew.Height = Twips2Pixel(345)
                txtNew.Width = Twips2Pixel(855)
                txtNew.Text = "Add"
                txtNew.Font = CreateFont("Microsoft Sans Serif", 8.25, False, False, False)
                '
                Dim bmpTmp As System.IO.Stream
                Dim bmpImage As Bitmap
                '
                bmpTmp = Me.GetType().Assembly.GetManifestResourceStream("TorviLin.NEW.BMP")
                bmpImage = New Bitmap(bmpTmp)
                ' MakeTransparent turns every Silver pixel of the image transparent.
                bmpImage.MakeTransparent(Color.Silver)
                txtNew.Image = bmpImage
                txtNew.ImageAlign = ContentAlignment.MiddleLeft
                txtNew.TextAlign = ContentAlignment.MiddleRight
                ' Tag holds intUDFLoop, the arrGrids and arrMasterGrids row, not the arrGridProp
                ' row used in the grid's Name. The two differ whenever arrGridProp already had
                ' rows before this call.
                txtNew.Tag = intUDFLoop
                '
                AddHandler txtNew.Click, AddressOf GridNew_Click
                '
                arrGridProp(intLenTemp, 14) = txtNew
                '
                '-------------------------
                '
                txtReplicate = New Button()
                txtReplicate.UseVisualStyleBackColor = True
                tabReference.TabPages(CInt(arrGrids(intUDFLoop, 7)) - 1).Controls.Add(txtReplicate)
                ' Copy is hidden by HideReplicate and also whenever Add is hidden, so HideAdd
                ' alone removes both buttons.
                txtReplicate.Visible = (CC(arrGridProp(intLenTemp, 0)) <> "Y" And arrGridProp(intLenTemp, 6) <> "Y" And arrGridProp(intLenTemp, 5) <> "Y")
                txtReplicate.AutoSize = False
                txtReplicate.Height = Twips2Pixel(345)
                txtReplicate.Width = Twips2Pixel(855)
                txtReplicate.Text = "Copy"
                txtReplicate.Font = CreateFont("Microsoft Sans Serif", 8.25, False, False, False)
                '
                bmpTmp = Me.GetType().Assembly.GetManifestResourceStream("TorviLin.Replicate.bmp")
                bmpImage = New Bitmap(bmpTmp)
                bmpImage.MakeTransparent(Color.Silver)
                txtReplicate.Image = bmpImage
                txtReplicate.ImageAlign = ContentAlignment.MiddleLeft
                txtReplicate.TextAlign = ContentAlignment.MiddleRight
                txtReplicate.Tag = intUDFLoop
                '
                AddHandler txtReplicate.Click, AddressOf GridReplicate_Click
                '
                arrGridProp(intLenTemp, 15) = txtReplicate
                '
                '-------------------------
                '
                txtOpen = New Button()
                txtOpen.UseVisualStyleBackColor = True
                tabReference.TabPages(CInt(arrGrids(intUDFLoop, 7)) - 1).Controls.Add(txtOpen)
                ' Open is shown for every grid that is not view-only; no hide flag applies to it.
                txtOpen.Visible = (CC(arrGridProp(intLenTemp, 0)) <> "Y")
                txtOpen.AutoSize = False
                txtOpen.Height = Twips2Pixel(345)
                txtOpen.Width = Twips2Pixel(855)
                txtOpen.Text = "Open"
                txtOpen.Font = CreateFont("Microsoft Sans Serif", 8.25, False, False, False)
                '
                bmpTmp = Me.GetType().Assembly.GetManifestResourceStream("TorviLin.Open.bmp")
                bmpImage = New Bitmap(bmpTmp)
                bmpImage.MakeTransparent(Color.Silver)
                txtOpen.Image = bmpImage
                txtOpen.ImageAlign = ContentAlignment.MiddleLeft
                txtOpen.TextAlign = ContentAlignment.MiddleRight
                txtOpen.Tag = intUDFLoop
                '
                AddHandler txtOpen.Click, AddressOf GridOpen_Click
                '
                arrGridProp(intLenTemp, 16) = txtOpen
                '
                '-------------------------
                '
                txtDelete = New Button()
                txtDelete.UseVisualStyleBackColor = True
                tabReference.TabPages(CInt(arrGrids(intUDFLoop, 7)) - 1).Controls.Add(txtDelete)
                ' Delete depends on view-only and HideDelete, independently of the Add flag.
                txtDelete.Visible = (CC(arrGridProp(intLenTemp, 0)) <> "Y" And arrGridProp(intLenTemp, 7) <> "Y")
                txtDelete.AutoSize = False
                txtDelete.Height = Twips2Pixel(345)
                txtDelete.Width = Twips2Pixel(855)
                txtDelete.Text = "Delete"
                txtDelete.Font = CreateFont("Microsoft Sans Serif", 8.25, False, False, False)
                '
                bmpTmp = Me.GetType().Assembly.GetManifestResourceStream("TorviLin.DELETE.BMP")
                bmpImage = New Bitmap(bmpTmp)
                bmpImage.MakeTransparent(Color.Silver)
                txtDelete.Image = bmpImage
                txtDelete.ImageAlign = ContentAlignment.MiddleLeft
                txtDelete.TextAlign = ContentAlignment.MiddleRight
                txtDelete.Tag = intUDFLoop
                '
                AddHandler txtDelete.Click, AddressOf GridDelete_Click
                '
                arrGridProp(intLenTemp, 17) = txtDelete
                '
                '-------------------------
                '
                txtPrint = New Button()
                txtPrint.UseVisualStyleBackColor = True
                tabReference.TabPages(CInt(arrGrids(intUDFLoop, 7)) - 1).Controls.Add(txtPrint)
                ' Print depends on view-only and HidePrint only.
                txtPrint.Visible = (CC(arrGridProp(intLenTemp, 0)) <> "Y" And arrGridProp(intLenTemp, 8) <> "Y")
                txtPrint.AutoSize = False
                txtPrint.Height = Twips2Pixel(345)
                txtPrint.Width = Twips2Pixel(855)
                txtPrint.Text = "Print"
                txtPrint.Font = CreateFont("Microsoft Sans Serif", 8.25, False, False, False)
                '
                bmpTmp = Me.GetType().Assembly.GetManifestResourceStream("TorviLin.PRINT.BMP")
                bmpImage = New Bitmap(bmpTmp)
                bmpImage.MakeTransparent(Color.Silver)
                txtPrint.Image = bmpImage
                txtPrint.ImageAlign = ContentAlignment.MiddleLeft
                txtPrint.TextAlign = ContentAlignment.MiddleRight
                txtPrint.Tag = intUDFLoop
                '
                AddHandler txtPrint.Click, AddressOf GridPrint_Click
                '
                arrGridProp(intLenTemp, 18) = txtPrint
                '
                '-------------------------
                '
                '   assign adjusted height to master grid
                '
                If CC(arrGridProp(intLenTemp, 0)) <> "Y" Then
                    ' For an editable grid, a stored height of 0 falls back to Twips2Pixel(1500),
                    ' then the Add button's height plus 3 pixels is taken off. If bottom plus
                    ' button height plus Twips2Pixel(150) passes lngMaxHeight, the new maximum
                    ' uses Twips2Pixel(300) instead. Example: Top 10, grid 200, button 23, margins
                    ' of 10 and 20 pixels; 243 exceeds 240, so lngMaxHeight becomes 253.
                    .Height = IIf(NC(arrGrids(intUDFLoop, 5)) = 0, Twips2Pixel(1500), Twips2Pixel(arrGrids(intUDFLoop, 5))) - txtNew.Height - 3
                    .Width = IIf(NC(arrGrids(intUDFLoop, 6)) = 0, Twips2Pixel(1500), Twips2Pixel(arrGrids(intUDFLoop, 6)))
                    '
                    If .Top + .Height + txtNew.Height + Twips2Pixel(150) > lngMaxHeight Then
                        '
                        lngMaxHeight = .Top + .Height + txtNew.Height + Twips2Pixel(300)
                        '
                    End If
                    '
                Else
                    ' A view-only grid has no buttons, so a stored height or width of 0 fills the
                    ' tab page instead. lngMaxHeight then only needs to reach the grid's own
                    ' bottom edge.
                    .Height = IIf(NC(arrGrids(intUDFLoop, 5)) = 0, tpgGrid.Height, Twips2Pixel(arrGrids(intUDFLoop, 5)))
                    .Width = IIf(NC(arrGrids(intUDFLoop, 6)) = 0, tpgGrid.Width, Twips2Pixel(arrGrids(intUDFLoop, 6)))
                    '
                    If .Top + .Height > lngMaxHeight Then
                        '
                        lngMaxHeight = .Top + .Height
                        '
                    End If
                    '
                End If
                '
                .Tag = intUDFLoop
                ' lngMaxWidth grows to the right edge of the widest grid placed, whether view-only
                ' or not.
                If .Left + .Width > lngMaxWidth Then
                    '
                    lngMaxWidth = .Left + .Width
                    '
                End If
                '
                '   setup fields_columns
                '
                If arrGrids(intUDFLoop, 19) = "Y" Then
                    '
                    strSQL = "SELECT CSize, SLabel, Column_ref FROM RefGridsFields " & _
                        "WHERE RefGridsFields.Tab_LinkID = " & TableNumber & " " & _
                        "AND RefGridsFields.Grid_ID = " & arrGrids(intUDFLoop, 0) & " " & _
                        "ORDER BY RefGridsFields.Column_ref"
                    '
                    If Not objRefCommonDB.OpenArraySet(
                        strSQL, arrLkup) Then Exit Sub
                    '
                    '
                    intLoop = arrLkup.ArrayCount
                    ' In the UDFGrid "Y" branch, columns come straight from this grid's
                    ' RefGridsFields rows, with no join, where clause or sort built. arrRefCol
                    ' gets fixed placeholders, with Column_Ref at column 3 and SLabel at column 7,
                    ' unlike the linked branch.
                    ReDim arrRefCol(intLoop, 9)
                    '
                    With arrLkup
                        ' An empty set adds no columns, leaving only the hidden key column.
                        If Not .IsEmptySet Then
                            .MoveFirst()
                            While Not .EOF
                                '
                                arrRefCol(arrLkup.AbsolutePosition, 0) = "C"  ' ALIGN
                                arrRefCol(arrLkup.AbsolutePosition, 1) = "N"   ' CTYPE
                                arrRefCol(arrLkup.AbsolutePosition, 2) = 0    ' CTYPE
                                arrRefCol(arrLkup.AbsolutePosition, 3) = arrLkup.DefField("Column_Ref").Value(-1)  ' COLUMN REF
                                arrRefCol(arrLkup.AbsolutePosition, 5) = ""   ' LINKHARD
                                arrRefCol(arrLkup.AbsolutePosition, 6) = "A"  ' TempOrder
                                arrRefCol(arrLkup.AbsolutePosition, 4) = ""    ' TABLENAME
                                arrRefCol(arrLkup.AbsolutePosition, 7) = arrLkup.DefField("SLabel").Value(-1)
                                arrRefCol(arrLkup.AbsolutePosition, 8) = False   ' LINKHARD
                                '
                                clm = New DataGridViewColumn()
                                With clm
                                    .HeaderText = arrLkup.DefField("SLabel").Value(-1)
                                    .Width = Twips2Pixel(arrLkup.DefField("CSize").Value(-1))
                                    ' A converted width of 5 or less hides the column while it
                                    ' stays in arrRefCol.
                                    If .Width <= 5 Then
                                        .Visible = False
                                    End If
                                    .CellTemplate = New DataGridViewTextBoxCell()
                                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                                End With
                                '
                                flxThisGrid.Columns.Add(clm)
                                '
                                .MoveNext()
                                '
                            End While
                        End If
                    End With
                    '
                Else
                    '
                    strSQL = "SELECT RefParent.TableName, RefColumn.CName " & _
                        "FROM RefGridsLink, RefColumn, RefParent " & _
                        "WHERE RefGridsLink.Tab_LinkID = " & TableNumber & " " & _
                        "AND RefGridsLink.Grid_ID = " & arrGrids(intUDFLoop, 0) & " " & _
                        "AND RefColumn.Tab_LinkID = " & TableNumber & " " & _
                        "AND RefColumn.Col_ID = RefGridsLink.Col_ID AND RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
                        "ORDER BY RefGridsLink.Col_ID"
                    '
                    If Not objRefCommonDB.OpenSQL(strSQL, arrUDFCol, Nothing, False) Then Exit Sub
                    '
                    strSQL = "SELECT RefParent.TableName, RefColumn.CName " & _
                        "FROM RefGridsLink, RefColumn, RefParent " & _
                        "WHERE RefGridsLink.Tab_LinkID = " & TableNumber & " " & _
                        "AND RefGridsLink.Grid_ID = " & arrGrids(intUDFLoop, 0) & " " & _
                        "AND RefColumn.Tab_LinkID = " & arrGrids(intUDFLoop, 2) & " " & _
                        "AND RefColumn.Col_ID = RefGridsLink.Child_Col_ID AND RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
                        "ORDER BY RefGridsLink.Col_ID"
                    ' arrUDFCol gives the master table and column for each RefGridsLink row, and
                    ' arrUDFChildCol the child table and column from Child_Col_ID. Both are
                    ' ordered by RefGridsLink.Col_ID, so row i of each describes the same link and
                    ' they are indexed together.
                    If Not objRefCommonDB.OpenSQL(strSQL, arrUDFChildCol, Nothing, False) Then Exit Sub
                    '
                    arrFieldList = Nothing
                    '
                    If Not IsNothing(arrUDFCol) Then
                        '


                        intLoop = UBound(arrUDFCol, 1)
                        ' arrFieldList row i pairs the trimmed, upper-cased master column name (0)
                        ' with the child column name (1). It is stored at arrMasterGrids column 6
                        ' and stays Nothing when the grid has no links.
                        ReDim arrFieldList(intLoop, 1)
                        '
                        For intUDFColLoop = 0 To intLoop
                            arrFieldList(intUDFColLoop, 0) = Trim(UCase(arrUDFCol(intUDFColLoop, 1)))
                            arrFieldList(intUDFColLoop, 1) = Trim(UCase(arrUDFChildCol(intUDFColLoop, 1)))
                            '
                            intSearch = InStr(strTableJoin, "INNER JOIN " & arrUDFCol(intUDFColLoop, 0))
                            ' The first link to a master table wraps the join in parentheses, and
                            ' a later link to that table is folded into its ON clause. Example:
                            ' from ORDERS, link CUST.CID = ORDERS.CUSTID gives "(ORDERS INNER JOIN
                            ' CUST ON CUST.CID = ORDERS.CUSTID)".
                            If intSearch = 0 Then
                                strTableJoin = "(" & strTableJoin & " INNER JOIN " & arrUDFCol(intUDFColLoop, 0) & " ON " & arrUDFCol(intUDFColLoop, 0) & "." & arrUDFCol(intUDFColLoop, 1) & " = " & arrUDFChildCol(intUDFColLoop, 0) & "." & arrUDFChildCol(intUDFColLoop, 1) & ")"
                            Else
                                ' Searching from the join's position finds the first ")" after it,
                                ' which closed that join when it was made, and the new condition
                                ' goes just before it. Continuing the example, a link CUST.REGION
                                ' = ORDERS.REGION gives "... ON CUST.CID = ORDERS.CUSTID AND
                                ' CUST.REGION = ORDERS.REGION)".
                                intSearch = InStr(intSearch, strTableJoin, ")") ' FIND FIRST ) AFTER JOIN
                                strTableJoin = VB.Left(strTableJoin, intSearch - 1) & " AND " & arrUDFCol(intUDFColLoop, 0) & "." & arrUDFCol(intUDFColLoop, 1) & " = " & arrUDFChildCol(intUDFColLoop, 0) & "." & arrUDFChildCol(intUDFColLoop, 1) & Mid(strTableJoin, intSearch)
                            End If
                            '
                        Next intUDFColLoop

                    End If
                    '

                    strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefGridsFields.CSize, RefGridsFields.SLabel, " & _
                        "RefGridsFields.Sort, RefColumn.CType, RefGridsFields.Link, RefGridsFields.Child_Col_ID, " & _
                        "RefGridsFields.Column_Ref, RefColumn.InclTime, RefColumn.CDecDigits, RefColumn.CustomFormat, " & _
                        "RefColumn.Visible, RefColumn.Enabled, RefColumn.CProp, RefColumn.cCombo " & _
                        "FROM RefGridsFields, RefColumn, RefParent " & _
                        "WHERE RefGridsFields.Tab_LinkID = " & TableNumber & " " & _
                        "AND RefGridsFields.Grid_ID = " & arrGrids(intUDFLoop, 0) & " " & _
                        "AND RefColumn.Tab_LinkID = " & arrGrids(intUDFLoop, 2) & " " & _
                        "AND RefColumn.Col_ID = RefGridsFields.Child_Col_ID AND RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & _
                        "ORDER BY RefGridsFields.Column_ref"
                    '
                    If Not objRefCommonDB.OpenSQL(strSQL, arrColList, Nothing, False) Then Exit Sub
                    '
                    If Not IsNothing(arrColList) Then
                        '
                        ' collect columns
                        '
                        intLoop = UBound(arrColList, 1)
                        ' arrRefCol gets one row per linked field, in Column_ref order like the
                        ' grid's columns.
                        ReDim arrRefCol(intLoop, 9)
                        '
                        For intColLoop = 0 To intLoop
                            '
                            blnSub = True
                            ' Each column starts as a plain, left-aligned column of its own table.
                            ' When Link is "Y", a UNION query returns the lookup's key column
                            ' tagged 'A' and its display column tagged 'B', so the key sits at row
                            ' 0 and the display at row 1. Only exactly two rows make it a lookup;
                            ' any other result leaves blnSub True.
                            alnColumn = DataGridViewContentAlignment.MiddleLeft
                            '
                            If CC(arrColList(intColLoop, 6)) = "Y" Then ' LINKHARD
                                ' is lookup
                                strSQL = "SELECT RefParent.Tablename, RefColumn.CName, " & _
                                    "RefColumn.CType, RefParent.DefWhereClause, 'A' As TempOrder " & _
                                    "FROM RefGridsFields, RefParent, RefColumn " & _
                                    "WHERE RefGridsFields.Link_Tab_LinkID = RefParent.Tab_LinkID " & _
                                    "AND RefGridsFields.Link_Tab_LinkID = RefColumn.Tab_LinkID " & _
                                    "AND RefGridsFields.Link_Col_ID = RefColumn.Col_ID " & _
                                    "AND RefGridsFields.Tab_LinkID = " & TableNumber & " " & _
                                    "AND RefGridsFields.Grid_ID = " & arrGrids(intUDFLoop, 0) & " " & _
                                    "AND RefGridsFields.Child_Col_ID = " & arrColList(intColLoop, 7) & " " & _
                                    "AND RefGridsFields.Column_Ref = " & arrColList(intColLoop, 8) & " " & _
                                    "UNION " & _
                                    "SELECT RefParent.Tablename, RefColumn.CName, " & _
                                    "RefColumn.CType, RefParent.DefWhereClause, 'B' As TempOrder " & _
                                    "FROM RefGridsFields, RefParent, RefColumn " & _
                                    "WHERE RefGridsFields.Link_Tab_LinkID = RefParent.Tab_LinkID AND " & _
                                    "RefGridsFields.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " & _
                                    "RefGridsFields.Link_Disp_Col_ID = RefColumn.Col_ID AND " & _
                                    "RefGridsFields.Tab_LinkID = " & TableNumber & " AND " & _
                                    "RefGridsFields.Grid_ID = " & arrGrids(intUDFLoop, 0) & " AND " & _
                                    "RefGridsFields.Child_Col_ID = " & arrColList(intColLoop, 7) & " AND " & _
                                    "RefGridsFields.Column_Ref = " & arrColList(intColLoop, 8) & " " & _
                                    "ORDER BY TempOrder"
                                '
                                If Not objRefCommonDB.OpenSQL(strSQL, arrUDFJoins, Nothing, False) Then Exit Sub
                                '
                                If Not IsNothing(arrUDFJoins) Then
                                    '
                                    If UBound(arrUDFJoins, 1) = 1 Then
                                        '
                                        blnSub = False
                                        '
                                        strLTemp = WF2(arrUDFJoins(0, 0), intDBType)
                                        '
                                        CommonRef.Add2Joins(intDBType, WF2(arrColList(intColLoop, 0), intDBType), WF2(arrColList(intColLoop, 1), intDBType), strLTemp, WF2(arrUDFJoins(0, 1), intDBType), strTableJoin, strLinkWhere, True, "", "")
                                        '
                                        sTempJoin = strLTemp
                                        '
                                        '
                                        ' SECOND BASE CHECK
                                        '
                                        If Len(Trim(CC(arrUDFJoins(0, 3)))) > 0 And UCase(arrUDFJoins(0, 0)) <> UCase(strLTemp) Then
                                            '
                                            arrUDFJoins(0, 3) = Replace(UCase(arrUDFJoins(0, 3)), UCase(arrUDFJoins(0, 0)) & ".", UCase(strLTemp) & ".")
                                            '
                                        End If
                                        '
                                        arrUDFJoins(0, 0) = strLTemp
                                        ' CommonRef.Add2Joins extends strTableJoin and
                                        ' strLinkWhere, and whatever strLTemp holds afterwards
                                        ' names the lookup table from then on. When the names
                                        ' differ, "OLD." prefixes in the lookup's DefWhereClause
                                        ' become "NEW."; for example, CUST renamed CUST1 turns
                                        ' "Cust.Active = 1" into "CUST1.ACTIVE = 1", upper-casing
                                        ' the whole clause.
                                        arrUDFJoins(1, 0) = strLTemp
                                        '
                                        NewJoin = arrUDFJoins(1, 0) & "." & arrUDFJoins(1, 1)
                                        ' The select list and sort use the lookup's display column
                                        ' rather than the key column.
                                        strTblLst = strTblLst & NewJoin & ", "
                                        '
                                        Select Case CC(arrColList(intColLoop, 4))
                                            ' Sort "A" or "D" adds an ascending or descending
                                            ' term; any other value leaves the column out of the
                                            ' order by.
                                            Case "A"
                                                strOrderBy = strOrderBy & arrUDFJoins(1, 0) & "." & arrUDFJoins(1, 1) & " ASC, "
                                            Case "D"
                                                strOrderBy = strOrderBy & arrUDFJoins(1, 0) & "." & arrUDFJoins(1, 1) & " DESC, "
                                        End Select
                                        '
                                        If Len(Trim(CC(arrUDFJoins(0, 3)))) > 0 Then
                                            ' The lookup table's own DefWhereClause, renamed above
                                            ' if needed, is added as one more condition ending in
                                            ' " AND ".
                                            strLinkWhere = strLinkWhere & CC(arrUDFJoins(0, 3)) & " AND "
                                        End If
                                        '
                                        ' check join if not in main query
                                        strSQL = "SELECT RefAddLinks.Parent_Col_ID, RefParent.TableName, RefColumn.CName " & _
                                            "FROM RefAddLinks, RefParent, RefColumn " & _
                                            "WHERE RefAddLinks.Tab_LinkID = " & TableNumber & " " & _
                                            "AND RefAddLinks.Col_ID = " & arrColList(intColLoop, 7) & " " & _
                                            "AND RefAddLinks.Grid_ID = " & arrGrids(intUDFLoop, 0) & " " & _
                                            "AND RefAddLinks.LinkType = 'H' " & _
                                            "AND RefParent.Tab_LinkID = RefAddLinks.Link_Tab_LinkID " & _
                                            "AND RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID " & _
                                            "AND RefColumn.Col_ID = RefAddLinks.Link_Col_ID " & _
                                            "ORDER BY RefAddLinks.Column_Ref"
                                        '
                                        If objRefCommonDB.OpenSQL(strSQL, arrParAdd, Nothing, False) Then
                                            '
                                            If Not IsNothing(arrParAdd) Then
                                                '
                                                For intParLoop = 0 To UBound(arrParAdd, 1)
                                                    ' RefAddLinks rows of type 'H' add extra join
                                                    ' conditions for this lookup. The inner query does
                                                    ' not depend on intParColLoop, and both paths leave
                                                    ' after the first pass, so each arrParAdd row is
                                                    ' handled once. A failed or empty child-column
                                                    ' lookup skips only that row.
                                                    For intParColLoop = 0 To UBound(arrColList, 1)
                                                        '
                                                        strSQL = "SELECT CName FROM RefColumn " & _
                                                            "WHERE Tab_LinkID = " & arrGrids(intUDFLoop, 2) & " AND " & _
                                                            "Col_ID = " & arrParAdd(intParLoop, 0)
                                                        '
                                                        If Not objRefCommonDB.OpenSQL(strSQL, arrParCol, Nothing, False) OrElse IsNothing(arrParCol) Then Exit For
                                                        '
                                                        strLTemp = sTempJoin
                                                        ' strLTemp is reset to sTempJoin so each extra
                                                        ' condition targets the lookup name from the first
                                                        ' Add2Joins call, and the result overwrites
                                                        ' arrParAdd column 1.
                                                        CommonRef.Add2Joins(intDBType, WF2(arrColList(intColLoop, 0), intDBType), WF2(arrParCol(0, 0), intDBType), strLTemp, WF2(arrParAdd(intParLoop, 2), intDBType), strTableJoin, strLinkWhere, False, WF2(arrParAdd(intParLoop, 1), intDBType), "")
                                                        arrParAdd(intParLoop, 1) = strLTemp
                                                        Exit For
                                                        '
                                                    Next intParColLoop
                                                Next intParLoop
                                            End If
                                        End If
                                        '
                                        '   set align if needed
                                        '
                                        alnColumn = DataGridViewContentAlignment.MiddleLeft
                                        '
                                        If InStr("A|S|N", arrUDFJoins(1, 2)) > 0 Then ' CTYPE - DBTYPE
                                            ' Alignment follows the display column's CType (lookup
                                            ' row 1, column 2): A, S and N align right, all others
                                            ' left.
                                            alnColumn = DataGridViewContentAlignment.MiddleRight
                                        End If
                                        '
                                    End If
                                    '
                                End If
                                '
                            Else
                                alnColumn = DataGridViewContentAlignment.MiddleLeft
                                '
                                If InStr("A|S|N", arrColList(intColLoop, 5)) > 0 Then ' CTYPE - DBTYPE
                                    ' Non-lookup columns apply the same rule to their own CType
                                    ' (arrColList column 5).
                                    alnColumn = DataGridViewContentAlignment.MiddleRight
                                End If
                                '
                            End If
                            '
                            If blnSub Then
                                ' Plain columns add their RefParent.TableName and RefColumn.CName
                                ' as Table.Column, with the same Sort handling as lookups.
                                NewJoin = arrColList(intColLoop, 0) & "." & arrColList(intColLoop, 1)
                                strTblLst = strTblLst & NewJoin & ", "
                                '
                                Select Case CC(arrColList(intColLoop, 4))
                                    Case "A"
                                        strOrderBy = strOrderBy & arrColList(intColLoop, 0) & "." & arrColList(intColLoop, 1) & " ASC, "
                                    Case "D"
                                        strOrderBy = strOrderBy & arrColList(intColLoop, 0) & "." & arrColList(intColLoop, 1) & " DESC, "
                                End Select
                                '
                            End If
                            '
                            intColWidth = Twips2Pixel(arrColList(intColLoop, 2))
                            ' A converted width of 0 becomes 67, so a zero CSize gives a visible
                            ' default-width column; only a nonzero width of 5 or less hides it.
                            intColWidth = IIf(intColWidth = 0, 67, intColWidth)
                            strTempField = CC(arrColList(intColLoop, 3))
                            ' An empty SLabel falls back to the column's CName for the header.
                            strTempField = IIf(Len(strTempField) = 0, arrColList(intColLoop, 1), strTempField)
                            '
                            arrRefCol(intColLoop, 0) = arrColList(intColLoop, 5)
                            arrRefCol(intColLoop, 1) = arrColList(intColLoop, 9)
                            arrRefCol(intColLoop, 2) = arrColList(intColLoop, 7)
                            arrRefCol(intColLoop, 3) = arrColList(intColLoop, 8)
                            arrRefCol(intColLoop, 5) = arrColList(intColLoop, 11)
                            arrRefCol(intColLoop, 6) = "A"
                            arrRefCol(intColLoop, 7) = NewJoin
                            ' A column is editable only when RefColumn.Visible and Enabled are
                            ' both "Y" and CProp is "E".
                            arrRefCol(intColLoop, 8) = arrColList(intColLoop, 12) = "Y" And arrColList(intColLoop, 13) = "Y" And arrColList(intColLoop, 14) = "E"
                            arrRefCol(intColLoop, 9) = arrColList(intColLoop, 15)
                            arrRefCol(intColLoop, 4) = ""
                            ' Types N, A and S with CDecDigits above 0 get "0." followed by that
                            ' many zeros, so CDecDigits 2 gives "0.00". All other columns keep an
                            ' empty format.
                            If InStr("NAS", arrColList(intColLoop, 5)) > 0 And NC(arrColList(intColLoop, 10)) > 0 Then
                                arrRefCol(intColLoop, 4) = "0." & StrDup(CInt(arrColList(intColLoop, 10)), "0")
                            End If
                            '
                            ' ADD column to grid
                            '
                            If arrRefCol(intColLoop, 8) Then
                                ' Editable columns get a class by CType: C is text when cCombo is
                                ' "N" and combo otherwise, D is a date column, and N, S and A are
                                ' numeric when cCombo is "N" and combo otherwise. Any other CType,
                                ' and every non-editable column, becomes plain text with column 8
                                ' reset to False.
                                Select Case arrColList(intColLoop, 5).ToString()
                                    Case "C"
                                        If arrRefCol(intColLoop, 9) = "N" Then
                                            clm = New GridTextColumn()
                                        Else
                                            clm = New GridComboColumn()
                                        End If
                                    Case "D"
                                        clm = New GridDateColumn()
                                    Case "N", "S", "A"
                                        If arrRefCol(intColLoop, 9) = "N" Then
                                            clm = New GridNumericColumn()
                                        Else
                                            clm = New GridComboColumn()
                                        End If
                                    Case Else
                                        clm = New DataGridViewColumn()
                                        clm.CellTemplate = New DataGridViewTextBoxCell()
                                        arrRefCol(intColLoop, 8) = False
                                End Select
                            Else
                                clm = New DataGridViewColumn()
                                clm.CellTemplate = New DataGridViewTextBoxCell()
                                arrRefCol(intColLoop, 8) = False
                            End If
                            '
                            With clm
                                .HeaderText = strTempField
                                .Width = intColWidth
                                '
                                If intColWidth <= 5 Then
                                    .Visible = False
                                End If
                                ' The alignment chosen above is applied through the column's
                                ' default cell style.
                                .DefaultCellStyle.Alignment = alnColumn
                                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            End With
                            '
                            flxThisGrid.Columns.Add(clm)
                            '
                        Next intColLoop

                        ' Each column adds exactly one "Table.Column, " entry on whichever path it
                        ' takes, so the list always ends with ", " here and the last two
                        ' characters are dropped. The order by may be empty and is trimmed only
                        ' when it is not.
                        strTblLst = VB.Left(strTblLst, Len(strTblLst) - 2)
                        If strOrderBy <> "" Then
                            strOrderBy = VB.Left(strOrderBy, Len(strOrderBy) - 2)
                        End If
                        '
                        If VB.Right(strLinkWhere, 5) = " AND " Then
                            ' The final " AND " is removed, so a clause built only from "ACTIVE =
                            ' 1 AND " becomes "ACTIVE = 1"; this strip happens only in the linked
                            ' branch.
                            strLinkWhere = VB.Left(strLinkWhere, Len(strLinkWhere) - 5)
                        End If
                        '
                    End If
                    '
                End If
                '
            End With
            '
            ' copy to final array to place in parameter
            '
            arrMasterGrids(intUDFLoop, 1) = strParentTable ' PARENT TABLE
            ' Row intUDFLoop of arrMasterGrids lines up with arrGrids and the buttons' Tag. Column
            ' 1 keeps the bare table, column 2 the table with all joins, and column 3 the combined
            ' where clause.
            arrMasterGrids(intUDFLoop, 2) = strTableJoin ' PARENT TABLE WITH JOINS
            arrMasterGrids(intUDFLoop, 3) = strLinkWhere ' DEFWHERECLAUSE
            ' Column 10 keeps the grid's DefWhereClause as read, apart from the combined clause in
            ' column 3.
            arrMasterGrids(intUDFLoop, 10) = CC(arrGrids(intUDFLoop, 11)) ' DEF WHERE CLAUSE 1 (INCREMENT COL WHERE)
            '
            arrMasterGrids(intUDFLoop, 4) = strOrderBy  ' DEFSORT
            ' For UDFGrid grids these stay an empty string and Nothing, because only the linked
            ' branch fills them.
            arrMasterGrids(intUDFLoop, 5) = strTblLst   ' DEF TABLE LIST
            arrMasterGrids(intUDFLoop, 6) = arrFieldList   ' DEF FIELDLIST
            '
            arrMasterGrids(intUDFLoop, 7) = strFDLabel  ' DISPLAY LABEL
            arrMasterGrids(intUDFLoop, 8) = strFDWidth  ' DISPLAY WIDTH
            ' Column 0 holds the grid's Child_Tab_LinkID, the same id used to pick RefColumn rows
            ' for its fields.
            arrMasterGrids(intUDFLoop, 0) = arrGrids(intUDFLoop, 2) ' GRIDS WITH
            ' This stores a reference to the array, not a copy. arrRefCol is cleared at the start
            ' of each grid.
            arrMasterGrids(intUDFLoop, 9) = arrRefCol  ' UDF FIELDS
            ' Column 11 keeps GridTab one-based as read, unlike arrGridProp column 1. Column 12
            ' takes Container_Tab, and column 13 starts False for every grid.
            arrMasterGrids(intUDFLoop, 11) = arrGrids(intUDFLoop, 7) ' UDF TAB
            arrMasterGrids(intUDFLoop, 12) = arrGrids(intUDFLoop, 13) ' VIRTUAL TABLE
            arrMasterGrids(intUDFLoop, 13) = False   ' GRID DISABLED
            ' Column 14 holds the UDFGrid flag that chose the branch above, and column 15 the
            ' Grid_ID used in every RefGridsFields and RefAddLinks query. After the loop,
            ' SetUDFContainersGrid gets arrGrids, arrGridProp and lngMaxHeight once all grids
            ' exist.
            arrMasterGrids(intUDFLoop, 14) = arrGrids(intUDFLoop, 19) ' MASTER GRID VISIBLE COLUMN
            arrMasterGrids(intUDFLoop, 15) = arrGrids(intUDFLoop, 0) ' GRID ID
            '
        Next intUDFLoop
        '
        ' check container_ref and place it on the corresponding tab
        '
        SetUDFContainersGrid(arrGrids, arrGridProp, lngMaxHeight)
        '
    End Sub

End Class
