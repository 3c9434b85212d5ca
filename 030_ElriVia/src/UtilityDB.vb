' Builds SQL literal text from values and dates, and hands out sequence numbers stored in a
' sequence table. SQLStr and DF start from the unquoted word Null and replace it with a quoted
' literal only when they have a usable value, so callers can splice the result straight into
' statement text. NewSeqID reads the stored counter through the clsCommonDBLayer passed in and
' writes back the next value. Unless forced, it also lifts that value above the current maximum of
' the data column. When there is no stored counter, it inserts one.
Imports CommonDBLayer

Module UtilityDB

    '---------------------------------------------------------------------------
    Function SQLStr(ByVal v_lngColType As Long, ByVal v_varValue As Object) As String

        '---------------------------------------------------------------------------
        ' v_varValue = value to be converted
        ' v_lngColType = column data type
        '---------------------------------------------------------------------------

        SQLStr = "Null"

        ' The result starts as the literal Null, so a quoted type given Nothing, or a date type
        ' given Nothing or an empty date, yields unquoted Null.
        Select Case v_lngColType

            ' The value for these type codes goes through ApConv and is then wrapped in single
            ' quotes.
            Case 18, 18, 18, 18, 1, 1, 18

                If Not IsNothing(v_varValue) Then

                    SQLStr = "'" & ApConv(v_varValue) & "'"

                End If

            Case 16, 133, 134, 135

                ' And does not short-circuit, so IsEmptyDate is still called when the value is
                ' Nothing.
                If Not IsNothing(v_varValue) And Not IsEmptyDate(v_varValue) Then

                    ' HH gives a 24-hour clock, so 2 PM is written as 14, and the quotes make the
                    ' whole stamp a string literal.
                    SQLStr = "'" & Format(v_varValue, "yyyy-MM-dd HH:mm:ss") & "'"

                End If

            ' Concatenating with "" converts the number to its text form, but it turns Nothing
            ' into an empty string rather than Null.
            Case Else

                ' values that need no alteration - integers and floats
                SQLStr = "" & v_varValue

        End Select

    End Function

    '------------------------------------------------------------------------------
    Function DF(ByVal dDate As Date, Optional ByVal tTime As Object = Nothing) As String

        '------------------------------------------------------------------------------
        ' purpose: parse a date / time for insertion into database
        '------------------------------------------------------------------------------

        DF = "Null"

        If IsDate(dDate) Then

            dDate = dDate

            ' With no time argument only the date part is written. With one, a space and HH:mm:ss
            ' taken from tTime follow it. In both cases any time held in dDate is dropped.
            If IsNothing(tTime) Then

                DF = "'" & Format(dDate, "yyyy-MM-dd") & "'"

            Else

                ' A value that parses as a date is converted, so Format receives a Date.
                If IsDate(tTime) Then tTime = CDate(tTime)

                DF = "'" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "'"

            End If

        End If

    End Function

    ''' <summary>
    ''' Returns the next number for a key column and keeps the counter in v_strSeqFieldName of
    ''' v_strSeqTableName. If the first read fails, the function exits before assigning a result, so
    ''' it returns 0.
    ''' </summary>
    Function NewSeqID(ByVal r_objCommonDB As clsCommonDBLayer,
                ByVal v_strTableName As String,
                ByVal v_strFieldName As String,
                ByVal v_strSeqTableName As String,
                ByVal v_strSeqFieldName As String,
                Optional ByVal v_blnForceSequence As Boolean = False) As Long

        '------------------------------------------------------------------------------
        ' purpose: calculate and return a new sequence number.  The function will increment
        '          the current sequence number by 1 and return the value
        '------------------------------------------------------------------------------

        ' <local variables>
        ' v_objValue = value of SQL query.

        Dim v_objValue As Object = Nothing
        Dim v_objMaxValue As Object = Nothing
        Dim v_strSql As String = ""
        ' Starts at 1, so an empty sequence table combined with no existing data seeds the counter
        ' at 1.
        Dim v_lngSeqID As Long = 1

        v_strSql = "SELECT " & v_strSeqFieldName & " " & _
                  "FROM " & v_strSeqTableName

        If r_objCommonDB.OpenSQL(v_strSql, v_objValue) Then
            ' The counter is read from cell (0, 0) of the returned array. Nothing sends control to
            ' the Else branch, which creates the counter row.
            If Not IsNothing(v_objValue) Then

                ' + binds tighter than &, so the addition is done before concatenation. For
                ' example, a stored 41 gives SET ... = 42 and a result of 42. The counter is
                ' advanced before the conflict check below.
                r_objCommonDB.ExecuteSQL("UPDATE " & v_strSeqTableName & " " & _
                          "SET " & v_strSeqFieldName & " = " & NC(v_objValue(0, 0)) + 1)

                v_lngSeqID = NC(v_objValue(0, 0)) + 1

                '---------------------------------------------------
                'If v_blnForceSequence is true then don't check if sequence number has conflict with current data.
                '---------------------------------------------------
                If Not v_blnForceSequence Then
                    v_strSql = "SELECT Max(" & v_strFieldName & ") " & _
                              "FROM " & v_strTableName
                    If r_objCommonDB.OpenSQL(v_strSql, v_objMaxValue) Then
                        If Not IsNothing(v_objMaxValue) Then
                            ' If the data already holds a higher key, the counter jumps past it.
                            ' For example, with a stored 41 and Max 57, the counter is set to 58
                            ' and 58 is returned. With Max 30 instead, the value stays at 42.
                            If Val(NC(v_objMaxValue(0, 0))) > NC(v_objValue(0, 0)) Then
                                r_objCommonDB.ExecuteSQL("UPDATE " & v_strSeqTableName & " " & _
                                          "SET " & v_strSeqFieldName & " = " & NC(v_objMaxValue(0, 0)) + 1)

                                v_lngSeqID = NC(v_objMaxValue(0, 0)) + 1
                            End If
                        End If
                    End If

                End If

            Else
                ' With no stored counter, the value becomes Max + 1 of the data column. It stays 1
                ' when the maximum is missing or not positive, or when forcing skips the check.
                If Not v_blnForceSequence Then
                    v_strSql = "SELECT Max(" & v_strFieldName & ") " & _
                              "FROM " & v_strTableName
                    If r_objCommonDB.OpenSQL(v_strSql, v_objMaxValue) Then
                        If Not IsNothing(v_objMaxValue) Then
                            If Val(NC(v_objMaxValue(0, 0))) > 0 Then
                                v_lngSeqID = NC(v_objMaxValue(0, 0)) + 1
                            End If
                        End If
                    End If
                End If

                ' Seeds the counter row with the value about to be returned, so the next call
                ' takes the update path.
                r_objCommonDB.ExecuteSQL("INSERT INTO " & v_strSeqTableName & " " & _
                     "(" & v_strSeqFieldName & ") " & _
                      "VALUES " & "(" & v_lngSeqID & ")")
            End If
        Else
            Exit Function
        End If

        NewSeqID = v_lngSeqID

    End Function

End Module
