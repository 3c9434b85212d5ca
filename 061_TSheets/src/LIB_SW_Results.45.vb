' Builds a readable sentence describing one stored activity recurrence rule. The function reads
' the Results_Recurrences row for the given id and decodes the Pattern code plus fixed-position
' digits in parameter1 or parameter2 into a phrase. It then appends the start and end dates, and
' either "lasting all day" or a time range. If the query fails or finds no row, it returns an
' empty string.
Imports Telerik.Web.UI
Imports BelnoRen.Core.Notifications
Imports System.Net.Mail
Imports BelnoRen.Core
Imports BelnoRen.Proto
Imports Newtonsoft.Json

Partial Public Module Lib_SW_Results
    Public Function ActivityRecurrencePattern(ByRef Sys As CommonSystem.clsSystem, v_lngRecurID As Long) As String
        Dim v_Ret As String = ""
        Dim v_Set As New CommonDBLayer.Arrayset
        Dim v_strSQL As String = ""
        Dim v_pattern As String = ""
        Dim v_everyDays As Integer = 0
        Dim i As Integer = 0
        Dim v_strWeekdays As String = ""
        v_strSQL = "SELECT * FROM Results_Recurrences WHERE RecurrenceID = " & v_lngRecurID
        If (Sys.objCommonDB.OpenArraySet(v_strSQL, v_Set) = False) OrElse v_Set.IsEmptySet Then
            '
        Else
            With v_Set
                ' Pattern 0 is daily, 1 weekly, 2 monthly and 3 yearly. Any other code leaves the
                ' phrase empty, so only the prefix and dates are returned.
                Select Case CInt(.DefField("Pattern").Value)
                    Case 0
                        v_everyDays = Val(.DefField("parameter1").Value)
                        ' Val yields 0 for a zero or non-numeric parameter1, which means weekdays
                        ' only. A value of 1 gives "every day" and 3 gives "every 3 days".
                        If (v_everyDays = 0) Then
                            v_pattern = "every weekday"
                        Else
                            v_pattern = "every " & IIf(v_everyDays > 1, Trim(Str(v_everyDays)) & " days", "day")
                        End If
                    Case 1
                        ' Weekly parameter1 holds a three-digit interval followed by seven 0/1
                        ' flags starting on Monday. For example, "0021010000" gives "every 2 weeks
                        ' on Mon, Wed".
                        v_everyDays = Val(Left(.DefField("parameter1").Value, 3))
                        v_pattern = "every " & IIf(v_everyDays > 1, Trim(Str(v_everyDays)) & " weeks", "week") & " on "
                        For i = 1 To 7
                            If Mid(.DefField("parameter1").Value, i + 3, 1) = 1 Then
                                v_strWeekdays = v_strWeekdays & IIf(v_strWeekdays = "", "", ", ") & WeekdayName(i, True, FirstDayOfWeek.Monday)
                            End If
                        Next
                        v_pattern = v_pattern & v_strWeekdays
                    Case 2
                        '   Monthly - commonly listed as the nth day of every n months
                        If (.DefField("parameter1").Value > "") Then
                            ' Monthly parameter1 holds a two-digit day and then a two-digit
                            ' interval. For example, "1503" gives "on day 15 of every 3 months".
                            v_everyDays = Val(Mid(.DefField("parameter1").Value, 3, 2))
                            v_pattern = "on day " & Trim(Str(Val(Left(.DefField("parameter1").Value, 2)))) & " of every " & IIf(v_everyDays > 1, Trim(Str(v_everyDays)) & " months", "month")
                        Else
                            '   Alternately listed as the first, second, third, fourth or last (weekday|weekend day|day name) of every n months
                            v_everyDays = Val(Left(.DefField("parameter2").Value, 2))
                            ' parameter2 holds a zero-based ordinal code (digits 1-2), a day-kind
                            ' code (3-4) and an interval (5-6). For example, "040201" gives "on
                            ' the last weekend day of every month". A code outside the Choose
                            ' range yields Nothing, which concatenates as an empty string.
                            v_pattern = "on the " & Choose(v_everyDays + 1, "1st", "2nd", "3rd", "4th", "last") & " "
                            v_everyDays = Val(Mid(.DefField("parameter2").Value, 3, 2))
                            v_pattern = v_pattern & Choose(v_everyDays + 1, "day", "weekday", "weekend day", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday") & " "
                            v_everyDays = Val(Mid(.DefField("parameter2").Value, 5, 2))
                            v_pattern = v_pattern & "of every " & IIf(v_everyDays > 1, Trim(Str(v_everyDays)) & " months", "month")
                        End If
                    Case 3
                        If (.DefField("parameter1").Value > "") Then
                            '   Yearly - sample is every November 10
                            v_everyDays = Val(Left(.DefField("parameter1").Value, 2))
                            ' The month is stored zero-based, hence the +1. For example, "1010"
                            ' gives "every November 10".
                            v_pattern = "every " & MonthName(v_everyDays + 1, False)
                            v_everyDays = Val(Mid(.DefField("parameter1").Value, 3, 2))
                            v_pattern = v_pattern & " " & Trim(Str(v_everyDays))
                        Else
                            '   Yearly - sample is the third Tuesday of November
                            v_everyDays = Val(Left(.DefField("parameter2").Value, 2))
                            ' This uses the same ordinal and day-kind codes as the monthly form,
                            ' with digits 5-6 holding a zero-based month. For example, "020510"
                            ' gives "on the 3rd Tuesday of November".
                            v_pattern = "on the " & Choose(v_everyDays + 1, "1st", "2nd", "3rd", "4th", "last") & " "
                            v_everyDays = Val(Mid(.DefField("parameter2").Value, 3, 2))
                            v_pattern = v_pattern & Choose(v_everyDays + 1, "day", "weekday", "weekend day", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday") & " "
                            v_everyDays = Val(Mid(.DefField("parameter2").Value, 5, 2))
                            v_pattern = v_pattern & "of " & MonthName(v_everyDays + 1, False)
                        End If
                End Select
                '   Add beginning and end dates.
                If (.DefField("AllDayActivity").Value = "Y") Then
                    v_pattern = "Recurrence: Occurs " & v_pattern & " effective " & Format(.DefField("StartDate").Value, "Short Date") & " until " & Format(.DefField("EndByDate").Value, "Short Date") & " lasting all day"
                Else
                    ' The end time is StartDate plus DurationTotal minutes. For example, a 9:00
                    ' start with a duration of 90 ends at 10:30.
                    v_pattern = "Recurrence: Occurs " & v_pattern & " effective " & Format(.DefField("StartDate").Value, "Short Date") & " until " & Format(.DefField("EndByDate").Value, "Short Date") & " from " & Format(.DefField("StartDate").Value, "Medium Time") & " to " & Format(DateAdd("n", .DefField("DurationTotal").Value, .DefField("StartDate").Value), "Medium Time")
                End If
            End With
            v_Ret = v_pattern
        End If
        ' Stays empty when the lookup failed or found no row.
        Return v_Ret
    End Function

End Module
