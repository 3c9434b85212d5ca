''' <summary>
''' Edits one grid on a screen: which child table feeds it, which parent and child columns join the
''' two tables, and which child columns appear on the grid with their display settings. Form_Load
''' reads the RefParent, RefColumn, RefAddLinks, RefGrids, RefGridsLink and RefGridsFields rows for
''' Tab_LinkID and Grid_ID into list boxes and into the in-memory arrays m_arrGridsLink,
''' m_arrGridsFields and m_arrAddLink. Drag and drop between the list boxes, the column dialogs and
''' the move buttons then change the lists and the arrays together, so that list position N in
''' lstGridFields or lstUDFGridFields stays matched to a row of m_arrGridsFields. cmdOK_Click
''' validates, rebuilds the link rows from the paired link lists, and replaces this grid's rows in
''' one transaction. The caller must set objRefCommonDB, Tab_LinkID and Grid_ID before the form
''' loads, since every query uses them.
''' </summary>
Public Class frmChildGrid

    ''' <summary>
    ''' Shared data layer for every query and for the save transaction; it is also handed on to
    ''' frmGridColumn when a grid column is edited.
    ''' </summary>
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public Grid_ID As Long 'Index value from the Screen - used in Screen Wizard only
    Public Tab_LinkID As Long ' RefTableLink value for the param Parent  - used in Screen Wizard only

    ''' <summary>
    ''' "Y" marks a grid whose columns are free-standing entries in lstUDFGridFields rather than
    ''' child table columns; it picks the panel, the validation rules and whether LoadColumns clears
    ''' m_arrGridsFields.
    ''' </summary>
    Private UDFGrid As String

    ''' <summary>
    ''' Column indexes of m_arrGridsLink, in the same order as the RefGridsLink SELECT in Form_Load;
    ''' pGSLMAXCOLS is the highest index and is what AddRow receives.
    ''' </summary>
    Private Const pGSLGRID_ID = 0
    Private Const pGSLCOL_ID = 1
    Private Const pGSLCHILD_COL_ID = 2
    Private Const pGSLMAXCOLS = 2
    Private m_arrGridsLink As Object = Nothing

    ''' <summary>
    ''' Column indexes of m_arrGridsFields, matching the column order of the RefGridsFields SELECT
    ''' in Form_Load, so rows loaded from the database and rows built in code share one layout;
    ''' pGSFMAXCOLS is the highest index.
    ''' </summary>
    Private Const pGSFGRID_ID = 0
    Private Const pGSFCHILD_COL_ID = 1
    Private Const pGSFCSIZE = 2
    Private Const pGSFSLABEL = 3
    Private Const pGSFSORT = 4
    Private Const pGSFLINK = 5
    Private Const pGSFLINK_TAB_LINKID = 6
    Private Const pGSFLINK_COL_ID = 7
    Private Const pGSFLINK_DISP_COL_ID = 8
    Private Const pGSFCOLUMN_REF = 9
    Private Const pGSFSUMFIELD = 10
    Private Const pGSFWEBLINK = 11
    Private Const pGSFMAXCOLS = 11
    Private m_arrGridsFields As Object = Nothing

    ''' <summary>
    ''' Column indexes of m_arrAddLink, matching the first six columns of the RefAddLinks query;
    ''' cmdOK_Click writes indexes 0, 1, 2, 3 and 5 back into RefAddLinks.
    ''' </summary>
    Private Const pLKCOL_ID = 0
    Private Const pLKPARENT_COL_ID = 1
    Private Const pLKLINK_COL_ID = 2
    Private Const pLKLINKTYPE = 3
    Private Const pLKCHILDCNAME = 4
    Private Const pLKLINK_TAB_LINKID = 5
    Private Const pLKMAXCOLS = 5
    Private m_arrAddLink As Object

    ''' <summary>
    ''' Press position and flag for lstGridFields only; MouseDown records them, MouseMove uses them
    ''' to decide when to start a drag, and MouseUp resets them.
    ''' </summary>
    Private m_lngLeft As Long = 0
    Private m_lngTop As Long = 0
    Private m_blnDragging As Boolean = False

    Public Sub New()
        InitializeComponent()

        ' Silver pixels in the two arrow button images are made transparent so the button
        ' background shows through.
        Dim bmp As Bitmap = CType(cmdMoveDown.Image, Bitmap)
        bmp.MakeTransparent(Color.Silver)
        cmdMoveDown.Image = bmp
        bmp = CType(cmdMoveUp.Image, Bitmap)
        bmp.MakeTransparent(Color.Silver)
        cmdMoveUp.Image = bmp
    End Sub

    Private Sub cboChildTables_Click(ByVal Uniqueid As Object) Handles cboChildTables.DropDownChange

        ' A different child table invalidates the child column list, so the columns are reloaded
        ' from RefColumn.
        LoadColumns()

    End Sub
    Private Sub cmdAddUDFColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddUDFColumn.Click
        Dim currentRow As Integer
        ' A UDF column is not tied to a child table column, so its title, size and web link come
        ' only from frmGridsFields.
        Dim x As New frmGridsFields
        x.ShowDialog()

        If x.OK2Save = True Then

            ' The new row is taken to be the last one, and the title is appended to the end of
            ' lstUDFGridFields, so list position and array row stay in step.
            m_arrGridsFields = AddRow(m_arrGridsFields, 11)
            currentRow = UBound(m_arrGridsFields, 1)

            m_arrGridsFields(currentRow, pGSFGRID_ID) = Grid_ID   'set the grid_id to the current grid's newly added column
            ' Zero is stored as the child column because a UDF column has no RefColumn entry; sum,
            ' sort and link default to "N".
            m_arrGridsFields(currentRow, pGSFCHILD_COL_ID) = 0
            m_arrGridsFields(currentRow, pGSFSUMFIELD) = "N"
            m_arrGridsFields(currentRow, pGSFWEBLINK) = x.WebLink
            m_arrGridsFields(currentRow, pGSFSORT) = "N"
            m_arrGridsFields(currentRow, pGSFLINK) = "N"

            m_arrGridsFields(currentRow, pGSFSLABEL) = x.ColumnTitle
            m_arrGridsFields(currentRow, pGSFCSIZE) = x.ColumnSize
            lstUDFGridFields.Items.Add(x.ColumnTitle)

        End If

    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
    Private Sub cmdDeleteUDFColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteUDFColumn.Click
        Dim i As Integer
        Dim intIndex As Integer ' store the index of the item to delete

        ' Nothing is removed unless a list entry is selected.
        If lstUDFGridFields.SelectedIndex >= 0 Then

            If IsNothing(m_arrGridsFields) = False Then
                Dim intRows As Integer = UBound(m_arrGridsFields, 1)
                ' Finds the first array row that belongs to this grid; that row index is the
                ' offset between list positions and array rows. If no row matches, the loop leaves
                ' i one past the last row.
                For i = 0 To intRows
                    If Grid_ID = m_arrGridsFields(i, pGSFGRID_ID) Then
                        Exit For
                    End If
                Next

                ' List position plus offset gives the array row, e.g. with this grid's rows
                ' starting at 0 and item 2 selected, row 2 is removed.
                intIndex = lstUDFGridFields.SelectedIndex + i
                m_arrGridsFields = RemoveRow(m_arrGridsFields, intIndex)

                ' The list entry is removed after the array row so both shrink at the same
                ' position.
                lstUDFGridFields.Items.RemoveAt(lstUDFGridFields.SelectedIndex)
            End If
        Else
            MsgBox("Please select a column!", MsgBoxStyle.Exclamation, "Screen Wizard")
        End If


    End Sub
    Private Sub cmdEditUDFColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditUDFColumn.Click
        Dim currentRow As Integer
        Dim intRows As Integer
        Dim i As Integer

        Dim x As New frmGridsFields()

        If lstUDFGridFields.SelectedIndex >= 0 Then

            If IsNothing(m_arrGridsFields) = False Then
                intRows = UBound(m_arrGridsFields, 1)
                ' Same offset search as the delete handler: the first array row whose grid id
                ' equals Grid_ID is matched to list position 0.
                For i = 0 To intRows
                    If Grid_ID = m_arrGridsFields(i, pGSFGRID_ID) Then
                        Exit For
                    End If
                Next

                currentRow = lstUDFGridFields.SelectedIndex + i
                With x
                    ' The dialog starts from the stored title, size and web link; only when it
                    ' reports OK2Save are all three written back and the list text refreshed.
                    .ColumnTitle = Trim(CC(m_arrGridsFields(currentRow, pGSFSLABEL)))
                    .ColumnSize = NC(m_arrGridsFields(currentRow, pGSFCSIZE))
                    .WebLink = CC(m_arrGridsFields(currentRow, pGSFWEBLINK))
                    .ShowDialog()
                    If .OK2Save Then
                        m_arrGridsFields(currentRow, pGSFSLABEL) = .ColumnTitle
                        m_arrGridsFields(currentRow, pGSFCSIZE) = .ColumnSize
                        m_arrGridsFields(currentRow, pGSFWEBLINK) = .WebLink
                        lstUDFGridFields.Items(lstUDFGridFields.SelectedIndex) = .ColumnTitle
                    End If
                End With

            End If
            x = Nothing
        Else
            MsgBox("Please select a column!", MsgBoxStyle.Exclamation, "Screen Wizard")
        End If

    End Sub
    Private Sub cmdEditCombo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditCombo.Click

        Dim intRows As Integer
        Dim currentRow As Integer
        Dim intSize As Long
        Dim strSLabel As String
        Dim i As Integer
        Dim x As New frmGridColumn()


        If lstGridFields.SelectedIndex >= 0 Then

            If IsNothing(m_arrGridsFields) = False Then
                intRows = UBound(m_arrGridsFields, 1)
                ' Same offset search as the UDF handlers; list position plus the first row of this
                ' grid gives the array row.
                For i = 0 To intRows
                    If Grid_ID = m_arrGridsFields(i, pGSFGRID_ID) Then
                        Exit For
                    End If
                Next

                currentRow = lstGridFields.SelectedIndex + i

                With x
                    .objRefCommonDB = objRefCommonDB
                    ' The dialog receives the selected child table's Tab_LinkID as its parent
                    ' table, together with the column being edited and the current additional link
                    ' rows.
                    .ParentTab_LinkID = cboChildTables.ItemData(cboChildTables.ListIndex)

                    .Col_ID = m_arrGridsFields(currentRow, pGSFCHILD_COL_ID)
                    .Grid_ID = Grid_ID
                    .LinkType = "H"
                    .LoadAddLink(m_arrAddLink)
                    intSize = NC(m_arrGridsFields(currentRow, pGSFCSIZE))
                    ' A stored size of zero or less is shown as 66.
                    .CSize = CLng(IIf(intSize <= 0, 66, intSize))
                    ' SumField is shown as "Y" only when stored as "Y"; WebLink is shown as "Y"
                    ' for any stored value other than "N", including empty.
                    .SumField = CStr(IIf(CC(m_arrGridsFields(currentRow, pGSFSUMFIELD)) = "Y", "Y", "N"))
                    .WebLink = CStr(IIf(Not CC(m_arrGridsFields(currentRow, pGSFWEBLINK)) = "N", "Y", "N"))

                    strSLabel = Trim(CC(m_arrGridsFields(currentRow, pGSFSLABEL)))
                    ' When the stored label is empty the dialog is given the column name shown in
                    ' the list instead.
                    .SLabel = CStr(IIf(Len(strSLabel) = 0, lstGridFields.Items(lstGridFields.SelectedIndex).Text, strSLabel))

                    .Sort = CC(m_arrGridsFields(currentRow, pGSFSORT))

                    ' Link and its three link ids are assigned only after Init; the ids are passed
                    ' only when the column is already linked.
                    .Init()
                    .Link = CC(m_arrGridsFields(currentRow, pGSFLINK))

                    If CC(m_arrGridsFields(currentRow, pGSFLINK)) = "Y" Then
                        .Link_Tab_LinkID = NC(m_arrGridsFields(currentRow, pGSFLINK_TAB_LINKID))
                        .Link_Col_ID = NC(m_arrGridsFields(currentRow, pGSFLINK_COL_ID))
                        .Link_Disp_Col_ID = NC(m_arrGridsFields(currentRow, pGSFLINK_DISP_COL_ID))
                    End If
                    .ShowDialog()
                    If .OK2Save Then
                        m_arrGridsFields(currentRow, pGSFCSIZE) = .CSize
                        m_arrGridsFields(currentRow, pGSFSUMFIELD) = .SumField
                        m_arrGridsFields(currentRow, pGSFWEBLINK) = .WebLink
                        m_arrGridsFields(currentRow, pGSFSLABEL) = .SLabel
                        m_arrGridsFields(currentRow, pGSFSORT) = .Sort
                        m_arrGridsFields(currentRow, pGSFLINK) = .Link

                        ' When Link is not "Y" the previous link ids are left in the row and are
                        ' still written out on save.
                        If .Link = "Y" Then
                            m_arrGridsFields(currentRow, pGSFLINK_TAB_LINKID) = .Link_Tab_LinkID
                            m_arrGridsFields(currentRow, pGSFLINK_COL_ID) = .Link_Col_ID
                            m_arrGridsFields(currentRow, pGSFLINK_DISP_COL_ID) = .Link_Disp_Col_ID
                        End If
                        ' The dialog returns the whole additional link array, which replaces
                        ' m_arrAddLink and is saved by cmdOK_Click.
                        m_arrAddLink = .GetAddLink(m_arrAddLink)
                    End If
                End With

                ' The dialog is closed on every path that opened it, whether or not OK2Save was
                ' set.
                x.Close()
            End If
            x = Nothing

        Else
            MsgBox("Please select a column!", MsgBoxStyle.Exclamation, "Screen Wizard")
        End If

    End Sub
    Private Sub cmdMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveDown.Click
        MoveItem(False)
    End Sub
    Private Sub cmdMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveUp.Click
        MoveItem(True)
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Validation runs before the prompt, so an invalid grid can't be saved or closed through
        ' this button.
        If ValidGrid() = False Then Exit Sub

        Dim intRow As Integer
        Dim col As Integer
        Dim intResponse As Integer

        ' No closes without saving and Cancel stays open. Yes falls through to the save.
        intResponse = MsgBox("Save any Changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Combo Columns")

        If intResponse = MsgBoxResult.No Then
            Close()
            Exit Sub
        End If

        If intResponse = MsgBoxResult.Cancel Then
            Exit Sub
        End If


        intRow = UBound(m_arrGridsFields, 1)
        Dim strTemp As String

        ' Column_Ref in each row is renumbered from 1 in current array order, which MoveItem keeps
        ' in step with the list order.
        For col = 0 To intRow
            m_arrGridsFields(col, pGSFCOLUMN_REF) = col + 1
        Next

        Dim i As Integer

        If IsNothing(m_arrGridsLink) = False Then
            intRow = UBound(m_arrGridsLink, 1)
            ' Removes every existing link row for this grid. The For upper bound is fixed when the
            ' loop starts, so after a removal col is stepped back to recheck the shifted row and
            ' the guard skips indexes past the shrunken end. Rows [G, other, G]: row 0 removed
            ' (col -1, intRow 1), row 0 kept, row 1 removed (col 0, intRow 0), indexes 1 and 2
            ' skipped.
            For col = 0 To intRow
                If col <= intRow Then
                    If m_arrGridsLink(col, pGSLGRID_ID) = Grid_ID Then
                        m_arrGridsLink = RemoveRow(m_arrGridsLink, col)
                        col = col - 1
                        intRow = intRow - 1
                    End If
                End If
            Next
        End If


        ' Link rows are rebuilt by position: parent link item i is paired with child link item i.
        ' ValidGrid requires the two lists to have the same count for normal grids.
        For i = 0 To lstParentLink.Items.Count - 1
            m_arrGridsLink = AddRow(m_arrGridsLink, pGSLMAXCOLS)

            col = UBound(m_arrGridsLink, 1)
            m_arrGridsLink(col, pGSLGRID_ID) = Grid_ID
            m_arrGridsLink(col, pGSLCOL_ID) = lstParentLink.Items(i).Value
            m_arrGridsLink(col, pGSLCHILD_COL_ID) = lstChildLink.Items(i).Value
        Next

        ' Old field and link rows are deleted, RefGrids is pointed at the selected child table,
        ' and the new rows are inserted, all in one transaction. A failed statement rolls back and
        ' exits with the form still open.
        objRefCommonDB.BeginTrans()
        strTemp = "DELETE FROM RefGridsFields WHERE Tab_LinkID = " & Tab_LinkID & " AND Grid_ID = " & Grid_ID
        If objRefCommonDB.ExecuteSQL(strTemp) = False Then
            objCommonDB.RollBack()
            Exit Sub
        End If

        strTemp = "DELETE FROM RefGridsLink WHERE Tab_LinkID = " & Tab_LinkID & " AND Grid_ID = " & Grid_ID
        If objRefCommonDB.ExecuteSQL(strTemp) = False Then
            objCommonDB.RollBack()
            Exit Sub
        End If

        ' Child_Tab_LinkId is read from the current combo selection.
        strTemp = "UPDATE RefGrids SET Child_Tab_LinkID = " & Child_Tab_LinkId & " WHERE Tab_LinkID = " & Tab_LinkID & " AND Grid_ID = " & Grid_ID
        If objRefCommonDB.ExecuteSQL(strTemp) = False Then
            objCommonDB.RollBack()
            Exit Sub
        End If

        Dim MaxRows As Integer

        If IsNothing(m_arrGridsLink) = False Then
            MaxRows = UBound(m_arrGridsLink, 1)
            For i = 0 To MaxRows
                strTemp = "INSERT INTO RefGridsLink (Tab_LinkID, Grid_ID, Col_ID, Child_Col_ID) " & _
                          "VALUES (" & Tab_LinkID & ", " & Grid_ID & ", " & m_arrGridsLink(i, 1) & ", " & m_arrGridsLink(i, 2) & ")"
                If objRefCommonDB.ExecuteSQL(strTemp) = False Then
                    objCommonDB.RollBack()
                    Exit Sub
                End If
            Next i
        End If

        If IsNothing(m_arrGridsFields) = False Then
            MaxRows = UBound(m_arrGridsFields, 1)
            For i = 0 To MaxRows
                ' Each value is joined into the SQL text; only SLabel is quoted with doubled
                ' single quotes. Column_Ref is written as the loop index i, so the order of
                ' RefGridsFields by Column_Ref matches the current array order. CSize goes back to
                ' twips, and SumField and WebLink are written as "Y" only when stored as exactly
                ' "Y".
                strTemp = "INSERT INTO RefGridsFields (Tab_LinkID, Grid_ID, Child_Col_Id, Column_Ref, CSize, SLabel, Sort, Link, Link_Tab_LinkID, Link_Col_ID, Link_Disp_Col_ID, SumField, WebLink) " & _
                          "VALUES (" & Tab_LinkID & ", " & Grid_ID & ", " & m_arrGridsFields(i, pGSFCHILD_COL_ID) & ", " & i & ", " & _
                          Pixel2Twips(NC(m_arrGridsFields(i, pGSFCSIZE))) & ", '" & _
                          Replace(CC(m_arrGridsFields(i, pGSFSLABEL)), "'", "''") & "', '" & _
                          CC(m_arrGridsFields(i, pGSFSORT)) & "', '" & _
                          CC(m_arrGridsFields(i, pGSFLINK)) & "', " & _
                          NC(m_arrGridsFields(i, pGSFLINK_TAB_LINKID)) & ", " & _
                          NC(m_arrGridsFields(i, pGSFLINK_COL_ID)) & ", " & _
                          NC(m_arrGridsFields(i, pGSFLINK_DISP_COL_ID)) & ", '" & _
                          IIf(CC(m_arrGridsFields(i, pGSFSUMFIELD)) = "Y", "Y", "N") & "', '" & _
                          IIf(CC(m_arrGridsFields(i, pGSFWEBLINK)) = "Y", "Y", "N") & "')"

                If objRefCommonDB.ExecuteSQL(strTemp) = False Then
                    objCommonDB.RollBack()
                    Exit Sub
                End If
            Next i
        End If

        '   Save AddLinks
        strTemp = "DELETE FROM RefAddLinks WHERE Tab_LinkID = " & Tab_LinkID & " AND Grid_ID = " & Grid_ID
        If objRefCommonDB.ExecuteSQL(strTemp) = False Then
            objCommonDB.RollBack()
            Exit Sub
        End If

        If IsNothing(m_arrAddLink) = False Then
            MaxRows = UBound(m_arrAddLink, 1)
            For i = 0 To MaxRows
                ' Column_Ref is written as the row index, so reloading ordered by Column_Ref in
                ' Form_Load brings the rows back in the same order. Index 4, the column name from
                ' the join, is not written.
                strTemp = "INSERT INTO RefAddLinks (Tab_LinkID, Col_ID, Parent_Col_ID, Link_Col_ID, LinkType, Column_Ref, Link_Tab_LinkID, Grid_ID) " & _
                      "VALUES (" & Tab_LinkID & ", " & _
                      m_arrAddLink(i, 0) & ", " & _
                      m_arrAddLink(i, 1) & ", " & _
                      m_arrAddLink(i, 2) & ", '" & _
                      m_arrAddLink(i, 3) & "', " & _
                      i & ", " & _
                      m_arrAddLink(i, 5) & ", " & _
                      Grid_ID & ")"

                If objRefCommonDB.ExecuteSQL(strTemp) = False Then
                    objCommonDB.RollBack()
                    Exit Sub
                End If
            Next i
        End If
        ' The form closes only after the commit; every failure path above exits without closing.
        objRefCommonDB.CommitTrans()
        Close()

    End Sub
    Private Sub MoveItem(ByVal bolUp As Boolean)
        Dim intIndex As Integer
        Dim lstItem As clsListBoxItem

        With lstGridFields

            intIndex = .SelectedIndex

            ' Moving up needs a selection below the first item. A copy is inserted one place
            ' above, which pushes the original to intIndex + 1, and that original is then removed.
            ' From index 2: copy goes to 1, original moves to 3 and is removed.
            If (bolUp) And (intIndex > 0) And (intIndex < .Items.Count) Then
                lstItem = New clsListBoxItem

                lstItem.Text = .Items(intIndex).Text
                lstItem.Value = .Items(intIndex).Value
                .Items.Insert(intIndex - 1, lstItem)
                .Items.RemoveAt(intIndex + 1)

                .SelectedIndex = intIndex - 1

                ' The same two array rows are swapped, so the row order used by cmdOK_Click
                ' follows the list order.
                FlipRows(m_arrGridsFields, intIndex, intIndex - 1)

            ElseIf (Not bolUp) And (intIndex >= 0) And (intIndex < .Items.Count - 1) Then

                lstItem = New clsListBoxItem
                lstItem.Text = .Items(intIndex).Text
                lstItem.Value = .Items(intIndex).Value
                .Items.Insert(intIndex + 2, lstItem)
                .Items.RemoveAt(intIndex)

                .SelectedIndex = intIndex + 1

                FlipRows(m_arrGridsFields, intIndex, intIndex + 1)

            End If

        End With

    End Sub
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strTemp As String
        Dim MaxRows As Integer
        Dim rowcount As Integer
        Dim intRows As Integer
        Dim i As Integer
        Dim arrTables As Object = Nothing
        Dim arrFields As CommonDBLayer.Arrayset = Nothing
        Dim arrSet As CommonDBLayer.Arrayset = Nothing
        Dim lstItem As clsListBoxItem

        strTemp = "SELECT Tab_LinkID, TableName, User_Reference FROM RefParent ORDER BY TableName"
        ' If the table list can't be read, the whole load stops and no other list or array is
        ' filled.
        If objRefCommonDB.OpenSQL(strTemp, arrTables) = False Then
            Exit Sub
        End If

        'Set up combo column so it appears in the nice dropdown table view
        'with 3 columns - table, name & description
        If Not IsNothing(arrTables) Then
            With cboChildTables
                ' The combo shows three "|"-separated columns: Tab_LinkID, table name and user
                ' reference. ItemData holds the Tab_LinkID, which every child table lookup reads
                ' back.
                .ColDelim = "|"
                .Cols = 3
                .ListBoxWidth = 200

                .ColWidth(0) = 33
                .ColWidth(1) = 67
                .ColWidth(2) = 133

                .HeaderText = "Table | Name | Description"
                .Clear()
                ' Fill the table names - default sort is by table name
                intRows = UBound(arrTables, 1)
                For i = 0 To intRows
                    .AddItem(arrTables(i, 0) & "|" & arrTables(i, 1) & "|" & arrTables(i, 2))
                    .ItemData(.NewIndex) = arrTables(i, 0)
                Next i

                .ValueCol = 0

            End With
            ' The first table is selected by default; Child_Tab_LinkId below can replace it with
            ' the grid's saved child table.
            cboChildTables.ListIndex = 0

        End If


        'Fill the grid fields - default sort is by Column_Ref
        'these are the parent grid only and do not include UDF column
        strTemp = "SELECT Col_ID, CName, Reference FROM RefColumn WHERE Tab_LinkID = " & Tab_LinkID & " AND (UDFField IS NULL OR UDFField = '' or UDFField = 'N') ORDER BY Column_Ref, Col_ID"

        If objRefCommonDB.OpenArraySet(strTemp, arrFields) Then
            'Check for an empty arrayset
            If arrFields.IsEmptySet() = False Then
                With lstParentFields

                    arrFields.MoveFirst()
                    'For reference fields - don't show the Description field
                    Do While (Not arrFields.EOF)
                        ' Columns flagged as Reference are not listed; the same filter is applied
                        ' to the child columns in LoadColumns.
                        If arrFields.DefField("REFERENCE").Value <> "Y" Then
                            lstItem = New clsListBoxItem
                            lstItem.Text = arrFields.DefField("CNAME").Value
                            lstItem.Value = arrFields.DefField("Col_ID").Value
                            .Items.Add(lstItem)
                        End If
                        arrFields.MoveNext()
                    Loop
                End With
            End If 'locals recordset not empty
        End If 'open columns SP

        strTemp = "SELECT RefAddLinks.Col_ID, RefAddLinks.Parent_Col_ID, RefAddLinks.Link_Col_ID, RefAddLinks.LinkType, RefColumn.CName, RefAddLinks.Link_Tab_LinkID, RefAddLinks.Grid_ID" & _
                  " FROM RefAddLinks, RefColumn" & _
                  " WHERE RefAddLinks.Tab_LinkID = " & Tab_LinkID & _
                    " AND RefAddLinks.Grid_ID = " & Grid_ID & _
                    " AND RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID" & _
                    " AND RefColumn.Col_ID = RefAddLinks.Link_Col_ID" & _
                    " ORDER BY RefAddLinks.Column_Ref"

        ' Additional link rows for this grid, in saved Column_Ref order. The result is not
        ' checked, so the array stays as OpenSQL left it if there are none.
        objRefCommonDB.OpenSQL(strTemp, m_arrAddLink)

        strTemp = "SELECT Grid_ID, Grid_Name, Child_Tab_LinkID, UDFGrid FROM RefGrids " & _
                  "WHERE Tab_LinkID = " & Tab_LinkID & " AND Grid_ID = " & Grid_ID

        If objRefCommonDB.OpenArraySet(strTemp, arrSet) Then
            If arrSet.IsEmptySet() = False Then
                ' UDFGrid is set before Child_Tab_LinkId, so any LoadColumns run triggered by the
                ' table change already knows the grid type. m_arrGridsFields is loaded only
                ' further down, so it is not cleared by that run.
                Grid_Name = CC((arrSet.DefField("Grid_Name").Value))  'Should show a readonly name - should not be changed
                UDFGrid = CC(arrSet.DefField("UDFGrid").Value)
                Child_Tab_LinkId = NC((arrSet.DefField("Child_Tab_LinkId").Value))
                ' Only one panel is visible: the UDF column list or the normal link and field
                ' lists.
                pnlUDFGrid.Visible = (UDFGrid = "Y")
                pnlDBFGrid.Visible = Not (UDFGrid = "Y")
            Else
                ' A missing RefGrids row is treated as a normal grid.
                UDFGrid = "N"
            End If 'arraset not nothing
        End If 'open sp


        '   Load the gridlink 
        strTemp = "SELECT Grid_ID, Col_ID, Child_Col_ID" & _
                  " FROM RefGridsLink" & _
                  " WHERE Tab_LinkID = " & Tab_LinkID & _
                    " AND Grid_ID = " & Grid_ID

        objRefCommonDB.OpenSQL(strTemp, m_arrGridsLink)

        ' Fill the Link - Columns to be used to create links between the Screen Grid and the Editable Grid
        If IsNothing(m_arrGridsLink) = False Then

            ' Each saved link row puts its parent column into lstParentLink and its child column
            ' into lstChildLink. A column not found in the source list adds nothing to that link
            ' list.
            MaxRows = UBound(m_arrGridsLink, 1)

            'For each JOIN entry in the RefGridsLink table

            For rowcount = 0 To MaxRows

                '   Add to both Parent and Child matched columns
                For i = 0 To lstParentFields.Items.Count - 1

                    ' Find parent entry
                    If (m_arrGridsLink(rowcount, pGSLGRID_ID) = Grid_ID) And _
                       (m_arrGridsLink(rowcount, pGSLCOL_ID) = lstParentFields.Items(i).Value) Then

                        lstItem = New clsListBoxItem
                        lstItem.Text = lstParentFields.Items(i).Text
                        lstItem.Value = lstParentFields.Items(i).Value
                        lstParentLink.Items.Add(lstItem)
                        Exit For
                    End If
                Next

                For i = 0 To lstChildFields.Items.Count - 1

                    '  Find Child Entry
                    If (m_arrGridsLink(rowcount, pGSLGRID_ID) = Grid_ID) And _
                       (m_arrGridsLink(rowcount, pGSLCHILD_COL_ID) = lstChildFields.Items(i).Value) Then
                        lstItem = New clsListBoxItem
                        lstItem.Text = lstChildFields.Items(i).text
                        lstItem.Value = lstChildFields.Items(i).Value
                        lstChildLink.Items.Add(lstItem)
                        Exit For
                    End If
                Next

            Next
        End If

        ' Fill the grid
        strTemp = "SELECT Grid_ID, Child_Col_ID, CSize, SLabel, Sort, Link, Link_Tab_LinkID, Link_Col_ID, Link_Disp_Col_ID, Column_Ref, SumField, WebLink" & _
            " FROM RefGridsFields" & _
            " WHERE Tab_LinkID = " & Tab_LinkID & _
            " AND Grid_ID = " & Grid_ID & _
            " ORDER BY Grid_ID, Column_Ref"

        ' Field rows come back sorted by Column_Ref, which is the order the list and the array
        ' keep from here on.
        objRefCommonDB.OpenSQL(strTemp, m_arrGridsFields)

        If IsNothing(m_arrGridsFields) = False Then

            MaxRows = UBound(m_arrGridsFields, 1)

            rowcount = 0
            Do While rowcount <= MaxRows
                ' CSize is converted here and converted back with Pixel2Twips in cmdOK_Click, so
                ' the array holds pixels only while the form is open.
                m_arrGridsFields(rowcount, pGSFCSIZE) = Twips2Pixel(m_arrGridsFields(rowcount, pGSFCSIZE))

                If UDFGrid = "Y" Then
                    ' For a UDF grid the stored label is the whole list entry; no child column
                    ' lookup is done.
                    lstUDFGridFields.Items.Add(m_arrGridsFields(rowcount, pGSFSLABEL))
                Else
                    'Search for the corresponding child column and get the column information
                    'from it since it may have a different grid label name
                    For i = 0 To lstChildFields.Items.Count - 1

                        If (m_arrGridsFields(rowcount, pGSFGRID_ID) = Grid_ID) And (m_arrGridsFields(rowcount, pGSFCHILD_COL_ID) = lstChildFields.Items(i).Value) Then
                            lstItem = New clsListBoxItem
                            lstItem.Text = lstChildFields.Items(i).Text
                            lstItem.Value = lstChildFields.Items(i).Value
                            lstGridFields.Items.Add(lstItem)
                            Exit For
                        End If
                    Next


                    ' The For loop ends with i equal to the item count when Exit For is never
                    ' reached, so this detects a child column that no longer exists. Its row is
                    ' removed and the indexes step back, so the next row is checked at the same
                    ' index and the list and array stay aligned.
                    If i > lstChildFields.Items.Count - 1 Then
                        '   Delete the record if it does not exist in RefColumn
                        m_arrGridsFields = RemoveRow(m_arrGridsFields, rowcount)
                        MaxRows = MaxRows - 1
                        rowcount = rowcount - 1
                    End If
                End If
                rowcount = rowcount + 1
            Loop
        End If

    End Sub
    Private Sub lstChildFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildFields.DragDrop
        Dim objDraggedBox As ListBox

        ' get the object being dragged
        objDraggedBox = e.Data.GetData(GetType(System.Windows.Forms.ListBox))

        ' only the parent columns list is set up for Drag and Drop Operations
        ' from and to other lists.
        If (objDraggedBox.Name = "lstChildLink" Or objDraggedBox.Name = "lstGridFields") AndAlso objDraggedBox.SelectedIndex >= 0 Then

            If objDraggedBox.Name = "lstGridFields" Then
                If Not IsNothing(m_arrGridsFields) Then
                    ' The array row is removed at the same index as the selected grid field,
                    ' before the list entry itself is removed.
                    m_arrGridsFields = RemoveRow(m_arrGridsFields, lstGridFields.SelectedIndex)
                End If
            End If

            objDraggedBox.Items.RemoveAt(objDraggedBox.SelectedIndex)
        End If
    End Sub
    Private Sub lstChildFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildFields.DragEnter

        Dim objDraggedBox As ListBox

        'get the object being dragged
        objDraggedBox = e.Data.GetData(GetType(System.Windows.Forms.ListBox))

        ' source must be either lstChildLink or lstGridFields
        If objDraggedBox.Name = "lstChildLink" Or objDraggedBox.Name = "lstGridFields" Then
            ' Only these two sources get a Copy effect; for other sources the effect stays None
            ' and no drop follows.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    Private Sub lstChildFields_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstChildFields.MouseDown
        ' Every press on the child column list starts a drag carrying the list box itself, which
        ' targets identify by its Name.
        lstChildFields.DoDragDrop(lstChildFields, DragDropEffects.Copy)
    End Sub
    Private Sub lstChildLink_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildLink.DragDrop
        Dim objDraggedBox As ListBox
        Dim lstItem As clsListBoxItem

        ' get the object being dragged
        objDraggedBox = e.Data.GetData(GetType(System.Windows.Forms.ListBox))

        ' only the parent columns list is set up for Drag and Drop Operations
        ' from and to other lists.
        If objDraggedBox.Name = "lstChildFields" AndAlso objDraggedBox.SelectedIndex >= 0 Then
            lstItem = New clsListBoxItem
            lstItem.Text = objDraggedBox.Items(objDraggedBox.SelectedIndex).Text
            lstItem.Value = objDraggedBox.Items(objDraggedBox.SelectedIndex).Value
            lstChildLink.Items.Add(lstItem)
        End If
    End Sub
    Private Sub lstChildLink_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildLink.DragEnter
        Dim objDraggedBox As ListBox

        'get the object being dragged
        objDraggedBox = e.Data.GetData(GetType(System.Windows.Forms.ListBox))

        ' Only the child column list may be dropped onto the child link list.
        If objDraggedBox.Name = "lstChildFields" Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    Private Sub lstChildLink_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstChildLink.MouseDown
        lstChildLink.DoDragDrop(lstChildLink, DragDropEffects.Copy)
    End Sub
    Private Sub lstGridFields_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstGridFields.DoubleClick
        ' Double-clicking a grid field opens the same editor as the edit button.
        cmdEditCombo_Click(sender, e)
    End Sub
    Private Sub lstGridFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstGridFields.DragDrop
        Dim objDraggedBox As ListBox
        Dim lstItem As clsListBoxItem
        Dim strSQL As String
        Dim rowcount As Integer
        Dim vntTemp As Object = Nothing

        '   Get the object being dragged
        objDraggedBox = e.Data.GetData(GetType(System.Windows.Forms.ListBox))

        '   Add item to list box - for now can drag from only lstChildFields
        If objDraggedBox.Name = "lstChildFields" AndAlso objDraggedBox.SelectedIndex >= 0 Then
            lstItem = New clsListBoxItem
            lstItem.Text = objDraggedBox.Items(objDraggedBox.SelectedIndex).Text
            lstItem.Value = objDraggedBox.Items(objDraggedBox.SelectedIndex).Value
            lstGridFields.Items.Add(lstItem)

            '   Add row to grid fields array
            m_arrGridsFields = AddRow(m_arrGridsFields, pGSFMAXCOLS)
            rowcount = UBound(m_arrGridsFields, 1)

            m_arrGridsFields(rowcount, pGSFGRID_ID) = Grid_ID   'set the grid_id to the current grid's newly added column
            m_arrGridsFields(rowcount, pGSFCHILD_COL_ID) = objDraggedBox.Items(objDraggedBox.SelectedIndex).Value
            m_arrGridsFields(rowcount, pGSFSUMFIELD) = "N"
            ' New grid fields start with WebLink "Y", unlike UDF columns, which take theirs from
            ' the dialog.
            m_arrGridsFields(rowcount, pGSFWEBLINK) = "Y"
            m_arrGridsFields(rowcount, pGSFSORT) = "N"
            m_arrGridsFields(rowcount, pGSFLINK) = "N"

            ' The default label is the column's SLabel in RefColumn for the selected child table.
            ' If nothing is returned, SLabel stays empty and cmdEditCombo_Click falls back to the
            ' list text.
            strSQL = "SELECT RefColumn.SLabel FROM RefColumn WHERE RefColumn.Tab_LinkID = " & cboChildTables.ItemData(cboChildTables.ListIndex) & " AND " & _
                     "RefColumn.Col_ID = " & m_arrGridsFields(rowcount, pGSFCHILD_COL_ID)
            If objRefCommonDB.OpenSQL(strSQL, vntTemp) Then
                If IsNothing(vntTemp) = False Then
                    m_arrGridsFields(rowcount, pGSFSLABEL) = vntTemp(0, 0)
                End If
            End If
        End If

    End Sub
    Private Sub lstGridFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstGridFields.DragEnter
        Dim objDraggedBox As ListBox

        'get the object being dragged
        objDraggedBox = e.Data.GetData(GetType(System.Windows.Forms.ListBox))

        ' Add item to list box - for now can drag from only lstChildFields
        If objDraggedBox.Name = "lstChildFields" Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    Private Sub lstGridFields_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstGridFields.MouseDown
        ' A left press only records the position; the drag starts in MouseMove.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            m_lngLeft = e.X
            m_lngTop = e.Y
            m_blnDragging = True
        End If
    End Sub
    Private Sub lstGridFields_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstGridFields.MouseMove

        ' A drag starts only when both X and Y differ from the press point, so movement along a
        ' single axis doesn't start one.
        If (m_blnDragging) And Not (e.X = m_lngLeft) And Not (e.Y = m_lngTop) Then lstGridFields.DoDragDrop(lstGridFields, DragDropEffects.Copy)

    End Sub
    Private Sub lstGridFields_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstGridFields.MouseUp
        m_lngLeft = 0
        m_lngTop = 0
        m_blnDragging = False
    End Sub
    Private Sub lstParentFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstParentFields.DragDrop
        Dim objDraggedBox As ListBox

        ' get the object being dragged
        objDraggedBox = e.Data.GetData(GetType(System.Windows.Forms.ListBox))

        ' only the parent columns list is set up for Drag and Drop Operations
        ' from and to other lists.
        If objDraggedBox.Name = "lstParentLink" AndAlso objDraggedBox.SelectedIndex >= 0 Then
            objDraggedBox.Items.RemoveAt(objDraggedBox.SelectedIndex)
        End If
    End Sub
    Private Sub lstParentFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstParentFields.DragEnter
        Dim objDraggedBox As ListBox

        'get the object being dragged
        objDraggedBox = e.Data.GetData(GetType(System.Windows.Forms.ListBox))

        If objDraggedBox.Name = "lstParentLink" Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    Private Sub lstParentFields_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstParentFields.MouseDown
        ' Every press starts a drag carrying lstParentFields, which the parent link list accepts.
        lstParentFields.DoDragDrop(lstParentFields, DragDropEffects.Copy)
    End Sub
    Private Sub lstParentLink_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstParentLink.DragDrop
        Dim objDraggedBox As ListBox

        ' get the object being dragged
        objDraggedBox = e.Data.GetData(GetType(System.Windows.Forms.ListBox))
        Dim lstItem As clsListBoxItem

        ' only the parent columns list is set up for Drag and Drop Operations
        ' from and to other lists.
        If objDraggedBox.Name = "lstParentFields" AndAlso objDraggedBox.SelectedIndex >= 0 Then
            lstItem = New clsListBoxItem
            lstItem.Text = objDraggedBox.Items(objDraggedBox.SelectedIndex).Text
            lstItem.Value = objDraggedBox.Items(objDraggedBox.SelectedIndex).Value
            lstParentLink.Items.Add(lstItem)
        End If
    End Sub
    Private Sub lstParentLink_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstParentLink.DragEnter
        Dim objDraggedBox As ListBox

        'get the object being dragged
        objDraggedBox = e.Data.GetData(GetType(System.Windows.Forms.ListBox))

        ' Only the parent column list may be dropped onto the parent link list.
        If objDraggedBox.Name = "lstParentFields" Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    Private Sub lstParentLink_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstParentLink.MouseDown
        lstParentLink.DoDragDrop(lstParentLink, DragDropEffects.Copy)
    End Sub
    ''' <summary>
    ''' Bound to the name text box; Form_Load fills it from RefGrids and ValidGrid requires it to be
    ''' non-blank.
    ''' </summary>
    Public Property Grid_Name() As String
        Get
            Return txtGridName.Text
        End Get
        Set(ByVal Value As String)
            txtGridName.Text = Value
        End Set
    End Property
    Public Property Child_Tab_LinkId() As Long
        Get
            ' Returns the Tab_LinkID stored in ItemData for the current combo selection.
            Return cboChildTables.ItemData(cboChildTables.ListIndex)
        End Get
        Set(ByVal value As Long)
            Dim I As Integer

            ' Selects the first combo entry whose ItemData equals the value; when none matches,
            ' the selection is left unchanged.
            For I = 0 To cboChildTables.ListCount - 1
                If cboChildTables.ItemData(I) = value Then
                    cboChildTables.ListIndex = I
                    Exit For
                End If
            Next
        End Set
    End Property
    Private Sub lstUDFGridFields_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstUDFGridFields.DoubleClick
        ' Double-clicking a UDF column opens the same editor as the edit button.
        cmdEditUDFColumn_Click(sender, e)
    End Sub
    Private Function ValidGrid() As Boolean
        ' The first failed check shows its message, moves focus to the relevant control where one
        ' is given, and returns False.
        ValidGrid = True

        If Len(Trim(txtGridName.Text)) = 0 Then
            MsgBox("Grid Name is Required!", MsgBoxStyle.Exclamation, "Validation Error")
            ValidGrid = False
            txtGridName.Focus()
            Exit Function
        End If

        ' Any value other than "Y", including empty, is validated as a normal grid.
        If Not (UDFGrid = "Y") Then

            '   Check parent column reference
            If lstParentLink.Items.Count = 0 Then
                MsgBox("Parent Table Link Must Contain at Least One Column!", MsgBoxStyle.Exclamation, "Validation Error")
                ValidGrid = False
                lstParentLink.Focus()
                Exit Function
            End If

            '   Check child column reference
            If lstChildLink.Items.Count = 0 Then
                MsgBox("Child Table Link Must Contain at Least One Column!", MsgBoxStyle.Exclamation, "Validation Error")
                ValidGrid = False
                lstChildLink.Focus()
                Exit Function
            End If

            '   Check that the 2 link columns references have the same # of columns
            If lstChildLink.Items.Count <> lstParentLink.Items.Count Then
                MsgBox("Child and Parent Table Link Must Contain the Same Number of Columns!", MsgBoxStyle.Exclamation, "Validation Error")
                ValidGrid = False
                Exit Function
            End If

            '   Check if grid contains at least one column
            If lstGridFields.Items.Count = 0 Then
                MsgBox("At Least One Field Must be Selected to Appear on the Grid!", MsgBoxStyle.Exclamation, "Validation Error")
                ValidGrid = False
                lstGridFields.Focus()
                Exit Function
            End If

        Else
            If lstUDFGridFields.Items.Count = 0 Then
                MsgBox("At Least One Field Must be Selected to Appear on the Grid!", MsgBoxStyle.Exclamation, "Validation Error")
                ValidGrid = False
                lstUDFGridFields.Focus()
                Exit Function
            End If

        End If
    End Function

    ' Column width (Csize) - store in the array as pixel instead of twips as they
    ' are easier to read by a developer, when viewing the array in the debugger
    ' it also fixes the column width slight distortion problem with different resolution
    ' at runtime

    Private Sub LoadColumns()


        Dim x As Integer
        Dim intRows As Integer
        Dim arrColumns As Object = Nothing
        Dim strTemp As String
        Dim lstItem As clsListBoxItem


        Dim lngTabLinkID As Long


        ' The child table is whichever entry is selected in the combo.
        lngTabLinkID = NC(cboChildTables.ItemData(cboChildTables.ListIndex))

        'Fill the child columns - default sort is by Col_ID
        strTemp = "SELECT Col_ID, CName, Reference FROM RefColumn WHERE Tab_LinkID = " & lngTabLinkID & " ORDER BY Col_ID"

        ' On a failed query, or when nothing is returned, the lists keep their previous contents.
        If objRefCommonDB.OpenSQL(strTemp, arrColumns) = False Then
            Exit Sub
        End If

        If Not IsNothing(arrColumns) Then
            With lstChildFields
                ' Grid fields and child links refer to the previous table's columns, so they are
                ' cleared, together with the grid field rows behind them. Parent links are kept.
                .Items.Clear()
                Me.lstGridFields.Items.Clear()
                ' For UDF grids the array rows are kept, since they don't come from child columns.
                If Not (UDFGrid = "Y") Then m_arrGridsFields = Nothing
                Me.lstChildLink.Items.Clear()

                intRows = UBound(arrColumns, 1)
                For x = 0 To intRows
                    ' For reference fields - don't show the Description field
                    If CC(arrColumns(x, 2)) <> "Y" Then
                        lstItem = New clsListBoxItem
                        ' Child column names are shown in upper case; the list value is the Col_ID
                        ' used in link rows and grid field rows.
                        lstItem.Text = UCase(arrColumns(x, 1))
                        lstItem.Value = arrColumns(x, 0)
                        .Items.Add(lstItem)
                    End If

                Next x
            End With

        End If

    End Sub

End Class
