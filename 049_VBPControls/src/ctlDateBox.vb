' A date and optional time entry box is built from a masked text box (txtTextBox) and a drop-down
' picker (cmdDropDown), with the text laid out as fixed-width fields for month, day, year, hour,
' minute and an A/P marker. Whenever ShowCentury, ShowTime, HourFormat or UseAMPM is set, SetMask
' picks the mask string and fills arrDatePos with each field's width. IncrDecrSection, SmartKey,
' MaskHighLight and SetAMPM all work out field positions from that table and the caret. Keys and
' spinner clicks step or retype the field under the caret, while Value parses the text into a Date
' and formats a Date back into it, checking MinDate and MaxDate through BetweenMinMax. Month/day
' order follows the current culture's short date pattern, which is read once in the constructor.
Option Strict Off
Option Explicit On

Public Class ctlDateBox

    ' kernel32 GetLocaleInfoA is not there under Mono: the date patterns come from .NET's CultureInfo.
    Private Function GetLocaleInfo(ByVal Locale As Integer, ByVal lctype As Integer, ByRef lpLCData As String, ByVal cchData As Integer) As Long
        ' Uses the current culture's DateTimeFormat: LOCALE_SLONGDATE selects the long date
        ' pattern and any other lctype the short one. The pattern is cut to cchData characters and
        ' written to lpLCData, and the returned count is its length, so "M/d/yyyy" returns 8.
        With Globalization.CultureInfo.CurrentCulture.DateTimeFormat
            lpLCData = Strings.Left(IIf(lctype = LOCALE_SLONGDATE, .LongDatePattern, .ShortDatePattern), cchData)
        End With
        Return Len(lpLCData)
    End Function

    ''' <summary>
    ''' Selector values passed to GetLocaleInfo; only LOCALE_SLONGDATE is tested there, so any other
    ''' value yields the short date pattern.
    ''' </summary>
    Const LOCALE_USER_DEFAULT As Integer = &H400
    Const LOCALE_SSHORTDATE As Integer = &H1F
    Const LOCALE_SLONGDATE As Integer = &H20

    ''' <summary>
    ''' Optional bounds checked by BetweenMinMax; a bound that Utility.IsEmptyDate reports as empty
    ''' imposes no limit on that side.
    ''' </summary>
    Public MinDate As Date
    Public MaxDate As Date

    ''' <summary>
    ''' Arbitrary object supplied by the host and passed back as the first argument of every event
    ''' this control raises.
    ''' </summary>
    Public UniqueID As Object

    ''' <summary>
    ''' These events mirror the text box's events and the spinner's mouse events, each tagged with
    ''' UniqueID. Change is also raised after keyboard or spinner edits and after drop-down picks.
    ''' </summary>
    Public Event Change(UniqueID As Object)
    Public Event Click(UniqueID As Object)
    Public Event DblClick(UniqueID As Object)
    Public Event GotFocus(UniqueID As Object)
    Public Event KeyDown(UniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs)
    Public Event KeyPress(UniqueID As Object, ByRef KeyAscii As Integer)
    Public Event KeyUp(UniqueID As Object, KeyCode As Integer, Shift As Integer)
    Public Event MouseDown(UniqueID As Object, Button As Integer, x As Single, y As Single)
    Public Event MouseMove(UniqueID As Object, Button As Integer, x As Single, y As Single)
    Public Event MouseUp(UniqueID As Object, Button As Integer, x As Single, y As Single)

    ''' <summary>
    ''' Backing fields for ShowCentury, ShowTime, HourFormat, MinuteChange and DateType.
    ''' pintMinuteChange stays 0 until MinuteChange is given a value from 1 to 59, and at 0 the
    ''' minute field's up/down step leaves the time unchanged.
    ''' </summary>
    Private pbolShowCentury As Boolean
    Private pbolShowTime As Boolean
    Private pintHourFormat As HourFormatType
    Private pintMinuteChange As Integer
    Private pintDateType As DateTypeType

    Private m_blnShowSpinner As Boolean
    Private m_blnShowDateDrop As Boolean
    Private m_blnUseAMPM As Boolean
    ''' <summary>
    ''' One ToolTip instance, shared by txtTextBox and cmdDropDown through the ToolTip property.
    ''' </summary>
    Private m_objToolTip As New System.Windows.Forms.ToolTip

    ''' <summary>
    ''' American puts the month before the day, International the day before the month; New picks
    ''' one from the culture's short date pattern.
    ''' </summary>
    Private Enum DateTypeType
        American
        International
    End Enum


    ''' <summary>
    ''' Format12Hour has the value 0, which is why SetMask and the Value setter compare HourFormat
    ''' with 0 to choose the 12-hour layout.
    ''' </summary>
    Public Enum HourFormatType
        Format12Hour
        Format24Hour
    End Enum

    ''' <summary>
    ''' Field indexes into arrDatePos, in the order the fields appear in the text. Slots 0 and 1
    ''' always hold the first and second date fields. In International mode slot pMONTH holds the
    ''' day, so the Select Case statements swap their meaning with IIf on DateType.
    ''' </summary>
    Const pMONTH As Integer = 0
    Const pDAY As Integer = 1
    Const pYEAR As Integer = 2
    Const pHOUR As Integer = 3
    Const pMINUTE As Integer = 4
    Const pAMPM As Integer = 5
    ''' <summary>
    ''' Column of arrDatePos that stores a field's width in characters, counting the separator or
    ''' spaces after it.
    ''' </summary>
    Const pLENGTH As Integer = 0

    ''' <summary>
    ''' Field width table rebuilt by SetMask, one row per field. A field starts at the sum of the
    ''' widths before it. Its editable width is the stored width minus 1, or minus 2 for the year: 6
    ''' - 2 = 4 digits with century, 4 - 2 = 2 without. Until SetMask runs, the table is a single
    ''' zero-width row, so no field is found under the caret.
    ''' </summary>
    Dim arrDatePos(0, 0) As Integer
    Dim pbolFromForm As Boolean
    ''' <summary>
    ''' True while SetMask rewrites the mask and text, so txtTextBox_Change does not pass those
    ''' edits on as Change events.
    ''' </summary>
    Dim m_blnNoChange As Boolean


    ''' <summary>
    ''' Returns False when v_dteCheck falls before a non-empty MinDate or after a non-empty MaxDate,
    ''' and can tell the user with a message box. The minimum is tested first, so at most one
    ''' message appears. Both bounds are inclusive. Value's getter passes v_blnShowMsgBox False to
    ''' check quietly.
    ''' </summary>
    Private Function BetweenMinMax(v_dteCheck As Date, Optional v_blnShowMsgBox As Boolean = True) As Boolean
        'DEFAULTED PARAMETERS: v_blnShowMsgBox=True
        Dim returnVal = True
        'Check Minimum Date Allowed
        If Not Utility.IsEmptyDate(MinDate) AndAlso v_dteCheck < MinDate Then
            If v_blnShowMsgBox Then
                MsgBox("Date Proceeds the Minimum Date Allowed of " + Format(MinDate, "MM/dd/yyyy"), MsgBoxStyle.OkOnly, "Warning")
            End If
            returnVal = False
        ElseIf Not Utility.IsEmptyDate(MaxDate) AndAlso v_dteCheck > MaxDate Then
            If v_blnShowMsgBox Then
                MsgBox("Date Exceeds the Maximum Date Allowed of " + Format(MaxDate, "MM/dd/yyyy"), MsgBoxStyle.OkOnly, "Warning")
            End If
            returnVal = False
        End If
        Return returnVal
    End Function

    ''' <summary>
    ''' Steps the field under the caret up or down by one, or the minute field by MinuteChange,
    ''' wrapping at the field's limits. It then reselects that field and raises Change. Month, day
    ''' and year are written back only when the result parses and lies within MinDate and MaxDate;
    ''' hour and marker are written directly.
    ''' </summary>
    Private Sub IncrDecrSection(bolUp As Boolean)

        Dim intSelected = -1
        txtTextBox.Focus()

        ' Find selected field
        Dim intEnd = -1
        ' Walks the widths, keeping intEnd as the last index covered by earlier fields. With
        ' widths 3, 3, 6, the month covers caret positions 0-2, the day 3-5 and the year 6-11, so
        ' a caret at 4 selects field 1. A caret past the last field matches nothing.
        For i = 0 To UBound(arrDatePos, 1)
            If txtTextBox.SelStart <= intEnd + arrDatePos(i, pLENGTH) Then
                intSelected = i
                Exit For
            Else
                intEnd = intEnd + (arrDatePos(i, pLENGTH))
            End If
        Next i

        ' No field found, so get outta' here
        If intSelected <= -1 Then Exit Sub

        ' Check if date is filled in, if not, fill in with NOW.
        If Not IsDate(txtTextBox.Text & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")) Then
            Value = Now
        End If

        ' Some initialization will always work:

        Dim intMove As Integer
        intMove = IIf(bolUp, 1, -1)

        ' intStart is the field's 0-based offset: the sum of the widths of the fields before it.
        Dim intStart As Integer
        intStart = 0
        For i = 0 To intSelected - 1
            intStart = intStart + (arrDatePos(i, pLENGTH))
        Next i

        Dim intLen As Integer
        intLen = arrDatePos(intSelected, pLENGTH) - IIf(intSelected = pYEAR, 2, 1)


        ' The Case labels are IIf expressions evaluated at run time, so this first case always
        ' handles the month, whether it sits in slot 0 (American) or slot 1 (International).
        Select Case intSelected
            Case IIf(DateType = DateTypeType.American, pMONTH, pDAY)
                Dim intMonth As Integer
                intMonth = 1

                ' An empty month starts at 01; otherwise it wraps from 12 to 1 going up and from 1
                ' to 12 going down.
                Dim strMonth = Trim(Mid(txtTextBox.Text, intStart + 1, intLen))
                If Len(strMonth) > 0 Then
                    intMonth = Val(strMonth) + intMove
                    If intMonth > 12 Then intMonth = 1
                    If intMonth < 1 Then intMonth = 12
                End If

                ' Splices the two-digit value into the text. The 1-based Mid calls keep the
                ' intStart characters before the field and everything after its intLen digits.
                Dim newDate = Mid(txtTextBox.Text, 1, intStart) & _
                    Format(intMonth, "00") & _
                    Mid(txtTextBox.Text, intStart + 1 + intLen)

                ' A month step that leaves the day invalid is refused with a message and the text
                ' is left as it was; 31 January stepped up to 31 February is one such case. An
                ' out-of-range date is refused with BetweenMinMax's own warning.
                If IsDate(newDate & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")) Then
                    If BetweenMinMax(CDate(newDate & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")), True) Then
                        txtTextBox.Text = newDate
                    End If
                Else
                    MsgBox("Invalid Date!", MsgBoxStyle.Exclamation, "Date Error")
                End If

            ' This case handles the day field, the mirror of the month case above. An empty day
            ' starts at 01, and the day wraps between 31 and 1 without regard to the month's
            ' length.
            Case IIf(DateType = DateTypeType.American, pDAY, pMONTH)
                Dim intDay As Integer
                intDay = 1

                Dim strDay = Trim(Mid(txtTextBox.Text, intStart + 1, intLen))
                If Len(strDay) > 0 Then
                    intDay = Val(strDay) + intMove
                    If intDay > 31 Then intDay = 1
                    If intDay < 1 Then intDay = 31
                End If

                Dim newDate = Mid(txtTextBox.Text, 1, intStart) & _
                    Format(intDay, "00") & _
                    Mid(txtTextBox.Text, intStart + 1 + intLen)

                ' When the stepped day does not exist, a day of 31 is lowered until the date
                ' parses. In February 2023, going down from 01 tries 31, 30 and 29 and settles on
                ' 28; going up from 30 April gives 31, which settles back on 30. Any other invalid
                ' day wraps to 01, so going up from 28 February 2023 gives 01.
                If Not IsDate(newDate & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")) Then

                    If intDay = 31 Then

                        intDay = 32
                        Do While Not IsDate(newDate & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")) And intDay > 0
                            intDay = intDay - 1
                            newDate = Mid(txtTextBox.Text, 1, intStart) & _
                                Format(intDay, "00") & _
                                Mid(txtTextBox.Text, intStart + 1 + intLen)
                        Loop

                    Else
                        newDate = Mid(txtTextBox.Text, 1, intStart) & _
                            Format(1, "00") & _
                            Mid(txtTextBox.Text, intStart + 1 + intLen)

                    End If

                End If

                If IsDate(newDate & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")) Then
                    If BetweenMinMax(CDate(newDate & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")), True) Then
                        txtTextBox.Text = newDate
                    End If
                Else
                    MsgBox("Invalid Date!", MsgBoxStyle.Exclamation, "Date Error")
                End If
            ' An empty year starts from the current year; otherwise it wraps from 9999 to 1 and
            ' from 1 to 9999. Unlike the month and day cases, an unparseable result is dropped
            ' without an "Invalid Date" message, though BetweenMinMax still shows its range
            ' warning.
            Case pYEAR
                Dim intYear As Integer = Year(Now)

                Dim strYear = Trim(Mid(txtTextBox.Text, intStart + 1, intLen))
                If Len(strYear) > 0 Then
                    intYear = Val(strYear) + intMove
                    If intYear > 9999 Then intYear = 1
                    If intYear < 1 Then intYear = 9999
                End If

                Dim newDate = Mid(txtTextBox.Text, 1, intStart) & _
                    Format(intYear, "0000") & _
                    Mid(txtTextBox.Text, intStart + 1 + intLen)

                If IsDate(newDate & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")) AndAlso BetweenMinMax(CDate(newDate & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")), True) Then
                    txtTextBox.Text = newDate
                End If

            ' Hours wrap from 23 to 0 in 24-hour mode and from 12 to 1 in 12-hour mode. An empty
            ' hour becomes 01. The result is written without a date or range check.
            Case pHOUR
                Dim intHour As Integer
                intHour = 1

                Dim strHour = Trim(Mid(txtTextBox.Text, intStart + 1, intLen))
                If Len(strHour) > 0 Then
                    intHour = Val(strHour) + intMove
                    If HourFormat = HourFormatType.Format24Hour Then
                        If intHour > 23 Then intHour = 0
                        If intHour < 0 Then intHour = 23
                    Else
                        If intHour > 12 Then intHour = 1
                        If intHour < 1 Then intHour = 12
                    End If
                End If

                txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart) & _
                    Format(intHour, "00") & _
                    Mid(txtTextBox.Text, intStart + 1 + intLen)
            ' The step is added to the whole Value, so passing :59 or :00 carries into the hour
            ' and date. The result is then snapped to a multiple of MinuteChange: a remainder of
            ' up to 7 is dropped, and a larger one is rounded up. With MinuteChange 15, 10:22 up
            ' gives 10:37, remainder 7, so 10:30; 10:24 up gives 10:39, remainder 9, so 10:45.
            Case pMINUTE
                ' Put out type dates time into nice 5 minute chunks (approximate, it will round)
                Dim dteTemp = DateAdd(DateInterval.Minute, MinuteChange * intMove, Value)
                Dim lngMin = If(MinuteChange > 0, Minute(dteTemp) Mod MinuteChange, 0)
                If lngMin > 0 Then
                    If lngMin <= 7 Then
                        dteTemp = DateAdd(DateInterval.Minute, -lngMin, dteTemp)
                    Else
                        dteTemp = DateAdd(DateInterval.Minute, MinuteChange - lngMin, dteTemp)
                    End If
                End If
                Value = dteTemp

            ' Toggles A and P, adding "M" when UseAMPM; an empty marker becomes A. The marker is
            ' the last field, so everything from its start is replaced.
            Case pAMPM

                Dim str_Renamed = Trim(Mid(txtTextBox.Text, intStart + 1, intLen))
                If Len(str_Renamed) > 0 Then
                    ' Toggle ampm
                    str_Renamed = (IIf(Strings.Left(str_Renamed, 1) = "A", "P", "A")) & IIf(UseAMPM, "M", "")
                Else
                    str_Renamed = "A" + IIf(UseAMPM, "M", "")
                End If

                txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart) & _
                    str_Renamed
        End Select

        ' The edited field is reselected so repeated steps keep acting on it. Change is raised
        ' whenever a field was found, including when a step was refused.
        txtTextBox.SelStart = intStart
        txtTextBox.SelLength = intLen

        RaiseEvent Change(UniqueID)

    End Sub

    Public Overloads Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
        Get
            Return txtTextBox.ContextMenuStrip
        End Get
        Set(value As System.Windows.Forms.ContextMenuStrip)
            txtTextBox.ContextMenuStrip = value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every KeyDown, before the key's character is handled. When the key cannot begin or
    ''' continue a valid two-digit value, it writes a 0 into the field and moves the caret. Numeric
    ''' keypad codes are first shifted down by 48 onto the top-row digit codes, so the same Keys.D
    ''' comparisons apply to both.
    ''' </summary>
    Private Sub SmartKey(KeyCode As Integer)

        If KeyCode >= Keys.NumPad0 And KeyCode <= Keys.NumPad9 Then
            KeyCode = KeyCode - 48
        End If

        Dim intSelected = -1
        Dim intEnd = -1
        For i = 0 To UBound(arrDatePos, 1)
            If txtTextBox.SelStart <= intEnd + arrDatePos(i, pLENGTH) Then
                intSelected = i
                Exit For
            Else
                intEnd = intEnd + (arrDatePos(i, pLENGTH))
            End If
        Next i

        If intSelected > -1 Then

            Dim intStart = 0
            For i = 0 To intSelected - 1
                intStart = intStart + (arrDatePos(i, pLENGTH))
            Next i

            Dim intLen = arrDatePos(intSelected, pLENGTH) - IIf(intSelected = pYEAR, 2, 1)

            Select Case intSelected

                Case IIf(DateType = DateTypeType.American, pMONTH, pDAY)

                    ' At the month's first digit, any key code above D1, such as digits 2-9,
                    ' cannot start a month: the first digit is set to 0 and the caret moves to the
                    ' second digit. At the second digit after a 1, keys above D2 cannot make
                    ' 13-19, so the field becomes 10 and the caret moves past it.
                    If txtTextBox.SelStart = intStart Then
                        If KeyCode > Keys.D1 Then
                            ' Mid from intStart + intLen, with intLen 2, resumes one character
                            ' into the field, so only the first digit is replaced.
                            txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart) & "0" & Mid(txtTextBox.Text, intStart + intLen)
                            txtTextBox.SelStart = intStart + 1
                        End If
                    Else
                        Dim strMonth = Trim(Mid(txtTextBox.Text, intStart + 1, 1))
                        If Len(strMonth) > 0 Then
                            Dim intMonth = Val(strMonth)
                            If intMonth = 1 Then
                                If KeyCode > Keys.D2 Then
                                    txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart + 1) & "0" & Mid(txtTextBox.Text, intStart + 1 + intLen)
                                    txtTextBox.SelStart = intStart + 2
                                End If
                            End If
                        End If
                    End If

                ' At the day's first digit, keys above D3 become a leading 0. At the second digit
                ' after a 3, keys above D1 would pass 31, so the field becomes 30 and the caret
                ' moves past it.
                Case IIf(DateType = DateTypeType.American, pDAY, pMONTH)

                    If txtTextBox.SelStart = intStart Then
                        If KeyCode > Keys.D3 Then
                            txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart) & "0" & Mid(txtTextBox.Text, intStart + intLen)
                            txtTextBox.SelStart = intStart + 1
                        End If
                    Else
                        Dim strDay = Trim(Mid(txtTextBox.Text, intStart + 1, 1))
                        If Len(strDay) > 0 Then
                            Dim intDay = Val(strDay)
                            If intDay = 3 Then
                                If KeyCode > Keys.D1 Then
                                    txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart + 1) & "0" & Mid(txtTextBox.Text, intStart + 1 + intLen)
                                    txtTextBox.SelStart = intStart + 2
                                End If
                            End If
                        End If
                    End If

                ' At the hour's first digit, keys above D1 in 12-hour mode or above D2 in 24-hour
                ' mode become a leading 0. At the second digit, a 1 followed by a key above D2 in
                ' 12-hour mode gives 10. A 2 gives 20 when followed by a key above D3 in 24-hour
                ' mode or above D2 in 12-hour mode.
                Case pHOUR
                    If txtTextBox.SelStart = intStart Then
                        If KeyCode > IIf(HourFormat = HourFormatType.Format12Hour, Keys.D1, Keys.D2) Then
                            txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart) & "0" & Mid(txtTextBox.Text, intStart + intLen)
                            txtTextBox.SelStart = intStart + 1
                        End If
                    Else
                        Dim strHour = Trim(Mid(txtTextBox.Text, intStart + 1, 1))
                        If Len(strHour) > 0 Then
                            Dim intHour = Val(strHour)
                            Select Case intHour
                                Case 1
                                    If HourFormat = HourFormatType.Format12Hour And KeyCode > Keys.D2 Then
                                        txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart + 1) & "0" & Mid(txtTextBox.Text, intStart + 1 + intLen)
                                        txtTextBox.SelStart = intStart + 2
                                    End If
                                Case 2
                                    If (HourFormat = HourFormatType.Format24Hour And KeyCode > Keys.D3) Or _
                                        (HourFormat = HourFormatType.Format12Hour And KeyCode > Keys.D2) Then
                                        txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart + 1) & "0" & Mid(txtTextBox.Text, intStart + 1 + intLen)
                                        txtTextBox.SelStart = intStart + 2
                                    End If
                            End Select
                        End If

                    End If
                ' At the minute's first digit, keys above D5 become a leading 0. At the second
                ' digit, A, P, Add, Subtract or key code 189 fill that digit with 0 and move past
                ' it. KeyDown also routes A, P, Add and Subtract to SetAMPM.
                Case pMINUTE
                    If txtTextBox.SelStart = intStart Then
                        If KeyCode > Keys.D5 Then
                            txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart) & "0" & Mid(txtTextBox.Text, intStart + intLen)
                            txtTextBox.SelStart = intStart + 1
                        End If
                    Else
                        If KeyCode = Keys.A Or KeyCode = Keys.P _
                            Or KeyCode = Keys.Add Or KeyCode = Keys.Subtract _
                            Or KeyCode = 189 Then
                            txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart + 1) & "0" & Mid(txtTextBox.Text, intStart + 1 + intLen)
                            txtTextBox.SelStart = intStart + 2
                        End If
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Sets the marker from a key, wherever the caret is, but only in 12-hour time. P, Add and
    ''' Oemplus give P; every other key gives A. The marker is the last row of arrDatePos. The text
    ''' is cut at the marker's start and rebuilt with the letter, plus "M" when UseAMPM, then the
    ''' marker is selected and Change raised.
    ''' </summary>
    Private Sub SetAMPM(ByRef KeyCode As Integer)

        Dim intSelected = -1
        If ShowTime And HourFormat = HourFormatType.Format12Hour Then

            intSelected = UBound(arrDatePos, 1)

            ' Some initialization will always work:

            Dim intStart = 0
            For i = 0 To intSelected - 1
                intStart = intStart + (arrDatePos(i, pLENGTH))
            Next i

            ' Index 5 is never pYEAR, so the editable width is the stored width minus 1: 1 letter,
            ' or 2 with UseAMPM.
            Dim intLen = arrDatePos(intSelected, pLENGTH) - IIf(intSelected = pYEAR, 2, 1)

            Dim newAMPM = "A"
            If KeyCode = Keys.P Or KeyCode = Keys.Add Or KeyCode = Keys.Oemplus Then
                newAMPM = "P"
            End If

            txtTextBox.Text = Mid(txtTextBox.Text, 1, intStart) & _
                newAMPM & IIf(UseAMPM, "M", "")

            txtTextBox.SelStart = intStart
            txtTextBox.SelLength = intLen

            RaiseEvent Change(UniqueID)

        End If

    End Sub

    ''' <summary>
    ''' Selects the digits of a field: the field under the caret moved by intMove, or field
    ''' v_intMoveAbsolute when that is 0 or more. It wraps past either end. Left and Right pass ±1,
    ''' focus passes 0 to reselect the current field, and Enter asks for pHOUR, which wraps to the
    ''' first field when the mask has no time.
    ''' </summary>
    Private Sub MaskHighLight(intMove As Integer, Optional v_intMoveAbsolute As Integer = -1)

        Dim intSelected = -1
        Dim intEnd = -1
        For i = 0 To UBound(arrDatePos, 1)
            If txtTextBox.SelStart <= intEnd + arrDatePos(i, pLENGTH) Then
                intSelected = i
                Exit For
            Else
                intEnd = intEnd + (arrDatePos(i, pLENGTH))
            End If
        Next i

        If intSelected > -1 Then
            If v_intMoveAbsolute > -1 Then
                intSelected = v_intMoveAbsolute
            Else
                intSelected = intSelected + intMove
            End If

            If intSelected > UBound(arrDatePos, 1) Then intSelected = 0
            If intSelected < 0 Then intSelected = UBound(arrDatePos, 1)

            Dim intStart = 0
            For i = 0 To intSelected - 1
                intStart = intStart + (arrDatePos(i, pLENGTH))
            Next i

            Dim intLen = arrDatePos(intSelected, pLENGTH) - IIf(intSelected = pYEAR, 2, 1)

            txtTextBox.SelStart = intStart
            txtTextBox.SelLength = intLen
        End If

    End Sub

    ''' <summary>
    ''' Lays out the children. When ShowDateDrop is on, the text box fills the control less a
    ''' 17-pixel strip on the right, and cmdDropDown is sized to the whole control. The control
    ''' grows in height when it is shorter than the text box.
    ''' </summary>
    Private Sub ResizeControl()

        txtTextBox.SetBounds(0, 0, Me.Width - IIf(ShowDateDrop, 17, 0), Me.Height)

        If Me.Height < txtTextBox.Height Then Me.Height = txtTextBox.Height

        If Me.Width > 0 Then
            If ShowDateDrop Then
                cmdDropDown.SetBounds(0, 0, Me.Width, Me.Height)
            End If
            If ShowSpinner Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the mask and arrDatePos for the current ShowCentury, ShowTime, HourFormat, UseAMPM
    ''' and DateType. It then re-applies the old text through Value so it is reformatted in the new
    ''' layout. Change events are suppressed throughout. The mask letters M, D, T, t, N and A are
    ''' the custom characters that New registers with the text box.
    ''' </summary>
    Private Sub SetMask()

        m_blnNoChange = True

        Dim strTemp = txtTextBox.Text

        ' Layout example for century, time, 12-hour and American: the mask "M#/D#/####  Tt:N# A"
        ' gives widths 3, 3, 6, 3, 3, 2. Text such as "03/05/2024  02:07 P" then has the hour at 3
        ' + 3 + 6 = 12 and the marker at 18.
        If ShowCentury Then
            If ShowTime Then
                If 0 = HourFormat Then
                    If DateType = DateTypeType.American Then
                        txtTextBox.Mask = "M#/D#/####  Tt:N# A" & IIf(UseAMPM, "M", "")
                    Else
                        txtTextBox.Mask = "D#/M#/####  Tt:N# A" & IIf(UseAMPM, "M", "")
                    End If
                    ' ReDim (5, 1) makes six rows, one per field up to pAMPM; the 24-hour and
                    ' date-only layouts below make five and three.
                    ReDim arrDatePos(5, 1)
                    arrDatePos(pMONTH, pLENGTH) = 3   'MM/
                    arrDatePos(pDAY, pLENGTH) = 3   'DD/
                    arrDatePos(pYEAR, pLENGTH) = 6   'YYYY
                    arrDatePos(pHOUR, pLENGTH) = 3   '  HH:
                    arrDatePos(pMINUTE, pLENGTH) = 3   'MM <space>
                    ' The marker width is 2, or 3 when UseAMPM adds the M, giving an editable
                    ' width of 1 or 2.
                    arrDatePos(pAMPM, pLENGTH) = 2 + IIf(UseAMPM, 1, 0)   'AM
                Else
                    If DateType = DateTypeType.American Then
                        txtTextBox.Mask = "M#/D#/####  Tt:N#"
                    Else
                        txtTextBox.Mask = "D#/M#/####  Tt:N#"
                    End If
                    ReDim arrDatePos(4, 1)
                    arrDatePos(pMONTH, pLENGTH) = 3 'MM/
                    arrDatePos(pDAY, pLENGTH) = 3 'DD/
                    arrDatePos(pYEAR, pLENGTH) = 6 'YYYY
                    arrDatePos(pHOUR, pLENGTH) = 3 '  HH:
                    arrDatePos(pMINUTE, pLENGTH) = 3 'MM
                End If
            Else
                If DateType = DateTypeType.American Then
                    txtTextBox.Mask = "M#/D#/####"
                Else
                    txtTextBox.Mask = "D#/M#/####"
                End If
                ReDim arrDatePos(2, 1)
                arrDatePos(pMONTH, pLENGTH) = 3 '   MM/
                arrDatePos(pDAY, pLENGTH) = 3 '   DD/
                arrDatePos(pYEAR, pLENGTH) = 6 '   YYYY
            End If
        Else
            If ShowTime Then
                If 0 = HourFormat Then 'Let user determine Military/Standard
                    If DateType = DateTypeType.American Then
                        txtTextBox.Mask = "M#/D#/##  Tt:N# A" & IIf(UseAMPM, "M", "")
                    Else
                        txtTextBox.Mask = "D#/M#/##  Tt:N# A" & IIf(UseAMPM, "M", "")
                    End If
                    ReDim arrDatePos(5, 1)
                    arrDatePos(pMONTH, pLENGTH) = 3    'MM/
                    arrDatePos(pDAY, pLENGTH) = 3    'DD/
                    ' Without century the year is two digits plus two spaces, width 4, so the time
                    ' begins at 3 + 3 + 4 = 10.
                    arrDatePos(pYEAR, pLENGTH) = 4    'YY
                    arrDatePos(pHOUR, pLENGTH) = 3    '  HH:
                    arrDatePos(pMINUTE, pLENGTH) = 3    'MM <space>
                    arrDatePos(pAMPM, pLENGTH) = 2 + IIf(UseAMPM, 1, 0)   'am
                Else
                    If DateType = DateTypeType.American Then
                        txtTextBox.Mask = "M#/D#/##  Tt:N#"
                    Else
                        txtTextBox.Mask = "D#/M#/##  Tt:N#"
                    End If
                    ReDim arrDatePos(4, 1)
                    arrDatePos(pMONTH, pLENGTH) = 3    'MM/
                    arrDatePos(pDAY, pLENGTH) = 3   'DD/
                    arrDatePos(pYEAR, pLENGTH) = 4  'YY
                    arrDatePos(pHOUR, pLENGTH) = 3   '  HH:
                    arrDatePos(pMINUTE, pLENGTH) = 3   'MM
                End If
            Else
                If DateType = DateTypeType.American Then
                    txtTextBox.Mask = "M#/D#/##"
                Else
                    txtTextBox.Mask = "D#/M#/##"
                End If
                ReDim arrDatePos(2, 1)
                arrDatePos(pMONTH, pLENGTH) = 3    'MM/
                arrDatePos(pDAY, pLENGTH) = 3    'DD/
                arrDatePos(pYEAR, pLENGTH) = 4    'YY
            End If
        End If

        ' The saved text was laid out under the old settings. If it still parses, Value writes it
        ' back in the new layout; otherwise it is not rewritten here.
        If IsDate(strTemp & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")) Then
            Value = CDate(strTemp & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", ""))
        End If

        m_blnNoChange = False

    End Sub


    ''' <summary>
    ''' Forwards the text box's Change unless SetMask is rewriting the text.
    ''' </summary>
    Private Sub txtTextBox_Change(v_blnUniqueid As Object) Handles txtTextBox.Change
        If Not m_blnNoChange Then
            RaiseEvent Change(UniqueID)
        End If
    End Sub

    Private Sub txtTextBox_Click(v_blnUniqueid As Object) Handles txtTextBox.Click
        RaiseEvent Click(UniqueID)
    End Sub

    Private Sub txtTextBox_DblClick(sender As Object, e As EventArgs) Handles txtTextBox.DoubleClick 'VB6 .DblClick
        RaiseEvent DblClick(UniqueID)
    End Sub

    ''' <summary>
    ''' Selects the field under the caret before telling the host that focus arrived.
    ''' </summary>
    Private Sub txtTextBox_GotFocus(v_blnUniqueid As Object) Handles txtTextBox.GotFocus
        MaskHighLight(0)
        RaiseEvent GotFocus(UniqueID)
    End Sub

    ''' <summary>
    ''' The host sees KeyDown first and can alter e, and SmartKey then runs for every key. After
    ''' that, Up/Down step the field, Left/Right move between fields, A, P, plus and minus set the
    ''' marker, and Enter jumps to the hour. SuppressKeyPress keeps those keys from also being typed
    ''' into the mask.
    ''' </summary>
    Private Sub txtTextBox_KeyDown(v_blnUniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs) Handles txtTextBox.KeyDown
        RaiseEvent KeyDown(UniqueID, e)

        SmartKey(e.KeyCode)

        Dim bolShift = e.Shift

        Select Case e.KeyCode
            Case Keys.Down, Keys.Up
                IncrDecrSection(e.KeyCode = Keys.Up)
                e.SuppressKeyPress = True
            Case Keys.Left, Keys.Right
                MaskHighLight(IIf(e.KeyCode = Keys.Right, 1, -1))
                e.SuppressKeyPress = True
            ' Oemplus sets the marker only with Shift held, and unlike the keys below it is not
            ' suppressed.
            Case Keys.Oemplus
                If bolShift Then
                    SetAMPM(e.KeyCode)
                End If
            ' These go to SetAMPM wherever the caret is. In 24-hour or date-only layouts SetAMPM
            ' does nothing, but the key is still suppressed.
            Case Keys.A, Keys.P, Keys.Add, Keys.Subtract, Keys.OemMinus
                SetAMPM(e.KeyCode)
                e.SuppressKeyPress = True
            Case Keys.Enter, Keys.Return
                MaskHighLight(0, pHOUR)
                e.SuppressKeyPress = True
        End Select

    End Sub

    ''' <summary>
    ''' Character codes 97, 112, 65, 80, 43 and 45 are a, p, A, P, + and -, the characters that
    ''' KeyDown already routes to SetAMPM.
    ''' </summary>
    Private Sub txtTextBox_KeyPress(v_blnUniqueid As Object, KeyAscii As Integer) Handles txtTextBox.KeyPress
        RaiseEvent KeyPress(UniqueID, KeyAscii)

        Select Case KeyAscii
            Case 97, 112, 65, 80, 43, 45
                KeyAscii = 0
        End Select
    End Sub

    Private Sub txtTextBox_KeyUp(v_blnUniqueid As Object, KeyCode As Integer, Shift As Integer) Handles txtTextBox.KeyUp
        RaiseEvent KeyUp(UniqueID, KeyCode, Shift)
    End Sub


    ''' <summary>
    ''' Validates the text when focus leaves. A date or time part that does not parse clears the
    ''' box. An out-of-range date, reported by BetweenMinMax, pulls focus back and keeps the text. A
    ''' valid entry is written back through Value.
    ''' </summary>
    Private Sub txtTextBox_LostFocus(v_blnUniqueid As Object) Handles txtTextBox.LostFocus

        ' Have to do special error checking here because
        'of the way the input mask works
        Dim chrFull = Utility.CleanString(txtTextBox.Text)
        ' When Utility.CleanString returns exactly "//" or "//:", the separators of the date and
        ' date-time masks, no check runs.
        If chrFull <> "//:" And chrFull <> "//" Then
            ' The date part is the first 10 characters with century or 8 without. The time part
            ' starts at 1-based position 13 or 11, the hour's 0-based offset of 12 or 10.
            If Not IsDate(Mid(txtTextBox.Text, 1, IIf(ShowCentury, 10, 8))) _
                    Then txtTextBox.Text = "" : Exit Sub
            If ShowTime Then
                If Not IsDate(Mid(txtTextBox.Text, IIf(ShowCentury, 13, 11)) & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")) _
                    Then txtTextBox.Text = "" : Exit Sub
            End If
            If Not BetweenMinMax(CDate(txtTextBox.Text & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")), True) Then txtTextBox.Focus() : Exit Sub
            ' Reading and reassigning Value rewrites the text in the standard layout and sets
            ' cmdDropDown to the same date.
            Value = Value
        End If

    End Sub

    Private Sub txtTextBox_MouseDown(v_blnUniqueid As Object, Button As Integer, x As Single, y As Single) Handles txtTextBox.MouseDown
        RaiseEvent MouseDown(UniqueID, Button, x, y)
    End Sub

    Private Sub txtTextBox_MouseMove(v_blnUniqueid As Object, Button As Integer, x As Single, y As Single) Handles txtTextBox.MouseMove
        RaiseEvent MouseMove(UniqueID, Button, x, y)
    End Sub

    Private Sub txtTextBox_MouseUp(v_blnUniqueid As Object, Button As Integer, x As Single, y As Single) Handles txtTextBox.MouseUp
        RaiseEvent MouseUp(UniqueID, Button, x, y)
    End Sub

    ''' <summary>
    ''' Spinner handlers: clicks step the field under the caret, and mouse events are forwarded with
    ''' UniqueID like the text box's.
    ''' </summary>
    Private Sub UpDown_DownClick()
        IncrDecrSection(False)
    End Sub

    Private Sub UpDown_MouseDown(Button As Integer, Shift As Integer, x As Single, y As Single)
        RaiseEvent MouseDown(UniqueID, Button, x, y)
    End Sub

    Private Sub UpDown_MouseMove(Button As Integer, Shift As Integer, x As Single, y As Single)
        RaiseEvent MouseMove(UniqueID, Button, x, y)
    End Sub

    Private Sub UpDown_MouseUp(Button As Integer, Shift As Integer, x As Single, y As Single)
        RaiseEvent MouseUp(UniqueID, Button, x, y)
    End Sub

    Private Sub UpDown_UpClick()
        IncrDecrSection(True)
    End Sub

    Private Sub UserControl_Resize(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles Me.Resize
        ResizeControl()
    End Sub

    ''' <summary>
    ''' BackColor, ForeColor, Locked, MouseIcon, SelStart, SelLength and ContextMenuStrip read and
    ''' write the matching txtTextBox property.
    ''' </summary>
    Public Overloads Property BackColor() As System.Drawing.Color
        Get
            Return txtTextBox.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            txtTextBox.BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Enabled is read from the text box alone but written to both children.
    ''' </summary>
    Public Overloads Property Enabled() As Boolean
        Get
            Return txtTextBox.Enabled
        End Get
        Set(ByVal value As Boolean)
            txtTextBox.Enabled = value
            cmdDropDown.Enabled = value
        End Set
    End Property

    Public Overloads Property ForeColor() As System.Drawing.Color
        Get
            Return txtTextBox.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            txtTextBox.ForeColor = value
        End Set
    End Property

    Public Overloads Property Locked() As Boolean
        Get
            Return txtTextBox.Locked
        End Get
        Set(ByVal value As Boolean)
            txtTextBox.Locked = value
        End Set
    End Property

    Public Overloads Property MouseIcon() As System.Windows.Forms.Cursor
        Get
            Return txtTextBox.Cursor
        End Get
        Set(ByVal value As System.Windows.Forms.Cursor)
            txtTextBox.Cursor = value
        End Set
    End Property

    Public Overloads Property SelStart() As Integer
        Get
            Return txtTextBox.SelStart
        End Get
        Set(ByVal value As Integer)
            txtTextBox.SelStart = value
        End Set
    End Property

    Public Overloads Property SelLength() As Integer
        Get
            Return txtTextBox.SelLength
        End Get
        Set(ByVal value As Integer)
            txtTextBox.SelLength = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the tooltip from the text box only; the setter puts the same text on the
    ''' text box and cmdDropDown.
    ''' </summary>
    Public Overloads Property ToolTip() As String
        Get
            Dim objToolTip As System.Windows.Forms.ToolTip = m_objToolTip
            Return objToolTip.GetToolTip(txtTextBox)
        End Get
        Set(ByVal value As String)
            ' Needs to set it again for the date dropdown and the textbox
            Dim objToolTip As System.Windows.Forms.ToolTip = m_objToolTip
            objToolTip.SetToolTip(txtTextBox, value)
            objToolTip.SetToolTip(cmdDropDown, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting ShowCentury, ShowTime, HourFormat or UseAMPM rebuilds the mask through SetMask,
    ''' which also reformats any date already entered.
    ''' </summary>
    Public Property ShowCentury() As Boolean
        Get
            Return pbolShowCentury
        End Get
        Set(ByVal vData As Boolean)
            pbolShowCentury = vData
            SetMask()
        End Set
    End Property


    ''' <summary>
    ''' Returns the parsed text. When the text does not parse or lies outside MinDate/MaxDate, it
    ''' returns the default Date, 1 January 0001; that range check shows no message.
    ''' </summary>
    Public Overloads Property Value() As Date
        Get
            Dim returnVal As Date
            If IsDate(txtTextBox.Text & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")) AndAlso BetweenMinMax(CDate(txtTextBox.Text & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")), False) Then
                returnVal = CDate(txtTextBox.Text & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", ""))
            End If
            Return returnVal
        End Get
        Set(ByVal vDataNew As Date)
            ' An empty date clears the text. Otherwise the date is formatted for the current
            ' layout and also given to cmdDropDown. For 5 March 2024 14:07 in the American,
            ' century, 12-hour layout without UseAMPM, "MM/dd/yyyy  hh:mm t" gives text such as
            ' "03/05/2024  02:07 P", where "t" keeps only the first letter of the designator.
            If Not Utility.IsEmptyDate(vDataNew) Then

                Dim strTempShort = "MM/dd"
                If DateType = DateTypeType.International Then
                    strTempShort = "dd/MM"
                End If

                If ShowCentury Then
                    If ShowTime Then
                        If 0 = HourFormat Then
                            txtTextBox.Text = Format(vDataNew, strTempShort & "/yyyy  hh:mm " & IIf(UseAMPM, "tt", "t"))
                        Else
                            txtTextBox.Text = Format(vDataNew, strTempShort & "/yyyy  HH:mm")
                        End If
                    Else
                        txtTextBox.Text = Format(vDataNew, strTempShort & "/yyyy")
                    End If
                Else
                    If ShowTime Then
                        If 0 = HourFormat Then
                            txtTextBox.Text = Format(vDataNew, strTempShort & "/yy  hh:mm " & IIf(UseAMPM, "tt", "t"))
                        Else
                            txtTextBox.Text = Format(vDataNew, strTempShort & "/yy  HH:mm")
                        End If
                    Else
                        txtTextBox.Text = Format(vDataNew, strTempShort & "/yy")
                    End If
                End If
                cmdDropDown.Value = vDataNew
            Else
                txtTextBox.Text = ""
            End If
        End Set
    End Property

    Public Property ShowTime() As Boolean
        Get
            Return pbolShowTime
        End Get
        Set(ByVal vData As Boolean)
            pbolShowTime = vData
            SetMask()
        End Set
    End Property

    Public Property HourFormat() As HourFormatType
        Get
            Return pintHourFormat
        End Get
        Set(ByVal valData As HourFormatType)
            pintHourFormat = valData
            SetMask()
        End Set
    End Property

    ''' <summary>
    ''' Values outside 1-59 are ignored, leaving the previous step in place.
    ''' </summary>
    Public Property MinuteChange() As Integer
        Get
            Return pintMinuteChange
        End Get
        Set(ByVal lngData As Integer)
            If lngData >= 1 And lngData <= 59 Then
                pintMinuteChange = lngData
            End If
        End Set
    End Property

    ''' <summary>
    ''' Private; set only in New from the culture's short date pattern.
    ''' </summary>
    Private Property DateType() As DateTypeType
        Get
            Return pintDateType
        End Get
        Set(ByVal valData As DateTypeType)
            pintDateType = valData
        End Set
    End Property

    Public Overloads Property SelText() As String
        Get
            Return txtTextBox.SelText
        End Get
        Set(ByVal Value As String)

        End Set
    End Property


    ''' <summary>
    ''' The font goes to both children, and ResizeControl re-runs so the control stays at least as
    ''' tall as the text box.
    ''' </summary>
    Public Overloads Property Font() As System.Drawing.Font
        Get
            Return txtTextBox.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            txtTextBox.Font = value
            Me.cmdDropDown.Font = value
            ResizeControl()
        End Set
    End Property

    ''' <summary>
    ''' Stored and followed by a re-layout.
    ''' </summary>
    Public Property ShowSpinner() As Boolean
        Get
            Return m_blnShowSpinner
        End Get
        Set(value As Boolean)
            m_blnShowSpinner = value
            ResizeControl()
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides cmdDropDown, and re-lays out so the text box gives up or takes back the
    ''' 17-pixel strip.
    ''' </summary>
    Public Property ShowDateDrop() As Boolean
        Get
            Return m_blnShowDateDrop
        End Get
        Set(value As Boolean)
            m_blnShowDateDrop = value
            cmdDropDown.Visible = m_blnShowDateDrop
            ResizeControl()
        End Set
    End Property

    ''' <summary>
    ''' Switches between a one-letter marker (A/P) and two letters (AM/PM). When it is off, 12-hour
    ''' text is parsed with "M" appended.
    ''' </summary>
    Public Property UseAMPM() As Boolean
        Get
            Return m_blnUseAMPM
        End Get
        Set(value As Boolean)
            m_blnUseAMPM = value
            SetMask()
        End Set
    End Property

    ''' <summary>
    ''' Seeds the picker with the typed date, or with the current date and time when the text does
    ''' not parse.
    ''' </summary>
    Private Sub cmdDropDown_Enter(sender As Object, e As EventArgs) Handles cmdDropDown.Enter
        If Not IsDate(txtTextBox.Text & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", "")) Then
            cmdDropDown.Value = Now
        Else
            cmdDropDown.Value = CDate(txtTextBox.Text & IIf(ShowTime And HourFormat = HourFormatType.Format12Hour And Not UseAMPM, "M", ""))
        End If
    End Sub

    ''' <summary>
    ''' A pick is written into the text through Value, then Change is raised.
    ''' </summary>
    Private Sub cmdDropDown_ValueChanged(sender As Object, e As EventArgs) Handles cmdDropDown.ValueChanged
        Value = cmdDropDown.Value
        RaiseEvent Change(UniqueID)
    End Sub


    ''' <summary>
    ''' Reads the culture's short date pattern once. A pattern that begins with "d", such as
    ''' "dd/MM/yyyy", selects International day-first order; anything else, such as "M/d/yyyy",
    ''' selects American. The 100-space buffer is capped at 99 pattern characters.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()

        'LocaleInfo gathering
        Dim dateString As String = StrDup(100, " ")
        GetLocaleInfo(LOCALE_USER_DEFAULT, LOCALE_SSHORTDATE, dateString, 99)
        DateType = DateTypeType.American
        If Strings.Left(dateString, 1) = "d" Then DateType = DateTypeType.International

        pbolFromForm = False

        m_blnNoChange = False

        m_blnShowSpinner = True
        m_blnShowDateDrop = True
        m_blnUseAMPM = False

        'This is done to length and string
        Dim strTempMaskChars(6, 1) As String

        ' Each row pairs a custom mask letter used in SetMask with a string of characters. The
        ' month's first digit gets 0-1, the day's 0-3, the hour's first 0-2 and second 0-9, the
        ' minute's first 0-5, and the marker A/P in either case. "M" appears in row 0 and again in
        ' row 6, which carries M and m for the marker's second letter.
        strTempMaskChars(0, 0) = "M"
        strTempMaskChars(0, 1) = "01"
        strTempMaskChars(1, 0) = "D"
        strTempMaskChars(1, 1) = "0123"
        strTempMaskChars(2, 0) = "T"
        strTempMaskChars(2, 1) = "012"
        strTempMaskChars(3, 0) = "t"
        strTempMaskChars(3, 1) = "0123456789"
        strTempMaskChars(4, 0) = "N"
        strTempMaskChars(4, 1) = "012345"
        strTempMaskChars(5, 0) = "A"
        strTempMaskChars(5, 1) = "APap"  'Can''t match case here.. used a
        strTempMaskChars(6, 0) = "M"
        strTempMaskChars(6, 1) = "Mm"  ' special key instead to check for A,P,Space,+,-

        'This is a MaskChars property of the CHILD textbox
        txtTextBox.MaskChars = strTempMaskChars

    End Sub

    ''' <summary>
    ''' The getter returns the raw masked text. The setter accepts only strings that IsDate
    ''' recognises and routes them through Value, so the text is reformatted. Any other string is
    ''' ignored.
    ''' </summary>
    Public Overloads Property Text() As String
        Get
            Return txtTextBox.Text
        End Get
        Set(ByVal value As String)
            If IsDate(value) Then
                Me.Value = CDate(value)
                ' If we set the Value to something here, we should also provide logic like in the
                ' forms for filling in stuff, within the ctlTextBox
            End If
        End Set
    End Property

End Class
