' Builds a SELECT statement and a matching row-count statement from a collection of chosen output
' columns and a collection of filter conditions. Each entry is resolved through the RefParent and
' RefColumn reference tables to a table and column name. Depending on the field's screen type, the
' entry then goes through the grid and combo relation helpers, which receive the running FROM list
' and alias join conditions. The select loop fills the select list, GROUP BY and ORDER BY, and the
' where loop turns each condition into plain SQL or Crystal Reports formula text. Both loops move
' the shared arsQBFields cursor and reuse arsParent. The assembled FROM and combined WHERE text
' are handed back through the ByRef arguments.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.HttpContext
Imports System.Text.RegularExpressions
Imports CommonDBLayer.clsCommonDBLayer

Partial Public Module CommonQuery

    ' Builds an SQL statement using stores information from ReportWriter Columns,
    ' ScreenWizard Columns, and the Query descriptor file to define the select list
    ' and where clauses.
    Public Function BuildSQLString( _
            ByVal v_intDBType As Integer, _
            ByVal objRefCommonDB As CommonDBLayer.clsCommonDBLayer, _
            ByVal v_lngTableNumber As Long, _
            ByVal colSelect As Collection, _
            ByVal colWhere As Collection, _
            ByVal arsQBFields As CommonDBLayer.Arrayset, _
            Optional ByRef r_strSQLCount As String = "", _
            Optional ByRef r_strFrom As String = "", _
            Optional ByRef r_strWhere As String = "", _
            Optional ByVal v_blnCrystalReportsFormatted As Boolean = False, _
            Optional ByRef strSysRowID As String = "") As String

        ' arsParent is refilled for every select and where entry by the same RefParent/RefColumn
        ' lookup, and arsGrid1 is refilled by each RefGrids existence check.
        Dim arsParent As New CommonDBLayer.Arrayset
        Dim arsGrid As CommonDBLayer.Arrayset
        Dim arsGrid1 As New CommonDBLayer.Arrayset
        Dim arsRelatedTable As CommonDBLayer.Arrayset

        Dim lngWsTab_LinkID As Long
        Dim strResult As String  ' The return value
        Dim strReport As String ' The built list of select columns
        Dim strField As String ' The built column name or original full qualified with alias name
        Dim strNewField As String ' The modified or new column name to be used
        Dim strTab_Link As String ' The table link to be used
        Dim strTabulationType As String
        Dim strTemp As String
        Dim strTemp2 As String
        Dim intField As Integer ' Which field in the Insert statement
        Dim strIDStem As String ' Used to build alias name
        Dim strSQL As String
        Dim intNumFields As Integer
        Dim strComboTable As String ' Saves ComboTable name
        Dim strNewTable As String ' New table name to be used
        Dim strRelationTable As String
        Dim strRelation As String
        Dim strFrom As String ' Used to build the from statement
        Dim strWhere As String ' Used to build the where statement
        Dim strWhereWithAlias As String ' Used to build the where statement
        Dim strOrderBy As String ' Used to build the where statement
        Dim strGroupBy As String ' Used to build the where statement
        Dim strWildcard As String ' Wildcard character to be used in 'like' clauses
        Dim blnUsingAggregate As Boolean
        Dim objArray As Array
        Dim i As Integer

        blnUsingAggregate = False

        ' Build correct Where for each column in the Select ID
        Dim strGroupName As String = ""
        ' The wildcard stays empty for any database type other than the two handled below, so Like
        ' patterns then get no wildcard characters.
        strWildcard = ""
        strReport = ""
        ' FROM is seeded from the caller's value in upper case because every table name added
        ' later is upper-cased, and the duplicate checks compare them with a case-sensitive InStr.
        strFrom = UCase(r_strFrom) ' Use if passed

        strWhere = ""
        strWhereWithAlias = ""
        strOrderBy = ""
        strGroupBy = ""

        blnUsingAggregate = False
        ' Access and Crystal formulas use "*" as the Like wildcard, while plain SQL Server uses
        ' "%".
        Select Case v_intDBType
            Case pACCESS
                strWildcard = "*"
            Case pSQLSERVER
                If v_blnCrystalReportsFormatted = True Then
                    strWildcard = "*"
                Else
                    strWildcard = "%"
                End If
        End Select


        ' With no select entries the column list becomes "*", and no GROUP BY or ORDER BY is
        ' produced.
        intNumFields = colSelect.Count
        If intNumFields > 0 Then
            For intField = 1 To intNumFields
                strTemp2 = ""
                strTabulationType = ""
                strNewField = ""

                ' Moving the cursor to the entry's FieldID makes every following DefField read
                ' return that field's metadata row.
                arsQBFields.AbsolutePosition = colSelect.Item(intField).FieldID

                ' Joins RefParent to RefColumn on Tab_LinkID to get the field's table name,
                ' display column name and any default where clause for that table.
                strTemp = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, RefParent.DefWhereClause " & _
                      "FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " & _
                      arsQBFields.DefField("Tab_LinkID").Value & " AND RefColumn.Tab_LinkID = " & _
                      "RefParent.Tab_LinkID AND " & "RefColumn.Col_ID = " & _
                      arsQBFields.DefField("Col_ID").Value


                ' Find the screen type and where the field is located.
                If objRefCommonDB.OpenArraySet(strTemp, arsParent) = True Then
                    ' If the lookup fails or returns nothing, the entry is dropped entirely: it
                    ' adds no column, table, grouping or sort.
                    If arsParent.IsEmptySet = False Then
                        ' Screen type "P" puts the field on the main table itself, so only the
                        ' table name is needed and no relation helper is called.
                        If arsQBFields.DefField("ScreenType").Value = "P" Then
                            strGroupName = UCase(WF(CC(arsParent.DefField("PARENTTABLE").Value), _
                                v_intDBType, v_blnCrystalReportsFormatted))
                            ' strGroupName = Query table is table 2 select from.
                        Else
                            ' lngWsTab_LinkID is the table the grid/combo chain starts from. It
                            ' begins as the main table and moves to the parent grid when the field
                            ' sits on a grid nested in another grid.
                            lngWsTab_LinkID = v_lngTableNumber
                            ' For a nested grid, the main table is linked to the parent grid only
                            ' when RefGrids lists the parent grid as its child. The parent grid is
                            ' then always linked to the field's own table.
                            If arsQBFields.DefField("ParentGrid_Tab_LinkID").Value > 0 Then
                                strTemp = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " AND " & _
                                    "Child_Tab_LinkID = " & arsQBFields.DefField("ParentGrid_Tab_LinkID").Value
                                If objRefCommonDB.OpenArraySet(strTemp, arsGrid1) = True Then
                                    If arsGrid1.IsEmptySet = False Then
                                        GetGridRelation(objRefCommonDB, v_lngTableNumber, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value, strFrom, strWhereWithAlias, v_intDBType, v_blnCrystalReportsFormatted)
                                    End If
                                End If
                                ' This call runs whether or not the RefGrids check above found a
                                ' row.
                                GetGridRelation(objRefCommonDB, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value, arsQBFields.DefField("Tab_LinkID").Value, strFrom, strWhereWithAlias, v_intDBType, v_blnCrystalReportsFormatted)
                                strGroupName = UCase(WF(CC(arsParent.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                                lngWsTab_LinkID = arsQBFields.DefField("ParentGrid_Tab_LinkID").Value
                            End If

                            ' strGroupName = Follow query tables to find group.
                            If arsQBFields.DefField("ScreenType").Value = "G" Then
                                GetGridRelation(objRefCommonDB, lngWsTab_LinkID, arsQBFields.DefField("Tab_LinkID").Value, strFrom, strWhereWithAlias, v_intDBType, v_blnCrystalReportsFormatted)
                                strGroupName = UCase(WF(CC(arsParent.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            ElseIf arsQBFields.DefField("ScreenType").Value = "C" Then
                                'strGroupName = Follow query tables to find combo.
                                strTemp = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & lngWsTab_LinkID & " AND " & _
                                             "Child_Tab_LinkID = " & arsQBFields.DefField("Parent_Tab_LinkID").Value
                                ' For a combo field, the working table is first linked to the
                                ' combo's parent table when RefGrids shows that table as a child
                                ' grid of it.
                                If objRefCommonDB.OpenArraySet(strTemp, arsGrid1) = True Then
                                    If arsGrid1.IsEmptySet = False Then
                                        GetGridRelation(objRefCommonDB, lngWsTab_LinkID, arsQBFields.DefField("Parent_Tab_LinkID").Value, strFrom, strWhereWithAlias, v_intDBType, v_blnCrystalReportsFormatted)
                                    End If
                                End If
                                If Len(Trim(arsParent.DefField("DefWhereClause").Value)) > 0 Then
                                    GetComboRelationWithWhere(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value, _
                                                arsQBFields.DefField("Parent_Col_ID").Value, arsQBFields.DefField("Tab_LinkID").Value, _
                                                arsQBFields.DefField("Col_ID").Value, strFrom, strNewField, strTabulationType, _
                                                v_intDBType, strTemp2, v_blnCrystalReportsFormatted)
                                    arsParent.DefField("DefWhereClause").Value = ""
                                    strGroupName = ""
                                Else
                                    ' Without a default where clause, the helper receives the
                                    ' alias where text, and the table joins FROM under its own
                                    ' name.
                                    GetComboRelation(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value, _
                                                arsQBFields.DefField("Parent_Col_ID").Value, arsQBFields.DefField("Tab_LinkID").Value, _
                                                arsQBFields.DefField("Col_ID").Value, strFrom, strWhereWithAlias, v_intDBType, strTemp2, v_blnCrystalReportsFormatted)
                                    strGroupName = UCase(WF(CC(arsParent.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                                End If
                            End If
                        End If

                        ' An empty strTemp2 means no helper supplied a qualified name, so the name
                        ' is built from table and column. Otherwise the helper's name is used, and
                        ' its table is the text before the first dot, e.g. "CUST.NAME" gives
                        ' "CUST".
                        If Len(strTemp2) = 0 Then
                            ' use field and tab_link
                            strField = BuildField(UCase(WF(CC(UCase(arsParent.DefField("PARENTTABLE").Value)), v_intDBType, v_blnCrystalReportsFormatted)), _
                                WF(CC(UCase(arsParent.DefField("Field2Display").Value)), _
                                v_intDBType, v_blnCrystalReportsFormatted), strNewField, strTabulationType, False, False)
                        Else
                            ' use combo relation modified name anyway
                            strField = strTemp2
                            If Len(strTemp2) > 0 Then
                                strGroupName = Left(strTemp2, InStr(strTemp2, ".", CompareMethod.Binary) - 1)
                            End If
                        End If

                        ' An aggregate wraps the column, e.g. Aggregate "Sum" with "T.AMT" adds
                        ' "Sum(T.AMT), ". Plain columns without a tabulation type are also
                        ' collected for GROUP BY, which is emitted only when some column is
                        ' aggregated.
                        If Len(Trim(colSelect.Item(intField).Aggregate)) > 0 Then
                            strReport = strReport & _
                                    Trim(colSelect.Item(intField).Aggregate) & "(" & strField & "), "
                            blnUsingAggregate = True
                        Else
                            strReport = strReport & strField & ", "
                            If Len(strTabulationType) = 0 Then
                                strGroupBy = strGroupBy & strField & ", "
                            End If
                        End If
                        If Len(Trim(arsParent.DefField("DefWhereClause").Value)) > 0 Then
                            If InStr(strWhereWithAlias, arsParent.DefField("DefWhereClause").Value) = 0 Then
                                strWhereWithAlias = strWhereWithAlias & arsParent.DefField("DefWhereClause").Value & " AND "
                            End If
                        End If

                        ' A table joins FROM only if its name is not already found anywhere in the
                        ' FROM text.
                        If InStr(strFrom.ToString, strGroupName) = 0 Then
                            strFrom = IIf(Len(Trim(strFrom)) > 0, strFrom & ", ", "") & strGroupName
                        End If

                        ' Only fields without a tabulation type can sort. "A" sorts ascending, "D"
                        ' sorts descending, and any other value adds no ORDER BY term.
                        If Len(strTabulationType) = 0 Then
                            If colSelect.Item(intField).Sort = "A" Then
                                strOrderBy = strOrderBy & strField & " ASC, "
                            ElseIf colSelect.Item(intField).Sort = "D" Then
                                strOrderBy = strOrderBy & strField & " DESC, "
                            End If
                        End If
                    End If
                End If
            Next
            ' The row-id expression is aliased as SysRowID and added only when explicit columns
            ' were chosen, not to "*".
            If Len(Trim(strSysRowID)) > 0 Then
                strReport = strReport & strSysRowID & " As SysRowID, "
            End If
        Else
            strReport = "*"
        End If

        ' Where entries are resolved the same way as select entries. In the combo branch, though,
        ' the table name is taken from PARENTTABLE only when GetComboRelation returned no
        ' qualified name.
        intNumFields = colWhere.Count
        For intField = 1 To intNumFields
            strTemp2 = ""
            strTabulationType = ""
            strNewField = ""

            arsQBFields.AbsolutePosition = colWhere.Item(intField).FieldID

            strTemp = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, RefParent.DefWhereClause " & _
                      "FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " & _
                      arsQBFields.DefField("Tab_LinkID").Value & " AND RefColumn.Tab_LinkID = " & _
                      "RefParent.Tab_LinkID AND " & "RefColumn.Col_ID = " & _
                      arsQBFields.DefField("Col_ID").Value
            If objRefCommonDB.OpenArraySet(strTemp, arsParent) = True Then
                If arsParent.IsEmptySet = False Then
                    If arsQBFields.DefField("ScreenType").Value = "P" Then
                        strGroupName = UCase(WF(CC(arsParent.DefField("PARENTTABLE").Value), _
                            v_intDBType, v_blnCrystalReportsFormatted))
                    Else
                        lngWsTab_LinkID = v_lngTableNumber
                        If arsQBFields.DefField("ParentGrid_Tab_LinkID").Value > 0 Then
                            strTemp = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & v_lngTableNumber & " AND " & _
                                "Child_Tab_LinkID = " & arsQBFields.DefField("ParentGrid_Tab_LinkID").Value
                            If objRefCommonDB.OpenArraySet(strTemp, arsGrid1) = True Then
                                If arsGrid1.IsEmptySet = False Then
                                    GetGridRelation(objRefCommonDB, v_lngTableNumber, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value, strFrom, strWhereWithAlias, v_intDBType, v_blnCrystalReportsFormatted)
                                End If
                            End If
                            GetGridRelation(objRefCommonDB, arsQBFields.DefField("ParentGrid_Tab_LinkID").Value, arsQBFields.DefField("Tab_LinkID").Value, strFrom, strWhereWithAlias, v_intDBType, v_blnCrystalReportsFormatted)
                            strGroupName = UCase(WF(CC(arsParent.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            lngWsTab_LinkID = arsQBFields.DefField("ParentGrid_Tab_LinkID").Value
                        End If

                        ' Follow query tables to find group or combo.
                        If arsQBFields.DefField("ScreenType").Value = "G" Then
                            GetGridRelation(objRefCommonDB, lngWsTab_LinkID, arsQBFields.DefField("Tab_LinkID").Value, strFrom, strWhereWithAlias, v_intDBType, v_blnCrystalReportsFormatted)
                            strGroupName = UCase(WF(CC(arsParent.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                        ElseIf arsQBFields.DefField("ScreenType").Value = "C" Then
                            'strGroupName = Follow query tables to find combo.
                            strTemp = "SELECT * FROM RefGrids WHERE Tab_LinkID = " & lngWsTab_LinkID & " AND " & _
                                         "Child_Tab_LinkID = " & arsQBFields.DefField("Parent_Tab_LinkID").Value
                            If objRefCommonDB.OpenArraySet(strTemp, arsGrid1) = True Then
                                If arsGrid1.IsEmptySet = False Then
                                    GetGridRelation(objRefCommonDB, lngWsTab_LinkID, arsQBFields.DefField("Parent_Tab_LinkID").Value, strFrom, strWhereWithAlias, v_intDBType, v_blnCrystalReportsFormatted)
                                End If
                            End If
                            strTemp2 = ""
                            If Len(Trim(arsParent.DefField("DefWhereClause").Value)) > 0 Then
                                GetComboRelationWithWhere(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value, _
                                            arsQBFields.DefField("Parent_Col_ID").Value, arsQBFields.DefField("Tab_LinkID").Value, _
                                            arsQBFields.DefField("Col_ID").Value, strFrom, strNewField, strTabulationType, _
                                            v_intDBType, strTemp2, v_blnCrystalReportsFormatted)
                                arsParent.DefField("DefWhereClause").Value = ""
                                strGroupName = ""
                            Else
                                GetComboRelation(objRefCommonDB, arsQBFields.DefField("Parent_Tab_LinkID").Value, _
                                            arsQBFields.DefField("Parent_Col_ID").Value, arsQBFields.DefField("Tab_LinkID").Value, _
                                            arsQBFields.DefField("Col_ID").Value, strFrom, strWhereWithAlias, v_intDBType, strTemp2, v_blnCrystalReportsFormatted)
                                If Len(Trim(strTemp2)) = 0 Then
                                    strGroupName = UCase(WF(CC(arsParent.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                                End If
                            End If
                        End If
                    End If

                    If InStr(strFrom, strGroupName) = 0 Then
                        ' Add table to from list.
                        strFrom = IIf(Len(Trim(strFrom)) > 0, strFrom & ", ", "") & strGroupName
                    End If

                    If colWhere.Item(intField).BeginGroup Then strWhere = strWhere & "("


                    ' Unlike the select list, the name here is built with the Crystal flag, and a
                    ' combo-supplied name is wrapped in braces for Crystal, e.g. "T.C" becomes
                    ' "{T.C}".
                    If Len(strTemp2) = 0 Then
                        ' use field and tab_link
                        strField = BuildField(UCase(WF(CC(UCase(arsParent.DefField("PARENTTABLE").Value)), v_intDBType, v_blnCrystalReportsFormatted)), _
                            WF(CC(UCase(arsParent.DefField("Field2Display").Value)), _
                            v_intDBType, v_blnCrystalReportsFormatted), strNewField, strTabulationType, v_blnCrystalReportsFormatted, False)
                    Else
                        ' use combo relation modified name
                        strField = strTemp2
                        If v_blnCrystalReportsFormatted = True Then
                            strField = "{" & strField & "}"
                        End If
                        If Len(strTemp2) > 0 Then
                            strGroupName = Left(strTemp2, InStr(strTemp2, ".", CompareMethod.Binary) - 1)
                        End If
                    End If

                    ' Without Crystal, every entry takes the first branch. With Crystal, it takes
                    ' the first branch only for operations outside the special list, on a non-date
                    ' field or a date with a Y/M/D part. "Like" needs its own test because InStr
                    ' finds it inside "Not Like" at position 5.
                    If (v_blnCrystalReportsFormatted = False) Or ((InStr("Not Like|Is Null|Is Not Null|Is Empty", Trim(colWhere.Item(intField).Operation)) = 0 Or _
                              Trim(colWhere.Item(intField).Operation) = "Like") And (colWhere.Item(intField).FieldType <> "D" Or (Len(Trim(colWhere.Item(intField).dateType.ToString)) > 0 And InStr("Y|M|D", colWhere.Item(intField).DateType)) > 0)) Then
                        ' Following section, if field is D for dates and the date is default search,
                        ' (MM, Month), (DD, Day), or (YY, Year) convert to appropriate expression.
                        ' This is done for both DBs.
                        If colWhere.Item(intField).FieldType = "D" And Len(Trim(colWhere.Item(intField).dateType.ToString)) > 0 And InStr("Y|M|D", colWhere.Item(intField).DateType) > 0 Then
                            ' A date-part filter compares an extracted number, e.g. DateType "M",
                            ' Operation "=" and Value 3 give "Month(T.D) = 3". CLng requires the
                            ' value to be numeric.
                            Select Case colWhere.Item(intField).DateType.ToString
                                Case "Y"
                                    strWhere = strWhere & "Year(" & strField & ")"
                                Case "M"
                                    strWhere = strWhere & "Month(" & strField & ")"
                                Case "D"
                                    strWhere = strWhere & "Day(" & strField & ")"
                            End Select
                            strWhere = strWhere & " " & Trim(colWhere.Item(intField).Operation) & " " & CLng(colWhere.Item(intField).Value).ToString()
                        Else
                            ' Check if name has to be modified, if so, build new name,
                            ' otherwise, use passed name.
                            strWhere = strWhere & strField & " " & Trim(colWhere.Item(intField).Operation) & " "
                            ' Like patterns pass the value through ApConv and end it with the
                            ' wildcard. Memo fields ("M") also get a leading one, e.g. on SQL
                            ' Server "abc" becomes "'%abc%' " for a memo field and "'abc%' "
                            ' otherwise.
                            If Trim(colWhere.Item(intField).Operation) = "Like" Or _
                                    Trim(colWhere.Item(intField).Operation) = "Not Like" Then
                                strWhere = strWhere & "'" & IIf(colWhere.Item(intField).FieldType = "M", strWildcard, "") & _
                                        ApConv(colWhere.Item(intField).Value) & strWildcard & "' "
                            ElseIf Not Trim(colWhere.Item(intField).Operation) = "Is Null" And Not Trim(colWhere.Item(intField).Operation) = "Is Not Null" Then
                                strWhere = strWhere & " " & SQLFieldType(v_intDBType, colWhere.Item(intField).Value, colWhere.Item(intField).FieldType, colWhere.Item(intField).CheckType, colWhere.Item(intField).CurrDatePlus)
                            End If
                        End If
                    Else
                        ' This is Crystal formula syntax for date fields. Null is tested against
                        ' Date(0,0,0), and other comparisons use a DateTime(year, month, day)
                        ' literal.
                        If colWhere.Item(intField).FieldType = "D" And InStr("Not Like|Is Empty", Trim(colWhere.Item(intField).Operation)) = 0 And Not Trim(colWhere.Item(intField).Operation) = "Like" Then
                            Select Case Trim(colWhere.Item(intField).Operation)
                                Case "Is Null"
                                    strWhere = strWhere & "Date(" & strField & ")=Date(0,0,0)"
                                Case "Is Not Null"
                                    strWhere = strWhere & "Date(" & strField & ")<>Date(0,0,0)"
                                Case Else

                                    ' With CurrDatePlus, the value is treated as a day offset from
                                    ' now, e.g. 7 means seven days ahead. The resulting date is
                                    ' written back into the caller's collection item.
                                    If colWhere.Item(intField).CurrDatePlus = True Then
                                        colWhere.Item(intField).Value = DateAdd("d", colWhere.Item(intField).Value, Now())
                                    End If
                                    strWhere = strWhere & strField & " " & Trim(colWhere.Item(intField).Operation) & _
                                              " DateTime(" & Year(colWhere.Item(intField).Value) & ", " & Month(colWhere.Item(intField).Value) & ", " & Day(colWhere.Item(intField).Value) & ")"
                            End Select

                        Else
                            ' This covers the remaining Crystal operations as formula functions.
                            ' Not Like becomes Not(field Like pattern), with the pattern formatted
                            ' by SQLFieldType, and Is Empty tests for a zero trimmed length.
                            Select Case Trim(colWhere.Item(intField).Operation)
                                Case "Not Like"
                                    strWhere = strWhere & "Not (" & strField & " Like " & SQLFieldType(v_intDBType, IIf(colWhere.Item(intField).FieldType = "M", strWildcard, "") & _
                                                    colWhere.Item(intField).Value & strWildcard, colWhere.Item(intField).FieldType, colWhere.Item(intField).CheckType, colWhere.Item(intField).CurrDatePlus) & _
                                                    ")"
                                Case "Is Null"
                                    strWhere = strWhere & "IsNull(" & strField & ")"
                                Case "Is Not Null"
                                    strWhere = strWhere & "Not IsNull(" & strField & ")"
                                Case "Is Empty"
                                    strWhere = strWhere & "Len(Trim(" & strField & "))=0"
                            End Select
                        End If
                    End If

                    If colWhere.Item(intField).EndGroup Then strWhere = strWhere & ")"
                    ' The current item's Operator joins it to the next condition and is left off
                    ' after the last one. Entries whose lookup failed add neither a condition nor
                    ' an operator.
                    If intField < intNumFields Then
                        strWhere = strWhere & " " & colWhere.Item(intField).Operator & " "
                    End If
                End If
            End If
        Next

        ' If nothing was ever added to FROM, the last resolved table name is used on its own.
        If Len(Trim(strFrom)) = 0 Then strFrom = strGroupName

        ' Wrapping all user conditions in one pair of parentheses keeps any OR inside them from
        ' escaping when they are ANDed with the alias conditions.
        If Len(strWhere) > 0 Then
            strWhere = "(" & strWhere & ")"
        End If

        ' Every select term was added with a trailing ", ", so two characters are removed. A
        ' literal "*" has none.
        If Len(strReport) > 0 And Not strReport = "*" Then
            strReport = Left(strReport, Len(strReport) - 2)
        End If

        If Len(strOrderBy) > 0 Then
            strOrderBy = Left(strOrderBy, Len(strOrderBy) - 2)
        End If
        If Len(strGroupBy) > 0 Then
            strGroupBy = Left(strGroupBy, Len(strGroupBy) - 2)
        End If
        ' Five characters are removed to drop the trailing " AND " left by the last alias
        ' condition.
        If Len(strWhereWithAlias) > 0 Then
            strWhereWithAlias = Left(strWhereWithAlias, Len(strWhereWithAlias) - 5)
        End If

        ' The count statement shares FROM and every WHERE part with the main statement, but not
        ' its columns or ORDER BY.
        strSQL = "SELECT " & strReport & " FROM " & strFrom
        r_strSQLCount = "SELECT Count(*) FROM " & strFrom

        If Len(strWhereWithAlias) > 0 Then
            strSQL = strSQL & " WHERE " & strWhereWithAlias
            r_strSQLCount = r_strSQLCount & " WHERE " & strWhereWithAlias
        End If
        ' Each WHERE part opens with WHERE if nothing precedes it, and is joined by AND otherwise.
        If Len(strWhere) > 0 Then
            If Len(strWhereWithAlias) = 0 Then
                strSQL = strSQL & " WHERE "
                r_strSQLCount = r_strSQLCount & " WHERE "
            Else
                strSQL = strSQL & " AND "
                r_strSQLCount = r_strSQLCount & " AND "
            End If
            strSQL = strSQL & strWhere
            r_strSQLCount = r_strSQLCount & strWhere
        End If
        ' The incoming r_strWhere is treated as an extra caller condition and added last.
        If Len(r_strWhere) > 0 Then
            If Len(strWhereWithAlias) = 0 And Len(strWhere) = 0 Then
                strSQL = strSQL & " WHERE "
                r_strSQLCount = r_strSQLCount & " WHERE "
            Else
                strSQL = strSQL & " AND "
                r_strSQLCount = r_strSQLCount & " AND "
            End If
            strSQL = strSQL & r_strWhere
            r_strSQLCount = r_strSQLCount & r_strWhere
        End If
        ' With aggregates, the count must count groups rather than rows. For example, "SELECT
        ' Count(*) FROM T WHERE x" becomes "SELECT Count(*) FROM (SELECT 1 AS GroupRow FROM T
        ' WHERE x GROUP BY T.A) AS GroupRows". Mid drops the 15-character "SELECT Count(*)"
        ' prefix.
        If Len(strGroupBy) > 0 And blnUsingAggregate = True Then
            strSQL = strSQL & " GROUP BY " & strGroupBy
            r_strSQLCount = "SELECT Count(*) FROM (SELECT 1 AS GroupRow" & Mid(r_strSQLCount, Len("SELECT Count(*)") + 1) & " GROUP BY " & strGroupBy & ") AS GroupRows"
        End If
        ' ORDER BY goes only on the main statement, since it has no effect on a count.
        If Len(strOrderBy) > 0 Then
            strSQL = strSQL & " ORDER BY " & strOrderBy
        End If

        ' The returned WHERE text is the user conditions ANDed with the alias conditions. It
        ' replaces the incoming caller condition rather than including it.
        r_strFrom = strFrom
        r_strWhere = strWhere & IIf(Len(strWhere) > 0 And Len(strWhereWithAlias) > 0, " AND ", "") & strWhereWithAlias

        BuildSQLString = strSQL

    End Function


End Module
