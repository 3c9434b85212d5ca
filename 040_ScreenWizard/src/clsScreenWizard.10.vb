' Saves one record posted from a generated screen. Each row of arrFieldProp describes one field:
' its value is read from the request under "SW" plus column 10, normalised by the type code in
' column 1, and appended to four statements built side by side: an INSERT, an audit-table INSERT,
' a key-lookup SELECT and an UPDATE. ValidRef decides whether anything is written, and ValidCol is
' invoked with codes 10, 4, 3 and 2 in that order around building and executing. On ADD the new
' key is read back into r_strSysRowID and Sys.SysRowID; otherwise the UPDATE targets
' r_strSysRowID.
Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports CommonDBLayer
Imports CommonRef = CommonDBLayer.clsCommonRef

Partial Public Class clsScreenWizard


    ''' <summary>
    ''' Returns False only when ValidRef rejects the input; in that case nothing is executed.
    ''' Activity and r_strSysRowID are ByRef and are rewritten on success, so the caller sees NOACT
    ''' and the new key.
    ''' </summary>
    Private Function SaveReference(ByRef Sys As CommonSystem.clsSystem, ByRef arrFieldProp As Object, ByRef r_strSysRowID As String, ByVal TableNumber As Long, ByRef Activity As String, ByRef g_strAction As String, ByVal strTableName As String, ByVal strSysRowID As String, ByVal strSysRowIDType As String, ByRef HideDelete As Boolean, ByVal WhereClause As String, ByVal v_blnAuditTable As Boolean) As Boolean

        Dim strCols As String
        Dim strVals As String
        Dim strWhere As String
        ' Never assigned, so it keeps the default Date value; it becomes the fallback for any date
        ' input that cannot be parsed.
        Dim l_objStartDate As Date
        Dim rsTemp As Object = Nothing
        Dim strInsertSQL As String = ""
        Dim objTempValue As Object = vbNullString
        Dim i As Integer
        Dim strFieldValue As String
        Dim objProperCase As New clsProperCase
        Dim strFieldName As String = ""
        Dim strFieldType As String = ""
        Dim strDBDefaultValue As String = ""
        ' Set from the last type "A" row seen; it chooses between reading @@IDENTITY and
        ' re-selecting the inserted row by its flagged columns.
        Dim isdoautoincrement As Boolean
        Dim strUpdateValue As String

        SaveReference = True
        strInsertSQL = ""
        'Set the initial parts of the insert / update / delete statement
        ValidCol(Sys, arrFieldProp, , 10, TableNumber, Activity, g_strAction, HideDelete, , , , , , , , , , , , WhereClause)

        ' The statement prefixes are only built once ValidRef accepts, so a rejected save leaves
        ' every statement string unbuilt.
        If ValidRef(Sys, arrFieldProp, TableNumber, Activity, g_strAction, strTableName, HideDelete, WhereClause) Then

            ' The column list and the audit column list grow in step and both receive the single
            ' strInsertSQL value list. Every branch that adds a column therefore also adds exactly
            ' one value.
            strCols = "INSERT INTO " & strTableName & " ("
            ' The audit row gets two extra leading columns, which are filled at the VALUES stage
            ' with the current UTC time and the user code.
            strVals = "INSERT INTO " & strTableName & "_audit (ActivityDate_audit, UserCode_audit, "
            ' This lookup SELECT returns the key column named by ConvertSysRowID, filtered on
            ' every written column whose row has "A" in column 4.
            strWhere = "SELECT " & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " FROM " & strTableName & " WHERE "
            strUpdateValue = "UPDATE " & strTableName & " SET "
            'Loop through the parameters and get the value from the form
            For i = 0 To UBound(arrFieldProp)
                ' Date fields may arrive as one parseable input or as separate year, month and day
                ' inputs whose names take Y, M and D suffixes.
                If arrFieldProp(i, 1) = "D" Then
                    strFieldValue = GetCgiValue(Sys, "SW" & arrFieldProp(i, 10))
                    If Not IsDate(strFieldValue) Then
                        ' For example, with column 10 = "7", inputs SW7Y, SW7M and SW7D are joined
                        ' with "-" into a year-month-day string.
                        strFieldValue = GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "Y") & "-" & GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "M") & "-" & GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "D")
                        ' When column 26 is "Y", hour and minute inputs (H, N) are appended after
                        ' a space. When column 36 is also "Y", the P input is appended directly
                        ' with no separator.
                        If arrFieldProp(i, 26) = "Y" Then
                            strFieldValue = strFieldValue & " " & GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "H") & ":" & GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "N")
                            If arrFieldProp(i, 36) = "Y" Then
                                strFieldValue = strFieldValue & GetCgiValue(Sys, "SW" & arrFieldProp(i, 10) & "P")
                            End If
                        End If
                    End If
                    ' Start from the unassigned default so that an unparseable or blank date still
                    ' yields a Date value rather than a string.
                    objTempValue = l_objStartDate
                    If IsDate(strFieldValue) Then
                        objTempValue = CDate(strFieldValue)
                    End If
                    ' Values with a time part are converted from local time to UTC before storage;
                    ' this also applies to the fallback default.
                    If arrFieldProp(i, 26) = "Y" Then
                        objTempValue = Local2UTC(Sys, CDate(objTempValue))
                    End If
                Else
                    ' Every non-date type takes the raw posted text; case conversion, truncation
                    ' and blank handling happen per type below.
                    objTempValue = GetCgiValue(Sys, "SW" & arrFieldProp(i, 10))
                End If
                ' A password posted back as its mask is unchanged: the stored one stays.
                If Activity <> "ADD" AndAlso arrFieldProp(i, 54) = "Y" AndAlso Len(objTempValue) > 0 AndAlso Replace(objTempValue, "*", "") = "" Then Continue For

                ' On an edit with auditing on, this branch still runs, so strInsertSQL is filled
                ' and the audit row carries the new values, not the old ones.
                If Activity = "ADD" Or v_blnAuditTable = True Then
                    strFieldType = arrFieldProp(i, 1)
                    Select Case strFieldType
                        Case "M"
                            ' Only rows with "N" in column 16 are written at all. Skipping both
                            ' the column and the value keeps the lists aligned.
                            If arrFieldProp(i, 16) = "N" Then
                                strCols = strCols & arrFieldProp(i, 0) & ", "
                                strVals = strVals & arrFieldProp(i, 0) & ", "
                                ' A value is written when column 20 is "Y", or when it is
                                ' non-blank and differs from column 19. Otherwise the column gets
                                ' an empty value.
                                If arrFieldProp(i, 20) = "Y" Or (Trim(objTempValue) <> vbNullString And objTempValue <> arrFieldProp(i, 19)) Then
                                    ' Column 5 is a length limit when positive; for example, a
                                    ' limit of 10 cuts "ABCDEFGHIJKL" to "ABCDEFGHIJ".
                                    If arrFieldProp(i, 5) > 0 Then
                                        objTempValue = Left(objTempValue, arrFieldProp(i, 5))
                                    End If
                                    strInsertSQL = strInsertSQL & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, , "N", arrFieldProp(i, 5)) & ", "
                                Else
                                    ' When intDBType is 2, an empty memo is stored as an empty
                                    ' string instead of Null.
                                    If intDBType = 2 Then
                                        strInsertSQL = strInsertSQL & "'', "
                                    Else
                                        strInsertSQL = strInsertSQL & "Null, "
                                    End If
                                End If
                            End If
                        Case "C"
                            If arrFieldProp(i, 16) = "N" Then
                                strDBDefaultValue = arrFieldProp(i, 7)
                                ' Column 7 selects the text casing: "Y" upper-cases, while "F" and
                                ' "P" pass True or False respectively to properSentence.
                                Select Case strDBDefaultValue
                                    Case "Y"
                                        objTempValue = UCase(objTempValue)
                                    Case "F"
                                        objTempValue = objProperCase.properSentence(objTempValue, True)
                                    Case "P"
                                        objTempValue = objProperCase.properSentence(objTempValue, False)

                                End Select
                                strCols = strCols & arrFieldProp(i, 0) & ", "
                                strVals = strVals & arrFieldProp(i, 0) & ", "
                                If arrFieldProp(i, 20) = "Y" Or (Trim(objTempValue) <> vbNullString And objTempValue <> arrFieldProp(i, 19)) Then
                                    If arrFieldProp(i, 5) > 0 Then
                                        objTempValue = Left(objTempValue, arrFieldProp(i, 5))
                                    End If
                                    strInsertSQL = strInsertSQL & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, , "N", arrFieldProp(i, 5)) & ", "
                                    ' Key-flagged text columns are matched in the lookup with a
                                    ' length argument of 0, unlike the insert value, which uses
                                    ' column 5.
                                    If arrFieldProp(i, 4) = "A" Then
                                        strWhere = strWhere & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, , "N", 0) & " AND "
                                    End If
                                    ' When column 43 is "Y", a second column named in column 44
                                    ' receives the Soundex code of the already cased and truncated
                                    ' text. It is added to the column list too, so the lists stay
                                    ' aligned.
                                    If arrFieldProp(i, 43) = "Y" Then
                                        strCols = strCols & arrFieldProp(i, 44) & ", "
                                        strVals = strVals & arrFieldProp(i, 44) & ", "
                                        strInsertSQL = strInsertSQL & CommonRef.SQLFieldType(Sys, Utility.Soundex(objTempValue), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, , "N", arrFieldProp(i, 5)) & ", "
                                    End If
                                Else
                                    ' Unlike memo fields, an empty text field is always Null here,
                                    ' whatever intDBType is.
                                    strInsertSQL = strInsertSQL & "Null, "
                                End If
                            End If
                        Case "D"
                            If arrFieldProp(i, 16) = "N" Then
                                strCols = strCols & arrFieldProp(i, 0) & ", "
                                strVals = strVals & arrFieldProp(i, 0) & ", "
                                ' Whether a date counts as empty is left to Utility.IsEmptyDate,
                                ' so the default fallback value may land in either branch.
                                If Utility.IsEmptyDate(objTempValue) = False Then
                                    strInsertSQL = strInsertSQL & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType) & ", "
                                    If arrFieldProp(i, 4) = "A" Then
                                        strWhere = strWhere & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType) & " AND "
                                    End If
                                Else
                                    strInsertSQL = strInsertSQL & "Null, "
                                End If
                            End If
                        Case "N", "S", "A"
                            If arrFieldProp(i, 16) = "N" Then
                                ' Type "A" columns are never listed in the insert. They only mark,
                                ' through column 4, that the database generates the key.
                                If arrFieldProp(i, 1) <> "A" Then
                                    strCols = strCols & arrFieldProp(i, 0) & ", "
                                    strVals = strVals & arrFieldProp(i, 0) & ", "
                                    ' Zero counts as empty, so "0" is stored as Null unless column
                                    ' 20 is "Y"; "12" is stored as a value.
                                    If (Trim(objTempValue) <> vbNullString AndAlso objTempValue <> 0) Or arrFieldProp(i, 20) = "Y" Then
                                        strInsertSQL = strInsertSQL & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType) & ", "
                                        If arrFieldProp(i, 4) = "A" Then
                                            strWhere = strWhere & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType) & " AND "
                                        End If
                                    Else
                                        strInsertSQL = strInsertSQL & "Null, "
                                    End If
                                Else
                                    isdoautoincrement = arrFieldProp(i, 4) = "A"
                                End If
                            End If
                        Case "B"
                            ' A blank boolean input becomes "N" before the column 16 check, so
                            ' unchecked boxes are stored explicitly rather than left out.
                            If Len(Trim(objTempValue)) = 0 Then
                                objTempValue = "N"
                            End If
                            If arrFieldProp(i, 16) = "N" Then
                                strCols = strCols & arrFieldProp(i, 0) & ", "
                                strVals = strVals & arrFieldProp(i, 0) & ", "
                                ' Booleans pass column 28 as the extra argument where the other
                                ' types pass "N" or nothing.
                                strInsertSQL = strInsertSQL & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, , arrFieldProp(i, 28)) & ", "
                                If arrFieldProp(i, 4) = "A" Then
                                    strWhere = strWhere & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, , arrFieldProp(i, 28)) & " AND "
                                End If
                            End If
                    End Select
                End If

                ' Every activity other than ADD also builds the SET list; the loop fills both the
                ' insert and the update lists when auditing an edit.
                If Activity <> "ADD" Then
                    'SAVE RECORD
                    strFieldName = arrFieldProp(i, 1).ToString
                    Select Case strFieldName
                        Case "M"
                            If arrFieldProp(i, 16) = "N" Then
                                ' Unlike text fields, the memo update ignores column 20, so a
                                ' blank or default memo is always cleared on update.
                                If Trim(objTempValue) <> vbNullString And objTempValue <> arrFieldProp(i, 19) Then
                                    If arrFieldProp(i, 5) > 0 Then
                                        objTempValue = Left(objTempValue, CInt(arrFieldProp(i, 5)))
                                    End If
                                    strUpdateValue = strUpdateValue & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, , "N", arrFieldProp(i, 5)) & ", "
                                Else
                                    If intDBType = 2 Then
                                        strUpdateValue = strUpdateValue & arrFieldProp(i, 0) & " = '', "
                                    Else
                                        strUpdateValue = strUpdateValue & arrFieldProp(i, 0) & " = Null, "
                                    End If
                                End If

                            End If
                        Case "C"
                            If arrFieldProp(i, 16) = "N" Then
                                strDBDefaultValue = arrFieldProp(i, 7).ToString
                                Select Case strDBDefaultValue
                                    Case "Y"
                                        objTempValue = UCase(objTempValue)
                                    Case "F"
                                        objTempValue = objProperCase.properSentence(objTempValue, True)
                                    Case "P"
                                        objTempValue = objProperCase.properSentence(objTempValue, False)
                                End Select
                                ' Text is cased before the comparison with column 19, so the
                                ' comparison sees the stored form of the value.
                                If (Trim(objTempValue) <> vbNullString And objTempValue <> arrFieldProp(i, 19)) Or arrFieldProp(i, 20) = "Y" Then
                                    If arrFieldProp(i, 5) > 0 Then
                                        objTempValue = Left(objTempValue, CInt(arrFieldProp(i, 5)))
                                    End If
                                    strUpdateValue = strUpdateValue & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, , "N", arrFieldProp(i, 5)) & ", "
                                    If arrFieldProp(i, 43) = "Y" Then
                                        strUpdateValue = strUpdateValue & arrFieldProp(i, 44) & " = " & CommonRef.SQLFieldType(Sys, Soundex(objTempValue), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, , "N", arrFieldProp(i, 5)) & ", "
                                    End If
                                Else
                                    ' A cleared text field is set to Null on update regardless of
                                    ' intDBType, unlike the memo branch above.
                                    strUpdateValue = strUpdateValue & arrFieldProp(i, 0) & " = Null, "
                                End If
                            End If
                        Case "D"
                            If arrFieldProp(i, 16) = "N" Then
                                If Utility.IsEmptyDate(objTempValue) = False Then
                                    strUpdateValue = strUpdateValue & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType) & ", "
                                Else
                                    strUpdateValue = strUpdateValue & arrFieldProp(i, 0) & " = Null, "
                                End If

                            End If
                        Case "N", "S", "A"
                            ' Generated key columns (type "A") are never placed in the SET list,
                            ' so the key is not overwritten on edit.
                            If arrFieldProp(i, 16) = "N" And arrFieldProp(i, 1) <> "A" Then
                                If (Trim(objTempValue) <> vbNullString AndAlso objTempValue <> 0) Or arrFieldProp(i, 20) = "Y" Then
                                    strUpdateValue = strUpdateValue & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType) & ", "
                                Else
                                    strUpdateValue = strUpdateValue & arrFieldProp(i, 0) & " = Null, "
                                End If

                            End If

                        Case "B"
                            If Len(Trim(objTempValue)) = 0 Then
                                objTempValue = "N"
                            End If
                            If arrFieldProp(i, 16) = "N" Then
                                ' Booleans are always written when column 16 is "N", because a
                                ' blank input has already become "N".
                                strUpdateValue = strUpdateValue & arrFieldProp(i, 0) & " = " & CommonRef.SQLFieldType(Sys, objTempValue, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, , arrFieldProp(i, 28)) & ", "
                            End If

                    End Select
                End If
            Next i
            ' Every appended part ends with ", ", so two characters are dropped before closing the
            ' column lists.
            strCols = Left(strCols, Len(strCols) - 2) & ") "
            strVals = Left(strVals, Len(strVals) - 2) & ") "
            ' The value list may be empty if no row had "N" in column 16; the trim runs only when
            ' text exists.
            If Len(Trim(strInsertSQL)) > 0 Then
                strInsertSQL = Left(strInsertSQL, Len(strInsertSQL) - 2)
            End If
            ' Lookup conditions end with " AND " (five characters); for example, "WHERE a = 1 AND
            ' " becomes "WHERE a = 1".
            strWhere = Left(strWhere, Len(strWhere) - 5)
            strCols = strCols & "VALUES (" & strInsertSQL & ")"
            ' The audit values start with the UTC time and the user code with single quotes
            ' doubled, followed by the same values as the main insert.
            strVals = strVals & "VALUES (" & SQLDate(Sys.DBType, NowUTC(Sys), NowUTC(Sys)) & ", N'" & Replace(Sys.objSecurity.UserCode, "'", "''") & "', " & strInsertSQL & ")"
            If Activity <> "ADD" Then
                ' The WHERE clause compares the key column from ConvertSysRowID with
                ' r_strSysRowID, formatted according to strSysRowIDType.
                strUpdateValue = Left(strUpdateValue, Len(strUpdateValue) - 2) & " "
                strUpdateValue = strUpdateValue & "WHERE " & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(r_strSysRowID, strSysRowIDType)
            End If
            ' ValidCol runs with code 4 after all statements are built and before any of them is
            ' executed.
            ValidCol(Sys, arrFieldProp, , 4, TableNumber, Activity, g_strAction, HideDelete, , , , , , , , , , , , WhereClause)
            If Activity = "ADD" Then
                If isdoautoincrement = True Then
                    ' SET NOCOUNT ON stops the insert's row count from being returned as a result,
                    ' so the first result read is the @@IDENTITY value.
                    strCols = "SET NOCOUNT ON " & strCols & " SELECT @@IDENTITY As RowID"
                    If Sys.objSWCommonDB.OpenSQL(strCols, rsTemp) Then
                        If Not IsNothing(rsTemp) Then
                            ' The first column of the first result row is the new key; it is
                            ' copied both to the caller and to the shared Sys state.
                            r_strSysRowID = rsTemp(0, 0)
                            Sys.SysRowID = rsTemp(0, 0)
                        End If
                    End If
                Else
                    Sys.objSWCommonDB.ExecuteSQL(strCols)
                    ' Without a generated key, the row is found again by the "A"-flagged column
                    ' values collected in strWhere.
                    If Sys.objSWCommonDB.OpenSQL(strWhere, rsTemp) Then
                        If Not IsNothing(rsTemp) Then
                            r_strSysRowID = rsTemp(0, 0)
                            Sys.SysRowID = rsTemp(0, 0)
                        End If
                    End If
                End If
            Else
                ' Edits run only the UPDATE; the key is unchanged, so r_strSysRowID is left as
                ' passed in.
                Sys.objSWCommonDB.ExecuteSQL(strUpdateValue)
            End If
            ' The audit insert runs after the main statement for both ADD and edit, using the
            ' values posted in this request.
            If v_blnAuditTable = True Then
                Sys.objSWCommonDB.ExecuteSQL(strVals)
            End If
            ' ValidCol code 3 runs only after a successful save, before Activity is reset.
            ValidCol(Sys, arrFieldProp, , 3, TableNumber, Activity, g_strAction, HideDelete, , , , , , , , , , , , WhereClause)
            ' Resetting Activity through the ByRef parameter stops the caller from treating this
            ' request as a pending add or edit again.
            Activity = "NOACT"
        Else
            ' When ValidRef fails, no statements run and Activity is left unchanged.
            SaveReference = False
        End If
        ' ValidCol code 2 runs on both outcomes, with the possibly reset Activity.
        ValidCol(Sys, arrFieldProp, , 2, TableNumber, Activity, g_strAction, HideDelete, , , , , , , , , , , , WhereClause)

    End Function


End Class
