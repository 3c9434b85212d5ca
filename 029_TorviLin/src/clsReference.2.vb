' Builds the grid and search layout for the reference table numbered TableNumber from the RefGrid
' and RefColumn metadata tables. SetupGrid reads one metadata row per visible grid column, ordered
' by Grid_Ref. For columns flagged as links, it looks up the parent table so the shown value comes
' from that table through joins built by CommonRef.Add2Joins. Results are left in class-level
' state: strColumns, strFrom and strJoin hold the parts of a select statement, arrSort has one
' sort entry per column and arrSearch one search entry per column. The function returns False only
' when one of the first two metadata queries fails.
Option Strict Off
Option Explicit On

Imports CommonDBLayer

Partial Public Class clsReference

    Private Function SetupGrid() As Boolean

        Dim arrDetails As Object = Nothing
        Dim arrSubDetails As Object = Nothing
        Dim arrAddDetails As Object = Nothing
        Dim strSQL As String
        Dim x As Integer
        Dim i As Integer
        Dim add As Boolean
        Dim DefTableName As String = ""
        Dim strSearchTable As String

        SetupGrid = True

        ' The first half of the union returns the table's own columns (Link_Tab_LinkID = 0),
        ' leaving ParentColName blank. Later code reads the result by position: 0 Col_ID, 2 CName,
        ' 4 Sort, 6 Link, 8 Grid_Ref, 13 ParentColName, 16 SortSearch, 22 ColSLabel, 23
        ' ColToolTip, 24 CCombo, 25 Reference.
        strSQL = "SELECT RefGrid.Col_ID, RefGrid.SLabel, RefColumn.CName, RefColumn.CType, " &
            "RefGrid.Sort, RefGrid.CSize, RefGrid.Link, RefColumn.CMask, RefGrid.Grid_Ref, " &
            "RefGrid.SumField, RefColumn.CMaxChars, RefColumn.CMask_Char_Table, RefColumn.CUCase, " &
            "'' As ParentColName, RefColumn.Encrypt, RefColumn.InclTime, RefGrid.SortSearch, " &
            "RefColumn.CheckType, RefGrid.Display, RefColumn.SoundEx, RefColumn.SoundExFieldName, " &
            "RefColumn.CustomFormat, RefColumn.SLabel AS ColSLabel, RefColumn.Description as ColToolTip, RefColumn.CCombo, RefColumn.Reference " &
            "FROM RefGrid, RefColumn " &
            "WHERE RefGrid.Tab_LinkID = " & TableNumber & " AND " &
            "RefGrid.Col_ID = RefColumn.Col_ID AND " &
            "RefGrid.Tab_LinkID = RefColumn.Tab_LinkID AND " &
            "RefGrid.Link_Tab_LinkID = 0 AND " &
            "(RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null)"

        ' The second half returns the display column of a linked table. It looks up the grid
        ' column's own name as ParentColName and forces CCombo to 'N' and Reference to 'Y'.
        strSQL = strSQL & "UNION "
        strSQL = strSQL &
            "SELECT RefGrid.Col_ID, RefGrid.SLabel, RefColumn.CName, RefColumn.CType, " &
            "RefGrid.Sort, RefGrid.CSize, RefGrid.Link, RefColumn.CMask, RefGrid.Grid_Ref, " &
            "RefGrid.SumField, RefColumn.CMaxChars, RefColumn.CMask_Char_Table, RefColumn.CUCase, " &
            "(Select A.CName FROM RefColumn A WHERE A.Tab_LinkID = RefGrid.Tab_LinkID AND " &
            "A.Col_ID = RefGrid.Col_ID) As ParentColName, RefColumn.Encrypt, RefColumn.InclTime, " &
            "RefGrid.SortSearch, RefColumn.CheckType, RefGrid.Display, " &
            "RefColumn.SoundEx, RefColumn.SoundExFieldName, RefColumn.CustomFormat, RefColumn.SLabel as ColSLabel, " &
            "RefColumn.Description as ColToolTip, 'N' As CCombo, 'Y' As Reference " &
            "FROM RefGrid, RefColumn " &
            "WHERE RefGrid.Tab_LinkID = " & TableNumber & " AND " &
            "RefGrid.Link_Disp_Col_ID = RefColumn.Col_ID AND " &
            "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " &
            "(RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null)"
        ' Ordering by Grid_Ref fixes the row order, and so the order of strColumns, arrSort and
        ' arrSearch.
        strSQL = strSQL & "ORDER BY RefGrid.Grid_Ref"

        ' If this query fails, the function returns False and leaves strColumns, strFrom, strJoin,
        ' arrSort and arrSearch unchanged.
        If objRefCommonDB.OpenSQL(strSQL, arrDetails, Nothing, False) = False Then

            SetupGrid = False

        Else

            strColumns = ""
            strFrom = WF2(strTableName, intDBType)
            strJoin = ""

            Dim intCount As Integer

            ' With no rows, intCount is -1, so arrSearch gets an empty first dimension and the
            ' loop body never runs.
            intCount = If(IsNothing(arrDetails), -1, UBound(arrDetails))
            i = -1

            ' arrSearch is row by field, with fields 0 to 28. The loop fills fields 0 to 23 and
            ' leaves the rest unset.
            ReDim arrSearch(intCount, 28)

            For x = 0 To intCount

                strSearchTable = strTableName
                add = True
                i = i + 1

                ' ReDim Preserve can only grow the last dimension, so arrSort is laid out field by
                ' row, and it grows by one row each pass. i always equals x here.
                If i > 0 Then
                    ReDim Preserve arrSort(5, i)
                Else
                    ReDim arrSort(5, i)
                End If

                ' Only columns whose Link flag is "Y" look up a parent table and extra joins. All
                ' other columns are taken straight from strTableName.
                If CC(arrDetails(x, 6)) = "Y" Then

                    ' The 'A' row describes the link column and the 'B' row the parent's display
                    ' column. Ordering by TempOrder puts them at index 0 and 1.
                    strSQL = "SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, " &
                    "RefParent.DefWhereClause, 'A' As TempOrder " &
                    "FROM RefGrid, RefParent, RefColumn " &
                    "WHERE RefGrid.Link_Tab_LinkID = RefParent.Tab_LinkID AND " &
                        "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " &
                        "RefGrid.Link_Col_ID = RefColumn.Col_ID AND " &
                        "RefGrid.Tab_LinkID = " & TableNumber & " AND " &
                        "RefGrid.Col_ID = " & arrDetails(x, 0) & " AND " &
                        "RefGrid.Grid_Ref = " & arrDetails(x, 8) & " " &
                    "UNION " &
                        "SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, " &
                        "RefParent.DefWhereClause, 'B' As TempOrder " &
                        "FROM RefGrid, RefParent, RefColumn " &
                        "WHERE RefGrid.Link_Tab_LinkID = RefParent.Tab_LinkID AND " &
                            "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " &
                            "RefGrid.Link_Disp_Col_ID = RefColumn.Col_ID AND " &
                            "RefGrid.Tab_LinkID = " & TableNumber & " AND " &
                            "RefGrid.Col_ID = " & arrDetails(x, 0) & " AND " &
                            "RefGrid.Grid_Ref = " & arrDetails(x, 8) & " " &
                    "ORDER BY TempOrder"

                    ' Returning here leaves rows of arrSort and arrSearch from earlier passes
                    ' filled and this row unfinished.
                    If objRefCommonDB.OpenSQL(strSQL, arrSubDetails, Nothing, False) = False Then

                        SetupGrid = False
                        Exit Function

                    End If

                    If Not IsNothing(arrSubDetails) Then
                        ' The join is built only when exactly two rows come back. Otherwise add
                        ' stays True, and the column is read from the main table as if unlinked.
                        If UBound(arrSubDetails) = 1 Then

                            add = False
                            DefTableName = WF2(arrSubDetails(1, 0), intDBType)
                            ' Passes the main table, the grid column's name in it, the quoted
                            ' parent table and the parent's link column to Add2Joins, along with
                            ' strFrom and strJoin.
                            CommonRef.Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(arrDetails(x, 13), intDBType), DefTableName, WF2(arrSubDetails(0, 1), intDBType), strFrom, strJoin, False, "", "")

                            ' Appends the parent's default where clause only if it is non-blank
                            ' and not already in strJoin, compared case-insensitively, so a parent
                            ' used by several columns adds its clause once. Each clause ends with
                            ' " AND ", which is trimmed after the loop.
                            If Len(Trim(CC(arrSubDetails(0, 3)))) > 0 And InStr(UCase(strJoin), UCase(CC(arrSubDetails(0, 3)))) = 0 Then
                                strJoin = strJoin & Replace(CC(arrSubDetails(0, 3)), WF2(arrSubDetails(1, 0), intDBType), DefTableName, 1, -1) & " AND "
                            End If

                            ' From here the display column is qualified by the quoted parent
                            ' table. Search on this column also targets that table through
                            ' strSearchTable.
                            arrSubDetails(1, 0) = DefTableName
                            strColumns = strColumns & arrSubDetails(1, 0) & "." & arrSubDetails(1, 1) & ", "
                            arrSort(0, i) = arrSubDetails(1, 0) & "." & arrSubDetails(1, 1)
                            strSearchTable = DefTableName

                        End If
                    End If

                    ' Extra 'G' links for this column, in Column_Ref order. Each gives a parent
                    ' column id, a linked table and a linked column.
                    strSQL = "SELECT RefAddLinks.Parent_Col_ID, RefParent.TableName, RefColumn.CName " &
                    "FROM RefAddLinks, RefParent, RefColumn " &
                    "WHERE RefAddLinks.Tab_LinkID = " & TableNumber & " AND " &
                        "RefAddLinks.Col_ID = " & arrDetails(x, 0) & " AND " &
                        "RefAddLinks.LinkType = 'G' AND " &
                        "RefParent.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " &
                        "RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " &
                        "RefColumn.Col_ID = RefAddLinks.Link_Col_ID " &
                    "ORDER BY RefAddLinks.Column_Ref"

                    ' A failure of this query is ignored and no extra joins are added.
                    If objRefCommonDB.OpenSQL(strSQL, arrAddDetails, Nothing, False) = True Then
                        If Not IsNothing(arrAddDetails) Then
                            For y = 0 To UBound(arrAddDetails)
                                For Z = 0 To UBound(arrFieldProp)
                                    ' Finds the main-table field whose property 10 matches
                                    ' Parent_Col_ID, and joins on its name (property 0). Only the
                                    ' first match is used.
                                    If arrFieldProp(Z, 10) = arrAddDetails(y, 0) Then
                                        CommonRef.Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(arrFieldProp(Z, 0), intDBType), WF2(arrAddDetails(y, 1), intDBType), WF2(UCase(arrAddDetails(y, 2)), intDBType), strFrom, strJoin, False, "", "")
                                        Exit For
                                    End If
                                Next
                            Next
                        End If
                    End If

                End If

                ' Reached for unlinked columns and for links whose lookup did not return exactly
                ' two rows.
                If add = True Then
                    strColumns = strColumns & strTableName & "." & arrDetails(x, 2) & ", "
                    arrSort(0, i) = strTableName & "." & arrDetails(x, 2)
                End If

                ' Sort codes are matched case-insensitively. Any code other than A, D or N leaves
                ' arrSort(1, i) empty.
                Select Case UCase(arrDetails(x, 4))
                    Case "A"
                        arrSort(1, i) = "ASC"
                    Case "D"
                        arrSort(1, i) = "DESC"
                    Case "N"
                        arrSort(1, i) = "NONE"
                End Select

                arrSort(2, i) = arrDetails(x, 1)
                arrSort(3, i) = arrDetails(x, 0)
                arrSort(4, i) = arrDetails(x, 8) ' grid_ref
                ' SortSearch defaults to "Y" unless it is exactly "N". arrSearch field 15 repeats
                ' this rule.
                arrSort(5, i) = IIf(CC(arrDetails(x, 16)) = "N", "N", "Y")

                arrSearch(x, 0) = arrDetails(x, 2)
                arrSearch(x, 5) = arrDetails(x, 3)
                arrSearch(x, 1) = ""
                arrSearch(x, 2) = ""
                arrSearch(x, 3) = ""
                ' Match mode depends on CType. For example, "C" or "M" gives "L", while "N" gives
                ' "E".
                arrSearch(x, 4) = IIf(InStr("C,M", arrDetails(x, 3)) > 0, "L", "E")
                arrSearch(x, 6) = IIf(CC(arrDetails(x, 9)) = "Y", "Y", "N")
                arrSearch(x, 7) = CC(arrDetails(x, 7))
                arrSearch(x, 8) = NC(arrDetails(x, 10))
                arrSearch(x, 9) = CC(arrDetails(x, 11))
                arrSearch(x, 10) = CC(arrDetails(x, 12))
                ' Field 11 holds the column label if it is non-blank, and otherwise the column
                ' description.
                arrSearch(x, 11) = IIf(Len(Trim(CC(arrDetails(x, 22)))) > 0, CC(arrDetails(x, 22)), CC(arrDetails(x, 23)))
                ' This is strTableName for plain columns, or the quoted parent table for resolved
                ' links.
                arrSearch(x, 12) = strSearchTable
                arrSearch(x, 13) = CC(arrDetails(x, 14))
                arrSearch(x, 14) = CC(arrDetails(x, 15))
                arrSearch(x, 15) = IIf(CC(arrDetails(x, 16)) = "N", "N", "Y")
                arrSearch(x, 16) = IIf(CC(arrDetails(x, 17)) = "Y", "Y", "N")
                arrSearch(x, 17) = IIf(CC(arrDetails(x, 19)) = "Y", "Y", "N")
                arrSearch(x, 18) = CC(arrDetails(x, 20))
                arrSearch(x, 19) = CC(arrDetails(x, 21))
                arrSearch(x, 20) = "A"
                arrSearch(x, 21) = arrDetails(x, 0)
                arrSearch(x, 22) = arrDetails(x, 24)
                arrSearch(x, 23) = arrDetails(x, 25)

            Next

            ' The parent object receives the finished arrSearch, but only when objParent is set.
            If Not IsNothing(objParent) Then objParent.WrapDefaultSearch(TableNumber, arrSearch)
            ' Drops the trailing ", ". For example, "T.A, T.B, " becomes "T.A, T.B".
            If strColumns <> "" Then strColumns = Left(strColumns, Len(strColumns) - 2)
            ' Drops the trailing " AND " left by the last default where clause, which is 5
            ' characters.
            If strJoin <> "" Then strJoin = Left(strJoin, Len(strJoin) - 5)

        End If

    End Function

End Class
