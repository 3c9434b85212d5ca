' Builds a readable recurrence sentence for an activity from one row of Results_Recurrences. The
' row is looked up by recurrence ID, and Pattern 0 to 3 selects daily, weekly, monthly or yearly
' wording, decoded from fixed-width digit fields in parameter1 or parameter2. The phrase is then
' wrapped with the start and end dates, plus either "lasting all day" or a from/to time range.
Imports CommonSystem
Imports CommonDBLayer

Partial Module Lib_SW_Results

    ''' <summary>
    ''' Returns "" when the query fails or finds no row, and reads only the first row (index 0) of
    ''' the result.
    ''' </summary>
    Public Function ActivityRecurrencePattern(ByRef Sys As clsSystem, ByVal v_lngRecurID As Long) As String

        ActivityRecurrencePattern = ""

        Dim objRecurSet As New Arrayset
        Dim strSQL As String
        Dim strOutput As String
        Dim intDuration As Integer
        Dim intDay As Integer
        Dim strOrdinal As String

        'Initialise
        strSQL = ""
        strOutput = ""
        intDuration = 0
        intDay = 0
        strOrdinal = ""

        'Get the pattern from the DB
        strSQL = "SELECT * FROM Results_Recurrences WHERE RecurrenceID = " & v_lngRecurID

        ' OrElse skips IsEmptySet when the open fails, and leaving early keeps the "" set above.
        If Not Sys.objCommonDB.OpenArraySet(strSQL, objRecurSet) OrElse objRecurSet.IsEmptySet Then
            'Was there no data returned
            Exit Function
        End If

        With objRecurSet

            Select Case CInt(.DefField("Pattern").Value(0))

                Case 0
                    'Daily.  Are we doing days or weekdays
                    intDuration = Val(.DefField("parameter1").Value(0))
                    ' A parameter1 of 0 (or text Val cannot parse) means weekdays only; "3" gives
                    ' "every 3 days" and "1" gives "every day".
                    If intDuration = 0 Then
                        strOutput = "every weekday"
                    Else
                        strOutput = "every " & IIf(intDuration > 1, Trim(Str(intDuration)) & " days", "day")
                    End If

                Case 1
                    'Weekly.  Frequency and weekdays
                    intDuration = Val(Left(.DefField("parameter1").Value(0), 3))
                    strOutput = "every " & IIf(intDuration > 1, Trim(Str(intDuration)) & " weeks", "week") & " on "

                    intDay = 1
                    Do
                        ' The flag for day intDay sits at position intDay+3, and vbMonday makes
                        ' WeekdayName map 1 to Monday; "0021010000" gives "every 2 weeks on Mon,
                        ' Wed" in abbreviated names.
                        If Mid(.DefField("parameter1").Value(0), intDay + 3, 1) = 1 Then
                            strOrdinal = strOrdinal & IIf(strOrdinal = "", "", ", ") & WeekdayName(intDay, True, vbMonday)
                        End If
                        intDay = intDay + 1
                    Loop Until intDay > 7

                    'Append the weekdays to the output
                    strOutput = strOutput + strOrdinal

                Case 2
                    'Monthly. There are two types - a fixed day of every x months
                    'and every 2nd thursday of every month maybe
                    'Determine which
                    If .DefField("parameter1").Value(0) > "" Then
                        'Every 30th of every 2 months
                        intDuration = Val(Mid(.DefField("parameter1").Value(0), 3, 2))
                        ' Chars 1-2 are the day of month and chars 3-4 the month interval, so
                        ' "3002" gives "on day 30 of every 2 months".
                        strOutput = "on day " & Trim(Str(Val(Left(.DefField("parameter1").Value(0), 2)))) & " of every " & IIf(intDuration > 1, Trim(Str(intDuration)) & " months", "month")
                    Else
                        'Every 2nd weekday of every 1 month
                        intDuration = Val(Left(.DefField("parameter2").Value(0), 2))
                        ' Choose is 1-based, so the zero-based ordinal in chars 1-2 gets +1, and
                        ' 04 picks "last".
                        strOutput = "on the " & Choose(intDuration + 1, "1st", "2nd", "3rd", "4th", "last") & " "
                        intDuration = Val(Mid(.DefField("parameter2").Value(0), 3, 2))
                        ' Chars 3-4 pick the day kind: 00 day, 01 weekday, 02 weekend day, 03 to
                        ' 09 Sunday to Saturday.
                        strOutput = strOutput & Choose(intDuration + 1, "day", "weekday", "weekend day", "Sunday", _
                                                "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday") & " "
                        ' Chars 5-6 are the month interval, so "010401" gives "on the 2nd Monday
                        ' of every month".
                        intDuration = Val(Mid(.DefField("parameter2").Value(0), 5, 2))
                        strOutput = strOutput & "of every " & IIf(intDuration > 1, Trim(Str(intDuration)) & " months", "month")
                    End If

                Case 3
                    'Yearly.  Either a fixed date or an ordinal given year (every 3rd thursday of May)
                    If .DefField("parameter1").Value(0) > "" Then
                        'Every 15 June for example
                        intDuration = Val(Left(.DefField("parameter1").Value(0), 2))
                        ' The month is stored zero-based, hence +1, so "0515" gives "every June
                        ' 15".
                        strOutput = "every " & MonthName(intDuration + 1, False)
                        intDuration = Val(Mid(.DefField("parameter1").Value(0), 3, 2))
                        strOutput = strOutput & " " & Trim(Str(intDuration))
                    Else
                        'Every 2nd weekday of Dec
                        intDuration = Val(Left(.DefField("parameter2").Value(0), 2))
                        strOutput = "on the " & Choose(intDuration + 1, "1st", "2nd", "3rd", "4th", "last") & " "
                        intDuration = Val(Mid(.DefField("parameter2").Value(0), 3, 2))
                        strOutput = strOutput & Choose(intDuration + 1, "day", "weekday", "weekend day", "Sunday", _
                                                "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday") & " "
                        intDuration = Val(Mid(.DefField("parameter2").Value(0), 5, 2))
                        ' The month in chars 5-6 is also zero-based, so "010111" gives "on the 2nd
                        ' weekday of December".
                        strOutput = strOutput & "of " & MonthName(intDuration + 1, False)
                    End If

            End Select

            ' Only the exact value "Y" counts as all day, and any other value gets a time range.
            If .DefField("AllDayActivity").Value(0) = "Y" Then
                strOutput = "Recurrence: Occurs " & strOutput & " effective " & Format(.DefField("StartDate").Value(0), "Short Date") & " until " & Format(.DefField("EndByDate").Value(0), "Short Date") & " lasting all day"
            Else
                ' The end time is StartDate plus DurationTotal minutes ("n"), so 09:00 with 90
                ' shows 10:30.
                strOutput = "Recurrence: Occurs " & strOutput & " effective " & Format(.DefField("StartDate").Value(0), "Short Date") & " until " & Format(.DefField("EndByDate").Value(0), "Short Date") & " from " & Format(.DefField("StartDate").Value(0), "Medium Time") & " to " & Format(DateAdd("n", .DefField("DurationTotal").Value(0), .DefField("StartDate").Value(0)), "Medium Time")
            End If

        End With ' objRecurSet

        ActivityRecurrencePattern = strOutput

    End Function
End Module
