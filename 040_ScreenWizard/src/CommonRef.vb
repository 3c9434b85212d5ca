' Shared helpers for the Screen Wizard pages. They rebuild dates from posted form values, render
' HTML date and time pickers, turn field values into SQL literals with optional encryption, and
' validate entered values against a field-property array and combo lookup tables.
' BuildDateControlForSW names its inputs SW<row> plus a suffix (Y, M, D, H, N, P), and
' GetDateFromMemory reads back exactly those names, so the two must change together. SQLFieldType
' runs each value through CheckEncrypt before formatting it, and CheckDecrypt undoes it using the
' same "Y" flags in the same order. ValidRefText finds a property row through FindPropRow and may
' call ValidComboText; failures are reported through SendError and a False return rather than an
' exception.
Imports CommonDBLayer

Module CommonRef

    ''' <summary>
    ''' Column indexes into the second dimension of the field-property array read by FindPropRow and
    ''' ValidRefText; each value must match the column order of the array that callers pass in.
    ''' </summary>
    Private Const pFIELDNAME As Integer = 0
    Private Const pFIELDTYPE As Integer = 1
    Private Const pFIELDREQ As Integer = 2
    Private Const pFIELDDEFVAL As Integer = 3
    Private Const pFIELDPROP As Integer = 4
    Private Const pFIELDMAXCHARS As Integer = 5
    Private Const pFIELDMASK As Integer = 6
    Private Const pFIELDUCASE As Integer = 7
    Private Const pFIELDLABEL As Integer = 8
    Private Const pFIELDCOMBO As Integer = 9
    Private Const pFIELDCOL_ID As Integer = 10
    Private Const pFIELDDESC As Integer = 11
    Private Const pFIELDENCRYPT As Integer = 12
    Private Const pFIELDSEQNAME As Integer = 13
    Private Const pFIELDSEQFIELDNAME As Integer = 14
    Private Const pFIELDENABLED As Integer = 15
    Private Const pFIELDREFERENCE As Integer = 16
    Private Const pFIELDTAB As Integer = 17
    Private Const pFIELDVISIBLE As Integer = 18
    Private Const pFIELDMASKAFTER As Integer = 19
    Private Const pFIELDDEFNULL As Integer = 20
    Private Const pFIELDMASK_CHAR_TABLE As Integer = 21
    Private Const pFIELDLINKTABLENAME As Integer = 22
    Private Const pFIELDLINKCOLNAME As Integer = 23
    Private Const pFIELDLINKDISPCOLNAME As Integer = 24
    Private Const pFIELDLINKDEFWHERECLAUSE As Integer = 25
    Private Const pFIELDINCLTIME As Integer = 26
    Private Const pFIELDMASK2 As Integer = 27
    Private Const pFIELDCHECKTYPE As Integer = 28
    Private Const pFIELDPROGENABLED As Integer = 29
    Private Const pFIELDARRDEFINITIONS As Integer = 30
    Private Const pFIELDCOMBODEFWHERECLAUSE As Integer = 31
    Private Const pFIELDCOMBOTABLENAME As Integer = 32
    Private Const pFIELDCOMBOUSEUDFCOMBO As Integer = 33
    Private Const pFIELDCOMBODEFWHERE2 As Integer = 34
    Private Const pFIELDCOMBONOTREQ As Integer = 35
    Private Const pFIELDUSEAMPM As Integer = 36
    Private Const pFIELDONSCREEN As Integer = 37
    Private Const pFIELDLABELTEXT As Integer = 38
    Private Const pFIELDSUPERENCRYPT As Integer = 39


    ''' <summary>
    ''' Highest index, so a property array must have at least 41 columns for every constant here to
    ''' be addressable.
    ''' </summary>
    Private Const pFIELDUDFCOMBO As Integer = 40


    ''' <summary>
    ''' Rebuilds a date from posted CGI values for column v_lngColID. A posted year means the
    ''' split-select layout, so Y-M-D is assembled, optionally followed by H:N and the AM/PM suffix.
    ''' Otherwise the single text-box value SW&lt;col&gt; is parsed. If neither is present, or the
    ''' assembled text fails IsDate, the default Date value is returned.
    ''' </summary>
    Public Function GetDateFromMemory(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngColID As Long, ByVal v_strFieldInclTime As String, ByVal v_strUseAMPM As String) As Date

        Dim v_dteDate As Date
        Dim v_strTempDateTime As String

        ' Only the year field is tested; month and day are trusted to come with it. For an
        ' optional field left blank the pickers post "0", giving "0-0-0", which IsDate rejects, so
        ' the default Date comes back.
        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "SW" & v_lngColID & "Y", False))) > 0 Then
            v_strTempDateTime = GetCgiValue(Sys, "SW" & v_lngColID & "Y", False) & "-" & GetCgiValue(Sys, "SW" & v_lngColID & "M", False) & "-" & GetCgiValue(Sys, "SW" & v_lngColID & "D", False)

            If v_strFieldInclTime = "Y" Then
                ' Time is appended only when the flag is exactly "Y".
                v_strTempDateTime = v_strTempDateTime & " " & GetCgiValue(Sys, "SW" & v_lngColID & "H", False) & ":" & GetCgiValue(Sys, "SW" & v_lngColID & "N", False)

                ' The AM/PM value is appended with no space, e.g. hour 2, minute 30 and P = "PM"
                ' give "... 2:30PM".
                If v_strUseAMPM = "Y" Then v_strTempDateTime = v_strTempDateTime & GetCgiValue(Sys, "SW" & v_lngColID & "P", False)
            End If

            If IsDate(v_strTempDateTime) = True Then v_dteDate = CDate(v_strTempDateTime)
        ElseIf Len(Trim(GetCgiValue(Sys, "SW" & v_lngColID, False))) > 0 Then
            ' Text-box layout emitted by BuildDateControlForSW when v_blnUseTextBox is set; its
            ' name has no suffix.
            v_strTempDateTime = UtilityWeb.GetCgiValue(Sys, "SW" & v_lngColID, False)

            If IsDate(v_strTempDateTime) Then v_dteDate = CDate(v_strTempDateTime)
        End If

        GetDateFromMemory = v_dteDate

    End Function


    ''' <summary>
    ''' Returns a mask as long as the trimmed password, built by padding an empty string with "*".
    ''' Blank or all-space input returns the empty trimmed string unchanged.
    ''' </summary>
    Public Function MaskPassword(ByVal v_strPassword As String) As String
        v_strPassword = Trim(v_strPassword)

        MaskPassword = v_strPassword
        If (Len(v_strPassword) > 0) Then
            MaskPassword = PadRight("", Len(v_strPassword), "*")
        End If

    End Function


    ''' <summary>
    ''' Qualifies a row-id column with its table name unless the value begins (case-insensitively)
    ''' with LTRIM, TRIM or RTRIM, in which case it is returned as given. For example ("tblA",
    ''' "RowID") gives "tblA.RowID", while "ltrim(RowID)" is left alone.
    ''' </summary>
    Public Function ConvertSysRowID(ByVal v_strTableName As String, ByVal v_strSysRowID As String) As String

        ConvertSysRowID = v_strSysRowID
        If UCase(Left(v_strSysRowID, 5)) <> "LTRIM" And UCase(Left(v_strSysRowID, 4)) <> "TRIM" And UCase(Left(v_strSysRowID, 5)) <> "RTRIM" Then ConvertSysRowID = v_strTableName & "." & v_strSysRowID
    End Function
    ''' <summary>
    ''' Picks an encryption by flag precedence. Encrypted "Y" wins and uses xx_crypt. Otherwise
    ''' super-encrypted "Y" uses TripleDES via UtilityEncrypt when v_strCCNO is "Y", and
    ''' xx_SuperCrypt with 0 when it is not. With neither flag set the value is returned untouched.
    ''' CheckDecrypt must keep the same precedence to reverse it.
    ''' </summary>
    Public Function CheckEncrypt(ByRef Sys As CommonSystem.clsSystem, ByVal strEncrypted As String, ByVal v_strSuperEncrypted As String, ByVal v_strCCNO As String, ByVal varValue As Object, Optional ByVal bolEncrypted As Boolean = False) As Object

        If strEncrypted = "Y" Then
            CheckEncrypt = xx_crypt(varValue)
            bolEncrypted = True
        ElseIf v_strSuperEncrypted = "Y" Then
            If v_strCCNO = "Y" Then
                CheckEncrypt = UtilityEncrypt.EncryptTripleDES(Sys, varValue, "")
            Else
                CheckEncrypt = xx_SuperCrypt(varValue, 0)
            End If
            bolEncrypted = True
        Else
            CheckEncrypt = varValue
            bolEncrypted = False
        End If

    End Function
    ''' <summary>
    ''' Returns the number as a string; numbers not listed below, or any number when the flags lack
    ''' "DPS", pass through unchanged. For example 57 with "DPS" gives "30", and 57 without it gives
    ''' "57".
    ''' </summary>
    Public Function ConvertTableNumber(ByVal v_lngTableNumber As Long, ByVal v_strFlags As String) As String

        ConvertTableNumber = ""
        Dim v_lngConvertedTableNumber As Long
        ' Converts the VC program's table numbers to Screen Wizard table numbers
        v_lngConvertedTableNumber = v_lngTableNumber
        ' InStr uses binary comparison here, so "DPS" must appear in upper case.
        If InStr(v_strFlags, "DPS") > 0 Then
            ' VC Table Number            Screen Wizard Table Number    DB Table Name
            ' 57                         30                            tsfTreatment
            If v_lngTableNumber = 57 Then v_lngConvertedTableNumber = 30
            ' 59                         42                            tsfEnterCitizen
            If v_lngTableNumber = 59 Then v_lngConvertedTableNumber = 42
            ' 60                         44                            tsfReportCitizen
            If v_lngTableNumber = 60 Then v_lngConvertedTableNumber = 44
            ' 61                         34                            RefManagers
            If v_lngTableNumber = 61 Then v_lngConvertedTableNumber = 34
            ' 62                         43                            tsfFlags
            If v_lngTableNumber = 62 Then v_lngConvertedTableNumber = 43
            ' 64                         27                            RefCitizen
            If v_lngTableNumber = 64 Then v_lngConvertedTableNumber = 27
            ' 65                         31                            tsfCitizen
            If v_lngTableNumber = 65 Then v_lngConvertedTableNumber = 31
            ' 66                         32                            tsfCitizenReporting
            If v_lngTableNumber = 66 Then v_lngConvertedTableNumber = 32
            ' 81                         76                            RefReports
            If v_lngTableNumber = 81 Then v_lngConvertedTableNumber = 76
        End If

        ConvertTableNumber = CStr(v_lngConvertedTableNumber)

    End Function
    ''' <summary>
    ''' Returns an HTML table whose first cell holds the date inputs and whose second cell holds a
    ''' calendar link. The inputs are year, month and optional day selects, or a single text box
    ''' when v_blnUseTextBox is set, followed by hour, minute and optional AM/PM selects when
    ''' v_blnInclTime is set. Input names follow the SW&lt;row&gt; scheme read by GetDateFromMemory.
    ''' The generated handlers call page scripts DisableButtons, MonLen, MonLenEmpty, SWGetDate and
    ''' SWGetDate2, which the hosting page must define.
    ''' </summary>
    Public Function BuildDateControlForSW(ByRef Sys As CommonSystem.clsSystem, ByVal v_strServerName As String, ByVal v_strFormName As String, ByVal v_intRow As Integer, ByVal v_strFont As String, ByVal v_intTabIndex As Integer, ByVal v_varValue As Object, ByVal v_blnNoDay As Boolean, ByVal v_blnInclTime As Boolean, ByVal v_blnUseAMPM As Boolean, ByVal v_strToolTip As String, ByVal v_strFieldReq As String, ByVal v_blnIE As Boolean, Optional ByVal v_blnUseTextBox As Boolean = False, Optional ByVal v_lngWidth As Long = 0, Optional ByVal v_blnNoDisable As Boolean = False, Optional ByVal v_blnUse15MinIncrements As Boolean = False, Optional ByVal v_blnUse30MinIncrements As Boolean = False, Optional ByVal v_blnAutoPostBack As Boolean = False) As String

        Dim v_strTemp As String
        Dim intX As Integer, intD As Integer, intM As Integer, intY As Integer
        ' Integer Nothing is 0, so the hour and minute stay 0 unless a time is read from the
        ' value.
        Dim intH As Integer = Nothing, intN As Integer = Nothing
        Dim I_intMinHour As Integer = Nothing, I_intMaxHour As Integer = Nothing
        Dim v_strAMPM As String = ""
        ' Thirteen slots with index 0 unused, so a month number indexes its abbreviation directly.
        Dim v_arrMonth(12) As String
        Dim v_strEvent As String
        Dim v_strAutoPostBack As String = ""

        v_strTemp = "<table BORDER=0 CELLSPACING=0 CELLPADDING=0><tr><td>"
        If Not v_blnUseTextBox Then
            intD = 0
            intM = 0
            intY = 0

            v_arrMonth(1) = "Jan"
            v_arrMonth(2) = "Feb"
            v_arrMonth(3) = "Mar"
            v_arrMonth(4) = "Apr"
            v_arrMonth(5) = "May"
            v_arrMonth(6) = "Jun"
            v_arrMonth(7) = "Jul"
            v_arrMonth(8) = "Aug"
            v_arrMonth(9) = "Sep"
            v_arrMonth(10) = "Oct"
            v_arrMonth(11) = "Nov"
            v_arrMonth(12) = "Dec"

            ' With an empty value all parts stay 0. That selects the blank option of an optional
            ' field; a required field has no 0 option, so the browser shows its first entry.
            If Not IsEmptyDate(v_varValue) Then
                intD = Day(CDate(v_varValue))
                intM = Month(CDate(v_varValue))
                intY = Year(CDate(v_varValue))

                If v_blnInclTime Then
                    intH = Hour(CDate(v_varValue))
                    intN = Minute(CDate(v_varValue))
                End If
            End If

            v_strEvent = ""
            ' With v_blnNoDisable set, the selects get no onchange handler at all, which also
            ' drops the auto-postback script.
            If Not v_blnNoDisable Then
                ' Marks the hidden AutoPostBack fields on the SWMain form, then submits the form
                ' named by v_strFormName.
                If v_blnAutoPostBack = True Then v_strAutoPostBack = "document.SWMain.AutoPostBack.value='Y';document.SWMain.AutoPostBackCol_ID.value=" & v_intRow & ";document." & v_strFormName & ".submit();"

                ' Required dates use MonLen and optional ones MonLenEmpty; both receive the year,
                ' month and day selects of this row.
                If v_strFieldReq = "Y" Then
                    v_strEvent = "onchange=""DisableButtons();MonLen(SW" & v_intRow & "Y, SW" & v_intRow & "M, SW" & v_intRow & "D);" & v_strAutoPostBack & """"
                Else
                    v_strEvent = "onchange=""DisableButtons();MonLenEmpty(SW" & v_intRow & "Y, SW" & v_intRow & "M, SW" & v_intRow & "D);" & v_strAutoPostBack & """"
                End If
            End If
            ' Every select of one control shares the same tab index, style and tooltip.
            v_strTemp = v_strTemp & "<select size=""1"" name=""SW" & v_intRow & "Y"" " & v_strEvent & " style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr

            ' Optional fields get a blank option valued 0 so that a cleared date can be posted.
            If v_strFieldReq <> "Y" Then
                v_strTemp = v_strTemp & "<option value=""0""" & IIf(intY = 0, " selected", "") & "> </option>" & vbCr
            End If

            ' Fixed year range 1900–2050; a stored year outside it leaves no option selected.
            For intX = 1900 To 2050
                v_strTemp = v_strTemp & "<option value=""" & intX & """" & IIf(intX = intY, " selected", "") & ">" & intX & "</option>" & vbCr
            Next

            v_strTemp = v_strTemp & "</select>"

            v_strTemp = v_strTemp & "<select size=""1"" name=""SW" & v_intRow & "M"" " & v_strEvent & " style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr

            If v_strFieldReq <> "Y" Then
                v_strTemp = v_strTemp & "<option value=""0""" & IIf(intM = 0, " selected", "") & "> </option>" & vbCr
            End If

            For intX = 1 To 12
                v_strTemp = v_strTemp & "<option value=""" & intX & """" & IIf(intX = intM, " selected", "") & ">" & v_arrMonth(intX) & "</option>" & vbCr
            Next

            v_strTemp = v_strTemp & "</select>"

            ' With v_blnNoDay the day select is omitted, and the calendar link passes {value:1} as
            ' the day argument.
            If Not v_blnNoDay Then
                v_strTemp = v_strTemp & "<select size=""1"" name=""SW" & v_intRow & "D"" " & v_strEvent & " style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr

                If v_strFieldReq <> "Y" Then
                    v_strTemp = v_strTemp & "<option value=""0""" & IIf(intD = 0, " selected", "") & "> </option>" & vbCr
                End If

                For intX = 1 To 31
                    ' Option values stay unpadded (5) while the text shows two digits (05).
                    v_strTemp = v_strTemp & "<option value=""" & intX & """" & IIf(intX = intD, " selected", "") & ">" & PadLeft(intX, 2, "0") & "</option>" & vbCr
                Next

                v_strTemp = v_strTemp & "</select>"
            End If
        Else

            v_strEvent = ""
            ' The text box fires DisableButtons on key-down instead of on change.
            If v_blnNoDisable = False Then v_strEvent = "onkeydown=DisableButtons();"

            ' The size attribute is the pixel width divided by Sys.m_blnBoxDiv, and the value is
            ' shown as a Short Date. The box is disabled when Sys.ViewOnly is set.
            v_strTemp = v_strTemp & "<input type=""text"" " & v_strEvent & " style=""WIDTH: " & v_lngWidth & "px"" name=""SW" & v_intRow & """ size=""" & v_lngWidth / Sys.m_blnBoxDiv & """ style=""" & v_strFont & """ value = """ & IIf(Not IsEmptyDate(v_varValue), Format(v_varValue, "Short Date"), "") & """ " & "TabIndex =""" & v_intTabIndex & """ Title=""" & v_strToolTip & """ " & IIf(Sys.ViewOnly, "disabled=on", "") & ">"

        End If

        ' Time selects are appended in both layouts and reuse v_strEvent from whichever branch
        ' ran.
        If v_blnInclTime Then
            v_strTemp = v_strTemp & "&nbsp;&nbsp;"


            ' The hour loop runs from I_intMaxHour to I_intMinHour: 0–23 in 24-hour mode, or 1–12
            ' with AM/PM.
            I_intMinHour = 23
            I_intMaxHour = 0
            If v_blnUseAMPM Then
                I_intMinHour = 12
                I_intMaxHour = 1

                v_strAMPM = "AM"
                ' Converts to a 12-hour clock: 0 becomes 12 AM, 12 stays 12 PM, 15 becomes 3 PM
                ' and 9 stays 9 AM.
                If intH = 0 Then
                    intH = 12
                ElseIf intH >= 12 Then
                    v_strAMPM = "PM"
                    If intH >= 13 Then intH = intH - 12
                End If
            End If

            v_strTemp = v_strTemp & "<select size=""1"" name=""SW" & v_intRow & "H"" " & v_strEvent & " style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr

            ' Optional fields get a blank hour valued 0, matching what GetDateFromMemory receives
            ' when the hour is cleared.
            If v_strFieldReq <> "Y" Then
                v_strTemp = v_strTemp & "<option value=""0""" & IIf(intH = 0, " selected", "") & "> </option>" & vbCr
            End If


            For intX = I_intMaxHour To I_intMinHour
                v_strTemp = v_strTemp & "<option value=""" & intX & """" & IIf(intX = intH, " selected", "") & ">" & PadLeft(intX, 2, "0") & "</option>" & vbCr
            Next

            v_strTemp = v_strTemp & "</select>"

            v_strTemp = v_strTemp & "&nbsp;:&nbsp;"

            v_strTemp = v_strTemp & "<select size=""1"" name=""SW" & v_intRow & "N"" " & v_strEvent & " style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr

            If v_strFieldReq <> "Y" Then
                v_strTemp = v_strTemp & "<option value=""0""" & IIf(intN = 0, " selected", "") & "> </option>" & vbCr
            End If

            ' 15-minute steps take precedence over 30-minute steps when both flags are set. A
            ' stored minute such as 20 matches no option, so none is marked selected.
            If v_blnUse15MinIncrements Then
                v_strTemp = v_strTemp & "<option value=""0""" & IIf(intN = 0, " selected", "") & ">00</option>" & vbCr
                v_strTemp = v_strTemp & "<option value=""15""" & IIf(intN = 15, " selected", "") & ">15</option>" & vbCr
                v_strTemp = v_strTemp & "<option value=""30""" & IIf(intN = 30, " selected", "") & ">30</option>" & vbCr
                v_strTemp = v_strTemp & "<option value=""45""" & IIf(intN = 45, " selected", "") & ">45</option>" & vbCr
            ElseIf v_blnUse30MinIncrements Then
                v_strTemp = v_strTemp & "<option value=""0""" & IIf(intN = 0, " selected", "") & ">00</option>" & vbCr
                v_strTemp = v_strTemp & "<option value=""30""" & IIf(intN = 30, " selected", "") & ">30</option>" & vbCr
            Else
                For intX = 0 To 59
                    v_strTemp = v_strTemp & "<option value=""" & intX & """" & IIf(intX = intN, " selected", "") & ">" & PadLeft(intX, 2, "0") & "</option>" & vbCr
                Next
            End If

            v_strTemp = v_strTemp & "</select>"
            If v_blnUseAMPM Then
                v_strTemp = v_strTemp & "<select size=""1"" name=""SW" & v_intRow & "P"" " & v_strEvent & " style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr

                ' The optional blank AM/PM entry posts a single space.
                If v_strFieldReq <> "Y" Then v_strTemp = v_strTemp & "<option value="" ""> </option>" & vbCr

                v_strTemp = v_strTemp & "<option value=""AM""" & IIf(v_strAMPM = "AM", " selected", "") & ">AM</option>" & vbCr
                v_strTemp = v_strTemp & "<option value=""PM""" & IIf(v_strAMPM = "PM", " selected", "") & ">PM</option>" & vbCr

                v_strTemp = v_strTemp & "</select>"
            End If
        End If

        'Date Picking
        v_strTemp = v_strTemp & "</td><td>"
        ' The calendar link passes the year, month and day selects (or {value:1} as the day) plus
        ' the anchor name ADate<row>, which the script can use to position itself. Text-box mode
        ' calls SWGetDate2 with the single input instead.
        If Not v_blnUseTextBox Then
            v_strTemp = v_strTemp & "<A HREF=""#"" onClick=""SWGetDate(" & v_strFormName & ".SW" & v_intRow & "Y," & v_strFormName & ".SW" & v_intRow & "M," & IIf(v_blnNoDay, "{value:1}", v_strFormName & ".SW" & v_intRow & "D") & ",'ADate" & v_intRow & "','');" & IIf(Not v_blnNoDisable, "DisableButtons();", "") & """ NAME=""ADate" & v_intRow & """ ID=""ADate" & v_intRow & """>" & "<IMG title=""View Calendar"" border=0 src=""" & v_strServerName & "Images/Calendar.gif""></A>" & vbCr
        Else
            v_strTemp = v_strTemp & "<A HREF=""#"" onClick=""SWGetDate2(" & v_strFormName & ".SW" & v_intRow & ",'ADate" & v_intRow & "','');" & IIf(Not v_blnNoDisable, "DisableButtons();", "") & """ NAME=""ADate" & v_intRow & """ ID=""ADate" & v_intRow & """>" & "<IMG title=""View Calendar"" border=0 src=""" & v_strServerName & "Images/Calendar.gif""></A>" & vbCr
        End If
        v_strTemp = v_strTemp & "</td></tr></table>"

        BuildDateControlForSW = v_strTemp
    End Function


    ''' <summary>
    ''' Maps a point size to an HTML font size from 1 to 7. For example 16 gives 4 and 30 gives 6;
    ''' anything below 8 or above 36 falls to Case Else and gives 7.
    ''' </summary>
    Public Function HTMLFontSize(ByVal v_intFontSize As Integer) As Integer

        Select Case v_intFontSize
            Case 8 To 9 : HTMLFontSize = 1
            Case 10 To 11 : HTMLFontSize = 2
            Case 12 To 13 : HTMLFontSize = 3
            Case 14 To 17 : HTMLFontSize = 4
            Case 18 To 24 : HTMLFontSize = 5
            Case 25 To 36 : HTMLFontSize = 6
            Case Else : HTMLFontSize = 7
        End Select

    End Function

    ''' <summary>
    ''' Converts a field value into an SQL literal. It right-trims the value, encrypts it as the
    ''' flags require, then formats it by field type: C/M as quoted text, D as a date, N/S/A as a
    ''' number, and B as Y/N or a number. Any other type returns "". bolNoPharen suppresses the
    ''' quotes, and DB type 2 adds an N prefix to quoted text.
    ''' </summary>
    Public Function SQLFieldType(ByRef Sys As CommonSystem.clsSystem, ByVal varText As Object, ByVal strFieldType As String, ByVal strFieldEncrypt As String, ByVal v_strFieldSuperEncrypt As String, ByVal v_strCCNo As String, ByVal strFieldInclTime As String, ByVal intDBType As Integer, Optional ByVal bolNoPharen As Object = Nothing, Optional ByVal v_strCheckBoxType As String = "N", Optional ByVal v_lngMaxChars As Long = 0) As String

        Dim bolEncrypted As Boolean
        Dim v_strSQL As String = ""
        ' A missing optional argument counts as False.
        bolNoPharen = IIf(Not IsNothing(bolNoPharen), bolNoPharen, False)
        ' Trimming happens before encryption, so trailing spaces never reach the encrypted value.
        varText = CheckEncrypt(Sys, strFieldEncrypt, v_strFieldSuperEncrypt, v_strCCNo, RTrim(varText), bolEncrypted)
        ' The value counts as encrypted when either encryption flag is "Y", matching the
        ' CheckEncrypt branches that transform it; v_strCCNo only selects the method.
        bolEncrypted = (strFieldEncrypt = "Y" Or v_strFieldSuperEncrypt = "Y")
        Select Case strFieldType
            Case "C", "M"
                If bolNoPharen Then
                    v_strSQL = ApConv(varText)
                Else
                    v_strSQL = "'" & ApConv(varText) & "'"
                    If intDBType = 2 Then
                        v_strSQL = "N" & v_strSQL
                    End If
                End If
            Case "D"
                ' An encrypted date is stored as quoted ciphertext. Otherwise SQLDate receives the
                ' time component only when the field includes time.
                If Not bolEncrypted Then
                    If IsDate(varText) Then varText = CDate(varText)

                    If strFieldInclTime = "Y" Then
                        v_strSQL = SQLDate(intDBType, CDate(varText), varText)
                    Else
                        v_strSQL = SQLDate(intDBType, CDate(varText), Nothing)
                    End If

                Else
                    v_strSQL = "'" & varText & "'"
                End If
            Case "N", "S", "A"
                ' Numbers are left unquoted unless encrypted; bolNoPharen forces the unquoted NC
                ' form even for ciphertext.
                If Not bolEncrypted Or bolNoPharen Then
                    v_strSQL = NC(varText)
                Else
                    v_strSQL = "'" & varText & "'"
                End If
                ' Boolean
            Case "B"
                ' Text starting with a letter (character code 65 or above) becomes a number: a
                ' leading Y gives -1 on DB type 0 and 1 elsewhere, and anything else gives 0. For
                ' example "Yes" on type 0 gives -1, whose absolute value 1 later yields "Y". Digit
                ' strings such as "1" skip this step.
                If VarType(varText) = VariantType.String And Asc(varText) >= 65 Then
                    varText = IIf(Left(UCase(varText), 1) = "Y", IIf(intDBType = 0, -1, 1), 0)
                End If
                ' Output is bare Y/N with bolNoPharen, the numeric form when the checkbox type is
                ' "Y", and otherwise a quoted 'Y' or 'N'.
                If bolNoPharen Then
                    v_strSQL = IIf(Math.Abs(varText) = 1, "Y", "N")
                Else
                    If v_strCheckBoxType = "Y" Then
                        v_strSQL = NC(varText)
                    Else
                        v_strSQL = "'" & IIf(Math.Abs(varText) = 1, "Y", "N") & "'"
                    End If
                End If
        End Select

        Return v_strSQL

    End Function


    ''' <summary>
    ''' Reverses CheckEncrypt using the same flag precedence and passes Nothing on as "". When
    ''' bolCheckDate is set and the field type is "D", the result, decrypted or not, is formatted as
    ''' a Short Date.
    ''' </summary>
    Public Function CheckDecrypt(ByRef Sys As CommonSystem.clsSystem, ByVal strEncrypted As String, ByVal v_strSuperEncrypt As String, ByVal v_strCCNo As String, ByVal varValue As Object, Optional ByVal bolCheckDate As Boolean = False, Optional ByVal strFieldType As String = "") As Object

        If strEncrypted = "Y" Then
            CheckDecrypt = xx_uncrypt(IIf(IsNothing(varValue), "", varValue))
        ElseIf v_strSuperEncrypt = "Y" Then
            If v_strCCNo = "Y" Then
                CheckDecrypt = UtilityEncrypt.DecryptTripleDES(Sys, IIf(IsNothing(varValue), "", varValue), "")
            Else
                CheckDecrypt = xx_SuperUncrypt(IIf(IsNothing(varValue), "", varValue))
            End If
        Else
            CheckDecrypt = varValue
        End If

        If bolCheckDate Then
            If strFieldType = "D" Then
                CheckDecrypt = Format(CheckDecrypt, "Short Date")
            End If
        End If

    End Function


    ''' <summary>
    ''' Returns the property-array row for a field. The name is upper-cased and first matched
    ''' exactly against the pFIELDNAME column, so stored names must be upper case. Failing that, the
    ''' first row whose name occurs inside the search name is taken; for example "CUSTNAME2" finds a
    ''' row named "CUSTNAME". If neither pass matches, the loop leaves the index at UBound + 1.
    ''' </summary>
    Public Function FindPropRow(ByVal strField As String, ByVal arrFieldProp As Object) As Integer

        Dim lngIndex As Integer
        Dim lngMaxIndex As Integer

        strField = UCase(strField)

        lngMaxIndex = UBound(arrFieldProp)
        For lngIndex = 0 To lngMaxIndex
            If arrFieldProp(lngIndex, pFIELDNAME) = strField Then
                Exit For
            End If
        Next

        'if not found return the first row whose name is contained
        'in the field name
        If lngIndex > lngMaxIndex Then
            For lngIndex = 0 To lngMaxIndex
                If InStr(strField, arrFieldProp(lngIndex, pFIELDNAME)) > 0 Then
                    Exit For
                End If
            Next
        End If

        FindPropRow = lngIndex

    End Function

    ''' <summary>
    ''' Reports whether a value is a valid choice for a combo column. It reads the combo definition
    ''' from the reference database, then checks the value in one of two places. If a definition
    ''' exists and RefUDFCombo has no rows for the column, the value is counted in the linked table
    ''' on the SW database, falling back to a RefUDFCombo code match. Otherwise only the RefUDFCombo
    ''' code match is used. The ByRef outputs are set only on the first path. A failed count query
    ''' returns False.
    ''' </summary>
    Public Function ValidComboText(ByRef Sys As CommonSystem.clsSystem, ByVal lngParentTable As Long, ByVal lngCol_ID As Long, ByVal v_strFieldComboTableName As String, ByVal varValue As Object, ByVal strFieldType As String, ByVal v_strDefWhere2 As String, Optional ByRef r_intComboTableNumber As Integer = Nothing, Optional ByRef r_strComboColumnName As String = "", Optional ByRef r_blnAddOnFly As Boolean = False) As Boolean

        Dim v_strSQL As String = Nothing
        Dim v_arrComboDefinitions As Object = Nothing
        Dim blnResult As Boolean = True
        Dim CountofUDF As Arrayset = Nothing
        ' Keeps the raw value, because varValue is rewritten into an SQL literal before the
        ' fallback code lookup.
        Dim v_strCompare As Object

        v_strCompare = varValue
        v_strSQL = "SELECT RefParent.Tab_LinkID, RefParent.TableName, RefColumn.CName, RefColumn.Encrypt, RefParent.AddOnFly, RefParent.DefWhereClause" & " FROM RefCombo, RefColumn, RefParent" & " WHERE RefCombo.Combo_Tab_LinkID = RefParent.Tab_LinkID" & " AND RefCombo.Combo_Tab_LinkID = RefColumn.Tab_LinkID" & " AND RefCombo.Combo_Col_ID = RefColumn.Col_ID" & " AND RefCombo.Tab_LinkID = " & lngParentTable & " AND RefCombo.Col_ID = " & lngCol_ID & " AND RefCombo.Col2Bind = 'Y' ORDER BY RefCombo.Combo_Ref"

        If Not Sys.objRefCommonDB.OpenSQL(v_strSQL, v_arrComboDefinitions, Nothing, False) Then
            blnResult = False
            GoTo ExitValidComboText
        End If
        ' If we cannot find any combo fields to bind to, look for any combo field.  This is to
        ' side step apps that didn't set Col2Bind = 'Y' on RefCombos
        If IsNothing(v_arrComboDefinitions) Then
            v_strSQL = "SELECT RefParent.Tab_LinkID, RefParent.TableName, RefColumn.CName, RefColumn.Encrypt, RefParent.AddOnFly, RefParent.DefWhereClause" & " FROM RefCombo, RefColumn, RefParent" & " WHERE RefCombo.Combo_Tab_LinkID = RefParent.Tab_LinkID" & " AND RefCombo.Combo_Tab_LinkID = RefColumn.Tab_LinkID" & " AND RefCombo.Combo_Col_ID = RefColumn.Col_ID" & " AND RefCombo.Tab_LinkID = " & lngParentTable & " AND RefCombo.Col_ID = " & lngCol_ID & " ORDER BY RefCombo.Combo_Ref"

            If Not Sys.objRefCommonDB.OpenSQL(v_strSQL, v_arrComboDefinitions, Nothing, False) Then
                blnResult = False
                GoTo ExitValidComboText
            End If
        End If


        v_strSQL = "SELECT Count(*) As CountOfUDF FROM RefUDFCombo WHERE Tab_LinkID = " & lngParentTable & " AND Col_ID = " & lngCol_ID

        If Not Sys.objRefCommonDB.OpenArraySet(v_strSQL, CountofUDF) Then
            Exit Function
        Else

            ' Only the first definition row, in Combo_Ref order, drives the lookup.
            If Not IsNothing(v_arrComboDefinitions) And CountofUDF.DefField("CountOfUDF").Value(-1) = 0 Then

                r_intComboTableNumber = v_arrComboDefinitions(0, 0)
                r_strComboColumnName = v_arrComboDefinitions(0, 2)
                r_blnAddOnFly = CC(v_arrComboDefinitions(0, 4)) = "Y"

                ' Column 3 is the Encrypt flag of the combo column: encrypted columns are compared
                ' against the xx_crypt form of the value, numeric types use NC, and all other
                ' types use quoted ApConv text.
                If CC(v_arrComboDefinitions(0, 3)) = "Y" Then
                    varValue = "'" & xx_crypt(varValue) & "'"
                ElseIf strFieldType = "N" Or strFieldType = "S" Or strFieldType = "A" Then
                    varValue = NC(varValue)
                Else
                    varValue = "'" & ApConv(varValue) & "'"
                End If

                ' The combo table's DefWhereClause and the caller's second where clause are both
                ' ANDed in when non-blank.
                v_strSQL = "SELECT Count(*) FROM " & v_strFieldComboTableName & " WHERE " & v_arrComboDefinitions(0, 2) & " = " & varValue
                If Len(Trim(CC(v_arrComboDefinitions(0, 5)))) > 0 Then v_strSQL = v_strSQL & " AND " & Trim(CC(v_arrComboDefinitions(0, 5)))

                If Len(Trim(v_strDefWhere2)) > 0 Then v_strSQL = v_strSQL & " AND " & v_strDefWhere2

                ' The definitions array is reused to hold the count result, so element (0, 0) is
                ' the match count from here on.
                If Not Sys.objSWCommonDB.OpenSQL(v_strSQL, v_arrComboDefinitions, Nothing, False) Then
                    blnResult = False
                ElseIf v_arrComboDefinitions(0, 0) <= 0 Then
                    v_strSQL = "SELECT Count(*) FROM RefUDFCombo WHERE Tab_LinkID = " & lngParentTable & " AND Col_ID = " & lngCol_ID & " AND "


                    ' The code comparison uses the original value, not the encrypted or numeric
                    ' literal built above.
                    v_strSQL = v_strSQL & "Code = '" & ApConv(v_strCompare) & "'"
                    If Not Sys.objRefCommonDB.OpenSQL(v_strSQL, v_arrComboDefinitions, Nothing, False) Then
                        blnResult = False
                    ElseIf v_arrComboDefinitions(0, 0) <= 0 Then
                        blnResult = False
                    End If
                End If
                GoTo ExitValidComboText
            Else
                ' On this path varValue has not been rewritten, so it is quoted directly.
                v_strSQL = "SELECT Count(*) FROM RefUDFCombo WHERE Tab_LinkID = " & lngParentTable & " AND Col_ID = " & lngCol_ID & " AND "


                v_strSQL = v_strSQL & "Code = '" & ApConv(varValue) & "'"
                If Not Sys.objRefCommonDB.OpenSQL(v_strSQL, v_arrComboDefinitions, Nothing, False) Then
                    blnResult = False
                ElseIf v_arrComboDefinitions(0, 0) <= 0 Then
                    blnResult = False
                End If
            End If
        End If

' Shared exit for the failure and success branches that jump here.
ExitValidComboText:
        ValidComboText = blnResult
        Exit Function

    End Function

    'Screen Function - Wrapper
    Public Function ValidRefText(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByVal arrFieldProp As Object, ByVal strField As String, ByRef varText As Object, Optional ByVal bolIgnoreReq As Boolean = False, Optional ByVal intPropRow As Object = Nothing) As Boolean

        Dim strRefDesc As String
        bolIgnoreReq = IIf(IsNothing(bolIgnoreReq), False, bolIgnoreReq)

        ' When no row is supplied it is looked up by field name.
        If IsNothing(intPropRow) Then intPropRow = FindPropRow(strField, arrFieldProp)

        ' The label, with &nbsp; removed, names the field in messages; a blank label falls back to
        ' the description column.
        strRefDesc = Replace(arrFieldProp(intPropRow, pFIELDLABEL), "&nbsp;", "")
        strRefDesc = IIf(Len(Trim(strRefDesc)) > 0, strRefDesc, arrFieldProp(intPropRow, pFIELDDESC))

        ValidRefText = True

        ' Types C, M, N, S and D are checked; B and any other type always pass.
        Select Case arrFieldProp(intPropRow, pFIELDTYPE).ToString
            Case "C", "M"
                If Trim(CC(varText)) = "" Then
                    ' A blank value fails only when the field is required, a null default is not
                    ' allowed ("N"), and requirement checks are not being ignored.
                    If arrFieldProp(intPropRow, pFIELDDEFNULL) = "N" AndAlso arrFieldProp(intPropRow, pFIELDREQ) = "Y" And Not bolIgnoreReq Then
                        SendError("Validation Error - Required Field: " & strRefDesc, Sys)
                        ValidRefText = False
                    End If
                Else
                    ' Upper-casing happens before the combo lookup, so the lookup sees the stored
                    ' form, and the caller sees it because varText is ByRef.
                    If arrFieldProp(intPropRow, pFIELDUCASE) = "Y" Then varText = UCase(varText)
                    ' The combo lookup runs only when the field is a combo, requirement checks are
                    ' not ignored, and COMBONOTREQ is "N".
                    If arrFieldProp(intPropRow, pFIELDCOMBO) = "Y" And Not bolIgnoreReq And arrFieldProp(intPropRow, pFIELDCOMBONOTREQ) = "N" Then
                        If Not ValidComboText(Sys, lngTableNumber, arrFieldProp(intPropRow, pFIELDCOL_ID), arrFieldProp(intPropRow, pFIELDCOMBOTABLENAME), varText, arrFieldProp(intPropRow, pFIELDTYPE), arrFieldProp(intPropRow, pFIELDCOMBODEFWHERE2)) Then
                            SendError("Validation Error - Invalid " & strRefDesc, Sys)
                            ValidRefText = False
                        End If
                    End If
                End If
            Case "N", "S"
                ' A value that NC turns into 0 is treated as empty, so zero passes for optional
                ' fields without further checks.
                If NC(varText) = 0 Then
                    If arrFieldProp(intPropRow, pFIELDDEFNULL) = "N" AndAlso arrFieldProp(intPropRow, pFIELDREQ) = "Y" And Not bolIgnoreReq Then
                        SendError("Validation Error - Required Field: " & strRefDesc, Sys)
                        ValidRefText = False
                    End If
                Else
                    If Len(varText) > 0 Then
                        If Not IsNumeric(varText) Then
                            SendError("Validation Error - Invalid Number: " & strRefDesc, Sys)
                            ValidRefText = False
                            ' Leaving here skips the combo lookup for non-numeric input.
                            Exit Function
                        Else
                            ' The caller receives the NC-converted number through the ByRef
                            ' parameter.
                            varText = NC(varText)
                        End If
                    End If
                    If arrFieldProp(intPropRow, pFIELDCOMBO) = "Y" And Not bolIgnoreReq And arrFieldProp(intPropRow, pFIELDCOMBONOTREQ) = "N" Then
                        If Not ValidComboText(Sys, lngTableNumber, arrFieldProp(intPropRow, pFIELDCOL_ID), arrFieldProp(intPropRow, pFIELDCOMBOTABLENAME), varText, arrFieldProp(intPropRow, pFIELDTYPE), arrFieldProp(intPropRow, pFIELDCOMBODEFWHERE2)) Then
                            SendError("Validation Error - Invalid " & strRefDesc, Sys)
                            ValidRefText = False
                        End If
                    End If
                End If
            Case "D"
                ' And evaluates every operand, so the property columns are read even when the date
                ' is not empty.
                If IsEmptyDate(varText) And arrFieldProp(intPropRow, pFIELDDEFNULL) = "N" And arrFieldProp(intPropRow, pFIELDREQ) = "Y" And Not bolIgnoreReq Then
                    SendError("Validation Error - Required Field: " & strRefDesc, Sys)
                    ValidRefText = False
                Else
                    If Len(varText) > 0 Then
                        If Not IsDate(varText) Then
                            SendError("Validation Error - Invalid Date: " & strRefDesc, Sys)
                            ValidRefText = False
                        Else
                            ' The caller receives a real Date through the ByRef parameter.
                            varText = CDate(varText)
                        End If
                    End If
                End If

            Case "B"
        End Select

    End Function

    'Screen Function
    Public Function SU(ByVal strString As String) As String

        Dim intX As Integer
        Dim intLen As Integer

        'This code is faster than the Trim() command
        '           The "_" is a character that indicates spaces
        '           forcibly entered into a inputbox and is invisible
        '           to the user.  This 'trims' the leading spaces
        '           then does the same with the trailing spaces
        strString = RTrim(strString)

        intLen = Len(strString)
        ' Stops at the first non-underscore; if none is found intX ends at intLen + 1.
        For intX = 1 To intLen
            If Mid(strString, intX, 1) <> "_" Then
                Exit For
            End If
        Next

        ' Drops the intX - 1 leading underscores.
        strString = Right(strString, intLen - (intX - 1))

        intLen = Len(strString)
        ' Scans back to the last non-underscore; an empty string leaves intX at 0.
        For intX = intLen To 1 Step -1
            If Mid(strString, intX, 1) <> "_" Then
                Exit For
            End If
        Next

        ' Reduces to Left(strString, intX), keeping everything up to the last non-underscore.
        SU = Left(strString, intLen - (intLen - intX))

    End Function

    'Screen Functions
    Public Function ValidRefTextCombo(ByRef arrDefinitions As Object, ByVal strField As String, ByRef varText As Object) As Boolean

        Dim intPropRow As Integer
        Dim strRefDesc As String

        intPropRow = FindPropRow(strField, arrDefinitions)

        strRefDesc = arrDefinitions(intPropRow, 2)
        ValidRefTextCombo = True

        Select Case arrDefinitions(intPropRow, 3).ToString
            Case "D"
                ' Text whose CleanString form is "//" counts as no date entered and passes.
                If CleanString(varText) <> "//" Then
                    If Not IsDate(varText) Then
                        MsgBox("Please Enter a Valid Date!", MsgBoxStyle.Exclamation, "Validation Error")
                        ValidRefTextCombo = False
                    Else
                        ' The year is taken from characters 7–10, which assumes a two-character
                        ' day and month with separators in front of it.
                        If Len(Trim(Mid(varText, 7, 4))) = 4 Then
                            'Fine - do nothing
                        ElseIf Len(Trim(Mid(varText, 7, 4))) = 2 Then
                            ' For input laid out as nn/nn/yy, CDate chooses a century, and the
                            ' first two digits of the resulting year are inserted before the typed
                            ' "yy", giving a four-digit year.
                            varText = Left$(varText, 6) & Left$(Year(CDate(varText)), 2) & Trim(Mid(varText, 7, 4))
                        Else
                            MsgBox("Please Enter a Two or Four Digit Year!", MsgBoxStyle.Exclamation, "Validation Error")
                            ValidRefTextCombo = False
                        End If
                    End If
                End If
        End Select

    End Function


End Module
