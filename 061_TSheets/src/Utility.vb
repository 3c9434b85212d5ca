' Shared helpers for the web pages, grouped by purpose: SQL literal builders that pick Access,
' Oracle or SQL Server syntax from the database-type constants; HTML and JavaScript for a
' drop-down date picker; string padding and apostrophe escaping; row operations on two-dimensional
' arrays; reversible string encodings; and coercions of null or non-numeric values to defaults.
' The date picker needs both halves on the same page, because the anchor from BuildDateControl
' calls the SWGetDate script that AddDateScript emits. Each encoding works only with its matching
' decoder, and the keyed pairs reseed the process-wide VB random generator, which also changes
' what any other Rnd caller gets next.
Imports System.Web
Imports System.Web.UI.Page

Public Module Utility

    ''' <summary>
    ''' Database-type codes passed as intDBType to WF and SQLDate; SQLDate returns an empty string
    ''' for any value other than these three.
    ''' </summary>
    Public Const pACCESS As Integer = 0
    Public Const pORACLE As Integer = 1
    Public Const pSQLSERVER As Integer = 2

    ''' <summary>
    ''' Doubles every apostrophe so the text can go inside a single-quoted SQL literal, for example
    ''' O'Neil becomes O''Neil. In VB, Nothing compares equal to "", so a Nothing argument returns
    ''' "".
    ''' </summary>
    Public Function ApostropheConvert(ByVal value As String) As String
        Dim v_lngInstance As Integer
        If IsDBNull(value) Then Return Nothing
        If value = "" Then Return ""
        'replace apostrophes with 2 apostrophes for SQL code compatibility.
        v_lngInstance = InStr(1, value, "'", CompareMethod.Text)
        Do While v_lngInstance > 0
            value = Left(value, v_lngInstance) + "'" + Mid(value, v_lngInstance + 1)
            v_lngInstance = InStr(v_lngInstance + 2, value, "'", CompareMethod.Text)
        Loop
        Return value
    End Function

    ''' <summary>
    ''' Returns script tags that load the three calendar scripts from v_strServerName plus the
    ''' inline functions. v_strServerName must end with a slash because the asset path is appended
    ''' directly. Emit it once per page before any control built by BuildDateControl is clicked.
    ''' </summary>
    Public Function AddDateScript(ByVal v_strServerName As String) As String
        Dim v_strScript As String
        v_strScript = ""
        v_strScript = v_strScript & "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/AnchorPosition.js""></SCRIPT>" & vbCr
        v_strScript = v_strScript & "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/PopupWindow.js""></SCRIPT>" & vbCr
        v_strScript = v_strScript & "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/CalendarPopup.js""></SCRIPT>" & vbCr
        v_strScript = v_strScript & "<SCRIPT LANGUAGE=""JavaScript"">" & vbCr
        ' The page-level variables hold the three select elements of whichever control opened the
        ' calendar last, so only one popup is served at a time.
        v_strScript = v_strScript & "var cal = new CalendarPopup();" & vbCr
        v_strScript = v_strScript & "var m_ctlYear;" & vbCr
        v_strScript = v_strScript & "var m_ctlMonth;" & vbCr
        v_strScript = v_strScript & "var m_ctlDay;" & vbCr
        v_strScript = v_strScript & "function SetInitDate()" & vbCr
        v_strScript = v_strScript & "{" & vbCr
        v_strScript = v_strScript & "	var today;" & vbCr
        ' The calendar opens on the date currently selected only when month, day and year are all
        ' non-zero; a blank option (value 0) in any of them makes it open on today.
        v_strScript = v_strScript & "	if (m_ctlYear.value > 0 && m_ctlMonth.value > 0 && m_ctlDay.value > 0) {" & vbCr
        v_strScript = v_strScript & "   today = new Date(m_ctlYear.value,m_ctlMonth.value-1,m_ctlDay.value); }" & vbCr
        v_strScript = v_strScript & "	else {" & vbCr
        v_strScript = v_strScript & "	  today = new Date(); }" & vbCr
        v_strScript = v_strScript & "	cal.currentDate = today;" & vbCr
        v_strScript = v_strScript & "}" & vbCr
        ' Callback that the calendar invokes with the chosen date; it writes the numbers straight
        ' into the stored selects, which works because the option values are plain numbers.
        v_strScript = v_strScript & "function SetDate(y,m,d)" & vbCr
        v_strScript = v_strScript & "{" & vbCr
        v_strScript = v_strScript & "m_ctlYear.value = y;" & vbCr
        v_strScript = v_strScript & "m_ctlMonth.value = m;" & vbCr
        v_strScript = v_strScript & "m_ctlDay.value = d;" & vbCr
        v_strScript = v_strScript & "}" & vbCr
        ' Entry point for the calendar anchor: it stores the target controls, registers SetDate as
        ' the return function, sets the start date and shows the popup at the named anchor. It
        ' returns false so the href of "#" is not followed.
        v_strScript = v_strScript & "function SWGetDate(v_ctlYear, v_ctlMonth, v_ctlDay, v_strName)" & vbCr
        v_strScript = v_strScript & "{" & vbCr
        v_strScript = v_strScript & "	   m_ctlYear=v_ctlYear;" & vbCr
        v_strScript = v_strScript & "	   m_ctlMonth=v_ctlMonth;" & vbCr
        v_strScript = v_strScript & "	   m_ctlDay=v_ctlDay;" & vbCr
        v_strScript = v_strScript & "	   cal.setReturnFunction('SetDate');" & vbCr
        v_strScript = v_strScript & "	   SetInitDate();" & vbCr
        v_strScript = v_strScript & "    cal.showCalendar(v_strName);" & vbCr
        v_strScript = v_strScript & "    return false;" & vbCr
        v_strScript = v_strScript & "}" & vbCr
        v_strScript = v_strScript & "</SCRIPT>" & vbCr
        Return v_strScript
    End Function

    ''' <summary>
    ''' Builds select lists named SW{row}M, SW{row}D, SW{row}Y and, when time is included, SW{row}H,
    ''' SW{row}N and SW{row}P, followed by a calendar icon link. v_intRow keeps the names unique on
    ''' a form, so two controls with the same row would clash. Each list starts with a blank option
    ''' of value 0, which stays selected when v_varValue is an empty date.
    ''' </summary>
    Public Function BuildDateControl(ByVal v_strServerName As String, _
                 ByVal v_strFormName As String, _
                 ByVal v_intRow As Integer, _
                 ByVal v_strFont As String, _
                 ByVal v_intTabIndex As Integer, _
                 ByVal v_varValue As Object, _
                 Optional ByVal v_blnNoDay As Boolean = False, _
                 Optional ByVal v_blnInclTime As Boolean = False, _
                 Optional ByVal v_blnUseAMPM As Boolean = False, _
                 Optional ByVal v_strToolTip As String = "") As String
        Dim v_strControl As String
        Dim v_intIdx As Integer
        Dim v_intHr As Integer
        Dim v_strAMPM As String
        ' The array is sized 0 to 12 so that index 1 is January; index 0 is never filled or read.
        Dim v_strMonths(12) As String
        Dim v_intLo As Integer
        Dim v_intMin As Integer
        Dim v_intMo As Integer
        Dim v_intDay As Integer
        Dim v_intYear As Integer
        Dim v_intHr1 As Integer
        Dim v_intHr2 As Integer
        v_strControl = ""
        v_intIdx = 0
        v_strAMPM = ""
        v_intMin = 0
        v_intHr = 0
        v_intMo = 0
        v_intDay = 0
        v_intYear = 0
        v_strMonths(1) = "January"
        v_strMonths(2) = "February"
        v_strMonths(3) = "March"
        v_strMonths(4) = "April"
        v_strMonths(5) = "May"
        v_strMonths(6) = "June"
        v_strMonths(7) = "July"
        v_strMonths(8) = "August"
        v_strMonths(9) = "September"
        v_strMonths(10) = "October"
        v_strMonths(11) = "November"
        v_strMonths(12) = "December"
        ' Any value that IsEmptyDate accepts as empty, including Nothing, non-dates, the default
        ' DateTime and 1899-01-01, leaves every part at 0, so only the blank options are selected.
        If Not IsEmptyDate(v_varValue) Then
            v_intDay = Microsoft.VisualBasic.Day(CType(v_varValue, Date))
            v_intMo = Microsoft.VisualBasic.Month(CType(v_varValue, Date))
            v_intYear = Microsoft.VisualBasic.Year(CType(v_varValue, Date))
            If v_blnInclTime Then
                v_intHr = Microsoft.VisualBasic.Hour(CType(v_varValue, Date))
                v_intMin = Microsoft.VisualBasic.Minute(CType(v_varValue, Date))
            End If
        End If
        v_strControl = ""
        v_strControl = v_strControl & "<select size=""1"" name=""SW" & v_intRow & "M"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>"
        v_strControl = v_strControl & "<option value=""0""" & IIf(v_intMo = 0, " selected", "") & "> </option>" & vbCr
        For v_intIdx = 1 To 12
            v_strControl = v_strControl & _
                "<option value=""" & v_intIdx & """" & _
                IIf(v_intIdx = v_intMo, " selected", "") & _
                ">" & v_strMonths(v_intIdx) & "</option>" & vbCr
        Next
        v_strControl = v_strControl & "</select>"
        If Not v_blnNoDay Then
            v_strControl = v_strControl & _
                "<select size=""1"" name=""SW" & v_intRow & "D"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
            v_strControl = v_strControl & "<option value=""0""" & _
                IIf(v_intDay = 0, " selected", "") & _
                "> </option>" & vbCr
            For v_intIdx = 1 To 31
                v_strControl = v_strControl & _
                    "<option value=""" & v_intIdx & """" & _
                    IIf(v_intIdx = v_intDay, " selected", "") & _
                    ">" & PadLeft(v_intIdx, 2, "0") & _
                    "</option>" & vbCr
            Next
            v_strControl = v_strControl & "</select>"
        End If
        v_strControl = v_strControl & _
            "<select size=""1"" name=""SW" & v_intRow & "Y"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
        v_strControl = v_strControl & "<option value=""0""" & _
            IIf(v_intYear = 0, " selected", "") & _
            "> </option>" & vbCr
        ' Years outside 1900 to 2050 have no option, so a stored date outside that range shows the
        ' year as blank.
        For v_intIdx = 1900 To 2050
            v_strControl = v_strControl & _
                "<option value=""" & v_intIdx & """" & _
                IIf(v_intIdx = v_intYear, " selected", "") & _
                ">" & v_intIdx & _
                "</option>" & vbCr
        Next
        v_strControl = v_strControl & "</select>"
        If v_blnInclTime Then
            v_strControl = v_strControl & "&nbsp;&nbsp;"
            v_intHr1 = 23
            v_intHr2 = 0
            ' In 12-hour mode the list runs from 1 to 12. Hour 0 becomes 12 AM, 12 stays 12 PM,
            ' and 13 to 23 drop by 12 with PM, so 13:30 shows as 01 : 30 PM.
            If v_blnUseAMPM Then
                'the user wants hours displayed in AM/PM format.
                'adjust the hour, and set the appropriate AM/PM designation.
                v_intHr1 = 12
                v_intHr2 = 1
                v_strAMPM = "AM"
                If v_intHr = 0 Then
                    v_intHr = 12
                Else
                    If v_intHr >= 12 Then
                        v_strAMPM = "PM"
                        If v_intHr >= 13 Then
                            v_intHr = v_intHr - 12
                        End If
                    End If
                End If
            End If
            v_strControl = v_strControl & _
                "<select size=""1"" name=""SW" & v_intRow & "H"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
            v_strControl = v_strControl & "<option value=""0""" & _
                IIf(v_intHr = 0, " selected", "") & _
                "> </option>" & vbCr
            ' In 24-hour mode the list runs from 0 to 23; in 12-hour mode it runs from 1 to 12, as
            ' set above.
            For v_intIdx = v_intHr2 To v_intHr1
                v_strControl = v_strControl & _
                    "<option value=""" & v_intIdx & """" & _
                    IIf(v_intIdx = v_intHr, " selected", "") & _
                    ">" & PadLeft(v_intIdx, 2, "0") & _
                    "</option>" & vbCr
            Next
            v_strControl = v_strControl & "</select>"

            v_strControl = v_strControl & "&nbsp;:&nbsp;"

            v_strControl = v_strControl & _
                "<select size=""1"" name=""SW" & v_intRow & "N"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
            v_strControl = v_strControl & "<option value=""0""" & _
                IIf(v_intMin = 0, " selected", "") & _
                "> </option>" & vbCr
            For v_intIdx = 0 To 59
                v_strControl = v_strControl & _
                    "<option value=""" & v_intIdx & """" & _
                    IIf(v_intIdx = v_intMin, " selected", "") & _
                    ">" & PadLeft(v_intIdx, 2, "0") & _
                    "</option>" & vbCr
            Next
            v_strControl = v_strControl & "</select>"
            If v_blnUseAMPM Then
                v_strControl = v_strControl & _
                    "<select size=""1"" name=""SW" & v_intRow & "P"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
                ' The AM/PM list has a blank first option, but the value stored for the date still
                ' sets AM or PM as selected, even when the date itself is empty.
                v_strControl = v_strControl & "<option value="" """ & "> </option>" & vbCr
                v_strControl = v_strControl & "<option value=""AM""" & _
                    IIf(v_strAMPM = "AM", " selected", "") & _
                    ">AM</option>" & vbCr
                v_strControl = v_strControl & "<option value=""PM""" & _
                    IIf(v_strAMPM = "PM", " selected", "") & _
                    ">PM</option>" & vbCr
                v_strControl = v_strControl & "</select>"
            End If
        End If
        ' The anchor passes the year, month and day selects to SWGetDate. When the day list is
        ' left out, it passes an object literal with value 1, so SetInitDate sees a valid day and
        ' SetDate's day write goes to a throwaway object.
        v_strControl = v_strControl & "<A HREF=""#"" onClick=""SWGetDate(" & _
            v_strFormName & ".SW" & v_intRow & "Y," & _
            v_strFormName & ".SW" & v_intRow & "M," & _
            IIf(v_blnNoDay, "{value:1}", v_strFormName & ".SW" & v_intRow & "D") & ",'ADate" & v_intRow & "')"" NAME=""ADate" & v_intRow & """ ID=""ADate" & v_intRow & """>" & _
            "<IMG title=""View Calendar"" border=0 src=""" & v_strServerName & "Images/Calendar.gif""></A>" & vbCr
        Return v_strControl
    End Function

    ''' <summary>
    ''' Gives a trimmed value a leading comma and space, so values can be joined into a list: "
    ''' Smith " becomes ", Smith", and blank input returns "".
    ''' </summary>
    Public Function AC(ByVal v_strWord As String) As String
        'added a comma if this is being used with Crystal reports for values selected.
        AC = IIf(Len(Trim(v_strWord)) > 0, ", ", "") & CStr(Trim(v_strWord))
    End Function
    ''' <summary>
    ''' Product of the current year, day, month and hour, so it changes every hour. Because the hour
    ''' can be 0, the result is 0 for the whole first hour of each day.
    ''' </summary>
    Public Function DynamicPassword() As Long
        DynamicPassword = (Year(Now) * Day(Now) * Month(Now) * Hour(Now))
    End Function

    ''' <summary>
    ''' Upper-cases and trims the input, then emits a random key letter A to Z followed by one token
    ''' per character. Each character code is shifted by a number from 1 to 26, taken from the
    ''' generator seeded by the key, minus 26. xx_uncrypt3 reverses this by reseeding with the same
    ''' key.
    ''' </summary>
    Public Function xx_crypt3(ByVal v_strWord As String) As String
        Dim v_intCur As Integer
        Dim v_intChar As Integer
        Dim v_intKey As Integer
        Dim v_intLen As Integer
        Dim v_strString As String
        Dim v_strValue As String
        v_strWord = Trim(UCase(v_strWord))
        ' Key codes fall in 65 to 90, which are the letters A to Z, so xx_uncrypt3 can recover the
        ' key from the first character of the output.
        v_intKey = (Int((Rnd() * 26) + 1) + 64)
        v_strValue = CStr(Chr(v_intKey))
        'generate a random # based on the 1st value...
        Rnd(-1)
        Randomize(v_intKey)
        v_intLen = Len(Trim(v_strWord))
        For v_intChar = 1 To v_intLen
            v_strString = Mid(v_strWord, v_intChar, 1)
            v_intCur = Int((Rnd() * 26) + 1)
            v_intCur = v_intCur + Asc(v_strString) - 26
            ' Shifted codes below 65 are written as two decimal digits and the rest as a
            ' character, which lets the decoder tell them apart by whether a token starts with a
            ' digit. For example, A (65) with an offset of 10 gives 49 and is written "49".
            If v_intCur < 65 Then
                v_strValue = v_strValue & PadLeft(Trim(Str(v_intCur)), 2, "0")
            Else
                v_strValue = v_strValue & CStr(Chr(v_intCur))
            End If
        Next v_intChar
        Return v_strValue
    End Function

    ''' <summary>
    ''' Repeats v_strChar v_lngNumChars times; zero or a negative count returns "". A pad string of
    ''' several characters is repeated whole, so the result can be longer than the count.
    ''' </summary>
    Public Function MyString(ByVal v_lngNumChars As Long, ByVal v_strChar As String) As String
        Dim v_lngCur As Long
        Dim v_strString As String
        v_strString = ""
        For v_lngCur = 1 To v_lngNumChars
            v_strString = v_strString & v_strChar
        Next v_lngCur
        Return v_strString
    End Function

    ''' <summary>
    ''' Reverses xx_crypt3: reseeds from the key character and, for each token, subtracts the same
    ''' offset sequence and adds 26. The input is upper-cased first, so lower-case text that was
    ''' encoded comes back upper-case.
    ''' </summary>
    Public Function xx_uncrypt3(ByVal v_strWord As String) As String
        Dim v_intCur As Integer
        Dim v_intChar As Integer
        Dim v_intKey As Integer
        Dim v_intLen As Integer
        Dim v_strString As String
        Dim v_strValue As String
        v_strWord = Trim(UCase(v_strWord))
        v_strValue = ""
        If Len(v_strWord) > 0 Then
            'get the key...
            v_intKey = Asc(Mid(v_strWord, 1, 1))
            'generate a random # based on the 1st value...
            Rnd(-1)
            Randomize(v_intKey)
            'now proceed...
            v_intLen = Len(Trim(v_strWord))
            For v_intChar = 2 To v_intLen
                v_strString = Mid(v_strWord, v_intChar, 1)
                ' A token starting with a digit is two characters long, so the loop counter is
                ' advanced inside the loop to consume the second digit. For example, "49" with an
                ' offset of 10 gives 49 - 10 + 26 = 65, which is A.
                If (v_strString >= "0") And (v_strString <= "9") Then
                    v_intChar = v_intChar + 1
                    v_strString = v_strString & Mid(v_strWord, v_intChar, 1)
                    v_intCur = CInt(Val(v_strString))
                Else
                    v_intCur = Asc(v_strString)
                End If
                v_intCur = v_intCur - (Int((Rnd() * 26) + 1)) + 26
                v_strValue = v_strValue & CStr(Chr(v_intCur))
            Next v_intChar
        End If
        Return v_strValue
    End Function

    ''' <summary>
    ''' Returns the single character at the 1-based position InCount, or "" when InCount is past the
    ''' end of the string.
    ''' </summary>
    Public Function getchar(ByVal instring As String, ByVal InCount As Integer) As String

        Dim outchar As String = Mid(instring, InCount, 1)
        Return outchar

    End Function

    ''' <summary>
    ''' Late-bound division that returns lnResult instead of failing when the divisor is zero:
    ''' Divz(5, 0) gives 0, Divz(5, 0, -1) gives -1, and Divz(6, 4) gives 1.5.
    ''' </summary>
    Public Function Divz(ByVal lnTop As Object, ByVal lnBottom As Object, Optional ByVal lnResult As Long = 0)
        If lnBottom = 0 Then
            Divz = lnResult
        Else
            Divz = lnTop / lnBottom
        End If
    End Function

    ''' <summary>
    ''' Resizes arrTo to the same upper bounds as the two-dimensional arrFrom and copies each
    ''' element from index 0. When arrFrom is Nothing, arrTo is left untouched.
    ''' </summary>
    Public Sub ArrayCopy(ByVal arrFrom, ByRef arrTo)
        Dim cur_row As Integer
        Dim cur_col As Integer
        Dim max_row As Integer
        Dim max_col As Integer
        If Not IsNothing(arrFrom) Then
            max_row = UBound(arrFrom, 1)
            max_col = UBound(arrFrom, 2)
            ReDim arrTo(max_row, max_col)
            For cur_row = 0 To max_row
                For cur_col = 0 To max_col
                    arrTo(cur_row, cur_col) = arrFrom(cur_row, cur_col)
                Next cur_col
            Next cur_row
        End If
    End Sub

    ''' <summary>
    ''' Returns true for Nothing, for values that are not dates, for the default DateTime (year 1)
    ''' and for 1899-01-01. The last one is what SQLServerDate turns a year-1 date into, so a blank
    ''' date that went through that path still reads as empty.
    ''' </summary>
    Public Function IsEmptyDate(ByVal dteDate) As Boolean
        Dim dteEmpty As DateTime
        IsEmptyDate = True
        If IsNothing(dteDate) Then
            Exit Function
        Else
            If IsDate(dteDate) Then
                IsEmptyDate = (CDate(dteDate) = dteEmpty) Or (CDate("1899-01-01") = dteDate)
                Exit Function
            Else
                'treat an unknown value as empty
                IsEmptyDate = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Late-bound comparison; on a tie, or when the values cannot be ordered as greater, the first
    ''' argument is returned. Min follows the same rule.
    ''' </summary>
    Public Function Max(ByVal varValue1, ByVal varValue2)
        Max = varValue1
        If varValue2 > varValue1 Then
            Max = varValue2
        End If
    End Function

    Public Function Min(ByVal varValue1, ByVal varValue2)
        Min = varValue1
        If varValue2 < varValue1 Then
            Min = varValue2
        End If
    End Function

    ''' <summary>
    ''' Right-aligns a value in a field of intLength by adding copies of the pad character on the
    ''' left. A blank pad character becomes a space, so PadLeft(7, 2, "0") gives "07". A value
    ''' longer than intLength is returned trimmed but not cut, so PadLeft(123, 2, "0") gives "123".
    ''' </summary>
    Public Function PadLeft(ByVal varString As Object, ByVal intLength As Integer, Optional ByVal strPadChar As String = "") As String
        Dim lngStrLen As Integer
        Dim v_varString As String
        varString = Trim(varString)
        If Len(Trim(strPadChar)) = 0 Then
            strPadChar = " "
        End If
        If Len(strPadChar) = 0 Then
            strPadChar = " "
        End If
        If VarType(varString) <> vbString Then
            v_varString = Str(varString)
        Else
            v_varString = CStr(varString)
        End If
        lngStrLen = Len(v_varString)
        ' The intLength > 0 check means a zero width returns the trimmed value with no padding
        ' added.
        If intLength >= lngStrLen And intLength > 0 Then
            PadLeft = MyString((intLength - lngStrLen), strPadChar) + v_varString
        Else
            PadLeft = v_varString
        End If
    End Function

    ''' <summary>
    ''' Left-aligns a value by adding pad characters on the right, with the same trimming and
    ''' blank-pad rules as PadLeft. PadRight("ab", 4, ".") gives "ab..".
    ''' </summary>
    Public Function PadRight(ByVal varString As Object, ByVal intLength As Integer, Optional ByVal strPadChar As String = "") As String
        Dim lngStrLen As Integer
        Dim v_varString As String
        varString = Trim(varString)
        If Len(Trim(strPadChar)) = 0 Then
            strPadChar = " "
        End If
        If Len(strPadChar) = 0 Then
            strPadChar = " "
        End If
        If VarType(varString) <> vbString Then
            v_varString = Str(varString)
        Else
            v_varString = CStr(varString)
        End If
        lngStrLen = Len(v_varString)
        If intLength >= lngStrLen Then
            PadRight = v_varString + MyString((intLength - lngStrLen), strPadChar)
        Else
            PadRight = v_varString
        End If
    End Function

    ''' <summary>
    ''' Returns a new two-dimensional array without row intRow2Remove and with the rest in order, or
    ''' Nothing when the array had only one row. intRow2Remove must be within 0 to the last row: any
    ''' other value skips no row, and the copy then runs past the smaller array.
    ''' </summary>
    Public Function RemoveRow(ByVal arrArray As Object, ByVal intRow2Remove As Integer)
        Dim tmpArray
        Dim max_row As Integer
        Dim max_col As Integer
        Dim cur_row As Integer
        Dim rowcount As Integer
        Dim cur_col As Integer
        max_row = UBound(arrArray, 1)
        max_col = UBound(arrArray, 2)
        If (max_row - 1) < 0 Then
            tmpArray = Nothing
        Else
            ReDim tmpArray(max_row - 1, max_col)
            rowcount = -1
            For cur_row = 0 To max_row
                If cur_row <> intRow2Remove Then
                    rowcount = rowcount + 1
                    For cur_col = 0 To max_col
                        If VarType(arrArray(cur_row, cur_col)) = vbObject Then
                            tmpArray(rowcount, cur_col) = arrArray(cur_row, cur_col)
                        Else
                            tmpArray(rowcount, cur_col) = arrArray(cur_row, cur_col)
                        End If
                    Next cur_col
                End If
            Next cur_row
        End If
        RemoveRow = tmpArray
    End Function

    ''' <summary>
    ''' Returns a copy with one extra row at the end whose cells are empty; callers fill that last
    ''' row. When arrArray is Nothing, the result is a single row with intDefCols + 1 columns,
    ''' numbered 0 to intDefCols.
    ''' </summary>
    Public Function AddRow(ByVal arrArray As Object, ByVal intDefCols As Integer)
        Dim tmpArray
        Dim max_row As Integer
        Dim max_col As Integer
        Dim cur_row As Integer
        Dim cur_col As Integer
        If IsNothing(arrArray) Then
            ReDim tmpArray(0, intDefCols)
        Else
            max_row = UBound(arrArray, 1)
            max_col = UBound(arrArray, 2)
            ReDim tmpArray(max_row + 1, max_col)
            cur_row = -1
            For cur_row = 0 To max_row
                For cur_col = 0 To max_col
                    If VarType(arrArray(cur_row, cur_col)) = vbObject Then
                        tmpArray(cur_row, cur_col) = arrArray(cur_row, cur_col)
                    Else
                        tmpArray(cur_row, cur_col) = arrArray(cur_row, cur_col)
                    End If
                Next cur_col
            Next cur_row
        End If
        AddRow = tmpArray
    End Function

    ''' <summary>
    ''' Doubles apostrophes like ApostropheConvert, for example it's becomes it''s; Nothing and ""
    ''' both return "".
    ''' </summary>
    Public Function ApConv(ByVal strString As String) As String
        '-------------------------------------
        'Replaces apostrophe for SQL
        '-------------------------------------
        Dim v_lngPos As Long
        If IsNothing(strString) Then Return ""
        If strString = "" Then Return ""
        v_lngPos = InStr(strString, "'")
        Do While v_lngPos > 0
            strString = Left(strString, v_lngPos) & "'" & Mid(strString, v_lngPos + 1)
            v_lngPos = InStr(CInt(v_lngPos + 2), strString, "'")
        Loop
        ApConv = strString
    End Function

    ''' <summary>
    ''' Sorts the rows in place by the first column in ascending order, swapping whole rows. Each
    ''' row is compared against every row up to and including itself. For keys 3, 1, 2: row 1 swaps
    ''' with row 0 to give 1, 3, 2, then row 2 swaps with row 1 to give 1, 2, 3.
    ''' </summary>
    Public Function ArraySort(ByRef arrSort) 'sort array by first column (bubble sort)
        Dim strTempString
        Dim max_row As Integer
        Dim min_row As Integer
        Dim max_col As Integer
        Dim min_col As Integer
        Dim cur_row As Integer
        Dim rowcount As Integer
        Dim cur_col As Integer
        min_row = LBound(arrSort, 1)
        max_row = UBound(arrSort, 1)
        min_col = LBound(arrSort, 2)
        max_col = UBound(arrSort, 2)
        For cur_row = min_row To max_row
            For rowcount = min_row To cur_row
                If arrSort(rowcount, min_col) > arrSort(cur_row, min_col) Then
                    For cur_col = min_col To max_col
                        strTempString = arrSort(rowcount, cur_col)
                        arrSort(rowcount, cur_col) = arrSort(cur_row, cur_col)
                        arrSort(cur_row, cur_col) = strTempString
                    Next cur_col
                End If
            Next rowcount
        Next cur_row
        ArraySort = arrSort
    End Function

    ''' <summary>
    ''' Cuts a number down to intDecPos decimals without rounding: 3.14159 with 2 gives 3.14, and
    ''' -2.567 with 1 gives -2.5.
    ''' </summary>
    Public Function Truncate(ByVal dblNumber As Double, ByVal intDecPos As Integer) As Double
        ' Used to truncate a number to a certain # of decimal places.
        Dim v_strNumber As String
        Dim v_intPos As Integer
        ' The invariant culture guarantees a period as the decimal mark, which both the InStr
        ' search and Val expect. The # pattern writes 0 as "", which Val turns back into 0.
        v_strNumber = dblNumber.ToString("#.###################", System.Globalization.CultureInfo.InvariantCulture)
        v_intPos = InStr(v_strNumber, ".")
        If v_intPos > 0 Then
            v_strNumber = Mid(v_strNumber, 1, v_intPos) & Mid(v_strNumber, v_intPos + 1, intDecPos)
        End If
        Truncate = Val(v_strNumber)
    End Function

    ''' <summary>
    ''' Under Access, field names are wrapped in square brackets so names with spaces work: Order
    ''' Date becomes [Order Date]. Crystal Reports output and all other database types get the name
    ''' unchanged.
    ''' </summary>
    Public Function WF(ByVal strField As String, ByVal intDBType As Integer, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False) As String
        ' Wrap a field for completion.
        ' Added for the multiple database source conversion.
        ' 03/05/01
        Select Case intDBType
            Case pACCESS
                If v_blnCrystalReportsFormatted = False Then
                    WF = "[" & strField & "]"
                Else
                    WF = strField
                End If
            Case Else
                WF = strField
        End Select
    End Function

    ''' <summary>
    ''' Trims the input and writes each character code from 32 to 122 as two digits after
    ''' subtracting 23, so A (65) becomes "42". Other characters are copied as they are, and
    ''' xx_uncrypt reverses the result.
    ''' </summary>
    Public Function xx_crypt(ByVal word As String) As String
        Dim i, clen As Integer
        Dim str, astring As String

        str = String.Empty
        astring = ""

        word = Trim(word)
        clen = Len(word)
        For i = 1 To clen
            str = Mid(word, i, 1)
            ' Reusing clen here does not change the number of iterations, because a VB For loop
            ' evaluates its upper bound only once.
            clen = Asc(str)
            If clen < 123 And clen > 31 Then
                astring = astring & Format(clen - 23, "00")
            Else
                astring = astring + str
            End If
        Next i
        Return astring
    End Function

    'This code is really a nice way to uncrypt stuff, but the problem is that it's not the full value range.
    'This code will use both alphabetic & numeric characters to return back a string.
    Public Function xx_uncrypt2(ByVal v_strWord As String) As String
        Dim v_intCur As Integer
        Dim v_intChar As Integer
        Dim v_intKey As Integer
        Dim v_intLen As Integer
        Dim v_strString As String
        Dim v_strValue As String
        Dim v_blnNegative As Boolean
        v_strWord = Trim(UCase(v_strWord))
        v_strValue = ""
        If Len(v_strWord) > 0 Then
            'get the key...
            v_intKey = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", Mid(v_strWord, 1, 1))
            'generate a random # based on the 1st value...
            Rnd(-1)
            Randomize(v_intKey)
            'now proceed...
            'This is the general process:
            'This romanlikedigit places the fake numbers in between the real ones, depending on the key.
            'Now the opposite of that is being done to uncrypt. why? Think about it for a second. Each value is offset (in uncrypting) by a fake value. People
            '	can't just derive the # to subtract, because they don't know what the fake # is.
            'Now, we removed that in the encrypting process by changing it into a positive or a negative number to account for the offset.
            'Now, in uncrypting, the process works as you'd expect....we add the fake #, and then subtract the offset.
            'I dunno how clear this is, but I hope it helps the next person who has to work on this lol.

            v_intLen = Len(Trim(v_strWord))
            v_blnNegative = False
            For v_intChar = 2 To v_intLen
                v_strString = Mid(v_strWord, v_intChar, 1)
                If v_strString = "-" Then
                    v_blnNegative = Not v_blnNegative 'flip flop this
                Else
                    If v_blnNegative = False Then
                        v_intCur = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", v_strString)
                    Else
                        ' In negative mode the character was written 26 positions higher, so 26 is
                        ' taken off again before the offset is reversed.
                        v_intCur = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", v_strString) - 26 'assume it is negative.
                    End If
                    ' Adding back 26 and subtracting the same offset drawn during encoding
                    ' restores the original position. For example, C at position 13 with an offset
                    ' of 5 was written as "-H" (position 18); 18 - 26 - 5 + 26 gives 13.
                    v_intCur = v_intCur - (Int((Rnd() * 26) + 1)) + 26
                    ' A decoded position of 0 comes from a character that was not in the alphabet
                    ' string when encoded, so such characters drop out of the result.
                    If v_intCur > 0 Then
                        v_strValue = v_strValue & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", v_intCur, 1)
                    End If
                End If
            Next v_intChar
        End If
        Return v_strValue

    End Function

    ''' <summary>
    ''' Upper-cases and trims the input, picks a random key from 1 to 26 seeded by the current
    ''' second plus v_lngKey, and writes the key as its alphabet character. It then reseeds from the
    ''' key and shifts each character's alphabet position by an offset from 1 to 26 minus 26.
    ''' </summary>
    Public Function xx_crypt2(ByVal v_strWord As String, Optional ByVal v_lngKey As Long = 0) As String
        'This code will assume a range of high characters, and alphanumeric values.
        Dim v_intCur As Integer
        Dim v_intChar As Integer
        Dim v_intKey As Integer
        Dim v_intLen As Integer
        Dim v_strString As String
        Dim v_strValue As String
        Dim v_blnNegative As Boolean
        v_strWord = Trim(UCase(v_strWord))
        v_strValue = ""
        Randomize(Second(Now) + v_lngKey)
        v_intKey = Int((Rnd() * 26) + 1)
        v_strValue = v_strValue & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", v_intKey, 1)
        'generate a random # based on the 1st value...

        Rnd(-1)
        Randomize(v_intKey)
        'now proceed...
        'This is the general process: 
        'This romanlikedigit places the fake numbers in between the real ones, depending on the key.
        'Now the opposite of that is being done to uncrypt. why? Think about it for a second. Each value is offset (in uncrypting) by a fake value. People
        '	can't just derive the # to subtract, because they don't know what the fake # is.
        'Now, we removed that in the encrypting process by changing it into a positive or a negative number to account for the offset.
        'Now, in uncrypting, the process works as you'd expect....we add the fake #, and then subtract the offset.
        'I dunno how clear this is, but I hope it helps the next person who has to work on this lol.

        v_intLen = Len(Trim(v_strWord))
        v_blnNegative = False
        For v_intChar = 1 To v_intLen
            v_strString = Mid(v_strWord, v_intChar, 1)
            v_intCur = Int((Rnd() * 26) + 1)
            v_intCur = v_intCur + (InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", v_strString) - 26)
            ' Shifted positions from 1 to 39 are written directly. Positions of 0 or below, down
            ' to -25, are written 26 higher, which lands in 1 to 26, with a "-" marking each
            ' switch into or out of negative mode rather than each character.
            If v_intCur >= 1 Then
                'If positive, but was negative, make positive, add negative sign in...
                If v_blnNegative = True Then
                    v_blnNegative = False
                    v_strValue = v_strValue & "-"
                End If
                v_strValue = v_strValue & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", v_intCur, 1)
            Else
                'If negative, and was positive, add negative sign in, make positive.
                If v_blnNegative = False Then
                    v_blnNegative = True 'its a negative value.
                    v_strValue = v_strValue & "-" 'append negative sign in
                End If
                v_strValue = v_strValue & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", v_intCur + 26, 1)  'send as a negative value.
            End If
        Next v_intChar
        Return v_strValue
    End Function

    ' This function was modifed to handle 2 digit values, 7/18/00
    Public Function xx_uncrypt(ByVal word As String) As String
        Dim i, ret As Integer
        Dim str, astring As String

        astring = ""

        word = Trim(word)

        Dim n As Integer = Len(word)

        Dim x As Integer = 1

        While x <= n
            str = Mid(word, x, 2)
            If Integer.TryParse(str, ret) Then
                astring = astring & Chr(ret + 23)
                x = x + 2
            Else
                astring = astring & Mid(word, x, 1)
                x = x + 1
            End If
        End While
        Return astring
    End Function

    ' Used for those multi-byte languages, 06/26/03
    Public Function xx_cryptHigh(ByVal V_StrText As String) As String
        Dim v_intChar As Integer
        Dim v_intCharLen As Integer
        Dim strString As String
        Dim v_strCryptString As String
        v_strCryptString = ""
        For v_intChar = 1 To Len(Trim(V_StrText))
            strString = Mid(V_StrText, v_intChar, 1)
            v_strCryptString = v_strCryptString & Format(Asc(strString) - 27, "00")
        Next v_intChar
        Return v_strCryptString
    End Function

    ' Used for those multi-byte languages, 06/26/03
    Public Function xx_uncryptHigh(ByVal V_StrText As String) As String
        Dim v_intChar As Integer
        Dim v_intCharLen As Integer
        Dim strString As String
        Dim v_strUncryptString As String
        v_strUncryptString = ""
        For v_intChar = 1 To Len(Trim(V_StrText)) Step 2
            v_strUncryptString = v_strUncryptString & Chr(Val(Mid(V_StrText, v_intChar, 2)) + 27)
        Next v_intChar
        Return v_strUncryptString
    End Function

    ''' <summary>
    ''' Dispatches to the literal builder for the given database type; any other value returns an
    ''' empty string rather than "Null".
    ''' </summary>
    Public Function SQLDate(ByVal intDBType As Integer, ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
        SQLDate = ""
        Select Case intDBType
            Case pACCESS
                SQLDate = AccessDate(varDate, varTime)
            Case pORACLE
                SQLDate = ORADate(varDate, varTime)
            Case pSQLSERVER
                SQLDate = SQLServerDate(varDate, varTime)
        End Select
    End Function

    ''' <summary>
    ''' Builds an Access date literal in the form #yyyy-MM-dd#. When tTime is given, its HH:mm:ss
    ''' part is appended inside the same # delimiters.
    ''' </summary>
    Public Function AccessDate(ByVal dDate As Date, Optional ByVal tTime As Object = Nothing) As String
        AccessDate = "Null"
        If IsDate(dDate) = True Then
            dDate = CDate(dDate)
            If IsNothing(tTime) Then
                AccessDate = "#" & Format(dDate, "yyyy-MM-dd") & "#"
            Else
                If IsDate(tTime) = True Then
                    tTime = CDate(tTime)
                End If
                AccessDate = "#" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "#"
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds an Oracle TO_DATE call. The month is written as an English abbreviation under the
    ''' invariant culture so that it matches the MON format mask, and a given varTime adds
    ''' HH24:MI:SS to both the text and the mask.
    ''' </summary>
    Public Function ORADate(ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
        ORADate = "Null"
        If IsDate(varDate) = True Then
            varDate = CDate(varDate)
            If IsNothing(varTime) Then
                ORADate = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy')"
            Else
                If IsDate(varTime) = True Then
                    varTime = CDate(varTime)
                End If
                ORADate = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy HH24:MI:SS')"
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds a SQL Server CONVERT with style 101, which reads the date as mm/dd/yyyy; the
    ''' invariant culture keeps the slashes and digits fixed whatever the server's culture.
    ''' </summary>
    Public Function SQLServerDate(ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
        SQLServerDate = "Null"
        If IsDate(varDate) = True Then
            varDate = CDate(varDate)
            ' The default DateTime has year 1, which the SQL Server datetime type cannot store, so
            ' 1898 years are added to give 1899-01-01. IsEmptyDate treats that date as empty.
            If Year(varDate) = 1 Then
                varDate = DateAdd(DateInterval.Year, 1898, varDate)
            End If
            If IsNothing(varTime) Then
                SQLServerDate = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "',101)"
            Else
                If IsDate(varTime) = True Then
                    varTime = CDate(varTime)
                End If
                SQLServerDate = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',101)"
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the value itself when it is numeric, for direct use in SQL, and the text Null
    ''' otherwise, so blank or non-numeric input becomes a SQL NULL.
    ''' </summary>
    Public Function NCSQL(ByVal varNum) As Object
        NCSQL = "Null"
        If IsNumeric(varNum) Then
            NCSQL = varNum
        End If
    End Function

    ''' <summary>
    ''' Nothing and DBNull both become "", so database fields can be read as strings without null
    ''' checks.
    ''' </summary>
    Public Function CC(ByVal varString As Object) As String
        CC = ""
        If IsNothing(varString) = False AndAlso IsDBNull(varString) = False Then
            CC = CStr(varString)
        End If
    End Function

    ''' <summary>
    ''' Removes every space character, not just leading and trailing ones: "A B C" becomes "ABC".
    ''' Tabs and other whitespace inside the text are kept.
    ''' </summary>
    Public Function CleanString(ByVal strString As String) As String
        Dim v_strString As String
        Dim lngIdx As Integer
        Dim lngTotalLen As Integer
        v_strString = ""
        strString = Trim(strString)
        lngTotalLen = Len(strString)
        For lngIdx = 1 To lngTotalLen
            Select Case Mid(strString, lngIdx, 1)
                Case " "
                    'No need to do anything, the char is not added.
                Case Else
                    v_strString = v_strString & Mid(strString, lngIdx, 1)
            End Select
        Next lngIdx
        CleanString = v_strString
    End Function

    ''' <summary>
    ''' Returns 0 for Nothing, DBNull or any non-numeric value, and the numeric value as a Double
    ''' otherwise. DC follows the same rules.
    ''' </summary>
    Public Function NC(ByVal varNumeric) As Double
        'NC is the Null Check function for all numbers in the databases.
        NC = 0
        If IsNothing(varNumeric) = False And IsNumeric(varNumeric) Then
            NC = CDbl(varNumeric)
        End If
    End Function

    Public Function DC(ByVal varDouble) As Double
        'Used a term to convert a variant back to a double.
        DC = 0
        If IsNothing(varDouble) = False And IsNumeric(varDouble) Then
            DC = CDbl(varDouble)
        End If
    End Function

    ''' <summary>
    ''' Builds a 10-character sound key. The first character is kept, and each later consonant group
    ''' becomes a digit from 1 to 6, with a digit dropped when it repeats the last one written.
    ''' Robert becomes R163 padded with spaces to 10, and empty input ends up as 10 spaces from the
    ''' final padding line.
    ''' </summary>
    Public Function Soundex(ByVal V_strText As String) As String
        'Changes a string to soundex representation
        '22-Mar-2004: added to cover strings of length zero
        '14-Oct-03
        Dim strChar As String
        Dim strSoundex As String
        Dim v_strKey As String
        Dim v_intSndxLen As Integer
        Dim v_intChar As Integer
        Dim v_intLenText As Integer
        If Len(Trim(V_strText)) = 0 Then
            Soundex = Space(v_intSndxLen)
        End If
        v_intSndxLen = 10
        V_strText = UCase(Trim(V_strText))
        v_intLenText = Len(V_strText)
        strSoundex = Left(V_strText, 1)
        For v_intChar = 2 To v_intLenText
            ' Stops once the key reaches 10 characters, so long input is not scanned to the end.
            If Len(strSoundex) >= v_intSndxLen Then Exit For
            strChar = Mid(V_strText, v_intChar, 1)
            Select Case strChar
                Case "A", "E", "H", "I", "O", "U", "W", "Y", ",", ".", ";", "-"
                    'No value added to the string.
                Case "B", "F", "P", "V"
                    ' Each digit is compared only with the last character of the key so far. Since
                    ' vowels add nothing, two same-group consonants separated by a vowel still
                    ' produce a single digit.
                    strSoundex = strSoundex & IIf(Not (Right(strSoundex, 1) = "1"), "1", "")
                Case "C", "G", "J", "K", "Q", "S", "X", "Z"
                    strSoundex = strSoundex & IIf(Not (Right(strSoundex, 1) = "2"), "2", "")
                Case "D", "T"
                    strSoundex = strSoundex & IIf(Not (Right(strSoundex, 1) = "3"), "3", "")
                Case "L"
                    strSoundex = strSoundex & IIf(Not (Right(strSoundex, 1) = "4"), "4", "")
                Case "M", "N"
                    strSoundex = strSoundex & IIf(Not (Right(strSoundex, 1) = "5"), "5", "")
                Case "R"
                    strSoundex = strSoundex & IIf(Not (Right(strSoundex, 1) = "6"), "6", "")
                ' Digits, other punctuation and characters outside A to Z fall here and add
                ' nothing to the key.
                Case Else
                    'Pad int, Chinese, etc do not process.
            End Select
        Next v_intChar
        Soundex = Left(strSoundex & Space(v_intSndxLen), v_intSndxLen)
    End Function

    ''' <summary>
    ''' Returns true only when the customer code matches the single listed value exactly; every
    ''' other code returns false.
    ''' </summary>
    Public Function LimitTMPUsers(ByVal customer As String) As Boolean
        Select Case customer
            Case "ENDURE"
                LimitTMPUsers = True
            Case Else
                LimitTMPUsers = False
        End Select
    End Function

End Module
