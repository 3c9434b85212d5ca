' Rebuilds saved query-builder state from the QBWhere and QBProperties tables and assembles pieces
' of SQL text. RestWhere turns stored where-clause rows into clsWhere objects that are tied to
' entries of the caller's field collection, and LoadProperties fetches the properties row, adding
' defaults when none is stored. GetComboRelationWithWhere walks the combo bindings of a column to
' build join tables, join conditions and an override display field. SQLFieldType renders a stored
' value as an SQL literal by field-type code, and Add2Joins appends outer joins to FROM/WHERE
' strings in the syntax of the chosen database type.
Imports CommonDBLayer
Imports Legacy.Controls

Partial Public Module CommonQuery

    ''' <summary>
    ''' Replaces the contents of r_colWhere with the saved conditions for one screen and properties
    ''' row. v_blnSearchOnly picks rows whose QueryType is 'S', or else every other row. Rows are
    ''' kept in FieldOrder.
    ''' </summary>
    Public Sub RestWhere(ByRef objQBCommonDB As clsCommonDBLayer, ByRef r_objQBFields As Collection, ByRef r_colWhere As Collection, ByVal v_lngQBProp_RowID As Long, ByVal v_lngTableNumber As Long, ByVal v_blnSearchOnly As Boolean)
        Dim arrWhere As Object
        Dim objWhere As clsWhere

        Dim wsnd As Integer
        Dim x As Integer
        Dim lngFieldID As Integer
        Dim objQBField As clsQBField

        Dim strSQL As String

        ' get the 'where' clause from the QBWhere file
        arrWhere = Nothing

        ' The array columns read below are positional and follow this select list: 0 Tab_LinkID, 2
        ' FieldType, 8 StringValue, 9 DateValue, 10 NumericValue, 11/12 parent link, 15/16
        ' parent-grid link. Reordering the list silently shifts every index.
        strSQL = "Select Tab_LinkID, Col_ID, FieldType, FieldName, Operation, Operator, " & _
                 "BeginGroup, EndGroup, StringValue, DateValue, NumericValue, Parent_Tab_LinkID, Parent_Col_ID, CurrDatePlus, DateType, ParentGrid_Tab_LinkID, ParentGrid_Col_ID " & _
                 "FROM QBWhere " & _
                 "WHERE ScreenNum = " & v_lngTableNumber & _
                 " AND QBProperties_RowID = " & v_lngQBProp_RowID & _
                 " AND QueryType " & IIf(v_blnSearchOnly, "=", "<>") & " 'S' ORDER BY FieldOrder"

        ' On a failed query the routine leaves before clearing, so the caller keeps its previous
        ' conditions.
        If Not objQBCommonDB.OpenSQL(strSQL, arrWhere, Nothing, False) Then Exit Sub

        ' removes the existing collecton of where clause objects
        wsnd = r_colWhere.Count
        ' Removing from the highest index down keeps the remaining 1-based indexes valid during
        ' the loop.
        For x = wsnd To 1 Step -1
            r_colWhere.Remove(x)
        Next x

        ' populates the collection of where clause objects from arrWhere array
        If Not IsNothing(arrWhere) Then
            ' loop through the array
            wsnd = UBound(arrWhere)
            ' arrWhere is two-dimensional with rows in the first dimension, so UBound gives the
            ' last row index.
            For x = 0 To wsnd
                ' get the field ID which equates to a given table number/field number/sequence
                lngFieldID = GetFieldID(r_objQBFields, arrWhere(x, 0), arrWhere(x, 1), Utility.NC(arrWhere(x, 11)), Utility.NC(arrWhere(x, 12)), Utility.NC(arrWhere(x, 15)), Utility.NC(arrWhere(x, 16)))
                ' A negative ID means no field matched the stored table/column/parent links. The
                ' row is dropped, so the collection can hold fewer conditions than were stored.
                If lngFieldID >= 0 Then
                    ' and get the corresponding field object
                    objQBField = r_objQBFields.Item(lngFieldID)

                    ' copies the relevent elements of the where clause array to the collection of where clause objects
                    objWhere = New clsWhere
                    ' The returned field ID is also the index used above to fetch the field
                    ' object, so later code can reach the field through FieldID.
                    objWhere.FieldID = lngFieldID
                    objWhere.FieldType = Utility.CC(arrWhere(x, 2))
                    ' Field names are capped at 100 characters.
                    objWhere.FieldName = Left(Utility.CC(arrWhere(x, 3)), 100)
                    objWhere.Operation = Utility.CC(arrWhere(x, 4))
                    objWhere.Operator_ = Utility.CC(arrWhere(x, 5))
                    objWhere.BeginGroup = (arrWhere(x, 6) <> 0)
                    objWhere.EndGroup = (arrWhere(x, 7) <> 0)
                    ' Any CheckType other than exactly "Y", including empty, is stored as "N".
                    ' That choice later decides whether a "B" value is numeric or text.
                    objWhere.CheckType = CStr(IIf(Utility.CC(objQBField.CheckType) = "Y", "Y", "N"))
                    objWhere.CurrDatePlus = (arrWhere(x, 13) <> 0)
                    objWhere.DateType = Utility.CC(arrWhere(x, 14))

                    ' Value comes from the column that matches the type code. For a "D" row with
                    ' CurrDatePlus, NumericValue holds a day offset (for example -7) rather than a
                    ' date, and SQLFieldType adds it to the current time. Unrecognised codes leave
                    ' Value unset.
                    Select Case arrWhere(x, 2)
                        Case "D"
                            If objWhere.CurrDatePlus Then
                                objWhere.Value = arrWhere(x, 10)        ' NumericValue
                            Else
                                objWhere.Value = arrWhere(x, 9)        ' DateValue
                            End If
                        Case "C", "M"
                            objWhere.Value = Utility.CC(arrWhere(x, 8))    ' StringValue
                        Case "N", "S", "A"
                            objWhere.Value = Utility.NC(arrWhere(x, 10))    ' NumericValue
                        Case "B"
                            If objWhere.CheckType = "Y" Then
                                objWhere.Value = Utility.NC(arrWhere(x, 10))    ' NumericValue
                            Else
                                objWhere.Value = Utility.CC(arrWhere(x, 8))    ' StringValue
                            End If
                    End Select

                    r_colWhere.Add(objWhere)

                    ' release object reference
                    objWhere = Nothing
                End If
            Next
        End If

    End Sub


    ''' <summary>
    ''' Loads the QBProperties row for v_lngQBProp_RowID into r_arsQBProperties. If the open fails,
    ''' nothing else happens.
    ''' </summary>
    Public Sub LoadProperties(ByRef objQBCommonDB As clsCommonDBLayer, ByRef r_arsQBProperties As Arrayset, ByVal v_lngQBProp_RowID As Long, ByVal v_lngTableNumber As Long)
        Dim strSQL As String

        ' get from the QBProperties table
        strSQL = "SELECT * FROM QBProperties WHERE RowID = " & v_lngQBProp_RowID
        If objQBCommonDB.OpenArraySet(strSQL, r_arsQBProperties) Then
            With r_arsQBProperties
                ' default values, if not in existance
                If .IsEmptySet() Then
                    ' A blank row with default heading and page settings is added only when no
                    ' stored row exists. An existing row is left unchanged.
                    .AddNew()
                    .DefField("Heading").Value(-1) = "Query Results"
                    .DefField("PageOrient").Value(-1) = "P"
                    .DefField("PageSize").Value(-1) = "L"
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' For the combo bindings of one column, this fills r_strParentFrom (a comma list of tables
    ''' when joins go into FROM), strFrom (the last parent table handled) and strRelWhere
    ''' (conditions, each ending in " AND "). It sets v_strOverRideField2Display and stops when a
    ''' binding points at the given child table/column with Col2Bind "Y".
    ''' </summary>
    Private Sub GetComboRelationWithWhere(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngCol_ID As Long, ByVal v_lngChildTableNumber As Long, ByVal v_lngChildCol_ID As Long, ByRef r_strParentFrom As String, ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer, ByRef v_strOverRideField2Display As String, ByVal v_blnCrystalReportsFormatted As Boolean, ByVal v_blnUseWhereForJoins As Boolean)
        Dim VarArrayColInfo As Arrayset = Nothing
        Dim VarArrayParentInfo As Arrayset = Nothing
        Dim lngColID As Long
        Dim strSql As String


        'Initialise
        strRelWhere = ""

        'Get all the COMBO bindings
        strSql = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause, RefCombo.Combo_Tab_LinkID, " & _
                 "RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID, RefCombo.Col2Bind, RefColumn.Encrypt " & _
                 "FROM (RefCombo INNER JOIN RefParent ON RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID) " & _
                 "INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = RefCombo.Combo_Col_ID " & _
                 "WHERE RefCombo.Tab_LinkID = " & v_lngTableNumber & " AND RefCombo.Col_ID = " & v_lngCol_ID & " ORDER BY RefCombo.Col2Bind DESC"
        ' Sorting Col2Bind descending puts rows flagged "Y" ahead of rows flagged "N", so primary
        ' bindings are handled first.
        objRefCommonDB.OpenArraySet(strSql, VarArrayParentInfo)

        'If Combo bindings found then loop through
        If Not VarArrayParentInfo.IsEmptySet Then

            'Check if no primary defined
            If VarArrayParentInfo.ArrayCount = 0 And VarArrayParentInfo.DefField("Col2Bind").Value(-1) <> "Y" Then
                ' When ArrayCount reports 0 and the current row isn't flagged, the flag is set to
                ' "Y" in the in-memory set only. The loop below then binds that row on
                ' v_lngCol_ID.
                VarArrayParentInfo.DefField("Col2Bind").Value(-1) = "Y"
            End If

            VarArrayParentInfo.MoveFirst()
            While Not VarArrayParentInfo.EOF
                ' The local column to join on is the passed column for primary bindings, otherwise
                ' Add_Col_ID if positive. A result of 0 skips the row.
                lngColID = 0
                If VarArrayParentInfo.DefField("Col2Bind").Value(-1) = "Y" Then
                    lngColID = v_lngCol_ID
                ElseIf VarArrayParentInfo.DefField("Add_Col_ID").Value(-1) > 0 Then
                    lngColID = VarArrayParentInfo.DefField("Add_Col_ID").Value(-1)
                End If

                'If lngColID is 0 then col not updated yet
                If lngColID > 0 Then

                    'Get the col info
                    strSql = "SELECT RefParent.TableName, RefColumn.CName " & _
                             "FROM RefParent INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                             "WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " AND RefColumn.Col_ID = " & lngColID
                    ' Looks up the table and column name of the chosen local column on
                    ' v_lngTableNumber. The same Arrayset is reused on each pass.
                    objRefCommonDB.OpenArraySet(strSql, VarArrayColInfo)

                    'If found the col then pop into the joins String
                    If Not VarArrayColInfo.IsEmptySet Then
                        ' A primary binding to the requested child column makes the local
                        ' table.column the field to display. Leaving the loop here keeps any join
                        ' text already added by earlier rows.
                        If VarArrayParentInfo.DefField("Combo_Tab_LinkID").Value(-1) = v_lngChildTableNumber And _
                           VarArrayParentInfo.DefField("Combo_Col_ID").Value(-1) = v_lngChildCol_ID And _
                           VarArrayParentInfo.DefField("Col2Bind").Value(-1) = "Y" Then

                            v_strOverRideField2Display = Utility.WF(UCase(VarArrayColInfo.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted) & _
                                                         "." & Utility.WF(UCase(VarArrayColInfo.DefField("CNAME").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted)
                            Exit While
                        Else

                            ' Add the other table
                            If Not v_blnUseWhereForJoins Then
                                ' When joins go into FROM, the local table is added to the comma
                                ' list once, detected by a substring search.
                                If InStr(r_strParentFrom, Utility.WF(UCase(VarArrayColInfo.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted)) = 0 Then
                                    r_strParentFrom = r_strParentFrom & IIf(Len(r_strParentFrom) > 0, ", ", "") & Utility.WF(UCase(VarArrayColInfo.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted)
                                End If
                            End If
                            ' strFrom is overwritten on each joined row, so it ends up holding the
                            ' last parent table.
                            strFrom = Utility.WF(VarArrayParentInfo.DefField("TableName").Value(-1), v_intDBType, v_blnCrystalReportsFormatted)

                            ' Builds, for example, "CUST.CODE = ORDERS.CUSTCODE AND " from parent
                            ' CUST.CODE and local ORDERS.CUSTCODE. Only the local names are
                            ' upper-cased. The trailing " AND " is left for the caller.
                            strRelWhere = strRelWhere & Utility.WF(VarArrayParentInfo.DefField("TableName").Value(-1), v_intDBType, v_blnCrystalReportsFormatted) & "." & _
                                   Utility.WF(VarArrayParentInfo.DefField("CNAME").Value(-1), v_intDBType, v_blnCrystalReportsFormatted) & " = " & _
                                   Utility.WF(VarArrayColInfo.DefField("TableName").Value(-1), v_intDBType, v_blnCrystalReportsFormatted) & "." & _
                                   Utility.WF(VarArrayColInfo.DefField("CNAME").Value(-1), v_intDBType, v_blnCrystalReportsFormatted) & " AND "

                            ' Also add the defwhere of the relation table(s)
                            If Len(Trim(VarArrayParentInfo.DefField("DefWhereClause").Value(-1))) > 0 Then
                                ' A parent's default where clause is appended once; it is skipped
                                ' if that exact text already appears in strRelWhere.
                                If (InStr(strRelWhere, VarArrayParentInfo.DefField("DefWhereClause").Value(-1)) = 0) Then
                                    strRelWhere = strRelWhere & VarArrayParentInfo.DefField("DefWhereClause").Value(-1) & " AND "
                                End If
                            End If
                        End If
                    End If
                End If

                VarArrayParentInfo.MoveNext()
            End While
        End If

    End Sub


    ''' <summary>
    ''' Renders a value as an SQL literal by type code. "C"/"M" are quoted; "D" goes through
    ''' SQLDate, and with CurrDatePlus the value is a day offset from Now. "N"/"S"/"A" become
    ''' numbers: Str gives " 12.5" for 12.5 and Trim drops the leading space. Unknown codes yield
    ''' "".
    ''' </summary>
    Private Function SQLFieldType(ByVal v_intDBType As Integer, ByVal varText As Object, ByVal strFieldType As String, ByVal v_strCheckType As String, ByVal v_blnCurrDatePlus As Boolean) As String
        Dim strSQL As String

        strSQL = ""
        Select Case strFieldType
            Case "C", "M"
                strSQL = "'" & Utility.ApConv(varText) & "'"
            Case "D"
                If v_blnCurrDatePlus Then
                    strSQL = Utility.SQLDate(v_intDBType, DateAdd("d", varText, Now), Nothing)
                Else
                    strSQL = Utility.SQLDate(v_intDBType, varText, Nothing)
                End If
            Case "N", "S", "A"
                strSQL = Trim(Str(Utility.NC(varText)))
            Case "B"
                If v_strCheckType = "Y" Then
                    strSQL = Trim(Str(Utility.NC(varText)))
                Else
                    ' Text values double embedded quotes, so it's becomes 'it''s'.
                    strSQL = "'" & Replace(Trim(varText), "'", "''") & "'"
                End If
        End Select

        Return strSQL

    End Function


    ''' <summary>
    ''' Adds an outer join from parent table.field to child table.field, keeping the parent's rows.
    ''' The syntax depends on intDBType. All names are upper-cased first, and an empty r_strFrom
    ''' starts as the parent table. In the SQL/Access branch, r_strChildTable is replaced by the
    ''' alias on return.
    ''' </summary>
    Private Sub Add2Joins(ByVal v_strParentTable As String, ByVal v_strParentField As String, ByRef r_strChildTable As String, ByVal v_strChildField As String, ByRef r_strFrom As String, ByRef r_strWhere As String, ByVal intDBType As Integer, Optional ByVal v_strAlias As String = "")
        Dim intLoop As Integer
        Dim intInStr As Integer

        Dim strTmpField As String
        Dim strTmpTable As String

        strTmpTable = ""
        strTmpField = ""

        v_strParentTable = UCase(v_strParentTable)
        v_strParentField = UCase(v_strParentField)
        r_strChildTable = UCase(r_strChildTable)
        v_strChildField = UCase(v_strChildField)

        ' Initialise the string passed for joins if nothing passed
        If Len(r_strFrom) = 0 Then r_strFrom = v_strParentTable

        ' Different handling for different databases due to different outer join
        ' mechanism
        Select Case intDBType
            ' The four tests look for the child as a middle, first, last or sole entry of the
            ' comma list. For example, with "A, B, C", the child B is found in the middle and is
            ' not added again.
            Case IntegratedSecurityDBType.Oracle 'ORACLE
                ' Avoids repeating the table for a query with 2 identical relational tables
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And Left(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And r_strChildTable <> r_strFrom Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If
                ' The "(+)" marks the child side as optional, so parent rows without a match are
                ' still returned.
                r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & "(+) = " & v_strParentTable & "." & v_strParentField & " AND "

            Case IntegratedSecurityDBType.SQLDBType, IntegratedSecurityDBType.MSAccessDBType ' SQL/MS Access
                ' Leaves when the child is the only table in FROM, or when a field would join to
                ' itself.
                If UCase(r_strChildTable) = UCase(r_strFrom) Then Exit Sub
                ' Prevents infinite looping when a relation field refers to itself
                If UCase(r_strChildTable & "." & v_strChildField) = UCase(v_strParentTable & "." & v_strParentField) Then Exit Sub
                ' Check that this join hasn't already been added
                intLoop = 0

                ' Without an alias, the table name doubles as its alias, for example "LEFT JOIN
                ' CUST CUST".
                If Len(Trim(v_strAlias)) = 0 Then
                    v_strAlias = r_strChildTable
                End If

                ' Does the join already exist
                intInStr = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " " & v_strAlias & " ON " & v_strAlias & "." & v_strChildField)

                ' When the exact join is absent: a new table wraps the whole FROM text in
                ' brackets, for example "(ORDERS LEFT JOIN CUST CUST ON CUST.ID = ORDERS.CUSTID)".
                ' A table already joined under the alias instead gets " AND " plus the condition
                ' inserted before the first ")" after that join.
                If (intInStr = 0) Then

                    ' Does the table exist already
                    intInStr = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " " & v_strAlias)

                    ' its not - so add it
                    If intInStr = 0 Then
                        r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " " & v_strAlias & " ON " & v_strAlias & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & ")"
                    Else
                        ' it is so, we just need to add a link
                        intInStr = InStr(intInStr, r_strFrom, ")")

                        ' insert the extra link before the first ")" after the join
                        r_strFrom = Left(r_strFrom, intInStr - 1) & " AND " & v_strAlias & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & Mid(r_strFrom, intInStr)
                    End If
                End If

                ' Return the "alias" table name to the calling routine
                ' so that it can substitue the correct field names for
                ' referring to parent linked combos
                r_strChildTable = v_strAlias

            ' Uses the same comma-list test as the Oracle branch, then expresses the outer join
            ' with "=*" in the WHERE text.
            Case Else ' DB2
                ' Avoids repeating the table for a query with 2 identical relational tables
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And Left(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And r_strChildTable <> r_strFrom Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If
                ' Check to see if we have already added this relationship
                If InStr(r_strWhere, UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " & v_strParentTable & "." & v_strParentField) = 0 Then
                    ' The condition is appended only if the identical text is not already in
                    ' r_strWhere.
                    r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " & v_strParentTable & "." & v_strParentField & " AND "
                End If
        End Select

    End Sub


End Module
