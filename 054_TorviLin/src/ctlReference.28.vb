' Refreshes the detail grids that belong to the item currently selected in grdReference. Each grid
' is described by a row of arrMasterGrids (source table, view, filter, sort, select list, key
' fields, layout and load flags) and by the row of arrGridProp at the same index (the DataGridView
' and its display options). A grid is filled either from a code list returned by ValidCol or from
' a SELECT keyed on the selected item's Tag plus the current values of the form's field controls
' in arrFieldProp. In the query path, the FillingOfGrid event is raised for each non-null data
' cell with its formatted value and row. The previously selected row is kept across the refresh
' when it still exists.
Partial Public Class ctlReference
    Inherits UserControl

#Region "Procedure : ScatterUDFGrid"
    '************************************************************************************************
    'Description:  Will load grid with data
    '
    'Parameters:     intGrid2Refresh - Grid to refresh
    '                v_strSQLWhere - SQL where statement
    '
    'Returns:      Scatters data from program files to screen
    '************************************************************************************************
    Private Sub ScatterUDFGrid(ByVal intGrid2Refresh As Integer, Optional ByVal v_strSQLWhere As String = "", Optional ByVal v_intTab As Integer = -1, Optional ByVal v_intContainerTab As Integer = 0)

        ' arrData receives the query result as a two-dimensional array: column 0 is the SysRowID
        ' alias, and columns 1 onward correspond to arrLayout rows 0 onward.
        Dim arrData As Object = Nothing
        Dim arrLayout As Object = Nothing
        Dim j As Integer
        Dim i As Integer
        Dim k As Integer
        Dim strSQLString As String
        ' Holds one candidate "table.field = value AND " term before it is checked against
        ' strWhere.
        Dim strSQLWhere As String
        Dim arrFileSettings As Object = Nothing
        Dim intStartRow As Integer
        Dim intGridCount As Integer
        Dim strWhere As String
        Dim strFilter As String
        Dim strGridColumns As String
        Dim strSearchView As String
        Dim strSort As String
        Dim strTable As String
        Dim strTableColumn As String
        ' Display value for the current cell after type-based formatting.
        Dim varValue As Object
        Dim intRow As Integer
        ' Key-field list from arrMasterGrids column 6; column 0 of each row names a field that,
        ' when matched on the form, restricts the query.
        Dim varSaveValue As Object
        Dim xTabPage As TabPage
        Dim xTabControl As TabControl
        Dim xGrid As DataGridView
        ' Reused both as the output of IsSelectedData and as the row being built.
        Dim xRow As DataGridViewRow = Nothing
        Dim intItem As Integer
        Dim lsItem As ListViewItem = Nothing

        ' In ADD mode no grid is cleared or queried, so the grids keep whatever they already show.
        If strActivity = "ADD" Then
            Exit Sub

        End If

        ' Work happens only when grid definitions exist and a reference item is selected; lsItem
        ' becomes that item, and its Tag is the parent key in every query below.
        If Not IsNothing(arrMasterGrids) Then
            If IsSelected(grdReference, lsItem, False) Then

                'Get number of items in grid array
                intGridCount = UBound(arrMasterGrids)

                ' The same index is used for arrMasterGrids and arrGridProp, so the two arrays
                ' must have matching order and at least the same number of rows.
                For intItem = 0 To intGridCount

                    'Point to the anGrid that we are going to load
                    xGrid = arrGridProp(intItem, 13)

                    'Get grid tab pages
                    If arrGridProp(intItem, 19) = "T" Then
                        ' For a grid on a tab page (column 19 = "T"), the tab control's selected
                        ' tab replaces the v_intContainerTab argument, and that replaced value
                        ' stays in effect for later grids in this loop.
                        xTabPage = xGrid.Parent
                        xTabControl = xTabPage.Parent
                        v_intContainerTab = xTabControl.SelectedIndex

                    End If

                    'If intGrid2Refresh = -1 or is equal to the current grid index then load grid
                    If intGrid2Refresh = -1 Or intGrid2Refresh = intItem Or (((v_intTab + 1) = arrMasterGrids(intItem, 11)) And Not arrMasterGrids(intItem, 13) And (arrMasterGrids(intItem, 12) = (v_intContainerTab + 1) Or arrMasterGrids(intItem, 12) = 0)) Then
                        ' Column 13 is the loaded flag. Setting it here makes the tab-triggered
                        ' part of the condition fire once per grid, while -1 or a matching
                        ' intGrid2Refresh reloads regardless. Example: v_intTab = 1 loads grids
                        ' whose column 11 is 2 and whose column 12 is 0 or the selected container
                        ' tab plus one.
                        arrMasterGrids(intItem, 13) = True

                        'Check to see if Grid should be filled with Valid data
                        If arrMasterGrids(intItem, 14) = "Y" Then
                            ' arrCodes starts as Nothing and is read after ValidCol as the rows to
                            ' show, so in this path the grid content comes from that call rather
                            ' than from a query on the selected item.
                            Dim arrCodes As Object
                            arrCodes = Nothing
                            ValidCol(arrGridProp(intItem, 4), 15, False, 0, arrCodes, False)
                            With xGrid
                                intRow = 0
                                ' Capture the selected index before Rows.Clear discards it; a
                                ' selection on row 0 is treated the same as no selection.
                                If IsSelectedData(xGrid, xRow) Then intRow = xRow.Index

                                .Rows.Clear()

                                If Not IsNothing(arrCodes) Then
                                    intStartRow = UBound(arrCodes)
                                    ' k is the last column index; each array row becomes one grid
                                    ' row, and column 0 is also stored in the row Tag as its key.
                                    k = UBound(arrCodes, 2)

                                    For i = 0 To intStartRow
                                        xRow = New DataGridViewRow
                                        xRow.Height = Utility.Twips2Pixel(255)
                                        xRow.CreateCells(xGrid)
                                        xRow.DefaultCellStyle.BackColor = SystemColors.Window
                                        For j = 0 To k
                                            If Not IsDBNull(arrCodes(i, j)) Then
                                                If j = 0 Then
                                                    xRow.Cells(j).Value = arrCodes(i, j)
                                                    xRow.Tag = arrCodes(i, j)

                                                Else
                                                    xRow.Cells(j).Value = arrCodes(i, j)

                                                End If

                                            Else
                                                ' Database nulls are shown as empty text.
                                                xRow.Cells(j).Value = ""

                                            End If

                                        Next j

                                        xGrid.Rows.Add(xRow)

                                    Next i

                                Else
                                    ' With no codes the grid stays empty and the loaded flag is
                                    ' cleared, so the next tab-triggered call tries again.
                                    arrMasterGrids(intItem, 13) = False

                                End If

                                ' Restore the earlier row only when it still exists after the
                                ' reload, otherwise fall back to row 0. Example: row 5 was
                                ' selected but only 3 rows came back, so row 0 is selected and
                                ' scrolled into view.
                                If intRow > 0 And .Rows.Count > intRow Then
                                    .Rows(intRow).Selected = True
                                    .FirstDisplayedScrollingRowIndex = intRow

                                ElseIf .Rows.Count > 0 Then
                                    .Rows(0).Selected = True
                                    .FirstDisplayedScrollingRowIndex = 0

                                End If

                            End With

                        Else
                            'Strip elements from grid array
                            strFilter = arrMasterGrids(intItem, 3)
                            ' As used in the SQL below: column 1 is the table owning the key
                            ' column, 2 the FROM source, 3 an extra filter, 4 the ORDER BY list, 5
                            ' the select list, 7 the key column exposed as SysRowID, and 9 the
                            ' column layout.
                            strSort = arrMasterGrids(intItem, 4)
                            strGridColumns = arrMasterGrids(intItem, 5)
                            strTable = arrMasterGrids(intItem, 1)
                            strSearchView = arrMasterGrids(intItem, 2)
                            strTableColumn = arrMasterGrids(intItem, 7)
                            varSaveValue = arrMasterGrids(intItem, 6)
                            arrLayout = arrMasterGrids(intItem, 9)

                            'Get number of rows in the array
                            intStartRow = UBound(varSaveValue)

                            ' strWhere collects one term per key field that has a matching
                            ' control. The trailing five characters " AND " are cut off
                            ' afterwards, e.g. "T.A = 1 AND " becomes "T.A = 1".
                            strWhere = ""

                            'Set up WHERE ststement for object array
                            For i = 0 To UBound(arrFieldProp)

                                ' Only fields with column 16 = "N" and a control in column 44
                                ' contribute; the control's current value becomes the literal
                                ' through CommonRef.SQLFieldType.
                                If arrFieldProp(i, 16) = "N" Then
                                    If Not IsNothing(arrFieldProp(i, 44)) Then
                                        ' The type code in column 1 selects the control property:
                                        ' .Text for M, .Value or .Text for C depending on column
                                        ' 9, .Value for N, S, A and D, and .Checked for B.
                                        Select Case arrFieldProp(i, 1)
                                            Case "M"
                                                For j = 0 To intStartRow
                                                    If arrFieldProp(i, 0) = varSaveValue(j, 0) Then
                                                        strSQLWhere = strTableName & "." & varSaveValue(j, 0) & " = " & CommonRef.SQLFieldType(arrFieldProp(i, 44).Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, Nothing, "N", "") & " AND "
                                                        ' The binary InStr check skips a term that is
                                                        ' already present, e.g. when two arrFieldProp
                                                        ' entries name the same field and hold the same
                                                        ' value.
                                                        If InStr(strWhere, strSQLWhere, CompareMethod.Binary) = 0 Then
                                                            strWhere = strWhere & strSQLWhere
                                                        End If

                                                        ' Only the first varSaveValue row naming this field
                                                        ' is used.
                                                        Exit For

                                                    End If

                                                Next j

                                            Case "C"
                                                If arrFieldProp(i, 9) = "Y" Then
                                                    For j = 0 To intStartRow
                                                        If arrFieldProp(i, 0) = varSaveValue(j, 0) Then
                                                            strSQLWhere = strTableName & "." & varSaveValue(j, 0) & " = " & CommonRef.SQLFieldType(arrFieldProp(i, 44).Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, Nothing, "N", "") & " AND "
                                                            If InStr(strWhere, strSQLWhere, CompareMethod.Binary) = 0 Then
                                                                strWhere = strWhere & strSQLWhere
                                                            End If

                                                            Exit For

                                                        End If

                                                    Next j

                                                Else
                                                    For j = 0 To intStartRow
                                                        If arrFieldProp(i, 0) = varSaveValue(j, 0) Then
                                                            strSQLWhere = strTableName & "." & varSaveValue(j, 0) & " = " & CommonRef.SQLFieldType(arrFieldProp(i, 44).Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, Nothing, "N", "") & " AND "
                                                            If InStr(strWhere, strSQLWhere, CompareMethod.Binary) = 0 Then
                                                                strWhere = strWhere & strSQLWhere
                                                            End If

                                                            Exit For

                                                        End If

                                                    Next j

                                                End If

                                            Case "N", "S", "A"
                                                If arrFieldProp(i, 9) = "Y" Then
                                                    For j = 0 To intStartRow
                                                        If arrFieldProp(i, 0) = varSaveValue(j, 0) Then
                                                            strSQLWhere = strTableName & "." & varSaveValue(j, 0) & " = " & CommonRef.SQLFieldType(arrFieldProp(i, 44).Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, Nothing, "N", "") & " AND "
                                                            If InStr(strWhere, strSQLWhere, CompareMethod.Binary) = 0 Then
                                                                strWhere = strWhere & strSQLWhere
                                                            End If

                                                            Exit For

                                                        End If

                                                    Next j

                                                Else
                                                    For j = 0 To intStartRow
                                                        If arrFieldProp(i, 0) = varSaveValue(j, 0) Then
                                                            strSQLWhere = strTableName & "." & varSaveValue(j, 0) & " = " & CommonRef.SQLFieldType(arrFieldProp(i, 44).Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, Nothing, "N", "") & " AND "
                                                            If InStr(strWhere, strSQLWhere, CompareMethod.Binary) = 0 Then
                                                                strWhere = strWhere & strSQLWhere
                                                            End If

                                                            Exit For

                                                        End If

                                                    Next j

                                                End If

                                            Case "D"
                                                For j = 0 To intStartRow
                                                    If arrFieldProp(i, 0) = varSaveValue(j, 0) Then
                                                        strSQLWhere = strTableName & "." & varSaveValue(j, 0) & " = " & CommonRef.SQLFieldType(arrFieldProp(i, 44).Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, Nothing, "N", "") & " AND "
                                                        If InStr(strWhere, strSQLWhere, CompareMethod.Binary) = 0 Then
                                                            strWhere = strWhere & strSQLWhere
                                                        End If

                                                        Exit For

                                                    End If

                                                Next j

                                            Case "B"
                                                For j = 0 To intStartRow
                                                    If arrFieldProp(i, 0) = varSaveValue(j, 0) Then
                                                        ' Boolean fields pass arrFieldProp column 28 to
                                                        ' SQLFieldType where the other types pass "N".
                                                        strSQLWhere = strTableName & "." & varSaveValue(j, 0) & " = " & CommonRef.SQLFieldType(arrFieldProp(i, 44).Checked, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, Nothing, arrFieldProp(i, 28), "") & " AND "
                                                        If InStr(strWhere, strSQLWhere, CompareMethod.Binary) = 0 Then
                                                            strWhere = strWhere & strSQLWhere
                                                        End If

                                                        Exit For

                                                    End If

                                                Next j

                                        End Select

                                    End If

                                End If

                            Next i

                            'Strip off the last AND
                            If Len(strWhere) > 0 Then strWhere = Strings.Left(strWhere, Len(strWhere) - 5)

                            ' For database types 0 and 2 the FROM clause is the search view alone;
                            ' for other types strTableName is listed in FROM as well, because the
                            ' WHERE terms below name its columns.
                            If intDBType = 0 Or intDBType = 2 Then
                                strSQLString = "SELECT " & strTable & "." & strTableColumn & " AS SysRowID, " & strGridColumns & " FROM " & strSearchView

                            Else
                                strSQLString = "SELECT " & strTable & "." & strTableColumn & " AS SysRowID, " & strGridColumns & " FROM " & strSearchView & ", " & strTableName

                            End If

                            ' The base condition ties rows to the selected reference item: the
                            ' converted SysRowID column of strTableName equals lsItem.Tag,
                            ' formatted for intDBType and strSysRowIDType. The grid filter and the
                            ' collected key terms are appended with AND only when non-empty.
                            strSQLString = strSQLString & " WHERE " & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " = " & CommonRef.SQLSysRowIDType(intDBType, lsItem.Tag, strSysRowIDType, "") & IIf(Len(strFilter) > 0, " AND " & strFilter, "") & IIf(Len(strWhere) > 0, " AND " & strWhere, "")

                            ' Caller-supplied conditions are appended last, before ORDER BY.
                            If Len(v_strSQLWhere) > 0 Then strSQLString = strSQLString & " AND " & v_strSQLWhere

                            If strSort <> "" Then strSQLString = strSQLString & " ORDER BY " & strSort

                            'Open up the view and retrieve the records
                            If objSWCommonDB.OpenSQL(strSQLString, arrData, arrFileSettings, False) = False Then
                                ' A failed query stops the whole refresh: this grid keeps its old
                                ' rows, but its loaded flag is already True, and grids later in
                                ' the loop are not processed.
                                Exit Sub

                            End If

                            ValidCol(arrGridProp(intItem, 4), 15, False, 0, arrData, False)
                            With xGrid
                                intRow = 0
                                If IsSelectedData(xGrid, xRow) Then intRow = xRow.Index

                                .Rows.Clear()

                                'Make sure that there is data
                                If Not IsNothing(arrData) Then
                                    ' Column 0 (SysRowID) goes into the first cell and the row
                                    ' Tag. Data column j is described by layout row j - 1, whose
                                    ' column 0 holds the type code.
                                    intStartRow = UBound(arrData)
                                    k = UBound(arrData, 2)

                                    For i = 0 To intStartRow
                                        xRow = New DataGridViewRow
                                        xRow.Height = Utility.Twips2Pixel(255)
                                        xRow.CreateCells(xGrid)
                                        xRow.DefaultCellStyle.BackColor = SystemColors.Window
                                        For j = 0 To k
                                            If Not IsDBNull(arrData(i, j)) Then
                                                If j = 0 Then
                                                    xRow.Cells(j).Value = arrData(i, j)
                                                    xRow.Tag = arrData(i, j)

                                                Else
                                                    ' Type "D": empty dates show blank, and layout
                                                    ' column 1 = "Y" adds the medium time after the
                                                    ' short date.
                                                    If arrLayout(j - 1, 0) = "D" Then
                                                        varValue = ""
                                                        If Not Utility.IsEmptyDate(arrData(i, j)) Then
                                                            If arrLayout(j - 1, 1) = "Y" Then
                                                                varValue = Format(arrData(i, j), "Short Date") & " " & Format(arrData(i, j), "Medium Time")
                                                            Else
                                                                varValue = Format(arrData(i, j), "Short Date")
                                                            End If
                                                        End If

                                                        ' FillingOfGrid receives the table number, the
                                                        ' grid's table code, layout column 7, the row being
                                                        ' built and the display value, all before the value
                                                        ' is written to the cell.
                                                        RaiseEvent FillingOfGrid(TableNumber, arrGridProp(intItem, 4), arrLayout(j - 1, 7), xRow, varValue)
                                                        xRow.Cells(j).Value = varValue

                                                    ElseIf InStr("NAS", arrLayout(j - 1, 0)) > 0 Then
                                                        ' Types N, A and S: layout column 4 is applied as a
                                                        ' format first. Column 5 then either appends "%"
                                                        ' (when it is "PERCENT" or contains "%") or is
                                                        ' applied as a second format. Example: 12.5 with
                                                        ' column 4 "0.00" and column 5 "PERCENT" shows
                                                        ' "12.50%".
                                                        varValue = arrData(i, j)
                                                        If Len(arrLayout(j - 1, 4)) > 0 Then
                                                            varValue = Format(varValue, arrLayout(j - 1, 4))
                                                        End If

                                                        If Len(arrLayout(j - 1, 5)) > 0 Then
                                                            If arrLayout(j - 1, 5) = "PERCENT" Or InStr(arrLayout(j - 1, 5), "%") > 0 Then
                                                                varValue = varValue & "%"
                                                            Else
                                                                varValue = Format(varValue, arrLayout(j - 1, 5))
                                                            End If
                                                        End If

                                                        RaiseEvent FillingOfGrid(TableNumber, arrGridProp(intItem, 4), arrLayout(j - 1, 7), xRow, varValue)
                                                        xRow.Cells(j).Value = varValue

                                                    ElseIf arrLayout(j - 1, 0) = "B" Then
                                                        varValue = ""
                                                        ' Booleans stored as numbers show "No" for 0 and
                                                        ' "Yes" for anything else; non-numeric values show
                                                        ' "Yes" only for "Y".
                                                        If IsNumeric(arrData(i, j)) Then
                                                            varValue = IIf(arrData(i, j) = 0, "No", "Yes")
                                                        Else
                                                            varValue = IIf(arrData(i, j) = "Y", "Yes", "No")
                                                        End If

                                                        RaiseEvent FillingOfGrid(TableNumber, arrGridProp(intItem, 4), arrLayout(j - 1, 7), xRow, varValue)
                                                        xRow.Cells(j).Value = varValue

                                                    Else
                                                        ' Any other layout type shows the raw value
                                                        ' unchanged.
                                                        varValue = arrData(i, j)

                                                        RaiseEvent FillingOfGrid(TableNumber, arrGridProp(intItem, 4), arrLayout(j - 1, 7), xRow, varValue)
                                                        xRow.Cells(j).Value = varValue

                                                    End If

                                                End If

                                            Else
                                                ' Nulls become empty text without raising
                                                ' FillingOfGrid.
                                                xRow.Cells(j).Value = ""

                                            End If

                                        Next j

                                        xGrid.Rows.Add(xRow)

                                    Next i

                                End If

                                xGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                                ' The highlight color is ActiveCaption only when arrGridProp
                                ' column 22 is "Y", column 0 is not "Y" and the control is not
                                ' ViewOnly; otherwise it is the neutral Control color.
                                If arrGridProp(intItem, 22) = "Y" AndAlso arrGridProp(intItem, 0) <> "Y" AndAlso Not ViewOnly Then
                                    xGrid.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
                                    xGrid.DefaultCellStyle.SelectionBackColor = SystemColors.ActiveCaption

                                Else
                                    xGrid.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
                                    xGrid.DefaultCellStyle.SelectionBackColor = SystemColors.Control

                                End If

                                ' Every row starts from the Window back color; only the row
                                ' reselected below gets the highlight back color.
                                For Each xRow In xGrid.Rows
                                    xRow.DefaultCellStyle.BackColor = SystemColors.Window
                                Next

                                ' ClearSelection drops any selection the grid made while rows were
                                ' added, so only the row chosen below stays selected.
                                .ClearSelection()

                                ' Same rule as the code-list path: use the earlier index when it
                                ' is above 0 and still in range, otherwise use row 0. The chosen
                                ' row's own back color is also set to match the selection color.
                                If intRow > 0 And .Rows.Count > intRow Then
                                    .Rows(intRow).Selected = True
                                    If arrGridProp(intItem, 22) = "Y" AndAlso arrGridProp(intItem, 0) <> "Y" AndAlso Not ViewOnly Then
                                        .Rows(intRow).DefaultCellStyle.BackColor = SystemColors.ActiveCaption

                                    Else
                                        .Rows(intRow).DefaultCellStyle.BackColor = SystemColors.Control
                                        .Rows(intRow).DefaultCellStyle.ForeColor = SystemColors.ControlText

                                    End If

                                    .FirstDisplayedScrollingRowIndex = intRow

                                ElseIf .Rows.Count > 0 Then
                                    .Rows(0).Selected = True
                                    If arrGridProp(intItem, 22) = "Y" AndAlso arrGridProp(intItem, 0) <> "Y" AndAlso Not ViewOnly Then
                                        .Rows(0).DefaultCellStyle.BackColor = SystemColors.ActiveCaption

                                    Else
                                        .Rows(0).DefaultCellStyle.BackColor = SystemColors.Control
                                        .Rows(0).DefaultCellStyle.ForeColor = SystemColors.ControlText
                                    End If

                                    ' Any error from scrolling to the first row is ignored; On
                                    ' Error GoTo 0 switches error handling back off right after.
                                    On Error Resume Next

                                    .FirstDisplayedScrollingRowIndex = 0

                                    On Error GoTo 0

                                End If

                            End With

                        End If

                    End If

                Next intItem

            End If

        End If

    End Sub
#End Region

End Class
