' Builds the default field values for one activity type, and maps an invoice ID to the RowID of
' its Results_Orders row. The activity routine reads the type's row from Lookup_ActivityTypes into
' a caller-supplied Arrayset. It turns the start date, start time and assignee codes into concrete
' values, and it replaces nulls and unexpected flags with fallbacks. When no row matches, it
' appends a row of built-in defaults instead. The invoice lookup returns the invoice ID itself
' when it finds no row.
Partial Module SWResults
	''' <summary>
	''' The Arrayset is passed by reference and comes back holding the one normalized record. The
	''' code is run through ApostropheConvert before it is embedded in the quoted SQL literal.
	''' DefaultPriority is selected a second time under the alias DefaultPrivate, so the set has
	''' that column for the forced "N" below.
	''' </summary>
	Public Sub GetDefaultsForActivities(ByVal v_strActivityType As String, Optional ByRef l_arsActivityTypes As CommonDBLayer.Arrayset = Nothing)

		' Never assigned, so case "B" for the start date stores the Date type's default value.
		Dim l_strStartDate As Date
		Dim l_strSQL As String

		l_strSQL = "SELECT Code AS ActivityType, DefaultCompleted, DefaultPriority, ActivityGroup, DefaultStartDateCode, DefaultStartDate, DefaultStartTimeCode, DefaultStartTime, DefaultDurationTotal, DefaultAllDayActivity, DefaultDescription, DefaultAssignedTo, DefaultAssignedToFixed, DefaultPriority as DefaultPrivate, DefaultBillable, DefaultBillQuantity, DefaultProductCode, DefaultOverrideProductPrice, DefaultBillUnitPrice, DefaultShowInCalendar, DefaultShowInTaskPad, DefaultShowLinkedInfo, DefaultColorInCalendar, DefaultAlarmIsSet, DefaultNotes,  DocumentID, DefaultOverridePriceWithUser FROM Lookup_ActivityTypes WHERE Code = '" & SWUtilities.ApostropheConvert(v_strActivityType) & "'"

		On Error GoTo ActivityTypeErr

		If Program.CommonDB.OpenArraySet(l_strSQL, l_arsActivityTypes) Then
			On Error GoTo 0
			' No matching code leaves the set empty, so control jumps to the block that appends a
			' default row.
			If l_arsActivityTypes.IsEmptySet Then
				GoTo FillActivityTypeArraySet
			End If
			' A DBNull becomes "" through Convert.ToString and falls to Case Else. "F" formats the
			' stored date as a short date, and any other code uses DPS_Date with Nothing.
			Select Case Convert.ToString(l_arsActivityTypes.Fields("DefaultStartDateCode").Value)
				Case "F"
					l_arsActivityTypes.Fields("DefaultStartDate").Value = WinAPIUtilities.DPS_Date(l_arsActivityTypes.Fields("DefaultStartDate").Value, "SHORT")
				Case "B"
					l_arsActivityTypes.Fields("DefaultStartDate").Value = l_strStartDate
				Case Else
					l_arsActivityTypes.Fields("DefaultStartDate").Value = WinAPIUtilities.DPS_Date(Nothing, "SHORT")
			End Select
			' "F" formats the stored time with AM/PM, and "B" leaves it blank. Any other value,
			' null included, uses the current time.
			Select Case Convert.ToString(l_arsActivityTypes.Fields("DefaultStartTimeCode").Value)
				Case "F"
					l_arsActivityTypes.Fields("DefaultStartTime").Value = WinAPIUtilities.DPS_AMPM(l_arsActivityTypes.Fields("DefaultStartTime").Value.ToString, "AM/PM")
				Case "B"
					l_arsActivityTypes.Fields("DefaultStartTime").Value = ""
				Case Else
					l_arsActivityTypes.Fields("DefaultStartTime").Value = WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(Now), "AM/PM")
			End Select
			' In the table this column holds a code rather than a user. "F" copies
			' DefaultAssignedToFixed, "B" stores a single space, and anything else assigns the
			' current user's ProperUserID.
			Select Case Convert.ToString(l_arsActivityTypes.Fields("DefaultAssignedTo").Value)
				Case "F"
					l_arsActivityTypes.Fields("DefaultAssignedTo").Value = l_arsActivityTypes.Fields("DefaultAssignedToFixed").Value
				Case "B"
					l_arsActivityTypes.Fields("DefaultAssignedTo").Value = " "
				Case Else
					l_arsActivityTypes.Fields("DefaultAssignedTo").Value = Program.Security.ProperUserID
			End Select
			' no longer offering private as an option
			l_arsActivityTypes.Fields("DefaultPrivate").Value = "N"

			' OrElse skips the comparison on DBNull. Any value other than "Y", null included,
			' becomes "N", and the same pattern is used for the other Y/N flags below.
			If IsDBNull(l_arsActivityTypes.Fields("DefaultCompleted").Value) OrElse l_arsActivityTypes.Fields("DefaultCompleted").Value <> "Y" Then
				l_arsActivityTypes.Fields("DefaultCompleted").Value = "N"
			End If
			' Only "H" and "L" survive. For example, "X" or null becomes "N".
			If IsDBNull(l_arsActivityTypes.Fields("DefaultPriority").Value) OrElse (l_arsActivityTypes.Fields("DefaultPriority").Value <> "H") And (l_arsActivityTypes.Fields("DefaultPriority").Value <> "L") Then
				l_arsActivityTypes.Fields("DefaultPriority").Value = "N"
			End If
			' Or evaluates both sides, and IsNumeric returns False for DBNull. So a null or a
			' non-numeric text such as "abc" falls back to 15 minutes.
			If IsDBNull(l_arsActivityTypes.Fields("Defaultdurationtotal").Value) Or Not IsNumeric(l_arsActivityTypes.Fields("Defaultdurationtotal").Value) Then
				l_arsActivityTypes.Fields("Defaultdurationtotal").Value = 15
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultAllDayActivity").Value) OrElse l_arsActivityTypes.Fields("DefaultAllDayActivity").Value <> "Y" Then
				l_arsActivityTypes.Fields("DefaultAllDayActivity").Value = "N"
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultDescription").Value) Then
				l_arsActivityTypes.Fields("DefaultDescription").Value = ""
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultBillable").Value) OrElse l_arsActivityTypes.Fields("DefaultBillable").Value <> "Y" Then
				l_arsActivityTypes.Fields("DefaultBillable").Value = "N"
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultBillQuantity").Value) Or Not IsNumeric(l_arsActivityTypes.Fields("DefaultBillQuantity").Value) Then
				l_arsActivityTypes.Fields("DefaultBillQuantity").Value = 0
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultProductCode").Value) Then
				l_arsActivityTypes.Fields("DefaultProductCode").Value = ""
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultOverrideProductPrice").Value) OrElse l_arsActivityTypes.Fields("DefaultOverrideProductPrice").Value <> "Y" Then
				l_arsActivityTypes.Fields("DefaultOverrideProductPrice").Value = "N"
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultBillUnitPrice").Value) Or Not IsNumeric(l_arsActivityTypes.Fields("DefaultBillUnitPrice").Value) Then
				l_arsActivityTypes.Fields("DefaultBillUnitPrice").Value = 0
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultShowInCalendar").Value) OrElse l_arsActivityTypes.Fields("DefaultShowInCalendar").Value <> "Y" Then
				l_arsActivityTypes.Fields("DefaultShowInCalendar").Value = "N"
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultShowInTaskPad").Value) OrElse l_arsActivityTypes.Fields("DefaultShowInTaskPad").Value <> "Y" Then
				l_arsActivityTypes.Fields("DefaultShowInTaskPad").Value = "N"
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultShowLinkedInfo").Value) OrElse l_arsActivityTypes.Fields("DefaultShowLinkedInfo").Value <> "Y" Then
				l_arsActivityTypes.Fields("DefaultShowLinkedInfo").Value = "N"
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultColorInCalendar").Value) Or Not IsNumeric(l_arsActivityTypes.Fields("DefaultColorInCalendar").Value) Then
				l_arsActivityTypes.Fields("DefaultColorInCalendar").Value = 0
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultAlarmIsSet").Value) OrElse l_arsActivityTypes.Fields("DefaultAlarmIsSet").Value <> "Y" Then
				l_arsActivityTypes.Fields("DefaultAlarmIsSet").Value = "N"
			End If
			If IsDBNull(l_arsActivityTypes.Fields("DefaultNotes").Value) Then
				l_arsActivityTypes.Fields("DefaultNotes").Value = ""
			End If

			' Return here so the fallback block below does not append a second row after a found
			' row has been normalized.
			Exit Sub
		Else
			' The open call returned False without raising, so control falls through to the
			' fallback block.
			On Error GoTo 0
		End If

FillActivityTypeArraySet:
		' These values match the normalization fallbacks above, with one difference.
		' DefaultShowInCalendar is "Y" here, while a stored null becomes "N". ActivityType is left
		' blank.
		l_arsActivityTypes.AddNew()
		l_arsActivityTypes.Fields("ActivityType").Value = ""
		l_arsActivityTypes.Fields("DefaultCompleted").Value = "N"
		l_arsActivityTypes.Fields("DefaultPriority").Value = "N"
		l_arsActivityTypes.Fields("DefaultStartDate").Value = WinAPIUtilities.DPS_Date(Nothing, "SHORT")
		l_arsActivityTypes.Fields("DefaultStartTime").Value = WinAPIUtilities.DPS_AMPM(WinAPIUtilities.DPS_TimeValue(Now), "AM/PM")
		l_arsActivityTypes.Fields("Defaultdurationtotal").Value = 15
		l_arsActivityTypes.Fields("DefaultAllDayActivity").Value = "N"
		l_arsActivityTypes.Fields("DefaultDescription").Value = ""
		l_arsActivityTypes.Fields("DefaultAssignedTo").Value = Program.Security.ProperUserID
		l_arsActivityTypes.Fields("DefaultPrivate").Value = "N"
		l_arsActivityTypes.Fields("DefaultBillable").Value = "N"
		l_arsActivityTypes.Fields("DefaultBillQuantity").Value = 0
		l_arsActivityTypes.Fields("DefaultProductCode").Value = ""
		l_arsActivityTypes.Fields("DefaultOverrideProductPrice").Value = "N"
		l_arsActivityTypes.Fields("DefaultBillUnitPrice").Value = 0
		l_arsActivityTypes.Fields("DefaultShowInCalendar").Value = "Y"
		l_arsActivityTypes.Fields("DefaultShowInTaskPad").Value = "N"
		l_arsActivityTypes.Fields("DefaultShowLinkedInfo").Value = "N"
		l_arsActivityTypes.Fields("DefaultColorInCalendar").Value = 0
		l_arsActivityTypes.Fields("DefaultAlarmIsSet").Value = "N"
		l_arsActivityTypes.Fields("DefaultNotes").Value = ""

		Exit Sub

ActivityTypeErr:
		' Reached only when the open call raises, in which case no record is added to the set.
		MsgBox("You probably need to update your database: " & Err.Description)

	End Sub
	
	''' <summary>
	''' Starts from the invoice ID and overwrites it with RowID only when the query opens and
	''' returns a row. For example, with no Results_Orders row for invoice 42, the function returns
	''' 42.
	''' </summary>
	Public Function GetInvoicesRowID(ByVal v_lngInvoiceID As Integer) As Integer
		Dim lngInvoicesRowID As Integer
		Dim arsInvoicesRowID As CommonDBLayer.Arrayset = Nothing
		Dim strSQL As String

		lngInvoicesRowID = v_lngInvoiceID

		' The integer is concatenated straight into the SQL, so no quoting or apostrophe
		' conversion is needed.
		strSQL = "SELECT RowID FROM Results_Orders WHERE InvoiceID = " & v_lngInvoiceID

		If Program.CommonDB.OpenArraySet(strSQL, arsInvoicesRowID) Then
			If Not arsInvoicesRowID.IsEmptySet Then
				lngInvoicesRowID = arsInvoicesRowID.Fields("RowID").Value
			End If
		End If

		GetInvoicesRowID = lngInvoicesRowID
	End Function

End Module
