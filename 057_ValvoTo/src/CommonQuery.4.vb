' Reads saved query-builder criteria and page properties from the database, and builds the SQL
' text for lookup relations, literal values and outer joins. RestWhere turns QBWhere rows into
' clsWhere objects in the caller's collection. LoadProperties fills an Arrayset with one
' QBProperties row, adding a default row when none exists. The private helpers work on strings the
' caller passes by reference: GetComboRelationWithWhere adds equality conditions for combo
' lookups, SQLFieldType renders one value as SQL literal text by field type, and Add2Joins appends
' outer-join syntax whose form depends on an integer database type.
Imports CommonDBLayer
Imports VALROTIA_Lookup

Partial Public Module CommonQuery

    ''' <summary>
    ''' Rebuilds r_colWhere from the QBWhere rows for one screen and properties row. When
    ''' v_blnSearchOnly is True only QueryType 'S' rows load, otherwise every other type loads. If
    ''' OpenSQL returns False the collection is left as it was. Rows whose field cannot be resolved
    ''' (GetFieldID below 0) are dropped silently.
    ''' </summary>
    Public Sub RestWhere(ByRef objQBCommonDB As clsCommonDBLayer, ByRef r_objQBFields As Collection, ByRef r_colWhere As Collection, v_lngQBProp_RowID As Long, v_lngTableNumber As Long, v_blnSearchOnly As Boolean)
        Dim arvarSQLWhere As Object = Nothing
        Dim objWhere As clsWhere
        Dim lngField As Integer
        Dim strSQL As String
        Dim lngCount As Integer
        Dim lngIndex As Integer
        Dim objQueryField As clsQBField

        ' Columns are read below by position, so this select list order is a contract: 2
        ' FieldType, 8 StringValue, 9 DateValue, 10 NumericValue, 13 CurrDatePlus, and so on.
        ' Ordering by FieldOrder keeps the BeginGroup/EndGroup brackets in sequence.
        strSQL = "Select Tab_LinkID, Col_ID, FieldType, FieldName, Operation, Operator, BeginGroup, EndGroup, StringValue, DateValue, NumericValue, " &
                 "Parent_Tab_LinkID, Parent_Col_ID, CurrDatePlus, DateType, ParentGrid_Tab_LinkID, ParentGrid_Col_ID" &
                 " FROM QBWhere" &
                 " WHERE ScreenNum = " & v_lngTableNumber &
                 " AND QBProperties_RowID = " & v_lngQBProp_RowID &
                 " AND QueryType " & IIf(v_blnSearchOnly, "=", "<>") & " 'S'" &
                 " ORDER BY FieldOrder"

        With objQBCommonDB
            If .OpenSQL(strSQL, arvarSQLWhere, , False) Then

                ' Removing from the end keeps the remaining indexes valid while the collection
                ' shrinks.
                For lngIndex = r_colWhere.Count To 1 Step -1
                    r_colWhere.Remove(lngIndex)
                Next

                ' An empty result leaves the array as Nothing, so the collection ends up empty
                ' rather than unchanged.
                If Not IsNothing(arvarSQLWhere) Then

                    For lngCount = 0 To UBound(arvarSQLWhere, 1)
                        ' The field is matched on table link and column, plus the parent and
                        ' parent-grid link/column pairs (columns 11, 12, 15, 16).
                        lngField = GetFieldID(r_objQBFields, arvarSQLWhere(lngCount, 0), arvarSQLWhere(lngCount, 1), nc(arvarSQLWhere(lngCount, 11)), nc(arvarSQLWhere(lngCount, 12)), nc(arvarSQLWhere(lngCount, 15)), nc(arvarSQLWhere(lngCount, 16)))

                        If lngField >= 0 Then
                            objQueryField = r_objQBFields(lngField)
                            objWhere = New clsWhere
                            objWhere.FieldID = lngField
                            objWhere.FieldType = cc(arvarSQLWhere(lngCount, 2))
                            ' The stored name is cut to at most 100 characters.
                            objWhere.FieldName = Left((cc(arvarSQLWhere(lngCount, 3))), 100)
                            objWhere.Operation = cc(arvarSQLWhere(lngCount, 4))
                            objWhere.Operator_ = cc(arvarSQLWhere(lngCount, 5))
                            ' Any nonzero flag value counts as True, for both group markers and
                            ' CurrDatePlus.
                            objWhere.BeginGroup = arvarSQLWhere(lngCount, 6) <> 0
                            objWhere.EndGroup = arvarSQLWhere(lngCount, 7) <> 0
                            ' CheckType comes from the field definition, not the saved row, and
                            ' anything other than "Y" becomes "N".
                            objWhere.CheckType = IIf(cc(objQueryField.CheckType) = "Y", "Y", "N")
                            objWhere.CurrDatePlus = arvarSQLWhere(lngCount, 13) <> 0
                            objWhere.DateType = cc(arvarSQLWhere(lngCount, 14))

                            ' The type code picks which stored column holds the value. A type code
                            ' not listed here leaves Value unset.
                            Select Case arvarSQLWhere(lngCount, 2)
                                Case "D"
                                    If objWhere.CurrDatePlus Then
                                        ' With CurrDatePlus set, NumericValue holds a day offset
                                        ' rather than a date. For example, 7 is stored as 7, and
                                        ' SQLFieldType later turns it into Now plus 7 days.
                                        objWhere.Value = arvarSQLWhere(lngCount, 10)
                                    Else
                                        objWhere.Value = arvarSQLWhere(lngCount, 9)
                                    End If
                                Case "C", "M"
                                    objWhere.Value = cc(arvarSQLWhere(lngCount, 8))
                                Case "N", "S", "A"
                                    objWhere.Value = nc(arvarSQLWhere(lngCount, 10))
                                Case "B"
                                    ' Check-type "Y" fields keep a number; others keep the stored
                                    ' text, such as Y or N.
                                    If objWhere.CheckType = "Y" Then
                                        objWhere.Value = nc(arvarSQLWhere(lngCount, 10))
                                    Else
                                        objWhere.Value = cc(arvarSQLWhere(lngCount, 8))
                                    End If
                            End Select
                            r_colWhere.Add(objWhere)
                            objWhere = Nothing

                        End If
                    Next
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the QBProperties row with the given RowID into r_arsQBProperties. When the set is
    ''' empty a new row is added with Heading "Query Results", PageOrient "P" and PageSize "L", so
    ''' callers always see one row after a successful open. If the open fails nothing is added.
    ''' v_lngTableNumber is not used here.
    ''' </summary>
    Public Sub LoadProperties(ByRef objQBCommonDB As clsCommonDBLayer, ByRef r_arsQBProperties As Arrayset, v_lngQBProp_RowID As Long, v_lngTableNumber As Long)
        Dim strSQL As String
        ' Properties
        strSQL = "SELECT * FROM QBProperties" &
                " WHERE RowID = " & v_lngQBProp_RowID

        If objQBCommonDB.OpenArraySet(strSQL, r_arsQBProperties) Then
            With r_arsQBProperties
                If .IsEmptySet() Then
                    .AddNew()
                    .DefField("Heading").Value(-1) = "Query Results"
                    .DefField("PageOrient").Value(-1) = "P"
                    .DefField("PageSize").Value(-1) = "L"
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' For each RefCombo row on the given table and column, finds the matching column in the parent
    ''' table and appends "combo.col = parent.col AND " to strRelWhere, plus the combo table's
    ''' default where clause. If a bound row points exactly at the child table and column, it sets
    ''' v_strOverRideField2Display to the qualified parent column and returns at once.
    ''' </summary>
    Private Sub GetComboRelationWithWhere(ByRef objRefCommonDB As clsCommonDBLayer, _
                                          v_lngTableNumber As Long, _
                                          v_lngCol_ID As Long, _
                                          v_lngChildTableNumber As Long, _
                                          v_lngChildCol_ID As Long, _
                                          ByRef r_strParentFrom As String, _
                                          ByRef strFrom As String, _
                                          ByRef strRelWhere As String, _
                                          v_intDBType As Integer, _
                                          ByRef v_strOverRideField2Display As String, _
                                          v_blnCrystalReportsFormatted As Boolean, _
                                          v_blnUseWhereForJoins As Boolean)
        Dim arsTemp1 As Arrayset = Nothing
        Dim arsTemp2 As Arrayset = Nothing
        Dim strSQL As String
        Dim lngTempColID As Long

        ' Cleared first so that only conditions built in this call are returned.
        strRelWhere = ""
        strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause, RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID, RefCombo.Col2Bind, RefColumn.Encrypt" &
                    " FROM (RefCombo" &
                    " INNER JOIN RefParent ON RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID)" &
                    " INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = RefCombo.Combo_Col_ID" &
                    " WHERE RefCombo.Tab_LinkID = " & v_lngTableNumber &
                    " AND RefCombo.Col_ID = " & v_lngCol_ID &
                    " ORDER BY RefCombo.Col2Bind DESC" 'put the "Y" ones first

        ' Rows come back with Col2Bind "Y" first, so the bound relation is met before the
        ' additional ones.
        objRefCommonDB.OpenArraySet(strSQL, arsTemp2)
        With arsTemp2
            If Not .IsEmptySet() Then
                ' When ArrayCount is 0 and the current row is not marked bound, Col2Bind is set to
                ' "Y" in the set, so the loop treats that row as the bound column.
                If (.ArrayCount = 0) And (.DefField("Col2Bind").Value(-1) <> "Y") Then
                    .DefField("Col2Bind").Value(-1) = "Y"
                End If
                .MoveFirst()

                Do While Not (.EOF)

                    ' Bound rows join on the requested column itself, and other rows on a positive
                    ' Add_Col_ID. A row with neither keeps 0 and is skipped.
                    lngTempColID = 0
                    If .DefField("Col2Bind").Value(-1) = "Y" Then
                        lngTempColID = v_lngCol_ID
                    ElseIf .DefField("Add_Col_ID").Value(-1) > 0 Then
                        lngTempColID = .DefField("Add_Col_ID").Value(-1)
                    End If

                    If lngTempColID > 0 Then
                        strSQL = "SELECT RefParent.TableName, RefColumn.CName" &
                                 " FROM RefParent" &
                                 " INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID" &
                                 " WHERE RefParent.Tab_LinkID = " & v_lngTableNumber &
                                 " AND RefColumn.Col_ID = " & lngTempColID
                        objRefCommonDB.OpenArraySet(strSQL, arsTemp1)
                        If Not arsTemp1.IsEmptySet() Then

                            ' On an exact bound match, conditions from earlier rows may already be
                            ' in strRelWhere when the sub exits.
                            If (.DefField("Combo_Tab_LinkID").Value(-1) = v_lngChildTableNumber) And (.DefField("Combo_Col_ID").Value(-1) = v_lngChildCol_ID) And (.DefField("Col2Bind").Value(-1) = "Y") Then
                                v_strOverRideField2Display = Wf(UCase(arsTemp1.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted) & "." & Wf(UCase(arsTemp1.DefField("CNAME").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted)
                                Exit Sub

                            Else
                                ' When joins are not written in the WHERE clause, the parent table
                                ' is added once to the comma-separated parent FROM list; presence
                                ' is tested by substring.
                                If Not v_blnUseWhereForJoins Then
                                    If InStr(r_strParentFrom, Wf(UCase(arsTemp1.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted)) = 0 Then
                                        r_strParentFrom = r_strParentFrom & IIf(Len(r_strParentFrom) > 0, ", ", "") & Wf(UCase(arsTemp1.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted)
                                    End If
                                End If

                            End If

                            ' strFrom ends up as the combo table of the last row that produced a
                            ' condition.
                            strFrom = Wf(CStr(.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted)
                            ' Example: combo table CUST column ID and parent ORD column CUSTID
                            ' give "CUST.ID = ORD.CUSTID AND ", with each name passed through Wf.
                            ' Names keep their stored case here, unlike the UCase forms above.
                            strRelWhere = strRelWhere & Wf(CStr(.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted) & "." & Wf(CStr(.DefField("CNAME").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted) & " = " & Wf(CStr(arsTemp1.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted) & "." & Wf(CStr(arsTemp1.DefField("CNAME").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted) & " AND "
                            If (Len(Trim(.DefField("DefWhereClause").Value(-1))) > 0) Then

                                ' A default where clause is appended only if its text is not
                                ' already in strRelWhere, so repeated rows for one table add it
                                ' once.
                                If InStr(strRelWhere, .DefField("DefWhereClause").Value(-1)) = 0 Then
                                    strRelWhere = strRelWhere & .DefField("DefWhereClause").Value(-1) & " AND "
                                End If
                            End If
                        End If
                    End If
                    .MoveNext()
                Loop
            End If
        End With

    End Sub

    ''' <summary>
    ''' Renders one value as SQL literal text for the given field type code. An unknown type returns
    ''' "".
    ''' </summary>
    Private Function SQLFieldType(v_intDBType As Integer, varText As Object, strFieldType As String, v_strCheckType As String, v_blnCurrDatePlus As Boolean) As String
        Dim strReturn As String

        strReturn = ""

        Select Case strFieldType
            Case "C", "M"
                ' Character and memo values are wrapped in single quotes after passing through
                ' ApConv.
                strReturn = "'" & Utility.ApConv(varText) & "'"

            Case "D"
                If v_blnCurrDatePlus Then
                    ' varText is a day count here. For example, 7 gives Now plus 7 days, including
                    ' the current time of day.
                    strReturn = SQLDate(v_intDBType, DateAdd("d", varText, Now), Nothing)
                Else
                    strReturn = SQLDate(v_intDBType, CDate(varText), Nothing)
                End If

            Case "N", "S", "A"
                ' Str puts a leading space before non-negative numbers, which Trim removes, so
                ' 12.5 becomes "12.5".
                strReturn = Trim(Str(Utility.NC(varText)))

            Case "B"
                'Should be 0 or 1 for SQL Server and M$ Access, Y or N for Others
                If v_strCheckType = "Y" Then
                    strReturn = Trim(Str(Utility.NC(varText)))
                Else
                    strReturn = "'" & Utility.ApConv(Trim(varText)) & "'"
                End If
        End Select

        SQLFieldType = strReturn

    End Function


    ''' <summary>
    ''' Adds an outer join from parent to child to r_strFrom and r_strWhere in the syntax chosen by
    ''' intDBType. All names are upper-cased, and r_strChildTable is changed for the caller:
    ''' upper-cased, and in the 0/2 branch replaced by the alias, so the caller's later column
    ''' references use the alias.
    ''' </summary>
    Private Sub Add2Joins(v_strParentTable As String, v_strParentField As String, ByRef r_strChildTable As String, v_strChildField As String, ByRef r_strFrom As String, ByRef r_strWhere As String, intDBType As Integer, Optional v_strAlias As String = "")

        v_strParentTable = UCase(v_strParentTable)
        v_strParentField = UCase(v_strParentField)
        r_strChildTable = UCase(r_strChildTable)
        v_strChildField = UCase(v_strChildField)

        ' An empty FROM starts with the parent table, which every join below hangs from.
        If Len(r_strFrom) = 0 Then
            r_strFrom = v_strParentTable
        End If

        Select Case intDBType
            ' The child is appended only if it is not already in the list at its start, middle or
            ' end, or as the whole list. For example, with "ORD, CUST", child CUST matches the end
            ' test and is not appended.
            Case 1
                '       join from Child table to parent similar to:-  , CHILD
                '       WHERE PARENT.PFIELD = CHILD.CFIELD(+) AND...
                If (InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And _
                  Left(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And _
                  Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And _
                  r_strChildTable <> r_strFrom) Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If
                ' "(+)" marks the child side as optional. Example: "CUST.ID(+) = ORD.CUSTID AND ".
                r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & "(+) = " & _
                v_strParentTable & "." & v_strParentField & " AND "
            Case 0, 2
                ' Nothing is added when the child is the whole FROM text or the join would compare
                ' a column with itself.
                If UCase(r_strChildTable) <> (UCase(r_strFrom)) Then
                    If UCase(r_strChildTable & "." & v_strChildField) <> UCase(v_strParentTable & "." & v_strParentField) Then
                        '       join from Child table to parent similar to:- PARENT LEFT OUTER JOIN CHILD ON PARENT.PFIELD = CHILD.CFIELD
                        '       but if there are two or more parents to one child then the join will be (PARET1 LEFT OUTER JOIN CHILD ON PARENT1.PFIELD = CHILD.CFIELD) LEFT OUTER JOIN CHILD ON PARENT2.PFIELD = CHILD.CFIELD
                        If Len(Trim(v_strAlias)) = 0 Then v_strAlias = r_strChildTable
                        ' An existing join of this alias on the same child field is left alone.
                        If InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " " & v_strAlias & " ON " & v_strAlias & "." & v_strChildField) = 0 Then

                            If InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " " & v_strAlias) = 0 Then
                                ' Nests the existing FROM in parentheses. Example: "ORD" becomes
                                ' "(ORD LEFT JOIN CUST CUST ON CUST.ID = ORD.CUSTID)".
                                r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " " & v_strAlias & " ON " & v_strAlias & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & ")"
                            Else
                                Dim intPos As Integer
                                ' The alias is already joined on another field, so the new
                                ' condition goes before the first ")" after that join. Example:
                                ' "... = ORD.CUSTID)" becomes "... = ORD.CUSTID AND CUST.REGION =
                                ' ORD.REG)".
                                intPos = InStr(InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " " & v_strAlias), r_strFrom, ")")
                                r_strFrom = Left(r_strFrom, intPos - 1) & " AND " & v_strAlias & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & Mid(r_strFrom, intPos)
                            End If
                        End If
                        ' The caller receives the alias, and it is returned even when the join was
                        ' already present.
                        r_strChildTable = v_strAlias
                    End If
                End If
            ' For other types the child goes into the comma list as for type 1, and "=*" marks the
            ' outer side in WHERE.
            Case Else
                '       join from Child table to parent similar to:-  , CHILD
                '       WHERE PARENT.PFIELD =* CHILD.CFIELD AND...
                If (InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And _
                  Left(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And _
                  Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And _
                  r_strChildTable <> r_strFrom) Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If
                'sorts out a sybasm mistake (don't use ",*" or "*," use "*")
                If InStr(r_strWhere, UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " & v_strParentTable & "." & v_strParentField) = 0 Then
                    ' This condition is added only once, whereas the type 1 branch appends its
                    ' condition on every call.
                    r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " & v_strParentTable & "." & v_strParentField & " AND "
                End If
        End Select
    End Sub

End Module
