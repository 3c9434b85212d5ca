' Builds the HTML header row for a table's main grid from the RefGrid and RefColumn metadata, and
' fills in the SQL pieces, sort list and search list that the caller uses for the grid query. One
' metadata query loads the displayable columns into j, and ChangeMainGrid handlers may adjust j. A
' first pass then applies the stored or clicked sort state. A second pass resolves each column to
' the base or a parent table, adds joins, fills arrSort and arrSearch, and writes the header
' cells. Sort state is keyed by the row index in j, both in the web session ("SORTn") and in the
' SortRow value of each header link.
Option Strict Off
Option Explicit On

Imports CommonDBLayer.clsCommonDBLayer

Imports System.Data.SqlClient

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' Returns the header HTML, or an empty string when the metadata query fails, in which case the
    ''' ByRef outputs are left as they were. arrSort is rebuilt from scratch, one row is appended to
    ''' arrSearch for every displayed column, and r_strDisableButtons is appended to rather than
    ''' reset.
    ''' </summary>
    Private Function SetupGrid(ByRef Sys As CommonSystem.clsSystem, _
                               ByRef arrFieldProp As Object, _
                                       ByRef arrSearch As Object, _
                                       ByRef arrSort As Object, _
                                       ByVal Activity As String, _
                                       ByRef r_lngTotalWidth As Long, _
                                       ByRef r_strSearchData As String, _
                                       ByVal TableNumber As Long, _
                                       ByRef strColumns As String, _
                                       ByRef strFrom As String, _
                                       ByRef strJoin As String, _
                                       ByVal strTableName As String, _
                                       ByVal HideAdd As Boolean, _
                                       ByRef HideDelete As Boolean, _
                                       ByVal FormOnly As Boolean, _
                                       ByVal WhereClause As String, _
                                       ByVal NewDefaults As String, ByRef r_strDisableButtons As String) As String

        Dim strOutput As String
        ' j, k and l receive the two-dimensional results of OpenSQL, indexed row first and then by
        ' the position of the column in the SELECT list.
        Dim j As Object = Nothing
        Dim k As Object = Nothing
        Dim l As Object = Nothing
        Dim strSQL As String
        Dim Ni As Integer
        Dim iRows As Integer
        Dim iCols As Integer
        Dim iField As Integer
        Dim iSort As Integer
        Dim blnFound As Boolean
        Dim strParentTable As String = ""
        Dim strOtherFields As String = ""
        Dim mlngWidth As Long
        Dim strNewRow As String
        ' Index of the arrSearch row being filled, which is always its last row after AddRow.
        Dim mintSortCount As Long
        Dim mstrOrder As String

        SetupGrid = ""
        strOutput = ""

        ' The first branch returns the table's own columns (Link_Tab_LinkID = 0) with a blank
        ' ParentColName. The label column is picked by appending the language suffix, and hidden
        ' fields are excluded.
        strSQL = "SELECT RefGrid.Col_ID, RefGrid.SLabel" & Sys.SWLanguage & " As SLabel, " & _
        "RefColumn.CName, RefColumn.CType, RefGrid.Sort, RefGrid.CSize, " & _
        "RefGrid.Link, RefColumn.CMask, RefGrid.Grid_Ref, RefGrid.SumField, RefColumn.CMaxChars, " & _
        "RefColumn.CMask_Char_Table, RefColumn.CUCase, '' As ParentColName, RefColumn.Encrypt, " & _
        "RefColumn.InclTime, RefGrid.SortSearch, RefColumn.CheckType, RefGrid.Display, " & _
        "RefColumn.CDecDigits, RefColumn.SuperEncrypt, RefColumn.SoundEx, RefColumn.SoundExFieldName, " & _
        "RefColumn.CustomFormat, RefGrid.DisableHyperLink, RefColumn.CCNo, " & _
        "RefColumn.CCombo, RefColumn.UseWebLookup, RefColumn.ComboWebWidth " & _
        "FROM RefGrid, RefColumn " & _
        "WHERE RefGrid.Tab_LinkID = " & TableNumber & " " & _
        "AND RefGrid.Col_ID = RefColumn.Col_ID " & _
        "AND RefGrid.Tab_LinkID = RefColumn.Tab_LinkID " & _
        "AND RefGrid.Link_Tab_LinkID = 0 " & _
        "AND (RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null) "


        ' The second branch returns columns displayed from a linked table: RefColumn is matched on
        ' the link's display column in the linked table, and ParentColName is the local column
        ' name, later used as the join key.
        strSQL = strSQL & "UNION " & _
        "SELECT RefGrid.Col_ID, RefGrid.SLabel" & Sys.SWLanguage & " As SLabel, " & _
        "RefColumn.CName, RefColumn.CType, RefGrid.Sort, RefGrid.CSize, " & _
        "RefGrid.Link, RefColumn.CMask, RefGrid.Grid_Ref, RefGrid.SumField, RefColumn.CMaxChars, " & _
        "RefColumn.CMask_Char_Table, RefColumn.CUCase, " & _
        "(Select A.CName FROM RefColumn A WHERE A.Tab_LinkID = RefGrid.Tab_LinkID " & _
        "AND A.Col_ID = RefGrid.Col_ID) As ParentColName, RefColumn.Encrypt, " & _
        "RefColumn.InclTime, RefGrid.SortSearch, RefColumn.CheckType, RefGrid.Display, " & _
        "RefColumn.CDecDigits, RefColumn.SuperEncrypt, RefColumn.SoundEx, RefColumn.SoundExFieldName, " & _
        "RefColumn.CustomFormat, RefGrid.DisableHyperLink, RefColumn.CCNo, " & _
        "RefColumn.CCombo, RefColumn.UseWebLookup, RefColumn.ComboWebWidth " & _
        "FROM RefGrid, RefColumn " & _
        "WHERE RefGrid.Tab_LinkID = " & TableNumber & " " & _
        "AND RefGrid.Link_Disp_Col_ID = RefColumn.Col_ID " & _
        "AND RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID " & _
        "AND (RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null) "

        ' Grid_Ref order fixes the row index of each column. That index is the key for the session
        ' sort state and for SortRow, so reordering the grid changes which column a stored sort
        ' applies to.
        strSQL = strSQL & _
        "ORDER BY RefGrid.Grid_Ref"

        If Sys.objRefCommonDB.OpenSQL(strSQL, j) Then
            ' Handlers get j before it is read and may change it.
            RaiseEvent ChangeMainGrid(Sys, TableNumber, j)

            iRows = UBound(j, 1)
            For iCols = 0 To iRows
                ' Only columns whose CType is not M and whose Display is Y or null take part. The
                ' second pass uses the same filter.
                If j(iCols, 3) <> "M" And (CC(j(iCols, 18)) = "Y" Or IsNothing(j(iCols, 18))) Then
                    If Not Sys.IsWindowsForm Then
                        ' On the web, a non-blank session value overrides the default Sort from
                        ' RefGrid.
                        If Len(Trim(Sys.WebParent.Session("SORT" & iCols))) Then
                            j(iCols, 4) = Sys.WebParent.Session("SORT" & iCols)
                        End If
                    End If
                    If Activity = "SORT" Then
                        ' The clicked column toggles: A becomes D, and anything else (D or N)
                        ' becomes A. Clicking an unsorted column therefore sorts it ascending, and
                        ' a second click sorts it descending.
                        If Val(GetCgiValue(Sys, "SORTROW", False)) = iCols Then
                            If j(iCols, 4) = "A" Then
                                j(iCols, 4) = "D"
                            Else
                                j(iCols, 4) = "A"
                            End If
                            If Not Sys.IsWindowsForm Then
                                Sys.WebParent.Session("SORT" & iCols) = j(iCols, 4)
                            End If
                            'set others to none
                            For Ni = 0 To iRows
                                ' Every other row is reset to N, including rows the filter skips,
                                ' so at most one column is ever sorted.
                                If Ni <> iCols Then
                                    j(Ni, 4) = "N"
                                    If Not Sys.IsWindowsForm Then
                                        Sys.WebParent.Session("SORT" & Ni) = "N"
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            Next
            'Sort up columns
            strColumns = ""
            ' strFrom starts as the base table. Add2Joins extends strFrom and strJoin for each
            ' parent table that is brought in.
            strFrom = strTableName
            strJoin = ""
            r_lngTotalWidth = 0
            ' iSort counts the displayed columns from zero and is the second index of arrSort.
            iSort = -1
            For iCols = 0 To iRows
                If j(iCols, 3) <> "M" And (CC(j(iCols, 18)) = "Y" Or IsNothing(j(iCols, 18))) Then
                    strNewRow = strTableName
                    blnFound = True
                    iSort = iSort + 1
                    ' ReDim Preserve can only grow the last dimension, which is why the row is the
                    ' second index. The first ReDim discards whatever arrSort held on entry.
                    If iSort > 0 Then
                        ReDim Preserve arrSort(5, iSort)
                    Else
                        ReDim arrSort(5, iSort)
                    End If
                    ' A linked column may take its value from a parent table instead of the base
                    ' table.
                    If CC(j(iCols, 6)) = "Y" Then
                        'Linked column
                        strSQL = "SELECT RefParent.Tablename, RefColumn.CName, " & _
                        "RefColumn.CType, RefParent.DefWhereClause, 'A' As TempOrder " & _
                        "FROM RefGrid, RefParent, RefColumn " & _
                        "WHERE RefGrid.Link_Tab_LinkID = RefParent.Tab_LinkID " & _
                        "AND RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID " & _
                        "AND RefGrid.Link_Col_ID = RefColumn.Col_ID " & _
                        "AND RefGrid.Tab_LinkID = " & TableNumber & " " & _
                        "AND RefGrid.Col_ID = " & j(iCols, 0) & " " & _
                        "AND " & _
                        "RefGrid.Grid_Ref = " & j(iCols, 8) & " " & _
                        "UNION " & _
                        "SELECT RefParent.Tablename, RefColumn.CName, " & _
                        "RefColumn.CType, RefParent.DefWhereClause, 'B' As TempOrder " & _
                        "FROM RefGrid, RefParent, RefColumn " & _
                        "WHERE RefGrid.Link_Tab_LinkID = RefParent.Tab_LinkID AND " & _
                        "RefGrid.Link_Tab_LinkID = RefColumn.Tab_LinkID AND " & _
                        "RefGrid.Link_Disp_Col_ID = RefColumn.Col_ID AND RefGrid.Tab_LinkID = " & TableNumber & " AND " & _
                        "RefGrid.Col_ID = " & j(iCols, 0) & " AND " & _
                        "RefGrid.Grid_Ref = " & j(iCols, 8) & " " & _
                        "ORDER BY TempOrder"

                        If Sys.objRefCommonDB.OpenSQL(strSQL, k) Then
                            If Not IsNothing(k) Then
                                ' k is ordered by TempOrder: row 0 (A) is the parent's key column
                                ' for the join, and row 1 (B) is the parent's displayed column.
                                ' The column is switched to the parent only when exactly two rows
                                ' come back. Otherwise blnFound stays True and the base table's
                                ' own CName is used.
                                If UBound(k, 1) = 1 Then
                                    'Sorted column from Parent
                                    blnFound = False
                                    strParentTable = k(0, 0)
                                    ' Joins the base table's ParentColName to the parent's key
                                    ' column, passing the parent's default where clause.
                                    Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(j(iCols, 13), intDBType), strParentTable, WF2(k(0, 1), intDBType), strFrom, strJoin, False, "", CC(k(0, 3)))
                                    strColumns = strColumns & strParentTable & "." & k(1, 1) & ", "
                                    arrSort(0, iSort) = strParentTable & "." & k(1, 1)

                                    ' Records the parent as the table holding this column's value,
                                    ' for arrSearch column 12.
                                    strNewRow = strParentTable

                                End If
                            End If
                        Else
                            ' A failed lookup ends the method with an empty result while
                            ' strColumns, strFrom, strJoin and the arrays are partly built.
                            Exit Function
                        End If

                        ' Loads the extra grid-type (G) join conditions for this column, in
                        ' Column_Ref order.
                        strSQL = "SELECT RefAddLinks.Parent_Col_ID, RefParent.TableName, " & _
                        "RefColumn.CName FROM RefAddLinks, RefParent, RefColumn " & _
                        "WHERE RefAddLinks.Tab_LinkID = " & TableNumber & " " & _
                        "AND RefAddLinks.Col_ID = " & j(iCols, 0) & " AND " & _
                        "RefAddLinks.LinkType = 'G' AND " & _
                        "RefParent.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " & _
                        "RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " & _
                        "RefColumn.Col_ID = RefAddLinks.Link_Col_ID " & _
                        "ORDER BY RefAddLinks.Column_Ref"

                        ' Because AndAlso short-circuits, this query runs only when the column was
                        ' resolved to the parent table.
                        If Not blnFound AndAlso Sys.objRefCommonDB.OpenSQL(strSQL, l) Then
                            If Not IsNothing(l) Then
                                For Ni = 0 To UBound(l, 1)
                                    For iField = 0 To UBound(arrFieldProp, 1)
                                        ' Finds the base field whose column 10 equals
                                        ' Parent_Col_ID and joins its name (column 0) to the
                                        ' linked column on the same parent table. Only the first
                                        ' match is used.
                                        If arrFieldProp(iField, 10) = l(Ni, 0) Then
                                            Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(arrFieldProp(iField, 0), intDBType), strParentTable, WF2(UCase(l(Ni, 2)), intDBType), strFrom, strJoin, False, "", "")
                                            Exit For
                                        End If
                                    Next iField
                                Next Ni
                            End If
                        End If
                    End If
                    If blnFound Then
                        strColumns = strColumns & strTableName & "." & j(iCols, 2) & ", "
                        arrSort(0, iSort) = strTableName & "." & j(iCols, 2)
                    End If

                    ' Chooses the header icon and arrSort direction. Any other value leaves
                    ' arrSort(1) unset and keeps the previous icon name.
                    Select Case UCase(j(iCols, 4))
                        Case "A"
                            strOtherFields = "SortAsc.gif"
                            arrSort(1, iSort) = "ASC"
                        Case "D"
                            strOtherFields = "SortDesc.gif"
                            arrSort(1, iSort) = "DESC"
                        Case "N"
                            strOtherFields = "SortNone.gif"
                            arrSort(1, iSort) = "NONE"
                    End Select

                    ' arrSort rows hold the qualified column, the direction, the label, Col_ID,
                    ' Grid_Ref and the SortSearch flag.
                    arrSort(2, iSort) = j(iCols, 1)
                    arrSort(3, iSort) = j(iCols, 0)

                    arrSort(4, iSort) = j(iCols, 8)
                    arrSort(5, iSort) = IIf(CC(j(iCols, 16)) = "N", "N", "Y") 'SortSearch

                    ' A row is added even for columns too narrow to get a header cell.
                    arrSearch = AddRow(arrSearch, 27)
                    mintSortCount = UBound(arrSearch, 1)
                    arrSearch(mintSortCount, 0) = j(iCols, 2) 'cname
                    arrSearch(mintSortCount, 5) = j(iCols, 3) 'ctype
                    arrSearch(mintSortCount, 1) = ""
                    arrSearch(mintSortCount, 2) = ""
                    arrSearch(mintSortCount, 3) = ""
                    ' Types C, M and D get "L", and every other type gets "E".
                    arrSearch(mintSortCount, 4) = IIf(InStr("C,M,D", j(iCols, 3)) > 0, "L", "E")
                    arrSearch(mintSortCount, 6) = IIf(CC(j(iCols, 9)) = "Y", "Y", "N") 'sum field
                    arrSearch(mintSortCount, 7) = CC(j(iCols, 7))   'mask
                    arrSearch(mintSortCount, 8) = NC(j(iCols, 10))  'max chars
                    arrSearch(mintSortCount, 9) = CC(j(iCols, 11))  'mask char table
                    arrSearch(mintSortCount, 10) = CC(j(iCols, 12))  'cucase
                    arrSearch(mintSortCount, 11) = CC(j(iCols, 1))  'label
                    ' This is the base table, or the parent table when the column was resolved
                    ' through a link.
                    arrSearch(mintSortCount, 12) = strNewRow 'tablename of field
                    arrSearch(mintSortCount, 13) = CC(j(iCols, 14)) 'encrypt
                    arrSearch(mintSortCount, 14) = CC(j(iCols, 15)) 'inctime
                    ' SortSearch counts as Y unless it is explicitly N. The same rule gave
                    ' arrSort(5) and decides below whether the header is a link.
                    arrSearch(mintSortCount, 15) = IIf(CC(j(iCols, 16)) = "N", "N", "Y") ' sort
                    arrSearch(mintSortCount, 16) = IIf(CC(j(iCols, 17)) = "Y", "Y", "N") ' checktype
                    arrSearch(mintSortCount, 19) = CC(j(iCols, 20)) ' super encrypt
                    arrSearch(mintSortCount, 20) = IIf(CC(j(iCols, 21)) = "Y", "Y", "N") ' soundex


                    arrSearch(mintSortCount, 21) = CC(j(iCols, 22)) ' soundex field name
                    arrSearch(mintSortCount, 22) = CC(j(iCols, 23)) ' custom format
                    arrSearch(mintSortCount, 23) = "A"
                    arrSearch(mintSortCount, 24) = j(iCols, 0) ' col_ID 
                    arrSearch(mintSortCount, 25) = IIf(j(iCols, 24) = "Y", "Y", "N") 'DisableHyperLink
                    arrSearch(mintSortCount, 26) = IIf(j(iCols, 25) = "Y", "Y", "N") 'CCNo
                    arrSearch(mintSortCount, 27) = "Y"

                    arrSearch(mintSortCount, 17) = ""
                    ' Only types N, S and A with a positive CDecDigits get a number format. It is
                    ' "0." followed by MyString's result for that digit count.
                    If (j(iCols, 3) = "N" Or j(iCols, 3) = "S" Or j(iCols, 3) = "A") Then
                        If NC(j(iCols, 19)) > 0 Then
                            arrSearch(mintSortCount, 17) = "0." & MyString(CLng(NC(j(iCols, 19))), "0")
                        End If
                    End If
                    ' The width is CSize, or 1000 when CSize is zero, integer-divided by 15: 1000
                    ' gives 66, and 3000 gives 200.
                    mlngWidth = 1000
                    If NC(j(iCols, 5)) Then
                        mlngWidth = j(iCols, 5)
                    End If
                    mlngWidth = mlngWidth \ 15
                    arrSearch(mintSortCount, 18) = mlngWidth
                    ' Widths of 1 or less produce no header cell and add nothing to the total
                    ' width, although the column stays in strColumns, arrSort and arrSearch.
                    If mlngWidth > 1 Then
                        r_lngTotalWidth = r_lngTotalWidth + mlngWidth

                        ' Carries every current SEARCHn filter into the sort link so that
                        ' re-sorting keeps the search. Apostrophes are written as %27 so they
                        ' cannot close a quoted string around the URL.
                        Dim mstrSortString As String = ""
                        For Ni = 0 To iRows
                            If Len(GetCgiValue(Sys, "SEARCH" & Ni, False)) > 0 Then
                                mstrSortString = mstrSortString & "&SEARCH" & Ni & "=" & System.Web.HttpUtility.UrlEncode(CStr(ConvertWild(GetCgiValue(Sys, "SEARCH" & Ni, False)))).Replace("'", "%27")
                            End If
                        Next

                        If arrSearch(mintSortCount, 15) = "Y" Then
                            ' SortRow is the same row index that the first pass compares against
                            ' SORTROW. The third WrapAction argument adds the current Tab and
                            ' UDFTab through script variables.
                            mstrOrder = "<a id=""SORT" & iCols & """ href=""" & WrapAction(Sys, Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & "&Activity=SORT&SortRow=" & iCols & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults) & mstrSortString, False, "&Tab='+m_intTab+'&UDFTab='+m_intUDFTab+'") & """ Target=""_top"">"

                            ' A sorted column gets a label cell 16px narrower plus a 16px icon
                            ' cell. An unsorted one gets a single cell spanning both, so every
                            ' header covers two grid columns.
                            If UCase(j(iCols, 4)) <> "N" Then
                                ' Headers narrower than 200px are centred, and wider ones get a
                                ' leading non-breaking space instead.
                                strOutput = strOutput & "<TD class=""MainGridRowTitle"" " & IIf(mlngWidth < 200, "align=""center""", "") & _
                                            " style=""width:" & (mlngWidth - 16) & "px;"">" & _
                                            "<font SIZE=""2"" FACE=""Arial"" COLOR=""#000000""><b><label style=""font-family: Arial; font-size: 9pt;white-space:nowrap;"">" & IIf(mlngWidth >= 200, "&nbsp;", "") & mstrOrder & j(iCols, 1) & "</a></label></b></font></td>" & vbCr
                                strOutput = strOutput & "<TD class=""MainGridRowTitle"" style=""width:16px;"">" & mstrOrder & "<img border=""0"" src=""" & Sys.SWServerName & "Images/" & strOtherFields & """ style=""width:16px;height:16px;""></a></td>" & vbCr
                            Else
                                ' NO SORT NEEDED HERE
                                strOutput = strOutput & "<TD colspan=2 class=""MainGridRowTitle"" " & IIf(mlngWidth < 200, "align=""center""", "") & _
                                            " style=""width:" & mlngWidth & "px;"">" & _
                                            "<font SIZE=""2"" FACE=""Arial"" COLOR=""#000000""><b><label style=""font-family: Arial; font-size: 9pt; white-space:nowrap;"">" & IIf(mlngWidth >= 200, "&nbsp;", "") & mstrOrder & j(iCols, 1) & "</a></label></b></font></td>" & vbCr
                            End If

                            'disable the buttons
                            If Not (Sys.GridOnly) And Not (Sys.FormOnly) Then
                                ' Collects script that greys each sort link and replaces its href
                                ' with an alert. The caller decides when to run it, and it is
                                ' produced only when the grid and form are shown together.
                                r_strDisableButtons = r_strDisableButtons & "document.getElementById('SORT" & iCols & "').style.color='gray';" & vbCr
                                r_strDisableButtons = r_strDisableButtons & "document.getElementById('SORT" & iCols & "').href=""javascript:window.alert('Save or Cancel before selecting a new record!')"";" & vbCr
                            End If


                            For iField = 0 To UBound(arrFieldProp, 1)
                                If arrFieldProp(iField, 10) = arrSearch(mintSortCount, 24) Then
                                    'search row found
                                    Exit For
                                End If
                            Next iField

                            If Not (Sys.GridOnly) And Not (Sys.FormOnly) Then
                            End If

                        Else
                            'its not sortable
                            strOutput = strOutput & "<TD colspan=2 class=""MainGridRowTitle"" align=""center"" " & _
                                        "style=""width:" & mlngWidth & "px;"">" & _
                                        "<font SIZE=""2"" FACE=""Arial"" COLOR=""#000000""><b><label style=""font-family: Arial; font-size: 9pt; white-space:nowrap;"">" & j(iCols, 1) & "</label></b></font></td>" & vbCr
                        End If
                    End If

                End If
            Next iCols

            ' Drops the trailing ", " left by the last column.
            If strColumns <> "" Then
                strColumns = Left(strColumns, Len(strColumns) - 2)
            End If
            ' Drops the last five characters of the join text built by Add2Joins.
            If strJoin <> "" Then
                strJoin = Left(strJoin, Len(strJoin) - 5)
            End If

            ' Reached only when the metadata query succeeded.
            SetupGrid = strOutput

        End If

    End Function


End Class
