' Replaces or merges a key value on one table row and carries the change into every table whose
' columns are bound to that key. ReplaceMerge picks the key column from arrFieldProp, reads the
' new value from the request and checks it against the table. It then raises an event that may
' cancel the operation and opens a transaction. ReplaceMergeDoIt reads the bound columns from the
' reference database and rewrites old values to new ones through Sys.objSWCommonDB. ReplaceMerge
' then updates or deletes the original row and commits, or rolls back if any step fails, leaving
' messages in Sys.m_strErrors.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports System.Web
Imports CommonSystem

Partial Public Class clsScreenWizard

#Region "Replace-Merge Functions"
    ''' <summary>
    ''' v_intType 1 replaces the key value in place; any other value ends by deleting the row found
    ''' by its system row ID. Returns True only when the child updates and the final statement both
    ''' succeed and are committed.
    ''' </summary>
    Private Function ReplaceMerge(ByRef Sys As CommonSystem.clsSystem, v_intType As Integer, v_lngTableNumber As Long, v_varSysRowID As String, ByRef arrFieldProp As Object, v_strTableName As String, strSysRowID As String, strSysRowIDType As String, DefWhereClause As String, FormOnly As Boolean, ByRef WhereClause As String) As Boolean

        Dim i As Integer
        Dim j As Integer
        Dim strSQL As String
        Dim strMSQL As String
        Dim varOldValue As Object
        Dim varNewValue As Object
        Dim boolProceed As Boolean
        Dim objArrayset As Arrayset = Nothing

        ' Starts False so that every early Exit Function reports failure to the caller.
        ReplaceMerge = False
        varOldValue = ""
        varNewValue = ""
        strSQL = ""

        ' The old value is the row ID that was passed in, and the new value is the "NewValue"
        ' field of the request.
        varOldValue = v_varSysRowID
        varNewValue = UtilityWeb.GetCgiValue(Sys, "NewValue", False)

        ' UBound with no dimension argument gives the upper bound of the first dimension, so rows
        ' 0 to j are scanned.
        j = UBound(arrFieldProp)

        ' Finds the first row with "A" in column 4, "Y" in column 18 and a type code of N, S, A, C
        ' or D in column 1. If no row matches, i ends as j + 1 and the function returns False
        ' without an error message.
        For i = 0 To j
            If (arrFieldProp(i, 4) = "A") And (arrFieldProp(i, 18) = "Y") Then
                Select Case arrFieldProp(i, 1).ToString
                    Case "N", "S", "A", "C", "D"
                        Exit For
                    Case Else : 'Do nothing            
                End Select
            End If
        Next

        If i <= j Then
            ' Builds a lookup of the new value in the key column, so its existence can be tested
            ' before anything is changed.
            strSQL = "SELECT " & arrFieldProp(i, 0) & " FROM " & v_strTableName & " WHERE " & arrFieldProp(i, 0) & " = "
            Select Case arrFieldProp(i, 1).ToString
                Case "N", "S", "A"
                    ' Both values must be numeric for these types, so "12" passes and "12a" is
                    ' rejected before any SQL runs.
                    If Not IsNumeric(varNewValue) Then
                        Sys.m_strErrors = "Invalid value!  Please Choose Another Value!"
                        Exit Function
                    End If

                    If Not IsNumeric(varOldValue) Then
                        Sys.m_strErrors = "Invalid value!  Please Choose Another Value!"
                        Exit Function
                    End If

                    strSQL = strSQL & varNewValue

                    strMSQL = varOldValue & " With " & varNewValue

                Case "C"

                    ' Character values go through CheckEncrypt with the column's settings from
                    ' columns 12, 39 and 48, so the comparison uses the stored form; ApConv is
                    ' applied before quoting.
                    strSQL = strSQL & "'" & Utility.ApConv(CommonRef.CheckEncrypt(Sys, arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), varNewValue, False)) & "'"

                    strMSQL = varOldValue & " With " & varNewValue

                Case "D"
                    ' SQLDate formats the date literal for the current Sys.DBType.
                    strSQL = strSQL & Utility.SQLDate(Sys.DBType, varNewValue, Nothing)
                    strMSQL = Format(varOldValue, "Short Date") & " With " & Format(varNewValue, "Short Date")
            End Select

            ' The default where clause keeps the existence check within the same scope as the
            ' later update.
            If Len(Trim(DefWhereClause)) > 0 Then
                strSQL = strSQL & " AND " & DefWhereClause
            End If

            ' If the lookup cannot be opened, nothing is changed and False is returned with no
            ' message.
            If Sys.objSWCommonDB.OpenArraySet(strSQL, objArrayset) Then
                ' A replace needs the new value to be absent and a merge needs it to be present.
                ' Replacing 5 with 7 fails when 7 exists; merging 5 into 7 fails when 7 does not.
                If v_intType = 1 Then
                    If objArrayset.IsEmptySet = False Then
                        Sys.m_strErrors = "Replacement Value Exists!  Please Choose Another Value!"
                        Exit Function
                    End If
                ElseIf v_intType = 2 Then
                    If objArrayset.IsEmptySet Then
                        Sys.m_strErrors = "Merge Value Does Not Exist!  Please Choose Another Value!"
                        Exit Function
                    End If
                End If

                ' Event handlers may set boolProceed to False to cancel. No transaction is then
                ' started and the function returns False.
                boolProceed = True

                If v_intType = 1 Then
                    RaiseEvent JustBeforeReplace(Sys, v_lngTableNumber, strSysRowID, v_varSysRowID, varOldValue, varNewValue, boolProceed) 'varOldValue is the old value, varNewValue is the NEW Value
                ElseIf v_intType = 2 Then
                    RaiseEvent JustBeforeMerge(Sys, v_lngTableNumber, strSysRowID, v_varSysRowID, varOldValue, varNewValue, boolProceed) 'varOldValue is the old value, varNewValue is the NEW Value
                End If

                If boolProceed = True Then
                    ' The transaction covers both the child updates and the final statement, so a
                    ' failure in either is rolled back as a whole.
                    Sys.objSWCommonDB.BeginTrans()
                    ' Column 10 of the field row is passed as the column ID used to find bound
                    ' columns in the reference tables.
                    If ReplaceMergeDoIt(Sys, arrFieldProp(i, 10), arrFieldProp(i, 1), varOldValue, varNewValue, arrFieldProp, v_lngTableNumber) Then

                        ' A replace rewrites this table's key from old to new. A merge leaves the
                        ' key alone: the children now point to the existing new value, so the old
                        ' row is deleted instead.
                        If v_intType = 1 Then
                            Select Case arrFieldProp(i, 1).ToString
                                Case "C"
                                    strSQL = "UPDATE " & v_strTableName & " SET " & arrFieldProp(i, 0) & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(Sys, arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), varNewValue, False)) & "' " & _
                                            "WHERE " & arrFieldProp(i, 0) & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(Sys, arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), varOldValue, False)) & "'"

                                    ' With FormOnly, the caller receives a clause that selects the
                                    ' row under its new key value.
                                    If FormOnly Then
                                        WhereClause = arrFieldProp(i, 0) & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(Sys, arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), varNewValue, False)) & "'"
                                    End If

                                Case "D"
                                    strSQL = "UPDATE " & v_strTableName & " SET " & arrFieldProp(i, 0) & " = " & Utility.SQLDate(Sys.DBType, varNewValue, Nothing) & " " & _
                                            "WHERE " & arrFieldProp(i, 0) & " = " & Utility.SQLDate(Sys.DBType, varOldValue, Nothing)

                                    If FormOnly Then
                                        WhereClause = arrFieldProp(i, 0) & " = " & Utility.SQLDate(Sys.DBType, varNewValue, Nothing)
                                    End If

                                Case "N", "S", "A"
                                    strSQL = "UPDATE " & v_strTableName & " SET " & arrFieldProp(i, 0) & " = " & varNewValue & " " & _
                                             "WHERE " & arrFieldProp(i, 0) & " = " & varOldValue

                                    If FormOnly Then
                                        WhereClause = arrFieldProp(i, 0) & " = " & varNewValue
                                    End If
                            End Select
                        Else
                            '	Make sure the delete is done on the correct table and WHERE column
                            strSQL = "DELETE FROM " & v_strTableName & " WHERE " & CommonRef.ConvertSysRowID(v_strTableName, strSysRowID) & " = " & (SQLSysRowIDType(v_varSysRowID, strSysRowIDType, ""))
                        End If

                        ' The same default clause restricts the final UPDATE or DELETE.
                        If Len(Trim(DefWhereClause)) > 0 Then
                            strSQL = strSQL & " AND " & DefWhereClause
                        End If

                        ' Commit happens only after the final statement succeeds; otherwise the
                        ' child updates are undone too.
                        If Sys.objSWCommonDB.ExecuteSQL(strSQL) Then
                            Sys.objSWCommonDB.CommitTrans()
                            ReplaceMerge = True
                        Else
                            Sys.objSWCommonDB.RollBack()
                        End If
                    Else
                        ' Reached when ReplaceMergeDoIt reports failure, so no partial child
                        ' updates remain.
                        Sys.objSWCommonDB.RollBack()
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Finds every column (RefColumn through RefCombo, Col2Bind = 'Y') bound to this table and
    ''' column, then updates matching values in each of those tables from old to new. A failing
    ''' child does not stop the loop; it only makes the result False.
    ''' </summary>
    Private Function ReplaceMergeDoIt(ByRef Sys As CommonSystem.clsSystem, v_intFieldCol_ID As Integer, v_strFieldType As String, v_varOldValue As Object, v_varNewValue As Object, ByRef arrFieldProp As Object, v_lngTableNumber As Long) As Boolean

        Dim strSQL As String
        Dim objRefArrayset As Arrayset = Nothing
        Dim objChildrenArrayset As Arrayset = Nothing
        Dim strMSQL As String

        ' Starts True, so when no columns are bound nothing runs and the call succeeds.
        ReplaceMergeDoIt = True

        ' The new value is trimmed first, so a value made only of spaces is rejected as blank.
        v_varNewValue = v_varNewValue.ToString.Trim

        If String.IsNullOrEmpty(v_varNewValue) Then
            Sys.m_strErrors = "Invalid value!  Please Choose Another Value!"
            ReplaceMergeDoIt = False
            Exit Function
        End If

        Try
            'Select all child levels which refer to the current level
            strSQL = "SELECT RefParent.User_Reference, RefParent.TableName, " & _
                    "RefColumn.CName, RefColumn.Description, RefColumn.CType, RefColumn.EnCrypt, " & _
                    "RefCombo.Tab_LinkID, RefCombo.Col_ID, RefParent.DefWhereClause, RefColumn.SuperEncrypt, RefColumn.CCNo " & _
                    "FROM ((RefParent " & _
                    "INNER JOIN RefColumn ON RefParent.Tab_LinkID = RefColumn.Tab_LinkID AND RefParent.Tab_LinkID = RefColumn.Tab_LinkID) " & _
                    "INNER JOIN RefCombo ON RefColumn.Tab_LinkID = RefCombo.Tab_LinkID AND RefColumn.Col_ID = RefCombo.Col_ID) " & _
                    "WHERE RefCombo.Combo_Tab_LinkID = " & v_lngTableNumber & " AND " & _
                    "RefCombo.Combo_Col_ID = " & v_intFieldCol_ID & " AND " & _
                    "RefCombo.Col2Bind = 'Y'"
            ' Metadata is read from objRefCommonDB, while the updates run on objSWCommonDB inside
            ' the caller's transaction.
            If Not (Sys.objRefCommonDB.OpenArraySet(strSQL, objRefArrayset)) Then
                ReplaceMergeDoIt = False
                Exit Function
            End If
        Catch ex As Exception
            Sys.m_strErrors = "Error : " & ex.Message
            ReplaceMergeDoIt = False
            Exit Function
        End Try

        ' An empty result means no table refers to this column and there is nothing to cascade.
        If Not (objRefArrayset.IsEmptySet) Then
            'Loop through all queries which bind to this one (objRefArrayset)
            Dim objSetLoop As Arrayset = objRefArrayset
            objSetLoop.MoveFirst()
            While (Not objSetLoop.EOF)
                ' Counts RefUDFCombo entries for the bound column; only columns with none are
                ' updated here.
                strSQL = "SELECT Count(*) As CountOfRecs FROM RefUDFCombo " & _
                        "WHERE Tab_LinkID = " & objRefArrayset.DefField("Tab_LinkID").Value & " AND " & _
                        "Col_ID = " & objRefArrayset.DefField("Col_ID").Value
                If Not (Sys.objRefCommonDB.OpenArraySet(strSQL, objChildrenArrayset)) Then
                    ReplaceMergeDoIt = False
                    Exit Function
                End If
                If objChildrenArrayset.DefField("CountOfRecs").Value = 0 Then
                    strMSQL = ""

                    ' The parent field's type decides quoting, but each child column is encoded
                    ' with its own Encrypt, SuperEncrypt and CCNo settings.
                    Select Case v_strFieldType
                        Case "C"
                            strSQL = "UPDATE " & objSetLoop.DefField("TableName").Value & " " & _
                                "SET " & objSetLoop.DefField("CNAME").Value & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(Sys, objRefArrayset.DefField("Encrypt").Value, objRefArrayset.DefField("SuperEncrypt").Value, objRefArrayset.DefField("CCNo").Value, v_varNewValue, False)) & "' " & _
                                "WHERE " & objSetLoop.DefField("CNAME").Value & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(Sys, objRefArrayset.DefField("Encrypt").Value, objRefArrayset.DefField("SuperEncrypt").Value, objRefArrayset.DefField("CCNo").Value, v_varOldValue, False)) & "'"
                        Case "D"
                            'SQL server might not be able to cope with TIME in date Fields - so must make sure only date portion is passed
                            strSQL = "UPDATE " & objSetLoop.DefField("TableName").Value & " " & _
                                "SET " & objSetLoop.DefField("CNAME").Value & " = " & Utility.SQLDate(Sys.DBType, v_varNewValue, Nothing) & " " & _
                                "WHERE " & objSetLoop.DefField("CNAME").Value & " = " & Utility.SQLDate(Sys.DBType, v_varOldValue, Nothing)
                        Case "N", "S", "A"
                            strSQL = "UPDATE " & objSetLoop.DefField("TableName").Value & " " & _
                                "SET " & objSetLoop.DefField("CNAME").Value & " = " & v_varNewValue & " " & _
                                "WHERE " & objSetLoop.DefField("CNAME").Value & " = " & v_varOldValue
                    End Select

                    ' Each child table's own default where clause limits its update.
                    If Len(Trim(objSetLoop.DefField("DefWhereClause").Value)) > 0 Then
                        strSQL = strSQL & " AND " & objSetLoop.DefField("DefWhereClause").Value
                    End If

                    If Len(strMSQL) > 0 Then strSQL = strSQL & strMSQL

                    Try
                        ' If the update fails, rows still holding the old value in that child
                        ' table are deleted and failure is recorded. The loop then goes on, and
                        ' the caller rolls back.
                        If Not (Sys.objSWCommonDB.ExecuteSQL(strSQL)) Then
                            'Undo any previous updates
                            strSQL = "DELETE FROM " & objSetLoop.DefField("TableName").Value & " WHERE " & objSetLoop.DefField("CNAME").Value & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(Sys, objRefArrayset.DefField("Encrypt").Value, objRefArrayset.DefField("SuperEncrypt").Value, objRefArrayset.DefField("CCNo").Value, v_varOldValue, False)) & "'"
                            Sys.objSWCommonDB.ExecuteSQL(strSQL)
                            ReplaceMergeDoIt = False
                        End If
                    Catch ex As Exception
                        ' An exception is recorded in Sys.m_strErrors and the loop continues with
                        ' the next bound column.
                        Sys.m_strErrors = "Error : " & ex.Message
                        ReplaceMergeDoIt = False
                    End Try

                End If
                ' Moves to the next bound column; the loop ends at EOF.
                objSetLoop.MoveNext()
            End While
            objSetLoop = Nothing
        End If
    End Function
#End Region

End Class
