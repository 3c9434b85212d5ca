' Loads the reference ListView from the database in one pass. The WHERE text is merged from the
' caller's filter, the query-builder filter, the default filter, the form filter and a one-shot
' initial filter, and the ORDER BY comes from arrSort. Two COUNT queries then set the status bar
' figures and decide whether the row count must be capped, either silently or through the
' frmRetrieve dialog. Each returned row is formatted per column type through arrSearch and
' arrFieldProp, and an optional totals row is appended before the earlier selection is restored.
Option Strict Off
Option Explicit On

Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl




    Private d As Long


    ''' <summary>
    ''' Returns True only when both count queries and the data query succeed and the data query
    ''' returns rows. strSaveSysRowID names the row to reselect, and v_blnForceSearch clears the
    ''' grid when nothing matches.
    ''' </summary>
    Private Function FillGrid(Optional ByVal strSaveSysRowID As String = "", Optional ByVal strWhere As String = "", Optional ByVal v_strFrom As String = "", Optional ByVal v_blnForceSearch As Boolean = False) As Boolean

        Dim rsRef As CommonDBLayer.Arrayset
        Dim strSelectSQL As String
        Dim strSelectSQLCols As String
        Dim strSearchData As Object
        Dim blnHasTotal As Boolean
        Dim dblTotal() As Double
        Dim lngCtr As Integer
        Dim lngCtr2 As Integer
        Dim lngThisRow As Integer
        Dim lngEndCol As Integer
        Dim lngEndRow As Integer
        Dim strOrderBy As String
        Dim objForm As frmRetrieve
        Dim lngTotalRecords As Long
        Dim lngMaxRowsDisplay As Long
        Dim lngGotRecords As Integer
        Dim strCountSQL As String
        Dim strCountWhere As String
        Dim strJoins As String
        Dim objListItem As System.Windows.Forms.ListViewItem
        Dim iSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem
        Dim strFrom1 As String
        Dim strDistinct As String

        FillGrid = True

        rsRef = Nothing

        ' check which view to use - the default SRC_ view or qbSearch.From
        strFrom1 = strFrom
        strDistinct = "SELECT "
        ' A query-builder FROM that strFrom does not already contain replaces the source view, and
        ' DISTINCT is added. The builder view may return the same SysRowID more than once.
        If Len(Trim(m_strQBFROM)) > 0 And InStr(strFrom, m_strQBFROM) = 0 Then
            strFrom1 = m_strQBFROM
            strDistinct = "SELECT DISTINCT "
        End If
            ' reset totaling array
            ReDim dblTotal(28)
            ' Totals are kept for 29 columns, indexes 0 to 28. Each slot matches an arrSearch row,
            ' so the slot for display column n is n - 1.
            For lngCtr = 0 To 28
                dblTotal(lngCtr) = 0
            Next

            ' build WHERE
            If strWhere <> "" Then
                ' A trailing space is added so that the later " AND " joins and the following
                ' ORDER BY stay separated from the caller's text.
                strWhere = "WHERE " & strWhere & " "
            End If

            ' is there a query builder where?
            If m_strQBWhere <> "" Then
                If strWhere = "" Then
                    strWhere = "WHERE " & m_strQBWhere
                Else
                    strWhere = strWhere & " AND " & m_strQBWhere
                End If
            End If

            ' is there a default where?
            If strDefWhereClause <> "" Then
                If strWhere = "" Then
                    strWhere = "WHERE " & strDefWhereClause
                Else
                    strWhere = strWhere & " AND " & strDefWhereClause
                End If
            End If

            ' is here a where clause from the form?
            If WhereClause <> "" Then
                If strWhere = "" Then
                    strWhere = "WHERE " & WhereClause
                Else
                    strWhere = strWhere & " AND " & WhereClause
                End If
            End If

            ' is there a WhereClauseInitial from the search form?
            If Len(Trim(WhereClauseInitial)) > 0 Then
                If Len(Trim(strWhere)) = 0 Then
                    strWhere = "WHERE " & WhereClauseInitial
                Else
                    strWhere = strWhere & " AND " & WhereClauseInitial
                End If
                ' The initial filter from the search form is used for one fill only and is cleared
                ' here, so the next refresh drops it.
                WhereClauseInitial = ""
            End If

            m_strSWWhere = ""
            If Len(strWhere) > 0 Then
                ' The stored filter has the 6-character "WHERE " prefix removed. It is captured
                ' before strJoin is appended further down, so m_strSWWhere never holds the join
                ' condition.
                m_strSWWhere = Microsoft.VisualBasic.Right(strWhere, Len(strWhere) - 6)
            End If

            '** build ORDER BY clause

            m_strSWOrderBy = ""
            strOrderBy = ""
            lngEndCol = UBound(arrSort, 2)
            ' arrSort holds the column expression in row 0 and the direction in row 1. An entry
            ' whose direction is "NONE" is left out of the sort.
            If lngEndCol >= 0 Then
                strOrderBy = "ORDER BY "
                For lngCtr = 0 To lngEndCol

                    If arrSort(1, lngCtr) <> "NONE" Then
                        strOrderBy = strOrderBy & arrSort(0, lngCtr) & " " & arrSort(1, lngCtr) & ", "
                    End If

                Next lngCtr

                ' "ORDER BY " is 9 characters long, so a longer string means at least one column
                ' was added. The trailing ", " is then cut. For example, "ORDER BY Name ASC, "
                ' becomes "ORDER BY Name ASC".
                If Len(strOrderBy) > 9 Then
                    strOrderBy = Microsoft.VisualBasic.Left(strOrderBy, Len(strOrderBy) - 2)
                    m_strSWOrderBy = strOrderBy
                Else
                    strOrderBy = ""
                End If

            End If

            ' is there a join to be added to the where clause?
            If strJoin <> "" Then
                If strWhere <> "" Then
                    strWhere = strWhere & " AND " & strJoin
                Else
                    strWhere = "WHERE " & strJoin
                End If
            End If

            ' check if max reached
            strCountSQL = "SELECT Count(*) FROM " & strTableName
            ' The first count uses only the default and form filters against the base table. It
            ' gives m_lngTotalRecords, the overall figure shown alongside the filtered count.
            strCountWhere = ""
            If Len(Trim(strDefWhereClause)) > 0 Then
                strCountWhere = " WHERE " & strDefWhereClause
            End If

            If Len(Trim(WhereClause)) > 0 Then
                If Len(strCountWhere) > 0 Then
                    strCountWhere = strCountWhere & " AND " & WhereClause
                Else
                    strCountWhere = strCountWhere & " WHERE " & WhereClause
                End If
            End If

            If Not objSWCommonDB.OpenArraySet(strCountSQL & strCountWhere, rsRef) Then
                FillGrid = False
            Else
                If Not rsRef.IsEmptySet Then
                    ' An empty result leaves m_lngTotalRecords at its previous value. Fields are
                    ' indexed from 1 here, so Fields(1) is the Count(*) value.
                    m_lngTotalRecords = rsRef.Fields(1).Value
                End If

                ' The second count wraps the real SELECT, including DISTINCT, the chosen FROM and
                ' every filter, in a derived table. The cap below is therefore judged on the rows
                ' that would actually be returned.
                strCountSQL = "SELECT Count(*) FROM (" & strDistinct & ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID FROM " & strFrom1 & " " & strWhere & ") Temp"


                If Not objSWCommonDB.OpenArraySet(strCountSQL, rsRef) Then
                    FillGrid = False
                Else
                    lngTotalRecords = rsRef.Fields(1).Value
                    lngMaxRowsDisplay = lngTotalRecords

                    ' The cap applies only when the filtered count exceeds MaxRows and RetrieveAll
                    ' is off. Otherwise lngMaxRowsDisplay stays equal to the full count.
                    If lngTotalRecords > MaxRows And Not m_blnRetrieveAll Then
                        If SilentCount = True Then

                            ' new - just get number of maxrow rows
                            lngMaxRowsDisplay = MaxRows
                        Else
                            ' view dialog to get the no of maxrows rows required - use RetrieveAll form.
                            objForm = New frmRetrieve
                            ' The dialog receives the full count and the current limit, and the
                            ' limit it hands back becomes the number of rows to fetch.
                            objForm.Icon = Me.ParentForm.Icon
                            objForm.MaxRecords = lngTotalRecords
                            objForm.MaxRows = MaxRows
                            objForm.ShowDialog(Me)
                            lngMaxRowsDisplay = objForm.MaxRows
                            objForm.Close()
                            objForm.Dispose()
                            objForm = Nothing
                        End If

                        ' The status bar receives the overall total, the number of rows to display
                        ' and the filtered total.
                        SetStatusBar(m_lngTotalRecords, lngMaxRowsDisplay, lngTotalRecords, 0, 0)

                        'amend sql to restrict the returned rows

                        Select Case intDBType
                            Case 0

                                ' For database type 0 the cap is written into the SQL as TOP n.
                                strSelectSQL = strDistinct & "TOP " & lngMaxRowsDisplay & " " & ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID, " & strColumns & " FROM " & strFrom1 & " " & strWhere

                                ' Up to 1000 matching rows are always sorted. Above that, the sort
                                ' is kept only if SilentSort is set or the user answers Yes to the
                                ' warning; otherwise the rows come back unsorted.
                                If lngTotalRecords <= 1000 Then
                                    strSelectSQL = strSelectSQL & " " & strOrderBy
                                Else
                                    ' If user hasn't requested speedy
                                    If Not SilentSort Then
                                        If MsgBox("You have asked to sort a large number of records.  Continue with Sort?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Performance Warning") = MsgBoxResult.Yes Then
                                            strSelectSQL = strSelectSQL & " " & strOrderBy
                                        End If
                                    Else
                                        strSelectSQL = strSelectSQL & " " & strOrderBy
                                    End If
                                End If

                            Case Else

                                ' Other database types set the cap twice, once through the layer's
                                ' MaxRecords and once through TOP, and they always sort.
                                objSWCommonDB.MaxRecords = lngMaxRowsDisplay
                                strSelectSQL = strDistinct & "TOP " & lngMaxRowsDisplay & " " & ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID, " & strColumns & " FROM " & strFrom1 & " " & strWhere & " " & strOrderBy

                        End Select

                    Else
                        SetStatusBar(m_lngTotalRecords, lngMaxRowsDisplay, lngTotalRecords, 0, 0)

                        ' Below the cap the query has no TOP or row limit.
                        strSelectSQL = strDistinct & ConvertSysRowID(strTableName, strSysRowID) & " AS SysRowID, " & strColumns & " FROM " & strFrom1 & " " & strWhere & " " & strOrderBy

                    End If


                    ' get the data from the database for display in the grid
                    If Not objSWCommonDB.OpenArraySet(strSelectSQL, rsRef) Then
                        ' MaxRecords is reset to 0 on both the failure and success paths, so the
                        ' cap does not carry over to later queries on objSWCommonDB.
                        objSWCommonDB.MaxRecords = 0
                        FillGrid = False
                    Else
                        objSWCommonDB.MaxRecords = 0

                        If Not rsRef.IsEmptySet Then
                            With grdReference
                                blnHasTotal = False

                                lngThisRow = 0
                                ' Field 1 is SysRowID, so data field k + 1 matches arrSearch row k
                                ' - 1 and display subitem k. For example, field 3 is arrSearch row
                                ' 1 and subitem 2.
                                lngEndCol = rsRef.Fields.Count - 1

                                ' Built-in ListView sorting is switched off so that the rows keep
                                ' the order set by the SQL ORDER BY.
                                .Sorting = System.Windows.Forms.SortOrder.None

                                .Items.Clear()
                                rsRef.MoveFirst()
                                Do While Not rsRef.EOF

                                    ' The first ListView column and the Tag both hold SysRowID.
                                    ' The Tag is what identifies the row later on.
                                    objListItem = .Items.Add(rsRef.Fields(1).Value)
                                    objListItem.Tag = rsRef.Fields(1).Value

                                    For lngCtr2 = 1 To lngEndCol
                                        ' retrieve the value of the field
                                        If arrSearch(lngCtr2 - 1, 5) = "N" Or arrSearch(lngCtr2 - 1, 5) = "S" Or arrSearch(lngCtr2 - 1, 5) = "A" Then

                                            ' Types N, S and A are passed through CheckDecrypt
                                            ' using the flag in column 13. They then take the
                                            ' field-property format from column 27 when this
                                            ' column has a row in arrFieldProp.
                                            strSearchData = CheckDecrypt(arrSearch(lngCtr2 - 1, 13), rsRef.Fields(lngCtr2 + 1).Value, True, arrSearch(lngCtr2 - 1, 5))
                                            lngGotRecords = FindPropRow(arrSearch(lngCtr2 - 1, 0), arrFieldProp, -1)
                                            If lngGotRecords >= 0 Then
                                                If Len(arrFieldProp(lngGotRecords, 27)) > 0 Then

                                                    strSearchData = Format(strSearchData, arrFieldProp(lngGotRecords, 27))
                                                End If
                                            End If

                                            ' A column flagged "Y" in column 6 adds its value,
                                            ' through Utility.NC, into its own total slot. The
                                            ' running total is taken before the display format in
                                            ' column 19 is applied.
                                            If arrSearch(lngCtr2 - 1, 6) = "Y" Then
                                                blnHasTotal = True
                                                dblTotal(lngCtr2 - 1) = dblTotal(lngCtr2 - 1) + Utility.NC(strSearchData)
                                            End If

                                            If Len(arrSearch(lngCtr2 - 1, 19)) > 0 Then
                                                ' A display format of "PERCENT", or any format
                                                ' containing "%", only appends a percent sign. Any
                                                ' other format is passed to Format.
                                                If (arrSearch(lngCtr2 - 1, 19) = "PERCENT" Or InStr(arrSearch(lngCtr2 - 1, 19), "%") > 0) Then

                                                    strSearchData = strSearchData & "%"
                                                Else
                                                    strSearchData = Format(strSearchData, arrSearch(lngCtr2 - 1, 19))
                                                End If

                                            End If

                                        ElseIf arrSearch(lngCtr2 - 1, 5) = "D" Then
                                            ' A date that Utility.IsEmptyDate reports as empty is
                                            ' shown as a blank cell. Column 14 set to "Y" adds the
                                            ' medium time after the short date.
                                            strSearchData = vbNullString

                                            If Not Utility.IsEmptyDate(rsRef.Fields(lngCtr2 + 1).Value) Then
                                                If arrSearch(lngCtr2 - 1, 14) = "Y" Then
                                                    strSearchData = Format(rsRef.Fields(lngCtr2 + 1).Value, "Short Date") & " " & Format(rsRef.Fields(lngCtr2 + 1).Value, "Medium Time")

                                                Else
                                                    strSearchData = Format(rsRef.Fields(lngCtr2 + 1).Value, "Short Date")
                                                End If
                                            End If


                                        ElseIf arrSearch(lngCtr2 - 1, 5) = "B" Then
                                            ' boolean data
                                            If IsNumeric(rsRef.Fields(lngCtr2 + 1).Value) Then
                                                ' Boolean columns accept either a number (0 shows
                                                ' "No", anything else "Yes") or a character flag
                                                ' (only "Y" shows "Yes").
                                                strSearchData = IIf(rsRef.Fields(lngCtr2 + 1).Value = 0, "No", "Yes")
                                            Else
                                                strSearchData = IIf(rsRef.Fields(lngCtr2 + 1).Value = "Y", "Yes", "No")
                                            End If
                                        Else
                                            ' just get the search data
                                            strSearchData = RTrim(CheckDecrypt(arrSearch(lngCtr2 - 1, 13), rsRef.Fields(lngCtr2 + 1).Value, True, arrSearch(lngCtr2 - 1, 5)))

                                        End If

                                        ' The event fires before the subitem is created, giving
                                        ' handlers the column name, the row item and the formatted
                                        ' value.
                                        RaiseEvent FillingOfGrid(TableNumber, "MAIN", arrSearch(lngCtr2 - 1, 0), objListItem, strSearchData)


                                        iSubItem = objListItem.SubItems.Add("")

                                        ' A Nothing value leaves the new subitem with empty text.
                                        ' Each field still adds a subitem, so the column positions
                                        ' stay aligned.
                                        If Not IsNothing(strSearchData) Then
                                            iSubItem.Text = strSearchData
                                        End If

                                    Next lngCtr2


                                    ' If the saved SysRowID is not found, lngEndRow stays 0 and
                                    ' the first row is selected further down.
                                    If Len(strSaveSysRowID) > 0 Then
                                        ' position on previously selected row
                                        If rsRef.Fields(1).Value = strSaveSysRowID Then
                                            lngEndRow = objListItem.Index
                                            objListItem.Selected = True
                                        End If
                                    End If

                                    rsRef.MoveNext()

                                Loop


                                ' add the summating row if required  
                                If blnHasTotal Then
                                    ' strActivity is set to "LOAD" while the totals row is built
                                    ' and is set back to "NOACT" once the row is finished.
                                    strActivity = "LOAD"

                                    objListItem = .Items.Add("")
                                    ' The Tag "SUMMINGCOL" marks the totals row, so it can be told
                                    ' apart from rows whose Tag is a SysRowID.
                                    objListItem.Tag = "SUMMINGCOL"


                                    For lngCtr = 0 To 28
                                        ' Slots that total exactly 0 are left blank. This includes
                                        ' slots for columns that are not totalled at all.
                                        If dblTotal(lngCtr) <> 0 Then
                                            strSearchData = dblTotal(lngCtr)

                                            lngGotRecords = FindPropRow(arrSearch(lngCtr, 0), arrFieldProp, -1)
                                            If lngGotRecords >= 0 Then
                                                If Len(arrFieldProp(lngGotRecords, 27)) > 0 Then

                                                    strSearchData = Format(strSearchData, arrFieldProp(lngGotRecords, 27))
                                                End If
                                            End If

                                            If Len(arrSearch(lngCtr, 19)) > 0 Then
                                                If (arrSearch(lngCtr, 19) = "PERCENT" Or InStr(arrSearch(lngCtr, 19), "%") > 0) Then

                                                    strSearchData = strSearchData & "%"
                                                Else
                                                    strSearchData = Format(strSearchData, arrSearch(lngCtr, 19))
                                                End If

                                            End If
                                            ' Empty subitems are added until index lngCtr + 1
                                            ' exists. For example, a total in slot 4 needs subitem
                                            ' 5, so the row is padded to 6 entries before the text
                                            ' is set.
                                            Do While objListItem.SubItems.Count <= lngCtr + 1
                                                objListItem.SubItems.Add("")
                                            Loop
                                            objListItem.SubItems(lngCtr + 1).Text = strSearchData
                                        End If
                                    Next lngCtr
                                    strActivity = "NOACT"
                                End If

                                ' Any earlier selection is cleared before row lngEndRow is
                                ' selected and scrolled into view.
                                .SelectedItems.Clear()
                                .Items(lngEndRow).Selected = True
                                .Items(lngEndRow).EnsureVisible()

                                ' objListItem here is the last item added, which is the totals row
                                ' when one was built. Scatter runs only if IsSelected confirms
                                ' that item against the grid.
                                If IsSelected(grdReference, objListItem, False) Then
                                    Scatter(objListItem, True)
                                End If

                                If strActivity <> "LOAD" And .Enabled = True And .Visible = True Then
                                    .Focus()
                                End If

                                ' lngEndRow is made the top visible item, which places the
                                ' selected row at the top of the list.
                                .TopItem = .Items(lngEndRow)


                            End With
                        Else
                            ' With no matching rows, the old grid contents stay in place unless
                            ' the caller forced the search.
                            If v_blnForceSearch Then
                                grdReference.Items.Clear()
                            End If

                            FillGrid = False
                        End If
                    End If

                End If
            End If
    End Function

End Class
