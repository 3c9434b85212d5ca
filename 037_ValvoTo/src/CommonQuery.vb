' Builds a SELECT statement and a matching row-count statement from a list of display columns and
' a list of criteria rows. Each field's table and column names are looked up in the RefParent and
' RefColumn catalogue tables through the shared database layer. For each column, related tables
' are resolved through grid and combo relation calls, and the column adds its aggregate, GROUP BY
' and ORDER BY pieces. Criteria rows become one parenthesised boolean expression, with date,
' wildcard and null handling chosen by database type and by a Crystal Reports flag. The pieces are
' trimmed of trailing separators and assembled into the main and count queries, and the final FROM
' and WHERE text is handed back through ByRef parameters.
Option Strict Off
Option Explicit On

Imports CommonDBLayer

Partial Public Module CommonQuery

    ''' <summary>
    ''' Returns the main SELECT text. colSelect items supply FieldID, Aggregate and Sort. colWhere
    ''' items supply FieldID, BeginGroup, EndGroup, Operation, Value, FieldType, DateType,
    ''' CheckType, CurrDatePlus and Operator_. Both kinds use FieldID as a key into r_objQBFields.
    ''' r_strFrom seeds the FROM text on input and receives the final FROM text on output.
    ''' r_strWhere is an extra condition on input and is replaced on output. r_strSQLCount is only
    ''' written.
    ''' </summary>
    Public Function BuildSQLString(v_intDBType As Int32, objRefCommonDB As clsCommonDBLayer, v_lngTableNumber As Int64, colSelect As Collection,
                                   colWhere As Collection, r_objQBFields As Collection,
                                   Optional ByRef r_strSQLCount As String = "",
                                   Optional ByRef r_strFrom As String = "",
                                   Optional ByRef r_strWhere As String = "", Optional v_blnCrystalReportsFormatted As Boolean = False, Optional ByRef strSysRowID As String = "", Optional r_blnUseWhereForJoins As Boolean = True) As String

        ' Reused for every catalogue lookup, so each query replaces the previous row set.
        Dim l_objRS As Arrayset = Nothing
        ' Holds the RefGrids row that links the main table to a field's parent grid or combo
        ' parent table.
        Dim l_objRequestedGrids As Arrayset = Nothing

        Dim l_lngCounter As Int32
        Dim l_intNoOfSelect As Int32
        Dim l_strSelect As String
        Dim l_strParentTable As String
        Dim l_strComboTable As String
        Dim l_strLinkTable As String
        Dim l_strWhereClause As String
        Dim l_strSortBy As String

        ' Set once any select column carries an aggregate; GROUP BY is emitted only when this is
        ' set.
        Dim l_blnHasAggregates As Boolean

        Dim l_strSQL As String
        Dim l_strTempSelect2 As String
        Dim l_strCriteria2 As String

        Dim l_currCrit As String

        Dim l_strFieldGroupBy As String
        Dim l_strFieldFromAlias As String

        Dim l_strLikeWildcard As String
        ' Prefixed to every criterion. When it is non-blank, a closing parenthesis is appended
        ' after that criterion. It is reset to empty for each criteria row.
        Dim l_strDateIdent As String

        Dim l_objQBField As clsQBField
        Dim l_strRelationWhereClause As String
        Dim l_lngTempTableNumber As Int64

        Dim l_strFromBuiltInJoins As String

        l_strParentTable = ""
        l_strLikeWildcard = ""
        l_strTempSelect2 = ""

        l_strSelect = ""

        ' Uppercased so that later InStr checks against uppercased table names match regardless of
        ' the caller's casing.
        l_strFromBuiltInJoins = UCase(r_strFrom)

        l_strCriteria2 = ""
        l_strWhereClause = ""
        l_strSortBy = ""
        l_strFieldGroupBy = ""
        l_blnHasAggregates = False

        ' Crystal Reports output uses "*" as the Like wildcard; all other output uses "%".
        If (v_blnCrystalReportsFormatted = True) Then
            l_strLikeWildcard = "*"
        Else
            l_strLikeWildcard = "%"
        End If

        ' When joins are written in the WHERE text and the caller supplied no FROM, the FROM text
        ' is seeded with the main table's name. If the lookup fails or finds no row, FROM stays
        ' empty and is filled by the fallbacks near the end.
        If (r_blnUseWhereForJoins = True And Len(Trim(r_strFrom)) = 0) Then
            l_strSQL = "SELECT RefParent.TableName FROM RefParent WHERE RefParent.Tab_LinkID = " & v_lngTableNumber
            If (objRefCommonDB.OpenArraySet(l_strSQL, l_objRS) = True) Then
                If l_objRS.IsEmptySet() = False Then
                    l_strFromBuiltInJoins = UCase(WF(CC(l_objRS("TableName").Value), v_intDBType, v_blnCrystalReportsFormatted))
                End If
            End If
        End If

        l_intNoOfSelect = colSelect.Count 'Count number of columns to be displayed

        ' With no display columns the query selects "*", and no GROUP BY or ORDER BY is produced.
        If l_intNoOfSelect > 0 Then
            For l_lngCounter = 1 To l_intNoOfSelect
                l_strComboTable = ""
                l_strLinkTable = ""
                l_strRelationWhereClause = ""

                ' ScreenType picks how the field's table is reached. "P" is the main table itself.
                ' A positive ParentGrid_Tab_LinkID means a nested grid, and that branch takes
                ' precedence over "G" (grid) and "C" (combo).
                l_objQBField = r_objQBFields(colSelect(l_lngCounter).FieldID)

                'Find the column description for display.
                l_strSQL = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, RefParent.DefWhereClause FROM RefParent, RefColumn" & " WHERE RefParent.Tab_LinkID = " & l_objQBField.Tab_LinkID & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & l_objQBField.Col_ID

                ' Returns ParentTable, Field2Display and DefWhereClause. A failed or empty lookup
                ' skips the column entirely, so it adds nothing to SELECT, GROUP BY, ORDER BY or
                ' FROM.
                If objRefCommonDB.OpenArraySet(l_strSQL, l_objRS) = True Then
                    If l_objRS.IsEmptySet() = False Then
                        ' Main-table fields need no relation call, only their table name for FROM.
                        If l_objQBField.ScreenType = "P" Then
                            l_strParentTable = UCase(WF(CC(l_objRS("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                        Else
                            ' Not changed later in this loop, so every relation chain here starts
                            ' from the main table.
                            l_lngTempTableNumber = v_lngTableNumber
                            ' First links the main table to the parent grid when RefGrids holds
                            ' such a row. Then it either takes two hops through
                            ' ParentGrid_Tab_LinkID2 or one hop straight to the field's table.
                            ' Only the last call of the two-hop path passes Grid_ID and
                            ' l_strRelationWhereClause, whose non-empty value replaces the column
                            ' expression below.
                            If (l_objQBField.ParentGrid_Tab_LinkID > 0) Then
                                l_strSQL = "SELECT * FROM RefGrids" & " WHERE Tab_LinkID = " & v_lngTableNumber & " AND Child_Tab_LinkID = " & l_objQBField.ParentGrid_Tab_LinkID
                                If (objRefCommonDB.OpenArraySet(l_strSQL, l_objRequestedGrids) = True) Then
                                    If l_objRequestedGrids.IsEmptySet() = False Then
                                        GetGridRelation(objRefCommonDB, v_lngTableNumber, l_objQBField.ParentGrid_Tab_LinkID, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objRequestedGrids("Grid_ID").Value, v_blnCrystalReportsFormatted, "", 0, "")
                                    End If
                                End If
                                If l_objQBField.ParentGrid_Tab_LinkID2 > 0 Then
                                    GetGridRelation(objRefCommonDB, l_objQBField.ParentGrid_Tab_LinkID, l_objQBField.ParentGrid_Tab_LinkID2, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
                                    GetGridRelation(objRefCommonDB, l_objQBField.ParentGrid_Tab_LinkID2, l_objQBField.Tab_LinkID, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, "", l_objQBField.Grid_ID, l_strRelationWhereClause)
                                Else
                                    GetGridRelation(objRefCommonDB, l_objQBField.ParentGrid_Tab_LinkID, l_objQBField.Tab_LinkID, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
                                End If
                                l_strParentTable = UCase(WF(CC(l_objRS("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            ElseIf l_objQBField.ScreenType = "G" Then
                                ' Plain grid field, related directly from the main table to the
                                ' field's table.
                                GetGridRelation(objRefCommonDB, l_lngTempTableNumber, l_objQBField.Tab_LinkID, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
                                l_strParentTable = UCase(WF(CC(l_objRS("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            ElseIf l_objQBField.ScreenType = "C" Then
                                ' The combo's parent table is related to the main table only when
                                ' RefGrids lists it as a child of the main table.
                                l_strSQL = "SELECT * FROM RefGrids" & " WHERE Tab_LinkID = " & l_lngTempTableNumber & " AND Child_Tab_LinkID = " & l_objQBField.Parent_Tab_LinkID
                                If (objRefCommonDB.OpenArraySet(l_strSQL, l_objRequestedGrids) = True) Then
                                    If l_objRequestedGrids.IsEmptySet() = False Then
                                        GetGridRelation(objRefCommonDB, l_lngTempTableNumber, l_objQBField.Parent_Tab_LinkID, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
                                    End If
                                End If
                                ' Resolves the combo relation, filling the combo and link table
                                ' names and possibly a relation expression. False is passed as the
                                ' last argument here, while the criteria loop passes
                                ' r_blnUseWhereForJoins.
                                GetComboRelationWithWhere(objRefCommonDB, l_objQBField.Parent_Tab_LinkID, l_objQBField.Parent_Col_ID, l_objQBField.Tab_LinkID, l_objQBField.Col_ID, l_strFromBuiltInJoins, l_strComboTable, l_strLinkTable, v_intDBType, l_strRelationWhereClause, v_blnCrystalReportsFormatted, False)
                                l_objRS("DefWhereClause").Value = "" 'For combos, the DefWhereClause is not added; the default where clause of the combo table is used instead
                                ' With an empty parent table, InStr returns 1 in the FROM check
                                ' below, so nothing is appended to FROM for combo fields.
                                l_strParentTable = ""
                            End If
                        End If

                        ' Without a relation expression, the column is built from its table and
                        ' column names plus any combo or link table. With one, the expression is
                        ' used as is, and the text before its first dot is taken as the table for
                        ' FROM. For example, "ORDERS.CUSTNAME" gives "ORDERS".
                        If Len(l_strRelationWhereClause) = 0 Then
                            l_strFieldFromAlias = BuildField(UCase(WF(CC(UCase(l_objRS("PARENTTABLE").Value)), v_intDBType, v_blnCrystalReportsFormatted)), WF(CC(UCase(l_objRS("Field2Display").Value)), v_intDBType, v_blnCrystalReportsFormatted), l_strComboTable, l_strLinkTable, False)
                        Else
                            l_strFieldFromAlias = l_strRelationWhereClause
                            If Len(l_strRelationWhereClause) > 0 Then
                                l_strParentTable = Left(l_strRelationWhereClause, InStr(l_strRelationWhereClause, ".") - 1)
                            End If
                        End If

                        ' An Aggregate of "Sum" on column X yields "Sum(X), ". Plain columns also
                        ' join the GROUP BY list unless they are reached through a link table.
                        If Len(Trim(CStr(colSelect(l_lngCounter).Aggregate))) > 0 Then
                            l_strSelect = l_strSelect & Trim(colSelect(l_lngCounter).Aggregate) & "(" & l_strFieldFromAlias & "), "
                            l_blnHasAggregates = True
                        Else
                            l_strSelect = l_strSelect & l_strFieldFromAlias & ", "
                            If Len(l_strLinkTable) = 0 Then
                                l_strFieldGroupBy = l_strFieldGroupBy & l_strFieldFromAlias & ", "
                            End If
                        End If

                        ' Each table's default where clause is added once, ending in " AND ". The
                        ' substring check stops duplicates when several columns come from the same
                        ' table.
                        If Len(Trim(l_objRS("DefWhereClause").Value)) > 0 Then
                            If InStr(l_strWhereClause, l_objRS("DefWhereClause").Value) = 0 Then
                                l_strWhereClause = l_strWhereClause & l_objRS("DefWhereClause").Value & " AND "
                            End If
                        End If

                        ' A table is appended only when its name does not already occur anywhere
                        ' in the FROM text.
                        If InStr(l_strFromBuiltInJoins, l_strParentTable) = 0 Then
                            l_strFromBuiltInJoins = l_strFromBuiltInJoins & l_strParentTable
                        End If

                        ' Link-table columns are never sorted. Sort "A" gives ASC, "D" gives DESC,
                        ' and any other value leaves the column unsorted.
                        If Len(l_strLinkTable) = 0 Then
                            If colSelect(l_lngCounter).Sort = "A" Then
                                l_strSortBy = l_strSortBy & l_strFieldFromAlias & " ASC, "
                            ElseIf colSelect(l_lngCounter).Sort = "D" Then
                                l_strSortBy = l_strSortBy & l_strFieldFromAlias & " DESC, "
                            End If
                        End If

                    End If
                End If
            Next l_lngCounter

            ' The extra SysRowID column keeps the same trailing ", " as the others, so the common
            ' trim below removes it.
            If Len(Trim(strSysRowID)) > 0 Then
                l_strSelect = l_strSelect & strSysRowID & " As SysRowID, "
            End If
        Else
            l_strSelect = "*"
            ' Gives "*, X As SysRowID, ", which the final trim reduces to "*, X As SysRowID"
            ' because the text is no longer exactly "*".
            If Len(Trim(strSysRowID)) > 0 Then
                l_strSelect = l_strSelect & ", " & strSysRowID & " As SysRowID, "
            End If
        End If

        ' The count is reused as the criteria count, so the loop can tell when it is on the last
        ' row and must not add a joining operator.
        l_intNoOfSelect = colWhere.Count
        For l_lngCounter = 1 To l_intNoOfSelect
            l_strComboTable = ""
            l_strLinkTable = ""
            l_strRelationWhereClause = ""
            l_strDateIdent = ""

            l_objQBField = r_objQBFields(colWhere(l_lngCounter).FieldID)

            'Find the column description for display.
            l_strSQL = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, RefParent.DefWhereClause, RefColumn.InclTime FROM RefParent, RefColumn" & " WHERE RefParent.Tab_LinkID = " & l_objQBField.Tab_LinkID & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & l_objQBField.Col_ID
            ' Same lookup as for display columns, plus InclTime, which marks date columns that
            ' also store a time of day.
            If objRefCommonDB.OpenArraySet(l_strSQL, l_objRS) = True Then
                If l_objRS.IsEmptySet() = False Then
                    ' Keeps this parent table name as the last fallback for the FROM text when
                    ' nothing else supplied one.
                    If l_objRS.AbsolutePosition = 0 Then
                        l_strTempSelect2 = UCase(WF(CC(l_objRS("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                    End If
                    If l_objQBField.ScreenType = "P" Then
                        l_strParentTable = UCase(WF(CC(l_objRS("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))

                    Else
                        l_lngTempTableNumber = v_lngTableNumber
                        ' Same nested-grid resolution as for display columns.
                        If (l_objQBField.ParentGrid_Tab_LinkID > 0) Then
                            l_strSQL = "SELECT * FROM RefGrids" & " WHERE Tab_LinkID = " & v_lngTableNumber & " AND Child_Tab_LinkID = " & l_objQBField.ParentGrid_Tab_LinkID
                            If (objRefCommonDB.OpenArraySet(l_strSQL, l_objRequestedGrids) = True) Then
                                If l_objRequestedGrids.IsEmptySet() = False Then
                                    GetGridRelation(objRefCommonDB, v_lngTableNumber, l_objQBField.ParentGrid_Tab_LinkID, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objRequestedGrids("Grid_ID").Value, v_blnCrystalReportsFormatted, "", 0, "")
                                End If
                            End If
                            If l_objQBField.ParentGrid_Tab_LinkID2 > 0 Then
                                GetGridRelation(objRefCommonDB, l_objQBField.ParentGrid_Tab_LinkID, l_objQBField.ParentGrid_Tab_LinkID2, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
                                GetGridRelation(objRefCommonDB, l_objQBField.ParentGrid_Tab_LinkID2, l_objQBField.Tab_LinkID, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, "", l_objQBField.Grid_ID, l_strRelationWhereClause)
                            Else
                                GetGridRelation(objRefCommonDB, l_objQBField.ParentGrid_Tab_LinkID, l_objQBField.Tab_LinkID, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
                            End If
                            l_strParentTable = UCase(WF(CC(l_objRS("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            l_lngTempTableNumber = l_objQBField.ParentGrid_Tab_LinkID
                        ElseIf l_objQBField.ScreenType = "G" Then
                            ' When joins are written in the WHERE text, empty strings are passed
                            ' instead of the running FROM and WHERE text. In that case
                            ' l_strParentTable is not updated here and keeps its value from an
                            ' earlier row.
                            If (r_blnUseWhereForJoins = True) Then
                                GetGridRelation(objRefCommonDB, l_lngTempTableNumber, l_objQBField.Tab_LinkID, "", "", v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, l_strDateIdent, 0, "")
                            Else
                                GetGridRelation(objRefCommonDB, l_lngTempTableNumber, l_objQBField.Tab_LinkID, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
                                l_strParentTable = UCase(WF(CC(l_objRS("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            End If
                        ElseIf l_objQBField.ScreenType = "C" Then
                            ' Combo criteria follow the same parent-grid check as display columns.
                            ' The where-joins flag decides whether the running FROM and WHERE text
                            ' are passed.
                            l_strSQL = "SELECT * FROM RefGrids" & " WHERE Tab_LinkID = " & l_lngTempTableNumber & " AND Child_Tab_LinkID = " & l_objQBField.Parent_Tab_LinkID
                            If (objRefCommonDB.OpenArraySet(l_strSQL, l_objRequestedGrids) = True) Then
                                If l_objRequestedGrids.IsEmptySet() = False Then
                                    If (r_blnUseWhereForJoins = True) Then
                                        GetGridRelation(objRefCommonDB, l_lngTempTableNumber, l_objQBField.Parent_Tab_LinkID, "", "", v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, l_strDateIdent, 0, "")
                                    Else
                                        GetGridRelation(objRefCommonDB, l_lngTempTableNumber, l_objQBField.Parent_Tab_LinkID, l_strFromBuiltInJoins, l_strWhereClause, v_intDBType, l_objQBField.Grid_ID, v_blnCrystalReportsFormatted, "", 0, "")
                                    End If
                                End If
                            End If
                            ' Cleared right before the combo call, so a relation expression can
                            ' only come from that call.
                            l_strRelationWhereClause = ""
                            GetComboRelationWithWhere(objRefCommonDB, l_objQBField.Parent_Tab_LinkID, l_objQBField.Parent_Col_ID, l_objQBField.Tab_LinkID, l_objQBField.Col_ID, l_strFromBuiltInJoins, l_strComboTable, l_strLinkTable, v_intDBType, l_strRelationWhereClause, v_blnCrystalReportsFormatted, r_blnUseWhereForJoins)
                            l_objRS("DefWhereClause").Value = "" 'For combos, the DefWhereClause is not added; the default where clause of the combo table is used instead
                            l_strParentTable = ""
                        End If
                    End If
                    ' Tables are added to FROM only when joins are not written in the WHERE text.
                    ' Otherwise FROM depends on the seed from RefParent or on the fallbacks at the
                    ' end.
                    If r_blnUseWhereForJoins = False Then
                        If InStr(l_strFromBuiltInJoins, l_strParentTable) = 0 Then
                            l_strFromBuiltInJoins = l_strFromBuiltInJoins & l_strParentTable
                        End If
                    End If
                    ' BeginGroup and EndGroup wrap this criterion in parentheses, so callers can
                    ' group rows such as "(A OR B) AND C".
                    If CBool(colWhere(l_lngCounter).BeginGroup) Then
                        l_strCriteria2 = l_strCriteria2 & "("
                    End If

                    If Len(l_strRelationWhereClause) = 0 Then
                        ' The Crystal flag is passed to BuildField here, while display columns
                        ' always pass False. A relation expression is instead wrapped in braces
                        ' below for Crystal output.
                        l_strFieldFromAlias = BuildField(UCase(WF(CC(UCase(l_objRS("PARENTTABLE").Value)), v_intDBType, v_blnCrystalReportsFormatted)), WF(CC(UCase(l_objRS("Field2Display").Value)), v_intDBType, v_blnCrystalReportsFormatted), l_strComboTable, l_strLinkTable, v_blnCrystalReportsFormatted)
                    Else
                        l_strFieldFromAlias = l_strRelationWhereClause
                        If r_blnUseWhereForJoins = False Then
                            If Len(l_strRelationWhereClause) > 0 Then
                                l_strParentTable = Left(l_strRelationWhereClause, InStr(l_strRelationWhereClause, ".") - 1)
                            End If
                        End If
                        If v_blnCrystalReportsFormatted = True Then
                            l_strFieldFromAlias = "{" & l_strFieldFromAlias & "}"
                        End If
                    End If

                    ' The standard SQL path is taken for non-Crystal output. For Crystal output it
                    ' is taken for operators other than Not Like, Is Null, Is Not Null and Is
                    ' Empty, on non-date fields or date fields with a Y/M/D part. "Like" needs its
                    ' own test because InStr finds it inside "Not Like" at position 5. An empty
                    ' DateType gives InStr 1, so the Len test is what excludes it.
                    If (v_blnCrystalReportsFormatted = False Or ((InStr("Not Like|Is Null|Is Not Null|Is Empty", Trim(colWhere(l_lngCounter).Operation)) = 0 Or Trim(colWhere(l_lngCounter).Operation) = "Like") And (colWhere(l_lngCounter).FieldType <> "D" Or (InStr("Y|M|D", colWhere(l_lngCounter).DateType) > 0 And Len(Trim(colWhere(l_lngCounter).DateType)) > 0)))) Then
                        ' Compares only one part of a date against a whole number. DateType "M",
                        ' Operation "=" and Value 3 give "Month(F) = 3".
                        If colWhere(l_lngCounter).FieldType = "D" And InStr("Y|M|D", colWhere(l_lngCounter).DateType) > 0 And Len(Trim(colWhere(l_lngCounter).DateType)) > 0 Then 'DrillDownExtract
                            Select Case colWhere(l_lngCounter).DateType
                                Case "Y"
                                    l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "Year(" & l_strFieldFromAlias & ")"
                                Case "M"
                                    l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "Month(" & l_strFieldFromAlias & ")"
                                Case "D"
                                    l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "Day(" & l_strFieldFromAlias & ")"
                            End Select

                            l_strCriteria2 = l_strCriteria2 & " " & Trim(colWhere(l_lngCounter).Operation) & " " & CLng(colWhere(l_lngCounter).Value) & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                        Else
                            ' A date that includes a time, compared with "=", is matched on the
                            ' day only. Type 0 uses DateDiff('d', ...) = 0, type 1 truncates the
                            ' column, and other types use DateDiff(dd, ...) = 0.
                            If colWhere(l_lngCounter).FieldType = "D" And _
                                    l_objRS("InclTime").Value = "Y" _
                            And Trim(colWhere(l_lngCounter).Operation) = "=" Then
                                If v_intDBType = 0 Then
                                    l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "DateDiff('d'," & l_strFieldFromAlias & ", " & SQLFieldType(v_intDBType, colWhere(l_lngCounter).Value, colWhere(l_lngCounter).FieldType, colWhere(l_lngCounter).CheckType, colWhere(l_lngCounter).CurrDatePlus) & ") = 0" & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                                ElseIf v_intDBType = 1 Then
                                    l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "TRUNC(" & l_strFieldFromAlias & ") = " & SQLFieldType(v_intDBType, colWhere(l_lngCounter).Value, colWhere(l_lngCounter).FieldType, colWhere(l_lngCounter).CheckType, colWhere(l_lngCounter).CurrDatePlus) & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                                Else
                                    l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "DateDiff(dd," & l_strFieldFromAlias & "," & SQLFieldType(v_intDBType, colWhere(l_lngCounter).Value, colWhere(l_lngCounter).FieldType, colWhere(l_lngCounter).CheckType, colWhere(l_lngCounter).CurrDatePlus) & ") = 0" & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                                End If
                            Else
                                ' Writes "field operator " first. For Is Null and Is Not Null
                                ' nothing follows, giving for example "F Is Null ".
                                l_strCriteria2 = l_strCriteria2 & l_strDateIdent & l_strFieldFromAlias & " " & Trim(colWhere(l_lngCounter).Operation) & " "

                                ' Like values are quoted and always end in the wildcard, and
                                ' FieldType "M" also gets a leading one. Value "AB" with FieldType
                                ' "M" in non-Crystal output becomes "'%AB%' ". For database type
                                ' 2, underscores are bracketed as "[_]".
                                If (Trim(colWhere(l_lngCounter).Operation) = "Like") Or (Trim(colWhere(l_lngCounter).Operation) = "Not Like") Then
                                    l_currCrit = CStr(colWhere(l_lngCounter).Value)
                                    If v_intDBType = 2 Then
                                        l_currCrit = Replace(l_currCrit, "_", "[_]")
                                    End If
                                    l_strCriteria2 = l_strCriteria2 & "'" & IIf(colWhere(l_lngCounter).FieldType = "M", l_strLikeWildcard, "") & ApConv(l_currCrit) & l_strLikeWildcard & "' " & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                                ElseIf (Trim(colWhere(l_lngCounter).Operation) <> "Is Null") And (Trim(colWhere(l_lngCounter).Operation) <> "Is Not Null") Then
                                    l_strCriteria2 = l_strCriteria2 & " " & SQLFieldType(v_intDBType, colWhere(l_lngCounter).Value, colWhere(l_lngCounter).FieldType, colWhere(l_lngCounter).CheckType, colWhere(l_lngCounter).CurrDatePlus) & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                                End If
                            End If
                        End If
                    ElseIf ((colWhere(l_lngCounter).FieldType = "D") And (InStr("Not Like|Is Empty", Trim(colWhere(l_lngCounter).Operation)) = 0) And (Trim(colWhere(l_lngCounter).Operation) <> "Like")) Then
                        Select Case Trim(colWhere(l_lngCounter).Operation)
                            Case "Is Null"
                                l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "Date(" & l_strFieldFromAlias & ")=Date(0,0,0)" & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                            Case "Is Not Null"
                                l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "Date(" & l_strFieldFromAlias & ")<>Date(0,0,0)" & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                            Case Else
                                Dim varDateValue As Object = colWhere(l_lngCounter).Value
                                If colWhere(l_lngCounter).CurrDatePlus Then
                                    varDateValue = DateAdd("d", colWhere(l_lngCounter).Value, Now)
                                End If
                                l_strCriteria2 = l_strCriteria2 & l_strDateIdent & l_strFieldFromAlias & " " & Trim(colWhere(l_lngCounter).Operation)
                                l_strCriteria2 = l_strCriteria2 & " Date(" & Year(varDateValue) & ", " & Month(varDateValue) & ", " & Day(varDateValue) & ")" & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                        End Select
                    Else
                        ' Crystal forms of the remaining operators: Not (F Like ...), IsNull(F),
                        ' Not IsNull(F) and Len(Trim(F))=0. An operator matching none of these
                        ' cases writes no condition.
                        Select Case Trim(colWhere(l_lngCounter).Operation)
                            Case "Not Like"
                                l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "Not (" & l_strFieldFromAlias & " Like " & SQLFieldType(v_intDBType, IIf(colWhere(l_lngCounter).FieldType = "M", l_strLikeWildcard, "") & colWhere(l_lngCounter).Value & l_strLikeWildcard, colWhere(l_lngCounter).FieldType, colWhere(l_lngCounter).CheckType, colWhere(l_lngCounter).CurrDatePlus) & ")" & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                            Case "Is Null"
                                l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "IsNull(" & l_strFieldFromAlias & ")" & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                            Case "Is Not Null"
                                l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "Not IsNull(" & l_strFieldFromAlias & ")" & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                            Case "Is Empty"
                                l_strCriteria2 = l_strCriteria2 & l_strDateIdent & "Len(Trim(" & l_strFieldFromAlias & "))=0" & IIf(Len(Trim(l_strDateIdent)) > 0, ")", "")
                        End Select
                    End If

                    If CBool(colWhere(l_lngCounter).EndGroup) Then
                        l_strCriteria2 = l_strCriteria2 & ")"
                    End If

                    ' Each row's Operator_ joins it to the next row, and the last row gets none.
                    ' Rows skipped by a failed lookup add no operator.
                    If l_lngCounter < l_intNoOfSelect Then
                        l_strCriteria2 = l_strCriteria2 & " " & colWhere(l_lngCounter).Operator_ & " "
                    End If
                End If
            End If
        Next

        ' If FROM is still empty, it falls back to the last parent table, then to the table
        ' remembered from the criteria lookups.
        If Len(Trim(l_strFromBuiltInJoins)) = 0 Then
            l_strFromBuiltInJoins = l_strParentTable
        End If

        If Len(Trim(l_strFromBuiltInJoins)) = 0 Then
            l_strFromBuiltInJoins = l_strTempSelect2
        End If

        ' Wrapping all criteria keeps OR operators between rows from mixing with the AND-joined
        ' default and join clauses.
        If Len(l_strCriteria2) > 0 Then
            l_strCriteria2 = "(" & l_strCriteria2 & ")"
        End If

        ' Drops the trailing ", " (two characters) left by the select loop.
        If Len(l_strSelect) > 0 And l_strSelect <> "*" Then
            l_strSelect = Left(l_strSelect, Len(l_strSelect) - 2)
        End If

        If Len(l_strSortBy) > 0 Then
            l_strSortBy = Left(l_strSortBy, Len(l_strSortBy) - 2)
        End If

        If Len(l_strFieldGroupBy) > 0 Then
            l_strFieldGroupBy = Left(l_strFieldGroupBy, Len(l_strFieldGroupBy) - 2)
        End If

        ' Drops the trailing " AND " (five characters): "A.X = 1 AND " becomes "A.X = 1".
        If Len(l_strWhereClause) > 0 Then
            l_strWhereClause = Left(l_strWhereClause, Len(l_strWhereClause) - 5)
        End If

        ' The count query shares FROM and every WHERE part with the main query but has no select
        ' list, GROUP BY or ORDER BY.
        l_strSQL = "SELECT " & l_strSelect & " FROM " & l_strFromBuiltInJoins
        r_strSQLCount = "SELECT Count(*) FROM " & l_strFromBuiltInJoins

        If Len(l_strWhereClause) > 0 Then
            l_strSQL = l_strSQL & " WHERE " & l_strWhereClause
            r_strSQLCount = r_strSQLCount & " WHERE " & l_strWhereClause
        End If

        If Len(l_strCriteria2) > 0 Then
            If Len(l_strWhereClause) = 0 Then
                l_strSQL = l_strSQL & " WHERE "
                r_strSQLCount = r_strSQLCount & " WHERE "
            Else
                l_strSQL = l_strSQL & " AND "
                r_strSQLCount = r_strSQLCount & " AND "
            End If

            l_strSQL = l_strSQL & l_strCriteria2
            r_strSQLCount = r_strSQLCount & l_strCriteria2
        End If

        ' The caller's extra condition is ANDed last, after the default and join clauses and the
        ' criteria.
        If Len(r_strWhere) > 0 Then
            If Len(l_strWhereClause) = 0 And Len(l_strCriteria2) = 0 Then
                l_strSQL = l_strSQL & " WHERE "
                r_strSQLCount = r_strSQLCount & " WHERE "
            Else
                l_strSQL = l_strSQL & " AND "
                r_strSQLCount = r_strSQLCount & " AND "
            End If

            l_strSQL = l_strSQL & r_strWhere
            r_strSQLCount = r_strSQLCount & r_strWhere
        End If

        ' GROUP BY needs both an aggregate and at least one plain column. The count query is
        ' rebuilt to count groups by stripping its "SELECT Count(*) FROM " prefix. "SELECT
        ' Count(*) FROM T WHERE a" becomes "SELECT Count(*) FROM (SELECT Count(*) AS GroupRows
        ' FROM T WHERE a GROUP BY g) GroupCount".
        If Len(l_strFieldGroupBy) > 0 And l_blnHasAggregates Then
            l_strSQL = l_strSQL & " GROUP BY " & l_strFieldGroupBy
            r_strSQLCount = "SELECT Count(*) FROM (SELECT Count(*) AS GroupRows FROM " & Mid(r_strSQLCount, Len("SELECT Count(*) FROM ") + 1) & " GROUP BY " & l_strFieldGroupBy & ") GroupCount"
        End If

        ' Ordering applies only to the main query, since it has no effect on a count.
        If Len(l_strSortBy) > 0 Then
            l_strSQL = l_strSQL & " ORDER BY " & l_strSortBy
        End If

        r_strFrom = l_strFromBuiltInJoins
        ' The returned WHERE text combines the criteria with the default and join clauses. It
        ' leaves out the condition the caller passed in through r_strWhere.
        r_strWhere = l_strCriteria2 & IIf(Len(l_strWhereClause) > 0, " AND " & l_strWhereClause, "")

        BuildSQLString = l_strSQL

    End Function

End Module
