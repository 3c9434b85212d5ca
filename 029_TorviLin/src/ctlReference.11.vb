' Builds the column layout of the reference grid from the RefGrid and RefColumn definition tables
' for the current table number. SetupGrid reads the column definitions and adds one grid column
' per definition after a hidden row-ID column. For linked columns it looks up the parent table, so
' the parent's display field is selected through a join instead of the code field. Along the way
' it fills shared class state: strColumns, strFrom and strJoin as the pieces of a SELECT, arrSort
' for sort settings and arrSearch for search settings. It then raises DefaultSearch so a handler
' can adjust arrSearch.
Imports CommonDBLayer
Imports VALROTIA_Controls

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    Private mTableNumber As Long 'Table number that this file relates to

    ''' <summary>
    ''' Returns False only when the definition query or a parent lookup fails, and in that case the
    ''' grid and shared strings may be left partly built. On success, strColumns, strFrom, strJoin,
    ''' arrSort and arrSearch all describe the grid columns in Grid_Ref order.
    ''' </summary>
    Private Function SetupGrid() As Boolean
        'Get the column headings and details for the Grid
        Dim arr_Result As Object = Nothing, arr_Result2 As Object = Nothing, arrResult3 As Object = Nothing
        Dim strSQLCommand As String
        Dim lngRow As Integer, lngCount As Integer
        Dim blnIncludeField As Boolean
        Dim strTemp As String = ""
        Dim strTableSource As String
        Dim intFieldRow As Integer, intLinkRow As Integer
        Dim intRefCount As Integer

        ' The result starts as True, and only the early exits below turn it to False.
        SetupGrid = True
        'Page 1 is the Reference Grid....
        '-----------------
        strSQLCommand = "SELECT RefGrid.Col_ID, RefGrid.SLabel, RefColumn.CName, RefColumn.CType, RefGrid.Sort, RefGrid.CSize, " & _
                        "RefGrid.Link, RefColumn.CMask, " & _
                        "RefGrid.Grid_Ref, RefGrid.SumField, RefColumn.CMaxChars, RefColumn.CMask_Char_Table, RefColumn.CUCase, " & _
                        "'' As ParentColName, " & _
                        "RefColumn.Encrypt, RefColumn.InclTime, RefGrid.SortSearch, RefColumn.CheckType, RefGrid.Display, " & _
                        "RefColumn.SoundEx, RefColumn.SoundExFieldName, RefColumn.CustomFormat, RefColumn.SLabel AS ColSLabel, " & _
                        "RefColumn.Description as ColToolTip, RefColumn.CCombo, RefColumn.Reference " & _
                        "FROM RefGrid INNER JOIN RefColumn ON " & _
                            "RefGrid.Tab_LinkID = RefColumn.Tab_LinkID AND " & _
                            "RefGrid.Col_ID = RefColumn.Col_ID " & _
                        "WHERE RefGrid.Tab_LinkID = " & TableNumber & " AND " & _
                            "RefGrid.Link_Tab_LinkID = 0 AND" & _
                            " (RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null)"
        strSQLCommand = strSQLCommand & " UNION "
        ' The second half returns, for each grid entry of the table, the display column of the
        ' linked table, with the grid's own column name as ParentColName. Its select list must
        ' match the first half position for position, because both halves feed the same arr_Result
        ' indexes.
        strSQLCommand = strSQLCommand & _
                        "SELECT RefGrid.Col_ID, RefGrid.SLabel, RefColumn.CName, RefColumn.CType, RefGrid.Sort, RefGrid.CSize, " & _
                        "RefGrid.Link, RefColumn.CMask, " & _
                        "RefGrid.Grid_Ref, RefGrid.SumField, RefColumn.CMaxChars, RefColumn.CMask_Char_Table, RefColumn.CUCase, " & _
                        "(Select A.CName FROM RefColumn A WHERE A.Tab_LinkID = RefGrid.Tab_LinkID AND A.Col_ID = RefGrid.Col_ID) As ParentColName, " & _
                         "RefColumn.Encrypt, RefColumn.InclTime, RefGrid.SortSearch, RefColumn.CheckType, RefGrid.Display, " & _
                         "RefColumn.SoundEx, RefColumn.SoundExFieldName, RefColumn.CustomFormat, RefColumn.SLabel as ColSLabel, " & _
                         "RefColumn.Description as ColToolTip, "
        ' Linked display columns are never shown as combos.
        strSQLCommand = strSQLCommand & _
                        "'N' As CCombo, "
        ' Reference is 'Y' for every row of this half, and it ends up in arrSearch slot 23.
        strSQLCommand = strSQLCommand & _
                        "'Y' As Reference " & _
                        "FROM RefGrid INNER JOIN RefColumn ON " & _
                            "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " & _
                            "RefGrid.Link_Disp_Col_ID = RefColumn.Col_ID " & _
                        "WHERE RefGrid.Tab_LinkID = " & TableNumber & _
                        " AND (RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null) "
        ' Grid_Ref fixes the left-to-right order of the grid columns and the row order of arrSort
        ' and arrSearch.
        strSQLCommand = strSQLCommand & _
                        "ORDER BY RefGrid.Grid_Ref"

        ' A failed query or an empty result leaves the grid untouched and returns False.
        If Not objRefCommonDB.OpenSQL(strSQLCommand, arr_Result, Nothing, False) OrElse IsNothing(arr_Result) Then
            SetupGrid = False
            Exit Function
        End If

        strColumns = ""
        ' strFrom starts as the wrapped main table name, and Add2Joins extends it and strJoin for
        ' each linked column.
        strFrom = WF2(strTableName, intDBType)
        strJoin = "" 'This will be built up from any Reference fields within the Grid that require a join.
        ' UBound gives the last row index, so a three-row result gives 2 and the loop runs over
        ' rows 0 to 2.
        lngCount = UBound(arr_Result)

        grdReference.Columns.Clear()
        ' This zero-width first column holds the row ID, so definition row n lands in grid column
        ' n + 1.
        grdReference.Columns.Add("Sys Row ID", 0)

        intRefCount = -1
        ' There is one search row per definition with slots 0 to 28, of which slots 0 to 23 are
        ' filled below.
        ReDim arrSearch(lngCount, 28)
        For lngRow = 0 To lngCount
            strTableSource = strTableName

            'Add the details to the Grid control when any column is invisible.....
            Dim lngWidth As Integer, strHeader As String, intAlign As HorizontalAlignment
            ' 67 is used when NC gives 0 for CSize; otherwise the stored size is converted from
            ' twips.
            lngWidth = 67
            If NC(arr_Result(lngRow, 5)) <> 0 Then lngWidth = Twips2Pixel(arr_Result(lngRow, 5))
            'IF A HIDDEN FIELD [CSize = 0]
            If CC(arr_Result(lngRow, 18)) = "N" Then
                ' Display 'N' hides the column whatever its CSize.
                lngWidth = 0
            End If
            intAlign = HorizontalAlignment.Left
            ' Column types N, S and A are right aligned, and all others stay left aligned.
            If InStr("N|S|A", arr_Result(lngRow, 3)) > 0 Then 'Right align it....
                intAlign = HorizontalAlignment.Right
            End If
            strHeader = arr_Result(lngRow, 1).ToString
            grdReference.Columns.Add(strHeader, lngWidth, intAlign)
            blnIncludeField = True

            ' intRefCount rises once on every row, so it always equals lngRow.
            intRefCount = intRefCount + 1

            If intRefCount > 0 Then
                ' ReDim Preserve can only grow the last dimension, which is why arrSort keeps its
                ' six attribute slots first and one entry per column last. The first pass uses a
                ' plain ReDim to discard any earlier contents.
                ReDim Preserve arrSort(5, intRefCount)
            Else
                ReDim arrSort(5, intRefCount)
            End If

            If CC(arr_Result(lngRow, 6)) = "Y" Then 'Its a reference pull the parent data name in instead of the code field.....
                ' The 'A' part returns the parent's key column (Link_Col_ID) and the 'B' part its
                ' display column (Link_Disp_Col_ID). Ordering by TempOrder puts the key in row 0
                ' and the display column in row 1.
                strSQLCommand = "SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, RefParent.DefWhereClause, 'A' As TempOrder " & _
                    "FROM RefGrid, RefParent, RefColumn " & _
                    "WHERE RefGrid.Link_Tab_LinkID = RefParent.Tab_LinkID AND " & _
                        "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " & _
                        "RefGrid.Link_Col_ID = RefColumn.Col_ID AND " & _
                        "RefGrid.Tab_LinkID = " & TableNumber & " AND " & _
                        "RefGrid.Col_ID = " & arr_Result(lngRow, 0) & " AND " & _
                        "RefGrid.Grid_Ref = " & arr_Result(lngRow, 8) & " " & _
                    "UNION " & _
                     "SELECT RefParent.Tablename, RefColumn.CName, RefColumn.CType, RefParent.DefWhereClause, 'B' As TempOrder " & _
                    "FROM RefGrid, RefParent, RefColumn " & _
                    "WHERE RefGrid.Link_Tab_LinkID = RefParent.Tab_LinkID AND " & _
                        "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " & _
                        "RefGrid.Link_Disp_Col_ID = RefColumn.Col_ID AND RefGrid.Tab_LinkID = " & TableNumber & " AND " & _
                        "RefGrid.Col_ID = " & arr_Result(lngRow, 0) & " AND " & _
                        "RefGrid.Grid_Ref = " & arr_Result(lngRow, 8) & " " & _
                    "ORDER BY TempOrder"
                ' A failed lookup aborts the whole setup, and DefaultSearch is not raised.
                If Not objRefCommonDB.OpenSQL(strSQLCommand, arr_Result2, Nothing, False) Then
                    SetupGrid = False
                    Exit Function
                End If

                If Not IsNothing(arr_Result2) Then
                    ' Only when both rows come back (UBound 1) is the code field replaced;
                    ' otherwise the plain column is kept below.
                    If UBound(arr_Result2) = 1 Then
                        blnIncludeField = False
                        'Set the default column to return on the child.....
                        strTemp = WF2(arr_Result2(1, 0), intDBType)
                        ' The join links the main table's column, named by ParentColName, to the
                        ' parent table's key column from row 0.
                        Call CommonRef.Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(arr_Result(lngRow, 13), intDBType), strTemp, WF2(arr_Result2(0, 1), intDBType), strFrom, strJoin, False, "", "")

                        '==============================================
                        'Add the joins for the parent WHERE clause that is bound to a SourceSelectSearch NOT SearchField!!!!
                        '--------------------

                        If Len(Trim(CC(arr_Result2(0, 3)))) > 0 And _
                            InStr(UCase(strJoin), UCase(CC(arr_Result2(0, 3)))) = 0 Then strJoin = strJoin & Replace(CC(arr_Result2(0, 3)), WF2(arr_Result2(1, 0), intDBType), strTemp) & " AND "

                        ' Row 1's table name is replaced by the wrapped form, so the column
                        ' reference built next matches the table name used in the join.
                        arr_Result2(1, 0) = strTemp
                        ' The parent's display column is selected in place of the code field.
                        strColumns = strColumns & arr_Result2(1, 0) & "." & arr_Result2(1, 1) & ", "
                        arrSort(0, intRefCount) = arr_Result2(1, 0) & "." & arr_Result2(1, 1)
                        ' This parent table name is stored in arrSearch slot 12 for this column.
                        strTableSource = strTemp
                        '==============================================

                    End If
                End If

                ' This fetches extra links of type 'G' for this column in Column_Ref order, each
                ' naming a parent column, its table and its column name.
                strSQLCommand = "SELECT RefAddLinks.Parent_Col_ID, RefParent.TableName, RefColumn.CName " & _
                    "FROM RefAddLinks, RefParent, RefColumn " & _
                    "WHERE RefAddLinks.Tab_LinkID = " & TableNumber & " AND RefAddLinks.Col_ID = " & arr_Result(lngRow, 0) & " AND " & _
                        "RefAddLinks.LinkType = 'G' AND RefParent.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " & _
                        "RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND RefColumn.Col_ID = RefAddLinks.Link_Col_ID " & _
                    "ORDER BY RefAddLinks.Column_Ref"
                ' Unlike the lookup above, a failure here is ignored and the setup carries on.
                If objRefCommonDB.OpenSQL(strSQLCommand, arrResult3, Nothing, False) AndAlso Not IsNothing(arrResult3) Then
                    For intLinkRow = 0 To UBound(arrResult3)
                        For intFieldRow = 0 To UBound(arrFieldProp)
                            ' A link is matched by comparing arrFieldProp slot 10 with
                            ' Parent_Col_ID, and only the first matching field gets a join for
                            ' that link.
                            If arrFieldProp(intFieldRow, 10) = arrResult3(intLinkRow, 0) Then
                                ' Joins use the parent table name returned for this link.
                                Call CommonRef.Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(arrFieldProp(intFieldRow, 0), intDBType), WF2(arrResult3(intLinkRow, 1), intDBType), WF2(UCase(arrResult3(intLinkRow, 2)), intDBType), strFrom, strJoin, False, "", "")
                                Exit For
                            End If
                        Next intFieldRow
                    Next intLinkRow
                End If
            End If

            'Add to the grid only those fields that are required......
            If blnIncludeField Then
                ' This branch handles unlinked columns and linked columns whose lookup did not
                ' return exactly two rows.
                strColumns = strColumns & strTableName & "." & arr_Result(lngRow, 2) & ", "
                arrSort(0, intRefCount) = strTableName & "." & arr_Result(lngRow, 2)
            End If
            ' ====================
            ' SET VALUE FOR SORT
            ' --------------------
            Select Case UCase(arr_Result(lngRow, 4))
                ' Sort codes other than A, D and N leave arrSort(1) empty for this entry.
                Case "A"
                    arrSort(1, intRefCount) = "ASC"
                Case "D"
                    arrSort(1, intRefCount) = "DESC"
                Case "N"
                    arrSort(1, intRefCount) = "NONE"
            End Select
            arrSort(2, intRefCount) = arr_Result(lngRow, 1) ' SET COLUMN SLABEL
            arrSort(3, intRefCount) = arr_Result(lngRow, 0) ' SET THE TABLE COLUMN NAME
            arrSort(4, intRefCount) = arr_Result(lngRow, 8) ' SET THE GRID REF
            ' Any SortSearch value other than 'N', including null, counts as 'Y'.
            arrSort(5, intRefCount) = IIf(CC(arr_Result(lngRow, 16)) = "N", "N", "Y")

            arrSearch(lngRow, 0) = arr_Result(lngRow, 2) 'Controls.SelectControlColumn
            arrSearch(lngRow, 5) = arr_Result(lngRow, 3) 'Controls.SelectControlType
            arrSearch(lngRow, 1) = "" 'Row data ITEM. To be filled during processing but set to type text.
            arrSearch(lngRow, 2) = "" 'This is unusal in that it list the NAME of the SEARCH TABLE
            arrSearch(lngRow, 3) = "" 'The field, cell, object that returns the value used in the search CRITERIA
            ' Types C and M get "L", and every other type gets "E".
            arrSearch(lngRow, 4) = IIf(InStr("C,M", arr_Result(lngRow, 3)) > 0, "L", "E")
            arrSearch(lngRow, 6) = IIf(CC(arr_Result(lngRow, 9)) = "Y", "Y", "N") 'GridTable list the sumfield parameter
            arrSearch(lngRow, 7) = CC(arr_Result(lngRow, 7))
            arrSearch(lngRow, 8) = NC(arr_Result(lngRow, 10)) 'index 10 = cmaxchars
            arrSearch(lngRow, 9) = CC(arr_Result(lngRow, 11))
            arrSearch(lngRow, 10) = CC(arr_Result(lngRow, 12))
            ' The column's own label is used, falling back to its description when the label is
            ' blank.
            arrSearch(lngRow, 11) = IIf(Len(Trim(CC(arr_Result(lngRow, 22)))) > 0, CC(arr_Result(lngRow, 22)), CC(arr_Result(lngRow, 23)))
            ' This holds the parent table name for replaced linked columns, and the main table
            ' otherwise.
            arrSearch(lngRow, 12) = strTableSource
            arrSearch(lngRow, 13) = CC(arr_Result(lngRow, 14)) 'Encrypt
            arrSearch(lngRow, 14) = CC(arr_Result(lngRow, 15)) 'InclTime
            arrSearch(lngRow, 15) = IIf(CC(arr_Result(lngRow, 16)) = "N", "N", "Y")
            arrSearch(lngRow, 16) = IIf(CC(arr_Result(lngRow, 17)) = "Y", "Y", "N")
            arrSearch(lngRow, 17) = IIf(CC(arr_Result(lngRow, 19)) = "Y", "Y", "N")
            arrSearch(lngRow, 18) = CC(arr_Result(lngRow, 20))
            arrSearch(lngRow, 19) = CC(arr_Result(lngRow, 21))
            ' Every row starts with "A" in slot 20.
            arrSearch(lngRow, 20) = "A"
            arrSearch(lngRow, 21) = arr_Result(lngRow, 0)
            ' The value is taken from the arr_Result column given by pGRIDTABADJUST.
            arrSearch(lngRow, 22) = arr_Result(lngRow, pGRIDTABADJUST)
            arrSearch(lngRow, 23) = arr_Result(lngRow, 25)
        Next lngRow

        'Test whether to change the default sort column.....
        RaiseEvent DefaultSearch(TableNumber, arrSearch)

        ' The final ", " is dropped, so for example "T.A, T.B, " becomes "T.A, T.B".
        If strColumns <> "" Then strColumns = Microsoft.VisualBasic.Left(strColumns, Len(strColumns) - 2)
        ' The last five characters are dropped, matching the " AND " appended after each default
        ' WHERE clause.
        If strJoin <> "" Then strJoin = Microsoft.VisualBasic.Left(strJoin, Len(strJoin) - 5)

    End Function

End Class
