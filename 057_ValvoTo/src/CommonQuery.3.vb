' Builds pieces of SQL for a query builder from metadata tables. ConvertKey and UnConvertKey map a
' number to a run of repeated letters and back. GetGridRelation and GetComboRelation read the Ref
' tables and extend the caller's FROM and WHERE strings through Add2Joins, and RestSelect reloads
' a caller's selection collection from QBSelect. RestSelect resolves each saved row to a position
' in the caller's field collection through GetFieldID, so that collection must already be filled
' before the call. The relation routines share no state and only extend the ByRef strings passed
' to them, in the order they are called.
Imports CommonDBLayer

Partial Public Module CommonQuery

    ''' <summary>
    ''' Encodes the key as one letter from its remainder by 26, written once more for every whole
    ''' 26. For example 30 gives remainder 4 and quotient 1, so Chr(68) twice, "DD", while 5 gives
    ''' "E". A multiple of 26 has remainder 0 and so yields Chr(64) as its letter.
    ''' </summary>
    Public Function ConvertKey(ByVal lngKey As Long) As String

        Dim intLetter As Integer ' Holds Remainder.
        Dim intTimes As Integer ' Holds Number Of Character To Be Returned.
        Dim strLetter As String ' Holds Character.
        Dim intCount As Integer

        intLetter = (lngKey Mod 26) ' Return Remainder.
        ' The division is floating point and Int floors it, so 51 / 26 = 1.96 becomes 1.
        intTimes = Int(lngKey / 26) ' Determine Number Of Characters To Be Returned.

        ' Add Appropriate Character.
        strLetter = Chr(64 + intLetter)
        ConvertKey = strLetter

        ' Add Appropriate Number Of Characters.
        For intCount = 1 To intTimes
            ConvertKey = ConvertKey + strLetter
        Next
    End Function

    ''' <summary>
    ''' Reverses ConvertKey by taking the first letter's offset from Chr(64) and adding 26 for each
    ''' extra character, so "DD" gives 4 + 1 * 26 = 30. Only the first character and the length are
    ''' read, and the other characters are never checked.
    ''' </summary>
    Public Function UnConvertKey(ByVal strKey As String) As Long

        Dim intTimes As Integer ' Holds number of characters within string (minus one)
        intTimes = Len(strKey) - 1 ' Determine Number Of Characters In String.

        UnConvertKey = (Asc(Left(strKey, 1)) - 64) + (intTimes * 26)

    End Function

    ''' <summary>
    ''' Joins a parent table to a child grid table by pairing the parent-side and child-side link
    ''' columns of a grid definition. Each pair goes to Add2Joins and is also collected into an
    ''' EXISTS condition in r_strWhere. When v_lngGrid_ID is 0 or less, every grid between the two
    ''' tables is matched.
    ''' </summary>
    Private Sub GetGridRelation(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngChildTableNumber As Long, ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer, ByVal v_lngGrid_ID As Long, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False, Optional ByRef r_strWhere As String = "", Optional ByVal v_lngAliasGrid_ID As Long = 0, Optional ByRef r_strOverRideField As String = "")
        Dim rs1 As Arrayset = Nothing
        Dim rs2 As Arrayset = Nothing
        Dim strParentCol As String
        Dim strGridCol As String
        Dim strSql As String
        Dim strParentTableName As String
        Dim strGridTableName As String = ""

        ' Parent side: the column names come from RefColumn on the parent table, reached through
        ' RefGridsLink.Col_ID.
        strSql = "SELECT RefParent.TableName, RefColumn.CName " _
            & "FROM RefGrids, RefGridsLink, RefColumn, RefParent " _
            & "WHERE " & IIf(v_lngGrid_ID > 0, "RefGrids.Grid_ID = " & v_lngGrid_ID & " AND ", "") & "RefGrids.Tab_LinkID = " & v_lngTableNumber & " AND RefGrids.Child_Tab_LinkID = " & v_lngChildTableNumber & " AND " _
            & "RefGridsLink.Tab_LinkID = RefGrids.Tab_LinkID AND RefGridsLink.Grid_ID = RefGrids.Grid_ID AND " _
            & "RefColumn.Tab_LinkID = RefGrids.Tab_LinkID AND RefColumn.Col_ID = RefGridsLink.Col_ID AND " _
            & "RefParent.Tab_LinkID = RefColumn.Tab_LinkID " _
            & "GROUP BY RefParent.TableName, RefColumn.CName"

        objRefCommonDB.OpenArraySet(strSql, rs1)

        ' Child side: same filters, but the column is read from the child table through
        ' Child_Col_ID. Rows of the two sets are paired by position, so correct pairing depends on
        ' both sets coming back in matching order.
        strSql = "SELECT RefParent.TableName, RefColumn.CName " _
          & "FROM RefGrids, RefGridsLink, RefColumn, RefParent " _
          & "WHERE " & IIf(v_lngGrid_ID > 0, "RefGrids.Grid_ID = " & v_lngGrid_ID & " AND ", "") & "RefGrids.Tab_LinkID = " & v_lngTableNumber & " AND RefGrids.Child_Tab_LinkID = " & v_lngChildTableNumber & " AND " _
          & "RefGridsLink.Tab_LinkID = RefGrids.Tab_LinkID AND RefGridsLink.Grid_ID = RefGrids.Grid_ID AND " _
          & "RefColumn.Tab_LinkID = RefGrids.Child_Tab_LinkID AND RefColumn.Col_ID = RefGridsLink.Child_Col_ID AND " _
          & "RefParent.Tab_LinkID = RefColumn.Tab_LinkID " _
          & "GROUP BY RefParent.TableName, RefColumn.CName"

        objRefCommonDB.OpenArraySet(strSql, rs2)


        ' Work is done only when rs1's ArrayCount is non-negative and equals rs2's. Otherwise
        ' strFrom, strRelWhere and r_strWhere are left untouched.
        If rs1.ArrayCount >= 0 And rs1.ArrayCount = rs2.ArrayCount Then
            While Not rs1.EOF
                strParentTableName = WF(rs1.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)
                strParentCol = WF(rs1.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted)
                strGridTableName = WF(rs2.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)
                strGridCol = WF(rs2.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted)

                Dim strGridAliasTableName As String = ""
                ' With an alias, the child table is named by its uppercased table name with the
                ' alias grid ID appended, so table Orders with alias 7 gives ORDERS7, and that
                ' name is passed to Add2Joins.
                If v_lngAliasGrid_ID > 0 Then
                    strGridAliasTableName = WF(UCase(rs2.DefField("TableName").Value & v_lngAliasGrid_ID), v_intDBType, v_blnCrystalReportsFormatted)
                    r_strOverRideField = strGridAliasTableName
                End If

                Add2Joins(strParentTableName, strParentCol, strGridTableName, strGridCol, strFrom, strRelWhere, v_intDBType, strGridAliasTableName)

                ' This overwrites the alias stored above, so on return r_strOverRideField holds
                ' the child table.column of the last pair.
                If v_lngAliasGrid_ID > 0 Then
                    r_strOverRideField = strGridTableName & "." & strGridCol
                End If


                If Not v_blnCrystalReportsFormatted Then

                    ' Each pair appends "child.col = parent.col AND " to whatever r_strWhere
                    ' already held.
                    r_strWhere = r_strWhere & strGridTableName & "." & strGridCol & " = " & strParentTableName & "." & strParentCol & " AND "

                Else

                    ' Crystal Reports formulas wrap each field in braces.
                    r_strWhere = r_strWhere & "{" & strGridTableName & "." & strGridCol & "} = {" & strParentTableName & "." & strParentCol & "} AND "

                End If
                rs1.MoveNext()
                rs2.MoveNext()
            End While
            ' The prefix names only the child table of the last pair. It leaves the text ending in
            ' " AND " with its parenthesis open, so the caller must complete the condition.
            If Not v_blnCrystalReportsFormatted Then
                r_strWhere = "EXISTS (SELECT * FROM " & strGridTableName & " WHERE " & r_strWhere
            Else
                r_strWhere = "EXISTS (SELECT * FROM {" & strGridTableName & "} WHERE " & r_strWhere
            End If
        End If

    End Sub

    ''' <summary>
    ''' Follows the combo definitions on one column to the tables they look up, adding a join and
    ''' the combo table's default where clause for each combo row. The exception is a bound combo
    ''' that points at the given child table and column. In that case the routine only sets
    ''' v_strOverRideField2Display and returns.
    ''' </summary>
    Private Sub GetComboRelation(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngCol_ID As Long, ByVal v_lngChildTableNumber As Long, ByVal v_lngChildCol_ID As Long, ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer, ByRef v_strOverRideField2Display As String, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False)

        Dim rsCombo As Arrayset = Nothing
        Dim rs As Arrayset = Nothing
        Dim strParentCol As String
        Dim strSql As String
        Dim strParentTableName As String
        Dim strComboTableName As String
        Dim lngDisplayColID As Long

        ' Sorting Col2Bind descending puts rows marked "Y" ahead of lower values such as "N".
        strSql = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause, RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID, RefCombo.Col2Bind " _
            & "FROM RefCombo, RefParent, RefColumn " _
            & "WHERE RefCombo.Tab_LinkID = " & v_lngTableNumber & " AND RefCombo.Col_ID = " & v_lngCol_ID & " AND " _
            & "RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID AND " _
            & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = RefCombo.Combo_Col_ID " _
            & "ORDER BY RefCombo.Col2Bind DESC"

        objRefCommonDB.OpenArraySet(strSql, rsCombo)


        If Not rsCombo.IsEmptySet Then
            ' guarantee at least one value of col2bind = "Y"
            If rsCombo.ArrayCount = 0 And rsCombo.DefField("Col2Bind").Value <> "Y" Then
                rsCombo.DefField("Col2Bind").Value = "Y"
            End If
            rsCombo.MoveFirst()
            While Not rsCombo.EOF

                ' A bound row is displayed through the column itself and an unbound one through
                ' its Add_Col_ID. Rows with neither are skipped.
                lngDisplayColID = 0

                If rsCombo.DefField("Col2Bind").Value = "Y" Then
                    lngDisplayColID = v_lngCol_ID
                ElseIf rsCombo.DefField("Add_Col_ID").Value > 0 Then
                    lngDisplayColID = rsCombo.DefField("Add_Col_ID").Value
                End If

                If lngDisplayColID > 0 Then
                    strSql = "SELECT RefParent.TableName, RefColumn.CName " _
                        & "FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " AND " _
                        & "RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND " _
                        & "RefColumn.Col_ID = " & lngDisplayColID
                    objRefCommonDB.OpenArraySet(strSql, rs)

                    If Not rs.IsEmptySet Then
                        ' The matching bound combo ends the whole routine here, so later rows add
                        ' no joins. The display field becomes the uppercased parent TABLE.COLUMN.
                        If rsCombo.DefField("Combo_Tab_LinkID").Value = v_lngChildTableNumber And rsCombo.DefField("Combo_Col_ID").Value = v_lngChildCol_ID And rsCombo.DefField("Col2Bind").Value = "Y" Then
                            v_strOverRideField2Display = WF(UCase(rs.DefField("TableName").Value), v_intDBType, v_blnCrystalReportsFormatted) _
                            & "." & WF(UCase(rs.DefField("CNAME").Value), v_intDBType, v_blnCrystalReportsFormatted)
                            Return
                        Else

                            strParentTableName = WF(rs.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)
                            strParentCol = WF(rs.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted)

                            strComboTableName = WF(rsCombo.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)

                            ' Joins the parent column to the column of the combo table.
                            Add2Joins(strParentTableName, strParentCol, strComboTableName, WF(rsCombo.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted), strFrom, strRelWhere, v_intDBType, "")

                            If Len(Trim(rsCombo.DefField("DefWhereClause").Value)) > 0 Then
                                ' The InStr test keeps the same default clause from being appended
                                ' twice when several rows or calls reach the same combo table.
                                If InStr(strRelWhere, rsCombo.DefField("DefWhereClause").Value) = 0 Then
                                    strRelWhere = strRelWhere & rsCombo.DefField("DefWhereClause").Value & " AND "
                                End If
                            End If
                        End If

                    End If

                End If

                rsCombo.MoveNext()

            End While

        End If

    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first field matching all six IDs, or -1 when none does.
    ''' The four parent IDs are passed through NC before comparison.
    ''' </summary>
    Public Function GetFieldID(ByRef r_objQBFields As Collection, ByVal v_lngTab_LinkID As Long, ByVal v_lngCol_ID As Long, ByVal v_lngParent_Tab_LinkID As Long, ByVal v_lngParent_Col_ID As Long, ByVal v_lngParentGrid_Tab_LinkID As Long, ByVal v_lngParentGrid_Col_ID As Long) As Integer
        Dim intCount As Integer
        Dim objQBField As clsQBField

        GetFieldID = -1

        For intCount = 1 To r_objQBFields.Count
            objQBField = r_objQBFields.Item(intCount)
            If objQBField.Tab_LinkID = v_lngTab_LinkID And objQBField.Col_ID = v_lngCol_ID And NC(objQBField.Parent_Tab_LinkID) = v_lngParent_Tab_LinkID And NC(objQBField.Parent_Col_ID) = v_lngParent_Col_ID And NC(objQBField.ParentGrid_Tab_LinkID) = v_lngParentGrid_Tab_LinkID And NC(objQBField.ParentGrid_Col_ID) = v_lngParentGrid_Col_ID Then
                GetFieldID = intCount
                Exit For
            End If
        Next

    End Function

    Public Sub RestSelect(ByRef objQBCommonDB As clsCommonDBLayer, ByVal v_intDBType As Integer, ByRef r_objQBFields As Collection, ByRef r_colSelect As Collection, ByVal v_lngQBProp_RowID As Long, ByVal v_lngTableNumber As Long, ByVal v_blnSearchOnly As Boolean)

        Dim strSql As String
        Dim fld As Object = Nothing
        Dim objSelect As clsSelect
        Dim intCount As Integer
        Dim intFieldID As Integer

        ' Both branches build the same statement, so the database type does not change the query.
        If v_intDBType = 0 Then

            ' QueryType 'S' selects only search rows, while otherwise every other query type is
            ' loaded. Rows come in FieldOrder, which becomes their order in r_colSelect.
            strSql = "Select Tab_LinkID, Col_ID, FieldType, FieldFormat, Title, FieldName, QBSize, QBSort, QBAggregate, NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, FieldOrder, Parent_Tab_LinkID, Parent_Col_ID, ParentGrid_Tab_LinkID, ParentGrid_Col_ID " _
                & "FROM QBSelect " _
                & "WHERE ScreenNum = " & v_lngTableNumber & " AND QBProperties_RowID = " & v_lngQBProp_RowID & " AND QueryType " & IIf(v_blnSearchOnly, "=", "<>") & " 'S' " _
                & "ORDER BY FieldOrder"
        Else
            strSql = "Select Tab_LinkID, Col_ID, FieldType, FieldFormat, Title, FieldName, QBSize, QBSort, QBAggregate, NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, FieldOrder, Parent_Tab_LinkID, Parent_Col_ID, ParentGrid_Tab_LinkID, ParentGrid_Col_ID " _
                & "FROM QBSelect " _
            & "WHERE ScreenNum = " & v_lngTableNumber & " AND QBProperties_RowID = " & v_lngQBProp_RowID & " AND QueryType " & IIf(v_blnSearchOnly, "=", "<>") & " 'S' " _
                & "ORDER BY FieldOrder"
        End If
        ' Column positions 0 to 17 used below follow the select list order. If OpenSQL returns
        ' False, r_colSelect is left as it was.
        If objQBCommonDB.OpenSQL(strSql, fld, Nothing, False) Then
            ' OK We should have an empty rs ready to recieve
            ' the results of our SQL Statement. Loop through the
            ' iSize and get the data.

            For intCount = r_colSelect.Count To 1 Step -1
                ' Removing from the end keeps the remaining indexes valid while the collection
                ' shrinks.
                r_colSelect.Remove(intCount)
            Next
            ' Load the existing fields into collections

            If Not IsNothing(fld) Then


                ' fld holds one record per index of its first dimension.
                For intCount = 0 To UBound(fld, 1)
                    objSelect = New clsSelect
                    'Get the field collection id

                    intFieldID = GetFieldID(r_objQBFields, CLng(fld(intCount, 0)), CLng(fld(intCount, 1)), NC(fld(intCount, 14)), NC(fld(intCount, 15)), NC(fld(intCount, 16)), NC(fld(intCount, 17)))
                    ' GetFieldID never returns 0, so this test skips only rows whose field is
                    ' absent from r_objQBFields, and those saved selections are dropped.
                    If intFieldID >= 0 Then
                        objSelect.FieldID = intFieldID
                        objSelect.FieldType = CC(fld(intCount, 2))
                        objSelect.FieldFormat = CC(fld(intCount, 3))
                        ' Title and FieldName are cut to 50 and 100 characters.
                        objSelect.Title = Left(CC(fld(intCount, 4)), 50)
                        objSelect.FieldName = Left(CC(fld(intCount, 5)), 100)
                        objSelect.Size = NC(fld(intCount, 6))
                        objSelect.Sort = CC(fld(intCount, 7))
                        objSelect.Aggregate = CC(fld(intCount, 8))
                        objSelect.NumChars = NC(fld(intCount, 9))
                        objSelect.FmtIntDigits = NC(fld(intCount, 10))
                        objSelect.FmtDecDigits = NC(fld(intCount, 11))
                        ' Any nonzero stored value counts as True.
                        objSelect.LeadingZeros = (fld(intCount, 12) <> 0)
                        objSelect.FieldOrder = NC(fld(intCount, 13))
                        r_colSelect.Add(objSelect)
                        objSelect = Nothing
                    End If
                Next

            End If

        End If

    End Sub

End Module
