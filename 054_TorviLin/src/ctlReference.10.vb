' Builds the reference grid's columns, along with the select list, join text and per-column sort
' and search settings, from the RefGrid and RefColumn definition tables for the current
' TableNumber. SetupGrid reads one definition row per visible grid column and adds a list-view
' column for each. It accumulates selected fields in strColumns, the FROM text in strFrom and join
' conditions in strJoin, calling Add2Joins for every linked parent table it resolves. Sort
' settings land in arrSort and search settings in arrSearch. arrSearch is passed to DefaultSearch
' handlers before the trailing separators are cut from strColumns and strJoin.
Imports Legacy.CommonDBLayer

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns True unless a definition query fails or finds no columns. A failed parent lookup
    ''' exits mid-loop, so grid columns, arrSort and arrSearch entries added so far stay in place.
    ''' </summary>
    Private Function SetupGrid() As Boolean
        Dim arrColProp As Object = Nothing
        Dim arrParent As Object = Nothing
        Dim arrAddLink As Object = Nothing
        Dim strSQL As String
        Dim i, intRows As Integer
        Dim intRowsA As Integer
        Dim blnField As Boolean
        Dim strInclInSelect As String = ""
        Dim strTable As String
        Dim j, k, z, intWidth As Integer
        Dim intAlign As HorizontalAlignment
        Dim intSort As Integer

        SetupGrid = True
        ' First branch: this table's own columns (Link_Tab_LinkID = 0) that are not hidden, with
        ' an empty ParentColName.
        strSQL = "SELECT RefGrid.Col_ID, RefGrid.SLabel, RefColumn.CName, RefColumn.CType, RefGrid.Sort, RefGrid.CSize, RefGrid.Link, RefColumn.CMask, " &
                 "RefGrid.Grid_Ref, RefGrid.SumField, RefColumn.CMaxChars, RefColumn.CMask_Char_Table, RefColumn.CUCase, '' As ParentColName, RefColumn.Encrypt, " &
                 "RefColumn.InclTime, RefGrid.SortSearch, RefColumn.CheckType, RefGrid.Display, RefColumn.SoundEx, RefColumn.SoundExFieldName, RefColumn.CustomFormat, RefColumn.SLabel AS ColSLabel, " &
                 "RefColumn.Description as ColToolTip, RefColumn.CCombo, RefColumn.Reference " &
                 "FROM RefGrid INNER JOIN RefColumn ON " &
                 "RefGrid.Tab_LinkID = RefColumn.Tab_LinkID AND " &
                 "RefGrid.Col_ID = RefColumn.Col_ID " &
                 "WHERE RefGrid.Tab_LinkID = " & TableNumber & " AND " &
                 "RefGrid.Link_Tab_LinkID = 0 AND " &
                 "(RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null)"
        strSQL = strSQL & " UNION "
        ' Second branch: for linked columns, take the parent table's display column
        ' (Link_Disp_Col_ID). ParentColName carries this table's own column name for the join, and
        ' Reference is forced to 'Y'.
        strSQL = strSQL & "SELECT RefGrid.Col_ID, RefGrid.SLabel, RefColumn.CName, RefColumn.CType, RefGrid.Sort, RefGrid.CSize, RefGrid.Link, RefColumn.CMask, " &
                 "RefGrid.Grid_Ref, RefGrid.SumField, RefColumn.CMaxChars, RefColumn.CMask_Char_Table, RefColumn.CUCase, (Select A.CName FROM RefColumn A " &
                 "WHERE A.Tab_LinkID = RefGrid.Tab_LinkID AND A.Col_ID = RefGrid.Col_ID) As ParentColName, RefColumn.Encrypt, " &
                 "RefColumn.InclTime, RefGrid.SortSearch, RefColumn.CheckType, RefGrid.Display, RefColumn.SoundEx, RefColumn.SoundExFieldName, RefColumn.CustomFormat, RefColumn.SLabel as ColSLabel, " &
                 "RefColumn.Description as ColToolTip, "
        strSQL = strSQL & "'N' As CCombo, "
        strSQL = strSQL & "'Y' As Reference " &
                 "FROM RefGrid INNER JOIN RefColumn ON " &
                 "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " &
                 "RefGrid.Link_Disp_Col_ID = RefColumn.Col_ID " &
                 "WHERE RefGrid.Tab_LinkID = " & TableNumber & " AND " &
                 "(RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null) "
        ' Sorting by Grid_Ref fixes the left-to-right order of grid columns, and row i of every
        ' array below.
        strSQL = strSQL & "ORDER BY RefGrid.Grid_Ref"
        ' arrColProp comes back with rows in the first dimension and fields in the second. The
        ' field order follows the SELECT list: 0 Col_ID, 1 SLabel, 2 CName, 3 CType, 4 Sort, 5
        ' CSize, and so on up to 25 Reference.
        If Not objRefCommonDB.OpenSQL(strSQL, arrColProp) OrElse IsNothing(arrColProp) Then
            SetupGrid = False
            Exit Function
        End If
        ' These three fields are rebuilt from scratch on every call.
        strColumns = ""
        strFrom = WF2(strTableName, intDBType)
        strJoin = ""

        intRows = UBound(arrColProp, 1)

        grdReference.Columns.Clear()
        ' A zero-width first column holds the row id, so definition row i is shown in grid column
        ' i + 1.
        grdReference.Columns.Add("Sys Row ID", 0)
        intSort = -1
        ReDim arrSearch(intRows, 28)
        For i = 0 To intRows
            strTable = strTableName
            With grdReference
                ' CSize is held in twips. A zero or empty size gives a default of 67 pixels, and
                ' Display = 'N' keeps the column but hides it at width 0.
                intWidth = If(NC(arrColProp(i, 5)) = 0, 67, CInt(Twips2Pixel(arrColProp(i, 5))))
                If CC(arrColProp(i, 18)) = "N" Then
                    intWidth = 0
                End If

                intAlign = HorizontalAlignment.Left
                If InStr("N|S|A", arrColProp(i, 3)) > 0 Then
                    intAlign = HorizontalAlignment.Right
                End If
                .Columns.Add(arrColProp(i, 1).ToString, intWidth, intAlign)

                blnField = True

                ' intSort starts at -1 and rises once per row, so it always equals i.
                intSort = intSort + 1
                If intSort > 0 Then
                    ' Only the last dimension of a VB array can grow under ReDim Preserve, so
                    ' arrSort is laid out as (field, column).
                    ReDim Preserve arrSort(5, intSort)
                Else
                    ReDim arrSort(5, intSort)
                End If

                If CC(arrColProp(i, 6)) = "Y" Then
                    ' Row 'A' gives the parent's key column (Link_Col_ID) and row 'B' its display
                    ' column. ORDER BY TempOrder puts them at index 0 and 1.
                    strSQL = "SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, RefParent.DefWhereClause, 'A' As TempOrder " &
                             "FROM RefGrid, RefParent, RefColumn " &
                             "WHERE RefGrid.Link_Tab_LinkID = RefParent.Tab_LinkID AND " &
                             "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " &
                             "RefGrid.Link_Col_ID = RefColumn.Col_ID AND " &
                             "RefGrid.Tab_LinkID = " & TableNumber & " AND " &
                             "RefGrid.Col_ID = " & arrColProp(i, 0) & " AND " &
                             "RefGrid.Grid_Ref = " & arrColProp(i, 8) & " " &
                             "UNION " &
                             "SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, RefParent.DefWhereClause, 'B' As TempOrder " &
                             "FROM RefGrid, RefParent, RefColumn " &
                             "WHERE RefGrid.Link_Tab_LinkID = RefParent.Tab_LinkID AND " &
                             "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " &
                             "RefGrid.Link_Disp_Col_ID = RefColumn.Col_ID AND " &
                             "RefGrid.Tab_LinkID = " & TableNumber & " AND " &
                             "RefGrid.Col_ID = " & arrColProp(i, 0) & " AND " &
                             "RefGrid.Grid_Ref = " & arrColProp(i, 8) & " " &
                             "ORDER BY TempOrder"
                    If Not objRefCommonDB.OpenSQL(strSQL, arrParent) Then
                        SetupGrid = False
                        Exit Function
                    Else
                        If Not IsNothing(arrParent) Then
                            ' Only a full key-and-display pair switches the column to the parent
                            ' table. Otherwise blnField stays True and the field is read from this
                            ' table.
                            If UBound(arrParent, 1) = 1 Then
                                blnField = False
                                strInclInSelect = WF2(arrParent(1, 0), intDBType)
                                ' Joins this table on ParentColName to the parent table on the
                                ' parent's key column name, arrParent(0, 1).
                                Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(arrColProp(i, 13), intDBType), strInclInSelect, WF2(arrParent(0, 1), intDBType), strFrom, strJoin, False, "", "")

                                'Check for join where field and add clause if required
                                If Len(Trim(CC(arrParent(0, 3)))) > 0 And (InStr(UCase(strJoin), UCase(CC(arrParent(0, 3)))) = 0) Then
                                    ' The parent's default where clause is added once, matched
                                    ' case-insensitively against strJoin. Its table name is
                                    ' replaced by strInclInSelect, and " AND " is appended for the
                                    ' later trim.
                                    strJoin = strJoin & Replace(CC(arrParent(0, 3)), WF2(arrParent(1, 0), intDBType), strInclInSelect, 1, -1) & " AND "
                                End If
                                arrParent(1, 0) = strInclInSelect
                                ' The display column is selected and sorted as
                                ' strInclInSelect.CName.
                                strColumns = strColumns & arrParent(1, 0) & "." & arrParent(1, 1) & ", "
                                arrSort(0, intSort) = arrParent(1, 0) & "." & arrParent(1, 1)
                                ' Makes arrSearch(i, 12) record the joined table instead of the
                                ' base table.
                                strTable = strInclInSelect
                            End If
                        End If
                    End If
                    ' Extra 'G' links for this column, ordered by Column_Ref. A failure here is
                    ' ignored, unlike the parent lookup above.
                    strSQL = "SELECT RefAddLinks.Parent_Col_ID, RefParent.TableName, RefColumn.CName FROM RefAddLinks, RefParent, RefColumn " &
                             "WHERE RefAddLinks.Tab_LinkID = " & TableNumber & " AND RefAddLinks.Col_ID = " & arrColProp(i, 0) & " AND " &
                             "RefAddLinks.LinkType = 'G' AND RefParent.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " &
                             "RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND RefColumn.Col_ID = RefAddLinks.Link_Col_ID " &
                             "ORDER BY RefAddLinks.Column_Ref"
                    If objRefCommonDB.OpenSQL(strSQL, arrAddLink) Then
                        If Not IsNothing(arrAddLink) Then
                            intRowsA = UBound(arrAddLink, 1)
                            For j = 0 To intRowsA
                                k = UBound(arrFieldProp, 1)
                                For z = 0 To k
                                    ' Finds the arrFieldProp row whose field 10 equals the link's
                                    ' Parent_Col_ID. Exit For stops at the first match, so each
                                    ' link adds at most one join.
                                    If arrFieldProp(z, 10) = arrAddLink(j, 0) Then

                                        ' strInclInSelect still holds the value set by the most
                                        ' recent two-row parent lookup, from this column or an
                                        ' earlier one, or "" if none has run.
                                        Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(arrFieldProp(z, 0), intDBType), strInclInSelect, WF2(UCase(arrAddLink(j, 2)), intDBType), strFrom, strJoin, False, "", "")

                                        Exit For
                                    End If
                                Next
                            Next
                        End If
                    End If
                End If
                If blnField Then            ' include field in select query
                    strColumns = strColumns & strTableName & "." & arrColProp(i, 2) & ", "
                    arrSort(0, intSort) = strTableName & "." & arrColProp(i, 2)
                End If
                ' Only A, D and N are mapped. Any other Sort value leaves arrSort(1, intSort)
                ' empty.
                Select Case UCase(arrColProp(i, 4))
                    Case "A"
                        arrSort(1, intSort) = "ASC"
                    Case "D"
                        arrSort(1, intSort) = "DESC"
                    Case "N"
                        arrSort(1, intSort) = "NONE"
                End Select
                arrSort(2, intSort) = arrColProp(i, 1)      'Column Name
                arrSort(3, intSort) = arrColProp(i, 0)
                arrSort(4, intSort) = arrColProp(i, 8)
                ' SortSearch counts as 'Y' unless it is exactly 'N', so empty values allow
                ' sorting.
                arrSort(5, intSort) = IIf(CC(arrColProp(i, 16)) = "N", "N", "Y")
            End With

            arrSearch(i, 0) = arrColProp(i, 2)      'Column Name
            arrSearch(i, 5) = arrColProp(i, 3)      'Column Type
            arrSearch(i, 1) = ""                    'Search from value
            arrSearch(i, 2) = ""                    'Search to value
            arrSearch(i, 3) = ""                    'Selected array list

            ' Types C and M get "L" (lookup), and every other type gets "E" (expression).
            arrSearch(i, 4) = IIf(InStr("C,M", arrColProp(i, 3)) > 0, "L", "E") 'Allows lookup & expressions
            arrSearch(i, 6) = IIf(CC(arrColProp(i, 9)) = "Y", "Y", "N")
            arrSearch(i, 7) = CC(arrColProp(i, 7))  'Field mask
            arrSearch(i, 8) = NC(arrColProp(i, 10)) 'Field Max Chars
            arrSearch(i, 9) = CC(arrColProp(i, 11)) 'Mask Char Table

            arrSearch(i, 10) = CC(arrColProp(i, 12))     'Upper case
            ' Uses the RefColumn label when it has non-blank text, and falls back to the column
            ' description otherwise. For example, a label of "  " gives the description.
            arrSearch(i, 11) = IIf(Len(Trim(CC(arrColProp(i, 22)))) > 0, CC(arrColProp(i, 22)), CC(arrColProp(i, 23)))        'Column label, else tooltip
            arrSearch(i, 12) = strTable                  'Table Name containing the column

            arrSearch(i, 13) = CC(arrColProp(i, 14))     'Encrypt
            arrSearch(i, 14) = CC(arrColProp(i, 15))     'Include time
            arrSearch(i, 15) = IIf(CC(arrColProp(i, 16)) = "N", "N", "Y")  'Sort search Y/N
            arrSearch(i, 16) = IIf(CC(arrColProp(i, 17)) = "Y", "Y", "N")  'CheckType (Y/N)
            arrSearch(i, 17) = IIf(CC(arrColProp(i, 19)) = "Y", "Y", "N")  'Soundex (Y/N)
            arrSearch(i, 18) = CC(arrColProp(i, 20))     'Soundex field name
            arrSearch(i, 19) = CC(arrColProp(i, 21))     'Custom format
            arrSearch(i, 20) = "A"  'Default sort order  'A/D/<blank>
            arrSearch(i, 21) = arrColProp(i, 0) 'Col_ID
            ' Field pGRIDTABADJUST is copied as-is.
            arrSearch(i, 22) = arrColProp(i, pGRIDTABADJUST)
            ' Taken from RefColumn for own columns, and always 'Y' for rows from the linked-column
            ' branch.
            arrSearch(i, 23) = arrColProp(i, 25)     'Reference indicator (Y/N)
        Next
        ' Handlers receive arrSearch before strColumns and strJoin are trimmed.
        RaiseEvent DefaultSearch(TableNumber, arrSearch)
        ' Removes the trailing ", ", so "T.A, T.B, " becomes "T.A, T.B".
        If strColumns <> "" Then strColumns = Strings.Left(strColumns, Len(strColumns) - 2)
        ' Removes the trailing " AND " (5 characters) left by the last where clause that was
        ' added.
        If strJoin <> "" Then strJoin = Strings.Left(strJoin, Len(strJoin) - 5)
    End Function

End Class
