' Provides shared helpers for a web application. It builds HTML dropdowns for picking a date and
' time, plus the JavaScript a calendar popup uses to fill them. It turns dates and field names
' into SQL text for the database kind given by the pACCESS, pORACLE and pSQLSERVER codes, and it
' pads, trims and converts loose values. It also adds, removes, copies and sorts rows of
' two-dimensional Object arrays, and encodes strings with several reversible schemes.
' BuildDateControl relies on IsEmptyDate and PadLeft, and SQLDate hands off to AccessDate, ORADate
' or SQLServerDate. The xx_crypt3 and xx_crypt2 encoders reseed the global VB random generator
' from a key written as their first output character, so their decoders can replay the same number
' sequence.
Option Explicit On 

Imports System.Web

'-----------------------------------------------------
Module Utility
'-----------------------------------------------------

'=======================================================================================
'   .Net utility code
'=======================================================================================

 	'Datatypes
	'----------
	Public Const pACCESS As Integer = 0
	''' <summary>
	''' These codes are the intDBType values that SQLDate and WF switch on; WF gives special
	''' treatment to pACCESS (0) alone.
	''' </summary>
	Public Const pORACLE As Integer = 1
	Public Const pSQLSERVER As Integer = 2

	''' <summary>
	''' Returns script tags for three calendar scripts plus inline JavaScript. v_strServerName is
	''' put directly in front of "assets/", so it must end with a slash; "app/" gives
	''' "app/assets/PopupWindow.js". The inline script keeps the year, month and day controls being
	''' edited in page-level variables. That state is set by SWGetDate, which the anchor from
	''' BuildDateControl calls, so this block must be on the page before such an anchor is clicked.
	''' </summary>
	Function AddDateScript(ByVal v_strServerName As String) As String
		Dim lc_str As String = ""
		lc_str &= "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/AnchorPosition.js""></SCRIPT>" & vbCr
		lc_str &= "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/PopupWindow.js""></SCRIPT>" & vbCr
		lc_str &= "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/CalendarPopup.js""></SCRIPT>" & vbCr
		lc_str &= "<SCRIPT LANGUAGE=""JavaScript"">" & vbCr
		lc_str &= "var cal = new CalendarPopup();" & vbCr
		lc_str &= "var m_ctlYear;" & vbCr
		lc_str &= "var m_ctlMonth;" & vbCr
		lc_str &= "var m_ctlDay;" & vbCr
		lc_str &= "function SetInitDate()" & vbCr
		lc_str &= "{" & vbCr
		lc_str &= "	var today;" & vbCr
		' A select left on its blank option has value 0, and then the calendar opens on the
		' current day. The month is lowered by one because JavaScript Date months count from 0.
		lc_str &= "	if (m_ctlYear.value > 0 && m_ctlMonth.value > 0 && m_ctlDay.value > 0) {" & vbCr
		lc_str &= "   today = new Date(m_ctlYear.value,m_ctlMonth.value-1,m_ctlDay.value); }" & vbCr
		lc_str &= "	else {" & vbCr
		lc_str &= "	  today = new Date(); }" & vbCr
		lc_str &= "	cal.currentDate = today;" & vbCr
		lc_str &= "}" & vbCr
		lc_str &= "function SetDate(y,m,d)" & vbCr
		lc_str &= "{" & vbCr
		' The calendar reports plain numbers through this callback. Setting a select's value picks
		' the option with that value, which works because BuildDateControl uses unpadded numbers
		' as option values.
		lc_str &= "m_ctlYear.value = y;" & vbCr
		lc_str &= "m_ctlMonth.value = m;" & vbCr
		lc_str &= "m_ctlDay.value = d;" & vbCr
		lc_str &= "}" & vbCr
		lc_str &= "function SWGetDate(v_ctlYear, v_ctlMonth, v_ctlDay, v_strName)" & vbCr
		lc_str &= "{" & vbCr
		lc_str &= "	   m_ctlYear=v_ctlYear;" & vbCr
		lc_str &= "	   m_ctlMonth=v_ctlMonth;" & vbCr
		lc_str &= "	   m_ctlDay=v_ctlDay;" & vbCr
		lc_str &= "	   cal.setReturnFunction('SetDate');" & vbCr
		lc_str &= "	   SetInitDate();" & vbCr
		lc_str &= "    cal.showCalendar(v_strName);" & vbCr
		' Returning false stops the browser from following the "#" link of the anchor that called
		' this.
		lc_str &= "    return false;" & vbCr
		lc_str &= "}" & vbCr
		lc_str &= "</SCRIPT>" & vbCr
		Return lc_str
	End Function

	''' <summary>
	''' Builds selects for month, day and year, plus hour and minute with an optional AM/PM select.
	''' They are named SW, then v_intRow, then M, D, Y, H, N or P, so row 3 gives SW3M, SW3D and
	''' SW3Y. Code reading the posted form must use the same row number. Each select opens with a
	''' blank option worth 0, selected when that part of the value is empty. All the selects share
	''' one tabindex, style and tooltip.
	''' </summary>
	Function BuildDateControl( _
			ByVal v_strServerName As String, _
			ByVal v_strFormName As String, _
			ByVal v_intRow As Integer, _
			ByVal v_strFont As String, _
			ByVal v_intTabIndex As Integer, _
			ByVal v_varValue As Object, _
			Optional ByVal v_blnNoDay As Boolean = False, _
			Optional ByVal v_blnInclTime As Boolean = False, _
			Optional ByVal v_blnUseAMPM As Boolean = False, _
			Optional ByVal v_strToolTip As String = "") _
			As String

		Dim lc_strText As String = ""
		Dim lc_intLoop As Integer
		Dim lc_intHou As Integer, lc_intMin As Integer, lc_intITo As Integer, lc_intIfrom As Integer
		Dim lc_strAMPM As String = ""
		lc_intLoop = 0
		Dim lc_strMonthNames() As String
		' ReDim to 12 gives indices 0 to 12. Slot 0 stays unused so a month number indexes its
		' name directly.
		ReDim lc_strMonthNames(12)
		Dim lc_intD As Integer = 0, lc_intM As Integer = 0, lc_intY As Integer = 0
		lc_strMonthNames(1) = "January"
		lc_strMonthNames(2) = "February"
		lc_strMonthNames(3) = "March"
		lc_strMonthNames(4) = "April"
		lc_strMonthNames(5) = "May"
		lc_strMonthNames(6) = "June"
		lc_strMonthNames(7) = "July"
		lc_strMonthNames(8) = "August"
		lc_strMonthNames(9) = "September"
		lc_strMonthNames(10) = "October"
		lc_strMonthNames(11) = "November"
		lc_strMonthNames(12) = "December"

		' IsEmptyDate treats Nothing, a non-date, the zero Date and 1899-01-01 as empty. In that
		' case day, month, year, hour and minute all stay 0, and only the blank options are marked
		' selected.
		If Not IsEmptyDate(v_varValue) Then
			lc_intD = Day(CType(v_varValue, Date)) 'Day number of the month (1-31).
			lc_intM = Month(CType(v_varValue, Date)) 'Month number of the year (1-12)
			lc_intY = Year(CType(v_varValue, Date)) ' 1996.
			If v_blnInclTime Then
				lc_intHou = Hour(CType(v_varValue, Date)) '0-23 hours
				lc_intMin = Minute(CType(v_varValue, Date)) '0-59 minutes
			End If
		End If

		lc_strText = ""
		lc_strText &= "<select size=""1"" name=""SW" & v_intRow & "M"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>"
		lc_strText &= "<option value=""0""" & IIf(lc_intM = 0, " selected", "") & "> </option>" & vbCr
		For lc_intLoop = 1 To 12
			lc_strText &= "<option value=""" & lc_intLoop & """" & IIf(lc_intLoop = lc_intM, " selected", "") & ">" & lc_strMonthNames(lc_intLoop) & "</option>" & vbCr
		Next lc_intLoop
		lc_strText &= "</select>"
		If Not v_blnNoDay Then
			lc_strText &= "<select size=""1"" name=""SW" & v_intRow & "D"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
			lc_strText &= "<option value=""0""" & IIf(lc_intD = 0, " selected", "") & "> </option>" & vbCr
			For lc_intLoop = 1 To 31
				lc_strText &= "<option value=""" & lc_intLoop & """" & IIf(lc_intLoop = lc_intD, " selected", "") & ">" & PadLeft(lc_intLoop, 2, "0") & "</option>" & vbCr
			Next lc_intLoop
			lc_strText &= "</select>"
		End If
		lc_strText &= "<select size=""1"" name=""SW" & v_intRow & "Y"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
		lc_strText &= "<option value=""0""" & IIf(lc_intY = 0, " selected", "") & "> </option>" & vbCr
		' The year list is fixed at 1900 to 2050. A year outside it marks no option selected, so
		' the browser shows the first, blank option.
		For lc_intLoop = 1900 To 2050
			lc_strText &= "<option value=""" & lc_intLoop & """" & IIf(lc_intLoop = lc_intY, " selected", "") & ">" & lc_intLoop & "</option>" & vbCr
		Next lc_intLoop
		lc_strText &= "</select>"
		If v_blnInclTime Then
			lc_strText &= "&nbsp;&nbsp;"
			' In 24-hour mode the hour list runs 0 to 23; in AM/PM mode it runs 1 to 12. The hour
			' is converted so that 0 shows as 12 AM, 12 as 12 PM and 15 as 3 PM.
			lc_intIfrom = 23
			lc_intITo = 0
			If v_blnUseAMPM Then
				lc_intIfrom = 12
				lc_intITo = 1
				lc_strAMPM = "AM"
				If lc_intHou = 0 Then
					lc_intHou = 12
				ElseIf lc_intHou >= 12 Then
					lc_strAMPM = "PM"
					If lc_intHou >= 13 Then
						lc_intHou = lc_intHou - 12
					End If
				End If
			End If

			lc_strText &= "<select size=""1"" name=""SW" & v_intRow & "H"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
			lc_strText &= "<option value=""0""" & IIf(lc_intHou = 0, " selected", "") & "> </option>" & vbCr
			For lc_intLoop = lc_intITo To lc_intIfrom
				lc_strText &= "<option value=""" & lc_intLoop & """" & IIf(lc_intLoop = lc_intHou, " selected", "") & ">" & PadLeft(lc_intLoop, 2, "0") & "</option>" & vbCr
			Next lc_intLoop
			lc_strText &= "</select>"
			lc_strText &= "&nbsp;:&nbsp;"
			lc_strText &= "<select size=""1"" name=""SW" & v_intRow & "N"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
			lc_strText &= "<option value=""0""" & IIf(lc_intMin = 0, " selected", "") & "> </option>" & vbCr
			For lc_intLoop = 0 To 59
				lc_strText &= "<option value=""" & lc_intLoop & """" & IIf(lc_intLoop = lc_intMin, " selected", "") & ">" & PadLeft(lc_intLoop, 2, "0") & "</option>" & vbCr
			Next lc_intLoop
			lc_strText &= "</select>"
			' The AM/PM blank option has the value " ", not 0, so the code reading the form must
			' treat a space as no choice.
			If v_blnUseAMPM Then
				lc_strText &= "<select size=""1"" name=""SW" & v_intRow & "P"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
				lc_strText &= "<option value="" ""> </option>" & vbCr
				lc_strText &= "<option value=""AM""" & IIf(lc_strAMPM = "AM", " selected", "") & ">AM</option>" & vbCr
				lc_strText &= "<option value=""PM""" & IIf(lc_strAMPM = "PM", " selected", "") & ">PM</option>" & vbCr
				lc_strText &= "</select>"
			End If
		End If
		' The onClick passes the form's Y, M and D selects to SWGetDate, so v_strFormName must be
		' a form name the page script can reach by itself. With v_blnNoDay the object literal
		' {value:1} goes in place of the day select. SetInitDate then sees day 1, and SetDate
		' writes the picked day into that object. The anchor's name and ID, ADate plus the row,
		' are where the calendar is anchored.
		lc_strText &= "<A HREF=""#"" onClick=""SWGetDate(" & v_strFormName & ".SW" & v_intRow & "Y," & v_strFormName & ".SW" & v_intRow & "M," & IIf(v_blnNoDay, "{value:1}", v_strFormName & ".SW" & v_intRow & "D") & ",'ADate" & v_intRow & "')"" NAME=""ADate" & v_intRow & """ ID=""ADate" & v_intRow & """>"
		lc_strText &= "<IMG title=""View Calendar"" border=0 src=""" & v_strServerName & "Images/Calendar.gif"">"
		lc_strText &= "</A>" & vbCr
		Return lc_strText
	End Function


	''' <summary>
	''' Trims the word and puts ", " in front of it when anything is left. For example "  x " gives
	''' ", x" and a blank word gives "", so callers can chain calls to build a comma-separated list.
	''' </summary>
	Function AC(ByVal v_strWord As String) As String
		'-----------------------------------
		return (iif(len(trim(v_strWord))>0,", ","") & trim(v_strWord) )
	End Function

	''' <summary>
	''' Multiplies the current year, day, month and hour, so the number changes as the clock moves
	''' and is 0 for the whole of hour 0. With day 5, month 3 and hour 10 the result is 150 times
	''' the year.
	''' </summary>
	Function DynamicPassword() As Long
		Return (Year(Now) * Day(Now) * Month(Now) * Hour(Now))
	End Function

	''' <summary>
	''' The first output character is a random key letter from A to Z. Each input character then
	''' becomes its code plus a replayed random offset from 1 to 26, minus 26. The result is written
	''' as a character when it is 65 or more, and otherwise as a two-digit number. The input is
	''' uppercased and trimmed first, and xx_uncrypt3 reverses this.
	''' </summary>
	Function xx_crypt3(ByVal v_strWord As String) As String
		Dim lc_lngKey As Integer
		Dim lc_strLetter As String
		Dim lc_strCode As String = ""
		Dim lc_intCode As Integer
		Dim lc_intNumLetters As Integer
		Dim lc_intCounter As Integer

		'This code will encrypt words - replacing each letter with another with ascii representation between 65-91 (A-Z letters)

		' Eliminating spaces and convert to UPPER case
		v_strWord = Trim(UCase(v_strWord))

		' Key is never lower than 65 (to avoid numbers and tildes)
		lc_intCode = CType(Int((Asc("Z") - Asc("A") + 1) * Rnd() + 1) + Asc("A") - 1, Integer)

		' Write encrypted Key down
		lc_strCode = lc_strCode & Chr(lc_intCode)

		' Seeding randomize
		Rnd(-1)
		' Calling Rnd with a negative argument before Randomize makes the sequence repeat for a
		' given seed. Without it, the same seed would not give the same numbers, and xx_uncrypt3
		' could not replay the offsets.
		Randomize(lc_intCode)

		'Number of letters to be crypted
		lc_intNumLetters = Len(Trim(v_strWord))

		'Encrypt each Letter
		For lc_intCounter = 1 To lc_intNumLetters

			'Get Letter
			lc_strLetter = Mid(v_strWord, lc_intCounter, 1)

			'Encrypt letter
			lc_lngKey = Int((Asc("Z") - Asc("A") + 1) * Rnd() + 1)
			' For "C" (67), an offset of 5 gives 67 + 5 - 26 = 46, written as "46"; an offset of
			' 26 gives 67, written as "C". A digit such as "5" (53) can reach at most 53, so
			' digits are written as numbers.
			lc_lngKey = lc_lngKey + Asc(lc_strLetter) - (Asc("Z") - Asc("A") + 1)

			If lc_lngKey >= Asc("A") Then
				lc_strCode = lc_strCode & Chr(lc_lngKey)
			Else
				' The decoder reads a digit as the start of a two-character number, so every
				' numeric code here must take exactly two characters. Padding turns 0 to 9 into
				' "00" to "09".
				lc_strCode = lc_strCode & PadLeft(Trim(Str(lc_lngKey)), 2, "0")
			End If


		Next lc_intCounter

		Return lc_strCode

	End Function

	''' <summary>
	''' Joins v_lngNumChars copies of v_strChar. A count of zero or less gives "". A longer
	''' v_strChar is repeated whole, so the result can be longer than the count.
	''' </summary>
	Function MyString(ByVal v_lngNumChars As Long, ByVal v_strChar As String) As String
		Dim lc_intLoop As Long
		Dim lc_strReturn As String = ""
		For lc_intLoop = 1 To v_lngNumChars
			lc_strReturn = lc_strReturn & v_strChar
		Next
		Return lc_strReturn
	End Function

	''' <summary>
	''' Reads the key letter, reseeds the generator the same way xx_crypt3 did, then decodes units
	''' left to right. A digit starts a two-digit numeric code and a letter stands for its own
	''' character code. Each unit then has the same offset taken off and 26 added back. One Rnd
	''' value is used per decoded character in the same order as when encoding, so every unit must
	''' still be in place.
	''' </summary>
	Function xx_uncrypt3(ByVal v_strWord As String) As String
		Dim lc_intLetterKey As Integer = 0

		'This code will encrypt words - replacing each letter with another with ascii representation between 65-91 (A-Z letters)

		Dim lc_strLetter As String
		Dim lc_intCode As Integer
		Dim lc_intNumLetters As Integer
		Dim lc_intCounter As Integer
		Dim lc_strReturn As String = ""

		' Eliminating spaces and convert to UPPER case
		v_strWord = Trim(UCase(v_strWord))

		' Empty or all-space input skips decoding and returns "".
		If Len(v_strWord) > 0 Then
			' Reading the first position to get the code.
			lc_intCode = Asc(Mid(v_strWord, 1, 1))

			' Seeding randomize with code
			Rnd(-1)
			Randomize(lc_intCode)

			' Starting with second position.  First position is Key !!!
			lc_intCounter = 2

			'Number of letters to be crypted
			lc_intNumLetters = Len(Trim(v_strWord))

			'Encrypt each Letter
			Do While lc_intCounter <= lc_intNumLetters

				'Get Letter
				lc_strLetter = Mid(v_strWord, lc_intCounter, 1)

				' Check if an extra digit is needed
				If lc_strLetter >= "0" And lc_strLetter <= "9" Then
					' The pair "46", decoded with the same offset of 5, gives 46 - 5 + 26 = 67,
					' which is "C".
					lc_intCounter = lc_intCounter + 1
					lc_strLetter = lc_strLetter & Mid(v_strWord, lc_intCounter, 1)
					lc_intLetterKey = CType(Val(lc_strLetter), Integer)
				Else
					lc_intLetterKey = Asc(lc_strLetter)
				End If

				' Ascii symbols are decoded too
				lc_intLetterKey = CType(lc_intLetterKey - Int((Asc("Z") - Asc("A") + 1) * Rnd() + 1) + (Asc("Z") - Asc("A") + 1), Integer)

				lc_strReturn = lc_strReturn & Chr(lc_intLetterKey)

				lc_intCounter = lc_intCounter + 1
			Loop

		End If

		Return lc_strReturn

	End Function

	''' <summary>
	''' Returns one character at the 1-based position InCount. Mid gives "" when the position is
	''' past the end, and throws for a position below 1.
	''' </summary>
	Function getchar(ByVal instring As String, ByVal InCount As Integer) As String
		' --Returns a character from a string. 
		' --This function can be converted to Crystal Reports
		'   syntax which allows immediate printing from reports
    return mid(InString, InCount, 1)	
End Function

''' <summary>
''' The division is late-bound, so any numeric Objects work and the result is floating-point:
''' Divz(7, 2) gives 3.5. A denominator equal to 0 returns lnResult, which defaults to 0, instead of
''' dividing.
''' </summary>
Function Divz(ByVal lnTop As Object, ByVal lnBottom As Object, Optional ByVal lnResult As Long = 0) As Object
	If lnBottom = 0 Then
		Return lnResult
	End If
	Return (lnTop / lnBottom)
End Function

	''' <summary>
	''' Resizes arrTo to the bounds of a 0-based two-dimensional arrFrom and copies it element by
	''' element; Nothing leaves arrTo untouched. Elements are copied by assignment, so
	''' reference-type elements end up shared by both arrays.
	''' </summary>
	Sub ArrayCopy(ByVal arrFrom As object, ByRef arrTo As object)
		'-----------------------------------
		if not IsNothing(arrFrom) then
			Dim lc_intRow As Integer, lc_intCol As Integer
			dim lc_intRowMax as integer = ubound(arrFrom,1)
			dim lc_intColMax as integer = ubound(arrFrom,2)
			Redim arrTo(lc_intRowMax , lc_intColMax)
			For lc_intRow = 0 To lc_intRowMax
				For lc_intCol = 0 To lc_intColMax
					arrTo(lc_intRow, lc_intCol) = arrFrom(lc_intRow, lc_intCol)
				Next lc_intCol
			Next lc_intRow
		End If

	End Sub

	''' <summary>
	''' Returns True for Nothing, for any value IsDate rejects, for the default Date value, and for
	''' 1899-01-01 at midnight. Any other date returns False. Because SQLServerDate moves year-1
	''' dates to 1899, a value it stored and read back also counts as empty.
	''' </summary>
	Function IsEmptyDate(ByVal dteDate As Object) As Boolean
		'-----------------------------------
		Dim lc_dteDate As Date ' zero date?, null
		Dim lc_blnReturn As Boolean = True
		If IsNothing(dteDate) Then
			'Accept Nothing
		ElseIf IsDate(dteDate) Then
			lc_blnReturn = ((CType(dteDate, Date) = lc_dteDate) Or (CType("1899-01-01", Date) = dteDate))
		End If
		Return lc_blnReturn

	End Function

	''' <summary>
	''' The comparison is late-bound, so mixed types follow VB's Object comparison rules. On a tie,
	''' varValue1 is returned.
	''' </summary>
	Function Max(ByVal varValue1 As Object, ByVal varValue2 As Object) As Object
		'------------------------------------------------------------
		Dim lc_varResult As Object = varValue1
		if ( varValue2 > varValue1 ) then lc_varResult = varValue2
		return (lc_varResult)

	End Function

	''' <summary>
	''' Same rules as Max: late-bound comparison, and varValue1 wins a tie.
	''' </summary>
	Function Min(ByVal varValue1 As Object, ByVal varValue2 As Object) As Object
		'------------------------------------------------------------
		Dim lc_varResult As Object = varValue1
		if( varValue2 < varValue1) then lc_varResult = varValue2
		return (lc_varResult)

	End Function

	''' <summary>
	''' Trims the value, then pads it on the left to intLength with strPadChar, using a space when
	''' that is blank. PadLeft(7, 2, "0") gives "07". A longer value comes back whole and is never
	''' cut, so PadLeft(123, 2, "0") gives "123". Because MyString repeats the whole pad string,
	''' PadLeft("7", 3, "ab") gives "abab7".
	''' </summary>
	Function PadLeft(ByVal varString As Object, ByVal intLength As Integer, _
		Optional ByVal strPadChar As String  = "") As String
		'-----------------------------------
		'Padding the string to the left by a specific length with a letter (default use a space)
		Dim lc_strReturn As String

		varString = Trim(CType(varString, String))

		If Len(Trim(strPadChar)) = 0 Then
			strPadChar = " "
		End If

		If Len(strPadChar) = 0 Then
			strPadChar = " "
		End If

		If (VarType(varString) = VariantType.String) Then
			lc_strReturn = CType(varString, String)
		Else
			lc_strReturn = Str(varString)
		End If

		' A zero or negative intLength returns the trimmed value unpadded.
		If (intLength >= Len(lc_strReturn)) And (intLength > 0) Then
			Return (MyString((intLength - Len(lc_strReturn)), strPadChar) & lc_strReturn)
		Else
			Return (lc_strReturn)
		End If

	End Function

	''' <summary>
	''' Works like PadLeft but pads on the right: PadRight("ab", 4, "*") gives "ab**". A negative
	''' intLength or a longer value returns the trimmed value as it is.
	''' </summary>
	Function PadRight(ByVal varString As Object, ByVal intLength As Integer, _
		Optional ByVal strPadChar As String = "") As String
		'-----------------------------------
		'Padding the string to the right by a specific length with a letter (default use a space)
		Dim lc_strReturn As String

		varString = Trim(CType(varString, String))

		If Len(Trim(strPadChar)) = 0 Then
			strPadChar = " "
		End If

		If Len(strPadChar) = 0 Then
			strPadChar = " "
		End If

		If (VarType(varString) = VariantType.String) Then
			lc_strReturn = CType(varString, String)
		Else
			lc_strReturn = Str(varString)
		End If

		If (intLength >= Len(lc_strReturn)) Then
			Return lc_strReturn & MyString((intLength - Len(lc_strReturn)), strPadChar)
		Else
			Return (lc_strReturn)
		End If

	End Function

	''' <summary>
	''' Returns a new array one row shorter, keeping the other rows in order, with the same columns.
	''' The input array is not changed. intRow2Remove must be a valid 0-based row; otherwise no row
	''' is skipped and the copy runs past the new array's last row.
	''' </summary>
	Function RemoveRow(ByVal arrArray As Object, ByVal intRow2Remove As Integer) As Object
		'-----------------------------------

		'Given an array (2 dimensional), remove an item and return new array 

		Dim lc_arrReturn As Object
		Dim lc_intRow As Integer, lc_intCol As Integer
		Dim lc_intRowAdj As Integer
		Dim lc_intRowMax As Integer = Ubound(arrArray, 1)
		Dim lc_intColMax As Integer = Ubound(arrArray, 2)
		' An array with a single row, upper bound 0, comes back as Nothing rather than as an empty
		' array; callers must check for Nothing, which AddRow also accepts.
		If lc_intRowMax - 1 < 0 Then
			lc_arrReturn = Nothing
		Else
			Redim lc_arrReturn(lc_intRowMax - 1, lc_intColMax)
			lc_intRowAdj = -1
			' lc_intRowAdj is the next target row. It moves only for kept rows, so the rows after
			' the removed one shift up by one.
			For lc_intRow = 0 To lc_intRowMax
				If lc_intRow <> intRow2Remove Then
					lc_intRowAdj = lc_intRowAdj + 1
					For lc_intCol = 0 To lc_intColMax
						If VarType(arrArray(lc_intRow, lc_intCol)) = VariantType.Object Then
							lc_arrReturn(lc_intRowAdj, lc_intCol) = arrArray(lc_intRow, lc_intCol)
						Else
							lc_arrReturn(lc_intRowAdj, lc_intCol) = arrArray(lc_intRow, lc_intCol)
						End If
					Next lc_intCol
				End If
			Next lc_intRow
		End If
		Return (lc_arrReturn)
	End Function

	''' <summary>
	''' Returns a copy with one extra row at the bottom, left empty for the caller to fill at
	''' UBound(result, 1). For example, bounds (2, 3) become (3, 3). intDefCols is used only when
	''' arrArray is Nothing; then a single row with column upper bound intDefCols is made.
	''' </summary>
	Function AddRow(ByVal arrArray As Object, ByVal intDefCols As Integer) As Object
		'-----------------------------------

		'Given an array (2 dimensional), add an item and return new array 

		Dim lc_arrReturn As Object
		Dim lc_intRow As Integer, lc_intCol As Integer
		Dim lc_intRowAdj As Integer
		Dim lc_intRowMax As Integer, lc_intColMax As Integer
		If IsNothing(arrArray) Then
			ReDim lc_arrReturn(0, intDefCols)
		Else
			lc_intRowMax = Ubound(arrArray, 1)
			lc_intColMax = Ubound(arrArray, 2)
			Redim lc_arrReturn(lc_intRowMax + 1, lc_intColMax)
			lc_intRowAdj = -1
			For lc_intRow = 0 To lc_intRowMax
				For lc_intCol = 0 To lc_intColMax
					If VarType(arrArray(lc_intRow, lc_intCol)) = VariantType.Object Then
						lc_arrReturn(lc_intRow, lc_intCol) = arrArray(lc_intRow, lc_intCol)
					Else
						lc_arrReturn(lc_intRow, lc_intCol) = arrArray(lc_intRow, lc_intCol)
					End If
				Next lc_intCol
			Next lc_intRow
		End If
		Return (lc_arrReturn)
	End Function


	''' <summary>
	''' Doubles each apostrophe so the text can sit inside a single-quoted SQL literal: "it's"
	''' becomes "it''s". Nothing and "" both return "".
	''' </summary>
	Function ApConv(ByVal strString As String) As String
		'-----------------------------------
		'This function is use to convert apostrophes into double apostrophes.
		Dim ctr As Long

		If IsNothing(strString) Then
			Return ""
		End If

		If strString = "" Then
			Return ""
		Else

			ctr = InStr(strString, "'")

			Do While ctr > 0

				' Left(strString, ctr) already includes the found apostrophe, so adding one more
				' makes a pair.
				strString = Left(strString, ctr) & "'" & Mid(strString, ctr + 1)
				' Searching again from ctr + 2 skips the pair just made; starting any earlier
				' would find the new apostrophe and keep doubling it forever.
				ctr = InStr(ctr +2, strString, "'")

			Loop

			Return strString

		End If
	End Function

	''' <summary>
	''' Sorts rows in place, ascending on the first column, using a late-bound "&gt;" and swapping
	''' whole rows. The same array is also returned. For each position p, every earlier row whose
	''' key is greater than row p's is swapped with row p, which leaves rows low to p in order. The
	''' time grows with the square of the row count.
	''' </summary>
	Function ArraySort(ByRef arrSort As Object) As Object
		'--------------------------------
		'Takes an 2 dimension array and sorts the information by the first column ( 0 ).  Sort in ascending order (A-Z), (1-...)

			Dim lc_intRow As Integer
			Dim lc_intCol As Integer
		Dim lc_intNewPosition As Integer
		Dim lc_intRowLow As Integer
		Dim lc_intRowHigh As Integer
		Dim lc_intColLow As Integer
		Dim lc_intColHigh As Integer
		Dim lc_varHold1 As Object
		lc_intRowLow = LBound(arrSort, 1)
		lc_intRowHigh = UBound(arrSort, 1)
		lc_intColLow = LBound(arrSort, 2)
		lc_intColHigh = UBound(arrSort, 2)
		For lc_intNewPosition = lc_intRowLow To lc_intRowHigh
			For lc_intRow = lc_intRowLow To lc_intNewPosition
				If arrSort(lc_intRow, lc_intColLow) > arrSort(lc_intNewPosition, lc_intColLow) Then
					For lc_intCol = lc_intColLow To lc_intColHigh
						lc_varHold1 = arrSort(lc_intRow, lc_intCol)
						arrSort(lc_intRow, lc_intCol) = arrSort(lc_intNewPosition, lc_intCol)
						arrSort(lc_intNewPosition, lc_intCol) = lc_varHold1
					Next lc_intCol
				End If
			Next lc_intRow
		Next lc_intNewPosition
		Return (arrSort)
	End Function

	''' <summary>
	''' Cuts, rather than rounds, to intDecPos decimals by editing the invariant-culture text of the
	''' number. 3.14159 with 2 gives "3.14", which is 3.14, and -2.789 with 1 gives -2.7. Val reads
	''' the text back in invariant form whatever the current culture is.
	''' </summary>
	Function Truncate(ByVal dblNumber As Double, ByVal intDecPos As Integer) As Double
		'------------------------------------------------------------
		Dim lc_strDum As String, lc_intPos As Integer
		' The "#" pattern prints no exponent and no leading zero, so 0 becomes "" and Val turns it
		' back into 0.
		lc_strDum = dblNumber.ToString("#.###################", System.Globalization.CultureInfo.InvariantCulture)
		lc_intPos = InStr(lc_strDum, ".")
		If lc_intPos > 0 Then
			' With intDecPos 0 the text ends at the decimal point, as in "3.", which Val reads as
			' 3.
			lc_strDum = Mid(lc_strDum, 1, lc_intPos) & Mid(lc_strDum, lc_intPos + 1, intDecPos)
		End If
		Return (Val(lc_strDum))
	End Function

	Const pLeftDel As String = "["
	Const pRightDel As String = "]"

	''' <summary>
	''' For Access, field names are wrapped in square brackets so names with spaces work: "Order
	''' Date" becomes "[Order Date]". For Crystal Reports formatting, and for any other database
	''' type, the name is returned unchanged.
	''' </summary>
	Function WF(ByVal strField As String, ByVal intDBType As Integer, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False) As String
		'-----------------------------------------------------------
		Select Case intDBType
			Case pACCESS
				If (Not v_blnCrystalReportsFormatted) Then
					Return (pLeftDel & strField & pRightDel)
				Else
					Return (strField)
				End If
			Case Else
				Return (strField)
		End Select

	End Function

''' <summary>
''' Each character becomes its character code minus 23, written with at least two digits, so "A"
''' (65) becomes "42". xx_uncrypt reads fixed pairs back, so only characters with codes from 23 to
''' 122 come back unchanged.
''' </summary>
Function xx_crypt(ByVal word As String) As String
   'Key 0 crypt uses ascii representation substracting 23 to each letter and generating numbers.
   Dim crword As String = ""
   Dim temp As String
   Dim ctr As Integer
   Dim numspaces As Integer

   numspaces = Len(Trim(word))
   For ctr = 1 To numspaces
      temp = Format(Asc(Mid(word, ctr, 1)) - 23, "00")
      crword = crword & temp
   Next ctr
   xx_crypt = crword
End Function

''' <summary>
''' Undoes xx_crypt2. The alphabet string is the shared table: a character's value is its 1-based
''' position in it. The first character gives the seed, and the rest are decoded with the same
''' replayed offsets. Each "-" flips between positive and negative mode, and in negative mode 26 is
''' taken off the position first. Output is uppercase because the input is uppercased.
''' </summary>
Function xx_uncrypt2(ByVal v_strWord As String) As String
	Dim lc_intLetterKey As Integer
	Dim lc_blnNegative As Boolean = False

	'This code will encrypt words - replacing each letter with another with ascii representation between 65-91 (A-Z letters)

	Dim lc_strLetter As String
	Dim lc_intCode As Integer
	Dim lc_intNumLetters As Integer
	Dim lc_intCounter As Integer
	Dim lc_strReturn As String = ""

	' Eliminating spaces and convert to UPPER case
	v_strWord = Trim(UCase(v_strWord))

	' Use the first character to figure out the randomize, reverse the code
	If Len(v_strWord) > 0 Then

		' Reading the first position to get the code.
		lc_intCode = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", Mid(v_strWord, 1, 1))

		' Seeding randomize with code
		Rnd(-1)
		' This reseeding must match xx_crypt2's exactly, or the offsets differ and every decoded
		' character is wrong.
		Randomize(lc_intCode)

		' Starting with second position.  First position is Key !!!
		lc_intCounter = 2

		'Number of letters to be crypted
		lc_intNumLetters = Len(Trim(v_strWord))

		'Encrypt each Letter
		Do While lc_intCounter <= lc_intNumLetters

			'Get Letter
			lc_strLetter = Mid(v_strWord, lc_intCounter, 1)

			' A "-" is only a mode marker. It decodes to nothing and uses no random number, which
			' keeps the offsets in step with xx_crypt2's.
			If lc_strLetter = "-" Then
				lc_blnNegative = Not lc_blnNegative
			Else
				If Not lc_blnNegative Then
					lc_intLetterKey = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", lc_strLetter)
				Else
					lc_intLetterKey = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", lc_strLetter) - (26)
				End If

				' The encoded character at position 15, in negative mode with offset 3, gives 15 -
				' 26 - 3 + 26 = -14 + 26 - 0... that is, 15 - 26 = -11, then -11 - 3 + 26 = 12,
				' the position of "B".
				lc_intLetterKey = CType(lc_intLetterKey - Int(26 * Rnd() + 1) + (26), Integer)

				' Results of 0 or less are dropped. A character outside the alphabet is encoded
				' this way, so it disappears on the round trip.
				If lc_intLetterKey > 0 Then
					lc_strReturn = lc_strReturn & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", lc_intLetterKey, 1)
				End If
			End If

			lc_intCounter = lc_intCounter + 1
		Loop

	End If

	Return lc_strReturn

End Function

''' <summary>
''' Picks a key from 1 to 26, seeded from the current second plus v_lngKey, and writes the alphabet
''' character at that position first. Each character's position then has a replayed offset from 1 to
''' 26 added and 26 taken away. The decoder does not need v_lngKey, because the key character alone
''' sets up the replay.
''' </summary>
Function xx_crypt2(ByVal v_strWord As String, Optional ByVal v_lngKey As Long = 0) As String
	Dim lc_intLetterKey As Integer
	Dim lc_blnNegative As Boolean
	Dim lc_strLetter As String
	Dim lc_strCode As String = ""
	Dim lc_intCode As Integer
	Dim lc_intNumLetters As Integer
	Dim lc_intCounter As Integer

	'This code will encrypt words - replacing each letter with another with ascii representation between 65-91 (A-Z letters)

	' Eliminating spaces and convert to UPPER case
	v_strWord = Trim(UCase(v_strWord))

	' Seeding randomize
	Randomize(Second(Now) + v_lngKey)

	' The key is at most 26, so the key character always comes from the first 26 characters of the
	' alphabet.
	lc_intCode = CType(Int(26 * Rnd() + 1), Integer)

	' Write encrypted Key down
	lc_strCode = lc_strCode & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", lc_intCode, 1)

	' Seeding randomize with code
	Rnd(-1)
	Randomize(lc_intCode)

	' Negative numbers are encrypted the opposite way of letters.
	lc_blnNegative = False

	'Number of letters to be crypted
	lc_intNumLetters = Len(Trim(v_strWord))

	'Encrypt each Letter
	For lc_intCounter = 1 To lc_intNumLetters

		'Get Letter
		lc_strLetter = Mid(v_strWord, lc_intCounter, 1)

		'Encrypt letter
		lc_intLetterKey = CType(Int(26 * Rnd() + 1), Integer)
		' "Z" at position 36 with offset 5 gives 36 + 5 - 26 = 15, which stays positive. "B" at
		' position 12 with offset 3 gives -11, which takes the negative branch.
		lc_intLetterKey = CType(lc_intLetterKey + InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", lc_strLetter) - (26), Integer)

		'Check if negative
		If lc_intLetterKey >= 1 Then
			' A "-" is written only when the sign changes from the previous character. A run of
			' negative values shares one "-", and the next positive value after a run gets
			' another.
			If lc_blnNegative Then
				lc_blnNegative = False
				lc_strCode = lc_strCode & "-"
			End If
			lc_strCode = lc_strCode & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", lc_intLetterKey, 1)
		Else
			If Not lc_blnNegative Then
				lc_blnNegative = True
				lc_strCode = lc_strCode & "-"
			End If
			' A negative result is written as the character 26 places further on, so -11 is
			' written as position 15. xx_uncrypt2 takes the 26 off again when it is in negative
			' mode.
			lc_strCode = lc_strCode & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:", lc_intLetterKey + 26, 1)
		End If

	Next lc_intCounter

	Return lc_strCode
End Function

''' <summary>
''' Reads the text two characters at a time and adds 23 to each number, undoing xx_crypt: "42" gives
''' "A". The input must be exactly xx_crypt's output, with no spaces or odd length between the
''' pairs.
''' </summary>
Function xx_uncrypt(ByVal word As String) As String
   'This function will uncrypt the CR Report Number.  It only
   'uncrypts the rest of the numbers.

   'IMPORTANT:  This function has to be called with the number
   ' 'LEFT' aligned, in other words, from left to right.
   'For example, if the report has 5466567, the function has
   ' to be called with the 5466567 as the word.  After the
   ' report is crypted the first time, the crypt code gets
   ' bigger and the function has to be called with all
   ' the letters in the crypt report number.

   Dim ctr As Integer
   Dim temp As String
   Dim uncrword As String
   Dim numspaces As Integer

   uncrword = ""
   numspaces = Len(Trim(word))

   For ctr = 1 To numspaces Step 2
      temp = Chr(Val(Mid(word, ctr, 2)) + 23)
      uncrword = uncrword & temp
   Next

   xx_uncrypt = uncrword
End Function

''' <summary>
''' Like xx_crypt but with an offset of 27. Each character becomes its code minus 27 with at least
''' two digits, so "a" (97) becomes "70". Codes 27 to 126 give exactly two digits and round-trip
''' through xx_uncryptHigh.
''' </summary>
Function xx_cryptHigh(ByVal V_StrText As String) As String
	Dim lc_intCounter As Integer
	Dim lc_intNumLetters As Integer
	Dim lc_strLetter As String
	Dim lc_strReturn As String = ""

	'Number of letters to be crypted
	lc_intNumLetters = Len(Trim(V_StrText))

	'Encrypt each Letter
	For lc_intCounter = 1 To lc_intNumLetters

		'Get Letter
		lc_strLetter = Mid(V_StrText, lc_intCounter, 1)

		'Encrypt letter
		lc_strReturn = lc_strReturn & Format(Asc(lc_strLetter) - 27, "00")
	Next lc_intCounter
	Return lc_strReturn


End Function

''' <summary>
''' Reads the text in two-digit pairs and adds 27 to each, undoing xx_cryptHigh: "70" gives "a".
''' </summary>
Function xx_uncryptHigh(ByVal V_StrText As String) As String


	Dim lc_intCounter As Integer
	Dim lc_intNumLetters As Integer
	Dim lc_strLetter As String
	Dim lc_strReturn As String = ""

	'Number of letters to be crypted
	lc_intNumLetters = Len(Trim(V_StrText))

	'Encrypt each Letter
	For lc_intCounter = 1 To lc_intNumLetters Step 2

		'Get Letter
		lc_strLetter = Mid(V_StrText, lc_intCounter, 2)
		lc_strReturn = lc_strReturn & Chr(Val(lc_strLetter) + 27)

	Next lc_intCounter

	Return lc_strReturn
End Function

	''' <summary>
	''' Sends the date to the formatter for intDBType and returns its SQL literal text. varTime,
	''' when given, adds its time of day. An intDBType other than the three codes returns "".
	''' </summary>
	Function SQLDate(ByVal intDBType As Integer, ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
		'----------------------------------------------------------------------
		'This function would return the string that would represent
		' a date.  
		Dim lc_strText As String = ""

		Select Case intDBType
			Case pACCESS
				Return (AccessDate(varDate, varTime))
			Case pORACLE
				Return (ORADate(varDate, varTime))
			Case pSQLSERVER
				Return (SQLServerDate(varDate, varTime))
		End Select

		Return (lc_strText)

	End Function

	''' <summary>
	''' Gives an Access literal such as #yyyy-MM-dd#, or #yyyy-MM-dd HH:mm:ss# when tTime is given.
	''' Only the time part of tTime and the date part of dDate are used.
	''' </summary>
	Function AccessDate(ByVal dDate As Date, Optional ByVal tTime As Object = Nothing) As String

		'------------------------------------------------------------
		Dim lc_strReturn As String = "Null"
		If IsDate(dDate) Then
			dDate = CType(dDate, Date)
			If IsNothing(tTime) Then
				lc_strReturn = "#" & Format(dDate, "yyyy-MM-dd") & "#"
			Else
				If IsDate(tTime) Then
					tTime = CType(tTime, Date)
				End If
				lc_strReturn = "#" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "#"
			End If
		End If
		Return (lc_strReturn)

	End Function

	''' <summary>
	''' Gives an Oracle TO_DATE call. The invariant culture writes an English three-letter month
	''' abbreviation, so the text matches the dd-MON-yyyy mask whatever the server culture is. With
	''' a time, the mask adds HH24:MI:SS to match the 24-hour "HH" output.
	''' </summary>
	Function ORADate(ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
		'------------------------------------------------------------
		Dim lc_strReturn As String = "Null"

		If IsDate(varDate) Then
			varDate = CType(varDate, Date)
			If IsNothing(varTime) Then
				lc_strReturn = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy')"
			Else
				If IsDate(varTime) Then
					varTime = CType(varTime, Date)
				End If
				lc_strReturn = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy HH24:MI:SS')"
			End If
		End If

		Return (lc_strReturn)

	End Function

	''' <summary>
	''' Gives a SQL Server CONVERT(DateTime, ..., 101) call; style 101 reads the text as MM/dd/yyyy,
	''' which the invariant month/day/year format provides.
	''' </summary>
	Function SQLServerDate(ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
		'------------------------------------------------------------
		Dim lc_strReturn As String = "Null"

		If IsDate(varDate) Then
			varDate = CType(varDate, Date)
			' SQL Server's datetime type cannot hold years before 1753, so the default Date (year
			' 1) is moved forward 1898 years to 1899. IsEmptyDate treats 1899-01-01 as empty.
			If Year(varDate) = 1 Then
				varDate = DateAdd(DateInterval.Year, 1898, varDate) ' add 1898 years if it is year 1
			End If
			If IsNothing(varTime) Then
				lc_strReturn = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "',101)"
			Else
				If IsDate(varTime) Then
					varTime = CType(varTime, Date)
				End If
				lc_strReturn = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " " & CType(varTime, Date).ToString("HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',101)"
			End If
		End If

		Return (lc_strReturn)

	End Function

	''' <summary>
	''' Passes numeric values, including numeric strings such as "12", through unchanged. Anything
	''' else, such as "" or Nothing, becomes the text Null, ready to drop into SQL.
	''' </summary>
	Function NCSQL(ByVal varNum As Object) As Object
		'------------------------------------------------------------
		Dim lc_varReturn As Object = "Null" ' NCSQL value if nulls

		If IsNumeric(varNum) Then
			lc_varReturn = varNum
		End If

		return (lc_varReturn)

	End Function

	''' <summary>
	''' Nothing becomes "". Any other value goes through VB's implicit String conversion, so 5
	''' becomes "5".
	''' </summary>
	Function CC(ByVal varString As Object) As String
		'-------------------------------------------------------------------------------
		Dim lc_strReturn As String = ""
		if not IsNothing(varString) then
			lc_strReturn = varString
		End If
		return (lc_strReturn)

	End Function

 ''' <summary>
 ''' Drops every space character anywhere in the string, so "a b  c" becomes "abc". Tabs and other
 ''' whitespace inside the string are kept.
 ''' </summary>
 Function CleanString(ByVal strString As String) As String
  ' Removes all spaces in a given string

  Dim lc_strReturn As String = "" ' to hold the cleaned string
  Dim lc_intCtr As Integer ' loop ctr
  Dim lc_intLen As Integer ' length of input str
  Dim lc_strTemp As String

  strString = Trim(strString)
  lc_intLen = Len(strString)

  For lc_intCtr = 1 To lc_intLen
    lc_strTemp = Mid(strString, lc_intCtr, 1)
    If lc_strTemp <> " " Then
      lc_strReturn = lc_strReturn & lc_strTemp
    End If
  Next

  Return lc_strReturn

End Function


	''' <summary>
	''' Returns the value as a Double when IsNumeric accepts it, such as "3.5" or 7; anything else,
	''' including Nothing, gives 0.
	''' </summary>
	Function NC(ByVal varNumeric As Object) As Double
		' convert to number or return zero
		Dim lc_dblReturn As Double = 0
		if not IsNothing(varNumeric) and IsNumeric(varNumeric) then
			lc_dblReturn = varNumeric
		End If
		return (lc_dblReturn)
	End Function

	''' <summary>
	''' Same result as NC; here the conversion to Double is written out with CType.
	''' </summary>
	Function DC(ByVal varDouble As Object) As Double
		' convert to number or return zero
		Dim lc_dblReturn As Double = 0
		if not IsNothing(varDouble) and IsNumeric(varDouble) then
			lc_dblReturn = CType(varDouble, Double)
		End If
		return (lc_dblReturn)
	End Function

''' <summary>
''' Returns a 10-character phonetic code. It starts with the first character uppercased and then
''' adds digit codes for consonant groups. A digit is not added when it equals the last character
''' already in the code, and the result is padded with spaces or cut to 10. "ROBERT" gives "R163"
''' followed by six spaces, and empty input gives 10 spaces.
''' </summary>
Function Soundex(ByVal V_strText As String) As String
	'Returns soundex code to word. Default lenght is 10.
	Dim lc_LenCode As Integer = 10
	Dim lc_intNumChars As Integer, lc_intCounter As Integer
	Dim lc_strChar As String, lc_strSoundex As String, lc_strStdWord As String
	If Len(Trim(V_strText)) = 0 Then
		lc_strStdWord = Space(lc_LenCode)
	End If
	V_strText = UCase(Trim(V_strText))
	lc_intNumChars = Len(V_strText)
	lc_strSoundex = Left(V_strText, 1)
	lc_intCounter = 2
	' Stops as soon as the code holds 10 characters, so a long word is not scanned to its end.
	Do While (lc_intCounter <= lc_intNumChars) And (Len(lc_strSoundex) < lc_LenCode)
		lc_strChar = Mid(V_strText, lc_intCounter, 1)
		Select Case lc_strChar
			Case "A", "E", "H", "I", _
				"O", "U", "W", "Y", _
				",", ".", ";", "-"
				'a, e, h, i, o, u, w ,y blanks , comma
			Case "B", "F", "P", "V"
				' Vowels, H, W, Y and the listed punctuation add nothing and do not reset the
				' repeat check, so "ABBA" gives "A1". Characters with no case, such as digits and
				' spaces, are skipped the same way.
				lc_strSoundex = lc_strSoundex & IIf(Right(lc_strSoundex, 1) = "1", "", "1")
			Case "C", "G", "J", "K", _
				"Q", "S", "X", "Z"
				lc_strSoundex = lc_strSoundex & IIf(Right(lc_strSoundex, 1) = "2", "", "2")
			Case "D", "T"
				lc_strSoundex = lc_strSoundex & IIf(Right(lc_strSoundex, 1) = "3", "", "3")
			Case "L"
				lc_strSoundex = lc_strSoundex & IIf(Right(lc_strSoundex, 1) = "4", "", "4")
			Case "M", "N"
				lc_strSoundex = lc_strSoundex & IIf(Right(lc_strSoundex, 1) = "5", "", "5")
			Case "R"
				lc_strSoundex = lc_strSoundex & IIf(Right(lc_strSoundex, 1) = "6", "", "6")
		End Select
		lc_intCounter = lc_intCounter + 1
	Loop
	' Adding 10 spaces and taking the left 10 characters makes the length exactly 10, whether the
	' code is shorter or longer.
	lc_strStdWord = Left(lc_strSoundex & Space(lc_LenCode), lc_LenCode)
	Return lc_strStdWord

End Function

'-----------------------------------------------------
End Module
'-----------------------------------------------------
