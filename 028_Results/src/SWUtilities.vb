' Shared helpers for the Results application: SQL literal builders for dates, text and numbers per
' database type; row and sort helpers for zero-based 2-D arrays; name parsing and soundex keys;
' sequence id allocation; contact data repair; vCalendar and vCard export; address geocoding; and
' reversible character-shift encodings. Most routines are stateless functions, and database work
' goes through Program.CommonDB using the type in Program.Sys.DB_Type. SQLDate dispatches to
' AccessDate, OracleDate or SQLServerDate. FixData and RecalcGeocoding pass computed values
' through SQLString, SQLDate, NCSQL and ApostropheConvert into UPDATE statements. Each xx_ encoder
' has a matching xx_un reader, and xx_crypt2 and xx_uncrypt2 also share the XX_MAP alphabet and
' the same generator reseeding steps.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.Compatibility
Imports ValvoTo
Imports LorraTia.Results.Framework
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster.QueryStore

Module SWUtilities

	''' <summary>
	''' Alphabet for xx_crypt2 and xx_uncrypt2. A character's 1-based position in this string is the
	''' value that gets shifted, and a shifted value is turned back into the character at that
	''' position. Characters not in the string, such as a space, get position 0 from InStr.
	''' </summary>
	Private Const XX_MAP As String = "0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+_*&^%$#@!=\/?,{}[]"

	''' <summary>
	''' Picks day-first or month-first order only by whether the current culture's short date
	''' pattern starts with "d". Any other pattern, including year-first ones such as "yyyy-MM-dd",
	''' falls back to month-first. Example: "dd/MM/yyyy" gives "dd/MM/yyyy", "M/d/yyyy" gives
	''' "MM/dd/yyyy", and v_blnTwoDigitYear swaps the year part for "yy".
	''' </summary>
	Public Function GetDateFormat(Optional v_blnTwoDigitYear As Boolean = False) As String
		If Microsoft.VisualBasic.Left(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern, 1) = "d" Then
			GetDateFormat = "dd/MM/"
		Else
			GetDateFormat = "MM/dd/"
		End If
		GetDateFormat = GetDateFormat & IIf(v_blnTwoDigitYear, "yy", "yyyy")
	End Function

	''' <summary>
	''' Builds an Access literal delimited by # in YYYY-MM-DD order, with " Hh:Nn:Ss" appended when
	''' a time is passed. Anything IsDate rejects, DBNull included, becomes the bare text Null, so
	''' the result can be concatenated straight into SQL.
	''' </summary>
	Public Function AccessDate(v_dtmDate, Optional v_dtmTime = Nothing) As String
		'-----------------------------------------------------------------------------
		'Return date in Access format
		'-----------------------------------------------------------------------------
		If IsDate(v_dtmDate) Then
			If IsNothing(v_dtmTime) Then
				AccessDate = "#" & VB6.Format(v_dtmDate, "YYYY-MM-DD") & "#"
			Else
				AccessDate = "#" & VB6.Format(v_dtmDate, "YYYY-MM-DD") & " " & VB6.Format(v_dtmTime, "Hh:Nn:Ss") & "#"
			End If
		Else
			AccessDate = "Null"
		End If
	End Function

	''' <summary>
	''' Returns a copy of a 2-D array with one extra empty row at the end and the same column bound.
	''' R_arrArray itself is not resized, so the caller must assign the result back. For Nothing, a
	''' one-row array with columns 0..R_intDefCols is created, which makes R_intDefCols an upper
	''' bound rather than a count: 3 gives four columns. Example: an array with bounds (1, 3) comes
	''' back with bounds (2, 3), and row 2 is empty.
	''' </summary>
	Public Function AddRow(ByRef R_arrArray As Object, ByRef R_intDefCols As Integer)
		'-----------------------------------------------------------------------------
		'Add Row to array
		'-----------------------------------------------------------------------------
		Dim o_arrNew(,)
		Dim v_intRow As Integer
		Dim v_intCol As Integer
		Dim v_intUBound1 As Integer
		Dim v_intUBound2 As Integer

		If IsNothing(R_arrArray) Then
			ReDim o_arrNew(0, R_intDefCols)
		Else
			'Get current dimensions of array
			v_intUBound1 = UBound(R_arrArray, 1)
			v_intUBound2 = UBound(R_arrArray, 2)
			'Define new array
			ReDim o_arrNew(v_intUBound1 + 1, v_intUBound2)
			' Copying starts at index 0 in both dimensions, so the source must be zero-based.
			For v_intRow = 0 To v_intUBound1
				'Loop through old array and copy values to new array
				For v_intCol = 0 To v_intUBound2
					If VarType(R_arrArray(v_intRow, v_intCol)) = vbObject Then
						o_arrNew(v_intRow, v_intCol) = R_arrArray(v_intRow, v_intCol)
					Else
						o_arrNew(v_intRow, v_intCol) = R_arrArray(v_intRow, v_intCol)
					End If
				Next v_intCol
			Next v_intRow
		End If
		AddRow = o_arrNew
	End Function

	''' <summary>
	''' Generates a filter query for the given record ID. Works with legacy database objects and the Framework API.
	''' </summary>
	''' <param name="rowID">The ID of the record to filter.</param>
	''' <param name="tableNumber">The Results table number of the records.</param>
	''' <param name="isCrystalFormat">Set to true if using the query for a Crystal Reports query.</param>
	''' <param name="whereClause">Optional clause filtering condition, to return for use elsewhere.</param>
	''' <param name="fromClause">Optional from/join clause, to return for use elsewhere.</param>
	''' <param name="hasNoRestrictions">When performing updates or deletions, if there are records that the user has no access to, it's important to not delete them accidently when using this function.</param>
	''' <returns>A string specifying a full SQL query that will return that row transformed for the specified DB object.</returns>
	Public Function AdvancedFindAuto(rowID As Integer, ByRef tableNumber As Integer, Optional ByVal isCrystalFormat As Boolean = False, Optional ByRef whereClause As String = "", Optional ByRef fromClause As String = "", Optional ByVal hasNoRestrictions As Boolean = False) As String
		' No Catch is used: exceptions from the query builder or the restriction lookup reach the
		' caller, and the Finally block still resets the wait cursor.
		AdvancedFindAuto = ""
		Try
			Cursor.Current = Cursors.WaitCursor

			Dim v_strSQL As String = ""
			Dim v_objQueryBuilder As ValvoTo.clsCommonQuery = New clsCommonQuery()

			' whereClause is cleared so that a caller's old value does not reach QBSQLString. The
			' code after the call reads fromClause and whereClause back as the builder's output.
			whereClause = ""
			v_objQueryBuilder.QBSQLString(Program.Sys.DB_Type, Program.CommonDB, Program.RefCommonDB, tableNumber, rowID, 2, fromClause, whereClause, isCrystalFormat, IIf(Program.isZalveMex, "FA", "FULL"), True)

			' Restrictions are merged into whereClause by default. The returned query and the
			' ByRef whereClause therefore both carry them unless the caller passes
			' hasNoRestrictions.
			If Not hasNoRestrictions Then
				'The whereClause MUST include the restrictions!
				whereClause = GetRecordRestrictions(tableNumber, whereClause)
			End If

			' The builder's fromClause may or may not start with FROM, and both cases yield
			' "SELECT * FROM ...". The ByRef fromClause is rewritten to begin with " FROM " only
			' when it lacked one. Example: "Results_Contacts c" yields "SELECT * FROM
			' Results_Contacts c" and fromClause " FROM Results_Contacts c".
			If fromClause.TrimStart.ToUpper.StartsWith("FROM ") Then
				AdvancedFindAuto = "SELECT * " & fromClause
			Else
				AdvancedFindAuto = "SELECT * FROM " & fromClause
				fromClause = " FROM " & fromClause
			End If

			' A blank clause adds nothing. Otherwise WHERE is prepended when missing and the
			' clause is appended, so "ContactID = 5" ends the query as "... WHERE ContactID = 5"
			' with extra spaces before WHERE.
			If Len(Trim(whereClause)) > 0 Then
				If Not whereClause.TrimStart.ToUpper.StartsWith("WHERE ") Then
					whereClause = " WHERE " & whereClause
				End If
				AdvancedFindAuto = AdvancedFindAuto & " " & whereClause
			End If
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Function

	''' <summary>
	''' Builds the SQL for an API endpoint from a saved filter. The filter text is read from
	''' Results_SavedFilters by FilterID, passed through Program.api.GetFinalSavedFilter, placed as
	''' the value of a JSON "where" member in the filter query-string entry and handed to
	''' GetReadRequestSQL. Row 0 is indexed directly, so a FilterID with no row raises an exception
	''' instead of producing a query.
	''' </summary>
	Public Function AdvancedFindAutoFramework(endpoint As String, filter As Integer) As String
		Dim savedFilter = DatabaseHelper.Read("SELECT Filter FROM Results_SavedFilters WHERE FilterID = " & CStr(filter))(0)("Filter")
		Dim finalSavedFilter = Program.api.GetFinalSavedFilter(savedFilter)

		Dim querystring = New System.Collections.Specialized.NameValueCollection()
		querystring.Set("filter", "{""where"":" & finalSavedFilter & "}")
		Dim request = Program.api.GetReadRequestSQL(endpoint, querystring)

		'Note: Remove 'WHERE' if no filter is defined.
		request = Regex.Replace(request, "(SELECT.*?FROM.*?)WHERE\s*$", "$1")
		' The pattern above matches only when WHERE is followed by nothing but whitespace to the
		' end of the text. Because "." does not cross line breaks, the SELECT and FROM must be on
		' one line. Example: "SELECT a FROM t WHERE " becomes "SELECT a FROM t ".
		Return request
	End Function

	''' <summary>
	''' Doubles every single quote so the text can sit inside a quoted SQL literal: O'Neil becomes
	''' O''Neil. Callers still add the surrounding quotes themselves, as RecalcGeocoding does, and
	''' empty input returns an empty string.
	''' </summary>
	Public Function ApostropheConvert(ByVal value As String) As String
		If IsDBNull(value) Then
			ApostropheConvert = ""
		Else
			If value = "" Then
				ApostropheConvert = ""
			Else
				ApostropheConvert = Replace(value, "'", "''")
			End If
		End If
	End Function

	''' <summary>
	''' Sorts the rows of a 2-D array in place by one column using an exchange sort. For each row1,
	''' every row2 from the lower bound up to row1 is compared, and whole rows (all columns) are
	''' swapped when out of order, so cost grows with the square of the row count. Column 0 is
	''' mapped to the lower bound of dimension 2. Example, ascending on 3,1,2: at row1=1 the 3 and 1
	''' swap, and at row1=2 the 3 and 2 swap, giving 1,2,3.
	''' </summary>
	Public Function ArraySort(ByRef r_arrSort As Object, Optional ByVal v_intCol2Sort As Integer = 0, Optional ByVal v_blnAscending As Boolean = True)
		'-----------------------------------------------------------------------------
		'Sort array on column
		'-----------------------------------------------------------------------------
		Dim v_intRow1 As Integer
		Dim v_intRow2 As Integer
		Dim v_intColc As Integer
		Dim v_varTemp
		Dim v_intDim1LBound As Integer
		Dim v_intDim1UBound As Integer
		Dim v_intDim2UBound As Integer

		v_intDim1LBound = LBound(r_arrSort, 1)
		v_intDim1UBound = UBound(r_arrSort, 1)
		If v_intCol2Sort = 0 Then v_intCol2Sort = LBound(r_arrSort, 2)
		v_intDim2UBound = UBound(r_arrSort, 2)

		For v_intRow1 = v_intDim1LBound To v_intDim1UBound
			For v_intRow2 = v_intDim1LBound To v_intRow1
				' Comparisons are late-bound on Object values. Ascending swaps only when row2's
				' key is strictly greater, while descending uses <=, so equal keys are swapped as
				' well.
				If (r_arrSort(v_intRow2, v_intCol2Sort) > r_arrSort(v_intRow1, v_intCol2Sort) And v_blnAscending) Or (r_arrSort(v_intRow2, v_intCol2Sort) <= r_arrSort(v_intRow1, v_intCol2Sort) And Not v_blnAscending) Then
					For v_intColc = LBound(r_arrSort, 2) To v_intDim2UBound
						v_varTemp = r_arrSort(v_intRow2, v_intColc)
						r_arrSort(v_intRow2, v_intColc) = r_arrSort(v_intRow1, v_intColc)
						r_arrSort(v_intRow1, v_intColc) = v_varTemp
					Next v_intColc
				End If
			Next v_intRow2
		Next v_intRow1

		' The array is already sorted through the ByRef parameter; returning it also lets callers
		' use the result as a value.
		ArraySort = r_arrSort
	End Function


	''' <summary>
	''' DBNull becomes an empty string; any other value is returned through the String return type
	''' and so converted to text.
	''' </summary>
	Public Function CharacterCheck(ByVal value) As String
		CharacterCheck = IIf(IsDBNull(value), "", value)
	End Function

	''' <summary>
	''' Empties the builder and shrinks its buffer back to 16 characters instead of keeping a large
	''' one for reuse. Length must be zeroed first, because .NET rejects a Capacity below the
	''' current Length.
	''' </summary>
	Public Sub Clear(ByVal stringBuilder As System.Text.StringBuilder)
		stringBuilder.Length = 0
		stringBuilder.Capacity = 16
	End Sub

	''' <summary>
	''' Extension method that gives the combo a new Appearance with a white background. Because the
	''' whole Appearance object is replaced, any other settings on the previous appearance are
	''' dropped.
	''' </summary>
	<System.Runtime.CompilerServices.Extension()> Public Sub SetDefaultBackColor(ByVal uc As UltraCombo)

		Dim ap As Appearance = New Appearance
		ap.BackColor = System.Drawing.Color.White
		uc.Appearance = ap

	End Sub

	''' <summary>
	''' Asks for confirmation and, only on Yes, deletes rows from LockTable. With allLocks every row
	''' goes, including other users' locks, which is why that prompt tells everyone to leave first.
	''' Otherwise only rows whose StaID equals the current user's UserID are removed.
	''' </summary>
	Public Sub ClearLocks(allLocks As Boolean)

		Dim str_Prompt As String
		If allLocks Then
			str_Prompt = "This option will remove ALL registered locks, from the internal Locks table." _
					   & vbCrLf _
					   & vbCrLf _
					   & "WARNING: Make sure all Users have exited Results, before continuing!" _
					   & vbCrLf _
					   & vbCrLf _
					   & "Do you want to proceed with clearing/releasing all record locks for all system Users?"
		Else
			str_Prompt = "This option will remove registered locks, for the current user, from the internal Locks table." _
					   & vbCrLf _
					   & vbCrLf _
					   & "Do you want to proceed with clearing/releasing all record locks for the current User ID '" & Program.Security.ProperUserID & "'?"
		End If
		If MsgBox(str_Prompt, vbQuestion + vbYesNo, "Clear Record Locks") = vbYes Then
			Dim str_SQL As String
			If allLocks Then
				str_SQL = "DELETE FROM LockTable"
			Else
				str_SQL = "DELETE FROM LockTable WHERE StaID = " & SQLString(Program.Security.UserID)
			End If
			Program.CommonDB.ExecuteSQL(str_SQL)
			MsgBox("Locks have been cleared / released!", vbExclamation + vbOKOnly, "Clear Record Locks")
		End If

	End Sub

	''' <summary>
	''' Returns the value as a Date when IsDate accepts it. Otherwise it returns the uninitialised
	''' Date value (Date.MinValue), which IsEmptyDate in turn treats as empty. IIf evaluates both
	''' branches before choosing.
	''' </summary>
	Public Function DateCheck(ByVal v_varValue) As Date
		'-----------------------------------------------------------------------------
		'Check Value for valid date
		'-----------------------------------------------------------------------------
		Dim v_dtmEmptyDate As Date
		Return IIf(IsDBNull(v_varValue) Or Not IsDate(v_varValue), v_dtmEmptyDate, v_varValue)
	End Function

	''' <summary>
	''' Reloads one contact and rewrites its derived columns. Soundex keys are rebuilt for non-blank
	''' first, last and company names. AllPhoneNumbers and CityStateZip are always rebuilt.
	''' FullName, Salutation and DisplayName are filled only when blank, the Added stamps only when
	''' AddedBy is null, and the Updated stamps every time. Each change goes both into the Arrayset
	''' field and, as "Column = literal, ", into v_strUpd, which becomes the SET list of one UPDATE
	''' per row.
	''' </summary>
	Public Sub FixData(ByRef v_lngContactID As Long, Optional ByRef r_strQbiExpImp As String = "")
		'-----------------------------------------------------------------------------
		' Recalc AllPhoneNumbers, CityStateZip, FullName, and Import User Info if missing
		'-----------------------------------------------------------------------------
		Dim v_strSQL As String
		Dim R_rstContacts As CommonDBLayer.Arrayset = Nothing
		Dim v_blnOldContinuousConnection As Boolean
		Dim v_strUpd As String = ""

		' Without a CommonDB connection the routine shows a message and changes nothing.
		If CommonDB Is Nothing Then
			MsgBox("CD Nothing")
			Exit Sub
		End If

		' The connection is held open for the SELECT and the per-row UPDATEs, and the caller's
		' setting is put back at the end.
		v_blnOldContinuousConnection = CommonDB.ContinuousConnection
		CommonDB.ContinuousConnection = True
		Dim v_sql As String = "Prefix, FirstName, SoundExFirstName, SoundExLastName, LastName, MiddleName, Suffix, ContactID, CompanyName, SoundExCompanyName, FullName, Salutation, " &
								"QBI_ImportBy, QBI_ImportOn, AddedBy, AddedOn, DisplayName, QBI_ExportBy, QBI_ExportOn, " &
								"PhoneWork, PhoneWorkExt, PhoneHome, PhoneHomeExt, PhoneFax, PhoneFaxExt, PhoneMobile, PhoneMobileExt, PhonePager, PhonePagerExt, PhoneOther, PhoneOtherExt, AllPhoneNumbers, City, State, Zipcode, CityStateZip, Updatedby, Updatedon "
		' The ID is concatenated as a bare number, so the loop below runs once per row with that
		' ContactID.
		v_strSQL = "SELECT " & v_sql & " FROM results_contacts WHERE contactid = " & v_lngContactID
		If CommonDB.OpenArraySet(v_strSQL, R_rstContacts) Then
			With R_rstContacts
				If Not .IsEmptySet Then
					.MoveFirst()
					Do While Not .EOF
						' DoEvents lets queued UI messages run between rows, which keeps the
						' window responsive during the update.
						Application.DoEvents()


						' Len is used as a Boolean here: any non-zero length counts as True. A
						' blank name therefore keeps its existing soundex value.
						If Len(Trim(.Fields!firstname.Value.ToString)) Then
							.Fields("SoundExFirstName").Value = Soundex(.Fields("firstname").value)
							v_strUpd &= "SoundExFirstName = " & SQLString(.Fields("SoundExFirstName").Value) & ", "
						End If
						If Len(Trim(.Fields!lastname.Value.ToString)) Then
							.Fields("SoundExLastName").Value = Soundex(.Fields("lastname").value)
							v_strUpd &= "SoundExLastName = " & SQLString(.Fields("SoundExLastName").Value) & ", "
						End If
						If Len(Trim(.Fields!companyname.Value.ToString)) Then
							.Fields("SoundExCompanyName").Value = Soundex(.Fields("companyname").value)
							v_strUpd &= "SoundExCompanyName = " & SQLString(.Fields("SoundExCompanyName").Value) & ", "
						End If
						' These helpers receive the whole Arrayset positioned on the current row,
						' including the field values already changed above in this pass.
						.Fields("AllPhoneNumbers").Value = SWResults.SetAllPhoneNumbers(R_rstContacts)
						v_strUpd &= "AllPhoneNumbers = " & SQLString(.Fields("AllPhoneNumbers").Value) & ", "
						.Fields("CityStateZip").Value = SWResults.SetCityStateZip(R_rstContacts)
						v_strUpd &= "CityStateZip = " & SQLString(.Fields("CityStateZip").Value) & ", "
						' FullName is filled before Salutation is computed, because
						' SetDefaultSalutation is given the FullName field and would otherwise
						' receive the blank value.
						If Len(Trim(.Fields!FullName.Value)) = 0 Then
							.Fields("FullName").Value = SWResults.SetDefaultFullName(R_rstContacts)
							v_strUpd &= "FullName = " & SQLString(.Fields("FullName").Value) & ", "
						End If
						If Len(Trim(.Fields!Salutation.Value)) = 0 Then
							.Fields("Salutation").Value = SWResults.SetDefaultSalutation(.Fields("firstname").value.ToString, .Fields("lastname").value.ToString, .Fields("Prefix").value.ToString, .Fields("FullName").value.ToString)
							v_strUpd &= "Salutation = " & SQLString(.Fields("Salutation").Value) & ", "
						End If
						If Len(Trim(.Fields!DisplayName.Value)) = 0 Then
							.Fields("DisplayName").Value = SWResults.SetDefaultDisplayName(R_rstContacts)
							v_strUpd &= "DisplayName = " & SQLString(.Fields("DisplayName").Value) & ", "
						End If
						' AddedBy and AddedOn are written only while AddedBy is still null.
						' AddedOn is stored as formatted text and then turned into a
						' database-specific literal by SQLDate.
						If IsDBNull(.Fields!Addedby.Value) Then
							.Fields("Addedby").Value = Program.Security.ProperUserID
							v_strUpd &= "Addedby = " & SQLString(.Fields("Addedby").Value) & ", "
							.Fields("AddedOn").Value = VB6.Format(Now, "yyyy/mm/dd hh:mm:ss AMPM")
							v_strUpd &= "AddedOn = " & SQLDate(Program.Sys.DB_Type, .Fields("AddedOn").Value) & ", "
						End If
						.Fields("UpdatedBy").Value = Program.Security.ProperUserID
						v_strUpd &= "UpdatedBy = " & SQLString(.Fields("UpdatedBy").Value) & ", "
						.Fields("UpdatedOn").Value = VB6.Format(Now, "yyyy/mm/dd hh:mm:ss AMPM")
						v_strUpd &= "UpdatedOn = " & SQLDate(Program.Sys.DB_Type, VB6.Format(Now, "yyyy/mm/dd hh:mm:ss AMPM"), VB6.Format(Now, "yyyy/mm/dd hh:mm:ss AMPM")) & ", "

						' "Imp" writes the import stamps. "SkipQBI" and "Nada" leave the QBI
						' columns alone. Every other value, including the default empty string,
						' writes the export stamps, and their ExportOn literal reuses the
						' UpdatedOn field value.
						If r_strQbiExpImp = "Imp" Then
							.Fields("QBI_ImportBy").Value = Program.Security.ProperUserID
							v_strUpd &= "QBI_ImportBy = " & SQLString(.Fields("QBI_ImportBy").Value) & ", "
							.Fields("QBI_ImportOn").Value = VB6.Format(Now, "yyyy/mm/dd hh:mm:ss AMPM")
							v_strUpd &= "QBI_ImportOn = " & SQLDate(Program.Sys.DB_Type, VB6.Format(Now, "yyyy/mm/dd hh:mm:ss AMPM")) & ", "
						ElseIf r_strQbiExpImp = "SkipQBI" Then
							'Do nada
						ElseIf r_strQbiExpImp <> "Nada" Then
							.Fields("QBI_ExportBy").Value = Program.Security.ProperUserID
							v_strUpd &= "QBI_ExportBy = " & SQLString(.Fields("QBI_ExportBy").Value) & ", "
							.Fields("QBI_ExportOn").Value = VB6.Format(Now, "yyyy/mm/dd hh:mm:ss AMPM")
							v_strUpd &= "QBI_ExportOn = " & SQLDate(Program.Sys.DB_Type, .Fields("UpdatedOn").Value) & ", "

						End If

						' Every branch leaves v_strUpd ending in ", ", which Left(..., Len - 2)
						' removes. AllPhoneNumbers, CityStateZip, UpdatedBy and UpdatedOn are
						' added on every pass, so the SET list is never empty.
						v_strSQL = "UPDATE Results_Contacts Set " & Left(v_strUpd, Len(v_strUpd) - 2)
						v_strSQL &= "WHERE  ContactID = " & v_lngContactID
						Program.CommonDB.ExecuteSQL(v_strSQL)

						.MoveNext()
					Loop
				End If
			End With
		End If
		CommonDB.ContinuousConnection = v_blnOldContinuousConnection
	End Sub

	''' <summary>
	''' DBNull, Nothing and the uninitialised Date value (what DateCheck returns for bad input)
	''' count as empty. Any other date counts as not empty, and so does any value IsDate rejects,
	''' such as "abc". The argument is taken ByRef but never changed.
	''' </summary>
	Public Function IsEmptyDate(ByRef dteDate) As Boolean
		'---------------------------------------------------------------------------------
		'Check for empty date
		'---------------------------------------------------------------------------------
		Dim dtmEmptyDate As Date
		If IsDBNull(dteDate) Then
			IsEmptyDate = True
		ElseIf dteDate Is Nothing Then
			IsEmptyDate = True
		ElseIf IsDate(dteDate) Then
			IsEmptyDate = (dteDate = dtmEmptyDate)
		Else
			IsEmptyDate = False
		End If
	End Function


	''' <summary>
	''' Compares late-bound through IIf, with both arguments already evaluated. On a tie value1 is
	''' returned. Mixed types follow VB Object comparison rules, e.g. Max(2, 10) is 10.
	''' </summary>
	Public Function Max(ByVal value1, ByVal value2)
		Max = IIf(value2 > value1, value2, value1)
	End Function

	''' <summary>
	''' Mirror of Max: returns value2 only when it is strictly smaller, so a tie returns value1.
	''' </summary>
	Public Function Min(ByVal value1, ByVal value2)
		Min = IIf(value2 < value1, value2, value1)
	End Function

	''' <summary>
	''' Numeric values pass through unchanged and anything else becomes the text Null, so the result
	''' can go unquoted into SQL. RecalcGeocoding relies on this for coordinates, where an empty
	''' slot from a failed lookup becomes Null.
	''' </summary>
	Public Function NCSQL(ByVal value) As Object
		NCSQL = IIf(IsNumeric(value), value, "Null")
	End Function

	''' <summary>
	''' Hands out the next id from a counter table and keeps it ahead of the real table's highest id
	''' unless v_blnForceSequence is True. With a counter row, the counter is bumped to counter+1
	''' and that value is returned. If MAX(field) then exceeds the old counter, the counter is set
	''' to MAX+1 and that is returned instead. Without a counter row, the result is MAX+1 when MAX
	''' is positive, else 1, and a counter row is inserted holding it. If the first read fails, 1 is
	''' returned and nothing is written.
	''' </summary>
	Public Function NewSeqID(ByRef r_objCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal v_strTableName As String, ByVal v_strFieldName As String, ByVal v_strSeqTableName As String, ByVal v_strSeqFieldName As String, Optional ByVal v_blnForceSequence As Boolean = False) As Integer
		'-----------------------------------------------------------------------------
		' Generate new unique sequence id
		'-----------------------------------------------------------------------------
		Dim v_strSQL As String
		Dim v_vntSeq As Object = Nothing
		Dim v_varID As Object = Nothing

		NewSeqID = 1
		v_strSQL = "SELECT " & v_strSeqFieldName & " FROM " & v_strSeqTableName
		If r_objCommonDB.OpenSQL(v_strSQL, v_vntSeq, Nothing, False) Then
			If Not IsNothing(v_vntSeq) Then
				' NumericCheck turns a null or non-numeric counter into 0, so such a row restarts
				' the sequence at 1.
				v_strSQL = "UPDATE " & v_strSeqTableName & " SET " & v_strSeqFieldName & " = " & NumericCheck(v_vntSeq(0, 0)) + 1
				r_objCommonDB.ExecuteSQL(v_strSQL)
				NewSeqID = NumericCheck(v_vntSeq(0, 0)) + 1
				If Not v_blnForceSequence Then
					v_strSQL = "SELECT Max(" & v_strFieldName & ") FROM " & v_strTableName
					If r_objCommonDB.OpenSQL(v_strSQL, v_varID, Nothing, False) Then
						If Not IsNothing(v_varID) Then
							' The table max is compared with the old counter, not the bumped one.
							' Example: counter 10 with table max 11 stores and returns 12, while
							' table max 10 keeps 11.
							If Val(NumericCheck(v_varID(0, 0))) > NumericCheck(v_vntSeq(0, 0)) Then
								v_strSQL = "UPDATE " & v_strSeqTableName & " SET " & v_strSeqFieldName & " = " & NumericCheck(v_varID(0, 0)) + 1
								r_objCommonDB.ExecuteSQL(v_strSQL)
								NewSeqID = NumericCheck(v_varID(0, 0)) + 1
							End If
						End If
					End If
				End If
			Else
				If Not v_blnForceSequence Then
					v_strSQL = "SELECT Max(" & v_strFieldName & ") FROM " & v_strTableName
					If r_objCommonDB.OpenSQL(v_strSQL, v_varID, Nothing, False) Then
						If Not IsNothing(v_varID) Then
							If Val(NumericCheck(v_varID(0, 0))) > 0 Then NewSeqID = NumericCheck(v_varID(0, 0)) + 1
						End If
					End If
				End If
				v_strSQL = "INSERT INTO " & v_strSeqTableName & " (" & v_strSeqFieldName & ") VALUES (" & NewSeqID & ")"
				r_objCommonDB.ExecuteSQL(v_strSQL)
			End If
		End If
	End Function

	''' <summary>
	''' Returns 0 for DBNull or anything IsNumeric rejects, otherwise the value as a Double: "12.5"
	''' gives 12.5 and "" gives 0.
	''' </summary>
	Public Function NumericCheck(ByVal value) As Double
		NumericCheck = IIf(IsDBNull(value) Or Not IsNumeric(value), 0, value)
	End Function

	''' <summary>
	''' Formats dates for Oracle databases.
	''' 
	''' If v_dtmDate is not a date, return the string "Null".
	''' </summary>
	''' <param name="v_dtmDate">The date to convert</param>
	''' <returns>The date formatted as a string.</returns>
	Public Function OracleDate(v_dtmDate, Optional v_dtmTime = Nothing) As String
		' Uses TO_DATE with an explicit mask. The month is written as an abbreviated name (MMM) to
		' meet the MON element, and the time has no AM/PM marker, which matches the 24-hour HH24
		' mask. Non-dates give the text Null, the same contract as AccessDate and SQLServerDate.
		If IsDate(v_dtmDate) Then
			If IsNothing(v_dtmTime) Then
				OracleDate = "TO_DATE('" & VB6.Format(v_dtmDate, "DD-MMM-YYYY") & "','DD-MON-YYYY')"
			Else
				OracleDate = "TO_DATE('" & VB6.Format(v_dtmDate, "DD-MMM-YYYY") & " " & VB6.Format(v_dtmTime, "Hh:Nn:Ss") & "','DD-MON-YYYY HH24:MI:SS')"
			End If
		Else
			OracleDate = "Null"
		End If
	End Function

	''' <summary>
	''' Trims the input, then prepends pad characters until the text reaches v_intLength. Text that
	''' is already longer is returned whole, never cut. v_strPadChar is converted to a Char for the
	''' String constructor, so only its first character is used, and an empty pad falls back to a
	''' space. Example: PadLeft(" 42", 5, "0") gives "00042".
	''' </summary>
	Public Function PadLeft(ByVal v_varString As Object, ByVal v_intLength As Integer, Optional ByVal v_strPadChar As String = " ") As String
		'-----------------------------------------------------------------------------
		'Pad Left
		'-----------------------------------------------------------------------------
		Dim v_strTrim As String
		v_varString = Trim(v_varString)
		If Len(v_strPadChar) = 0 Then v_strPadChar = " "
		If VarType(v_varString) <> vbString Then
			v_strTrim = Str(v_varString)
		Else
			v_strTrim = v_varString
		End If
		If v_intLength >= Len(v_strTrim) Then
			PadLeft = New String(CStr(v_strPadChar), CInt(v_intLength - Len(v_strTrim))) & v_strTrim
		Else
			PadLeft = v_strTrim
		End If
	End Function

	''' <summary>
	''' Same rules as PadLeft, with the padding appended instead: PadRight("ab", 4, "*") gives
	''' "ab**", and text longer than v_intLength is returned unchanged.
	''' </summary>
	Public Function PadRight(ByVal v_varString As Object, ByVal v_intLength As Integer, Optional ByVal v_strPadChar As String = " ") As String
		'-----------------------------------------------------------------------------
		'Pad Right
		'-----------------------------------------------------------------------------
		Dim v_strTrim As String
		v_varString = Trim(v_varString)
		If Len(v_strPadChar) = 0 Then v_strPadChar = " "
		If VarType(v_varString) <> vbString Then
			v_strTrim = Str(v_varString)
		Else
			v_strTrim = v_varString
		End If
		If v_intLength >= Len(v_strTrim) Then
			PadRight = v_strTrim & New String(CStr(v_strPadChar), CInt(v_intLength - Len(v_strTrim)))
		Else
			PadRight = v_strTrim
		End If
	End Function

	''' <summary>
	''' Transforms the given full name of type Prefix, First, Middle, Last, Last Suffix into its individual parts.
	''' </summary>
	''' <param name="v_strFullName">The full name to be parsed.</param>
	''' <param name="r_strPrefix">String passed by reference to store the prefix.</param>
	''' <param name="r_strFirst">String passed by reference to store the first name.</param>
	''' <param name="r_strMiddle">String passed by reference to store the middle name.</param>
	''' <param name="r_strLast">String passed by reference to store the last name.</param>
	''' <param name="r_strSuffix">String passed by reference to store the suffix.</param>
	''' <param name="r_strSalutation">String passed by reference to store the salutation.</param>
	''' <param name="v_strPrefixList">A string list defining which phrases indicate prefixes. If left null, uses a very restrictive default.</param>
	''' <param name="v_strSuffixList">A string list defining which phrases indicate suffixes. If left null, uses a very restrictive default.</param>
	Public Sub ParseName(ByVal v_strFullName As String, ByRef r_strPrefix As String, ByRef r_strFirst As String, ByRef r_strMiddle As String, ByRef r_strLast As String, ByRef r_strSuffix As String, ByRef r_strSalutation As String, Optional v_strPrefixList As String = "", Optional v_strSuffixList As String = "")
		' v_strWord is read by 1-based word position, so slot 0 stays empty. v_strWordx holds the
		' words that the comma branch moves to the end.
		Dim v_strWord(20) As String
		Dim v_strWordx(20) As String
		Dim v_intLastFixPos As Integer
		Dim v_intWord As Integer
		Dim v_intWords As Integer
		Dim v_intFirstFixPos As Integer
		Dim v_blnFoundComma As Boolean
		Dim i As Integer
		Dim v_intWords2Move As Integer
		Dim v_strName As String = v_strFullName

		' Both lists are slash-delimited with a slash at each end and are upper-cased. A
		' caller-supplied list replaces the default rather than adding to it. "&" and "AND" appear
		' in both defaults, so a joined form such as "Mr & Mrs" can be consumed as prefix words.
		If v_strPrefixList = "" Then v_strPrefixList = "/&/and/Mr/Ms/Mrs/Miss/Misses/Rabbi/Congressman/General/Prof/Capt/Lt/Dr/Rev/Esq/Esquire/Captain/CAPT/CPT/MAJ/GEN/LTC/LCDR/CDR/COL/SGT/SSGT/ADM/PVT/PFC/Pastor/Minister/Bishop/Father/"
		v_strPrefixList = UCase(v_strPrefixList)
		If v_strSuffixList = "" Then v_strSuffixList = "/&/and/Jr/Sr/cpa/PhD/DDS/III/MBA/MA/BA/BS/DDE/Esq/Esquire/"
		v_strSuffixList = UCase(v_strSuffixList)

		v_intLastFixPos = 0
		v_intWords = 0
		v_intFirstFixPos = 0
		v_blnFoundComma = False

		'Remove words from front of string one by one
		For v_intWord = 1 To 19
			' StripWord is called 19 times on the remaining name text, so at most 19 words are
			' taken, and v_intWords counts only the non-empty results.
			StripWord(v_strWord(v_intWord), v_strName)
			If Len(v_strWord(v_intWord)) > 0 Then
				v_intWords = v_intWords + 1
				'Last Fix Pos not seting properly if the word has a period in it (ie. "Jr.,") so.....
				If Right(v_strWord(v_intWord), 1) = "," And v_intLastFixPos = 0 Then
					'Make sure comma isn't the first character in the string (special case)
					If v_intWord = 1 Or (v_intWord = 2 And v_strWord(v_intWord) = ",") Then
						' A comma on the first word, or a lone "," as the second word, marks
						' "Last, First ..." order. The comma is cut and the order is flagged, e.g.
						' "Smith," in "Smith, John A" becomes "Smith".
						v_strWord(v_intWord) = RTrim(Left(v_strWord(v_intWord), Len(v_strWord(v_intWord)) - 1))
						v_blnFoundComma = True
					Else
						If v_blnFoundComma = False Then

							' A later comma, as in "John Smith, Jr.", fixes the last-name position
							' at that word, but only when no leading comma was seen. A lone ","
							' word moves the position back to the word before it.
							v_intLastFixPos = v_intWord
						End If
						If v_strWord(v_intWord) = "," Then
							v_intLastFixPos = v_intWord - 1
						End If
					End If
				End If
			End If

		Next v_intWord

		' Comma order is rotated into natural order. Word 1 is the last name, and any words right
		' after it that IsWordAFix finds in the suffix list move with it to the end, while the
		' remaining words shift to the front. Example: "Smith, John A" gives Smith, John, A, and
		' with no suffix after Smith one word moves, giving John, A, Smith: first John, middle A,
		' last Smith.
		If v_blnFoundComma Then
			v_intLastFixPos = 0
			r_strLast = v_strWord(1)
			v_strWordx(1) = v_strWord(1)
			v_intWord = 2

			Do While IsWordAFix(v_strWord(v_intWord), v_strSuffixList)
				v_strWordx(v_intWord) = v_strWord(v_intWord)
				v_intWord = v_intWord + 1
			Loop
			v_intWords2Move = v_intWord - 1
			For v_intWord = v_intWords2Move + 1 To v_intWords
				v_strWord(v_intWord - v_intWords2Move) = v_strWord(v_intWord)
			Next v_intWord
			v_intFirstFixPos = v_intWords - v_intWords2Move
			For v_intWord = 1 To v_intWords2Move
				v_strWord(v_intWord + v_intFirstFixPos) = v_strWordx(v_intWord)
			Next v_intWord
		End If

		'Define last fix position
		If v_intLastFixPos = 0 Then v_intLastFixPos = v_intWords
		' Trailing suffix words are peeled off from the right. In "Dr John Smith Jr", when
		' IsWordAFix matches Jr, the last position moves from 4 to 3 and Jr becomes the suffix.
		Do While IsWordAFix(v_strWord(v_intLastFixPos), v_strSuffixList)
			v_intLastFixPos = v_intLastFixPos - 1
		Loop

		'Define first fix position
		r_strPrefix = ""
		v_intFirstFixPos = 1
		' Leading prefix words are skipped from the left. In the same example, when Dr matches,
		' the prefix is "Dr" and the first name is at position 2.
		Do While IsWordAFix(v_strWord(v_intFirstFixPos), v_strPrefixList)
			v_intFirstFixPos = v_intFirstFixPos + 1
		Loop

		'Define prefix
		r_strPrefix = ""
		For i = 1 To v_intFirstFixPos - 1
			r_strPrefix = r_strPrefix & v_strWord(i) & " "
		Next i
		r_strPrefix = Trim(r_strPrefix)

		'Define suffix
		r_strSuffix = ""
		For i = v_intLastFixPos + 1 To v_intWords
			r_strSuffix = r_strSuffix & v_strWord(i) & " "
		Next i
		r_strSuffix = Trim(r_strSuffix)

		'Define first name
		r_strFirst = v_strWord(v_intFirstFixPos)

		'Define last name
		If v_intFirstFixPos <> v_intLastFixPos Then
			r_strLast = v_strWord(v_intLastFixPos)
		End If
		' A last name taken from a word such as "Smith," in "John Smith, Jr." loses its trailing
		' comma here.
		If Right(r_strLast, 1) = "," Then r_strLast = RTrim(Left(r_strLast, Len(r_strLast) - 1))

		'Define middle name
		r_strMiddle = ""
		For i = v_intFirstFixPos + 1 To v_intLastFixPos - 1
			r_strMiddle = r_strMiddle & v_strWord(i) & " "
		Next i
		r_strMiddle = Trim(r_strMiddle)

		'Set salutation
		r_strSalutation = SWResults.SetDefaultSalutation(r_strFirst, r_strLast, r_strPrefix, v_strFullName)

		'DB Field Lengths
		r_strPrefix = Left(r_strPrefix, 10)
		r_strFirst = Left(r_strFirst, 30)
		r_strMiddle = Left(r_strMiddle, 30)
		r_strLast = Left(r_strLast, 30)
		r_strSuffix = Left(r_strSuffix, 10)
		r_strSalutation = Left(r_strSalutation, 60)
	End Sub

	''' <summary>
	''' Returns a copy of a zero-based 2-D array without row r_intRow2Remove, with later rows moved
	''' up; the caller must assign the result back. Removing from a one-row array returns Nothing,
	''' which AddRow accepts as an empty array. Example: with rows 0, 1 and 2, removing row 1 puts
	''' the old rows 0 and 2 at indexes 0 and 1.
	''' </summary>
	Public Function RemoveRow(ByRef r_arrArray As Object, ByVal r_intRow2Remove As Integer)
		'-----------------------------------------------------------------------------
		'Remove Row from array
		'-----------------------------------------------------------------------------
		Dim o_arrNew(,)
		Dim v_intRow As Integer
		Dim v_intCol As Integer
		Dim vc As Integer
		Dim v_intUBound1 As Integer
		Dim v_intUBound2 As Integer
		Dim v_intNew As Integer

		'Get current dimensions of array
		v_intUBound1 = UBound(r_arrArray, 1)
		v_intNew = v_intUBound1 - 1
		v_intUBound2 = UBound(r_arrArray, 2)
		'Define new array
		If v_intNew < 0 Then
			o_arrNew = Nothing
		Else
			ReDim o_arrNew(v_intNew, v_intUBound2)
			' vc is the last filled target row. It starts at -1 so the first kept row lands at
			' index 0.
			vc = -1
			For v_intRow = 0 To v_intUBound1
				If v_intRow <> r_intRow2Remove Then
					'Loop through old array and copy values to new array
					vc = vc + 1
					For v_intCol = 0 To v_intUBound2
						If VarType(r_arrArray(v_intRow, v_intCol)) = vbObject Then
							o_arrNew(vc, v_intCol) = r_arrArray(v_intRow, v_intCol)
						Else
							o_arrNew(vc, v_intCol) = r_arrArray(v_intRow, v_intCol)
						End If
					Next v_intCol
				End If
			Next v_intRow
		End If
		RemoveRow = o_arrNew
	End Function

	''' <summary>
	''' Opens the online help page through the shell, which hands the address to the default
	''' browser; the parent control is not consulted.
	''' </summary>
	Public Sub ResultsHelp(ByVal parent As Control)
		System.Diagnostics.Process.Start("https://help.example/v20/UserHelp/index.htm")
	End Sub

	''' <summary>
	''' Round a double d based on the given decimal position.
	''' </summary>
	''' <param name="v_dblNumber">The number to round</param>
	''' <param name="v_intDecPos">The decimal place to round</param>
	Public Function Round(ByVal v_dblNumber As Double, ByVal v_intDecPos As Integer) As Double

		Dim v_dblRoundNum As Double

		' Builds the half unit for the requested place as text: 2 places gives "0.005". It is
		' added for positive numbers and subtracted otherwise, and then Truncate cuts the digits,
		' which rounds halves away from zero. Example: 1.006 becomes 1.011 and then 1.01; 2.5 with
		' 0 places becomes 3; -1.234 becomes -1.239 and then -1.23.
		v_dblRoundNum = Val("0." & New String("0", CInt(v_intDecPos)) & "5")

		If v_dblNumber > 0# Then
			v_dblNumber = v_dblNumber + v_dblRoundNum
		Else
			v_dblNumber = v_dblNumber - v_dblRoundNum
		End If
		Round = Truncate(v_dblNumber, v_intDecPos)
	End Function

	''' <summary>
	''' Produces a phonetic key of exactly 10 characters. The first letter is kept as is, then
	''' consonant groups become digits: B F P V=1, C G J K Q S X Z=2, D T=3, L=4, M N=5, R=6.
	''' Vowels, H, W, Y, punctuation and any other characters are skipped. A digit equal to the last
	''' character appended is also skipped, so vowels do not separate repeats: "PAPA" gives "P1".
	''' Example: "table" gives "T14" followed by spaces.
	''' </summary>
	Public Function Soundex(ByVal value As String) As String
		'---------------------------------------------------------------------------------
		'Produce soundex
		'---------------------------------------------------------------------------------
		Dim v_intLen As Integer
		Dim v_intPos As Integer
		Dim v_strTemp As String
		Dim v_strChar As String

		If Len(Trim(value)) = 0 Then Soundex = Space(v_intLen)
		v_intLen = 10
		value = UCase(Trim(value))
		v_strTemp = Left(value, 1)
		For v_intPos = 2 To Len(value)
			' Codes stop being added once the key holds 10 characters, so the remaining letters of
			' a long name have no effect.
			If Len(v_strTemp) >= v_intLen Then Exit For
			v_strChar = Mid(value, v_intPos, 1)
			Select Case v_strChar
				Case "A", "E", "H", "I", "O", "U", "W", "Y", ",", ".", ";", "-"
				Case "B", "F", "P", "V"
					v_strTemp = v_strTemp & IIf(Right(v_strTemp, 1) <> "1", "1", "")
				Case "C", "G", "J", "K", "Q", "S", "X", "Z"
					v_strTemp = v_strTemp & IIf(Right(v_strTemp, 1) <> "2", "2", "")
				Case "D", "T"
					v_strTemp = v_strTemp & IIf(Right(v_strTemp, 1) <> "3", "3", "")
				Case "L"
					v_strTemp = v_strTemp & IIf(Right(v_strTemp, 1) <> "4", "4", "")
				Case "M", "N"
					v_strTemp = v_strTemp & IIf(Right(v_strTemp, 1) <> "5", "5", "")
				Case "R"
					v_strTemp = v_strTemp & IIf(Right(v_strTemp, 1) <> "6", "6", "")
			End Select
		Next
		' Padding and then cutting guarantees exactly 10 characters, so blank input yields 10
		' spaces.
		Soundex = Left(v_strTemp & Space(v_intLen), v_intLen)
	End Function

	''' <summary>
	''' Generates the commmes string to convert a date to a SQL date field given the type.
	''' </summary>
	''' <param name="v_intDBType">The Results database type number.</param>
	''' <param name="v_dtmDate">The DateTime date.</param>
	''' <param name="v_dtmTime">The DateTime time (optional)</param>
	Public Function SQLDate(ByVal v_intDBType As Integer, ByVal v_dtmDate As Object, Optional ByVal v_dtmTime As Object = Nothing) As String
		SQLDate = ""
		' An unknown database type leaves the empty string. A time is passed on only when
		' supplied, which gives a date-and-time literal.
		Select Case v_intDBType
			Case ResultsSystem.DB_TYPE_TYPE.DBAccess
				If Not IsNothing(v_dtmTime) Then
					SQLDate = AccessDate(v_dtmDate, v_dtmTime)
				Else
					SQLDate = AccessDate(v_dtmDate)
				End If
			Case ResultsSystem.DB_TYPE_TYPE.DBOracle
				If Not IsNothing(v_dtmTime) Then
					SQLDate = OracleDate(v_dtmDate, v_dtmTime)
				Else
					SQLDate = OracleDate(v_dtmDate)
				End If
			Case ResultsSystem.DB_TYPE_TYPE.DBSqlServer
				If Not IsNothing(v_dtmTime) Then
					SQLDate = SQLServerDate(v_dtmDate, v_dtmTime)
				Else
					SQLDate = SQLServerDate(v_dtmDate)
				End If
		End Select
		' Any result containing 1899 is replaced with Null. That covers the zero value of OLE
		' Automation dates and also any real date in that year. The text Null from the helpers
		' passes through unchanged.
		If InStr(SQLDate, "1899") > 0 Then SQLDate = "Null"
	End Function

	''' <summary>
	''' replace null date with NULL:
	''' </summary>
	''' <param name="l_strTx">The text to check</param>
	Public Function Null1899(ByVal l_strTx As String) As String
		' Applies the same 1899 test to any prepared text: if 1899 appears anywhere, the whole
		' text becomes the SQL null keyword.
		Null1899 = IIf(InStr(l_strTx, "1899") > 0, "NulL", l_strTx)
	End Function

	Public Function SQLServerDate(ByVal v_dtmDate, Optional ByVal v_dtmTime = Nothing) As String
		' Writes a CONVERT literal with the date as YYYY/MM/DD and, when given, a 24-hour time.
		' Non-dates give the text Null.
		If IsDate(v_dtmDate) Then
			If IsNothing(v_dtmTime) Then
				SQLServerDate = "CONVERT(DateTime,'" & VB6.Format(v_dtmDate, "YYYY/MM/DD") & "',101)"
			Else
				SQLServerDate = "CONVERT(DateTime,'" & VB6.Format(v_dtmDate, "YYYY/MM/DD") & " " & VB6.Format(v_dtmTime, "Hh:Nn:Ss") & "',101)"
			End If
		Else
			SQLServerDate = "Null"
		End If
	End Function

	Public Function SQLWildCard() As String
		'---------------------------------------------------------------------------------
		'Set wildcard based on database type
		'---------------------------------------------------------------------------------
		Return SQLWildCard(Program.Sys.DB_Type, False)
	End Function

	Public Function SQLWildCard(dbType As Integer, Optional addApostrophe As Boolean = False) As String
		' Returns the % wildcard for every database type, since dbType is not used here.
		' addApostrophe appends the closing quote for callers that build a quoted LIKE pattern.
		Return "%" & IIf(addApostrophe, "'", "")
	End Function

	''' <summary>
	''' Send in full file path and get the file part returned.
	''' </summary>
	Public Function StripPath(ByVal sfile As String, Optional ByRef sJustName As String = "") As String
		' Scans backward for the last backslash. "C:\Data\file.txt" returns "C:\Data\", keeping
		' the trailing backslash, and sets sJustName to "file.txt". With no backslash it returns
		' an empty string and the whole input as the name; forward slashes are not treated as
		' separators.
		Dim iPos As Integer

		iPos = Len(sfile)
		Do While iPos > 0
			If Mid(sfile, iPos, 1) = "\" Then
				Exit Do
			End If
			iPos = iPos - 1
		Loop
		sJustName = Mid(sfile, iPos + 1)
		StripPath = Left(sfile, iPos)
	End Function

	''' <summary>
	''' Truncate numbers in the given decimal position
	''' </summary>
	''' <param name="v_dblNumber">The number to truncate</param>
	''' <param name="v_intDecPos">The decimal place to truncate</param>
	Public Function Truncate(ByVal v_dblNumber As Double, ByVal v_intDecPos As Integer) As Double
		Dim v_strNum As String
		Dim v_intPos As Integer

		' Formats with up to 19 decimals in invariant culture so the separator is always a period,
		' then keeps v_intDecPos characters after it. Val reads the text back with a period in any
		' culture. Example: 3.14159 with 2 places gives "3.14". A whole number has no period and
		' is returned as is, and 0.5 formats as ".5", which Val still reads.
		v_strNum = v_dblNumber.ToString("#.###################", System.Globalization.CultureInfo.InvariantCulture)
		v_intPos = InStr(1, v_strNum, ".", CompareMethod.Text)
		If v_intPos > 0 Then v_strNum = Mid(v_strNum, 1, v_intPos) & Mid(v_strNum, v_intPos + 1, v_intDecPos)
		Return Val(v_strNum)
	End Function

	''' <summary>
	''' Adds proper markup to the given SQL field name to allow it to query correctly.
	''' </summary>
	''' <param name="value">The field to wrap.</param>
	''' <param name="dbType">The Results database type number.</param>
	''' <param name="isCrystalReportsFormatted">Optional, set to true if the fields names are to be formatted for Crystal Reports.</param>
	''' <returns>The wrapped field.</returns>
	Public Function WrapField(value As String, dbType As Integer, Optional isCrystalReportsFormatted As Boolean = False) As String
		WrapField = ""
		' Only Access field names get square brackets, and not when formatting for Crystal
		' Reports. Oracle and SQL Server names come back unchanged, and an unknown type returns
		' the empty string.
		Select Case dbType
			Case ResultsSystem.DB_TYPE_TYPE.DBAccess
				If Not isCrystalReportsFormatted Then
					WrapField = "[" & value & "]"
				Else
					WrapField = value
				End If
			Case ResultsSystem.DB_TYPE_TYPE.DBOracle
				WrapField = value
			Case ResultsSystem.DB_TYPE_TYPE.DBSqlServer
				WrapField = value
		End Select
	End Function

	''' <summary>
	''' Encrypts given string by simple Caesar shift.
	''' 	Used to encrypt passwords
	''' </summary>
	''' <param name="v_StrText">The string to be encrypted.</param>
	''' <returns>The encrypted string.</returns>
	Public Function xx_crypt(ByVal v_StrText As String) As String
		' Writes each character as two digits, its character code minus 23: "A" (65) becomes "42",
		' so "AB" becomes "4243". xx_uncrypt reads the pairs back and adds 23, so a round trip
		' holds only for codes from 23 to 122, where the result is exactly two digits. The count
		' of characters comes from the trimmed text.
		Dim l_strAsc As String
		Dim l_strChr As String
		Dim l_intLen As Integer
		Dim l_i As Integer

		l_strAsc = ""
		l_intLen = Len(Trim(v_StrText))
		For l_i = 1 To l_intLen
			l_strChr = Mid(v_StrText, l_i, 1)
			l_strAsc = l_strAsc & VB6.Format(Asc(l_strChr) - 23, "00")
		Next l_i
		xx_crypt = l_strAsc
	End Function

	''' <summary>
	''' Encrypts given string by randomly shifting.
	''' </summary>
	''' <param name="v_strWord">The string to be encrypted.</param>
	''' <param name="v_lngKey">The encryption key, set to seconds by default. Setting this eleswhere ensures that the output is constant.</param>
	''' <returns>The encrypted string.</returns>
	Public Function xx_crypt2(ByVal v_strWord As String, Optional ByVal v_lngKey As Integer = 0) As String
		' Uppercases and trims the text, draws an offset from 1 to 26 after seeding with the
		' current second plus v_lngKey, and writes the XX_MAP character at that offset first so
		' xx_uncrypt2 can recover it. Rnd(-1) followed by Randomize(offset) restarts the generator
		' repeatably, so the shifts depend only on the offset. For map position p and shift r from
		' 1 to 26, a = p + r - 26. When a >= 1 the output is map character a; otherwise it is map
		' character a + 26 inside a dash-marked run.
		Dim l_strEncrypt As String
		Dim l_intOffset As Integer
		Dim v_intLoop As Integer
		Dim v_intLen As Integer
		Dim v_strChar As String
		Dim v_blnDashUsed As Boolean
		Dim v_intAsc As Integer
		l_strEncrypt = ""

		v_strWord = Trim(UCase(v_strWord))
		Randomize(Second(TimeOfDay) + v_lngKey)
		l_intOffset = Int((26 * Rnd) + 1)

		l_strEncrypt = l_strEncrypt & Mid(XX_MAP, l_intOffset, 1)
		Rnd(-1)
		Randomize(l_intOffset)
		v_blnDashUsed = False
		v_intLen = Len(Trim(v_strWord))
		For v_intLoop = 1 To v_intLen
			v_strChar = Mid(v_strWord, v_intLoop, 1)
			v_intAsc = Int((26 * Rnd) + 1)
			v_intAsc = v_intAsc + InStr(XX_MAP, v_strChar) - 26
			If v_intAsc < 1 Then
				' One dash opens a run of wrapped characters and the next dash closes it, so
				' consecutive wrapped characters share a single pair of dashes. A run still open
				' at the end is left without a closing dash, which the reader handles because it
				' only toggles.
				If Not v_blnDashUsed Then v_blnDashUsed = True : l_strEncrypt = l_strEncrypt & "-"
				l_strEncrypt = l_strEncrypt & Mid(XX_MAP, v_intAsc + 26, 1)
			Else
				If v_blnDashUsed Then v_blnDashUsed = False : l_strEncrypt = l_strEncrypt & "-"
				l_strEncrypt = l_strEncrypt & Mid(XX_MAP, v_intAsc, 1)
			End If
		Next v_intLoop
		xx_crypt2 = l_strEncrypt
	End Function

	''' <summary>
	''' Encrypts given string by simple Caesar shift. Uses a higher shift rate than xx_crypt.
	''' 	Used to encrypt email passwords
	''' </summary>
	''' <param name="v_StrText">The string to be encrypted.</param>
	''' <returns>The encrypted string.</returns>
	Public Function xx_cryptHigh(ByVal v_StrText As String) As String
		' Same scheme as xx_crypt with 27 subtracted: "A" (65) becomes "38". Round trips through
		' xx_uncryptHigh hold for codes from 27 to 126, which stay two digits.
		Dim l_strAsc As String
		Dim l_strChr As String
		Dim l_intLen As Integer
		Dim l_i As Integer

		l_strAsc = ""
		l_intLen = Len(Trim(v_StrText))
		For l_i = 1 To l_intLen
			l_strChr = Mid(v_StrText, l_i, 1)
			l_strAsc = l_strAsc & VB6.Format(Asc(l_strChr) - 27, "00")
		Next l_i
		xx_cryptHigh = l_strAsc
	End Function

	''' <summary>
	''' Decrypts the given string from xx_crypt
	''' </summary>
	''' <param name="v_strText">The string to be decrypted</param>
	''' <returns>The decrypted string.</returns>
	Public Function xx_uncrypt(ByVal v_strText As String) As String
		' Reads the text two digits at a time and adds 23 to each pair: "4243" gives "AB". An odd
		' trailing digit is read as a single-digit pair.
		Dim l_strNum As String
		Dim l_intLen As Integer
		Dim l_i As Integer

		l_strNum = ""
		l_intLen = Len(Trim(v_strText))
		For l_i = 1 To l_intLen Step 2
			l_strNum = l_strNum & Chr(CInt(Val(Mid(v_strText, l_i, 2)) + 23))
		Next l_i
		xx_uncrypt = l_strNum
	End Function

	''' <summary>
	''' Decrypts the given string from xx_crypt2
	''' </summary>
	''' <param name="v_strWord">The string to be decrypted</param>
	''' <returns>The decrypted string.</returns>
	Public Function xx_uncrypt2(ByVal v_strWord As String) As String
		' Reads the offset from the first character's map position and reseeds exactly as
		' xx_crypt2 does after choosing it. Each later non-dash character then draws the same
		' shift in the same order. Dashes only toggle wrapped mode and use no draw, which matches
		' the encoder's one draw per source character.
		Dim v_intI As Integer
		Dim v_intLen As Integer
		Dim v_intUnEncrypt As Integer
		Dim v_strChar As String
		Dim v_blnDash As Boolean
		Dim v_intOffset As Integer

		xx_uncrypt2 = ""
		v_strWord = Trim(UCase(v_strWord))
		If Len(v_strWord) > 0 Then
			v_intOffset = InStr(XX_MAP, Mid(v_strWord, 1, 1))
			Rnd(-1)
			Randomize(v_intOffset)
			v_blnDash = False
			v_intLen = Len(Trim(v_strWord))
			For v_intI = 2 To v_intLen
				v_strChar = Mid(v_strWord, v_intI, 1)
				If v_strChar = "-" Then
					v_blnDash = Not v_blnDash
				Else
					If Not v_blnDash Then
						v_intUnEncrypt = InStr(XX_MAP, v_strChar)
					Else
						' In wrapped mode 26 is subtracted from the map position before the shift
						' is undone, which reverses the a + 26 step of the encoder.
						v_intUnEncrypt = InStr(XX_MAP, v_strChar) - 26
					End If
					v_intUnEncrypt = CInt(v_intUnEncrypt - (Int((26 * Rnd) + 1)) + 26)
					' A character missing from XX_MAP was encoded with position 0 and decodes to 0
					' here, so it is dropped; spaces inside the text are lost this way.
					If v_intUnEncrypt > 0 Then
						xx_uncrypt2 = xx_uncrypt2 & Mid(XX_MAP, v_intUnEncrypt, 1)
					End If
				End If
			Next v_intI
		End If
	End Function

	''' <summary>
	''' Decrypts the given string from xx_cryptHigh
	''' </summary>
	''' <param name="v_strText">The string to be decrypted</param>
	''' <returns>The decrypted string.</returns>
	Public Function xx_uncryptHigh(ByVal v_strText As String, Optional ByVal o_blnExtra As Boolean = False) As String
		Dim l_strNum As String
		Dim l_intLen As Integer
		Dim l_i As Integer
		Dim l_intExtra As Integer

		l_strNum = ""
		l_intLen = Len(Trim(v_strText))
		For l_i = 1 To l_intLen Step 2
			' With o_blnExtra each decoded character also gets a growing offset. The offset adds
			' (characters decoded so far + 1) Mod 4 + 1 and resets to 0 once it passes 20, giving
			' 2, 5, 9, 10, 12, 15, 19, 20 and then 0 for the ninth character. Without the flag
			' this is the exact inverse of xx_cryptHigh.
			If o_blnExtra Then
				l_intExtra = l_intExtra + (Len(l_strNum) + 1) Mod 4 + 1
				If l_intExtra > 20 Then l_intExtra = 0
			End If
			l_strNum = l_strNum & Chr(CInt(Val(Mid(v_strText, l_i, 2)) + 27 + l_intExtra))
		Next l_i
		xx_uncryptHigh = l_strNum
	End Function

	''' <summary>
	''' Generates a vCal that will export the given activity info.
	''' </summary>
	''' <param name="v_lngActivityID">The activity ID.</param>
	Public Sub ActivityInstantExport(ByVal v_lngActivityID As Integer)
		Dim v_intFile As Integer
		Dim v_strFileName As String
		Dim v_strSQL As String
		Dim v_objRstActivity As CommonDBLayer.Arrayset = Nothing
		Dim v_intPos As Integer
		Dim v_intPos2 As Integer
		Dim v_strLocation As String = ""
		Dim v_strNotes As String
		Dim v_intPriority As Integer
		Dim v_strSubject As String = ""
		Dim v_strCityStateZip As String
		Dim v_strPhone As String
		Dim v_objRstContacts As CommonDBLayer.Arrayset = Nothing

		v_strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = " & v_lngActivityID
		Program.CommonDB.OpenArraySet(v_strSQL, v_objRstActivity)

		'Attempt to put the location in the notes into the location field (yes, this is hacky, but if people store the location in the notes only...)
		v_strNotes = v_objRstActivity.Fields!Notes.Value
		' Pulls a location out of notes written as "Location: <place> Label ... . - <rest>". The
		' text between "Location:" and "Label" is trimmed into the location, and the notes are
		' reduced to what follows ". -". Example: "Location: Room 4 Label: Blue. - Call back"
		' gives location "Room 4" and notes "Call back".
		v_intPos = InStr(v_strNotes, "Location: ")
		If v_intPos > 0 Then v_intPos2 = InStr(v_intPos, v_strNotes, "Label")
		If v_intPos2 > 0 Then
			v_strLocation = Trim(Mid(v_strNotes, v_intPos + 9, (v_intPos2 - (v_intPos + 9))))
			v_intPos2 = InStr(v_intPos2, v_strNotes, ". -")
			v_strNotes = Trim(Mid(v_strNotes, v_intPos2 + 3))
		End If

		' A non-empty Location column overrides anything taken from the notes.
		If Len(v_objRstActivity.Fields!Location.Value) > 0 Then
			v_strLocation = v_objRstActivity.Fields!Location.Value
		End If

		' H maps to 2, L to 0, and any other priority code to 1 for the PRIORITY line.
		Select Case v_objRstActivity.Fields!Priority.Value
			Case "H"
				v_intPriority = 2
			Case "L"
				v_intPriority = 0
			Case Else
				v_intPriority = 1
		End Select

		' FreeFile supplies an unused VB file number. The file name is built from the user ID, so
		' each export by the same user overwrites the previous file.
		v_intFile = FreeFile()
		v_strFileName = Program.Sys.Configuration.DataDirectory & "ActivityExport" & Program.Security.ProperUserID & ".vcs"
		FileOpen(v_intFile, v_strFileName, OpenMode.Output, OpenAccess.Default, OpenShare.Default)

		PrintLine(v_intFile, "BEGIN:   VCALENDAR")
		PrintLine(v_intFile, "PRODID:-//Microsoft Corporation//Outlook 11.0 MIMEDIR//EN")
		PrintLine(v_intFile, "VERSION:1.0")
		PrintLine(v_intFile, "BEGIN: VEVENT")
		' Times are converted to UTC and given a Z suffix. A null start or end is written as
		' midnight of a fixed placeholder date.
		If IsDBNull(v_objRstActivity.Fields!StartDateTime.Value) Then
			PrintLine(v_intFile, "DTSTART:19000101T000000Z")
		Else
			PrintLine(v_intFile, "DTSTART:" & VB6.Format(QBIGlobals.LocalTimeToUTC(CDate(v_objRstActivity.Fields!StartDateTime.Value)), "yyyymmddThhnnss") & "Z")
		End If
		If IsDBNull(v_objRstActivity.Fields!EndDateTime.Value) Then
			PrintLine(v_intFile, "DTEND:19000101T000000Z")
		Else
			PrintLine(v_intFile, "DTEND:" & VB6.Format(QBIGlobals.LocalTimeToUTC(CDate(v_objRstActivity.Fields!EndDateTime.Value)), "yyyymmddThhnnss") & "Z")
		End If

		' With Program.isSYNOLIA, the location is rebuilt from the linked contact's address and
		' the summary becomes display name, work phone and activity ID. Otherwise the notes become
		' the description and the activity description becomes the summary. Here v_strSQL carries
		' extra column names for GetContactNameFromRecID, not a full statement.
		If Program.isSYNOLIA Then
			v_strSQL = ",AddressLine1,AddressLine2,City,State,ZipCode,Country,DisplayName,PhoneWork,PhoneWorkExt"
			GetContactNameFromRecID(CInt(v_objRstActivity.DefField("ContactID").Value), v_strSQL, v_objRstContacts)
			v_strCityStateZip = NullB(v_objRstContacts.DefField("City").Value) & " "
			v_strCityStateZip = IIf(v_strCityStateZip = "", "", "}") & v_strCityStateZip & " "
			v_strLocation = NullB(v_objRstContacts.DefField("AddressLine1").Value) & " "
			v_strLocation = v_strLocation & NullB(v_objRstContacts.DefField("AddressLine2").Value) & " "
			v_strLocation = v_strLocation & v_strCityStateZip & ", " & NullB(v_objRstContacts.DefField("State").Value) & " "
			v_strLocation = v_strLocation & NullB(v_objRstContacts.DefField("ZipCode").Value) & " " & NullB(v_objRstContacts.DefField("Country").Value)
			v_strLocation = Trim(v_strLocation)
			' Runs of spaces left by empty address parts are collapsed. The "}" marker before the
			' city is turned into a space only after that, so the space it produces is not merged
			' away.
			Do While InStr(v_strLocation, "  ") > 0
				v_strLocation = Replace(v_strLocation, "  ", " ")
			Loop
			v_strLocation = Replace(v_strLocation, "}", " ")
			PrintLine(v_intFile, "LOCATION;ENCODING=QUOTED-PRINTABLE:" & v_strLocation)
			' In this branch only the description goes through QP; the location and summary lines
			' are written as they are.
			PrintLine(v_intFile, "DESCRIPTION;ENCODING=QUOTED-PRINTABLE:" & QP(v_objRstActivity.Fields!Description.Value))
			v_strPhone = Trim(NullB(v_objRstContacts.DefField("PhoneWork").Value) & " " & NullB(v_objRstContacts.DefField("PhoneWorkExt").Value))
			v_strSubject = v_objRstContacts.DefField("DisplayName").Value & " " & v_strPhone & "  " & Trim(CStr(v_lngActivityID))
			PrintLine(v_intFile, "SUMMARY;ENCODING=QUOTED-PRINTABLE:" & v_strSubject)
		Else
			PrintLine(v_intFile, "LOCATION;ENCODING=QUOTED-PRINTABLE:" & v_strLocation)
			PrintLine(v_intFile, "DESCRIPTION;ENCODING=QUOTED-PRINTABLE:" & QP(v_strNotes))
			PrintLine(v_intFile, "SUMMARY;ENCODING=QUOTED-PRINTABLE:" & QP(v_objRstActivity.Fields!Description.Value))

		End If

		' Str puts a leading space before non-negative numbers and Trim removes it, so the line
		' reads e.g. "PRIORITY:2".
		PrintLine(v_intFile, "PRIORITY:" & Trim(Str(v_intPriority)))
		PrintLine(v_intFile, "End: VEVENT")
		PrintLine(v_intFile, "End: VCALENDAR")
		FileClose(v_intFile)

		' The file is handed to OpenAnyFile only after FileClose, so it is complete when opened.
		OpenAnyFile(v_strFileName)
	End Sub

#Region "Contact Export"

	''' <summary>
	''' Writes a vCard 2.1 for a contact, or for an associate when v_lngAssociateID is positive, to
	''' a per-user file in the data directory and then opens it. The same column names are read from
	''' whichever table is queried.
	''' </summary>
	Public Sub ContactInstantExport(ByVal v_lngContactID As Integer, ByVal v_lngAssociateID As Integer)

		Dim v_strSQL As String
		Dim v_objrst As CommonDBLayer.Arrayset = Nothing
		Dim v_intFile As Integer
		Dim v_strFileName As String

		If v_lngAssociateID > 0 Then
			v_strSQL = "SELECT * FROM Results_ContactAssociates WHERE AssociateID = " & v_lngAssociateID
		Else
			v_strSQL = "SELECT * FROM Results_Contacts WHERE ContactID = " & v_lngContactID
		End If

		Program.CommonDB.OpenArraySet(v_strSQL, v_objrst)

		v_intFile = FreeFile()

		v_strFileName = Program.Sys.Configuration.DataDirectory & "ContactExport" & Program.Security.ProperUserID & ".vcf"
		FileOpen(v_intFile, v_strFileName, OpenMode.Output, OpenAccess.Default, OpenShare.Default)

		PrintLine(v_intFile, "BEGIN:VCARD")
		PrintLine(v_intFile, "VERSION:2.1")

		With v_objrst
			PrintLine(v_intFile, "N:" & .Fields!DisplayName.Value)
			PrintLine(v_intFile, "FN:" & .Fields!FullName.Value)
			PrintLine(v_intFile, "ORG:" & .Fields!companyname.Value)
			PrintLine(v_intFile, "TITLE:" & .Fields!JobTitle.Value)
			' An extension is appended as " x" plus the extension only when the extension field is
			' non-empty, e.g. "555-0100 x12".
			PrintLine(v_intFile, "TEL;WORK;VOICE:" & .Fields!PhoneWork.Value & IIf(Len(.Fields!PhoneWorkExt.Value) > 0, " x" & .Fields!PhoneWorkExt.Value, ""))
			PrintLine(v_intFile, "TEL;WORK;FAX:" & .Fields!PhoneFax.Value & IIf(Len(.Fields!PhoneFaxExt.Value) > 0, " x" & .Fields!PhoneFaxExt.Value, ""))
			PrintLine(v_intFile, "TEL;HOME;VOICE:" & .Fields!PhoneHome.Value & IIf(Len(.Fields!PhoneHomeExt.Value) > 0, " x" & .Fields!PhoneHomeExt.Value, ""))
			PrintLine(v_intFile, "TEL;CELL;VOICE:" & .Fields!PhoneMobile.Value & IIf(Len(.Fields!PhoneMobileExt.Value) > 0, " x" & .Fields!PhoneMobileExt.Value, ""))
			' Print adds no line break, so these two Print calls and the PrintLine below form a
			' single ADR line: "ADR;WORK:;;Line1 Line2;City;State;Zip;Country".
			Print(v_intFile, "ADR;WORK:;;" & Trim(.Fields!AddressLine1.Value.ToString) & " " & Trim(.Fields!AddressLine2.Value.ToString) & ";")
			Print(v_intFile, Trim(.Fields!City.Value.ToString) & ";" & .Fields!State.Value & ";" & .Fields!zipCode.Value & ";")
			PrintLine(v_intFile, .Fields!Country.Value)
			PrintLine(v_intFile, "URL;WORK:" & .Fields!WebSite.Value)
			PrintLine(v_intFile, "EMAIL;PREF;INTERNET:" & .Fields!email.Value)
		End With

		PrintLine(v_intFile, "End:VCARD")
		FileClose(v_intFile)
		OpenAnyFile(v_strFileName)
	End Sub

	''' <summary>
	''' Returns four slots: 0 the service status text, 1 the latitude, 2 the longitude, 3 any error
	''' message. Latitude and longitude are filled only when the status is OK. Blank address parts
	''' are skipped, street lines are joined with spaces and the rest with commas, and periods are
	''' removed from the country. An exception is shown in a message box, and the array is returned
	''' with any unset slots left as Nothing.
	''' </summary>
	Public Function GeocodeAddress(ByVal strAddressLine1 As String, ByVal strAddressLine2 As String, ByVal strAddressLine3 As String, ByVal strCity As String, ByVal strState As String, ByVal strZip As String, ByVal strCountry As String, Optional ByVal strAPIKey As String = "") As String()

		Dim arrCoordinates(3) As String
		Try

			Dim sFullAddress As New System.Text.StringBuilder
			If Not String.IsNullOrWhiteSpace(strAddressLine1) Then sFullAddress.Append(strAddressLine1)
			If Not String.IsNullOrWhiteSpace(strAddressLine2) Then sFullAddress.Append(" " & strAddressLine2)
			If Not String.IsNullOrWhiteSpace(strAddressLine3) Then sFullAddress.Append(" " & strAddressLine3)
			If Not String.IsNullOrWhiteSpace(strCity) Then sFullAddress.Append("," & strCity)
			If Not String.IsNullOrWhiteSpace(strState) Then sFullAddress.Append("," & strState)
			If Not String.IsNullOrWhiteSpace(strZip) Then sFullAddress.Append("," & strZip)
			If Not String.IsNullOrWhiteSpace(strCountry) Then sFullAddress.Append("," & strCountry.Replace(".", ""))

			Dim sAPIAddress As String = String.Empty
			' With a key the request goes over HTTPS and includes the key; without one it uses
			' HTTP and sends no key. The address is URL-encoded in both cases.
			If Not String.IsNullOrWhiteSpace(strAPIKey) Then
				sAPIAddress = "https://maps.googleapis.com/maps/api/geocode/json?key=" & strAPIKey & "&address=" & System.Web.HttpUtility.UrlEncode(sFullAddress.ToString)
			Else
				sAPIAddress = "http://maps.googleapis.com/maps/api/geocode/json?address=" & System.Web.HttpUtility.UrlEncode(sFullAddress.ToString)
			End If

			Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(sAPIAddress)
			Dim sResponseFromServer As String

			Using response As System.Net.WebResponse = request.GetResponse()
				Using dataStream As IO.Stream = response.GetResponseStream()
					Using reader As New IO.StreamReader(response.GetResponseStream())
						' The whole body is read as text first; GetJSonResponsePart then picks out
						' the fields by text search.
						sResponseFromServer = reader.ReadToEnd()
					End Using
				End Using
			End Using

			' An empty body puts a marker text in both the status and error slots, so callers
			' still receive a non-OK status.
			If sResponseFromServer <> "" Then

				arrCoordinates(0) = GetJSonResponsePart(sResponseFromServer, "status")
				arrCoordinates(3) = GetJSonResponsePart(sResponseFromServer, "error_message")
				If arrCoordinates(0) = "OK" Then
					arrCoordinates(1) = GetJSonResponsePart(sResponseFromServer, "lat")
					arrCoordinates(2) = GetJSonResponsePart(sResponseFromServer, "lng")
				End If

			Else
				arrCoordinates(0) = "*No Response from Google*"
				arrCoordinates(3) = "*No Response from Google*"
			End If

		Catch ex As Exception
			MsgBox("Error in GeocodeAddress: " & ex.Message)
		End Try
		Return arrCoordinates
	End Function

	''' <summary>
	''' Finds the first occurrence of the quoted name followed by " : " (space, colon, space), so it
	''' depends on responses laid out with that spacing and one value per line; it is a text scan,
	''' not a JSON parser. The value starts Len(name) + 5 characters after the match, counting two
	''' quotes and " : ". Example: "status" found at 10 gives a value start of 21. A missing name
	''' returns the empty string.
	''' </summary>
	Public Function GetJSonResponsePart(ByVal v_strJSon As String, ByVal v_strWhatPart As String) As String

		Dim v_intFieldStartPos As Integer
		Dim v_intFieldEndPos As Integer
		Dim v_strQuote As String
		Dim v_strResponsePart As String

		v_strQuote = Char.ConvertFromUtf32(34)
		v_strResponsePart = ""
		v_intFieldStartPos = InStr(v_strJSon, v_strQuote & v_strWhatPart & v_strQuote & " : ")
		If v_intFieldStartPos > 0 Then
			v_intFieldStartPos = v_intFieldStartPos + Len(v_strWhatPart) + 5
			'Quoted value
			If Mid(v_strJSon, v_intFieldStartPos, 1) = v_strQuote Then
				v_intFieldStartPos = v_intFieldStartPos + 1
				' A quoted value runs up to the next double quote, so quotes escaped inside the
				' value are not handled.
				v_intFieldEndPos = InStr(v_intFieldStartPos, v_strJSon, v_strQuote)
				v_strResponsePart = Mid(v_strJSon, v_intFieldStartPos, v_intFieldEndPos - v_intFieldStartPos)
			Else
				'Unquoted value ending in CR or comma
				v_intFieldEndPos = InStr(v_intFieldStartPos, v_strJSon, vbLf)
				If Mid(v_strJSon, v_intFieldEndPos - 1, 1) = "," Then
					v_intFieldEndPos = v_intFieldEndPos - 1
				End If
				v_strResponsePart = Mid(v_strJSon, v_intFieldStartPos, v_intFieldEndPos - v_intFieldStartPos)
			End If
		End If

		Return v_strResponsePart

	End Function

	''' <summary>
	''' Decides whether a contact, or an associate when R_objSW has an AssociateID field, needs new
	''' coordinates, then geocodes it and stores latitude, longitude and a status id. "ADD" always
	''' recalculates. Otherwise a stored GeocodeStatusID other than 1, a missing stored row, or any
	''' change in AddressLine1, AddressLine2, City, State, ZipCode or Country triggers it.
	''' AddressLine3 is neither compared nor sent.
	''' </summary>
	Public Sub RecalcGeocoding(ByVal R_objSW As TorviLin.clsSW, ByVal strActivity As String)

		Dim v_blnCoordChange As Boolean = False
		Dim v_strSQL As String = String.Empty
		Dim arrCoordinates(3) As String

		If strActivity.Equals("ADD") Then
			v_blnCoordChange = True
		Else
			Dim v_objRstContacts As CommonDBLayer.Arrayset = Nothing
			Dim sql As String
			If R_objSW.Fields.Contains("AssociateID") Then
				sql = "SELECT AssociateID, AddressLine1, AddressLine2, AddressLine3, City, [State], ZipCode, Country, GeocodeStatusID FROM Results_ContactAssociates WHERE AssociateID = " & R_objSW.DefField("AssociateID").Value.ToString()
			Else
				sql = "SELECT ContactID, AddressLine1, AddressLine2, AddressLine3, City, [State], ZipCode, Country, GeocodeStatusID FROM Results_Contacts WHERE ContactID = " & R_objSW.DefField("ContactID").Value.ToString()
			End If

			If Program.CommonDB.OpenArraySet(sql, v_objRstContacts) AndAlso Not v_objRstContacts.IsEmptySet Then
				If Not NullZ(v_objRstContacts.Fields!GeocodeStatusID.Value) = 1 Then
					v_blnCoordChange = True
				Else
					' String.Equals compares against the stored Object value, so a stored DBNull
					' or a difference in letter case counts as a change.
					v_blnCoordChange = v_blnCoordChange Or Not R_objSW.DefField("AddressLine1").Value.ToString().Equals(v_objRstContacts.Fields!AddressLine1.Value)
					v_blnCoordChange = v_blnCoordChange Or Not R_objSW.DefField("AddressLine2").Value.ToString().Equals(v_objRstContacts.Fields!AddressLine2.Value)
					v_blnCoordChange = v_blnCoordChange Or Not R_objSW.DefField("City").Value.ToString().Equals(v_objRstContacts.Fields!City.Value)
					v_blnCoordChange = v_blnCoordChange Or Not R_objSW.DefField("State").Value.ToString().Equals(v_objRstContacts.Fields!State.Value)
					v_blnCoordChange = v_blnCoordChange Or Not R_objSW.DefField("ZipCode").Value.ToString().Equals(v_objRstContacts.Fields!ZipCode.Value)
					v_blnCoordChange = v_blnCoordChange Or Not R_objSW.DefField("Country").Value.ToString().Equals(v_objRstContacts.Fields!Country.Value)
				End If
			Else
				v_blnCoordChange = True
			End If

		End If

		If v_blnCoordChange Then

			Try
				If Not String.IsNullOrEmpty(R_objSW.DefField("AddressLine1").Value.ToString()) AndAlso Not String.IsNullOrEmpty(R_objSW.DefField("City").Value.ToString()) AndAlso Not String.IsNullOrEmpty(R_objSW.DefField("State").Value.ToString()) AndAlso Not String.IsNullOrEmpty(R_objSW.DefField("ZipCode").Value.ToString()) Then
					arrCoordinates = GeocodeAddress(R_objSW.DefField("AddressLine1").Value.ToString(), R_objSW.DefField("AddressLine2").Value.ToString(), String.Empty, R_objSW.DefField("City").Value.ToString(), R_objSW.DefField("State").Value.ToString(), R_objSW.DefField("ZipCode").Value.ToString(), R_objSW.DefField("Country").Value.ToString())
					If R_objSW.Fields.Contains("AssociateID") Then
						' The status id is looked up by matching the returned status text against
						' Lookup_GeocodeStatus.Description, with 6 used when there is no positive
						' match. NCSQL makes missing coordinates SQL null, and ApostropheConvert
						' doubles any quotes in the status text placed inside quotes.
						v_strSQL = String.Format("UPDATE Results_ContactAssociates SET Latitude = {0}, Longitude = {1}, GeocodeStatusID = (SELECT 'GeocodeStatusID' = CASE WHEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{2}') > 0 THEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{2}') ELSE 6 END) WHERE AssociateID = {3}", NCSQL(arrCoordinates(1)), NCSQL(arrCoordinates(2)), ApostropheConvert(arrCoordinates(0)), R_objSW.DefField("AssociateID").Value.ToString())
					Else
						v_strSQL = String.Format("UPDATE Results_Contacts SET Latitude = {0}, Longitude = {1}, GeocodeStatusID = (SELECT 'GeocodeStatusID' = CASE WHEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{2}') > 0 THEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{2}') ELSE 6 END) WHERE ContactID = {3}", NCSQL(arrCoordinates(1)), NCSQL(arrCoordinates(2)), ApostropheConvert(arrCoordinates(0)), R_objSW.DefField("ContactID").Value.ToString())
					End If
				Else
					If R_objSW.Fields.Contains("AssociateID") Then
						v_strSQL = "UPDATE Results_ContactAssociates SET Latitude = null, Longitude = null, GeocodeStatusID = 99 WHERE AssociateID = " & R_objSW.DefField("AssociateID").Value.ToString()
					Else
						v_strSQL = "UPDATE Results_Contacts SET Latitude = null, Longitude = null, GeocodeStatusID = 99 WHERE ContactID = " & R_objSW.DefField("ContactID").Value.ToString()
					End If
				End If

				' Errors from building or running the update are caught below and only shown in a
				' message box, so the caller carries on either way.
				Program.CommonDB.ExecuteSQL(v_strSQL)

			Catch ex As Exception
				MsgBox("Error in Recalc Geocode: " & ex.Source & " " & ex.Message)
			End Try
		End If
	End Sub

#End Region


End Module
