' Builds pieces of SQL text from query-builder metadata. GetFieldID finds a field's row in a field
' set. GetComboRelationWithWhere reads the RefCombo, RefParent and RefColumn tables to produce
' FROM and WHERE fragments that link cascading combo columns. SQLFieldType renders a value as a
' SQL literal according to a type code. Add2Joins adds an outer join to FROM and WHERE strings in
' the dialect for the database type. The join helpers build their results in ByRef strings and
' append each WHERE condition with a trailing " AND ".
Option Strict Off
Option Explicit On

Imports CommonDBLayer

Partial Public Module CommonQuery

    ''' <summary>
    ''' Scans from the first row and returns the AbsolutePosition of the first row whose link and
    ''' column IDs, and whose parent link and column IDs, equal the arguments. It returns -1 when no
    ''' row matches. The cursor stays on the matched row, or at EOF, so later reads of the set start
    ''' there.
    ''' </summary>
    Public Function GetFieldID(ByRef arsQBFields As CommonDBLayer.Arrayset, ByVal v_lngTab_LinkID As Long, ByVal v_lngCol_ID As Long, ByVal v_lngParent_Tab_LinkID As Long, ByVal v_lngParent_Col_ID As Long) As Integer
        'Must be defined as an Integer so as to support values which will exceed Short

        Dim pFieldId As Integer = -1

        With arsQBFields
            .MoveFirst()
            Do While Not .EOF
                ' And does not short-circuit in VB, so all four fields are read on every row; the
                ' parent IDs pass through Utility.NC before they are compared.
                If CBool(.DefField("Tab_LinkID").Value(-1) = v_lngTab_LinkID And .DefField("Col_ID").Value(-1) = v_lngCol_ID And Utility.NC(.DefField("Parent_Tab_LinkID").Value(-1)) = v_lngParent_Tab_LinkID And Utility.NC(.DefField("Parent_Col_ID").Value(-1)) = v_lngParent_Col_ID) Then
                    pFieldId = .AbsolutePosition
                    Exit Do
                End If
                .MoveNext()
            Loop
        End With

        GetFieldID = pFieldId


    End Function


    ''' <summary>
    ''' Walks every combo defined on the given column. It either sets the display field to use for
    ''' the requested child combo, or collects the parent tables and join conditions that tie each
    ''' combo table to this table; strRelWhere is rebuilt from empty.
    ''' </summary>
    Private Sub GetComboRelationWithWhere(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngCol_ID As Long, ByVal v_lngChildTableNumber As Long, ByVal v_lngChildCol_ID As Long, ByRef r_strParentFrom As String, ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer, ByRef v_strOverRideField2Display As String, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False)
        'Supports multi level cascading Combos

        Dim rsTemp As New Arrayset
        Dim arsCBRel As New Arrayset 'v8.2.3.10
        Dim sSQL As String = ""
        Dim lngRelCol As Long = 0


        strRelWhere = ""

        ' Ordering by Col2Bind descending puts 'Y' rows ahead of rows whose flag sorts lower, so a
        ' bound relation is reached before the others.
        sSQL = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause, RefCombo.Combo_Tab_LinkID, " &
                      "RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID, RefCombo.Col2Bind FROM RefCombo, RefParent, RefColumn " &
                      "WHERE RefCombo.Tab_LinkID = " & v_lngTableNumber & " AND RefCombo.Col_ID = " & v_lngCol_ID & " " &
                      "AND RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " &
                      "AND RefColumn.Col_ID = RefCombo.Combo_Col_ID ORDER BY RefCombo.Col2Bind DESC" 'v8.2.3.10


        With objRefCommonDB
            .OpenArraySet(sSQL, rsTemp)

            If rsTemp.IsEmptySet = False Then
                rsTemp.MoveFirst()
                Do While Not rsTemp.EOF
                    lngRelCol = 0

                    ' The linking column of this table is the combo's own column when Col2Bind is
                    ' 'Y', else Add_Col_ID when it is positive; rows with neither are skipped.
                    If rsTemp.DefField("Col2Bind").Value(-1) = "Y" Then
                        lngRelCol = v_lngCol_ID
                    ElseIf rsTemp.DefField("Add_Col_ID").Value(-1) > 0 Then
                        lngRelCol = rsTemp.DefField("Add_Col_ID").Value(-1)
                    End If

                    If lngRelCol > 0 Then
                        ' Resolves that linking column to its table name and column name within
                        ' this table.
                        sSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefParent, RefColumn " &
                               "WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " " &
                               "AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & lngRelCol
                        .OpenArraySet(sSQL, arsCBRel)
                        If arsCBRel.IsEmptySet = False Then
                            ' When this row is the requested child and is bound, the display field
                            ' becomes this table's own column and the loop stops; strRelWhere then
                            ' keeps only the conditions added by earlier rows.
                            If CBool(rsTemp.DefField("Combo_Tab_LinkID").Value(-1) = v_lngChildTableNumber And rsTemp.DefField("Combo_Col_ID").Value(-1) = v_lngChildCol_ID And rsTemp.DefField("Col2Bind").Value(-1) = "Y") Then
                                v_strOverRideField2Display = Utility.WF(UCase(arsCBRel.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted) _
                                                          & "." & Utility.WF(UCase(arsCBRel.DefField("CName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted)
                                Exit Do
                            Else
                                ' The InStr test keeps each table name in the parent FROM list
                                ' once.
                                If InStr(r_strParentFrom, Utility.WF(UCase(arsCBRel.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted)) = 0 Then
                                    r_strParentFrom = r_strParentFrom & If(Len(r_strParentFrom) > 0, ", ", "") & Utility.WF(UCase(arsCBRel.DefField("TableName").Value(-1)), v_intDBType, v_blnCrystalReportsFormatted)
                                End If
                                ' strFrom is overwritten on each row that reaches this branch, so
                                ' it ends as the combo table of the last such row.
                                strFrom = Utility.WF(rsTemp.DefField("TableName").Value(-1), v_intDBType, v_blnCrystalReportsFormatted)
                                ' Appends a condition of the form ComboTable.ComboCol =
                                ' ThisTable.LinkCol AND, keeping the trailing AND so later
                                ' conditions can follow.
                                strRelWhere = strRelWhere & Utility.WF(rsTemp.DefField("TableName").Value(-1), v_intDBType, v_blnCrystalReportsFormatted) & "." & Utility.WF(rsTemp.DefField("CName").Value(-1), v_intDBType, v_blnCrystalReportsFormatted) & " = " _
                                                          & Utility.WF(arsCBRel.DefField("TableName").Value(-1), v_intDBType, v_blnCrystalReportsFormatted) & "." & Utility.WF(arsCBRel.DefField("CName").Value(-1), v_intDBType, v_blnCrystalReportsFormatted) & " AND "
                                If Len(Trim(rsTemp.DefField("DefWhereClause").Value(-1))) > 0 Then
                                    ' A default filter shared by several combo tables is added
                                    ' only once.
                                    If InStr(strRelWhere, rsTemp.DefField("DefWhereClause").Value(-1)) = 0 Then 'v8.2.4.10
                                        strRelWhere = strRelWhere & rsTemp.DefField("DefWhereClause").Value(-1) & " AND "
                                    End If
                                End If
                            End If
                        End If
                    End If
                    rsTemp.MoveNext()
                Loop
            End If

        End With

    End Sub


    ''' <summary>
    ''' Returns the value as SQL literal text for the field type code; any code not listed gives an
    ''' empty string.
    ''' </summary>
    Private Function SQLFieldType(ByVal v_intDBType As Integer, ByVal varText As Object, ByVal strFieldType As String, ByVal v_strCheckType As String, ByVal v_blnCurrDatePlus As Boolean) As String
        'V8WebConversion Changed. strFieldType from Variant to string
        Dim pvarText As String = ""


        Select Case strFieldType
            Case "C", "M"
                pvarText = "'" & Utility.ApConv(varText) & "'"

            Case "D"
                If v_blnCurrDatePlus Then
                    ' With v_blnCurrDatePlus set, the value is a day offset from the current date
                    ' and time: 7 gives one week ahead and -1 one day back.
                    pvarText = Utility.SQLDate(v_intDBType, DateAdd("d", CDbl(varText), Now), Nothing)
                Else
                    pvarText = Utility.SQLDate(v_intDBType, CDate(varText), Nothing)
                End If

            Case "N", "S", "A"
                ' Str always uses a period as the decimal point and puts a space before
                ' non-negative numbers, which Trim removes; for example, 12.5 becomes "12.5".
                pvarText = Trim(Str(Utility.NC(varText)))

            Case "B" 'V8.2.4.38
                ' Type B is written as a bare number when v_strCheckType is "Y" and as a quoted
                ' string otherwise.
                If v_strCheckType = "Y" Then
                    pvarText = Trim(Str(Utility.NC(varText)))
                Else
                    pvarText = "'" & Utility.ApConv(Trim(varText)) & "'"
                End If
        End Select
        Return pvarText

    End Function


    ''' <summary>
    ''' Adds an outer join from the parent field to the child field, keeping every parent row. If
    ''' r_strFrom is empty it starts with the parent table. In the Access and SQL Server branch,
    ''' r_strChildTable is passed ByRef so it can come back as an alias.
    ''' </summary>
    Private Sub Add2Joins(ByVal v_strParentTable As String, ByVal v_strParentField As String, ByRef r_strChildTable As String, ByVal v_strChildField As String, ByRef r_strFrom As String, ByRef r_strWhere As String, ByVal intDBType As Integer)
        Dim intFirstPos As Integer
        Dim lngCount As Integer
        Dim strChildTableAlias As String

        ' Uppercasing makes the presence tests below match text that earlier calls built in upper
        ' case.
        v_strParentTable = UCase(v_strParentTable)
        v_strParentField = UCase(v_strParentField)
        r_strChildTable = UCase(r_strChildTable)
        v_strChildField = UCase(v_strChildField)

        If Len(r_strFrom) = 0 Then
            r_strFrom = v_strParentTable
        End If

        Select Case intDBType
            ' For Oracle, the child joins the comma list unless it is already a whole item at the
            ' start, middle or end, or is the only item. The (+) marker makes the child the
            ' optional side.
            Case pORACLE
                'appending Child table if not present
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And Not Left(r_strFrom, Len(r_strChildTable & ", ")) = r_strChildTable & ", " And Not Right(r_strFrom, Len(", " & r_strChildTable)) = ", " & r_strChildTable And Not r_strChildTable = r_strFrom Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If
                r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & "(+) = " & v_strParentTable & "." & v_strParentField & " AND "

            Case pACCESS, pSQLSERVER
                ' For Access and SQL Server, nothing is added when the child is already the whole
                ' FROM text or the link joins a column to itself.
                If UCase(r_strChildTable) = UCase(r_strFrom) Then Exit Sub
                If UCase(r_strChildTable & "." & v_strChildField) = UCase(v_strParentTable & "." & v_strParentField) Then
                    Exit Sub
                End If
                lngCount = 0
                strChildTableAlias = r_strChildTable
                ' A join already made on this same child column leaves FROM unchanged.
                intFirstPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField)
                If intFirstPos = 0 Then
                    Do While intFirstPos > 0
                        lngCount = lngCount + 1
                        strChildTableAlias = r_strChildTable & lngCount
                        intFirstPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " " & strChildTableAlias & " ON " & strChildTableAlias & "." & v_strChildField)
                    Loop
                    intFirstPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " ")
                    If intFirstPos = 0 Then
                        ' The first join to this child wraps the whole FROM in parentheses. For
                        ' example, ORDERS with parent ORDERS.CUST_ID and child CUSTOMERS.ID gives
                        ' (ORDERS LEFT JOIN CUSTOMERS ON CUSTOMERS.ID = ORDERS.CUST_ID). Access
                        ' needs this nesting when there are several joins.
                        r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & ")"
                    Else
                        If r_strChildTable = strChildTableAlias Then
                            ' A second link to an already joined child is ANDed into its ON
                            ' clause, just before the first ")" after that join. Adding
                            ' CUSTOMERS.REGION = ORDERS.REGION to the example above ends the
                            ' clause with AND CUSTOMERS.REGION = ORDERS.REGION).
                            intFirstPos = InStr(intFirstPos, r_strFrom, ")")
                            r_strFrom = Left(r_strFrom, intFirstPos - 1) & " AND " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & Mid(r_strFrom, intFirstPos)
                        Else
                            r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " " & strChildTableAlias & " ON " & strChildTableAlias & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & ")"
                            r_strChildTable = strChildTableAlias
                        End If
                    End If
                End If

            ' Other database types use the same comma list with the older =* outer-join operator,
            ' which keeps parent rows that have no child match; each exact condition is added only
            ' once.
            Case Else
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And Not Left(r_strFrom, Len(r_strChildTable & ", ")) = r_strChildTable & ", " And Not Right(r_strFrom, Len(", " & r_strChildTable)) = ", " & r_strChildTable And Not r_strChildTable = r_strFrom Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If
                If InStr(r_strWhere, UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " & v_strParentTable & "." & v_strParentField) = 0 Then
                    r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " & v_strParentTable & "." & v_strParentField & " AND "
                End If
        End Select

    End Sub

End Module
