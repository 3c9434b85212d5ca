' Builds a SELECT statement and a matching row-count statement from the fields and criteria chosen
' in the Query Wizard. Each selected field and each criterion is looked up in RefParent and
' RefColumn to find its table and display column. Its ScreenType ("P", "G" or "C") decides whether
' GetGridRelation, GetComboRelation or GetComboRelationWithWhere is called with the running FROM
' and WHERE text. Select, GROUP BY, ORDER BY and criteria pieces are collected with trailing
' separators, then trimmed and joined at the end. r_strFrom seeds the FROM text and r_strWhere
' adds an extra filter, and on return both hold the final FROM and the combined filter text.
Imports CommonDBLayer
Imports Telerik.Web.UI


Partial Public Module CommonQuery
#Region "Generate SQL Functions"
    ''' <summary>
    ''' colSelect items are read for FieldID, Aggregate and Sort. colWhere items are read for
    ''' FieldID, BeginGroup, EndGroup, Operation, Value, FieldType, DateType, CheckType,
    ''' CurrDatePlus and Operator. Each FieldID is used as a row position in arsQBFields.
    ''' </summary>
    Public Function BuildSQLString2(ByVal v_intDBType As Integer, ByVal objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal colSelect As Collection, ByVal colWhere As Collection, ByVal arsQBFields As CommonDBLayer.Arrayset, Optional ByRef r_strSQLCount As String = "", Optional ByRef r_strFrom As String = "", Optional ByRef r_strWhere As String = "", Optional ByVal v_blnCrystalReportsFormatted As Boolean = False, Optional ByRef strSysRowID As String = "") As String
        'The following function pulls the information captured from the Query Wizard to create 
        'a SQL string that is stored with the query definition in the Global Query file.

        Dim ars As New Arrayset
        Dim arsRef As New Arrayset
        Dim lngTableNumber As Long
        Dim i As Integer
        Dim strSQL1 As String

        Dim strFrom As String    'Where multiple tables are joined, build the FROM portion of the query as you build the Select statement
        'Same with "Where"
        Dim strSelect As String, strWhere As String, strOrderBy As String, strGroupBy As String
        Dim strWildCard As String
        Dim blnAggregate As Boolean 'Track if there is an aggregate function in the query (Will determine build of groupby clause)

        strWildCard = ""
        strSelect = ""
        ' Upper-casing the seed keeps the later InStr checks consistent, since table names added
        ' to the FROM text are upper-cased too.
        strFrom = UCase(r_strFrom)
        ' User criteria are kept apart from strWhere, which holds join and default-table clauses,
        ' so each part can be trimmed and combined separately at the end.
        Dim strCriteria As String = ""
        strWhere = ""
        strOrderBy = ""
        strGroupBy = ""
        ' Holds the table named by the current field and persists across both loops; if no FROM
        ' text is built at all, the last value becomes the FROM clause.
        Dim strIncludedTables As String = ""
        blnAggregate = False    'Initialize blnAggregate flag (is there an aggregate in the select statement??)

        ' The wildcard is appended to Like values. Any other database type leaves it empty, so a
        ' Like pattern then gets no trailing wildcard.
        Select Case v_intDBType
            Case pACCESS
                strWildCard = "*"
            Case pSQLSERVER
                strWildCard = "%"
        End Select

        For i = 1 To colSelect.Count()
            Dim strBuildF As String, strCTable As String, strCkBox As String
            Dim strBuildFunction As String = ""
            strCTable = ""
            strCkBox = ""
            strBuildF = ""
            ' Moving arsQBFields to the FieldID row makes every later DefField read in this
            ' iteration describe the selected field.
            arsQBFields.AbsolutePosition = CLng(colSelect.Item(i).FieldID)
            strSQL1 = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, RefParent.DefWhereClause " & _
                "FROM RefParent, RefColumn " & _
                "WHERE RefParent.Tab_LinkID = " & arsQBFields.DefField("Tab_LinkID").Value & " AND " & _
                "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " & _
                "RefColumn.Col_ID = " & arsQBFields.DefField("Col_ID").Value

            ' A failed or empty lookup skips the field entirely, so it adds nothing to SELECT,
            ' GROUP BY or ORDER BY.
            If objRefCommonDB.OpenArraySet(strSQL1, ars) Then
                If Not ars.IsEmptySet Then
                    ' A "P" field sits on a table read directly, so only its parent table is added
                    ' and no relation is requested.
                    If arsQBFields.DefField("ScreenType").Value = "P" Then
                        strIncludedTables = UCase(WF(CC(ars.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                    Else
                        ' The join chain starts at the query's main table. When the field lives
                        ' under a parent grid, the chain is first extended main→grid (only if
                        ' RefGrids links them) and then grid→field table, and the grid becomes the
                        ' start point for the "G"/"C" handling below.
                        lngTableNumber = v_lngTableNumber
                        If arsQBFields.DefField("ParentGrid_Tab_LinkID").Value > 0 Then
                            strSQL1 = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " AND " & _
                                    "Child_Tab_LinkID = " & arsQBFields.DefField("ParentGrid_Tab_LinkID").Value
                            If objRefCommonDB.OpenArraySet(strSQL1, arsRef) Then
                                If Not arsRef.IsEmptySet Then
                                    GetGridRelation(objRefCommonDB, v_lngTableNumber, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value, strFrom, strWhere, v_intDBType, v_blnCrystalReportsFormatted)
                                End If
                            End If
                            GetGridRelation(objRefCommonDB, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value, arsQBFields.DefField("Tab_LinkID").Value, strFrom, strWhere, v_intDBType, v_blnCrystalReportsFormatted)
                            strIncludedTables = UCase(WF(CC(ars.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            lngTableNumber = arsQBFields.DefField("ParentGrid_Tab_LinkID").Value
                        End If
                        If arsQBFields.DefField("ScreenType").Value = "G" Then
                            GetGridRelation(objRefCommonDB, lngTableNumber, arsQBFields.DefField("Tab_LinkID").Value, strFrom, strWhere, v_intDBType, v_blnCrystalReportsFormatted)
                            strIncludedTables = UCase(WF(CC(ars.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                        ElseIf arsQBFields.DefField("ScreenType").Value = "C" Then
                            strSQL1 = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & lngTableNumber & " AND " & _
                                    "Child_Tab_LinkID = " & arsQBFields.DefField("Parent_Tab_LinkID").Value
                            If objRefCommonDB.OpenArraySet(strSQL1, arsRef) Then
                                If Not arsRef.IsEmptySet Then
                                    'Determine tables and relationship between them
                                    GetGridRelation(objRefCommonDB, lngTableNumber, arsQBFields.DefField("Parent_Tab_LinkID").Value, strFrom, strWhere, v_intDBType, v_blnCrystalReportsFormatted)
                                End If
                            End If
                            ' A combo whose table has a default WHERE clause uses the WithWhere
                            ' variant, which fills strCTable and strCkBox instead of strWhere. The
                            ' clause is blanked so the check below does not add it again, and
                            ' strIncludedTables is cleared so no extra table is appended to FROM.
                            If Len(Trim(ars.DefField("DefWhereClause").Value)) > 0 Then
                                GetComboRelationWithWhere(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value, arsQBFields.DefField("Parent_Col_ID").Value, arsQBFields.DefField("Tab_LinkID").Value, arsQBFields.DefField("Col_ID").Value, strFrom, strCTable, strCkBox, v_intDBType, strBuildF, v_blnCrystalReportsFormatted)
                                ars.DefField("DefWhereClause").Value = ""
                                strIncludedTables = ""
                            Else
                                GetComboRelation(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value, arsQBFields.DefField("Parent_Col_ID").Value, arsQBFields.DefField("Tab_LinkID").Value, arsQBFields.DefField("Col_ID").Value, strFrom, strWhere, v_intDBType, strBuildF, v_blnCrystalReportsFormatted)
                                strIncludedTables = UCase(WF(CC(ars.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            End If
                        End If
                    End If
                    ' Without an expression from the combo lookup, BuildField makes one from the
                    ' table and display column. Otherwise the returned expression is used as is,
                    ' and the text before its first "." becomes the included table, e.g.
                    ' "CUSTOMERS.NAME" gives "CUSTOMERS".
                    If Len(strBuildF) = 0 Then
                        strBuildFunction = BuildField(UCase(WF(CC(UCase(ars.DefField("PARENTTABLE").Value)), v_intDBType, v_blnCrystalReportsFormatted)), WF(CC(UCase(ars.DefField("Field2Display").Value)), v_intDBType, v_blnCrystalReportsFormatted), strCTable, strCkBox, False, False)
                    Else
                        strBuildFunction = strBuildF
                        If Len(strBuildF) > 0 Then
                            strIncludedTables = Left(strBuildF, InStr(strBuildF, ".") - 1)
                        End If
                    End If

                    ' An aggregate wraps the expression, e.g. Aggregate "Sum" with T.AMT gives
                    ' "Sum(T.AMT), ". Plain fields go into GROUP BY unless the combo lookup filled
                    ' strCkBox.
                    If Len(Trim(colSelect.Item(i).Aggregate)) > 0 Then    'Is there an aggregate to add
                        strSelect = strSelect & Trim(colSelect.Item(i).Aggregate) & "(" & strBuildFunction & "), "
                        blnAggregate = True
                    Else
                        strSelect = strSelect & strBuildFunction & ", "
                        If Len(strCkBox) = 0 Then
                            strGroupBy = strGroupBy & strBuildFunction & ", "
                        End If
                    End If
                    ' The table's default WHERE clause is added once, ending in " AND ". The InStr
                    ' check stops a duplicate when several fields come from the same table.
                    If Len(Trim(ars.DefField("DefWhereClause").Value)) > 0 Then
                        If InStr(strWhere, ars.DefField("DefWhereClause").Value) = 0 Then
                            strWhere = strWhere & ars.DefField("DefWhereClause").Value & " AND "
                        End If
                    End If

                    ' A table is appended only if its name is not already a substring of the FROM
                    ' text. No separator is added here.
                    If InStr(strFrom, strIncludedTables) = 0 Then
                        strFrom = strFrom & strIncludedTables
                    End If

                    ' Fields with a strCkBox value are left out of ORDER BY as well as GROUP BY.
                    ' Sort values other than "A" or "D" add no ordering.
                    If Len(strCkBox) = 0 Then
                        If colSelect.Item(i).Sort = "A" Then
                            strOrderBy = strOrderBy & strBuildFunction & " ASC, "
                        ElseIf colSelect.Item(i).Sort = "D" Then
                            strOrderBy = strOrderBy & strBuildFunction & " DESC, "
                        End If
                    End If
                End If
            End If
        Next
        ' With no selected fields the query selects every column.
        If colSelect.Count = 0 Then
            strSelect = "*"
        End If
        'BUILD WHERE CLAUSE
        For i = 1 To colWhere.Count()
            Dim strCkBox As String, strCTable As String, strBuildFunction As String
            Dim strBuildF As String
            strBuildF = ""
            strCTable = ""
            strCkBox = ""
            strBuildFunction = ""
            ' Same lookup and relation logic as the select loop. The differences are that
            ' strIncludedTables is set after GetComboRelation only when it returned no expression,
            ' and Crystal formatting is applied to field expressions.
            arsQBFields.AbsolutePosition = CLng(colWhere.Item(i).FieldID)
            strSQL1 = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, RefParent.DefWhereClause " & _
            "FROM RefParent, RefColumn " & _
            "WHERE RefParent.Tab_LinkID = " & arsQBFields.DefField("Tab_LinkID").Value & " AND " & _
            "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " & _
            "RefColumn.Col_ID = " & arsQBFields.DefField("Col_ID").Value
            If objRefCommonDB.OpenArraySet(strSQL1, ars) Then
                If Not ars.IsEmptySet Then
                    If arsQBFields.DefField("ScreenType").Value = "P" Then
                        strIncludedTables = UCase(WF(CC(ars.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                    Else
                        lngTableNumber = v_lngTableNumber
                        If arsQBFields.DefField("ParentGrid_Tab_LinkID").Value > 0 Then
                            strSQL1 = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " AND " & _
                                    "Child_Tab_LinkID = " & arsQBFields.DefField("ParentGrid_Tab_LinkID").Value
                            If objRefCommonDB.OpenArraySet(strSQL1, arsRef) Then
                                If Not arsRef.IsEmptySet Then
                                    GetGridRelation(objRefCommonDB, v_lngTableNumber, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value, strFrom, strWhere, v_intDBType, v_blnCrystalReportsFormatted)
                                End If
                            End If
                            GetGridRelation(objRefCommonDB, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value, arsQBFields.DefField("Tab_LinkID").Value, strFrom, strWhere, v_intDBType, v_blnCrystalReportsFormatted)
                            strIncludedTables = UCase(WF(CC(ars.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            lngTableNumber = arsQBFields.DefField("ParentGrid_Tab_LinkID").Value
                        End If
                        If arsQBFields.DefField("ScreenType").Value = "G" Then
                            GetGridRelation(objRefCommonDB, lngTableNumber, arsQBFields.DefField("Tab_LinkID").Value, strFrom, strWhere, v_intDBType, v_blnCrystalReportsFormatted)
                            strIncludedTables = UCase(WF(CC(ars.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                        ElseIf arsQBFields.DefField("ScreenType").Value = "C" Then
                            strSQL1 = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & lngTableNumber & " AND " & _
                                    "Child_Tab_LinkID = " & arsQBFields.DefField("Parent_Tab_LinkID").Value
                            If objRefCommonDB.OpenArraySet(strSQL1, arsRef) Then
                                If Not arsRef.IsEmptySet Then
                                    'Determine tables and relationship between them
                                    GetGridRelation(objRefCommonDB, lngTableNumber, arsQBFields.DefField("Parent_Tab_LinkID").Value, strFrom, strWhere, v_intDBType, v_blnCrystalReportsFormatted)
                                End If
                            End If
                            strBuildF = ""
                            If Len(Trim(ars.DefField("DefWhereClause").Value)) > 0 Then
                                GetComboRelationWithWhere(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value, arsQBFields.DefField("Parent_Col_ID").Value, arsQBFields.DefField("Tab_LinkID").Value, arsQBFields.DefField("Col_ID").Value, strFrom, strCTable, strCkBox, v_intDBType, strBuildF, v_blnCrystalReportsFormatted)
                                ars.DefField("DefWhereClause").Value = ""
                                strIncludedTables = ""
                            Else
                                GetComboRelation(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value, arsQBFields.DefField("Parent_Col_ID").Value, arsQBFields.DefField("Tab_LinkID").Value, arsQBFields.DefField("Col_ID").Value, strFrom, strWhere, v_intDBType, strBuildF, v_blnCrystalReportsFormatted)
                                If Len(Trim(strBuildF)) = 0 Then
                                    strIncludedTables = UCase(WF(CC(ars.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                                End If
                            End If
                        End If
                    End If

                    If InStr(strFrom, strIncludedTables) = 0 Then
                        strFrom = strFrom & strIncludedTables
                    End If
                    ' BeginGroup opens a parenthesis before this criterion, and EndGroup closes
                    ' one after it, so the wizard can group mixed AND/OR conditions.
                    If CBool(colWhere.Item(i).BeginGroup) Then
                        strCriteria = strCriteria & "("
                    End If
                    ' BuildField gets the Crystal flag here, unlike in the select loop. A
                    ' combo-supplied expression is wrapped in braces for Crystal.
                    If Len(strBuildF) = 0 Then
                        strBuildFunction = BuildField(UCase(WF(CC(UCase(ars.DefField("PARENTTABLE").Value)), v_intDBType, v_blnCrystalReportsFormatted)), WF(CC(UCase(ars.DefField("Field2Display").Value)), v_intDBType, v_blnCrystalReportsFormatted), strCTable, strCkBox, v_blnCrystalReportsFormatted, False)
                    Else
                        strBuildFunction = strBuildF
                        If v_blnCrystalReportsFormatted Then
                            strBuildFunction = "{" & strBuildFunction & "}"
                        End If
                        If Len(strBuildF) > 0 Then
                            strIncludedTables = Left(strBuildF, InStr(strBuildF, ".") - 1)
                        End If
                    End If

                    ' Non-Crystal queries always take the first branch. Crystal queries take it
                    ' only when the operation is not Not Like, Is Null, Is Not Null or Is Empty,
                    ' and the field is not a date or has a Y/M/D part. The explicit "Like" test is
                    ' needed because "Like" is a substring of "Not Like".
                    If Not v_blnCrystalReportsFormatted Or ((InStr("Not Like|Is Null|Is Not Null|Is Empty", Trim(colWhere.Item(i).Operation)) = 0 Or Trim(colWhere.Item(i).Operation) = "Like") And (colWhere.Item(i).FieldType <> "D" Or InStr("Y|M|D", colWhere.Item(i).DateType) > 0)) Then
                        ' A date part is compared as a number. For example, DateType "M",
                        ' Operation "=" and Value "3" give "Month(T.D) = 3". Val turns non-numeric
                        ' text into 0, and the invariant culture keeps the decimal point fixed.
                        If colWhere.Item(i).FieldType = "D" And InStr("Y|M|D", colWhere.Item(i).DateType) > 0 And Len(Trim(colWhere.Item(i).DateType)) > 0 Then
                            'In Sql Server, if a day is stored with the year in the field (dates, date-time)
                            'you MUST flag the year as tinyint, smallint, int or char to extract month, or day
                            'However, if the year is stored in a separate column with int, smallint, tinyint or char(4)
                            'then the column can be extracted out as it is stored.
                            Select Case colWhere.Item(i).DateType.ToString()
                                Case "Y"
                                    strCriteria = strCriteria & "Year(" & strBuildFunction & ")"
                                Case "M"
                                    strCriteria = strCriteria & "Month(" & strBuildFunction & ")"
                                Case "D"
                                    strCriteria = strCriteria + "Day(" + strBuildFunction + ")"
                            End Select
                            strCriteria = strCriteria & " " & Trim(colWhere.Item(i).Operation) & " " & Val(colWhere.Item(i).Value).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        Else
                            ' Like appends the ApConv-converted value in quotes followed by the
                            ' database wildcard: % for SQL Server, * for Access. Is Null and Is
                            ' Not Null add nothing after the operation. Every other operation gets
                            ' its value formatted by SQLFieldType.
                            strCriteria = strCriteria & strBuildFunction & " " & Trim(colWhere.Item(i).Operation)
                            If Trim(colWhere.Item(i).Operation) = "Like" And Not Trim(colWhere.Item(i).Operation) = "Not Like" Then
                                strCriteria = strCriteria & "'" & ApConv(colWhere.Item(i).Value) & strWildCard & "'"
                            ElseIf Not Trim(colWhere.Item(i).Operation) = "Is Null" And Not Trim(colWhere.Item(i).Operation) = "Is Not Null" Then
                                strCriteria = strCriteria & " " & SQLFieldType(v_intDBType, colWhere.Item(i).Value, colWhere.Item(i).FieldType, colWhere.Item(i).CheckType, colWhere.Item(i).CurrDatePlus)
                            End If
                        End If
                    Else
                        ' This branch is reached only for Crystal-formatted criteria that the test
                        ' above excluded, and it writes each one as a function call instead of the
                        ' operator text.
                        Select Case Trim(colWhere.Item(i).Operation)  'Special condtions for Certain Modifiers and for Non Crystal Reports Queries Only
                            Case "Not Like"
                                strCriteria = strCriteria & "Not (" & strBuildFunction & " Like '" & ApConv(colWhere.Item(i).Value) & strWildCard & "')"
                            Case "Is Null"
                                strCriteria = strCriteria & "IsNull(" & strBuildFunction & ")"
                            Case "Is Not Null"
                                strCriteria = strCriteria & "Not IsNull(" & strBuildFunction & ")"
                            Case "Is Empty"
                                strCriteria = strCriteria & "Len(Trim(" & strBuildFunction & "))=0"
                        End Select
                    End If
                    If CBool(colWhere.Item(i).EndGroup) Then
                        strCriteria = strCriteria & ")"
                    End If
                    ' The item's own Operator (such as AND or OR) joins it to the next criterion.
                    ' It is never added after the last item.
                    If i < colWhere.Count() Then
                        strCriteria = strCriteria & " " & colWhere.Item(i).Operator & " "
                    End If
                End If
            End If
        Next
        ' When neither the seed nor any relation produced FROM text, the last included table is
        ' used alone.
        If Len(Trim(strFrom)) = 0 Then
            strFrom = strIncludedTables
        End If

        ' Wrapping the whole criteria keeps OR conditions from escaping when they are joined by
        ' AND to the join text, e.g. "A OR B" becomes "(A OR B)".
        If Len(strCriteria) > 0 Then
            strCriteria = "(" & strCriteria & ")"
        End If
        'Format the individual pieces 
        If Len(strSelect) > 0 And Not strSelect = "*" Then strSelect = Left(strSelect, Len(strSelect) - 2)
        ' The list pieces each end in a two-character ", " separator, which is cut here and for
        ' GROUP BY.
        If Len(strOrderBy) > 0 Then strOrderBy = Left(strOrderBy, Len(strOrderBy) - 2)
        If Len(strGroupBy) > 0 Then strGroupBy = Left(strGroupBy, Len(strGroupBy) - 2)
        ' Five characters are cut on the rule that every piece added to strWhere, here or by the
        ' relation helpers, ends in " AND ".
        If Len(strWhere) > 0 Then strWhere = Left(strWhere, Len(strWhere) - 5)

        'Assemble all pieces of the Select Statement together.
        strSQL1 = "SELECT " & strSelect & " FROM " & strFrom
        ' The count query shares FROM and every filter with the main query but never gets ORDER
        ' BY.
        r_strSQLCount = "SELECT Count(*) FROM " & strFrom
        ' strWhere, strCriteria and r_strWhere are joined in that order; the first non-empty one
        ' gets WHERE and each later one gets AND. For example, "A.ID = B.AID" and "(B.X = 1)" give
        ' "WHERE A.ID = B.AID AND (B.X = 1)".
        If Len(strWhere) > 0 Then
            strSQL1 = strSQL1 & " WHERE " & strWhere
            r_strSQLCount = r_strSQLCount & " WHERE " & strWhere
        End If
        If Len(strCriteria) > 0 Then
            If Len(strWhere) = 0 Then
                strSQL1 = strSQL1 & " WHERE "
                r_strSQLCount = r_strSQLCount & " WHERE "
            Else
                strSQL1 = strSQL1 & " AND "
                r_strSQLCount = r_strSQLCount & " AND "
            End If
            strSQL1 = strSQL1 & strCriteria
            r_strSQLCount = r_strSQLCount & strCriteria
        End If
        ' The caller's r_strWhere is always added last, after the join text and the wizard
        ' criteria.
        If Len(r_strWhere) > 0 Then
            If Len(strWhere) = 0 And Len(strCriteria) = 0 Then
                strSQL1 = strSQL1 & " WHERE "
                r_strSQLCount = r_strSQLCount & " WHERE "
            Else
                strSQL1 = strSQL1 & " AND "
                r_strSQLCount = r_strSQLCount & " AND "
            End If
            strSQL1 = strSQL1 & r_strWhere
            r_strSQLCount = r_strSQLCount & r_strWhere
        End If
        ' GROUP BY is emitted only when there is an aggregate and at least one plain field. The
        ' count then counts groups: Mid drops the "SELECT Count(*)" prefix, so "SELECT Count(*)
        ' FROM T WHERE X" becomes "SELECT Count(*) FROM (SELECT 1 AS GroupRow FROM T WHERE X GROUP
        ' BY T.A) AS GroupRows".
        If Len(strGroupBy) > 0 And blnAggregate Then
            strSQL1 = strSQL1 & " GROUP BY " & strGroupBy
            r_strSQLCount = "SELECT Count(*) FROM (SELECT 1 AS GroupRow" & Mid(r_strSQLCount, Len("SELECT Count(*)") + 1) & " GROUP BY " & strGroupBy & ") AS GroupRows"
        End If
        If Len(strOrderBy) > 0 Then
            strSQL1 = strSQL1 & " ORDER BY " & strOrderBy
        End If

        ' r_strWhere is replaced by the criteria followed by the join text. The caller's incoming
        ' extra filter is not kept in it, although it is part of both returned queries.
        r_strFrom = strFrom
        r_strWhere = strCriteria & IIf(Len(strCriteria) > 0 And Len(strWhere) > 0, " AND ", "") & strWhere
        Return strSQL1
    End Function
#End Region
End Module
