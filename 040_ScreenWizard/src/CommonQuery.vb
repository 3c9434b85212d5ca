' Builds a SQL SELECT statement, and a matching count query, from a collection of chosen output
' fields and a collection of filter conditions. Each item's FieldID is resolved through
' r_objQBFields, and the table and column names come from the RefParent and RefColumn metadata
' tables. The select loop fills the select, group-by and order-by lists. It also extends the FROM
' list and the link conditions through grid and combo relations. The where loop turns each
' condition into text for its operator and date part, with a separate syntax branch for Crystal
' Reports formulas. The pieces are then joined into the final statement, and the FROM text and
' combined where text are handed back through ByRef parameters.
Option Strict Off
Option Explicit On

Imports CommonDBLayer

Partial Public Module CommonQuery

    ''' <summary>
    ''' Returns the full SELECT text. r_strSQLCount receives a count query over the same FROM and
    ''' WHERE. r_strFrom supplies extra starting tables and receives the final FROM list. r_strWhere
    ''' supplies an extra caller condition on entry and is replaced on exit.
    ''' </summary>
    Function BuildSQLString(ByVal v_intDBType As Integer, ByVal objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal colSelect As Collection, ByVal colWhere As Collection, ByVal r_objQBFields As Collection, Optional ByRef r_strSQLCount As String = "", Optional ByRef r_strFrom As String = "", Optional ByRef r_strWhere As String = "", Optional ByVal v_blnCrystalReportsFormatted As Boolean = False, Optional ByRef strSysRowID As String = "", Optional ByVal v_blnUseJoinForSelect As Boolean = False, Optional ByVal v_blnUseJoinForWhere As Boolean = False) As String
        ' rsTemp holds the RefParent/RefColumn row for the item being processed, and rsTemp1 is
        ' only used to test whether a RefGrids pair exists. Both are reused for every item.
        Dim rsTemp As Arrayset = Nothing
        Dim rsTemp1 As Arrayset = Nothing
        Dim l As Integer
        Dim intCount As Integer
        Dim strSelect As String
        Dim strWhere As String
        Dim strFrom As String
        Dim strLinkWhere As String
        Dim strOrder As String
        Dim strGroup As String
        Dim blnGroup As Boolean
        Dim strSQL As String
        Dim strPreviousFrom As String
        Dim c_strPercent As String
        Dim strField As String
        Dim strField2Display As String
        Dim l_lngTab_LinkID As Long
        Dim strComboField As String
        Dim strFieldEnd As String
        Dim strFieldValue As String
        Dim blnRemoveGroupBy As Boolean
        Dim SQLField As clsQBField
        Dim strTemp As String

        ' strPreviousFrom is not reset per item or between the two loops, so the last table set
        ' here can still serve as the FROM fallback after both loops.
        strPreviousFrom = ""

        'Build sql string from values in collections
        strSelect = ""
        ' Seeding strFrom with the caller's tables, upper-cased, lets the later duplicate checks
        ' see them.
        strFrom = UCase(r_strFrom)
        strWhere = ""
        strLinkWhere = ""
        strOrder = ""
        strGroup = ""
        blnGroup = False

        ' Crystal Reports formulas use "*" as the Like wildcard, while SQL uses "%".
        If v_blnCrystalReportsFormatted = True Then
            c_strPercent = "*"
        Else
            c_strPercent = "%"
        End If

        ' With no select fields the statement becomes SELECT *, and no group-by or order-by is
        ' built.
        intCount = colSelect.Count()
        If intCount > 0 Then
            For l = 1 To intCount
                'need to get the most appropriate ParentID for
                'combo= lookups as 2 different parents might share same lookup table
                strComboField = ""
                strField = ""
                strFieldEnd = ""
                ' The select item's FieldID is the key into r_objQBFields, which holds the table,
                ' column and screen-type metadata.
                SQLField = r_objQBFields.Item(colSelect.Item(l).FieldID)
                ' A Tab_LinkID of -1 marks a user-defined combo. Col_ID 0 picks its code and 1 its
                ' description, and a literal row stands in for the metadata lookup so the same
                ' column names come back.
                If SQLField.Tab_LinkID = -1 And SQLField.Col_ID = 0 Then             'User Defined Combo - Code
                    strTemp = "SELECT 'RefUDFCombo' As ParentTable, 'Code' As Field2Display, '' As DefWhereClause"
                ElseIf SQLField.Tab_LinkID = -1 And SQLField.Col_ID = 1 Then             'User Defined Combo - Description
                    strTemp = "SELECT 'RefUDFCombo' As ParentTable, 'Description' As Field2Display, '' As DefWhereClause"
                Else
                    strTemp = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, " & _
                       "RefParent.DefWhereClause FROM RefParent " & _
                       "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                       "WHERE RefParent.Tab_LinkID = " & SQLField.Tab_LinkID & " AND RefColumn.Col_ID = " & SQLField.Col_ID
                End If

                ' If the lookup fails or returns no row, the item adds nothing to any list.
                If objRefCommonDB.OpenArraySet(strTemp, rsTemp) Then
                    If rsTemp.IsEmptySet = False Then
                        blnRemoveGroupBy = False
                        ' ScreenType "P" fields read straight from their parent table. Any other
                        ' type is reached through relations that start at v_lngTableNumber.
                        If SQLField.ScreenType = "P" Then
                            strPreviousFrom = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                        Else
                            l_lngTab_LinkID = v_lngTableNumber
                            ' For a field inside a nested grid, the main table is linked to the
                            ' parent grid only when RefGrids lists that pair. The parent grid is
                            ' always linked to the field's table, and the parent grid then becomes
                            ' the start point for the steps below.
                            If SQLField.ParentGrid_Tab_LinkID > 0 Then
                                'find relation between grids
                                strTemp = "SELECT * FROM RefGrids " & _
                                 "WHERE Tab_LinkID = " & v_lngTableNumber & " AND Child_Tab_LinkID = " & SQLField.ParentGrid_Tab_LinkID
                                If objRefCommonDB.OpenArraySet(strTemp, rsTemp1) Then
                                    If rsTemp1.IsEmptySet = False Then
                                        Call GetGridRelation(objRefCommonDB, v_lngTableNumber, SQLField.ParentGrid_Tab_LinkID, strFrom, strLinkWhere, v_intDBType, v_blnCrystalReportsFormatted, "")
                                    End If
                                End If
                                Call GetGridRelation(objRefCommonDB, SQLField.ParentGrid_Tab_LinkID, SQLField.Tab_LinkID, strFrom, strLinkWhere, v_intDBType, v_blnCrystalReportsFormatted, "")
                                strPreviousFrom = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                                l_lngTab_LinkID = SQLField.ParentGrid_Tab_LinkID
                            End If
                            ' A grid field is linked from the current start table (the main table
                            ' or the parent grid), and its table becomes the candidate FROM entry.
                            If SQLField.ScreenType = "G" Then
                                Call GetGridRelation(objRefCommonDB, l_lngTab_LinkID, SQLField.Tab_LinkID, strFrom, strLinkWhere, v_intDBType, v_blnCrystalReportsFormatted, "")
                                strPreviousFrom = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            ElseIf SQLField.ScreenType = "C" Then
                                ' For a combo field, the start table is first linked to the
                                ' combo's parent table when RefGrids has that pair. The combo
                                ' lookup is then resolved by join or by where text, depending on
                                ' v_blnUseJoinForSelect.
                                strTemp = "SELECT * FROM RefGrids " & _
                                 "WHERE Tab_LinkID = " & l_lngTab_LinkID & " AND Child_Tab_LinkID = " & SQLField.Parent_Tab_LinkID
                                If objRefCommonDB.OpenArraySet(strTemp, rsTemp1) Then
                                    If rsTemp1.IsEmptySet = False Then
                                        Call GetGridRelation(objRefCommonDB, l_lngTab_LinkID, SQLField.Parent_Tab_LinkID, strFrom, strLinkWhere, v_intDBType, v_blnCrystalReportsFormatted, "")
                                    End If
                                End If
                                If v_blnUseJoinForSelect = True Then
                                    Call GetComboRelation(objRefCommonDB, SQLField.Parent_Tab_LinkID, SQLField.Parent_Col_ID, SQLField.Tab_LinkID, SQLField.Col_ID, strFrom, strFieldEnd, v_intDBType, strComboField, v_blnCrystalReportsFormatted)
                                Else
                                    Call GetComboRelationWithWhere(objRefCommonDB, SQLField.Parent_Tab_LinkID, SQLField.Parent_Col_ID, SQLField.Tab_LinkID, SQLField.Col_ID, strFrom, strField, strFieldEnd, v_intDBType, strComboField, v_blnCrystalReportsFormatted, v_blnUseJoinForSelect, blnRemoveGroupBy)
                                End If
                                ' Combo fields drop the parent's default where clause.
                                ' strPreviousFrom is cleared so the table prefix taken from the
                                ' combo field is used instead.
                                rsTemp.DefField("DefWhereClause").Value = ""
                                strPreviousFrom = ""
                            End If
                        End If

                        ' With no combo field, BuildField composes the column reference from the
                        ' parent table, the column name and the strField/strFieldEnd text.
                        If Len(strComboField) = 0 Then
                            strField2Display = BuildField(UCase(WF(CC(UCase(rsTemp.DefField("PARENTTABLE").Value)), v_intDBType, v_blnCrystalReportsFormatted)), WF(CC(UCase(rsTemp.DefField("Field2Display").Value)), v_intDBType, v_blnCrystalReportsFormatted), strField, strFieldEnd, False, v_blnUseJoinForSelect)
                        Else
                            strField2Display = strComboField
                            ' The table is the text before the first dot of the combo field. For
                            ' example, "CUST.NAME" gives "CUST".
                            If Len(strComboField) > 0 Then strPreviousFrom = Left(strComboField, InStr(strComboField, ".") - 1)
                        End If
                        ' An aggregate wraps the field, so "Sum" and "T.QTY" give "Sum(T.QTY), ".
                        ' Any aggregate switches on GROUP BY for the whole statement.
                        If Len(Trim(colSelect.Item(l).Aggregate)) > 0 Then
                            strSelect = strSelect & Trim(colSelect.Item(l).Aggregate) & "(" & strField2Display & "), "
                            blnGroup = True
                        Else
                            strSelect = strSelect & strField2Display & ", "
                            ' Non-aggregated fields go into the group list only when strFieldEnd
                            ' is empty. The order list below uses the same rule.
                            If Len(strFieldEnd) = 0 Then
                                strGroup = strGroup & strField2Display & ", "
                            End If
                        End If
                        'build extra where conditions from parents definition table(RefParent). E.g. Action Additional=1.
                        If Len(Trim(rsTemp.DefField("DefWhereClause").Value)) > 0 Then
                            ' A default where clause is added only once, even if several fields
                            ' share its table. Each clause ends in " AND ", and the last one is
                            ' trimmed off later.
                            If InStr(strLinkWhere, rsTemp.DefField("DefWhereClause").Value) = 0 Then
                                strLinkWhere = strLinkWhere & rsTemp.DefField("DefWhereClause").Value & " AND "
                            End If
                        End If
                        ' A table joins the FROM list only if its name is not already in the text.
                        ' For example, "ORDERS" plus "CUST" gives "ORDERS, CUST".
                        If InStr(strFrom, strPreviousFrom) = 0 Then strFrom = IIf(Len(Trim(strFrom)) > 0, strFrom & ", ", "") & strPreviousFrom
                        ' Sort "A" or "D" adds the field ascending or descending. Any other value
                        ' leaves it unsorted.
                        If Len(strFieldEnd) = 0 Then
                            If colSelect.Item(l).Sort = "A" Then
                                strOrder = strOrder & strField2Display & " ASC, "
                            ElseIf colSelect.Item(l).Sort = "D" Then
                                strOrder = strOrder & strField2Display & " DESC, "
                            End If
                        End If
                    End If
                End If
            Next
            ' A non-blank strSysRowID adds an extra column aliased SysRowID, for example "T.ROWID
            ' As SysRowID".
            If Len(Trim(strSysRowID)) > 0 Then
                strSelect = strSelect & strSysRowID & " As SysRowID, "
            End If
        Else
            strSelect = "*"
        End If

        'Go through Where collection to build a 'where' string
        intCount = colWhere.Count()
        Dim strOperator As String
        Dim SQLOperator As String
        Dim strWhereRef As String
        ' Holds the first condition's parent table, which is used as the last fallback for the
        ' FROM clause.
        Dim strParentTable As String = ""
        For l = 1 To intCount
            strComboField = ""
            strWhereRef = ""
            strField = ""
            strFieldEnd = ""
            ' The lookup mirrors the select loop but also fetches InclTime, which decides whether
            ' "=" on a date compares the day only.
            SQLField = r_objQBFields.Item(colWhere.Item(l).FieldID)
            'need to get the most appropriate ParentID
            If SQLField.Tab_LinkID = -1 And SQLField.Col_ID = 0 Then             'User Defined Combo - Code
                strTemp = "SELECT 'RefUDFCombo' As ParentTable, 'Code' As Field2Display, '' As DefWhereClause, 'N' As InclTime"
            ElseIf SQLField.Tab_LinkID = -1 And SQLField.Col_ID = 1 Then             'User Defined Combo - Description
                strTemp = "SELECT 'RefUDFCombo' As ParentTable, 'Description' As Field2Display, '' As DefWhereClause, 'N' As InclTime"
            Else
                strTemp = "SELECT RefParent.TableName As ParentTable, RefColumn.CName AS Field2Display, " & _
                   "RefParent.DefWhereClause, RefColumn.InclTime FROM RefParent " & _
                   "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                   "WHERE RefParent.Tab_LinkID = " & SQLField.Tab_LinkID & " AND RefColumn.Col_ID = " & SQLField.Col_ID
            End If
            If objRefCommonDB.OpenArraySet(strTemp, rsTemp) Then
                If rsTemp.IsEmptySet = False Then
                    ' strParentTable is set only when the set reports position 0.
                    If rsTemp.AbsolutePosition = 0 Then
                        strParentTable = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                    End If
                    If SQLField.ScreenType = "P" Then
                        strPreviousFrom = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                    Else
                        l_lngTab_LinkID = v_lngTableNumber
                        If SQLField.ParentGrid_Tab_LinkID > 0 Then
                            strTemp = "SELECT * FROM RefGrids " & _
                             "WHERE Tab_LinkID = " & v_lngTableNumber & " AND Child_Tab_LinkID = " & SQLField.ParentGrid_Tab_LinkID
                            If objRefCommonDB.OpenArraySet(strTemp, rsTemp1) Then
                                If rsTemp1.IsEmptySet = False Then
                                    Call GetGridRelation(objRefCommonDB, v_lngTableNumber, SQLField.ParentGrid_Tab_LinkID, strFrom, strLinkWhere, v_intDBType, v_blnCrystalReportsFormatted, "")
                                End If
                            End If
                            Call GetGridRelation(objRefCommonDB, SQLField.ParentGrid_Tab_LinkID, SQLField.Tab_LinkID, strFrom, strLinkWhere, v_intDBType, v_blnCrystalReportsFormatted, "")
                            strPreviousFrom = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            l_lngTab_LinkID = SQLField.ParentGrid_Tab_LinkID
                        End If
                        If SQLField.ScreenType = "G" Then
                            ' With join-for-where, the relation is not added to FROM or the link
                            ' conditions. It is passed in strWhereRef, and that text is put before
                            ' the condition, which then gets a closing ")" whenever strWhereRef is
                            ' not blank.
                            If v_blnUseJoinForWhere Then
                                Call GetGridRelation(objRefCommonDB, l_lngTab_LinkID, SQLField.Tab_LinkID, "", "", v_intDBType, v_blnCrystalReportsFormatted, strWhereRef)
                            Else
                                Call GetGridRelation(objRefCommonDB, l_lngTab_LinkID, SQLField.Tab_LinkID, strFrom, strLinkWhere, v_intDBType, v_blnCrystalReportsFormatted, "")
                                strPreviousFrom = UCase(WF(CC(rsTemp.DefField("PARENTTABLE").Value), v_intDBType, v_blnCrystalReportsFormatted))
                            End If
                        ElseIf SQLField.ScreenType = "C" Then
                            strTemp = "SELECT * FROM RefGrids " & _
                             "WHERE Tab_LinkID = " & l_lngTab_LinkID & " AND Child_Tab_LinkID = " & SQLField.Parent_Tab_LinkID
                            If objRefCommonDB.OpenArraySet(strTemp, rsTemp1) Then
                                If rsTemp1.IsEmptySet = False Then
                                    If v_blnUseJoinForWhere Then
                                        Call GetGridRelation(objRefCommonDB, l_lngTab_LinkID, SQLField.Parent_Tab_LinkID, "", "", v_intDBType, v_blnCrystalReportsFormatted, strWhereRef)
                                    Else
                                        Call GetGridRelation(objRefCommonDB, l_lngTab_LinkID, SQLField.Parent_Tab_LinkID, strFrom, strLinkWhere, v_intDBType, v_blnCrystalReportsFormatted, "")
                                    End If
                                End If
                            End If
                            strComboField = ""
                            ' strComboField is cleared first, because its emptiness afterwards
                            ' decides between the combo reference and BuildField.
                            If v_blnUseJoinForWhere Then
                                Call GetComboRelation(objRefCommonDB, SQLField.Parent_Tab_LinkID, SQLField.Parent_Col_ID, SQLField.Tab_LinkID, SQLField.Col_ID, strFrom, strFieldEnd, v_intDBType, strComboField, v_blnCrystalReportsFormatted)
                            Else
                                Call GetComboRelationWithWhere(objRefCommonDB, SQLField.Parent_Tab_LinkID, SQLField.Parent_Col_ID, SQLField.Tab_LinkID, SQLField.Col_ID, strFrom, strField, strFieldEnd, v_intDBType, strComboField, v_blnCrystalReportsFormatted, v_blnUseJoinForWhere, False)
                            End If
                            rsTemp.DefField("DefWhereClause").Value = ""
                            strPreviousFrom = ""
                        End If
                    End If
                    ' With join-for-where, tables reached by relations are not added to FROM.
                    If v_blnUseJoinForWhere = False Then
                        If InStr(strFrom, strPreviousFrom) = 0 Then strFrom = IIf(Len(Trim(strFrom)) > 0, strFrom & ", ", "") & strPreviousFrom
                    End If
                    If colWhere.Item(l).BeginGroup Then
                        strWhere = strWhere & "("
                    End If
                    ' When BeginGroup is set, a "(" has just been opened, and a matching EndGroup
                    ' item closes it below.
                    If Len(strComboField) = 0 Then
                        strField2Display = BuildField(UCase(WF(CC(UCase(rsTemp.DefField("PARENTTABLE").Value)), v_intDBType, v_blnCrystalReportsFormatted)), WF(CC(UCase(rsTemp.DefField("Field2Display").Value)), v_intDBType, v_blnCrystalReportsFormatted), strField, strFieldEnd, v_blnCrystalReportsFormatted, False)
                    Else
                        strField2Display = strComboField
                        ' For Crystal Reports the combo field is wrapped in braces, so "CUST.NAME"
                        ' becomes "{CUST.NAME}".
                        If v_blnUseJoinForWhere = False Then
                            If v_blnCrystalReportsFormatted Then
                                strField2Display = "{" & strField2Display & "}"
                            End If
                            If Len(strComboField) > 0 Then strPreviousFrom = Left(strComboField, InStr(strComboField, ".") - 1)
                        End If
                    End If
                    'Only Like and Not Like Require c_strPercent symbols
                    If (v_blnCrystalReportsFormatted = False) Or _
                        ((InStr("Not Like|Is Null|Is Not Null|Is Empty", Trim(colWhere.Item(l).Operation)) = 0 Or Trim(colWhere.Item(l).Operation) = "Like") And _
                        (colWhere.Item(l).FieldType <> "D" Or (InStr("Y|M|D", colWhere.Item(l).DateType) > 0 And Len(Trim(colWhere.Item(l).DateType)) > 0))) Then

                        ' The enclosing test lets every condition in when not formatting for
                        ' Crystal Reports. Otherwise it lets in only operators outside "Not Like",
                        ' "Is Null", "Is Not Null" and "Is Empty". "Like" needs its own check
                        ' because it is a substring of "Not Like". Date fields are only let in if
                        ' they have a Y, M or D part. The Len check is needed because an empty
                        ' DateType is found by InStr.
                        If colWhere.Item(l).FieldType = "D" And (InStr("Y|M|D", colWhere.Item(l).DateType) > 0 And Len(Trim(colWhere.Item(l).DateType)) > 0) Then
                            '	YEAR or MONTH or DAY
                            strOperator = CC(colWhere.Item(l).DateType).ToString
                            Select Case strOperator
                                Case "Y"
                                    strWhere = strWhere & strWhereRef & "Year(" & strField2Display & ")"
                                Case "M"
                                    strWhere = strWhere & strWhereRef & "Month(" & strField2Display & ")"
                                Case "D"
                                    strWhere = strWhere & strWhereRef & "Day(" & strField2Display & ")"
                            End Select
                            ' For example, DateType "M" with "=" and 3 gives "Month(F) = 3". The
                            ' value is inserted as given, without SQLFieldType formatting.
                            strWhere = strWhere & " " & Trim(colWhere.Item(l).Operation) & " " & colWhere.Item(l).Value & _
                                IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                        ElseIf colWhere.Item(l).FieldType = "D" And rsTemp.DefField("InclTime").Value = "Y" And Trim(colWhere.Item(l).Operation) = "=" Then
                            '	Check if "CurrDate +/- xx" is selected.
                            If v_intDBType = 0 Then
                                ' This branch is reached only for a date column with InclTime "Y"
                                ' and the "=" operator. It compares the day alone, so a stored
                                ' time does not stop a match. v_intDBType 0, 1 and any other value
                                ' get DateDiff('d',...), TRUNC and DateDiff(dd,...) syntax.
                                strWhere = strWhere & strWhereRef & _
                                    "DateDiff('d'," & strField2Display & ", " & SQLFieldType(v_intDBType, colWhere.Item(l).Value, colWhere.Item(l).FieldType, colWhere.Item(l).CheckType, colWhere.Item(l).CurrDatePlus) & ") = 0" & _
                                    IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                            ElseIf v_intDBType = 1 Then
                                strWhere = strWhere & strWhereRef & "TRUNC(" & strField2Display & ") = " & SQLFieldType(v_intDBType, colWhere.Item(l).Value, colWhere.Item(l).FieldType, colWhere.Item(l).CheckType, colWhere.Item(l).CurrDatePlus) & IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                            Else
                                strWhere = strWhere & strWhereRef & _
                                    "DateDiff(dd," & strField2Display & "," & SQLFieldType(v_intDBType, colWhere.Item(l).Value, colWhere.Item(l).FieldType, colWhere.Item(l).CheckType, colWhere.Item(l).CurrDatePlus) & ") = 0" & _
                                    IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                            End If
                        Else
                            ' Every remaining operator writes "field op " first. The value
                            ' formatting below depends on the operator.
                            strWhere = strWhere & strWhereRef & strField2Display & " " & Trim(colWhere.Item(l).Operation) & " "
                            If Trim(colWhere.Item(l).Operation) = "Like" Or Trim(colWhere.Item(l).Operation) = "Not Like" Then
                                'Replace text to transform "_" from search to wildcard characters in Cr Reports
                                strFieldValue = colWhere.Item(l).Value
                                ' For v_intDBType 2, "a_b" becomes "a[_]b". The bracket makes the
                                ' underscore match literally instead of acting as a one-character
                                ' wildcard.
                                If v_intDBType = 2 Then
                                    strFieldValue = Replace(strFieldValue, "_", "[_]")
                                End If
                                ' Only FieldType "M" gets a leading wildcard. For example, value
                                ' "ab" gives "'%ab%' " for "M" and "'ab%' " otherwise, with the
                                ' value passed through ApConv.
                                strWhere = strWhere & "'" & IIf(colWhere.Item(l).FieldType = "M", c_strPercent, "") & ApConv(strFieldValue) & c_strPercent & "' " & IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                            ElseIf Trim(colWhere.Item(l).Operation) <> "Is Null" And Trim(colWhere.Item(l).Operation) <> "Is Not Null" Then
                                ' Is Null and Is Not Null need no value, so they end up as "F Is
                                ' Null ". All other operators get the value formatted by
                                ' SQLFieldType.
                                strWhere = strWhere & " " & SQLFieldType(v_intDBType, colWhere.Item(l).Value, colWhere.Item(l).FieldType, colWhere.Item(l).CheckType, colWhere.Item(l).CurrDatePlus) & IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                            End If
                        End If
                    ElseIf colWhere.Item(l).FieldType = "D" And InStr("Not Like|Is Empty", Trim(colWhere.Item(l).Operation)) = 0 And Trim(colWhere.Item(l).Operation) <> "Like" Then
                        '	Date field on Crystal reports
                        strOperator = Trim(colWhere.Item(l).Operation)
                        Select Case strOperator
                            ' In Crystal Reports formulas, an empty date is compared against
                            ' Date(0,0,0) rather than tested with Is Null.
                            Case "Is Null" : strWhere = strWhere & strWhereRef & "Date(" & strField2Display & ")=Date(0,0,0)" & IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                            Case "Is Not Null" : strWhere = strWhere & strWhereRef & "Date(" & strField2Display & ")<>Date(0,0,0)" & IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                            Case Else
                                Dim varDateValue As Object = colWhere.Item(l).Value
                                ' With CurrDatePlus the value is a day offset from now, so 7 means
                                ' a week ahead. The date is then written as DateTime(year, month,
                                ' day).
                                If colWhere.Item(l).CurrDatePlus Then varDateValue = DateAdd("d", colWhere.Item(l).Value, Now)
                                strWhere = strWhere & strWhereRef & strField2Display & " " & Trim(colWhere.Item(l).Operation)
                                strWhere = strWhere & " DateTime(" & Year(varDateValue) & ", " & Month(varDateValue) & ", " & Day(varDateValue) & ")" & IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                        End Select
                    Else
                        SQLOperator = Trim(colWhere.Item(l).Operation)
                        Select Case SQLOperator
                            Case "Not Like"
                                ' The Crystal form of Not Like negates a Like. The wildcard is
                                ' added before SQLFieldType formats the pattern.
                                strWhere = strWhere & strWhereRef & "Not (" & strField2Display & " Like " & SQLFieldType(v_intDBType, IIf(colWhere.Item(l).FieldType = "M", c_strPercent, "") & colWhere.Item(l).Value & c_strPercent, colWhere.Item(l).FieldType, colWhere.Item(l).CheckType, colWhere.Item(l).CurrDatePlus) & ")" & IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                            Case "Is Null"
                                ' Crystal's IsNull function replaces SQL's Is Null here. Operators
                                ' not listed in this Select add no text.
                                strWhere = strWhere & strWhereRef & "IsNull(" & strField2Display & ")" & IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                            Case "Is Not Null"
                                strWhere = strWhere & strWhereRef & "Not IsNull(" & strField2Display & ")" & IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                            Case "Is Empty"
                                ' Is Empty treats a blank or all-space value as empty.
                                strWhere = strWhere & strWhereRef & "Len(Trim(" & strField2Display & "))=0" & IIf(Len(Trim(strWhereRef)) > 0, ")", "")
                        End Select
                    End If
                    'close brackets if grouping has started
                    If colWhere.Item(l).EndGroup Then
                        strWhere = strWhere & ")"
                    End If
                    'if not last record add "And"
                    If l < intCount Then
                        ' Each item's Operator_ joins it to the next, so items with AND, OR give
                        ' "c1 AND c2 OR c3". The last item gets none.
                        strWhere = strWhere & " " & colWhere.Item(l).Operator_ & " "
                    End If
                End If
            End If
        Next

        'get actual 'from' (usually parent) table
        If Len(Trim(strFrom)) = 0 Then
            ' The FROM fallback order is: the accumulated tables, then the last single table seen,
            ' then the first condition's parent table.
            strFrom = strPreviousFrom
        End If

        If Len(Trim(strFrom)) = 0 Then
            strFrom = strParentTable
        End If

        'Add brackets to beginning and end of "where clause"
        If Len(strWhere) > 0 Then strWhere = "(" & strWhere & ")"

        'Add '*' if select all fields then trim off last comma
        If Len(strSelect) > 0 And strSelect <> "*" Then strSelect = Left(strSelect, Len(strSelect) - 2)

        ' Cuts off the trailing ", ". The same two-character trim is applied to the select list
        ' above and the group list below.
        If Len(strOrder) > 0 Then strOrder = Left(strOrder, Len(strOrder) - 2)

        If Len(strGroup) > 0 Then strGroup = Left(strGroup, Len(strGroup) - 2)

        ' Each link condition ends in " AND ", so five characters are cut. "X=Y AND A=B AND "
        ' becomes "X=Y AND A=B".
        If Len(strLinkWhere) > 0 Then strLinkWhere = Left(strLinkWhere, Len(strLinkWhere) - 5)
        'Trim off last 'And'

        strSQL = "SELECT " & strSelect & " FROM " & strFrom
        ' The count query gets the same FROM and the same where pieces in the same order, but
        ' never an ORDER BY.
        r_strSQLCount = "SELECT Count(*) FROM " & strFrom
        If Len(strLinkWhere) > 0 Then
            strSQL = strSQL & " WHERE " & strLinkWhere
            r_strSQLCount = r_strSQLCount & " WHERE " & strLinkWhere
        End If
        If Len(strWhere) > 0 Then
            If Len(strLinkWhere) = 0 Then
                strSQL = strSQL & " WHERE "
                r_strSQLCount = r_strSQLCount & " WHERE "
            Else
                strSQL = strSQL & " AND "
                r_strSQLCount = r_strSQLCount & " AND "
            End If
            strSQL = strSQL & strWhere
            r_strSQLCount = r_strSQLCount & strWhere
        End If
        'add the caller's where condition
        If Len(r_strWhere) > 0 Then
            ' The caller's condition starts the WHERE only when neither the link conditions nor
            ' the built conditions exist. Otherwise it is appended with AND.
            If Len(strLinkWhere) = 0 And Len(strWhere) = 0 Then
                strSQL = strSQL & " WHERE "
                r_strSQLCount = r_strSQLCount & " WHERE "
            Else
                strSQL = strSQL & " AND "
                r_strSQLCount = r_strSQLCount & " AND "
            End If
            strSQL = strSQL & r_strWhere
            r_strSQLCount = r_strSQLCount & r_strWhere
        End If
        'add combofield and select fields from selected columns with aggregates to group by
        If Len(strGroup) > 0 And blnGroup = True Then
            ' GROUP BY is written only if some field has an aggregate and some field is eligible
            ' for grouping.
            strSQL = strSQL & " GROUP BY " & strGroup
            ' A grouped count must count groups, not rows, so the count query is wrapped. "SELECT
            ' Count(*) FROM T WHERE x" becomes "SELECT Count(*) FROM (SELECT 1 AS GroupRow FROM T
            ' WHERE x GROUP BY g) AS GroupRows".
            r_strSQLCount = "SELECT Count(*) FROM (SELECT 1 AS GroupRow" & Mid(r_strSQLCount, Len("SELECT Count(*)") + 1) & " GROUP BY " & strGroup & ") AS GroupRows"
        End If
        If Len(strOrder) > 0 Then strSQL = strSQL & " ORDER BY " & strOrder

        ' some times that caller want just access to the build from & where string
        r_strFrom = strFrom
        ' The returned where text holds the built conditions followed by the link conditions. For
        ' example, "(A = 1)" and "X=Y" give "(A = 1) AND X=Y". The caller's own incoming condition
        ' is not part of it.
        r_strWhere = strWhere & IIf(Len(strLinkWhere) > 0, " AND " & strLinkWhere, "")

        BuildSQLString = strSQL

    End Function

End Module
