' Replaces or merges a value of the selected field across the database. ReplaceMerge finds the
' field and asks for a new value through frmReplaceMerge. It then raises a cancellable event and
' opens a transaction on objSWCommonDB. Inside that transaction, ReplaceMergeDoIt first moves
' every bound column in other tables from the old value to the new one, reading which columns are
' bound from the RefParent, RefColumn and RefCombo metadata through objRefCommonDB. Only if that
' succeeds does ReplaceMerge update (type 1) or delete (other types) in its own table and commit;
' any failure rolls the whole transaction back.
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' v_intType chooses the action. 1 updates every row holding the old value to the new one. Any
    ''' other value deletes the selected row once its references have moved to the new value. The
    ''' event raised is JustBeforeReplace for 1 and JustBeforeMerge for 2.
    ''' </summary>
    Private Sub ReplaceMerge(ByVal v_intType As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m_varValue As Object = ""
        Dim m_intCaseStyle, m_intLen, m_intFmtIntDigits, m_intFmtDecDigits As Integer
        Dim objReplace As frmReplaceMerge
        Dim m_strSQL As String = ""
        Dim m_item As ListViewItem = Nothing
        Dim m_objTextbox As VBP_Controls.clsTextBox
        Dim m_objLookup As VBP_Lookup.ctlLookup
        Dim m_objDateBox As VBP_Controls.ctlDateBox
        Dim m_objDoubleBox As VBP_Controls.ctlDoubleBox
        Dim tExitEarly As Boolean

        ' Nothing happens unless a row is selected in grdReference; m_item receives that row, and
        ' its Tag is used later as the row ID for the event and the DELETE.
        If IsSelected(grdReference, m_item, False) Then
            j = UBound(arrFieldProp)
            ' Scans arrFieldProp for the first field whose column 4 is "A", whose column 18 is "Y"
            ' and whose type is C, D, N, S or A; Exit For leaves i on that index for the code
            ' below.
            For i = 0 To j
                k = 1
                l = 0
                If arrFieldProp(i, 4) = "A" And arrFieldProp(i, 18) = "Y" Then
                    Select Case arrFieldProp(i, 1)
                        Case "C"
                            ' When column 9 is "Y", column 44 is read as a ctlLookup instead of a
                            ' text box, so only the value is taken and the case style and length
                            ' stay 0.
                            If arrFieldProp(i, 9) <> "Y" Then
                                m_objTextbox = arrFieldProp(i, 44)
                                m_varValue = m_objTextbox.Text
                                m_intCaseStyle = m_objTextbox.CaseStyle
                                m_intLen = m_objTextbox.MaxLength
                            Else
                                m_objLookup = arrFieldProp(i, 44)
                                m_varValue = m_objLookup.Value
                            End If
                            Exit For
                        Case "D"
                            m_objDateBox = arrFieldProp(i, 44)
                            m_varValue = m_objDateBox.Value
                            Exit For
                        Case "N", "S", "A"
                            If arrFieldProp(i, 9) <> "Y" Then
                                m_objDoubleBox = arrFieldProp(i, 44)
                                m_varValue = m_objDoubleBox.Value
                                m_intFmtDecDigits = m_objDoubleBox.DecimalPlaces
                            Else
                                m_objLookup = arrFieldProp(i, 44)
                                m_varValue = m_objLookup.Value
                            End If
                            Exit For
                    End Select
                End If
            Next i

            ' When the loop runs to the end without Exit For, i is j + 1, so this test is false
            ' and no dialog is shown.
            If i <= j Then
                objReplace = New frmReplaceMerge
                With objReplace
                    .objSWCommonDB = objSWCommonDB
                    .ReplaceMerge = v_intType
                    .FieldType = arrFieldProp(i, 1)
                    .Encrypt = arrFieldProp(i, 12)
                    .OrigValue = m_varValue
                    .FmtDecDigits = m_intFmtDecDigits
                    .FmtIntDigits = m_intFmtIntDigits
                    .CaseStyle = m_intCaseStyle
                    .MaxLength = m_intLen
                    .TableName = strTableName
                    .FieldName = arrFieldProp(i, 0)
                    .DefWhereClause = strDefWhereClause
                    .DBType = pintDBType
                    .HelpFile = strHelpFile
                    .MergeContextID = m_lngMergeContextID
                    .ShowDialog(Me)
                    ' DoIt is read after ShowDialog returns; when it is false, nothing is written
                    ' and the controls are left untouched.
                    If .DoIt Then
                        UpdateControls(True)
                        ' The flag starts True, and the database work below runs only if it is
                        ' still True after the event; handlers receive the table number, row ID,
                        ' the selected row's Tag, the old and new value, and the flag.
                        tExitEarly = True

                        If v_intType = 1 Then
                            RaiseEvent JustBeforeReplace(TableNumber, strSysRowID, m_item.Tag, m_varValue, .NewValue, tExitEarly)
                        ElseIf v_intType = 2 Then
                            RaiseEvent JustBeforeMerge(TableNumber, strSysRowID, m_item.Tag, m_varValue, .NewValue, tExitEarly)
                        End If

                        If tExitEarly Then
                            ' The transaction opens before ReplaceMergeDoIt so the rewrites in
                            ' referencing tables and the statement on this table commit or roll
                            ' back together; a False result from ReplaceMergeDoIt rolls back
                            ' below.
                            objSWCommonDB.BeginTrans()
                            If ReplaceMergeDoIt(arrFieldProp(i, 10), arrFieldProp(i, 1), m_varValue, .NewValue) Then
                                Select Case v_intType
                                    Case 1
                                        Select Case arrFieldProp(i, 1)
                                            Case "C"
                                                ' For a text field F with old value Red and new
                                                ' value Blue this gives UPDATE T SET F = 'Blue'
                                                ' WHERE F = 'Red', each value first passed through
                                                ' CheckEncrypt with the field's column 12 and then
                                                ' ApConv. Every row holding the old value is
                                                ' changed, not only the selected one.
                                                m_strSQL = "UPDATE " & strTableName & " SET " & arrFieldProp(i, 0) & " = '" & ApConv(CheckEncrypt(arrFieldProp(i, 12), .NewValue, False)) & "' " _
                                                    & "WHERE " & arrFieldProp(i, 0) & " = '" & ApConv(CheckEncrypt(arrFieldProp(i, 12), m_varValue, False)) & "'"
                                                ' With FormOnly set, WhereClause is repointed at the
                                                ' new value so the control keeps showing the renamed
                                                ' rows after the refresh.
                                                If FormOnly Then
                                                    WhereClause = arrFieldProp(i, 0) & " = '" & ApConv(CheckEncrypt(arrFieldProp(i, 12), .NewValue, False)) & "'"
                                                End If
                                            Case "D"
                                                m_strSQL = "UPDATE " & strTableName & " SET " & arrFieldProp(i, 0) & " = " & SQLDate(pintDBType, .NewValue, Nothing) & " " _
                                                          & "WHERE " & arrFieldProp(i, 0) & " = " & SQLDate(pintDBType, m_varValue, Nothing)
                                                If FormOnly Then
                                                    WhereClause = arrFieldProp(i, 0) & " = " & SQLDate(pintDBType, .NewValue, Nothing)
                                                End If
                                            ' Numeric values go in unquoted; ReplaceMergeDoIt has
                                            ' already refused non-numeric input. For old 5 and new
                                            ' 7: UPDATE T SET F = 7 WHERE F = 5.
                                            Case "N", "S", "A"
                                                m_strSQL = "UPDATE " & strTableName & " SET " & arrFieldProp(i, 0) & " = " & .NewValue & " " _
                                                          & "WHERE " & arrFieldProp(i, 0) & " = " & m_varValue
                                                If FormOnly Then
                                                    WhereClause = arrFieldProp(i, 0) & " = " & .NewValue
                                                End If
                                        End Select
                                    ' For a merge the selected row itself is removed, matched by
                                    ' its system row ID from m_item.Tag, after ReplaceMergeDoIt
                                    ' has moved its references to the new value.
                                    Case Else
                                        m_strSQL = "DELETE FROM " & strTableName & " " _
                                                    & "WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, m_item.Tag, strSysRowIDType, "")
                                End Select
                                ' The table's default filter is ANDed on so the statement touches
                                ' only rows this control is limited to.
                                If Len(Trim(strDefWhereClause)) > 0 Then
                                    m_strSQL = m_strSQL & " AND " & strDefWhereClause
                                End If
                                ' Commit happens only after this statement succeeds; on failure
                                ' the rollback also undoes the referencing-table changes made
                                ' earlier in the transaction.
                                If objSWCommonDB.ExecuteSQL(m_strSQL) Then
                                    objSWCommonDB.CommitTrans()
                                    ' After commit the list is re-filtered; when FilterReference
                                    ' returns False, AddReference(False) runs instead. The current
                                    ' row index then goes back to 0.
                                    If Not FilterReference(True, "", False, False) Then
                                        AddReference(False)
                                    End If
                                    m_intCurrRow = 0
                                Else
                                    objSWCommonDB.RollBack()
                                End If
                            Else
                                objSWCommonDB.RollBack()
                            End If
                        End If
                        ' Controls return to their normal state whether the work committed, rolled
                        ' back or was stopped by the event.
                        UpdateControls(False)
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the old value to the new one in each column of other tables bound to this table's
    ''' field v_intFieldCol_ID. Returns False when the input is rejected, the metadata cannot be
    ''' read or any UPDATE fails, and True when there are no bound columns.
    ''' </summary>
    Private Function ReplaceMergeDoIt(ByVal v_intFieldCol_ID As Integer, ByVal v_strFieldType As String, ByVal v_varOldValue As Object, ByVal v_varNewValue As Object) As Boolean
        Dim m_strSQL As String
        Dim m_rsReference As CommonDBLayer.Arrayset = Nothing
        Dim m_rsUDFCombo As CommonDBLayer.Arrayset = Nothing
        Dim m_rsUDFDel As CommonDBLayer.Arrayset = Nothing
        Dim m_strAddSQL As String
        Dim m_strQueryTab_LinkID As String
        Dim m_strDel As String


        ReplaceMergeDoIt = True

        ' For numeric types both values must be numeric, since they go into the SQL unquoted;
        ' False is returned before any statement runs.
        Select Case v_strFieldType
            Case "N", "S", "A"
                If Not IsNumeric(v_varNewValue) OrElse Not IsNumeric(v_varOldValue) Then
                    ReplaceMergeDoIt = False
                    Exit Function
                End If
        End Select

        ' Reads each column that a combo binds (Col2Bind = 'Y') to this table (TableNumber) and
        ' field. Each row supplies the child table name, column name, encrypt flag, link and
        ' column IDs and the child's default filter.
        m_strSQL = "SELECT RefParent.User_Reference, RefParent.TableName, RefColumn.CName, RefColumn.Description, RefColumn.CType, " _
                   & "RefColumn.EnCrypt, RefCombo.Tab_LinkID, RefCombo.Col_ID, RefParent.DefWhereClause " _
                   & "FROM RefParent, RefColumn, RefCombo " _
                   & "WHERE RefParent.Tab_LinkID = RefColumn.Tab_LinkID AND " _
                   & "RefColumn.Tab_LinkID = RefCombo.Tab_LinkID AND " _
                   & "RefColumn.Col_ID = RefCombo.Col_ID AND " _
                   & "RefCombo.Combo_Tab_LinkID = " & CStr(TableNumber) & " AND RefCombo.Combo_Col_ID = " & CStr(v_intFieldCol_ID) & " AND " _
                   & "RefCombo.Col2Bind = 'Y'"

        If Not objRefCommonDB.OpenArraySet(m_strSQL, m_rsReference) Then
            ReplaceMergeDoIt = False
            Exit Function
        End If

        If Not m_rsReference.IsEmptySet Then
            With m_rsReference
                .MoveFirst()
                Do While Not .EOF
                    ' A column with rows in RefUDFCombo is skipped; only columns with a count of 0
                    ' are updated. If this count query cannot be opened, the function exits with
                    ' the result set so far.
                    m_strSQL = "SELECT Count(*) As CountOfRecs" & " FROM RefUDFCombo" & " WHERE Tab_LinkID = " & m_rsReference.DefField("Tab_LinkID").Value & " AND " & "Col_ID = " & m_rsReference.DefField("Col_ID").Value
                    If Not objRefCommonDB.OpenArraySet(m_strSQL, m_rsUDFCombo) Then Exit Function
                    If m_rsUDFCombo.DefField("CountOfRecs").Value = 0 Then
                        'the column is not UDF
                        m_strAddSQL = ""
                        ' Rows with Add_Col_ID above 0 give extra conditions from GetAddColField.
                        ' Each non-empty one is ANDed onto the child statement, narrowing the rows
                        ' the UPDATE or DELETE touches.
                        m_strSQL = "SELECT Combo_Tab_LinkID, Combo_Col_ID, Add_Col_ID FROM RefCombo " & "WHERE Tab_LinkID = " & m_rsReference.DefField("Tab_LinkID").Value & " AND " & "Col_ID = " & m_rsReference.DefField("Col_ID").Value & " AND " & "Add_Col_ID > 0"
                        If objRefCommonDB.OpenArraySet(m_strSQL, m_rsUDFDel) Then
                            If Not m_rsUDFDel.IsEmptySet Then
                                Do While Not m_rsUDFDel.EOF
                                    m_strQueryTab_LinkID = GetAddColField(objRefCommonDB, NC(m_rsReference.DefField("Tab_LinkID").Value), NC(m_rsUDFDel.DefField("Add_Col_ID").Value), NC(m_rsUDFDel.DefField("Combo_Col_ID").Value))
                                    If Len(Trim(m_strQueryTab_LinkID)) > 0 Then
                                        m_strAddSQL = m_strAddSQL & " AND " & m_strQueryTab_LinkID
                                    End If
                                    m_rsUDFDel.MoveNext()
                                Loop
                            End If
                        End If

                        ' The child statement mirrors the one ReplaceMerge builds for its own
                        ' table, but uses the child column's own encrypt flag for text values.
                        Select Case v_strFieldType
                            Case "C" 'string
                                m_strSQL = "UPDATE " & m_rsReference.DefField("TableName").Value & " SET " & m_rsReference.DefField("CNAME").Value & " = '" & ApConv(CheckEncrypt(m_rsReference.DefField("Encrypt").Value, v_varNewValue, False)) & "' " _
                                           & "WHERE " & m_rsReference.DefField("CNAME").Value & " = '" & ApConv(CheckEncrypt(m_rsReference.DefField("Encrypt").Value, v_varOldValue, False)) & "'"
                            Case "D" 'date
                                m_strSQL = "UPDATE " & m_rsReference.DefField("TableName").Value & " SET " & m_rsReference.DefField("CNAME").Value & " = " & SQLDate(pintDBType, v_varNewValue, Nothing) & " " _
                                    & "WHERE " & m_rsReference.DefField("CNAME").Value & " = " & SQLDate(pintDBType, v_varOldValue, Nothing)
                            Case "N", "S", "A" 'numeric
                                m_strSQL = "UPDATE " & m_rsReference.DefField("TableName").Value & " SET " & m_rsReference.DefField("CNAME").Value & " = " & v_varNewValue & " " _
                                    & "WHERE " & m_rsReference.DefField("CNAME").Value & " = " & v_varOldValue
                        End Select

                        If Len(Trim(m_rsReference.DefField("DefWhereClause").Value)) > 0 Then
                            m_strSQL = m_strSQL & " AND " & m_rsReference.DefField("DefWhereClause").Value
                        End If

                        If Len(m_strAddSQL) > 0 Then
                            m_strSQL = m_strSQL & m_strAddSQL
                        End If

                        ' After the delete the result is set False, yet the loop still goes on to
                        ' the next bound column; ReplaceMerge then rolls back the transaction it
                        ' opened.
                        If Not objSWCommonDB.ExecuteSQL(m_strSQL) Then
                            'When the UPDATE cannot be done, the record is deleted from child table (POSSIBLY ERRONEOUSLY!)
                            Select Case v_strFieldType
                                Case "D" 'date
                                    m_strDel = "DELETE FROM " & m_rsReference.DefField("TableName").Value & " WHERE " & m_rsReference.DefField("CNAME").Value & " = " & SQLDate(pintDBType, v_varOldValue, Nothing)
                                Case "N", "S", "A" 'numeric
                                    m_strDel = "DELETE FROM " & m_rsReference.DefField("TableName").Value & " WHERE " & m_rsReference.DefField("CNAME").Value & " = " & v_varOldValue
                                ' Any type other than date or numeric is matched as quoted text
                                ' passed through CheckEncrypt and ApConv.
                                Case Else
                                    m_strDel = "DELETE FROM " & m_rsReference.DefField("TableName").Value & " WHERE " & m_rsReference.DefField("CNAME").Value & " = '" & ApConv(CheckEncrypt(m_rsReference.DefField("Encrypt").Value, v_varOldValue, False)) & "'"
                            End Select
                            If Len(Trim(m_rsReference.DefField("DefWhereClause").Value)) > 0 Then
                                m_strDel = m_strDel & " AND " & m_rsReference.DefField("DefWhereClause").Value
                            End If
                            If Len(m_strAddSQL) > 0 Then
                                m_strDel = m_strDel & m_strAddSQL
                            End If
                            objSWCommonDB.ExecuteSQL(m_strDel)
                            ReplaceMergeDoIt = False
                        End If
                    End If
                    ' Advances to the next bound column whether or not this column's statement
                    ' succeeded.
                    .MoveNext()
                Loop
            End With
        End If

    End Function
End Class
