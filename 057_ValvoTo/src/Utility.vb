''' <summary>
''' Module-level helpers that turn values into SQL text for Access, Oracle or SQL Server, allocate
''' ids from a counter table, generate HTML and JavaScript for a date picker, copy and reshape 2-D
''' Object arrays, convert and pad values, and encode text reversibly. The database-specific
''' builders take one of the pACCESS, pORACLE or pSQLSERVER codes and add their own delimiters, so
''' callers paste the result straight into a statement. The two HTML builders work as a pair: each
''' BuildDateControl link calls SWGetDate, which only exists on a page that also carries
''' AddDateScript's output. Each encoder has a matching decoder (xx_crypt/xx_uncrypt,
''' xx_SuperCrypt/xx_SuperUncrypt, XtraSuperCrypt/XtraSuperUncrypt). The two random-based pairs
''' decode only because reseeding Rnd with the written key replays the encoder's number sequence.
''' g_intDPIFactor is the one writable module field, and the twip/pixel conversions read it on every
''' call.
''' </summary>
Public Module Utility

	''' <summary>
	''' Database type codes accepted as intDBType by WF, WF2 and SQLDate. Only pACCESS changes field
	''' quoting, and in SQLDate any value outside these three yields an empty string.
	''' </summary>
	Public Const pACCESS As Integer = 0
	Public Const pORACLE As Integer = 1
	Public Const pSQLSERVER As Integer = 2
	''' <summary>
	''' Twips per pixel for Twips2Pixel and Pixel2Twips; 15 is 1440 twips per inch divided by 96
	''' pixels per inch. It is public and writable, and both conversions read it on every call, so
	''' assigning a new factor changes both directions together.
	''' </summary>
	Public g_intDPIFactor As Integer = 15

	''' <summary>
	''' Measures a form's frame. The horizontal result is one side's border, half the difference
	''' between outer and client width. The vertical result is the whole non-client height, title
	''' bar included. Both are passed back through the ByRef arguments, and the return value is True
	''' only when a form was given.
	''' </summary>
	Public Function GetBorders(ByRef r_objForm As System.Windows.Forms.Form, ByRef v_lngHorizontal As Long, ByRef v_lngVertical As Long) As Boolean

		Dim l_lngHBorderWidght As Integer
		Dim l_lngVBorderHeight As Integer

		' A control not yet placed on a form has no borders to read; callers then use their defaults.
		If r_objForm Is Nothing Then Return False
		With r_objForm
			' Example: outer width 816 and client width 800 give 8. An odd difference such as 17
			' gives 8.5, which VB rounds to the even 8 when storing it in an Integer.
			l_lngHBorderWidght = (.Width - .ClientSize.Width) / 2
			' Not halved, because this strip includes the caption: outer height 639 over client
			' height 600 gives 39.
			l_lngVBorderHeight = (.Height - .ClientSize.Height)
		End With

		v_lngHorizontal = l_lngHBorderWidght
		v_lngVertical = l_lngVBorderHeight
		GetBorders = True

	End Function

	''' <summary>
	''' True only when the platform is Win32NT with a major version of 6 or more. Every other
	''' branch, including all Win32Windows cases, leaves the result False, so any later NT release
	''' also reports True.
	''' </summary>
	Public Function IsWindowsVista() As Boolean

		Dim l_bIsVista As Boolean

		l_bIsVista = False

		With Environment.OSVersion
			Select Case .Platform

				Case PlatformID.Win32Windows

					' Win95, Win98, WinMe
					Select Case .Version.Minor
						Case 0
						Case 90
						Case 10
							If .Version.Revision.ToString = "2222A" Then
							Else
							End If
					End Select

				Case PlatformID.Win32NT

					' Windows NT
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
							l_bIsVista = True
					End Select
			End Select
		End With

		IsWindowsVista = l_bIsVista

	End Function

	''' <summary>
	''' Builds a quoted SQL date literal, 'yyyy-MM-dd', or 'yyyy-MM-dd HH:mm:ss' when a time is
	''' given. The quotes are included, so callers concatenate it straight into a statement. The
	''' time part comes from tTime rather than from dDate and is written on a 24-hour clock.
	''' </summary>
	Public Function DF(ByVal dDate As Date, Optional ByVal tTime As Object = Nothing) As String

		Dim l_strSQL As String

		l_strSQL = "Null"

		If IsDate(dDate) Then
			dDate = CDate(dDate)
			' Only Nothing selects the date-only literal; any other tTime, even one that is not a
			' date, goes to the date-and-time branch.
			If IsNothing(tTime) Then
				l_strSQL = "'" & Format(dDate, "yyyy-MM-dd") & "'"
			Else
				If IsDate(tTime) Then
					tTime = CDate(tTime)
				End If
				l_strSQL = "'" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "'"
			End If
		End If

		DF = l_strSQL

	End Function

	''' <summary>
	''' Decodes image file bytes in any format GDI+ can read into an Image; the second FromStream
	''' argument turns on embedded color management.
	''' </summary>
	Public Function ByteArray2Image(ByRef r_objImage() As Byte) As System.Drawing.Image
		Dim mstream As System.IO.MemoryStream
		Dim l_imgImage As System.Drawing.Image
		' The stream is not closed here, because an Image created from a stream needs that stream
		' to stay open for as long as the Image is used.
		mstream = New System.IO.MemoryStream(r_objImage, 0, r_objImage.Length)
		l_imgImage = Image.FromStream(mstream, True)

		ByteArray2Image = l_imgImage

	End Function

	''' <summary>
	''' Allocates the next id for v_strTableName from a counter table, whose first returned row
	''' holds the last id issued. Unless v_blnForceSequence is True, it also checks the counter
	''' against the table's real maximum. The value returned is also the value left in the counter
	''' table. The result starts at 1 and stays 1, with nothing written, if the first OpenSQL call
	''' reports failure.
	''' </summary>
	Public Function NewSeqID(ByVal r_objQBCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal v_strTableName As String, ByVal v_strFieldName As String, ByVal v_strSeqTableName As String, ByVal v_strSeqFieldName As String, Optional ByVal v_blnForceSequence As Boolean = False) As Long

		' Note - the special sequence is only used when the max id in the table is
		'        larger than the max id in the sequence table - this means we need
		'        to re-seed the system sequence table.
		Dim l_strSQL As String
		Dim l_varTemp As Object
		Dim l_varReturn As Object, l_varReturn2 As Object

		l_varTemp = Nothing
		l_varReturn = Nothing
		NewSeqID = 1

		l_strSQL = "SELECT " & v_strSeqFieldName & " FROM " & v_strSeqTableName
		If r_objQBCommonDB.OpenSQL(l_strSQL, l_varReturn, Nothing, False) Then

			If Not IsNothing(l_varReturn) Then
				' A counter row exists, so it is bumped by one first: a counter of 40 writes 41
				' and makes 41 the result.
				l_strSQL = "UPDATE " & v_strSeqTableName & " SET " & v_strSeqFieldName & " = " & NC(l_varReturn(0, 0)) + 1
				r_objQBCommonDB.ExecuteSQL(l_strSQL)
				NewSeqID = NC(l_varReturn(0, 0)) + 1
				If Not v_blnForceSequence Then
					' Re-seed check. The comparison uses the counter value read before the bump.
					' With counter 40 and table maximum 55, the counter becomes 56 and 56 is
					' returned. With a maximum of 40, the earlier 41 stands.
					l_strSQL = "SELECT Max(" & v_strFieldName & ") FROM " & v_strTableName
					If r_objQBCommonDB.OpenSQL(l_strSQL, l_varReturn2, Nothing, False) Then
						If Not IsNothing(l_varReturn2) Then
							If Val(NC(l_varReturn2(0, 0))) > NC(l_varReturn(0, 0)) Then
								l_strSQL = "UPDATE " & v_strSeqTableName & " SET " & v_strSeqFieldName & " = " & NC(l_varReturn2(0, 0)) + 1
								r_objQBCommonDB.ExecuteSQL(l_strSQL)
								NewSeqID = NC(l_varReturn2(0, 0)) + 1
							End If
						End If
					End If
				End If
			Else
				' No counter row yet. The id is the table's maximum plus one (maximum 9 gives 10),
				' or 1 when the table has no positive maximum or the sequence is forced. A counter
				' row holding that value is then inserted.
				If Not v_blnForceSequence Then
					l_strSQL = "SELECT Max(" & v_strFieldName & ") FROM " & v_strTableName
					If r_objQBCommonDB.OpenSQL(l_strSQL, l_varReturn2, Nothing, False) Then
						If Not IsNothing(l_varReturn2) Then
							If Val(NC(l_varReturn2(0, 0))) > 0 Then NewSeqID = NC(l_varReturn2(0, 0)) + 1
						End If
					End If
				End If
				l_strSQL = "INSERT INTO " & v_strSeqTableName & " (" & v_strSeqFieldName & ") VALUES (" & NewSeqID & ")"
				r_objQBCommonDB.ExecuteSQL(l_strSQL)
			End If

		End If

	End Function
	' ************************************************************************************************
	' SOUNDEX
	'  LIKE SQL SERVER SOUNDEX - VB DOESN'T IMPLEMENT SOUNDEX
	' ************************************************************************************************
	Public Function Soundex(ByVal V_strText As String) As String

		Dim P_lngCount As Integer
		Dim P_strResult As String
		Dim P_strChar As String
		Dim l_intLength As Integer
		Const pintSoundexLen = 10

		' if the text is blank - return blank
		If Len(Trim(V_strText)) = 0 Then
			Soundex = Space(l_intLength)
		End If

		' Set the initial fill result
		l_intLength = pintSoundexLen

		' Remove leading and trailing spaces - uppercase the data
		V_strText = UCase(Trim(V_strText))

		' Loop throught the text 1 character at a time
		Dim l_intTextLen As Integer = Len(V_strText)
		' The first character is kept as it is, and each later letter adds a digit only when that
		' digit differs from the last character of the result. Skipped characters add nothing, so
		' equal codes separated by vowels still collapse into one digit. Characters not named in
		' the Select, such as digits, spaces and other symbols, are skipped as well. The first
		' letter is never compared as a code, so "BB" gives "B1". Example: "robert" gives R, then
		' B→1, R→6, T→3, so "R163".
		P_strResult = Left(V_strText, 1)
		P_lngCount = 2
		' Stops at the end of the text or as soon as 10 characters have been collected.
		Do While P_lngCount <= l_intTextLen And Len(P_strResult) < l_intLength
			P_strChar = Mid(V_strText, P_lngCount, 1)

			Select Case P_strChar
				Case "A", "E", "H", "I", "O", "U", "W", "Y", ",", ".", ";", "-" ' Ignore these characters
				Case "B", "F", "P", "V" : P_strResult = P_strResult & IIf(Right(P_strResult, 1) <> "1", "1", "")
				Case "C", "G", "J", "K", "Q", "S", "X", "Z" : P_strResult = P_strResult & IIf(Right(P_strResult, 1) <> "2", "2", "")
				Case "D", "T" : P_strResult = P_strResult & IIf(Right(P_strResult, 1) <> "3", "3", "")
				Case "L" : P_strResult = P_strResult & IIf(Right(P_strResult, 1) <> "4", "4", "")
				Case "M", "N" : P_strResult = P_strResult & IIf(Right(P_strResult, 1) <> "5", "5", "")
				Case "R" : P_strResult = P_strResult & IIf(Right(P_strResult, 1) <> "6", "6", "")
			End Select

			P_lngCount = P_lngCount + 1
		Loop

		' Pads with spaces and cuts to exactly 10 characters, so "R163" comes back as "R163"
		' followed by six spaces.
		Soundex = Left(P_strResult & Space(l_intLength), l_intLength)

	End Function

	''' <summary>
	''' Any code other than pACCESS, including one outside the three constants, returns strField
	''' unchanged.
	''' </summary>
	Public Function WF2(ByVal strField As String, ByVal intDBType As Integer) As String

		' At the moment WF2 is only used in DAS - it is currently only used to create
		' the ability to track changes in a field.

		' WF2 returns a fieldname enclosed in square brackets to be used to query the
		' database.

		' Access uses [ ] notation, Oracle and SQL Server just use the field name.
		'
		' Examples:
		'
		' Access:       [title]
		' Oracle:       title
		' SQL Server:   title

		Select Case intDBType
			Case pACCESS
				WF2 = "[" & strField & "]"
			Case Else
				WF2 = strField
		End Select

	End Function

	''' <summary>
	''' Returns the number of days in v_dteDate's month (28 to 31) rather than a Date. It moves one
	''' month ahead, rebuilds the first of that month, then steps back one day. Example: a day in
	''' April moves into May, then to the first of May, then back one day, giving 30. Day 31 of
	''' January also works: the month add clamps to the end of February, but only year and month are
	''' kept, so the first of February minus one day gives 31.
	''' </summary>
	Public Function EOM(ByVal v_dteDate As Date) As Integer

		' Returns the last date of the input month.

		Dim l_dteTemp As Date

		l_dteTemp = DateAdd(DateInterval.Month, 1, v_dteDate)
		l_dteTemp = CDate(Year(l_dteTemp) & "-" & Month(l_dteTemp) & "-01")
		l_dteTemp = DateAdd(DateInterval.Day, -1, l_dteTemp)

		EOM = Microsoft.VisualBasic.DateAndTime.Day(l_dteTemp)

	End Function

	''' <summary>
	''' Returns one block of script tags joined with carriage returns. It loads four helper scripts
	''' from the assets folder under v_strServerName, which therefore needs its trailing slash. It
	''' then defines the calendar popup object and the functions that BuildDateControl's links and
	''' any year/month/day selects call. v_strFormName is written into the script to locate the
	''' form.
	''' </summary>
	Public Function AddDateScript(ByVal v_strServerName As String, Optional ByVal v_blnFromSW As Boolean = False, Optional ByVal v_strReturnScript As String = "", Optional ByVal v_strFormName As String = "Form1") As String

		Dim l_strReturn As String

		l_strReturn = ""
		l_strReturn = l_strReturn & "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/AnchorPosition.js""></SCRIPT>" & vbCr
		l_strReturn = l_strReturn & "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/PopupWindow.js""></SCRIPT>" & vbCr
		l_strReturn = l_strReturn & "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/CalendarPopup.js""></SCRIPT>" & vbCr
		l_strReturn = l_strReturn & "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/DateScripts.js""></SCRIPT>" & vbCr

		l_strReturn = l_strReturn & "<SCRIPT LANGUAGE=""JavaScript"">" & vbCr
		' A single page-wide CalendarPopup and the m_ctl* variables hold the controls of whichever
		' picker was opened last. SWGetDate sets them and SetDate reads them, so only one picker
		' can be pending at a time.
		l_strReturn = l_strReturn & "var cal = new CalendarPopup();" & vbCr
		l_strReturn = l_strReturn & "var m_ctlYear;" & vbCr
		l_strReturn = l_strReturn & "var m_ctlMonth;" & vbCr
		l_strReturn = l_strReturn & "var m_ctlDay;" & vbCr
		l_strReturn = l_strReturn & "var m_strReturnScript;" & vbCr
		l_strReturn = l_strReturn & "var theform;" & vbCr
		' Picks how to find the form by name: a browser reporting itself as Netscape looks it up
		' in document.forms, while others read it as a property of document.
		l_strReturn = l_strReturn & "	if (window.navigator.appName.toLowerCase().indexOf(""netscape"") > -1) {" & vbCr
		l_strReturn = l_strReturn & "		theform = document.forms[""" & v_strFormName & """];" & vbCr
		l_strReturn = l_strReturn & "	}" & vbCr
		l_strReturn = l_strReturn & "	else {" & vbCr
		l_strReturn = l_strReturn & "		theform = document." & v_strFormName & ";" & vbCr
		l_strReturn = l_strReturn & "		}" & vbCr
		' Seeds the calendar with the date already in the three controls when all three are above
		' zero, subtracting one because JavaScript months count from 0. Otherwise it uses today,
		' so a blank picker opens on the current date.
		l_strReturn = l_strReturn & "function SetInitDate()" & vbCr
		l_strReturn = l_strReturn & "{" & vbCr
		l_strReturn = l_strReturn & "	var today;" & vbCr
		l_strReturn = l_strReturn & "	if (m_ctlYear.value > 0 && m_ctlMonth.value > 0 && m_ctlDay.value > 0) {" & vbCr
		l_strReturn = l_strReturn & "   today = new Date(m_ctlYear.value,m_ctlMonth.value-1,m_ctlDay.value); }" & vbCr
		l_strReturn = l_strReturn & "	else {" & vbCr
		l_strReturn = l_strReturn & "	  today = new Date(); }" & vbCr
		l_strReturn = l_strReturn & "	cal.currentDate = today;" & vbCr
		l_strReturn = l_strReturn & "}" & vbCr
		' Registered by SWGetDate as the calendar's return function. It writes year, month and day
		' into the stored controls, which selects the matching option because BuildDateControl
		' gives each option its number as its value. A non-empty return script is then run with
		' window.execScript.
		l_strReturn = l_strReturn & "function SetDate(y,m,d)" & vbCr
		l_strReturn = l_strReturn & "{" & vbCr
		l_strReturn = l_strReturn & "m_ctlYear.value = y;" & vbCr
		l_strReturn = l_strReturn & "m_ctlMonth.value = m;" & vbCr
		l_strReturn = l_strReturn & "m_ctlDay.value = d;" & vbCr
		l_strReturn = l_strReturn & "if (m_strReturnScript.length>0) window.execScript(m_strReturnScript);" & vbCr
		l_strReturn = l_strReturn & "}" & vbCr
		' Entry point for the calendar link. It remembers the three target controls and the return
		' script, registers SetDate, seeds the start date, then shows the calendar at the anchor
		' named v_strName. Returning false stops the link's "#" navigation.
		l_strReturn = l_strReturn & "function SWGetDate(v_ctlYear, v_ctlMonth, v_ctlDay, v_strName, v_strReturnScript)" & vbCr
		l_strReturn = l_strReturn & "{" & vbCr
		l_strReturn = l_strReturn & "	   m_ctlYear=v_ctlYear;" & vbCr
		l_strReturn = l_strReturn & "	   m_ctlMonth=v_ctlMonth;" & vbCr
		l_strReturn = l_strReturn & "	   m_ctlDay=v_ctlDay;" & vbCr
		l_strReturn = l_strReturn & "     m_strReturnScript=v_strReturnScript;" & vbCr
		l_strReturn = l_strReturn & "	   cal.setReturnFunction('SetDate');" & vbCr
		l_strReturn = l_strReturn & "	   SetInitDate();" & vbCr
		l_strReturn = l_strReturn & "    cal.showCalendar(v_strName);" & vbCr
		l_strReturn = l_strReturn & "    return false;" & vbCr
		l_strReturn = l_strReturn & "}" & vbCr

		' D_Opt stores, by day number, the day options that MonLen removes, so they can be put
		' back when a longer month is chosen.
		l_strReturn = l_strReturn & "var D_Opt = new Array() // 29..31" & vbCr
		' With a 1-based month M, new Date(Y, M, 1) is the first day of the following month,
		' because JavaScript months count from 0. setDate(0) then steps back to the last day of
		' month M. Example: M=2 lands on the first of March and steps back to the end of February,
		' giving 28 or 29.
		l_strReturn = l_strReturn & "function LengthOfMonth(Y, M) { // M=1..12 // OK in NS4? Mac?" & vbCr
		l_strReturn = l_strReturn & "  with (new Date(Y,M,1,12)) { setDate(0) ; return getDate() } }" & vbCr
		' Trims or restores the day list to the selected month's length and clamps the chosen day.
		' Example: day 31 is selected and February is chosen in a common year. Options 29 to 31
		' move into D_Opt, and the selection becomes index 27, which is day 28.
		l_strReturn = l_strReturn & "function MonLen(Yr, Mo, Dy) { var Dol, K, DiM, NsI" & vbCr
		l_strReturn = l_strReturn & "  DiM = LengthOfMonth(+Yr.options[Yr.selectedIndex].text," & vbCr
		l_strReturn = l_strReturn & "    Mo.selectedIndex+1)" & vbCr
		l_strReturn = l_strReturn & "    Dol = Dy.options.length" & vbCr
		l_strReturn = l_strReturn & "  if ( (NsI = Dy.selectedIndex) >= DiM ) NsI = DiM-1" & vbCr
		l_strReturn = l_strReturn & "  for (K=Dol   ; K >DiM ; K--)" & vbCr
		l_strReturn = l_strReturn & "    { D_Opt[K] = Dy.options[K-1] ; Dy.options[K-1] = null }" & vbCr
		l_strReturn = l_strReturn & "  for (K=Dol+1 ; K<=DiM ; K++)   Dy.options[K-1] = D_Opt[K]" & vbCr
		l_strReturn = l_strReturn & "  Dy.selectedIndex = NsI }" & vbCr
		' Fills the year list with Anni years starting at Base (the current year by default), the
		' months with three-letter names valued 1 to 12, and the days 1 to 31. The selected
		' indexes from before the refill are restored, and MonLen then trims the days.
		l_strReturn = l_strReturn & "function InitYMDselector(Yr, Mo, Dy, Anni, Base) { var J" & vbCr
		l_strReturn = l_strReturn & "  var l_intYear, l_intMonth, l_intDay" & vbCr
		l_strReturn = l_strReturn & "  l_intYear = Yr.selectedIndex;" & vbCr
		l_strReturn = l_strReturn & "  l_intMonth = Mo.selectedIndex;" & vbCr
		l_strReturn = l_strReturn & "  l_intDay = Dy.selectedIndex;" & vbCr
		l_strReturn = l_strReturn & "  Mon3 = [""Jan"", ""Feb"", ""Mar"", ""Apr"", ""May"", ""Jun""," & vbCr
		l_strReturn = l_strReturn & "          ""Jul"", ""Aug"", ""Sep"", ""Oct"", ""Nov"", ""Dec""]" & vbCr
		l_strReturn = l_strReturn & "  if (!Base) Base = new Date().getFullYear()" & vbCr
		l_strReturn = l_strReturn & "  for (J=0; J<Anni; J++) {Yr.options[J] = new Option(Base+J); Yr.options[J].value = Base+J;}" & vbCr
		l_strReturn = l_strReturn & "  for (J=0; J<12 ; J++) {Mo.options[J] = new Option(Mon3[J]); Mo.options[J].value = J+1;}" & vbCr
		l_strReturn = l_strReturn & "  for (J=0; J<31 ; J++) {Dy.options[J] = new Option(J+1); Dy.options[J].value = J+1;}" & vbCr
		l_strReturn = l_strReturn & "  Yr.selectedIndex = l_intYear;" & vbCr
		l_strReturn = l_strReturn & "  Mo.selectedIndex = l_intMonth;" & vbCr
		l_strReturn = l_strReturn & "  Dy.selectedIndex = l_intDay;" & vbCr
		l_strReturn = l_strReturn & "  MonLen(Yr, Mo, Dy) }" & vbCr
		' Variant for lists that start with a blank entry. Because index 0 is blank, the month's
		' selectedIndex already equals its 1-based number, and one is added to the day count for
		' the blank. February in a leap year gives 30 options: the blank plus 1 to 29. With the
		' blank month chosen, index 0 yields the last day of the previous December, 31, so every
		' day stays.
		l_strReturn = l_strReturn & "function MonLenEmpty(Yr, Mo, Dy) { " & vbCr
		l_strReturn = l_strReturn & "  var Dol, K, DiM, NsI;" & vbCr
		l_strReturn = l_strReturn & "  DiM = LengthOfMonth(+Yr.options[Yr.selectedIndex].text, Mo.selectedIndex)+1;" & vbCr
		l_strReturn = l_strReturn & "  Dol = Dy.options.length" & vbCr
		l_strReturn = l_strReturn & "  if ( (NsI = Dy.selectedIndex) >= DiM ) NsI = DiM-1;" & vbCr
		l_strReturn = l_strReturn & "  for (K=Dol   ; K >DiM ; K--)" & vbCr
		l_strReturn = l_strReturn & "    { D_Opt[K] = Dy.options[K-1] ; Dy.options[K-1] = null }" & vbCr
		l_strReturn = l_strReturn & "  for (K=Dol+1 ; K<=DiM ; K++)   Dy.options[K-1] = D_Opt[K]" & vbCr
		l_strReturn = l_strReturn & "  Dy.selectedIndex = NsI }" & vbCr
		' Like InitYMDselector, but each list gets a blank option valued 0 at index 0, which moves
		' every year, month and day up by one index.
		l_strReturn = l_strReturn & "function InitYMDselectorEmpty(Yr, Mo, Dy, Anni, Base) { var J" & vbCr
		l_strReturn = l_strReturn & "  var l_intYear, l_intMonth, l_intDay" & vbCr
		l_strReturn = l_strReturn & "  l_intYear = Yr.selectedIndex;" & vbCr
		l_strReturn = l_strReturn & "  l_intMonth = Mo.selectedIndex;" & vbCr
		l_strReturn = l_strReturn & "  l_intDay = Dy.selectedIndex;" & vbCr
		l_strReturn = l_strReturn & "  Mon3 = [""Jan"", ""Feb"", ""Mar"", ""Apr"", ""May"", ""Jun""," & vbCr
		l_strReturn = l_strReturn & "          ""Jul"", ""Aug"", ""Sep"", ""Oct"", ""Nov"", ""Dec""]" & vbCr
		l_strReturn = l_strReturn & "  if (!Base) Base = new Date().getFullYear()" & vbCr
		l_strReturn = l_strReturn & "  Yr.options[0] = new Option(""""); Yr.options[0].value = 0;" & vbCr
		l_strReturn = l_strReturn & "  for (J=1; J<=Anni; J++) {Yr.options[J] = new Option(Base+J-1); Yr.options[J].value = Base+J-1;}" & vbCr
		l_strReturn = l_strReturn & "  Mo.options[0] = new Option(""""); Mo.options[0].value = 0;" & vbCr
		l_strReturn = l_strReturn & "  for (J=1; J<=12 ; J++) {Mo.options[J] = new Option(Mon3[J-1]); Mo.options[J].value = J;}" & vbCr
		l_strReturn = l_strReturn & "  Dy.options[0] = new Option(""""); Dy.options[0].value = 0;" & vbCr
		l_strReturn = l_strReturn & "  for (J=1; J<=31 ; J++) {Dy.options[J] = new Option(J); Dy.options[J].value = J;}" & vbCr
		l_strReturn = l_strReturn & "  Yr.selectedIndex = l_intYear;" & vbCr
		l_strReturn = l_strReturn & "  Mo.selectedIndex = l_intMonth;" & vbCr
		l_strReturn = l_strReturn & "  Dy.selectedIndex = l_intDay;" & vbCr
		l_strReturn = l_strReturn & "  MonLenEmpty(Yr, Mo, Dy) }" & vbCr
		l_strReturn = l_strReturn & "</SCRIPT>" & vbCr

		AddDateScript = l_strReturn

	End Function

	''' <summary>
	''' Returns the HTML for one date picker: month, day and year selects, optional hour, minute and
	''' AM/PM selects, and a calendar link. Every control is named "SW" plus v_intRow plus a letter
	''' (M, D, Y, H, N or P), and the link reaches the controls by these names. All controls share
	''' the same style, tab index and tooltip. A value that IsEmptyDate treats as empty leaves every
	''' select on its blank option.
	''' </summary>
	Public Function BuildDateControl(ByVal v_strServerName As String, ByVal v_strFormName As String, ByVal v_intRow As Integer, ByVal v_strFont As String, v_intTabIndex As Integer, ByVal v_varValue As Object, Optional v_blnNoDay As Boolean = False, Optional v_blnInclTime As Boolean = False, Optional v_blnUseAMPM As Boolean = False, Optional v_strToolTip As String = "") As String

		Dim l_varReturn As String
		Dim l_strTemp As String
		Dim l_intCounter As Integer
		Dim l_intDay As Integer, l_intMonth As Integer, l_intYear As Integer
		Dim l_intHour As Integer, l_intMinute As Integer
		Dim l_strMonth(12) As String
		Dim l_intStartYear As Integer, l_intFinishYear As Integer
		Dim l_intHoursStart As Integer, l_intHoursEnd As Integer
		Dim l_strAMPM As String

		l_strAMPM = ""
		l_intDay = 0
		l_intMonth = 0
		l_intYear = 0

		l_strMonth(1) = "January"
		l_strMonth(2) = "February"
		l_strMonth(3) = "March"
		l_strMonth(4) = "April"
		l_strMonth(5) = "May"
		l_strMonth(6) = "June"
		l_strMonth(7) = "July"
		l_strMonth(8) = "August"
		l_strMonth(9) = "September"
		l_strMonth(10) = "October"
		l_strMonth(11) = "November"
		l_strMonth(12) = "December"
		' The year list runs from 1900 to 2050. A year outside that range matches no option and is
		' not 0, so no option is marked selected at all.
		l_intStartYear = 1900
		l_intFinishYear = 2050
		l_intHoursStart = 0
		l_intHoursEnd = 23

		If Not IsEmptyDate(v_varValue) Then
			l_intDay = Microsoft.VisualBasic.DateAndTime.Day(v_varValue)
			l_intMonth = Microsoft.VisualBasic.DateAndTime.Month(v_varValue)
			l_intYear = Microsoft.VisualBasic.DateAndTime.Year(v_varValue)
			If v_blnInclTime Then
				l_intHour = Microsoft.VisualBasic.DateAndTime.Hour(v_varValue)
				l_intMinute = Microsoft.VisualBasic.DateAndTime.Minute(v_varValue)
			End If
		End If

		l_strTemp = ""

		l_strTemp = l_strTemp & "<select size=""1"" name=""SW" & v_intRow & "M"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>"
		' Each select opens with a blank option valued 0, marked selected when that part is 0, so
		' a posted 0 means the part was not chosen.
		l_strTemp = l_strTemp & "<option value=""0""" & IIf(l_intMonth = 0, " selected", "") & "> </option>" & vbCr
		For l_intCounter = 1 To 12
			l_strTemp = l_strTemp & "<option value=""" & l_intCounter & """" & IIf(l_intCounter = l_intMonth, " selected", "") & ">" & l_strMonth(l_intCounter) & "</option>" & vbCr
		Next l_intCounter
		l_strTemp = l_strTemp & "</select>"

		' Day
		If Not v_blnNoDay Then
			l_strTemp = l_strTemp & "<select size=""1"" name=""SW" & v_intRow & "D"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
			l_strTemp = l_strTemp & "<option value=""0""" & IIf(l_intDay = 0, " selected", "") & "> </option>" & vbCr
			For l_intCounter = 1 To 31
				l_strTemp = l_strTemp & "<option value=""" & l_intCounter & """" & IIf(l_intCounter = l_intDay, " selected", "") & ">" & PadLeft(l_intCounter, 2, "0") & "</option>" & vbCr
			Next l_intCounter
			l_strTemp = l_strTemp & "</select>"
		Else
			' Without a day select, a hidden field with the same name posts day 1, so the form
			' still carries a complete year, month and day.
			l_strTemp = l_strTemp & "<input type=""hidden"" name=""SW" & v_intRow & "D"" value=""1"">"
		End If

		' Year
		l_strTemp = l_strTemp & "<select size=""1"" name=""SW" & v_intRow & "Y"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
		l_strTemp = l_strTemp & "<option value=""0""" & IIf(l_intYear = 0, " selected", "") & "> </option>" & vbCr
		For l_intCounter = l_intStartYear To l_intFinishYear
			l_strTemp = l_strTemp & "<option value=""" & l_intCounter & """" & IIf(l_intCounter = l_intYear, " selected", "") & ">" & l_intCounter & "</option>" & vbCr
		Next l_intCounter

		l_strTemp = l_strTemp & "</select>"

		If v_blnInclTime Then


			l_strTemp = l_strTemp & "&nbsp;&nbsp;"
			Dim l_intLastHour As Integer
			Dim l_intFirst As Integer
			l_intLastHour = 23
			l_intFirst = 0
			' In 12-hour mode the hour is converted: 0 becomes 12 AM, 12 stays 12 PM, and 13 to 23
			' lose 12 and become PM. The hour list then runs from 1 to 12. Example: 15:30 shows
			' 03, 30 and PM.
			If v_blnUseAMPM Then
				l_intLastHour = 12
				l_intFirst = 1
				l_strAMPM = "AM"
				If l_intHour = 0 Then
					l_intHour = 12
				ElseIf l_intHour >= 12 Then
					l_strAMPM = "PM"
					If l_intHour >= 13 Then
						l_intHour = l_intHour - 12
					End If
				End If
			End If
			l_strTemp = l_strTemp & "<select size=""1"" name=""SW" & v_intRow & "H"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
			l_strTemp = l_strTemp & "<option value=""0""" & IIf(l_intHour = 0, " selected", "") & "> </option>" & vbCr
			For l_intCounter = l_intFirst To l_intLastHour
				l_strTemp = l_strTemp & "<option value=""" & l_intCounter & """" & IIf(l_intCounter = l_intHour, " selected", "") & ">" & PadLeft(l_intCounter, 2, "0") & "</option>" & vbCr
			Next l_intCounter
			l_strTemp = l_strTemp & "</select>"

			l_strTemp = l_strTemp & "&nbsp;:&nbsp;"

			l_strTemp = l_strTemp & "<select size=""1"" name=""SW" & v_intRow & "N"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
			l_strTemp = l_strTemp & "<option value=""0""" & IIf(l_intMinute = 0, " selected", "") & "> </option>" & vbCr
			For l_intCounter = 0 To 59
				l_strTemp = l_strTemp & "<option value=""" & l_intCounter & """" & IIf(l_intCounter = l_intMinute, " selected", "") & ">" & PadLeft(l_intCounter, 2, "0") & "</option>" & vbCr
			Next l_intCounter
			l_strTemp = l_strTemp & "</select>"
			If v_blnUseAMPM Then
				l_strTemp = l_strTemp & "<select size=""1"" name=""SW" & v_intRow & "P"" style=""" & v_strFont & """ tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
				l_strTemp = l_strTemp & "<option value="" ""> </option>" & vbCr
				l_strTemp = l_strTemp & "<option value=""AM""" & IIf(l_strAMPM = "AM", " selected", "") & ">AM</option>" & vbCr
				l_strTemp = l_strTemp & "<option value=""PM""" & IIf(l_strAMPM = "PM", " selected", "") & ">PM</option>" & vbCr
				l_strTemp = l_strTemp & "</select>"
			End If
		End If

		' popup calendar
		l_strTemp = l_strTemp & "<A HREF=""#"" onClick=""SWGetDate(" & v_strFormName & ".SW" & v_intRow & "Y," & v_strFormName & ".SW" & v_intRow & "M," & IIf(v_blnNoDay, "{value:1}", v_strFormName & ".SW" & v_intRow & "D") & ",'ADate" & v_intRow & "','')"" NAME=""ADate" & v_intRow & """ ID=""ADate" & v_intRow & """><IMG title=""View Calendar"" border=0 src=""" & v_strServerName & "Images/Calendar.gif""></A>" & vbCr
		' end of popup calendar

		l_varReturn = l_strTemp

		' The calendar link built above passes the form's SW Y, M and D controls to SWGetDate. In
		' no-day mode it passes the literal {value:1} in place of the day control. It names its
		' anchor "ADate" plus the row, and SWGetDate shows the calendar at that anchor.
		BuildDateControl = l_varReturn

	End Function

	''' <summary>
	''' Prefixes a non-blank word with ", " after trimming, so blank input adds nothing when results
	''' are concatenated. AC("  x ") gives ", x", and AC("   ") gives "".
	''' </summary>
	Public Function AC(ByVal v_strWord As String) As String

		AC = IIf(Len(Trim(v_strWord)) > 0, ", ", "") & Trim(v_strWord)

	End Function

	''' <summary>
	''' Multiplies the current year, day, month and hour, so the value changes every hour and is 0
	''' throughout hour 0. Example: day 10, month 3 and hour 14 give the year times 420.
	''' </summary>
	Public Function DynamicPassword() As Long

		DynamicPassword = DateAndTime.Year(DateAndTime.Now) * DateAndTime.Day(DateAndTime.Now) * DateAndTime.Month(DateAndTime.Now) * DateAndTime.Hour(DateAndTime.Now)

	End Function
	Public Function xx_crypt3(ByVal v_strWord As String) As String
		Dim l_strOutput As String

		l_strOutput = xx_crypt(v_strWord)

		xx_crypt3 = l_strOutput

	End Function

	''' <summary>
	''' Repeats v_strChar v_lngNumChars times, and a count of zero or less returns "". PadLeft and
	''' PadRight use it, so a multi-character pad string is repeated whole.
	''' </summary>
	Public Function MyString(ByVal v_lngNumChars As Long, ByVal v_strChar As String) As String

		Dim l_lngCounter As Long
		Dim l_strTemp As String
		l_strTemp = ""
		For l_lngCounter = 1 To v_lngNumChars
			l_strTemp = l_strTemp & v_strChar
		Next l_lngCounter
		MyString = l_strTemp

	End Function

	Public Function xx_uncrypt3(ByVal v_strWord As String) As String

		Dim l_strOutput As String

		l_strOutput = xx_uncrypt(v_strWord)

		xx_uncrypt3 = l_strOutput

	End Function

	''' <summary>
	''' Positions are 1-based. A position past the end returns "", and Mid raises an exception for a
	''' position below 1.
	''' </summary>
	Public Function getchar(ByVal instring As String, ByVal InCount As Integer) As String
		' This function gets a character from a string.

		getchar = Mid(instring, InCount, 1)

	End Function

	''' <summary>
	''' Division with a fallback: a zero divisor returns lnResult (0 unless given) instead of
	''' raising; otherwise the division is late-bound. Divz(7, 2) is 3.5, Divz(7, 0) is 0, and
	''' Divz(7, 0, -1) is -1.
	''' </summary>
	Public Function Divz(ByVal lnTop As Object, ByVal lnBottom As Object, Optional ByVal lnResult As Long = 0) As Object
		If lnBottom = 0 Then
			Divz = lnResult
		Else
			Divz = lnTop / lnBottom
		End If
	End Function

	''' <summary>
	''' Replaces arrTo with a new array that has the bounds of the 0-based, 2-D arrFrom, and copies
	''' every cell across. Object cells are copied as references. When arrFrom is Nothing, arrTo is
	''' left as it was.
	''' </summary>
	Public Sub ArrayCopy(ByVal arrFrom As Object, ByRef arrTo As Object)

		Dim l_lngNumRows As Integer, l_lngNumCols As Integer
		Dim l_lngRowCounter As Integer, l_lngColCounter As Integer

		If Not IsNothing(arrFrom) Then
			l_lngNumRows = UBound(arrFrom, 1)
			l_lngNumCols = UBound(arrFrom, 2)
			ReDim arrTo(l_lngNumRows, l_lngNumCols)
			For l_lngRowCounter = 0 To l_lngNumRows
				For l_lngColCounter = 0 To l_lngNumCols
					arrTo(l_lngRowCounter, l_lngColCounter) = arrFrom(l_lngRowCounter, l_lngColCounter)
				Next l_lngColCounter
			Next l_lngRowCounter
		End If

	End Sub

	''' <summary>
	''' True for Nothing, for anything IsDate rejects, for the default Date (year 1, the value of an
	''' unassigned Date) and for the code's 1899 literal. Every other date is not empty.
	''' BuildDateControl uses this test to decide whether to show blank selects.
	''' </summary>
	Public Function IsEmptyDate(ByVal dteDate As Object) As Boolean
		Dim l_strTemp As String
		Dim emptyDate As Date

		IsEmptyDate = True

		If Not IsNothing(dteDate) Then
			If IsDate(dteDate) Then
				IsEmptyDate = (CDate(dteDate) = emptyDate) Or CDate("1899-01-01") = dteDate
			End If
		End If

	End Function

	''' <summary>
	''' The comparison is late-bound and a tie returns the first value. Types follow VB's rules, so
	''' two strings compare as text: Max("10", "9") returns "9".
	''' </summary>
	Public Function Max(ByVal varValue1 As Object, ByVal varValue2 As Object) As Object

		Max = varValue1
		If varValue2 > varValue1 Then
			Max = varValue2
		End If

	End Function

	''' <summary>
	''' Same rules as Max, with the comparison reversed: ties return the first value, and Min("10",
	''' "9") returns "10".
	''' </summary>
	Public Function Min(ByVal varValue1 As Object, ByVal varValue2 As Object) As Object

		Min = varValue1
		If varValue2 < varValue1 Then
			Min = varValue2
		End If

	End Function

	''' <summary>
	''' Trims and converts the value to text first, then pads it on the left to intLength. Text that
	''' is already that long or longer, or a length of 0 or less, comes back unchanged. A blank or
	''' whitespace pad character becomes a space. Example: PadLeft(7, 2, "0") gives "07", as used
	''' for the days, hours and minutes in BuildDateControl.
	''' </summary>
	Public Function PadLeft(ByVal varString As Object, ByVal intLength As Integer, Optional ByVal strPadChar As String = "") As String

		Dim l_strString As String

		varString = Trim(varString)
		If Len(Trim(strPadChar)) = 0 Then
			strPadChar = " "
		End If
		If Len(strPadChar) = 0 Then
			strPadChar = " "
		End If
		If VarType(varString) <> VariantType.String Then
			l_strString = Str(varString)
		Else
			l_strString = varString
		End If
		If intLength >= Len(l_strString) And intLength > 0 Then
			' MyString repeats the whole pad string, so a two-character pad doubles the padding:
			' PadLeft("5", 3, "ab") gives "abab5".
			PadLeft = MyString(intLength - Len(l_strString), strPadChar) & (l_strString)
		Else
			PadLeft = l_strString
		End If

	End Function

	''' <summary>
	''' Mirror of PadLeft that pads on the right. A length of 0 or less still returns the trimmed
	''' text unchanged.
	''' </summary>
	Public Function PadRight(ByVal varString As Object, ByVal intLength As Integer, Optional ByVal strPadChar As String = "") As String

		Dim l_strString As String

		varString = Trim(varString)
		If Len(Trim(strPadChar)) = 0 Then
			strPadChar = " "
		End If
		If Len(strPadChar) = 0 Then
			strPadChar = " "
		End If
		If VarType(varString) <> VariantType.String Then
			l_strString = Str(varString)
		Else
			l_strString = varString
		End If
		If intLength >= Len(l_strString) Then
			PadRight = l_strString & MyString(intLength - Len(l_strString), strPadChar)
		Else
			PadRight = l_strString
		End If
	End Function

	''' <summary>
	''' Returns a new 2-D array without row intRow2Remove and with the same column bounds, leaving
	''' the input untouched. Removing the only row returns Nothing. intRow2Remove must be a valid
	''' row index, because the new array always has exactly one row fewer.
	''' </summary>
	Public Function RemoveRow(ByVal arrArray As Object, ByVal intRow2Remove As Integer)

		Dim l_lngNumRows As Integer, l_lngNumCols As Integer
		Dim l_lngRowCounter As Integer, l_lngColCounter As Integer
		Dim l_intNewCounter As Integer
		Dim l_objNewArray As Object

		l_lngNumRows = UBound(arrArray, 1)
		l_lngNumCols = UBound(arrArray, 2)
		If (l_lngNumRows - 1) < 0 Then
			l_objNewArray = Nothing
		Else
			ReDim l_objNewArray(l_lngNumRows - 1, l_lngNumCols)
			l_intNewCounter = -1
			For l_lngRowCounter = 0 To l_lngNumRows
				If l_lngRowCounter <> intRow2Remove Then
					l_intNewCounter = l_intNewCounter + 1
					For l_lngColCounter = 0 To l_lngNumCols
						If VarType(arrArray(l_lngRowCounter, l_lngColCounter)) = VariantType.Object Then
							l_objNewArray(l_intNewCounter, l_lngColCounter) = arrArray(l_lngRowCounter, l_lngColCounter)
						Else
							l_objNewArray(l_intNewCounter, l_lngColCounter) = arrArray(l_lngRowCounter, l_lngColCounter)
						End If
					Next l_lngColCounter
				End If
			Next l_lngRowCounter
		End If
		RemoveRow = l_objNewArray

	End Function

	''' <summary>
	''' Returns a copy with one empty row added at index UBound+1. Given Nothing, it creates a
	''' single row with columns 0 to intDefCols, so intDefCols matters only for that first row.
	''' </summary>
	Public Function AddRow(ByVal arrArray As Object, ByVal intDefCols As Integer)

		Dim l_lngNumRows As Integer, l_lngNumCols As Integer
		Dim l_lngRowCounter As Integer, l_lngColCounter As Integer
		Dim l_objNewArray As Object

		If IsNothing(arrArray) Then
			ReDim l_objNewArray(0, intDefCols)
		Else
			l_lngNumRows = UBound(arrArray, 1)
			l_lngNumCols = UBound(arrArray, 2)
			ReDim l_objNewArray(l_lngNumRows + 1, l_lngNumCols)
			For l_lngRowCounter = 0 To l_lngNumRows
				For l_lngColCounter = 0 To l_lngNumCols
					If VarType(arrArray(l_lngRowCounter, l_lngColCounter)) = VariantType.Object Then
						l_objNewArray(l_lngRowCounter, l_lngColCounter) = arrArray(l_lngRowCounter, l_lngColCounter)
					Else
						l_objNewArray(l_lngRowCounter, l_lngColCounter) = arrArray(l_lngRowCounter, l_lngColCounter)
					End If
				Next l_lngColCounter
			Next l_lngRowCounter
		End If
		AddRow = l_objNewArray

	End Function

	''' <summary>
	''' Doubles every apostrophe so the text can sit inside a single-quoted SQL literal. After each
	''' insertion the search resumes two places on, past the pair, so the quotes just added are not
	''' doubled again. "it's" becomes "it''s". Nothing or "" returns "".
	''' </summary>
	Public Function ApConv(ByVal strString As String) As String

		Dim l_lngPos As Long

		If IsNothing(strString) Then
			ApConv = ""
		Else
			If strString = "" Then
				ApConv = ""
			Else
				l_lngPos = InStr(strString, "'")
				While l_lngPos > 0
					strString = Left(strString, l_lngPos) & "'" & Mid(strString, l_lngPos + 1)
					l_lngPos = InStr(CInt(l_lngPos + 2), strString, "'")
				End While
				ApConv = strString
			End If
		End If

	End Function

	''' <summary>
	''' Sorts the rows in place into ascending order on column v_intCol2Sort, swapping whole rows,
	''' and returns the same array. Pass i swaps row i with any earlier row that is greater, which
	''' slides the new row into an already sorted prefix. Keys 3, 1, 2: pass 1 gives 1, 3, 2, and
	''' pass 2 swaps 3 with 2, giving 1, 2, 3. The comparison is late-bound, so string keys sort as
	''' text.
	''' </summary>
	Public Function ArraySort(ByRef arrSort As Object, Optional ByVal v_intCol2Sort As Integer = 0) As Object
		' *****************************************************************************************
		'  ArraySort
		'
		' input    - 2 dimensional array
		' returns  - 2 dimensional array sorted on column one
		' columns  - multiple
		' *****************************************************************************************
		Dim i As Integer, j As Integer, K As Integer
		Dim intLBound1 As Integer, intUBound1 As Integer
		Dim intLBound2 As Integer, intUBound2 As Integer
		Dim varSwap As Object

		intLBound1 = LBound(arrSort, 1)
		intUBound1 = UBound(arrSort, 1)
		intLBound2 = LBound(arrSort, 2)
		intUBound2 = UBound(arrSort, 2)

		For i = intLBound1 To intUBound1
			For j = intLBound1 To i
				If arrSort(j, v_intCol2Sort) > arrSort(i, v_intCol2Sort) Then
					For K = intLBound2 To intUBound2

						varSwap = arrSort(j, K)
						arrSort(j, K) = arrSort(i, K)
						arrSort(i, K) = varSwap
					Next K
				End If
			Next j
		Next i
		ArraySort = arrSort
	End Function

	''' <summary>
	''' Cuts rather than rounds, to intDecPos decimals, by editing the number's invariant text.
	''' 3.14159 with 2 keeps "3." plus "14", which Val reads back as 3.14. Negatives truncate toward
	''' zero: -2.789 with 1 gives -2.7. A value between -1 and 1 formats without a leading zero
	''' (".5") and still parses. An intDecPos of 0 drops the fraction.
	''' </summary>
	Public Function Truncate(ByVal dblNumber As Double, ByVal intDecPos As Integer) As Double

		Dim l_strTemp As String
		Dim l_intDecPos As Integer

		l_strTemp = dblNumber.ToString("#.###################", System.Globalization.CultureInfo.InvariantCulture)

		l_intDecPos = InStr(l_strTemp, ".")
		If l_intDecPos > 0 Then
			l_strTemp = Mid(l_strTemp, 1, l_intDecPos) & Mid(l_strTemp, l_intDecPos + 1, intDecPos)
		End If

		Truncate = Val(l_strTemp)

	End Function

	Public Function WF(ByVal strField As String, ByVal intDBType As Integer, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False) As String

		' WF returns a fieldname enclosed in square brackets to be used to query the
		' database.

		' Access uses [ ] notation, Oracle and SQL Server just use the field name.
		'
		' Examples:
		'
		' Access:       [title]
		' Oracle:       title
		' SQL Server:   title

		Select Case intDBType
			Case pACCESS
				' With v_blnCrystalReportsFormatted set, Access names are returned bare as well.
				If Not v_blnCrystalReportsFormatted Then
					WF = "[" & strField & "]"
				Else
					WF = strField
				End If
			Case Else
				WF = strField
		End Select

	End Function

	' =====================================================================================
	'   xx_crypt
	' =====================================================================================
	Public Function xx_crypt(ByVal word As String) As String

		' -------------------------------------------------------------------------------
		' This function is used to obscure the password entered.
		' It works on a muliplier system.

		Dim l_lngLen As Long
		Dim l_lngCount As Long

		Dim Multiplier As String
		Dim Crypta As String

		Crypta = ""

		' Get the length of the string
		l_lngLen = Len(Trim(word))

		' Parse through the string and decrease the ACII value of each character by
		' 23, then convert to a string.
		For l_lngCount = 1 To l_lngLen
			' Example: "A" (code 65) becomes 42, written "42". Only character codes 23 to 122 give
			' exactly the two digits that xx_uncrypt reads back. The loop runs for the trimmed
			' length, so trailing spaces are not encoded.
			Multiplier = Format(Asc(Mid(word, l_lngCount, 1)) - 23, "00")
			Crypta = Crypta & Multiplier
		Next l_lngCount
		xx_crypt = Crypta

	End Function

	''' <summary>
	''' Reverses xx_SuperCrypt. The first character is the key, and its position in the alphabet
	''' string seeds Rnd after Rnd(-1), which replays the encoder's offsets. Each later character
	''' must therefore use exactly one Rnd value, in the order the encoder produced them. A "-"
	''' toggles the negative state and uses no value.
	''' </summary>
	Public Function xx_SuperUncrypt(ByVal v_strWord As String) As String

		Dim l_lngLen As Long
		Dim l_lngCount As Long
		Dim l_lngTempNum As Long
		Dim l_strTempChar As String

		Dim Multiplier As String
		Dim Crypta As String
		Dim l_intCode As Integer

		Crypta = ""

		v_strWord = Trim(UCase(v_strWord))

		If Len(v_strWord) > 0 Then

			l_intCode = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", Mid(v_strWord, 1, 1))
			Rnd(-1)
			Randomize(l_intCode)

			Dim inNegative As Boolean = False

			For l_lngCount = 2 To Len(Trim(v_strWord))  ' Disregard the key on the front of the crypta.
				l_strTempChar = Mid(v_strWord, l_lngCount, 1)
				If l_strTempChar = "-" Then
					inNegative = Not inNegative
				Else
					If Not inNegative Then
						l_lngTempNum = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_strTempChar)
					Else
						l_lngTempNum = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_strTempChar) - 26
					End If
					' Undoes the shift: the position, less 26 inside a "-" run, minus the offset
					' plus 26. Example: an encoded position 15 in a negative run with offset 10
					' gives 15 - 26 - 10 + 26 = 5, the source position. A result of 0 or less,
					' which comes from characters the encoder could not find, adds nothing.
					l_lngTempNum = l_lngTempNum - Int(26 * Rnd() + 1) + 26
					If l_lngTempNum > 0 Then
						Crypta = Crypta & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_lngTempNum, 1)
					End If
				End If
			Next
		End If

		xx_SuperUncrypt = Crypta

	End Function

	' ======================================================================================
	'  xx_SuperCrypt
	' ======================================================================================

	Public Function xx_SuperCrypt(ByVal v_strWord As String, Optional ByVal v_lngKey As Long = 0) As String

		Dim l_lngTempNum As Long

		Dim l_lngLen As Long
		Dim l_lngCount As Long

		Dim Multiplier As String
		Dim Crypta As String
		Dim l_strTempChar As String

		Crypta = ""

		' Encodes the upper-cased text over the alphabet string. A key from 1 to 26 is drawn from
		' Rnd seeded with the current second plus v_lngKey and written as the first character. Rnd
		' is then reset with Rnd(-1) and reseeded with the key, so xx_SuperUncrypt can replay the
		' same offsets. The same text therefore encodes differently from one second to the next.
		If v_strWord.Length > 0 Then

			v_strWord = Trim(UCase(v_strWord))
			Randomize(Second(Now) + v_lngKey)
			l_lngTempNum = Int(26 * Rnd() + 1)
			Crypta = Crypta & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_lngTempNum, 1)
			Rnd(-1)
			Randomize(l_lngTempNum)
			Dim isNegative As Boolean = False
			For l_lngCount = 1 To Len(Trim(v_strWord))
				l_strTempChar = Mid(v_strWord, l_lngCount, 1)

				l_lngTempNum = Int(26 * Rnd() + 1)
				' Each character's position is shifted up by a random 1 to 26 and down by 26.
				' Position 30 with offset 20 gives 24, which is written directly. Position 5 with
				' offset 10 gives -11, which is written as position 15 (adding 26) inside a run
				' opened by "-". A "-" is written only when switching between plain and negative
				' runs.
				l_lngTempNum = l_lngTempNum + InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_strTempChar) - 26
				If l_lngTempNum >= 1 Then
					If isNegative Then
						isNegative = False
						Crypta = Crypta & "-"
					End If
					Crypta = Crypta & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_lngTempNum, 1)
				Else
					If Not isNegative Then
						isNegative = True
						Crypta = Crypta & "-"
					End If
					Crypta = Crypta & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_lngTempNum + 26, 1)
				End If
			Next l_lngCount

		End If

		xx_SuperCrypt = Crypta

	End Function
	'
	' =====================================================================================
	'   xx_uncrypt
	' =====================================================================================
	Public Function xx_uncrypt(ByVal word As String) As String

		' -------------------------------------------------------------------------------
		' This function is used to obscure the password entered.
		' It works on a muliplier system where it divides the entered string into groups
		' of two and then adds 23 to that number then adjusts the character
		' according to its ACII value.

		Dim l_lngLen As Long
		Dim l_lngCount As Long

		Dim Multiplier As String
		Dim Crypta As String

		Crypta = ""

		' Get the length of the string
		l_lngLen = Len(Trim(word))

		' Parse through the string using groups of two then add 23 to get the ACII
		' numbers, then convert to a character.
		For l_lngCount = 1 To l_lngLen Step 2
			' Each pair is read as a number and raised by 23, so "42" gives 65, "A". An odd
			' trailing digit is read alone.
			Crypta = Crypta & Chr(Val(Mid(word, l_lngCount, 2)) + 23)
		Next l_lngCount


		xx_uncrypt = Crypta

	End Function

	''' <summary>
	''' Dispatches to the builder for the database code, and a code outside the three constants
	''' returns "". Each builder adds its own delimiters: #...# for Access, TO_DATE(...) for Oracle
	''' and CONVERT(DateTime, ..., 101) for SQL Server.
	''' </summary>
	Public Function SQLDate(ByVal intDBType As Integer, ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String

		Dim l_strSQL As String

		l_strSQL = ""

		Select Case intDBType
			Case pACCESS
				l_strSQL = AccessDate(varDate, varTime)
			Case pORACLE
				l_strSQL = ORADate(varDate, varTime)
			Case pSQLSERVER
				l_strSQL = SQLServerDate(varDate, varTime)
		End Select

		SQLDate = l_strSQL
	End Function

	Public Function AccessDate(ByVal dDate As Date, Optional ByVal tTime As Object = Nothing) As String
		' To be used when passing DOB to SQL passthrough for query execution

		Dim l_strSQL As String

		l_strSQL = "Null"

		If IsDate(dDate) Then
			dDate = CDate(dDate)
			If IsNothing(tTime) Then
				' Access reads date literals between # signs, and the year-month-day order leaves
				' no day/month ambiguity.
				l_strSQL = "#" & Format(dDate, "yyyy-MM-dd") & "#"
			Else
				If IsDate(tTime) Then
					tTime = CDate(tTime)
				End If
				l_strSQL = "#" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "#"
			End If
		End If

		AccessDate = l_strSQL

	End Function

	Public Function ORADate(ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
		' To be used when passing DOB to SQL passthrough for query execution

		Dim l_strSQL As String

		l_strSQL = "Null"

		If IsDate(varDate) Then
			varDate = CDate(varDate)
			' tTime has format "m/d/yyyy hh:mm"

			If IsNothing(varTime) Then
				' The invariant culture keeps the MMM month abbreviation in English, which matches
				' the dd-MON-yyyy mask.
				l_strSQL = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy')"
			Else
				If IsDate(varTime) Then
					varTime = CDate(varTime)
				End If
				' The time is written on a 24-hour clock to match the HH24 mask.
				l_strSQL = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy HH24:MI:SS')"
			End If
		End If

		ORADate = l_strSQL

	End Function

	Public Function SQLServerDate(ByVal varDate As Date, Optional ByVal varTime As Object = Nothing) As String
		' To be used when passing DOB to SQL passthrough for query execution

		Dim l_strSQL As String

		l_strSQL = "Null"

		If IsDate(varDate) Then
			varDate = CDate(varDate)
			' Year 1 is the value of an unassigned Date and lies below SQL Server's DateTime
			' range. Moving it 1898 years forward gives year 1899.
			If DateAndTime.Year(varDate) = 1 Then
				varDate = DateAdd(DateInterval.Year, 1898, varDate)
			End If
			' tTime has format "m/d/yyyy hh:mm"

			If IsNothing(varTime) Then
				' Style 101 makes CONVERT read mm/dd/yyyy, the order that the invariant
				' "MM/dd/yyyy" format writes.
				l_strSQL = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & "',101)"
			Else
				If IsDate(varTime) Then
					varTime = CDate(varTime)
				End If
				l_strSQL = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',101)"
			End If
		End If

		SQLServerDate = l_strSQL

	End Function

	''' <summary>
	''' Returns a numeric value unchanged for direct use in SQL, and the text "Null" for anything
	''' else, so NCSQL("") and NCSQL(Nothing) both give Null. A numeric string comes back as that
	''' same string, unquoted.
	''' </summary>
	Public Function NCSQL(ByVal varNum As Object) As Object
		NCSQL = "Null"
		If IsNumeric(varNum) Then
			NCSQL = varNum
		End If
	End Function

	''' <summary>
	''' Converts to String, mapping Nothing and DBNull to "", so database fields can be assigned to
	''' strings directly.
	''' </summary>
	Public Function CC(ByVal varString As Object) As String
		CC = ""
		If Not IsNothing(varString) AndAlso Not IsDBNull(varString) Then
			CC = varString
		End If

	End Function

	Public Function CleanString(ByVal strString As String) As String

		' ==============================================================================
		' CleanString
		' ==============================================================================
		' Purpose    : Removes nasty characters from strings for submission to emailing
		'              form.
		' Inputs     : strString - the string to cleanup.
		' ==============================================================================

		Dim l_lngCount As Long
		Dim l_strTempChar As String, l_strCleanString As String

		' Remove white spaces.
		l_strCleanString = ""
		strString = Trim(strString)

		For l_lngCount = 1 To Len(strString)
			l_strTempChar = Mid(strString, l_lngCount, 1)
			' Only the space character is removed; tabs and line breaks stay. " a b " gives "ab".
			If l_strTempChar <> " " Then
				l_strCleanString = l_strCleanString & l_strTempChar
			End If
		Next l_lngCount

		CleanString = l_strCleanString

	End Function

	Public Function Twips2Pixel(ByVal varNumeric As Object) As Long


		' NC turns non-numeric input into 0 before the division. Math.Round with no mode rounds
		' halves to even, so 300 twips give 20 pixels and 337.5 twips (22.5) give 22.
		Twips2Pixel = System.Math.Round(NC(varNumeric) / g_intDPIFactor, 0)

	End Function

	''' <summary>
	''' Multiplies by g_intDPIFactor without NC, so the input must be numeric: 20 pixels give 300
	''' twips.
	''' </summary>
	Public Function Pixel2Twips(ByVal varNumeric As Object) As Long


		Pixel2Twips = varNumeric * g_intDPIFactor

	End Function

	Public Function NC(ByVal varNumeric As Object) As Double
		'// NC - Numeric Control
		'// Used to ensure safe storeage of return value for Numeric boxes and slope 5
		'//      controls.
		NC = 0

		' Returns 0 for Nothing, DBNull and anything IsNumeric rejects. Numeric strings are
		' converted, so NC("12.5") is 12.5 under a culture that uses "." for decimals.
		If Not IsNothing(varNumeric) And IsNumeric(varNumeric) Then
			NC = varNumeric
		End If

	End Function

	''' <summary>
	''' Same rule as NC: 0 unless IsNumeric accepts the value.
	''' </summary>
	Public Function DC(ByVal varDouble As Object) As Double

		DC = 0

		If Not IsNothing(varDouble) And IsNumeric(varDouble) Then
			DC = varDouble
		End If

	End Function

	Public Function valEmpty(ByVal eValue As Object) As Boolean
		' #############################################################################
		' This function determines if the varible is empty not just null/nothing.
		' Empty Values:
		'  Empty String ""
		'  Dimensioned array with no entities or dimensioned to 0
		'  Zero
		'  Date with the year 1899
		' #############################################################################

		Dim l_vType As VariantType
		' Any runtime error while testing the value jumps to Err_valEmpty, which reports the value
		' as empty.
		On Error GoTo Err_valEmpty

		l_vType = VarType(eValue)
		Select Case l_vType

			Case VariantType.Empty, VariantType.Null
				valEmpty = True
			Case VariantType.String, VariantType.Char, VariantType.Byte
				valEmpty = Trim(eValue) = ""
			Case VariantType.Single, VariantType.Double, VariantType.Integer, VariantType.Long, VariantType.Short, VariantType.Decimal, VariantType.Currency
				valEmpty = eValue = 0
			Case VariantType.Date
				' Only year 1899 counts, so an unassigned Date (year 1), which IsEmptyDate treats
				' as empty, is not empty here.
				valEmpty = (DatePart("yyyy", eValue) = 1899)
			' VarType adds the 8192 array flag to the element type, so this range catches arrays
			' of any element type. An upper bound of 0 or less counts as empty, which includes a
			' one-element array.
			Case 8192 To 16383
				' Array type value
				valEmpty = (UBound(eValue) <= 0)
			Case VariantType.Boolean
				' False counts as empty and True does not.
				valEmpty = Not (eValue)
			Case Else
				If eValue = Nothing Then
					valEmpty = True
				End If
		End Select
		Exit Function

Err_valEmpty:
		valEmpty = True

	End Function

	''' <summary>
	''' Rounds to two places and formats with "0.00" using the current culture's decimal separator
	''' and no currency symbol. 12.5 gives "12.50".
	''' </summary>
	Public Function FormatMoney(ByVal v_dblAmount As Double, Optional ByVal v_bRemoveCurrencySymbol As Boolean = False) As String

		' Just return formatted currency for now, removing the currency symbol overides the language
		' settings and is therefore not recommended.

		Dim l_strTemp As String

		l_strTemp = Format(Math.Round(v_dblAmount, 2), "0.00")

		FormatMoney = l_strTemp

	End Function

	''' <summary>
	''' Scales a fraction to a percentage with one decimal and no % sign: 0.1234 gives "12.3".
	''' </summary>
	Public Function FormatPercent(ByVal v_dblAmount As Double) As String

		Dim l_strOutput As String

		l_strOutput = Format(v_dblAmount * 100, "###0.0")

		FormatPercent = l_strOutput

	End Function

	Public Function LastYearDOW(ByVal dDate As Date) As Date
		'------------------------------------------------------------------------------------
		'   Purpose:Takes a date and finds the matching date last year that falls on the
		'           same DOW as this year. Returns that date.
		'------------------------------------------------------------------------------------
		Dim intDOW As Integer, intTempDOW As Integer
		Dim indx As Integer
		'   Get the DOW of the date given.
		intDOW = Weekday(dDate, FirstDayOfWeek.Sunday)
		'   Get the DOW of the previous year on the same date.
		intTempDOW = Weekday(DateAdd(DateInterval.Year, -1, DateValue(Format(dDate, "Short Date"))), FirstDayOfWeek.Sunday)
		' A year back moves the weekday back by one day, or by two across a leap day. After
		' wrapping, last year's weekday is therefore one or two below the current one, and the
		' loop always finds a step of 1 or 2.
		If intTempDOW > intDOW Then intTempDOW = intTempDOW - 7

		For indx = 1 To 7
			If intTempDOW + indx = intDOW Then
				' The result is the same calendar date a year earlier, moved forward by that step.
				' The time of day is dropped. A leap-day input first steps back to the 28th.
				LastYearDOW = DateAdd("d", indx, DateAdd(DateInterval.Year, -1, DateValue(Format(dDate, "Short Date"))))
			End If
		Next indx

	End Function

	''' <summary>
	''' Picks one of several forms, checked in order. Text starting with "SC" becomes "S-" followed
	''' by xx_crypt. Text with a "C" after the first character is treated as two numbers around the
	''' first C. Other non-numeric text becomes "A-" followed by xx_crypt. Numeric text is converted
	''' to hexadecimal. The hex forms are then shifted character by character, with a random key
	''' written first. Any exception returns "BAD CODE".
	''' </summary>
	Public Function XtraSuperCrypt(ByVal v_strWord As String) As String

		Dim l_lngTempNum As Integer 'Long
		Dim l_lngLen As Integer 'Long
		Dim l_lngCount As Integer 'Long
		Dim Multiplier As String
		Dim Crypta As String
		Dim l_strTempChar As String

		Crypta = ""

		Try

			If v_strWord.Length > 0 Then
				' Flag the hard way..
				If v_strWord.IndexOf("SC") = 0 Then
					Crypta = "S-" & xx_crypt(v_strWord)
				ElseIf v_strWord.IndexOf("C") > 0 Then
					v_strWord = Trim(UCase(v_strWord))

					v_strWord = v_strWord.Replace("C", "Z")

					' IndexOf is 0-based and Mid 1-based, so IndexOf("Z") is the length of the
					' left part. "12C34" becomes "12Z34", then Hex(12) "C", then "Z", then Hex(34)
					' "22", giving "CZ22". Both sides must be numeric; otherwise Hex raises an
					' exception and the Catch returns "BAD CODE".
					v_strWord = Hex(Mid(v_strWord, 1, v_strWord.IndexOf("Z"))) & Mid(v_strWord, v_strWord.IndexOf("Z") + 1, 1) & Hex(Mid(v_strWord, v_strWord.IndexOf("Z") + 2))

					Randomize(Second(Now))
					l_lngTempNum = Int(26 * Rnd() + 1)

					Crypta = Crypta & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", l_lngTempNum, 1)

					Rnd(-1)
					Randomize(l_lngTempNum)
					For l_lngCount = 1 To Len(Trim(v_strWord))
						l_strTempChar = Mid(v_strWord, l_lngCount, 1)

						Dim l_sngMultiplier As Single = Rnd()

						l_lngTempNum = Int(26 * l_sngMultiplier + 1)
						' Shifts each character forward by a random 1 to 26 and wraps past 36:
						' position 30 with offset 20 gives 50, wrapped to 14.
						l_lngTempNum = l_lngTempNum + InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", l_strTempChar)
						If l_lngTempNum > 36 Then
							l_lngTempNum = l_lngTempNum - 36
						End If
						Crypta = Crypta & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", l_lngTempNum, 1)

					Next l_lngCount

				ElseIf Not IsNumeric(v_strWord) Then
					Crypta = "A-" & xx_crypt(v_strWord)
				Else
					' Example: "255" becomes "FF" before the shift.
					v_strWord = Hex(Trim(UCase(v_strWord)))

					Randomize(Second(Now))
					l_lngTempNum = Int(26 * Rnd() + 1)

					Crypta = Crypta & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", l_lngTempNum, 1)

					Rnd(-1)
					Randomize(l_lngTempNum)
					For l_lngCount = 1 To Len(Trim(v_strWord))
						l_strTempChar = Mid(v_strWord, l_lngCount, 1)

						Dim l_sngMultiplier As Single = Rnd()

						l_lngTempNum = Int(26 * l_sngMultiplier + 1)
						l_lngTempNum = l_lngTempNum + InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", l_strTempChar)
						If l_lngTempNum > 36 Then
							l_lngTempNum = l_lngTempNum - 36
						End If
						Crypta = Crypta & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", l_lngTempNum, 1)

					Next l_lngCount
				End If
			End If
		Catch Ex As Exception
			Crypta = "BAD CODE"
		End Try


		XtraSuperCrypt = Crypta


	End Function

	''' <summary>
	''' Reverses XtraSuperCrypt. A leading "C" is removed first, then the text is trimmed and
	''' upper-cased. "A-" and "S-" forms go to xx_uncrypt, and any other text has its shift replayed
	''' from the key character before the hex is converted back. These prefix checks run outside the
	''' Try, so at least two characters must remain.
	''' </summary>
	Public Function XtraSuperUncrypt(ByVal v_strWord As String) As String

		Dim l_lngLen As Integer 'Long
		Dim l_lngCount As Integer 'Long
		Dim l_lngTempNum As Integer 'Long
		Dim l_strTempChar As String
		Dim Crypta As String
		Dim Multiplier As String

		Crypta = ""

		If (v_strWord.Substring(0, 1)) = "C" Then
			v_strWord = v_strWord.Substring(1)
		End If

		v_strWord = Trim(UCase(v_strWord))

		If v_strWord.Substring(0, 2) = "A-" Or v_strWord.Substring(0, 2) = "S-" Then
			XtraSuperUncrypt = xx_uncrypt(v_strWord.Substring(2))
		Else
			Try

				If Len(v_strWord) > 0 Then

					Dim l_lngTempKey As Integer
					l_lngTempKey = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", Mid(v_strWord, 1, 1))

					Rnd(-1)
					Randomize(l_lngTempKey)

					For l_lngCount = 2 To Len(Trim(v_strWord))  ' Disregard the key on the front of the crypta.
						l_strTempChar = Mid(v_strWord, l_lngCount, 1)
						Dim l_sngMultiplier As Single = Rnd()

						l_lngTempNum = Int(26 * l_sngMultiplier + 1)
						' Subtracts the replayed offset and wraps below 1 by adding 36: encoded 14
						' with offset 20 gives -6, then 30, the source position.
						l_lngTempNum = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", l_strTempChar) - l_lngTempNum
						If l_lngTempNum < 1 Then
							l_lngTempNum = 36 + l_lngTempNum
						End If
						Crypta = Crypta & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ", l_lngTempNum, 1)

					Next l_lngCount

				End If

				' A "Z" after the first character marks the two-number form. Both sides are read
				' as hex and rejoined with "C", so "CZ22" gives 12, Z and 34, then "12C34". A "T"
				' separator is read the same way but removed from the result. Text with neither is
				' read as one 64-bit hex number, so "FF" gives "255".
				If Crypta.IndexOf("Z") > 0 Then
					Dim l_strTemp As String
					l_strTemp = Convert.ToInt32(Mid(Crypta, 1, Crypta.IndexOf("Z")), 16)
					l_strTemp = l_strTemp & Mid(Crypta, Crypta.IndexOf("Z") + 1, 1)
					l_strTemp = l_strTemp & Convert.ToInt32(Mid(Crypta, Crypta.IndexOf("Z") + 2), 16)
					l_strTemp = l_strTemp.Replace("Z", "C")
					Crypta = l_strTemp
				ElseIf Crypta.IndexOf("T") > 0 Then
					Dim l_strTemp As String
					l_strTemp = Convert.ToInt32(Mid(Crypta, 1, Crypta.IndexOf("T")), 16)
					l_strTemp = l_strTemp & Mid(Crypta, Crypta.IndexOf("T") + 1, 1)
					l_strTemp = l_strTemp & Convert.ToInt32(Mid(Crypta, Crypta.IndexOf("T") + 2), 16)
					l_strTemp = l_strTemp.Remove(l_strTemp.IndexOf("T"), 1)
					Crypta = l_strTemp
				Else
					Crypta = Convert.ToInt64(Crypta, 16)
				End If
				Crypta = Trim(Crypta)
			Catch Ex As Exception
				Crypta = "BAD CODE"
			End Try
			XtraSuperUncrypt = Crypta
		End If

	End Function

	''' <summary>
	''' Builds a point-sized font from flags combined bitwise, so bold, italic and underline can
	''' apply together. The name "MS Sans Serif" in any letter case is replaced by "Microsoft Sans
	''' Serif". Constructing a FontFamily for a family that is not installed raises an
	''' ArgumentException.
	''' </summary>
	Public Function CreateFont(ByVal v_strName As String, ByVal v_intSize As Double, ByVal v_blnBold As Boolean, ByVal v_blnItalic As Boolean, Optional ByVal v_blnUnderline As Boolean = False) As System.Drawing.Font

		Dim l_objFontStyle As Drawing.FontStyle
		Dim l_objFont As Drawing.Font
		Dim l_objFontFamily As Drawing.FontFamily

		If v_blnBold And v_blnItalic Then
			l_objFontStyle = Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic
		ElseIf v_blnBold Then
			l_objFontStyle = Drawing.FontStyle.Bold
		ElseIf v_blnItalic Then
			l_objFontStyle = Drawing.FontStyle.Italic
		Else
			l_objFontStyle = Drawing.FontStyle.Regular
		End If

		If v_blnUnderline Then
			l_objFontStyle = l_objFontStyle Or Drawing.FontStyle.Underline
		End If
		l_objFontFamily = New FontFamily(IIf(UCase(v_strName) = "MS SANS SERIF", "Microsoft Sans Serif", v_strName).ToString)
		l_objFont = New Font(l_objFontFamily, v_intSize, l_objFontStyle, System.Drawing.GraphicsUnit.Point)

		CreateFont = l_objFont

	End Function

End Module
