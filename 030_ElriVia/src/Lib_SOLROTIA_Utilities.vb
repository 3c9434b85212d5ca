Module Lib_SOLROTIA_Utilities
    Public Function SOLROTIA_AMPM(V_strTime As String, Optional V_strKeyword As String = "tt") As String
        ' Returns V_strTime converted from Military time to Standard (AM/PM) time
        ' V_strTime must be an string in the format of "HH:MM'
        Dim v_dtmTime As Date = Nothing
        Dim v_strHour As String = ""
        Dim v_strMinute As String = ""
        ' -- ver2.4
        Dim v_strAMPM As String
        v_strAMPM = ""
        ' -- test to see if time can be converted
        If Len(Trim(V_strTime)) < 5 Then SOLROTIA_AMPM = Space(Len(V_strTime)) : Exit Function
        If Val(Left(V_strTime, 2)) < 0 Or Val(Left(V_strTime, 2)) > 24 Then SOLROTIA_AMPM = Space(Len(V_strTime)) : Exit Function
        If Val(Mid(V_strTime, 4, 2)) < 0 Or Val(Mid(V_strTime, 4, 2)) > 59 Then SOLROTIA_AMPM = Space(Len(V_strTime)) : Exit Function
        ' -- Convert time
        v_dtmTime = SOLROTIA_TimeValue(V_strTime)
        SOLROTIA_AMPM = Format(v_dtmTime, "HH:mm")

        ' -- ver 2.4 Modified
        If V_strKeyword <> "tt" And V_strKeyword <> "t" Then Exit Function
        ' Hours below 12 are AM, and midnight's "00:" becomes "12:". For example, "00:30" gives
        ' "12:30AM". Keyword "t" puts a space before AM or PM.
        If Val(Left(SOLROTIA_AMPM, 2)) < 12 Then SOLROTIA_AMPM = Replace(SOLROTIA_AMPM, "00:", "12:") & IIf(V_strKeyword = "tt", "", " ") & "AM" : Exit Function
        If Val(Left(SOLROTIA_AMPM, 2)) = 12 Then SOLROTIA_AMPM = SOLROTIA_AMPM & IIf(V_strKeyword = "tt", "", " ") & "PM" : Exit Function
        ' Afternoon hours drop 12 and are zero-padded, and Mid keeps ":mm". For example, "15:45"
        ' gives "03:45PM".
        SOLROTIA_AMPM = Utility.PadLeft(Val(Left(SOLROTIA_AMPM, 2)) - 12, 2, "0") & Mid(SOLROTIA_AMPM, 3, 3) & IIf(V_strKeyword = "tt", "", " ") & "PM"
    End Function

    Public Function SQL_WildCard(v_intDBType As Int32, Optional v_blnAddApostrophe As Boolean = False) As String
        ' Return SQL wild card character according to database type
        Return "%" & IIf(v_blnAddApostrophe, "'", "")
    End Function

    Public Function SOLROTIA_TimeValue(v_dtmDate As Object)
        On Error GoTo LocalErr
        SOLROTIA_TimeValue = CDate(TimeValue(v_dtmDate))
        Exit Function
LocalErr:
        ' Text that can't be read as a time gives the current time instead of an error.
        SOLROTIA_TimeValue = CDate(TimeValue(Now))
    End Function


    Public Function SOLROTIA_Date(Optional v_dtmDate As Object = Nothing, Optional V_strKeyword As String = "SHORT") As Date
        ' Returns the current date unless v_dtmDate is set
        ' V_strKeyword = "EMPTY" returns nothing
        ' V_strKeyword = "GENERAL" returns the general format mm/dd/yyyy hn:un:sc AM/PM
        ' V_strKeyword = Else returns short style format mm/dd/yyyy
        If V_strKeyword = "EMPTY" Then Return SOLROTIA_Date
        If V_strKeyword = "GENERAL" Then V_strKeyword = "General Date" Else V_strKeyword = "Short Date"
        If IsNothing(v_dtmDate) Then Return Format(Now(), V_strKeyword)
        Return Format(SOLROTIA_D_FixNull(v_dtmDate), V_strKeyword)
    End Function

    Public Function SOLROTIA_D_FixNull(V_varValue) As Date
        ' Changes DB Null or a value that is not a date to an empty date
        Return IIf(IsDBNull(V_varValue) Or Not IsDate(V_varValue), Nothing, V_varValue)
    End Function

End Module
