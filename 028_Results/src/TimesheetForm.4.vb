' Lists a user's activities for the chosen period, keeps the period start and end dates in step
' with the selected duration, builds the timesheet grid under a total row, and exports the grid to
' a CSV that is opened in Excel. DoInitialization checks the period and user, then rebuilds the
' grid, the cell-info array and the activity rows, and last sets button states from the security
' flags. DisplayRecords opens records, refreshes the grid through the initialize button handler,
' and then restores the cell that was active before. The m_blnNoEvent flag stops date handlers
' from reacting to changes made in code.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports CommonDBLayer
Imports Newtonsoft.Json
Imports Infragistics.Win.UltraWinToolbars
Imports ResultsFramework
Imports ResultsFrameworkUserControls
Imports Infragistics.Documents.Excel
Imports System.ComponentModel
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class TimesheetForm
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Raised only while dtmEndDate_Leave writes dtmStartDate; the double-click handlers and
	''' dtmEndDate_Leave exit at once while it is True.
	''' </summary>
	Private m_blnNoEvent As Boolean
	''' <summary>
	''' Grid column that DoInitialization makes active in the first data row after loading.
	''' </summary>
	Private m_FirstDayCol As Integer
	''' <summary>
	''' Reset to 1 on each initialization, counting the single total row the table starts with.
	''' </summary>
	Private c_intTotalRowCount As Integer
	''' <summary>
	''' The selected user's wage type read from secusers, with the ini value QBI_WageTypeDefault
	''' passed as the fallback.
	''' </summary>
	Private m_objSecurity_DefaultQBI_WageType As String
	''' <summary>
	''' Security settings held as "Y"/"N" strings; DoInitialization and EnDisableControlsInFrame
	''' compare them to enable or disable buttons.
	''' </summary>
	Private m_objSecurity_TS_AdvancedAllowed As String
	Private m_objSecurity_TS_CanApproveTimesheets As String
	Private m_objSecurity_TS_CanNotAddTSLines As String
	Private m_objSecurity_TS_CanNotEditTSLines As String
	Private m_objSecurity_TS_LoadResourceInfo As String
	''' <summary>
	''' On CSV export, text in a cell from this marker onward is dropped, so "8&lt;marker&gt;40"
	''' exports as "8".
	''' </summary>
	Private m_strTotalSeperator As String
	''' <summary>
	''' Reallocated by each initialization as (column count + 2) by 1 entries, which discards
	''' earlier contents.
	''' </summary>
	Private m_udt_CellInfo(,) As TSCellInfo_Type
	''' <summary>
	''' DisplayRecords reads the Visible state of these editors to decide whether to reopen cell
	''' editing after a refresh.
	''' </summary>
	Public WithEvents txtHours As System.Windows.Forms.TextBox
	Public WithEvents cboActivity As VBP_Controls.ctlComboBox

	''' <summary>
	''' Filters activities assigned to the selected user that overlap the period (start on or before
	''' the period end, end on or after the period start) and are not completed.
	''' </summary>
	Private Sub cmdViewIncomplete_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewIncomplete.Click
		Dim strWhere As String

		strWhere = "AssignedTo = " & SQLString(GetComboBoxValue(cboEmployeeName)) & " AND StartDate <= " & SQLDate(Sys.DB_Type, dtmEndDate.Text, Nothing) & " AND EndDate >= " & SQLDate(Sys.DB_Type, dtmStartDate.Text, Nothing)
		strWhere = strWhere & "AND Completed =  'N' "
		Call DisplayRecords(Me, strWhere, G_con_intTableActivities, "Results_Activities")

	End Sub
	''' <summary>
	''' Tab (9) and Enter (13) go to ToNextTab; if KeyAscii ends up 0, the key is marked handled so
	''' the button does not process it too.
	''' </summary>
	Private Sub cmdViewIncomplete_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmdViewIncomplete.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
		If KeyAscii = 9 Or KeyAscii = 13 Then ToNextTab(KeyAscii, Nothing)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Same overlap filter as the incomplete view, but restricted to activities flagged private.
	''' </summary>
	Private Sub cmdViewPrivate_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewPrivate.Click
		Dim strWhere As String

		strWhere = "AssignedTo = " & SQLString(GetComboBoxValue(cboEmployeeName)) & " AND StartDate <= " & SQLDate(Sys.DB_Type, dtmEndDate.Text, Nothing) & " AND EndDate >= " & SQLDate(Sys.DB_Type, dtmStartDate.Text, Nothing)
		strWhere = strWhere & "AND Private =  'Y' "
		Call DisplayRecords(Me, strWhere, G_con_intTableActivities, "Results_Activities")

	End Sub
	Private Sub cmdViewPrivate_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmdViewPrivate.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
		If KeyAscii = 9 Or KeyAscii = 13 Then ToNextTab(KeyAscii, Nothing)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	''' <summary>
	''' Opens the billing form modally for the record's contact, using its tax and discount rates,
	''' with auto-billing and a date window that ends at the period start.
	''' </summary>
	Private Sub CreateOrderDetails(ByRef r_objSW As TorviLin.clsSW, v_lngInvoiceID As Integer, v_blnViewOnly As Boolean)
		Using objTimeBilling As TimeBillingForm = New TimeBillingForm
			objTimeBilling.ContactID = r_objSW.Fields.Item("ContactID").Value
			objTimeBilling.InvoiceID = v_lngInvoiceID
			objTimeBilling.TaxRate = r_objSW.Fields.Item("TaxRate").Value
			objTimeBilling.DiscountRate = r_objSW.Fields.Item("discountrate").Value
			objTimeBilling.AutoBill = True
			objTimeBilling.OnlyCompleted = chkOnlyCompleted.CheckState
			' Day and month are both 01, so the parsed date is the same whichever date order the
			' culture uses.
			objTimeBilling.StartDate = CDate("01/01/1980")
			objTimeBilling.EndDate = dtmStartDate.Value
			objTimeBilling.InvoicePerProject = False
			objTimeBilling.ViewOnly = v_blnViewOnly
			objTimeBilling.ShowDialog(Me)
		End Using
	End Sub
	''' <summary>
	''' Writes the grid to Timesheet&lt;user ID&gt;.csv in the export directory and returns the full
	''' path.
	''' </summary>
	Private Function CreateTimesheetCSV() As String
		Dim intRowOnGrid As Integer
		Dim intColOnGrid As Integer
		Dim i As Integer
		Dim strRecord As String = ""
		Dim strTempValue As String
		Dim strCSVFileName As String

		' FreeFile supplies an unused file number for the legacy file functions below.
		i = FreeFile()

		strCSVFileName = Sys.Configuration.ExportDirectory & "Timesheet" & Security.ProperUserID & ".csv"
		' Output mode replaces any earlier export for the same user.
		FileOpen(i, strCSVFileName, OpenMode.Output)

		PrintLine(i, " , , " & "Results Timesheet")

		PrintLine(i, ",")
		' WriteLine separates its items with commas and puts quotes around string values.
		WriteLine(i, "User:", GetComboBoxValue(cboEmployeeName), "Start:", VB6.Format(dtmStartDate.Value, "short date"), "End:", VB6.Format(dtmEndDate.Value, "short date"))
		PrintLine(i, ",")

		For intRowOnGrid = 0 To GetNumberOfRows(ug2) - 1
			For intColOnGrid = 0 To GetNumberOfColumns(ug2) - 1
				strTempValue = GetCellValue(ug2, intRowOnGrid, intColOnGrid)
				If InStr(strTempValue, m_strTotalSeperator) > 0 Then
					strTempValue = Trim(Strings.Left(strTempValue, InStr(strTempValue, m_strTotalSeperator) - 1))
				End If
				' InStr returns a position, so any nonzero result counts as True. A value such as
				' Smith, "Bob" is written as "Smith, 'Bob'", so its comma stays inside one field.
				If InStr(strTempValue, ",") Then
					strTempValue = Replace(strTempValue, """", "'")
					strTempValue = """" & strTempValue & """"
				End If
				' Every cell, including the last, is followed by a comma, so each row ends with a
				' trailing comma before PrintLine closes it.
				Print(i, strTempValue & ",")
			Next intColOnGrid
			PrintLine(i)
		Next intRowOnGrid

		FileClose(i)
		CreateTimesheetCSV = strCSVFileName
	End Function
	Public Function DisplayRecords(ByVal parentForm As System.Windows.Forms.Form, ByVal v_strWhere As String, v_intWhichTable As Integer, ByVal v_strWhichTable As Object, Optional ByVal v_varRecToShowID As Object = Nothing, Optional ByVal V_strKeyword As String = " ") As Boolean
		
		Dim objSW As TorviLin.clsSW
		Dim strAnswer As String
		Dim blnFieldVisible As Boolean
		Dim blnDD_ControlVisible As Boolean
		Dim v_intRow As Integer
		Dim v_intCol As Integer

		objSW = New TorviLin.clsSW
		' With preview screens on and a record ID given, the record opens in the framework screen
		' and the grid is left untouched.
		If (Sys.Configuration.PreviewNewScreens = "Y") Then

			If (v_varRecToShowID IsNot Nothing) Then
				ResultsFrameworkInterfaceControl.openScreen(Me, v_intWhichTable, v_varRecToShowID, False, Nothing, False)
				Return True
			End If
		End If

		' An enabled Save button marks pending grid edits, which must be saved before records are
		' opened.
		If (Me.cmdSave.Enabled) Then
			strAnswer = "Editing Results records is disabled until you save your changes. Do you want to save them now?"
			If MsgBox(strAnswer, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				Call cmdSave_ClickEvent(cmdSave, New System.EventArgs())
			End If
		End If

		' Save is still enabled if the user answered No or the save did not complete; False tells
		' the caller nothing was shown.
		If (Me.cmdSave.Enabled) Then
			' let them press cancel
			Return False
		Else
			' The open editor and the active cell are captured now, because reinitializing the
			' grid resets them.
			blnFieldVisible = txtHours.Visible
			blnDD_ControlVisible = cboActivity.Visible
			Call GetActiveCellLocation(v_intRow, v_intCol)

			Dim v_prevRow As Integer = m_intCtrlOverGridRow
			Dim v_prevCol As Integer = m_intCtrlOverGridCol

			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

			' "NoGrid" opens an activity directly for add or edit; any other keyword shows a
			' selection list filtered by v_strWhere.
			If V_strKeyword = "NoGrid" Then
				Call SWResults.AddEditRecord(parentForm, G_con_intTableActivities, "Activities", False, v_varRecToShowID, True, True)
			Else
				SWResults.SelectLinkedRecord(-987, objSW, v_intWhichTable, "CMD_LINK_CONTACT", v_strWhichTable, True, v_strWhere, 0, "", v_varRecToShowID, False, "", False)
			End If
			' The grid stays hidden during the refresh, and its current column widths are saved so
			' the rebuilt grid can reuse them.
			ug2.Visible = False
			Sys.Configuration.TimeSheetGridWidths = WriteLastGridWidthsNet(ug2, "GridWidthsTimesheet", Me, False, "", "")
			cmdInitialize.Text = "Show"
			Call cmdInitialize_ClickEvent(cmdInitialize, New System.EventArgs())

			' refetch this as the initialize will reset it.
			If v_intRow <= GetNumberOfRows(ug2) - 1 Then

				' This only runs when the saved row still exists. If an editor was open, the
				' previous cell is reactivated and editing resumes. Otherwise the overlay position
				' is applied with errors ignored, so a missing row or column leaves no cell
				' active.
				If blnFieldVisible Or blnDD_ControlVisible Then
					ug2.ActiveCell = ug2.Rows(v_prevRow).Cells(v_prevCol)
					Call EditTheCell()
				Else
					On Error Resume Next
					ug2.ActiveCell = ug2.Rows(m_intCtrlOverGridRow).Cells(m_intCtrlOverGridCol)
					On Error GoTo 0
				End If
			End If

			Me.Cursor = System.Windows.Forms.Cursors.Default
			ug2.Visible = True

			Return True
		End If

	End Function
	Public Function DoInitialization(ByVal v_blnSetColWidths As Boolean) As Boolean
		Dim ar As Arrayset = Nothing
		Dim strValue As String
		Dim V_datTempDate As Date
		Dim intRowOnGrid As Integer
		Dim v_intDays As Integer
		Dim v_datRowValue As DataRow
		Dim strDefaultWageType As String

		On Error GoTo Cannot_Initialize
		DoInitialization = True
		V_datTempDate = dtmStartDate.Value()
		' The day count includes both ends: the 1st to the 7th gives DateDiff 6 + 1 = 7.
		v_intDays = DateDiff(Microsoft.VisualBasic.DateInterval.Day, dtmStartDate.Value, dtmEndDate.Value()) + 1

		' An end date before the start gives a count below 1, which is rejected here.
		If v_intDays < 1 Or v_intDays > 31 Then
			MsgBox("The days in the period must be between 1 and 31")
			DoInitialization = False
			Exit Function
		ElseIf VB6.Format(dtmStartDate.Value, "yyyy") = "1899" Then
			MsgBox("You must enter the period start and end date")
			DoInitialization = False
			Exit Function
		End If

		If GetComboBoxValue(cboEmployeeName) = "" Then
			MsgBox("You must pick a User Name")
			DoInitialization = False
			Exit Function
		End If

		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		MyDoEvents()
		ug2.Enabled = True

		Call SetupGrid(dtmStartDate.Value, v_blnSetColWidths)
		ReDim m_udt_CellInfo(GetNumberOfColumns(Me.ug2) + 1, 0)
		c_intTotalRowCount = 1
		' Row 0 is always the total row, so data rows start at index 1.
		m_dataTable.Rows.Clear()
		c_intTotalRowCount = 1
		v_datRowValue = m_dataTable.NewRow()
		v_datRowValue("Project Code") = "T o T A L"
		v_datRowValue("Project Name") = "T O T A L"
		m_dataTable.Rows.Add(v_datRowValue)

		' The index steps through columns, so every cell of the total row gets the total color.
		For intRowOnGrid = 0 To GetNumberOfColumns(ug2) - 1
			ug2.Rows(0).Cells(intRowOnGrid).Appearance.BackColor = c_TotalColor
		Next intRowOnGrid

		strDefaultWageType = ""
		If m_objSecurity_TS_LoadResourceInfo = "Y" Then Call AddGridRowsFromResourceTable(strDefaultWageType)

		Call GetActivitiesToDisplay(ar)

		intRowOnGrid = 0

		MyDoEvents()
		' Loading stops at the end of the activities or after 5545 of them, whichever comes first.
		Do While Not ar.EOF And intRowOnGrid <> 5545
			Call LoadActivityIntoTimesheet(strDefaultWageType, ar)
			ar.MoveNext()
			intRowOnGrid = intRowOnGrid + 1
		Loop

		Cursor.Current = System.Windows.Forms.Cursors.Default
		MyDoEvents()
		ug2.Visible = True

		' More than one row means at least one data row exists beyond the total row.
		If (GetNumberOfRows(ug2) > 1) Then
			ug2.Focus()
			MyDoEvents()
			ug2.ActiveCell = ug2.Rows(1).Cells(m_FirstDayCol)
			EditTheCell()
		End If

		' The header frame with the period and user is locked while the timesheet is open, and the
		' bottom frame is unlocked.
		Call EnDisableControlsInFrame(frmInfo, False)
		Call EnDisableControlsInFrame(frmBottom, True)

		' Add and Edit follow the inverse "CanNot" flags, so "N" enables them; Approve needs "Y".
		cmdAddLine.Enabled = IsDBNull(m_objSecurity_TS_CanNotAddTSLines) Or m_objSecurity_TS_CanNotAddTSLines = "N"
		cmdEditLine.Enabled = IsDBNull(m_objSecurity_TS_CanNotEditTSLines) Or m_objSecurity_TS_CanNotEditTSLines = "N"
		cmdApprove.Enabled = m_objSecurity_TS_CanApproveTimesheets = "Y"
		MyDoEvents()

		Dim rs As Arrayset = Nothing
		strValue = QBIIni.GetIniParam("[QBI]", "QBI_WageTypeDefault", "")
		CommonDB.OpenArraySet("Select QBI_WageType from secusers where UserID = " & SQLString(GetComboBoxValue(cboEmployeeName)), rs)
		m_objSecurity_DefaultQBI_WageType = GetField(rs, "QBI_WageType", strValue)
		Exit Function
' Resume Next continues after the failing statement, so initialization carries on and still
' returns True unless a check above already set False.
Cannot_Initialize:
		MsgBox("error in TS Init: " & Err.Description)
		Resume Next
		Resume
	End Function
	''' <summary>
	''' Moves the end date forward one period by duration. Weekly adds 7 days and two-weekly adds
	''' 14. Half-monthly goes from a day below 12 to the 16th, otherwise to the 1st of the next
	''' month. Monthly adds 20 days, then snaps to month end: 31 Jan becomes 20 Feb, then the last
	''' day of Feb. The Leave handler then recomputes the start.
	''' </summary>
	Private Sub dtmEndDate_DblClick(ByVal uniqueID As Object) Handles dtmEndDate.DblClick
		If m_blnNoEvent = True Then Exit Sub
		Select Case cboDuration.SelectedIndex
			Case 0
				dtmEndDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 7, dtmEndDate.Value)
			Case 1
				dtmEndDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 14, dtmEndDate.Value)
			Case 2
				If DateAndTime.Day(dtmEndDate.Value) < 12 Then
					dtmEndDate.Value = CDate(CStr(Year(dtmEndDate.Value)) & "/" & CStr(Month(dtmEndDate.Value)) & "/16")
				Else
					dtmEndDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Month, 1, CDate(CStr(Year(dtmEndDate.Value)) & "/" & CStr(Month(dtmEndDate.Value)) & "/1"))
				End If
			Case 3
				dtmEndDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 20, dtmEndDate.Value)
				dtmEndDate.Value = LastDayOfMonth(dtmEndDate.Value)
		End Select
		dtmEndDate_Leave(dtmEndDate, New System.EventArgs())
	End Sub
	Private Sub dtmEndDate_KeyPressEvent(ByVal uniqueID As Object, ByRef keyAscii As Integer) Handles dtmEndDate.KeyPress
		If keyAscii = 9 Or keyAscii = 13 Then ToNextTab(keyAscii, Nothing)
	End Sub
	''' <summary>
	''' Derives the start from the end: weekly is end − 6 (14 Mar gives 8 Mar), two-weekly is end −
	''' 13. Half-monthly gives the 1st if the day is below 12, else the 16th. Monthly first snaps
	''' the end to month end and the start to the 1st.
	''' </summary>
	Public Sub dtmEndDate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dtmEndDate.Leave
		If m_blnNoEvent = True Then Exit Sub
		Dim v_datStartDate As Date
		Select Case cboDuration.SelectedIndex
			Case 0
				v_datStartDate = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -6, dtmEndDate.Value)
			Case 1
				v_datStartDate = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -13, dtmEndDate.Value)
			Case 2
				If DateAndTime.Day(dtmEndDate.Value) < 12 Then
					v_datStartDate = CDate(CStr(Year(dtmEndDate.Value)) & "/" & CStr(Month(dtmEndDate.Value)) & "/01")
				Else
					v_datStartDate = CDate(CStr(Year(dtmEndDate.Value)) & "/" & CStr(Month(dtmEndDate.Value)) & "/16")
				End If
			Case 3
				dtmEndDate.Value = LastDayOfMonth(dtmEndDate.Value)
				v_datStartDate = CDate(CStr(Year(dtmEndDate.Value)) & "/" & CStr(Month(dtmEndDate.Value)) & "/01")
		End Select

		' The start is written only when it differs, with the flag raised so handlers that check
		' it ignore this change.
		If dtmStartDate.Value <> v_datStartDate Then
			m_blnNoEvent = True
			dtmStartDate.Value = v_datStartDate
			m_blnNoEvent = False
		End If
	End Sub
	''' <summary>
	''' Moves the start date forward one period; half-monthly and monthly land on the 16th or on the
	''' 1st of the next month. The duration handler then runs to follow the new start.
	''' </summary>
	Private Sub dtmStartDate_DblClick(ByVal uniqueID As Object) Handles dtmStartDate.DblClick
		If m_blnNoEvent = True Then Exit Sub
		Select Case cboDuration.SelectedIndex
			Case 0
				dtmStartDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 7, dtmStartDate.Value)
			Case 1
				dtmStartDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 14, dtmStartDate.Value)
			Case 2
				If DateAndTime.Day(dtmStartDate.Value) < 12 Then
					dtmStartDate.Value = CDate(CStr(Year(dtmStartDate.Value)) & "/" & CStr(Month(dtmStartDate.Value)) & "/16")
				Else
					dtmStartDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Month, 1, CDate(CStr(Year(dtmStartDate.Value)) & "/" & CStr(Month(dtmStartDate.Value)) & "/1"))
				End If
			Case 3
				dtmStartDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Month, 1, CDate(CStr(Year(dtmStartDate.Value)) & "/" & CStr(Month(dtmStartDate.Value)) & "/1"))
		End Select
		cboDuration_SelectedIndexChanged(cboDuration, New System.EventArgs())
	End Sub
	''' <summary>
	''' The value on entry is kept in Tag, so Leave reruns the duration logic only if the date
	''' actually changed.
	''' </summary>
	Private Sub dtmStartDate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dtmStartDate.Enter
		dtmStartDate.Tag = dtmStartDate.Value
	End Sub
	Private Sub dtmStartDate_KeyPressEvent(ByVal uniqueID As Object, ByRef keyAscii As Integer) Handles dtmStartDate.KeyPress
		If keyAscii = 9 Or keyAscii = 13 Then ToNextTab(keyAscii, Nothing)
	End Sub
	Private Sub dtmStartDate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dtmStartDate.Leave
		If (Me.dtmStartDate.Value <> CDate(Me.dtmStartDate.Tag)) Then
			cboDuration_SelectedIndexChanged(cboDuration, New System.EventArgs())
		End If
	End Sub

	''' <summary>
	''' Only the form's direct children are scanned, so controls inside frames are not affected. For
	''' example, a name like txtCDName is toggled, while cmdCDSave is skipped by its prefix.
	''' </summary>
	Public Sub EnableControlsOnTab(ByRef v_blnEnabled As Boolean)
		'THIS ROUTINE IS USED BY THE ENTIRE FILE - IT LOOKS AT THE CONTROL NAMES ON
		'A TAB PAGE AND ENABLES/DISABLES THEM
		'AS THE CONTROL NAMES FOR SCREEN FIELDS MATCH THE DATABASE FIELD NAMES, IT IS
		'EASY TO DETERMINE THE NAME OF THE DATABASE FIELD. THIS IS DONE BY STRIPPING OUT
		'THE VB CONTROL NAME PREFIX (TXT, CBO, GRD, LBL ETC) OPTION BUTTONS, CHECK BOXES
		'GRIDS AND COMMAND BUTTONS ARE IGNORED  AS THEY MUST ALWAYS BE
		'ACTIONABLE FOR THE USER TO BE ABLE TO DISPLAY RECORDS
		Dim ocControl As System.Windows.Forms.Control

		For Each ocControl In Me.Controls
			'LOOK FOR ANYTHING HAVING 'CD' IN POSITIONS 4 AND 5 IN THE CONTROL NAME
			'WHICH INDICATES THAT THERE IS A DB FIELD ASSOCIATED WITH THIS CONTROL
			'BUT NOT OPTS OR GRDS OR COMMAND BTNS
			If Mid(ocControl.Name, 4, 2) = "CD" And Strings.Left(ocControl.Name, 3) <> "grd" And Strings.Left(ocControl.Name, 3) <> "lbl" And Strings.Left(ocControl.Name, 3) <> "cmd" Then
				ocControl.Enabled = v_blnEnabled
			End If
		Next ocControl
	End Sub
	''' <summary>
	''' Each direct child of the frame is set except cmdView, cmdHelp and cmdExit; the ToUpper calls
	''' make those name checks case-insensitive.
	''' </summary>
	Public Sub EnDisableControlsInFrame(ByRef r_fraA As System.Windows.Forms.GroupBox, ByVal v_blnEnabled As Boolean)
		Dim ii As Integer
		Dim b As Boolean

		'SHOULD DISABLE EVERYTHING ON THE TOP FRAME EXCEPT
		'VIEW HELP SAVE AND EXIT

		b = True

		For Each c As System.Windows.Forms.Control In r_fraA.Controls
			If c.Name.ToUpper <> "CMDVIEW" And c.Name.ToUpper <> "CMDHELP" And c.Name.ToUpper <> "CMDEXIT" Then
				c.Enabled = v_blnEnabled
			End If
		Next c

		' CmdAdvanced is forced off when security disallows advanced use, even if the frame loop
		' just enabled it.
		If (Me.CmdAdvanced.Enabled) Then
			If (m_objSecurity_TS_AdvancedAllowed = "N") Then
				Me.CmdAdvanced.Enabled = False
			End If
		End If
	End Sub
	Public Sub ExportTimesheetToExcel()
		Dim lngRet As Integer
		Dim strExcelLauch As String
		Dim strCSVFileName As String

		strCSVFileName = CreateTimesheetCSV()

		strExcelLauch = "Excel """ & strCSVFileName & """"

		On Error GoTo Cannot_start_excel
		' Quotes around the path keep a path with spaces as one argument to Excel.
		lngRet = WinAPIUtilities.ShellExecute(0, "open", "Excel", """" & strCSVFileName & """", Nothing, 1)

		' ShellExecute returns a value greater than 32 if successful, or a value
		' less than 32 (a system error code) if not successful
		If lngRet <= 32 Then
			MsgBox("Error launching Excel: " & strExcelLauch, vbCritical)
		End If
		Exit Sub
' Reached when the launch raises an error; the CSV remains on disk, so its path is shown for
' manual loading.
Cannot_start_excel:
		MsgBox("Could not run excel.  There is a CSV file that you can manually load: " & strCSVFileName & vbCr & ErrorToString() & vbCr & strExcelLauch)
	End Sub


End Class
