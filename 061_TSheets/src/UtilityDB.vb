' Helpers for building SQL text. NewSeqID hands out the next ID from a counter table that it keeps
' ahead of the data table's largest value. SQLStr and DF turn values into SQL literals, and SQLStr
' returns the text Null when there is no value to write.
Imports CommonDBLayer

Public Module UtilityDB

    ''' <summary>
    ''' Returns 1 if the counter query fails. When a counter row exists, it is bumped to Seq+1.
    ''' Unless v_blnForceSequence is set, a larger Max in the data table moves it further: Seq=10
    ''' with Max=15 stores 11, then 16, and returns 16, while Max=10 returns 11.
    ''' </summary>
    Public Function NewSeqID(ByVal r_objCommonDB As clsCommonDBLayer, _
                             ByVal v_strTableName As String, _
                             ByVal v_strFieldName As String, _
                             ByVal v_strSeqTableName As String, _
                             ByVal v_strSeqFieldName As String, _
                             Optional ByVal v_blnForceSequence As Boolean = False _
                            ) As Long

        Dim Seq As Object = Nothing
        Dim Max As Object = Nothing
        Dim strSQL As String = ""
        Dim lngNewSeq As Long = 1

        strSQL = "SELECT " & v_strSeqFieldName & " FROM " & v_strSeqTableName

        If r_objCommonDB.OpenSQL(strSQL, Seq, Nothing, False) Then

            If Not IsNothing(Seq) Then

                strSQL = "UPDATE " & v_strSeqTableName & " SET " & v_strSeqFieldName & " = " & NC(Seq(0, 0)) + 1
                r_objCommonDB.ExecuteSQL(strSQL)

                lngNewSeq = NC(Seq(0, 0)) + 1

                If Not v_blnForceSequence Then
                    strSQL = "SELECT Max(" & v_strFieldName & ") FROM " & v_strTableName
                    If r_objCommonDB.OpenSQL(strSQL, Max, Nothing, False) Then
                        If Not IsNothing(Max) Then
                            If Val(NC(Max(0, 0))) > NC(Seq(0, 0)) Then
                                strSQL = "UPDATE " & v_strSeqTableName & " SET " & v_strSeqFieldName & " = " & NC(Max(0, 0)) + 1
                                r_objCommonDB.ExecuteSQL(strSQL)
                                lngNewSeq = NC(Max(0, 0)) + 1
                            End If
                        End If
                    End If
                End If

            Else

                ' With no counter row yet, the new ID is Max+1, or 1 for an empty table or when
                ' forced. A counter row is then inserted with that value.
                If Not v_blnForceSequence Then
                    strSQL = "SELECT Max(" & v_strFieldName & ") FROM " & v_strTableName
                    If r_objCommonDB.OpenSQL(strSQL, Max, Nothing, False) AndAlso Not IsNothing(Max) Then
                        If Val(NC(Max(0, 0))) > 0 Then lngNewSeq = NC(Max(0, 0)) + 1
                    End If
                End If
                strSQL = "INSERT INTO " & v_strSeqTableName & " (" & v_strSeqFieldName & ") VALUES (" & lngNewSeq & ")"
                r_objCommonDB.ExecuteSQL(strSQL)
            End If

        End If

        NewSeqID = lngNewSeq

    End Function

    ''' <summary>
    ''' Codes 1 and 18 give a quoted string via ApConv, and codes 16 and 133–135 give a quoted
    ''' yyyy-MM-dd HH:mm:ss date. Any other code gives the value's text unquoted, so SQLStr(5, 42)
    ''' gives 42 and SQLStr(5, Nothing) gives Null.
    ''' </summary>
    Public Function SQLStr(ByVal v_lngColType As Long, ByVal v_varValue As Object) As String
        Dim strValue As String = "Null"
        Select Case v_lngColType
            Case 18, 18, 18, 18, 1, 1, 18
                If Not IsNothing(v_varValue) Then strValue = "'" & ApConv(CStr(v_varValue)) & "'"
            Case 16, 133, 134, 135
                If Not IsNothing(v_varValue) And Not IsEmptyDate(v_varValue) Then strValue = "'" & Format(CDate(v_varValue), "yyyy-MM-dd HH:mm:ss") & "'"
            Case Else
                If ("" & v_varValue) <> "" Then strValue = "" & v_varValue
        End Select
        SQLStr = strValue
    End Function

    ''' <summary>
    ''' Without tTime, the result is a quoted date only. With tTime, its time part is appended, so a
    ''' date with tTime "14:30" gives 'yyyy-MM-dd 14:30:00'.
    ''' </summary>
    Public Function DF(ByVal dDate As Date, _
                       Optional ByVal tTime As Object = Nothing) As String
        DF = "Null"
        If IsDate(dDate) Then
            dDate = CDate(dDate)
            If IsNothing(tTime) Then
                DF = "'" & Format(dDate, "yyyy-MM-dd") & "'"
            Else
                If IsDate(tTime) Then tTime = CDate(tTime)
                DF = "'" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "'"
            End If
        End If
    End Function

End Module
