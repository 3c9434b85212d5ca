' Collects shared helpers used both by Windows Forms code and by generated web pages that work
' over several database kinds. SQL text is built from small pieces here: date literals chosen by
' the pACCESS, pORACLE and pSQLSERVER codes, bracketed field names, doubled apostrophes and a
' "Null" fallback, while NewSeqID issues IDs through a CommonDBLayer connection. The null-tolerant
' converters NC and CC feed many of the other helpers, and the two-dimensional array helpers treat
' dimension 1 as rows and dimension 2 as columns. BuildDateControl emits select boxes whose
' calendar link calls SWGetDate, which exists only in the script AddDateScript returns, so a page
' needs both. The Rnd-based encoders and their decoders share the runtime's single random
' generator, so each decoder rebuilds the encoder's sequence by resetting it with Rnd(-1) and
' reseeding from the first output character.
Namespace VBP_Search
Public Module Utility
	''' <summary>
	''' Database-type codes: SQLDate dispatches on all three, and WF and WF2 bracket field names
	''' only for 0, the pACCESS value.
	''' </summary>
	Public Const pACCESS As Integer = 0
	Public Const pORACLE As Integer = 1
	Public Const pSQLSERVER As Integer = 2

	''' <summary>
	''' Returns the size of the window frame through the ByRef longs and always returns True.
	''' Horizontal is one side border, half the width difference; vertical is the whole height
	''' difference, title bar included. For example, a form 816 wide with an 800-wide client area
	''' gives 8, and a form 639 high with a 600-high client area gives 39.
	''' </summary>
	Public Function GetBorders(ByRef r_objForm As System.Windows.Forms.Form, ByRef v_lngHorizontal As Long, ByRef v_lngVertical As Long) As Boolean
		Dim wH As Integer
		Dim wB As Integer

		' The "/" division yields a Double, which is rounded when stored in the Integer, so an odd
		' difference rounds to the nearest even whole number.
		wB = (r_objForm.Width - r_objForm.ClientSize.Width) / 2
		wH = r_objForm.Height - r_objForm.ClientSize.Height

		v_lngHorizontal = wB
		v_lngVertical = wH
		Return True
	End Function

	''' <summary>
	''' Only the NT platform with a major version of 6 or more sets the flag. Every other branch
	''' leaves it False, so any later NT version also reports True.
	''' </summary>
	Public Function IsWindowsVista() As Boolean
		Dim itisWindowsVista As Boolean = False
		Dim OS As OperatingSystem = Environment.OSVersion
		With OS
			Select Case .Platform
				Case PlatformID.Win32Windows
					Select Case .Version.Minor
						Case 0
						Case 10
							If .Version.Revision.ToString() = "2222A" Then
							Else
							End If
						Case 90
					End Select
				Case PlatformID.Win32NT
					Select Case .Version.Major
						Case 3
						Case 4
						Case 5
							Select Case .Version.Minor
								Case 0
								Case 1
								Case 2
							End Select
						Case Is >= 6
							itisWindowsVista = True
					End Select
			End Select
		End With
		Return itisWindowsVista
	End Function

	''' <summary>
	''' Builds an apostrophe-quoted date literal, either 'yyyy-MM-dd' or, when a time is passed,
	''' 'yyyy-MM-dd HH:mm:ss'. It has the same shape as AccessDate, with apostrophes in place of #
	''' signs.
	''' </summary>
	Public Function DF(dDate As Date, Optional tTime As Object = Nothing) As String
		Dim lReturnValue As String = "Null"
		If IsDate(dDate) Then
			dDate = CDate(dDate)
			If IsNothing(tTime) Then
				lReturnValue = "'" & Format(dDate, "yyyy-MM-dd") & "'"
			Else
				' When tTime is a date, only its time of day reaches the literal, because the
				' HH:mm:ss format drops its date part.
				If IsDate(tTime) Then tTime = CDate(tTime)
				lReturnValue = "'" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "'"
			End If
		End If
		Return lReturnValue
	End Function
	Public Function ByteArray2Image(ByRef r_objImage() As Byte) As System.Drawing.Image
		' The stream is left open after the call, since an Image loaded through FromStream needs
		' its stream for as long as the image lives.
		Dim dp As New System.IO.MemoryStream(r_objImage, 0, r_objImage.Length)
		Dim im As System.Drawing.Image
		im = System.Drawing.Image.FromStream(dp, True)
		Return im
	End Function
	''' <summary>
	''' Returns the next ID from a counter row in a sequence table. Unless v_blnForceSequence is
	''' set, it also moves the counter past the largest value already in the data table. Both paths
	''' write the returned value back as the stored counter, so the row always holds the last ID
	''' issued. If the first SELECT fails, nothing is written and 1 is returned.
	''' </summary>
	Public Function NewSeqID(ByVal r_objQBCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal v_strTableName As String, ByVal v_strFieldName As String, ByVal v_strSeqTableName As String, ByVal v_strSeqFieldName As String, Optional ByVal v_blnForceSequence As Boolean = False) As Long
		Dim result As Long = 1

		Dim strSQL As String
		Dim RS1 As Object = Nothing
		Dim RS2 As Object = Nothing

		strSQL = "SELECT " & v_strSeqFieldName & " FROM " & v_strSeqTableName
		' OpenSQL fills RS1, whose first cell is read as (0,0); Nothing means the sequence table
		' has no row yet.
		If r_objQBCommonDB.OpenSQL(strSQL, RS1) Then
			If Not IsNothing(RS1) Then
				'Increment the ID
				strSQL = "UPDATE " & v_strSeqTableName & " SET " & v_strSeqFieldName & " = " & NC(RS1(0, 0)) + 1
				r_objQBCommonDB.ExecuteSQL(strSQL)
				' NC turns a null or non-numeric counter into 0, so such a counter restarts at 1.
				result = NC(RS1(0, 0)) + 1
				If Not v_blnForceSequence Then
					strSQL = "SELECT Max(" & v_strFieldName & ") FROM " & v_strTableName
					If r_objQBCommonDB.OpenSQL(strSQL, RS2) Then
						If Not IsNothing(RS2) Then
							' The table's maximum is compared with the old counter. Counter 41
							' with table maximum 57 stores and returns 58. Counter 41 with maximum
							' 41 gives 42. Counter 41 with maximum 30 keeps 42.
							If Val(NC(RS2(0, 0))) > NC(RS1(0, 0)) Then
								strSQL = "UPDATE " & v_strSeqTableName & " SET " & v_strSeqFieldName & " = " & NC(RS2(0, 0)) + 1
								r_objQBCommonDB.ExecuteSQL(strSQL)
								result = NC(RS2(0, 0)) + 1
							End If
						End If
					End If
				End If
			Else
				' When there is no counter row, the start is the table's maximum plus 1, or 1 when
				' that maximum is empty or not positive. The INSERT then creates the row holding
				' that same value.
				If Not v_blnForceSequence Then
					strSQL = "SELECT Max(" & v_strFieldName & ") FROM " & v_strTableName
					If r_objQBCommonDB.OpenSQL(strSQL, RS2) Then
						If Not IsNothing(RS2) Then
							If Val(NC(RS2(0, 0))) > 0 Then result = NC(RS2(0, 0)) + 1
						End If
					End If
				End If
				strSQL = "INSERT INTO " & v_strSeqTableName & " (" & v_strSeqFieldName & ") VALUES (" & result & ")"
				r_objQBCommonDB.ExecuteSQL(strSQL)
			End If
		End If

		Return result
	End Function
	''' <summary>
	''' Builds a 10-character phonetic key. The first character is kept as it is, later consonants
	''' map to digits 1 to 6, and vowels, H, W, Y, the listed punctuation and any unlisted character
	''' add nothing. A digit is skipped when it equals the last character already appended. For
	''' example, "Pfister" gives P, then f=1, s=2, t=3, r=6, so "P1236" followed by five spaces.
	''' Vowels do not separate repeats, since only the last appended character is checked.
	''' </summary>
	Public Function Soundex(ByVal V_strText As String) As String

		Dim intValue As Integer
		Dim intI As Integer
		Dim intNum As Integer
		Dim strSubstr As String
		Dim dblFactorial As Double
		Dim strReturn As String

		' Blank input still goes on to the final padding and comes out as ten spaces.
		If Len(Trim(V_strText)) = 0 Then Soundex = Space(intValue)
		intValue = 10
		V_strText = UCase(Trim(V_strText))
		intNum = Len(V_strText)
		strReturn = Left(V_strText, 1)
		intI = 2
		' Scanning stops at the end of the text or as soon as the key reaches intValue (10)
		' characters.
		Do While intI <= intNum And Len(strReturn) < intValue
			strSubstr = Mid(V_strText, intI, 1)
			Select Case strSubstr
				Case "A", "E", "H", "I", "O", "U", "W", "Y", ",", ".", ";", "-" ' do nothing 
				Case "B", "F", "P", "V" : strReturn += IIf(Right(strReturn, 1) <> "1", "1", "")
				Case "C", "G", "J", "K", "Q", "S", "X", "Z" : strReturn += IIf(Right(strReturn, 1) <> "2", "2", "")
				Case "D", "T" : strReturn += IIf(Right(strReturn, 1) <> "3", "3", "")
				Case "L" : strReturn += IIf(Right(strReturn, 1) <> "4", "4", "")
				Case "M", "N" : strReturn += IIf(Right(strReturn, 1) <> "5", "5", "")
				Case "R" : strReturn += IIf(Right(strReturn, 1) <> "6", "6", "")
			End Select
			intI = intI + 1
		Loop

		' Padding with spaces and then cutting makes every result exactly intValue characters
		' long.
		Soundex = Left(strReturn & Space(intValue), intValue)
	End Function
	Public Function WF2(ByVal strField As String, ByVal intDBType As Integer) As String
		Select Case intDBType
			Case 0 : Return "[" & strField & "]"
			Case Else : Return strField
		End Select
	End Function
	''' <summary>
	''' Returns the number of days in v_dteDate's month. It adds a month, rebuilds the first day of
	''' that month, and steps back one day. For any February date in a leap year, that gives the
	''' first of March and then 29. DateAdd clamps the end of a month, so the next month is always
	''' reached.
	''' </summary>
	Public Function EOM(ByVal v_dteDate As Date) As Integer
		Dim dteTemp As Date

		dteTemp = DateAdd(DateInterval.Month, 1, v_dteDate)
		' The "yyyy-M-01" string becomes a Date again through implicit conversion when it is
		' assigned.
		dteTemp = CStr(Year(dteTemp)) & "-" & CStr(Month(dteTemp)) & "-01"
		dteTemp = DateAdd(DateInterval.Day, -1, dteTemp)
		EOM = DateAndTime.Day(dteTemp)

	End Function
	''' <summary>
	''' Returns one SCRIPT block for a page. It loads four JavaScript assets from v_strServerName,
	''' declares page-wide state for the calendar popup, and defines the year/month/day select
	''' helpers. Each line ends with vbCr.
	''' </summary>
	Public Function AddDateScript(ByVal v_strServerName As String, Optional ByVal v_blnFromSW As Boolean = False, Optional ByVal v_strReturnScript As String = "", Optional ByVal v_strFormName As String = "Form1") As String
		Dim strTemp As String = ""

		strTemp = strTemp & "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/AnchorPosition.js""></SCRIPT>" & vbCr
		strTemp = strTemp & "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/PopupWindow.js""></SCRIPT>" & vbCr
		strTemp = strTemp & "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/CalendarPopup.js""></SCRIPT>" & vbCr
		strTemp = strTemp & "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/DateScripts.js""></SCRIPT>" & vbCr
		strTemp = strTemp & "<SCRIPT LANGUAGE=""JavaScript"">" & vbCr
		strTemp = strTemp & "var cal = new CalendarPopup();" & vbCr
		strTemp = strTemp & "var m_ctlYear;" & vbCr
		strTemp = strTemp & "var m_ctlMonth;" & vbCr
		strTemp = strTemp & "var m_ctlDay;" & vbCr
		strTemp = strTemp & "var m_strReturnScript;" & vbCr
		strTemp = strTemp & "var theform;" & vbCr
		' The form is found by name in one of two ways, depending on the browser; v_strFormName is
		' inserted exactly as given.
		strTemp = strTemp & "	if (window.navigator.appName.toLowerCase().indexOf(""netscape"") > -1) {" & vbCr
		strTemp = strTemp & "		theform = document.forms[""" & v_strFormName & """];" & vbCr
		strTemp = strTemp & "	}" & vbCr
		strTemp = strTemp & "	else {" & vbCr
		strTemp = strTemp & "		theform = document." & v_strFormName & ";" & vbCr
		strTemp = strTemp & "		}" & vbCr
		strTemp = strTemp & "function SetInitDate()" & vbCr
		strTemp = strTemp & "{" & vbCr
		strTemp = strTemp & "	var today;" & vbCr
		strTemp = strTemp & "	if (m_ctlYear.value > 0 && m_ctlMonth.value > 0 && m_ctlDay.value > 0) {" & vbCr
		strTemp = strTemp & "   today = new Date(m_ctlYear.value,m_ctlMonth.value-1,m_ctlDay.value); }" & vbCr
		strTemp = strTemp & "	else {" & vbCr
		strTemp = strTemp & "	  today = new Date(); }" & vbCr
		strTemp = strTemp & "	cal.currentDate = today;" & vbCr
		strTemp = strTemp & "}" & vbCr
		' SetDate is the callback the calendar calls with the chosen y, m and d. It writes them
		' into the three controls that SWGetDate stored, then runs the stored return script if
		' there is one.
		strTemp = strTemp & "function SetDate(y,m,d)" & vbCr
		strTemp = strTemp & "{" & vbCr
		strTemp = strTemp & "m_ctlYear.value = y;" & vbCr
		strTemp = strTemp & "m_ctlMonth.value = m;" & vbCr
		strTemp = strTemp & "m_ctlDay.value = d;" & vbCr
		strTemp = strTemp & "if (m_strReturnScript.length>0) window.execScript(m_strReturnScript);" & vbCr
		strTemp = strTemp & "}" & vbCr
		' SWGetDate records the target controls and the return script in the page globals and
		' registers SetDate as the callback. It starts the calendar on the current selection, or
		' on today when any part is 0, and opens it at the anchor named v_strName. It returns
		' false so the link does not navigate.
		strTemp = strTemp & "function SWGetDate(v_ctlYear, v_ctlMonth, v_ctlDay, v_strName, v_strReturnScript)" & vbCr
		strTemp = strTemp & "{" & vbCr
		strTemp = strTemp & "	   m_ctlYear=v_ctlYear;" & vbCr
		strTemp = strTemp & "	   m_ctlMonth=v_ctlMonth;" & vbCr
		strTemp = strTemp & "	   m_ctlDay=v_ctlDay;" & vbCr
		strTemp = strTemp & "     m_strReturnScript=v_strReturnScript;" & vbCr
		strTemp = strTemp & "	   cal.setReturnFunction('SetDate');" & vbCr
		strTemp = strTemp & "	   SetInitDate();" & vbCr
		strTemp = strTemp & "    cal.showCalendar(v_strName);" & vbCr
		strTemp = strTemp & "    return false;" & vbCr
		strTemp = strTemp & "}" & vbCr

		' D_Opt holds day options taken away for short months, indexed by day number, so they can
		' be put back later.
		strTemp = strTemp & "var D_Opt = new Array() // 29..31" & vbCr
		' LengthOfMonth gets M as 1 to 12. JavaScript months start at 0, so new Date(Y,M,1) is the
		' first day of the next month, and setDate(0) moves back to the last day of month M.
		strTemp = strTemp & "function LengthOfMonth(Y, M) { // M=1..12 // OK in NS4? Mac?" & vbCr
		strTemp = strTemp & "  with (new Date(Y,M,1,12)) { setDate(0) ; return getDate() } }" & vbCr
		' MonLen cuts the day list down to the month's length, keeping the removed options in
		' D_Opt, or restores them for a longer month. It also clamps the selected index. Going
		' from a 31-day month to a 30-day one removes option 31 and stores it as D_Opt[31].
		strTemp = strTemp & "function MonLen(Yr, Mo, Dy) { var Dol, K, DiM, NsI" & vbCr
		strTemp = strTemp & "  DiM = LengthOfMonth(+Yr.options[Yr.selectedIndex].text," & vbCr
		strTemp = strTemp & "    Mo.selectedIndex+1)" & vbCr
		strTemp = strTemp & "    Dol = Dy.options.length" & vbCr
		strTemp = strTemp & "  if ( (NsI = Dy.selectedIndex) >= DiM ) NsI = DiM-1" & vbCr
		strTemp = strTemp & "  for (K=Dol   ; K >DiM ; K--)" & vbCr
		strTemp = strTemp & "    { D_Opt[K] = Dy.options[K-1] ; Dy.options[K-1] = null }" & vbCr
		strTemp = strTemp & "  for (K=Dol+1 ; K<=DiM ; K++)   Dy.options[K-1] = D_Opt[K]" & vbCr
		strTemp = strTemp & "  Dy.selectedIndex = NsI }" & vbCr
		' InitYMDselector fills Anni years starting at Base (default: the current year), months
		' Jan to Dec with values 1 to 12, and days 1 to 31. It then restores the earlier
		' selections and trims the days.
		strTemp = strTemp & "function InitYMDselector(Yr, Mo, Dy, Anni, Base) { var J" & vbCr
		strTemp = strTemp & "  var l_intYear, l_intMonth, l_intDay" & vbCr
		strTemp = strTemp & "  l_intYear = Yr.selectedIndex;" & vbCr
		strTemp = strTemp & "  l_intMonth = Mo.selectedIndex;" & vbCr
		strTemp = strTemp & "  l_intDay = Dy.selectedIndex;" & vbCr
		strTemp = strTemp & "  Mon3 = [""Jan"", ""Feb"", ""Mar"", ""Apr"", ""May"", ""Jun""," & vbCr
		strTemp = strTemp & "          ""Jul"", ""Aug"", ""Sep"", ""Oct"", ""Nov"", ""Dec""]" & vbCr
		strTemp = strTemp & "  if (!Base) Base = new Date().getFullYear()" & vbCr
		strTemp = strTemp & "  for (J=0; J<Anni; J++) {Yr.options[J] = new Option(Base+J); Yr.options[J].value = Base+J;}" & vbCr
		strTemp = strTemp & "  for (J=0; J<12 ; J++) {Mo.options[J] = new Option(Mon3[J]); Mo.options[J].value = J+1;}" & vbCr
		strTemp = strTemp & "  for (J=0; J<31 ; J++) {Dy.options[J] = new Option(J+1); Dy.options[J].value = J+1;}" & vbCr
		strTemp = strTemp & "  Yr.selectedIndex = l_intYear;" & vbCr
		strTemp = strTemp & "  Mo.selectedIndex = l_intMonth;" & vbCr
		strTemp = strTemp & "  Dy.selectedIndex = l_intDay;" & vbCr
		strTemp = strTemp & "  MonLen(Yr, Mo, Dy) }" & vbCr

		strTemp = strTemp & "function MonLenEmpty(Yr, Mo, Dy) { " & vbCr
		strTemp = strTemp & "  var Dol, K, DiM, NsI;" & vbCr
		' Here option 0 is blank, so the month index already equals the month number, and the +1
		' counts the blank day option. February in a leap year gives 29 + 1 = 30 options. A blank
		' month (index 0) measures December, 31 days, so all days stay.
		strTemp = strTemp & "  DiM = LengthOfMonth(+Yr.options[Yr.selectedIndex].text, Mo.selectedIndex)+1;" & vbCr
		strTemp = strTemp & "  Dol = Dy.options.length" & vbCr
		strTemp = strTemp & "  if ( (NsI = Dy.selectedIndex) >= DiM ) NsI = DiM-1;" & vbCr
		strTemp = strTemp & "  for (K=Dol   ; K >DiM ; K--)" & vbCr
		strTemp = strTemp & "    { D_Opt[K] = Dy.options[K-1] ; Dy.options[K-1] = null }" & vbCr
		strTemp = strTemp & "  for (K=Dol+1 ; K<=DiM ; K++)   Dy.options[K-1] = D_Opt[K]" & vbCr
		strTemp = strTemp & "  Dy.selectedIndex = NsI }" & vbCr
		' InitYMDselectorEmpty works like InitYMDselector, except each list starts with a blank
		' option of value 0, which moves every real entry up by one index.
		strTemp = strTemp & "function InitYMDselectorEmpty(Yr, Mo, Dy, Anni, Base) { var J" & vbCr
		strTemp = strTemp & "  var l_intYear, l_intMonth, l_intDay" & vbCr
		strTemp = strTemp & "  l_intYear = Yr.selectedIndex;" & vbCr
		strTemp = strTemp & "  l_intMonth = Mo.selectedIndex;" & vbCr
		strTemp = strTemp & "  l_intDay = Dy.selectedIndex;" & vbCr
		strTemp = strTemp & "  Mon3 = [""Jan"", ""Feb"", ""Mar"", ""Apr"", ""May"", ""Jun""," & vbCr
		strTemp = strTemp & "          ""Jul"", ""Aug"", ""Sep"", ""Oct"", ""Nov"", ""Dec""]" & vbCr
		strTemp = strTemp & "  if (!Base) Base = new Date().getFullYear()" & vbCr
		strTemp = strTemp & "  Yr.options[0] = new Option(""""); Yr.options[0].value = 0;" & vbCr
		strTemp = strTemp & "  for (J=1; J<=Anni; J++) {Yr.options[J] = new Option(Base+J-1); Yr.options[J].value = Base+J-1;}" & vbCr
		strTemp = strTemp & "  Mo.options[0] = new Option(""""); Mo.options[0].value = 0;" & vbCr
		strTemp = strTemp & "  for (J=1; J<=12 ; J++) {Mo.options[J] = new Option(Mon3[J-1]); Mo.options[J].value = J;}" & vbCr
		strTemp = strTemp & "  Dy.options[0] = new Option(""""); Dy.options[0].value = 0;" & vbCr
		strTemp = strTemp & "  for (J=1; J<=31 ; J++) {Dy.options[J] = new Option(J); Dy.options[J].value = J;}" & vbCr
		strTemp = strTemp & "  Yr.selectedIndex = l_intYear;" & vbCr
		strTemp = strTemp & "  Mo.selectedIndex = l_intMonth;" & vbCr
		strTemp = strTemp & "  Dy.selectedIndex = l_intDay;" & vbCr
		strTemp = strTemp & "  MonLenEmpty(Yr, Mo, Dy) }" & vbCr

		strTemp = strTemp & "</SCRIPT>" & vbCr
		Return strTemp
	End Function
	''' <summary>
	''' Returns HTML select boxes named SW&lt;row&gt; plus M, D, Y, H, N and P, for month, day,
	''' year, hour, minute and AM/PM. Day and time boxes appear only when the flags ask for them.
	''' The parts of v_varValue are preselected, and a calendar link driven by AddDateScript
	''' follows.
	''' </summary>
	Public Function BuildDateControl(ByVal v_strServerName As String, ByVal v_strFormName As String, ByVal v_intRow As Integer, ByVal v_strFont As String, ByVal v_intTabIndex As Integer, ByVal v_varValue As Object, Optional ByVal v_blnNoDay As Boolean = False, Optional ByVal v_blnInclTime As Boolean = False, Optional ByVal v_blnUseAMPM As Boolean = False, Optional ByVal v_strToolTip As String = "") As String
		Dim strTemp As String
		Dim strAMPM As String = ""
		Dim intI As Integer
		Dim intDay As Integer
		Dim intMonth As Integer
		Dim intYear As Integer
		Dim intHour As Integer
		Dim intMinute As Integer
		Dim intTempStart As Integer
		Dim intTempFinish As Integer
		Dim aryMonth(12) As String

		intDay = 0
		intMonth = 0
		intYear = 0
		aryMonth(1) = "January"
		aryMonth(2) = "February"
		aryMonth(3) = "March"
		aryMonth(4) = "April"
		aryMonth(5) = "May"
		aryMonth(6) = "June"
		aryMonth(7) = "July"
		aryMonth(8) = "August"
		aryMonth(9) = "September"
		aryMonth(10) = "October"
		aryMonth(11) = "November"
		aryMonth(12) = "December"

		' For an empty date, every part stays 0, so the blank options are the ones marked
		' selected.
		If Not IsEmptyDate(v_varValue) Then
			intDay = DateAndTime.Day(CDate(v_varValue))
			intMonth = Month(CDate(v_varValue))
			intYear = Year(CDate(v_varValue))
			If v_blnInclTime Then
				intHour = Hour(CDate(v_varValue))
				intMinute = Minute(CDate(v_varValue))
			End If
		End If

		strTemp = ""
		strTemp = strTemp & "<select size=""1"" name=""SW" & v_intRow & "M"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>"
		' Each list begins with a blank option of value 0, which is marked selected when that part
		' is zero.
		strTemp = strTemp & "<option value=""" & 0 & """" & IIf(intMonth = 0, " selected", "") & "> </option>" & vbCr
		For intI = 1 To 12
			strTemp = strTemp & "<option value=""" & intI & """" & IIf(intI = intMonth, " selected", "") & ">" & aryMonth(intI) & "</option>" & vbCr
		Next
		strTemp = strTemp & "</select>"

		If Not v_blnNoDay Then
			strTemp = strTemp & "<select size=""1"" name=""SW" & v_intRow & "D"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
			strTemp = strTemp & "<option value=""" & 0 & """" & IIf(intDay = 0, " selected", "") & "> </option>" & vbCr
			For intI = 1 To 31
				strTemp = strTemp & "<option value=""" & intI & """" & IIf(intI = intDay, " selected", "") & ">" & PadLeft(intI, 2, "0") & "</option>" & vbCr
			Next
			strTemp = strTemp & "</select>"
		End If

		strTemp = strTemp & "<select size=""1"" name=""SW" & v_intRow & "Y"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
		strTemp = strTemp & "<option value=""" & 0 & """" & IIf(intYear = 0, " selected", "") & "> </option>" & vbCr
		' Only the years 1900 to 2050 are offered. For any other year no option is marked, so the
		' browser shows the first one, the blank.
		For intI = 1900 To 2050
			strTemp = strTemp & "<option value=""" & intI & """" & IIf(intI = intYear, " selected", "") & ">" & intI & "</option>" & vbCr
		Next
		strTemp = strTemp & "</select>"

		If v_blnInclTime Then
			strTemp = strTemp & "&nbsp;&nbsp;"
			intTempFinish = 23
			intTempStart = 0
			' Converts the hour to 12-hour form: 0 becomes 12 AM, 12 stays 12 PM, and 13 to 23
			' become 1 to 11 PM. For example, 15 becomes 3 PM. An empty date in this mode
			' therefore preselects 12 and AM.
			If v_blnUseAMPM Then
				intTempFinish = 12
				intTempStart = 1
				strAMPM = "AM"
				If intHour = 0 Then
					intHour = 12
				ElseIf intHour >= 12 Then
					strAMPM = "PM"
					If intHour >= 13 Then
						intHour = intHour - 12
					End If
				End If
			End If
			strTemp = strTemp & "<select size=""1"" name=""SW" & v_intRow & "H"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
			strTemp = strTemp & "<option value=""" & 0 & """" & IIf(intHour = 0, " selected", "") & "> </option>" & vbCr
			For intI = intTempStart To intTempFinish
				strTemp = strTemp & "<option value=""" & intI & """" & IIf(intI = intHour, " selected", "") & ">" & PadLeft(intI, 2, "0") & "</option>" & vbCr
			Next
			strTemp = strTemp & "</select>"
			strTemp = strTemp & "&nbsp;:&nbsp;"
			strTemp = strTemp & "<select size=""1"" name=""SW" & v_intRow & "N"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
			strTemp = strTemp & "<option value=""" & 0 & """" & IIf(intMinute = 0, " selected", "") & "> </option>" & vbCr
			For intI = 0 To 59
				strTemp = strTemp & "<option value=""" & intI & """" & IIf(intI = intMinute, " selected", "") & ">" & PadLeft(intI, 2, "0") & "</option>" & vbCr
			Next
			strTemp = strTemp & "</select>"

			If v_blnUseAMPM Then
				strTemp = strTemp & "<select size=""1"" name=""SW" & v_intRow & "P"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
				' The AM/PM list has a blank entry with value " ", and no entry is marked selected
				' for it.
				strTemp = strTemp & "<option value="" ""> </option>" & vbCr
				strTemp = strTemp & "<option value=""AM""" & IIf(strAMPM = "AM", " selected", "") & ">AM</option>" & vbCr
				strTemp = strTemp & "<option value=""PM""" & IIf(strAMPM = "PM", " selected", "") & ">PM</option>" & vbCr
				strTemp = strTemp & "</select>"
			End If
		End If

		' The link passes the year, month and day controls through form-name references. Without a
		' day box, a literal {value:1} object stands in, so SWGetDate and SetDate still have a day
		' property to use. ADate<row> is both this anchor's name and the position the popup opens
		' at.
		strTemp = strTemp & "<A HREF=""#"" onClick=""SWGetDate(" & v_strFormName & ".SW" & v_intRow & "Y," & v_strFormName & ".SW" & v_intRow & "M," & IIf(v_blnNoDay, "{value:1}", v_strFormName & ".SW" & v_intRow & "D") & ",'ADate" & v_intRow & "','')"" NAME=""ADate" & v_intRow & """ ID=""ADate" & v_intRow & """><IMG title=""View Calendar"" border=0 src=""" & v_strServerName & "Images/Calendar.gif""></A>" & vbCr

		BuildDateControl = strTemp
	End Function
	Public Function AC(ByVal v_strWord As String) As String
		' Puts ", " before a non-blank trimmed word and returns "" for a blank one, so words can
		' be added to a comma list.
		Return IIf(Len(Trim(v_strWord)) > 0, ", ", "") & Trim(v_strWord)
	End Function
	Public Function DynamicPassword() As Long
		' Multiplies the current year, day, month and hour. The value changes every hour and is 0
		' throughout hour 0.
		Return Year(Now()) * DateAndTime.Day(Now()) * Month(Now()) * Hour(Now())
	End Function
	Public Function xx_crypt3(ByVal v_strWord As String) As String
		Return xx_crypt(v_strWord)
	End Function
	''' <summary>
	''' Repeats v_strChar v_lngNumChars times; a count of zero or less gives "". A character string
	''' longer than one is repeated whole each time.
	''' </summary>
	Public Function MyString(v_lngNumChars As Long, v_strChar As String) As String
		Dim strTemp As String = ""
		Dim lngI As Long
		For lngI = 1 To v_lngNumChars
			strTemp = strTemp & v_strChar
		Next
		Return strTemp
	End Function
	Public Function xx_uncrypt3(ByVal v_strWord As String) As String
		Return xx_uncrypt(v_strWord)
	End Function
	Public Function getchar(ByVal instring As String, ByVal InCount As Integer) As String
		Dim lnLen As String
		Dim InString1 As String

		' Returns the character at the 1-based InCount, or "" past the end; Mid raises an error
		' for a position below 1.
		getchar = Mid(instring, InCount, 1)

	End Function
	''' <summary>
	''' Returns lnResult (default 0) when the divisor is 0; otherwise it divides with late binding.
	''' </summary>
	Public Function Divz(ByVal lnTop As Object, ByVal lnBottom As Object, Optional ByVal lnResult As Long = 0) As Object
		If lnBottom = 0 Then
			Return lnResult
		Else
			Return lnTop / lnBottom
		End If
	End Function
	''' <summary>
	''' Copies a two-dimensional array cell by cell into arrTo, which is re-dimensioned to the same
	''' upper bounds. Lower bounds are taken to be 0. Passing Nothing leaves arrTo as it was, and
	''' object cells end up shared, not cloned.
	''' </summary>
	Public Sub ArrayCopy(ByVal arrFrom As Object, ByRef arrTo As Object)
		Dim intRow As Integer
		Dim intCol As Integer
		Dim intRows As Integer
		Dim intCols As Integer

		If IsNothing(arrFrom) Then
			Return
		End If

		intRows = UBound(arrFrom, 1)
		intCols = UBound(arrFrom, 2)
		ReDim arrTo(intRows, intCols)
		For intRow = 0 To intRows
			For intCol = 0 To intCols
				'Add the object to the array
				arrTo(intRow, intCol) = arrFrom(intRow, intCol)
			Next intCol
		Next intRow
	End Sub
	''' <summary>
	''' Nothing, the default Date value and 1899-01-01 count as empty. Any value that is not a date
	''' also counts as empty, because the result starts out True.
	''' </summary>
	Public Function IsEmptyDate(ByVal dteDate As Object) As Boolean
		Dim blnResult As Boolean = True
		Dim dteEmpty As Date

		If IsNothing(dteDate) Then Return True

		If IsDate(dteDate) Then
			blnResult = CDate(dteDate) = dteEmpty Or CDate("1899-01-01") = dteDate
		End If
		Return blnResult
	End Function
	''' <summary>
	''' Compares with late binding, and a tie returns the first argument. Min below works the same
	''' way.
	''' </summary>
	Public Function Max(ByVal varValue1 As Object, ByVal varValue2 As Object) As Object
		Dim varReturnValue As Object

		varReturnValue = varValue1
		If varValue2 > varValue1 Then
			varReturnValue = varValue2
		End If
		Return varReturnValue
	End Function
	Public Function Min(ByVal varValue1 As Object, ByVal varValue2 As Object) As Object
		Dim varReturnValue As Object

		varReturnValue = varValue1
		If varValue2 < varValue1 Then
			varReturnValue = varValue2
		End If
		Return varReturnValue
	End Function
	''' <summary>
	''' Trims the value, converts it to a string, and pads it on the left to intLength. For example,
	''' PadLeft(7, 2, "0") gives "07", as the day and hour lists use it. A longer string comes back
	''' unchanged, not cut.
	''' </summary>
	Public Function PadLeft(ByVal varString As Object, ByVal intLength As Integer, Optional ByVal strPadChar As String = "") As String
		Dim strTemp As String
		Dim lngLen As Long

		varString = Trim(CStr(varString))
		' A missing or whitespace pad character becomes a single space. A pad string of several
		' characters is repeated whole, so the result can be longer than intLength.
		If Len(Trim(strPadChar)) = 0 Then strPadChar = " "
		If Len(strPadChar) = 0 Then strPadChar = " "

		If VarType(varString) <> VariantType.String Then
			strTemp = Str(varString)
		Else
			strTemp = varString
		End If
		If intLength >= Len(strTemp) And intLength > 0 Then
			Return MyString(intLength - Len(strTemp), strPadChar) & strTemp
		Else
			Return strTemp
		End If
	End Function
	''' <summary>
	''' Pads on the right in the same way as PadLeft. A pad string of several characters is repeated
	''' whole, so PadRight("ab", 4, "xy") gives "abxyxy".
	''' </summary>
	Public Function PadRight(ByVal varString As Object, ByVal intLength As Integer, Optional ByVal strPadChar As String = "") As String
		Dim strTemp As String
		Dim lngLen As Long

		varString = Trim(CStr(varString))
		If Len(Trim(strPadChar)) = 0 Then strPadChar = " "
		If Len(strPadChar) = 0 Then strPadChar = " "
		If VarType(varString) <> VariantType.String Then
			strTemp = Str(varString)
		Else
			strTemp = varString
		End If
		If intLength >= Len(strTemp) Then
			Return strTemp & MyString(intLength - Len(strTemp), strPadChar)
		Else
			Return strTemp
		End If
	End Function
	''' <summary>
	''' Returns a new array one row shorter, skipping row intRow2Remove. A one-row array gives
	''' Nothing. intRow2Remove must be between 0 and the upper bound; otherwise every row is copied
	''' and the last copy falls past the end of the new array.
	''' </summary>
	Public Function RemoveRow(ByVal arrArray As Object, ByVal intRow2Remove As Integer) As Object
		Dim intRow As Integer
		Dim intCol As Integer
		Dim intRows As Integer
		Dim intCols As Integer
		Dim intNewRow As Integer
		Dim arrNewArray As Object

		intRows = UBound(arrArray, 1)
		intCols = UBound(arrArray, 2)
		If intRows - 1 < 0 Then
			Return Nothing
		Else
			ReDim arrNewArray(intRows - 1, intCols)
			intNewRow = -1
			For intRow = 0 To intRows
				If intRow <> intRow2Remove Then
					intNewRow = intNewRow + 1
					For intCol = 0 To intCols
						' Object cells and value cells are both copied by plain assignment, so
						' object cells are shared between the old and new arrays.
						If VarType(arrArray(intRow, intCol)) = vbObject Then
							arrNewArray(intNewRow, intCol) = arrArray(intRow, intCol)
						Else
							arrNewArray(intNewRow, intCol) = arrArray(intRow, intCol)
						End If
					Next intCol
				End If
			Next intRow
		End If
		Return arrNewArray
	End Function
	''' <summary>
	''' Returns a copy of the array with one empty row added at the end, for the caller to fill at
	''' the new upper bound. Nothing gives a single row with intDefCols + 1 columns.
	''' </summary>
	Public Function AddRow(ByVal arrArray As Object, ByVal intDefCols As Integer) As Object
		Dim intRow As Integer
		Dim intCol As Integer
		Dim intRows As Integer
		Dim intCols As Integer
		Dim intNewRow As Integer
		Dim arrNewArray As Object

		If IsNothing(arrArray) Then
			ReDim arrNewArray(0, intDefCols)
		Else
			intRows = UBound(arrArray, 1)
			intCols = UBound(arrArray, 2)
			ReDim arrNewArray(intRows + 1, intCols)
			intNewRow = -1
			For intRow = 0 To intRows
				For intCol = 0 To intCols
					If VarType(arrArray(intRow, intCol)) = vbObject Then
						arrNewArray(intRow, intCol) = arrArray(intRow, intCol)
					Else
						arrNewArray(intRow, intCol) = arrArray(intRow, intCol)
					End If
				Next
			Next intRow
		End If
		Return arrNewArray
	End Function
	''' <summary>
	''' Doubles each apostrophe for a SQL string literal, so O'Brien becomes O''Brien.
	''' </summary>
	Public Function ApConv(ByVal strString As String) As String
		Dim lngApPos As Long

		If IsNothing(strString) Then Return ""
		If strString = "" Then Return ""

		lngApPos = InStr(strString, "'", CompareMethod.Binary)
		Do While lngApPos > 0
			strString = Left(strString, lngApPos) & "'" & Mid(strString, lngApPos + 1)
			' Searching resumes two characters past the apostrophe just doubled, so the added one
			' is not found again. For "a'b", the hit is at 2, giving "a''b", and the next search
			' starts at 4.
			lngApPos = InStr(lngApPos + 2, strString, "'", CompareMethod.Binary)
		Loop
		Return strString
	End Function
	''' <summary>
	''' Sorts the rows in place, in ascending order of column v_intCol2Sort, and swaps whole rows.
	''' After step A, rows start..A are in order. For [3,1,2]: A=1 swaps to [1,3,2], and A=2 swaps 3
	''' with 2, giving [1,2,3]. The work grows with the square of the row count.
	''' </summary>
	Public Function ArraySort(ByRef arrSort As Object, Optional ByVal v_intCol2Sort As Integer = 0) As Object
		Dim intRowStart As Integer = LBound(arrSort, 1)
		Dim intRowFinish As Integer = UBound(arrSort, 1)
		Dim intColStart As Integer = LBound(arrSort, 2)
		Dim intColFinish As Integer = UBound(arrSort, 2)
		Dim intRowA As Integer
		Dim intRowB As Integer
		Dim intColA As Integer
		Dim varTempHolder As Object

		For intRowA = intRowStart To intRowFinish
			For intRowB = intRowStart To intRowA
				' Uses late-bound ">", so mixed value types follow Visual Basic's Object
				' comparison rules.
				If arrSort(intRowB, v_intCol2Sort) > arrSort(intRowA, v_intCol2Sort) Then
					For intColA = intColStart To intColFinish
						varTempHolder = arrSort(intRowB, intColA)
						arrSort(intRowB, intColA) = arrSort(intRowA, intColA)
						arrSort(intRowA, intColA) = varTempHolder
					Next intColA
				End If
			Next intRowB
		Next intRowA

		Return arrSort
	End Function
	''' <summary>
	''' Cuts off decimals without rounding. 3.14159 with 2 gives "3.14" and so 3.14, and -2.789
	''' gives -2.78.
	''' </summary>
	Public Function Truncate(ByVal dblNumber As Double, ByVal intDecPos As Integer) As Double
		Dim strAmount As String
		Dim intPos As Integer

		' The invariant culture makes "." the decimal point here, which InStr and Val rely on.
		' Zero formats as "", which Val reads as 0.
		strAmount = dblNumber.ToString("#.###################", System.Globalization.CultureInfo.InvariantCulture)
		intPos = InStr(strAmount, ".")
		If intPos > 0 Then
			strAmount = Mid(strAmount, 1, intPos) & Mid(strAmount, intPos + 1, intDecPos)
		End If
		Return Val(strAmount)
	End Function
	''' <summary>
	''' Works like WF2, but v_blnCrystalReportsFormatted turns off the brackets for Access.
	''' </summary>
	Public Function WF(ByVal strField As String, ByVal intDBType As Integer, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False) As String
		Select Case intDBType
			Case 0
				If Not v_blnCrystalReportsFormatted Then
					Return "[" & strField & "]"
				Else
					Return strField
				End If
			Case Else
				Return strField
		End Select
	End Function
	''' <summary>
	''' Writes the character code minus 23 of each character as a two-digit decimal number, so "A"
	''' (65) becomes "42". xx_uncrypt can read back only character codes 23 to 122, since other
	''' codes do not give exactly two digits. The loop count is the trimmed length, but characters
	''' are read from the untrimmed word.
	''' </summary>
	Public Function xx_crypt(ByVal word As String) As String

		Dim checkbit As Integer
		Dim countmore As Integer
		Dim FinalWord As String
		FinalWord = ""

		For countmore = 1 To Len(Trim(word))
			FinalWord = FinalWord & Format(Asc(Mid(word, countmore, 1)) - 23, "00")
		Next

		Return FinalWord
	End Function
	''' <summary>
	''' Reverses xx_SuperCrypt. The first character's position reseeds the generator, and each "-"
	''' switches wrapped mode on or off. A character's position, less 26 in wrapped mode, minus the
	''' same random shift, plus 26, gives the original position. Results of 0 or less are dropped.
	''' </summary>
	Public Function xx_SuperUncrypt(ByVal v_strWord As String) As String
		Dim strFinalWord As String = ""
		Dim intI As Integer
		Dim intJ As Integer
		Dim strTemp As String
		Dim intSeed As Integer

		v_strWord = Trim(UCase(v_strWord))
		If Len(v_strWord) > 0 Then
			Dim intPosition As Integer = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", Mid(v_strWord, 1, 1))
			Dim intPlace As Integer
			' Rnd(-1) and then Randomize with the same seed gives the same series of numbers the
			' encoder drew. Exactly one Rnd must be used for each character that is not a dash.
			Rnd(-1)
			Randomize(intPosition)
			Dim blnSkip As Boolean = False
			For intI = 2 To Len(Trim(v_strWord))
				strTemp = Mid(v_strWord, intI, 1)
				If strTemp = "-" Then
					blnSkip = Not blnSkip
				Else
					If blnSkip Then
						intPlace = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", strTemp) - 26
					Else
						intPlace = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", strTemp)
					End If
					intPlace = intPlace - Int(26 * Rnd() + 1) + 26
					If intPlace > 0 Then
						strFinalWord = strFinalWord & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", intPlace, 1)
					End If
				End If
			Next
		End If
		Return strFinalWord
	End Function
	''' <summary>
	''' Uppercases the text, then outputs a seed character chosen from positions 1 to 26 using the
	''' current second plus v_lngKey. Each character at position p becomes position p + r - 26,
	''' where r is between 1 and 26. Results below 1 are moved up by 26 and marked off with "-". For
	''' example, p=30 and r=10 gives 14, which decodes as 14-10+26=30. p=5 and r=10 gives -11,
	''' written as 15 in wrapped mode, which decodes as 15-26-10+26=5.
	''' </summary>
	Public Function xx_SuperCrypt(ByVal v_strWord As String, Optional ByVal v_lngKey As Long = 0) As String
		Dim strFinalWord As String = ""
		Dim intI As Integer
		Dim intJ As Integer
		Dim strTemp As String
		Dim intSeed As Integer

		If v_strWord.Length > 0 Then
			v_strWord = Trim(UCase(v_strWord))
			Randomize(Second(Now) + v_lngKey)
			intSeed = Int(26 * Rnd() + 1)
			strFinalWord = strFinalWord & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", intSeed, 1)
			' Resets the generator and reseeds it from the seed character's position, so
			' xx_SuperUncrypt can draw the same shifts again.
			Rnd(-1)
			Randomize(intSeed)
			Dim intPlace As Integer
			Dim blnSkip As Boolean = False
			For intI = 1 To Len(Trim(v_strWord))
				strTemp = Mid(v_strWord, intI, 1)
				intPlace = Int(26 * Rnd() + 1)
				' A character not in the set has p=0. It always lands in wrapped mode and decodes
				' to 0, so it is dropped.
				intPlace = intPlace + InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", strTemp) - 26
				If intPlace >= 1 Then
					If blnSkip Then
						blnSkip = False
						strFinalWord = strFinalWord & "-"
					End If
					strFinalWord = strFinalWord & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", intPlace, 1)
				Else
					If Not blnSkip Then
						blnSkip = True
						strFinalWord = strFinalWord & "-"
					End If
					strFinalWord = strFinalWord & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", intPlace + 26, 1)
				End If
			Next
		End If
		Return strFinalWord
	End Function

	Public Function xx_uncrypt(ByVal word As String) As String
		' this function decodes a word encrypted with the xx_crypt function

		Dim checkbit As Integer
		Dim countmore As Integer
		Dim FinalWord As String
		FinalWord = ""

		' Reads the text in two-digit groups and adds 23 to each, so "42" becomes "A"; an odd
		' final digit is read by itself.
		For countmore = 1 To Len(Trim(word)) Step 2
			FinalWord = FinalWord & Chr(Val(Mid(word, countmore, 2)) + 23)
		Next

		Return FinalWord
	End Function
	''' <summary>
	''' Picks the date literal for the database type; an unknown type returns "".
	''' </summary>
	Public Function SQLDate(ByVal intDBType As Integer, ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
		' This function will return the date in the format that SQL requires.
		Dim varReturnValue As String = ""

		Select Case intDBType
			Case pACCESS : varReturnValue = AccessDate(varDate, varTime)
			Case pORACLE : varReturnValue = ORADate(varDate, varTime)
			Case pSQLSERVER : varReturnValue = SQLServerDate(varDate, varTime)
		End Select

		Return varReturnValue
	End Function
	Public Function AccessDate(ByVal dDate As Date, Optional ByVal tTime As Object = Nothing) As String
		Dim lReturnValue As String = "Null"
		If IsDate(dDate) Then
			dDate = CDate(dDate)
			If IsNothing(tTime) Then
				' Access date literals are wrapped in # signs instead of quotes.
				lReturnValue = "#" & Format(dDate, "yyyy-MM-dd") & "#"
			Else
				If IsDate(tTime) Then tTime = CDate(tTime)
				lReturnValue = "#" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "#"
			End If
		End If
		Return lReturnValue
	End Function
	Public Function ORADate(ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
		Dim lReturnValue As String = "Null"
		If IsDate(varDate) Then
			varDate = CDate(varDate)
			If IsNothing(varTime) Then
				' The invariant culture keeps the English month abbreviations that Oracle's
				' dd-MON-yyyy mask expects, whatever the machine's locale. With a time,
				' CDate(varTime) raises an error for a value that is not a date.
				lReturnValue = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy')"
			Else
				If IsDate(varTime) Then varTime = CDate(varTime)
				lReturnValue = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy HH24:MI:SS')"
			End If
		End If
		Return lReturnValue
	End Function
	Public Function SQLServerDate(ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
		Dim lReturnValue As String = "Null"

		If IsDate(varDate) Then
			varDate = CDate(varDate)
			' Adding 1898 years moves the default Date from year 1 to year 1899. An unset Date
			' therefore becomes 01/01/1899, the same value IsEmptyDate treats as empty.
			If Year(varDate) = 1 Then varDate = DateAdd(DateInterval.Year, 1898, varDate)
			If IsNothing(varTime) Then
				' Style 101 tells CONVERT to read the text as mm/dd/yyyy, which matches the
				' invariant MM/dd/yyyy format.
				lReturnValue = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & "',101)"
			Else
				If IsDate(varTime) Then varTime = CDate(varTime)
				lReturnValue = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',101)"
			End If
		End If
		Return lReturnValue
	End Function
	Public Function NCSQL(ByVal varNum As Object) As Object
		' Passes numbers through unchanged and gives the SQL word "Null" for anything else.
		Dim lReturnValue As Object = "Null"
		If IsNumeric(varNum) Then lReturnValue = varNum
		Return lReturnValue
	End Function
	Public Function CC(ByVal varString As Object) As String
		Dim lReturnValue As String = ""
		' Nothing and DBNull become ""; any other value goes through implicit string conversion.
		If Not IsNothing(varString) AndAlso Not IsDBNull(varString) Then
			lReturnValue = varString
		End If
		Return lReturnValue
	End Function
	''' <summary>
	''' Removes every space character, inside the text as well, so " a b " gives "ab"; tabs are
	''' kept.
	''' </summary>
	Public Function CleanString(ByVal strString As String) As String
		Dim intI As Integer
		Dim intLen As Integer
		Dim strTemp As String
		Dim strReturn As String = ""

		strString = Trim(strString)
		intLen = Len(strString)
		For intI = 1 To intLen
			strTemp = Mid(strString, intI, 1)
			If strTemp <> " " Then strReturn = strReturn & strTemp
		Next
		Return strReturn
	End Function

	Public Function Twips2Pixel(ByVal varNumeric As Object) As Long
		' Uses 15 twips per pixel and rounds to the nearest whole number, so 1000 twips give 66.67
		' and then 67. NC makes any non-numeric value 0.
		Return Math.Round(NC(varNumeric) / 15, 0)
	End Function
	Public Function Pixel2Twips(ByVal varNumeric As Object) As Long
		' Unlike Twips2Pixel, this has no NC guard, so the multiplication uses the value as given.
		Return varNumeric * 15
	End Function
	Public Function NC(ByVal varNumeric As Object) As Double
		Dim dblReturnValue As Double = 0
		' DBNull, Nothing and non-numeric values all give 0; anything else is converted to Double.
		If Not IsNothing(varNumeric) And IsNumeric(varNumeric) Then
			dblReturnValue = varNumeric
		End If
		Return dblReturnValue
	End Function
	''' <summary>
	''' Works like NC, but converts with an explicit CDbl.
	''' </summary>
	Public Function DC(ByVal varDouble As Object) As Double
		Dim dblReturnValue As Double = 0
		If Not IsNothing(varDouble) And IsNumeric(varDouble) Then
			dblReturnValue = CDbl(varDouble)
		End If
		Return dblReturnValue
	End Function

	''' <summary>
	''' Decides whether a value is empty according to its type: Empty or Null, blank strings, zero
	''' numbers, dates in year 1899, and False. Dates are checked only for 1899 here, so the default
	''' Date of year 1 does not count as empty, unlike in IsEmptyDate. Any error during the check
	''' makes the value count as empty.
	''' </summary>
	Public Function valEmpty(ByVal eValue As Object) As Boolean

		Dim strValue As String
		On Error GoTo HandleErrors

		Select Case VarType(eValue)
			Case vbEmpty, vbNull : valEmpty = True
			Case vbByte, VariantType.Char, vbString
				strValue = CStr(eValue)
				valEmpty = Trim(strValue) = ""
			Case vbDecimal, vbDouble, vbInteger, vbLong, vbSingle, VariantType.Short
				valEmpty = eValue = 0
			Case vbDate
				valEmpty = DatePart("yyyy", eValue) = 1899
			' Arrays of the listed element types count as empty when the first dimension's upper
			' bound is 0 or less, so a one-element array counts as empty.
			Case vbArray To vbArray + vbString
				valEmpty = UBound(eValue, 1) <= 0
			Case vbBoolean
				valEmpty = Not eValue
				'Now for everything else...
			Case Else : If eValue = Nothing Then valEmpty = True
		End Select
		Exit Function
HandleErrors:
		valEmpty = True
	End Function

	Public Function FormatMoney(ByVal v_dblAmount As Double, Optional ByVal v_bRemoveCurrencySymbol As Boolean = False) As String

		'  Parameter:  Required. Valid numeric expression to be formatted
		'  Return value:  The numeric expression formatted

		FormatMoney = Format(Math.Round(v_dblAmount, 2), "0.00")
	End Function
	Public Function FormatPercent(ByVal v_dblAmount As Double) As String

		'  Parameter:  Required. Valid numeric expression to be formatted
		'  Return value:   Text datatype
		'  Remarks: Number times 100.

		FormatPercent = Format(v_dblAmount * 100, "###0.0")
	End Function
	''' <summary>
	''' Starts from the same calendar day one year earlier, with the time removed through the Short
	''' Date round-trip, and moves forward to dDate's weekday.
	''' </summary>
	Public Function LastYearDOW(ByVal dDate As Date) As Date
		Dim intDOW As Integer
		Dim intTemp As Integer
		Dim i As Integer
		Dim dteFound As Date
		intDOW = Weekday(dDate)
		intTemp = Weekday(DateAdd(DateInterval.Year, -1, DateValue(Format(dDate, "Short Date"))))

		' When last year's weekday number is higher, taking 7 off lets the forward step be found.
		' A Wednesday (4) after a Tuesday (3) moves 1 day forward. A Wednesday after a Thursday
		' (5) gives -2, so it moves 6 days forward.
		If intTemp > intDOW Then intTemp = intTemp - 7
		For i = 1 To 7
			If intTemp + i = intDOW Then
				dteFound = DateAdd("d", i, DateAdd(DateInterval.Year, -1, DateValue(Format(dDate, "Short Date"))))
			End If
		Next i
		Return dteFound
	End Function
	''' <summary>
	''' Picks an encoding by the shape of the input. Text starting with "SC" becomes "S-" followed
	''' by xx_crypt output. Text with "C" after its first character becomes numbers converted to hex
	''' around a Z, which is then shifted with the generator. Any error, including Nothing input,
	''' gives "BAD CODE".
	''' </summary>
	Public Function XtraSuperCrypt(ByVal v_strWord As String) As String
		Dim intI As Integer
		Dim intJ As Integer
		Dim strTemp As String
		Dim intSeed As Integer
		Dim strFinalWord As String = ""

		Try
			If v_strWord.Length > 0 Then
				If v_strWord.IndexOf("SC") = 0 Then
					strFinalWord = "S-" & xx_crypt(v_strWord)
				ElseIf v_strWord.IndexOf("C") > 0 Then
					v_strWord = Trim(UCase(v_strWord))
					v_strWord = v_strWord.Replace("C", "Z")
					'First convert letters to numbers
					strTemp = Hex(Mid(v_strWord, 1, v_strWord.IndexOf("Z")))
					' After C is replaced by Z, the number before the Z is written in hex, then
					' the Z itself, then the number after it in hex. For example, "123C456"
					' becomes "7BZ1C8". A part that is not numeric makes Hex raise an error, which
					' gives "BAD CODE".
					strTemp = strTemp & Mid(v_strWord, v_strWord.IndexOf("Z") + 1, 1)
					strTemp = strTemp & Hex(Mid(v_strWord, v_strWord.IndexOf("Z") + 2))
					v_strWord = strTemp
					Randomize(Second(Now))
					intSeed = Int(26 * Rnd() + 1)
					' The set string is a 36-character set written twice. The seed is between 1
					' and 26, and InStr finds a first match at positions 1 to 36, so every shifted
					' position up to 62 can be read.
					strFinalWord = strFinalWord & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", intSeed, 1)
					Rnd(-1)
					Randomize(intSeed)
					Dim intPlace As Integer
					For intI = 1 To Len(Trim(v_strWord))
						strTemp = Mid(v_strWord, intI, 1)
						Dim intR As Single = Rnd()
						intPlace = Int(26 * intR + 1)
						intPlace = intPlace + InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", strTemp)
						' Wraps the position back into 1 to 36, so p=30 with r=20 gives 50 and
						' then 14.
						If intPlace > 36 Then intPlace = intPlace - 36
						strFinalWord = strFinalWord & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", intPlace, 1)
					Next
				End If
			Else
				If Not IsNumeric(v_strWord) Then
					strFinalWord = "A-" & xx_crypt(v_strWord)
				Else
					'First convert letters to numbers
					strTemp = Trim(UCase(v_strWord))
					' Numeric input is converted to hex as a whole, and then shifted in the same
					' way as the C branch.
					v_strWord = Hex(strTemp)
					Randomize(Second(Now))
					intSeed = Int(26 * Rnd() + 1)
					strFinalWord = strFinalWord & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", intSeed, 1)
					Rnd(-1)
					Randomize(intSeed)
					Dim intPlace As Integer
					For intI = 1 To Len(Trim(v_strWord))
						strTemp = Mid(v_strWord, intI, 1)
						Dim intR As Single = Rnd()
						intPlace = Int(26 * intR + 1)
						intPlace = intPlace + InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", strTemp)
						If intPlace > 36 Then intPlace = intPlace - 36
						strFinalWord = strFinalWord & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", intPlace, 1)
					Next
				End If
			End If
		Catch ex As Exception
			strFinalWord = "BAD CODE"
		End Try


		Return strFinalWord
	End Function
	''' <summary>
	''' Reverses XtraSuperCrypt. It strips a leading "C", sends "A-" and "S-" input to xx_uncrypt,
	''' and otherwise undoes the shifts and turns the hex text back into numbers. Errors inside the
	''' Try give "BAD CODE".
	''' </summary>
	Public Function XtraSuperUncrypt(ByVal v_strWord As String) As String
		Dim strFinalWord As String = ""
		Dim strTemp As String
		Dim intI As Integer
		Dim intJ As Integer
		Dim intSeed As Integer

		' These Substring calls run before the Try, so the input must have at least two
		' characters.
		If v_strWord.Substring(0, 1) = "C" Then v_strWord = v_strWord.Substring(1)
		v_strWord = Trim(UCase(v_strWord))

		If v_strWord.Substring(0, 2) = "A-" Or v_strWord.Substring(0, 2) = "S-" Then Return xx_uncrypt(v_strWord.Substring(2))
		Dim strReturn As String
		Try
			If Len(v_strWord) > 0 Then
				Dim intPosition As Integer = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", Mid(v_strWord, 1, 1))
				Dim intPlace As Integer
				Rnd(-1)
				Randomize(intPosition)
				For intI = 2 To Len(Trim(v_strWord))
					strTemp = Mid(v_strWord, intI, 1)
					Dim intR As Single = Rnd()
					intPlace = Int(26 * intR + 1)
					intPlace = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", strTemp) - intPlace
					' Reverses the encoder's wrap: 14 with r=20 gives -6, and adding 36 gives 30.
					If intPlace < 1 Then intPlace = 36 + intPlace
					strFinalWord = strFinalWord & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", intPlace, 1)
				Next
			End If
			' A Z after the first character marks the split into two numbers. "7BZ1C8" becomes
			' 123, then Z, then 456, and the Replace turns that into "123C456".
			If strFinalWord.IndexOf("Z") > 0 Then
				strReturn = Convert.ToInt32(Mid(strFinalWord, 1, strFinalWord.IndexOf("Z")), 16)
				strReturn = strReturn & Mid(strFinalWord, strFinalWord.IndexOf("Z") + 1, 1)
				strReturn = strReturn & Convert.ToInt32(Mid(strFinalWord, strFinalWord.IndexOf("Z") + 2), 16)
				strReturn = strReturn.Replace("Z", "C")
			ElseIf strFinalWord.IndexOf("T") > 0 Then
				strReturn = Convert.ToInt32(Mid(strFinalWord, 1, strFinalWord.IndexOf("T")), 16)
				strReturn = strReturn & Mid(strFinalWord, strFinalWord.IndexOf("T") + 1, 1)
				strReturn = strReturn & Convert.ToInt32(Mid(strFinalWord, strFinalWord.IndexOf("T") + 2), 16)
				strReturn = strReturn.Remove(strReturn.IndexOf("T"), 1)
			Else
				' With no separator, the whole result is read as one hex number into a 64-bit
				' integer.
				strReturn = Convert.ToInt64(strFinalWord, 16)
			End If
			strReturn = Trim(strReturn)
		Catch ex As Exception
			strReturn = "BAD CODE"
		End Try
		Return strReturn
	End Function
	''' <summary>
	''' Combines the bold, italic and underline flags into one FontStyle and builds a font of the
	''' given size in points. An unknown family name makes FontFamily raise an error.
	''' </summary>
	Public Function CreateFont(ByVal v_strName As String, ByVal v_intSize As Double, ByVal v_blnBold As Boolean, ByVal v_blnItalic As Boolean, Optional ByVal v_blnUnderline As Boolean = False) As System.Drawing.Font
		Dim objFontFamily As System.Drawing.FontFamily
		Dim objNewFont As System.Drawing.Font
		Dim intStyle As System.Drawing.FontStyle

		If v_blnBold And v_blnItalic Then
			intStyle = System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic
		ElseIf v_blnBold Then
			intStyle = System.Drawing.FontStyle.Bold
		ElseIf v_blnItalic Then
			intStyle = System.Drawing.FontStyle.Italic
		Else
			intStyle = System.Drawing.FontStyle.Regular
		End If

		If v_blnUnderline Then intStyle = intStyle Or System.Drawing.FontStyle.Underline

		' The legacy name "MS Sans Serif", matched in any letter case, is changed to "Microsoft
		' Sans Serif" before the family is created.
		objFontFamily = New System.Drawing.FontFamily(IIf(UCase(v_strName) = "MS SANS SERIF", "Microsoft Sans Serif", v_strName).ToString())
		objNewFont = New System.Drawing.Font(objFontFamily, CSng(v_intSize), intStyle, System.Drawing.GraphicsUnit.Point)

		Return objNewFont
	End Function

End Module
End Namespace
