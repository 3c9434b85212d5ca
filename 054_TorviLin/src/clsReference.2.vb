' Builds the grid layout and search setup for the table identified by TableNumber from the RefGrid
' and RefColumn metadata. One UNION query returns the table's own columns and the display columns
' of linked tables, in Grid_Ref order. Each row marked as a link is looked up again; when it
' resolves to a parent table, a join is added through Add2Joins and the parent's display column is
' selected in place of the base column. The loop fills the shared strColumns, strFrom, strJoin,
' arrSort and arrSearch, and reads arrFieldProp, which must already be filled for additional links
' to match. At the end, objParent may adjust arrSearch, and the trailing separators are trimmed
' off.
Partial Public Class clsReference
    '================================================================================
    ' Routine to identify the various fields required in the
    ' search window for the grid control to function correctly
    ' This routine also sets up the joins for the 1:M links in
    ' the select statement and what values to select for each table!
    '=================================================================================
    Private Function SetupGrid() As Boolean
        Dim rsRef = Nothing
        Dim rsRef2 = Nothing
        Dim rsRef3 = Nothing
        Dim strSQL As String
        Dim intLoop As Integer
        Dim intUB As Integer
        Dim blnSelect As Boolean
        Dim strTableAlias As String = ""
        Dim strSearchTable As String
        Dim intSearch As Integer
        Dim intAdd As Integer
        Dim intSortNum As Integer
        ' Starts as success. Any failed metadata query sets False and leaves at once, so
        ' strColumns and strJoin may be left half built.
        SetupGrid = True

        ' The first half of the UNION lists grid columns that belong to this table
        ' (Link_Tab_LinkID = 0) and are not hidden. ParentColName is blank for these rows.
        strSQL = "SELECT RefGrid.Col_ID, RefGrid.SLabel, RefColumn.CName, " & _
            "RefColumn.CType, RefGrid.Sort, RefGrid.CSize, RefGrid.Link, " & _
            "RefColumn.CMask, RefGrid.Grid_Ref, RefGrid.SumField, " & _
            "RefColumn.CMaxChars, RefColumn.CMask_Char_Table, RefColumn.CUCase, '' As ParentColName, RefColumn.Encrypt, " & _
            "RefColumn.InclTime, RefGrid.SortSearch, RefColumn.CheckType, RefGrid.Display, RefColumn.SoundEx, RefColumn.SoundExFieldName, " & _
            "RefColumn.CustomFormat, RefColumn.SLabel AS ColSLabel, RefColumn.Description as ColToolTip, RefColumn.CCombo, RefColumn.Reference FROM " & _
            "RefGrid, RefColumn WHERE RefGrid.Tab_LinkID = " & _
            TableNumber & " AND RefGrid.Col_ID = RefColumn.Col_ID AND " & _
            "RefGrid.Tab_LinkID = RefColumn.Tab_LinkID AND " & _
            "RefGrid.Link_Tab_LinkID = 0 AND (RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null)"
        strSQL = strSQL & "UNION "
        ' The second half lists grid entries that show a column from a linked table, taking that
        ' column's properties. The subquery returns the base table's column name as ParentColName
        ' (index 13), which becomes the join column below. CCombo is forced to 'N' and Reference
        ' to 'Y'.
        strSQL = strSQL & "SELECT RefGrid.Col_ID, RefGrid.SLabel, RefColumn.CName, " & _
            "RefColumn.CType, RefGrid.Sort, RefGrid.CSize, RefGrid.Link, " & _
            "RefColumn.CMask, RefGrid.Grid_Ref, RefGrid.SumField, " & _
            "RefColumn.CMaxChars, RefColumn.CMask_Char_Table, RefColumn.CUCase, (Select A.CName FROM RefColumn A " & _
  "WHERE A.Tab_LinkID = RefGrid.Tab_LinkID AND A.Col_ID = RefGrid.Col_ID) As ParentColName, RefColumn.Encrypt, " & _
  "RefColumn.InclTime, RefGrid.SortSearch, RefColumn.CheckType, RefGrid.Display, RefColumn.SoundEx, RefColumn.SoundExFieldName, " & _
            "RefColumn.CustomFormat, RefColumn.SLabel as ColSLabel, RefColumn.Description as ColToolTip, 'N' As CCombo, 'Y' As Reference FROM " & _
            "RefGrid, RefColumn WHERE RefGrid.Tab_LinkID = " & _
            TableNumber & " AND RefGrid.Link_Disp_Col_ID = RefColumn.Col_ID AND " & _
            "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND (RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null)"
        ' Ordering by Grid_Ref makes row index n the grid's nth column, and both arrays below are
        ' indexed that way.
        strSQL = strSQL & "ORDER BY RefGrid.Grid_Ref"

        If Not objRefCommonDB.OpenSQL(strSQL, rsRef, Nothing, False) Then
            SetupGrid = False
            Exit Function
        End If
        strColumns = ""

        strFrom = WF2(strTableName, intDBType)
        strJoin = ""
        ' With no rows, -1 makes the loop run zero times.
        intUB = If(IsNothing(rsRef), -1, UBound(rsRef))

        intSortNum = -1
        ' One row per grid column with 29 slots. This routine fills slots 0 to 23.
        ReDim arrSearch(intUB, 28)

        For intLoop = 0 To intUB
            strSearchTable = strTableName
            'Default to select so then turn it off later
            blnSelect = True
            ' intSortNum rises in step with intLoop, so arrSort column n describes the same grid
            ' column as arrSearch row n.
            intSortNum = intSortNum + 1
            If intSortNum > 0 Then
                ' ReDim Preserve can only grow the last dimension, so the grid column index is
                ' kept in the second dimension.
                ReDim Preserve arrSort(5, intSortNum)
            Else
                ReDim arrSort(5, intSortNum)
            End If
            ' Index 6 is RefGrid.Link.
            If CC(rsRef(intLoop, 6)) = "Y" Then 'Setup Query Builder linkages (temp)
                ' Row 'A' holds the join column in the linked table and row 'B' holds its display
                ' column. TempOrder puts them at indexes 0 and 1, and because TempOrder differs
                ' they stay two rows even when both name the same column.
                strSQL = "SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, RefParent.DefWhereClause, " & _
                 "'A' As TempOrder FROM " & _
                 "RefGrid, RefParent, RefColumn WHERE RefGrid.Link_Tab_LinkID = RefParent.Tab_LinkID AND " & _
                 "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND RefGrid.Link_Col_ID = RefColumn.Col_ID AND " & _
                 "RefGrid.Tab_LinkID = " & TableNumber & " AND RefGrid.Col_ID = " & rsRef(intLoop, 0) & " AND " & _
                 "RefGrid.Grid_Ref = " & rsRef(intLoop, 8) & " " & _
                 "UNION " & _
                 "SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, RefParent.DefWhereClause, " & _
                 "'B' As TempOrder " & _
                 "FROM RefGrid, RefParent, RefColumn " & _
                 "WHERE RefGrid.Link_Tab_LinkID = RefParent.Tab_LinkID AND " & _
                 "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " & _
                 "RefGrid.Link_Disp_Col_ID = RefColumn.Col_ID AND RefGrid.Tab_LinkID = " & TableNumber & " AND " & _
                 "RefGrid.Col_ID = " & rsRef(intLoop, 0) & " AND " & _
                 "RefGrid.Grid_Ref = " & rsRef(intLoop, 8) & " " & _
                 "ORDER BY TempOrder"
                If Not objRefCommonDB.OpenSQL(strSQL, rsRef2, Nothing, False) Then
                    SetupGrid = False
                    Exit Function
                End If
                If Not IsNothing(rsRef2) Then
                    ' UBound = 1 means exactly two rows. Any other count leaves blnSelect True, so
                    ' the base column is selected instead.
                    If UBound(rsRef2) = 1 Then 'This is a 1:M link so do a distinct select on values
                        blnSelect = False
                        strTableAlias = WF2(rsRef2(1, 0), intDBType)
                        ' Joins the base table's ParentColName (rsRef index 13) to the link column
                        ' rsRef2(0,1) in the parent table. strFrom and strJoin are updated in
                        ' place.
                        Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(rsRef(intLoop, 13), intDBType), strTableAlias, WF2(rsRef2(0, 1), intDBType), strFrom, strJoin, False, "", "")
                        ' The parent's default where clause is added only if it is non-blank and
                        ' not already in strJoin (case-insensitive), with the table name swapped
                        ' for the alias. Each one is followed by " AND ".
                        If Len(Trim(CC(rsRef2(0, 3)))) > 0 And InStr(UCase$(strJoin), UCase$(CC(rsRef2(0, 3)))) = 0 Then
                            strJoin = strJoin & Replace(CC(rsRef2(0, 3)), WF2(rsRef2(1, 0), intDBType), strTableAlias) & " AND "
                        End If
                        ' The alias replaces the table name so the column text and the sort key
                        ' use it.
                        rsRef2(1, 0) = strTableAlias
                        strColumns = strColumns & rsRef2(1, 0) & "." & rsRef2(1, 1) & ", "
                        arrSort(0, intSortNum) = rsRef2(1, 0) & "." & rsRef2(1, 1)
                        ' Searching on this grid column then filters the parent table rather than
                        ' the base table.
                        strSearchTable = strTableAlias
                    End If
                    'Add additional links
                End If
                ' Additional 'G' links for this column, in Column_Ref order. If this query fails,
                ' it is ignored rather than aborting the routine.
                strSQL = "SELECT RefAddLinks.Parent_Col_ID, RefParent.TableName, RefColumn.CName FROM RefAddLinks, RefParent, RefColumn " & _
                "WHERE RefAddLinks.Tab_LinkID = " & TableNumber & " AND RefAddLinks.Col_ID = " & rsRef(intLoop, 0) & " AND " & _
                "RefAddLinks.LinkType = 'G' AND RefParent.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " & _
                "RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND RefColumn.Col_ID = RefAddLinks.Link_Col_ID " & _
                "ORDER BY RefAddLinks.Column_Ref"
                If objRefCommonDB.OpenSQL(strSQL, rsRef3, Nothing, False) Then
                    If Not IsNothing(rsRef3) Then
                        For intAdd = 0 To UBound(rsRef3)
                            For intSearch = 0 To UBound(arrFieldProp)
                                ' Matches Parent_Col_ID against arrFieldProp slot 10, then joins
                                ' that field's name (slot 0) to the uppercased linked column using
                                ' the current strTableAlias.
                                If arrFieldProp(intSearch, 10) = rsRef3(intAdd, 0) Then
                                    Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(arrFieldProp(intSearch, 0), intDBType), strTableAlias, WF2(UCase(rsRef3(intAdd, 2)), intDBType), strFrom, strJoin, False, "", "")
                                    ' Only the first matching field property is joined for each
                                    ' additional link.
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                End If
            End If
            ' The base table's own column is selected for every row that was not resolved as a 1:M
            ' link.
            If blnSelect Then
                strColumns = strColumns & strTableName & "." & rsRef(intLoop, 2) & ", "
                arrSort(0, intSortNum) = strTableName & "." & rsRef(intLoop, 2)
            End If
            ' Sort codes A, D and N map to ASC, DESC and NONE. Any other value, or null, leaves
            ' slot 1 empty.
            Select Case UCase(rsRef(intLoop, 4))
                Case "A" : arrSort(1, intSortNum) = "ASC"
                Case "D" : arrSort(1, intSortNum) = "DESC"
                Case "N" : arrSort(1, intSortNum) = "NONE"
            End Select
            arrSort(2, intSortNum) = rsRef(intLoop, 1)
            arrSort(3, intSortNum) = rsRef(intLoop, 0)
            arrSort(4, intSortNum) = rsRef(intLoop, 8)
            ' Only an explicit 'N' in SortSearch turns it off; null or blank gives 'Y'.
            arrSort(5, intSortNum) = IIf(CC(rsRef(intLoop, 16)) = "N", "N", "Y")
            arrSearch(intLoop, 0) = rsRef(intLoop, 2)
            arrSearch(intLoop, 5) = rsRef(intLoop, 3)
            arrSearch(intLoop, 1) = ""
            arrSearch(intLoop, 2) = ""
            arrSearch(intLoop, 3) = ""
            ' InStr returns the position in "C,M": for example, "C" gives 1, which yields "L", and
            ' "N" gives 0, which yields "E".
            arrSearch(intLoop, 4) = IIf(InStr("C,M", rsRef(intLoop, 3)) > 0, "L", "E")
            arrSearch(intLoop, 6) = IIf(CC(rsRef(intLoop, 9)) = "Y", "Y", "N")
            arrSearch(intLoop, 7) = CC(rsRef(intLoop, 7))
            arrSearch(intLoop, 8) = NC(rsRef(intLoop, 10))
            arrSearch(intLoop, 9) = CC(rsRef(intLoop, 11))
            arrSearch(intLoop, 10) = CC(rsRef(intLoop, 12))
            ' Uses the column's own label (ColSLabel) if it is non-blank, otherwise its
            ' Description (ColToolTip).
            arrSearch(intLoop, 11) = IIf(Len(Trim(CC(rsRef(intLoop, 22)))) > 0, CC(rsRef(intLoop, 22)), CC(rsRef(intLoop, 23)))
            ' Holds either the base table name or the alias set for a 1:M link.
            arrSearch(intLoop, 12) = strSearchTable
            arrSearch(intLoop, 13) = CC(rsRef(intLoop, 14))
            arrSearch(intLoop, 14) = CC(rsRef(intLoop, 15))
            arrSearch(intLoop, 15) = IIf(CC(rsRef(intLoop, 16)) = "N", "N", "Y")
            arrSearch(intLoop, 16) = IIf(CC(rsRef(intLoop, 17)) = "Y", "Y", "N")
            arrSearch(intLoop, 17) = IIf(CC(rsRef(intLoop, 19)) = "Y", "Y", "N")
            arrSearch(intLoop, 18) = CC(rsRef(intLoop, 20))
            arrSearch(intLoop, 19) = CC(rsRef(intLoop, 21))
            arrSearch(intLoop, 20) = "A"
            arrSearch(intLoop, 21) = rsRef(intLoop, 0)
            ' Slots 22 and 23 carry CCombo and Reference. Linked-table rows always have 'N' and
            ' 'Y' here from the second half of the UNION.
            arrSearch(intLoop, 22) = rsRef(intLoop, 24)
            arrSearch(intLoop, 23) = rsRef(intLoop, 25)

        Next
        If Not IsNothing(objParent) Then
            ' Runs only after every row is filled, so the parent sees the complete search array.
            objParent.WrapDefaultSearch(TableNumber, arrSearch)
        End If

        If strColumns <> "" Then
            ' Drops the final ", " left by the column loop.
            strColumns = Left(strColumns, Len(strColumns) - 2)
        End If

        If strJoin <> "" Then
            ' Removes the last five characters, which is the length of the " AND " written after
            ' each default where clause.
            strJoin = Left(strJoin, Len(strJoin) - 5)
        End If
    End Function


End Class
