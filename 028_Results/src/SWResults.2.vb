' Builds readable text for activity recurrences and holds two small SQL helpers.
' ActivityRecurrencePattern reads one Results_Recurrences row through CommonDB. It decodes the
' Pattern code and the digit strings packed into parameter1 and parameter2 into a phrase, then
' wraps that phrase with the start and end dates and either "all day" or a time range. AddAnd
' joins criteria fragments, and AddContactCategoryRecord inserts a category row under a newly
' allocated ID.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports CommonDBLayer

Partial Module SWResults

    Public Function ActivityRecurrencePattern(recurrenceID As Integer) As String
        Dim tempSet As Arrayset = Nothing
        Dim SQL As String
        Dim Result As String = ""
        Dim Pattern As Short
        Dim Temp As Short
        Dim TempList As String = ""
        SQL = "SELECT * FROM Results_Recurrences WHERE RecurrenceID = " & recurrenceID
        ' An empty string comes back both when the query fails and when no recurrence row matches.
        If Not CommonDB.OpenArraySet(SQL, tempSet) OrElse tempSet.IsEmptySet Then Return ""
        With tempSet
            Select Case .Fields("Pattern").Value
                Case "0" 'Daily
                    ' A daily parameter1 of 0 means weekdays only; otherwise it is the day
                    ' interval, so "3" gives "every 3 days" and "1" gives "every day".
                    Pattern = Val(.Fields("parameter1").Value)

                    If Pattern = 0 Then
                        Result = "every weekday"
                    Else
                        Result = "every " & VB.IIf(Pattern > 1, Trim$(Str$(Pattern)) & " days", "day")
                    End If

                Case "1" 'weekly
                    ' In a weekly parameter1, the first three characters hold the week interval
                    ' and the next seven are flags in WeekdayName order. For example, "0020100010"
                    ' has flags 2 and 6 set, so those two abbreviated day names follow "every 2
                    ' weeks on".
                    Pattern = Val(VB.Left$(.Fields("parameter1").Value, 3))
                    Result = "every " & VB.IIf(Pattern > 1, Trim$(Str$(Pattern)) & " weeks", "week") & " on "

                    For Temp = 1 To 7
                        If Mid(.Fields("parameter1").Value, Temp + 3, 1) = "1" Then
                            TempList = TempList & IIf(TempList = "", "", ", ") & WeekdayName(Temp, True)
                        End If
                    Next Temp

                    Result = Result & TempList

                Case "2" 'monthly
                    ' A non-empty parameter1 means a fixed day of the month: characters 1-2 are
                    ' the day and 3-4 the interval, so "1502" gives "on day 15 of every 2 months".
                    If .Fields("parameter1").Value > "" Then
                        Pattern = Val(Mid$(.Fields("parameter1").Value, 3, 2))
                        Result = "on day " & Trim$(Str$(Val(VB.Left$(.Fields("parameter1").Value, 2)))) & " of every " & VB.IIf(Pattern > 1, Trim$(Str$(Pattern)) & " months", "month")
                    Else
                        ' Otherwise parameter2 packs three two-digit zero-based codes: ordinal,
                        ' day kind and month interval. Choose is one-based, hence the +1.
                        Pattern = Val(VB.Left$(.Fields("parameter2").Value, 2))
                        Result = "on the " & VB.Choose(Pattern + 1, "1st", "2nd", "3rd", "4th", "last") & " "

                        Pattern = Val(Mid$(.Fields("parameter2").Value, 3, 2))
                        Result = Result & VB.Choose(Pattern + 1, "day", "weekday", "weekend day", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday") & " "

                        Pattern = Val(Mid$(.Fields("parameter2").Value, 5, 2))
                        Result = Result & "of every " & VB.IIf(Pattern > 1, Trim$(Str$(Pattern)) & " months", "month")
                    End If

                Case "3" 'yearly
                    If .Fields("parameter1").Value > "" Then
                        Pattern = Val(VB.Left$(.Fields("parameter1").Value, 2))
                        ' Yearly month codes are zero-based, so MonthName takes the code plus one;
                        ' characters 3-4 give the day, so "0314" yields "every" plus the fourth
                        ' month's name and " 14".
                        Result = "every " & MonthName(Pattern + 1)
                        Pattern = Val(Mid$(.Fields("parameter1").Value, 3, 2))
                        Result = Result & " " & Trim$(Str$(Pattern))
                    Else
                        Pattern = Val(VB.Left$(.Fields("parameter2").Value, 2))
                        Result = "on the " & VB.Choose(Pattern + 1, "1st", "2nd", "3rd", "4th", "last") & " "

                        Pattern = Val(Mid$(.Fields("parameter2").Value, 3, 2))
                        Result = Result & VB.Choose(Pattern + 1, "day", "weekday", "weekend day", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday") & " "

                        Pattern = Val(Mid$(.Fields("parameter2").Value, 5, 2))
                        ' Here parameter2 characters 5-6 hold a zero-based month code instead of
                        ' an interval.
                        Result = Result & "of " & MonthName(Pattern + 1)
                    End If
            End Select

            ' An all-day flag of "Y" drops the time range. Otherwise the end time is StartDate
            ' plus Durationtotal minutes.
            If .Fields("Alldayactivity").Value = "Y" Then
                Result = "Recurrence: Occurs " & Result & " effective " & VB6.Format(.Fields("StartDate").Value, "Short Date") & " until " & VB6.Format(.Fields("EndByDate").Value, "Short Date") & " lasting all day"
            Else
                Result = "Recurrence: Occurs " & Result & " effective " & VB6.Format(.Fields("StartDate").Value, "Short Date") & " until " & VB6.Format(.Fields("EndByDate").Value, "Short Date") & " from " & VB6.Format(.Fields("StartDate").Value, "Medium Time") & " to " & VB6.Format(DateAdd(DateInterval.Minute, .Fields("Durationtotal").Value, .Fields("StartDate").Value), "Medium Time")
            End If
        End With

        tempSet = Nothing
        Return Result
    End Function


    Public Function AddAnd(ByVal criteria As String) As String

        ' Empty or blank criteria return a single space rather than a trailing AND, so callers can
        ' concatenate either result directly.
        If Len(Trim$(criteria)) > 0 Then
            Return criteria & " AND "
        Else
            Return " "
        End If

    End Function

    Public Sub AddContactCategoryRecord(ByVal contactID As Integer, ByVal categoryCode As String)
        Dim sql As String
        Dim categoryID As Integer

        ' The key comes from the sequence table before the insert, so the INSERT supplies
        ' CategoryID itself.
        Categoryid = NewSeqID(CommonDB, "Results_ContactCategories", "CategoryID", "SeqNumbers", "Results_ContactCategories", True)

        ' The current user and time fill both the added and the updated columns. Text values go
        ' through ApostropheConvert, and dates are formatted by SQLDate for the active database
        ' type.
        sql = "INSERT INTO Results_ContactCategories (" & _
                "CategoryID, " & _
                "ContactID, " & _
                "CategoryCode, " & _
                "AddedBy, " & _
                "AddedOn, " & _
                "UpdatedBy, " & _
                "UpdatedOn) " & _
                            "VALUES (" & _
                CategoryID & ", " & _
                contactID & ", " & _
                "'" & ApostropheConvert(CategoryCode) & "', " & _
                "'" & ApostropheConvert(Security.ProperUserID) & "', " & _
                SQLDate(Sys.DB_Type, Now, Now) & ", " & _
                "'" & ApostropheConvert(Security.ProperUserID) & "', " & _
                SQLDate(Sys.DB_Type, Now, Now) & " )"

        CommonDB.ExecuteSQL(sql)

    End Sub

End Module
