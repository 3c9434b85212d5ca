Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing
Imports Infragistics.Win

Partial Friend Class TimesheetForm
	Inherits System.Windows.Forms.Form


	'Position variables

	'Temporary Storage for control over grid


	'Stores the info about the cells we are working with


	Private Sub txtHours_KeyPress(ByVal eventSender As Object, _
		ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtHours.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
		Dim blnIsValid As Boolean = False

		If KeyAscii = System.Windows.Forms.Keys.Tab Or _
			KeyAscii = System.Windows.Forms.Keys.Return Then

			' Tab and Return are swallowed so they do not reach the text box.
			KeyAscii = 0
		End If

		'Keep them from deleting the contents of the box.
		If KeyAscii = System.Windows.Forms.Keys.Escape Then
			' Escape puts the grid's value back into the box instead of clearing it.
			txtHours.Text = GetCellValue(ug2, m_intCtrlOverGridRow, m_intCtrlOverGridCol)
		End If

		'If were dealing with the Project ID, lets auto uppercase
		If m_intCtrlOverGridCol = m_ProjectCodeCol Then _
			If KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then _
			KeyAscii = KeyAscii - 32

		eventArgs.KeyChar = VB.Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub ProcessCellHoursChange()

		Dim intDay As Integer	' The current timesheet day being created
		Dim blnDoesntAllowValueChange As Boolean

		m_strOldCellValue = m_strOldCellValue

		'Assume this is not a illegal change.
		blnDoesntAllowValueChange = False

		'Set the value of the edit box so it can be validated
		'The controls value is used to override the ultragrid value.
		txtHours.Text = m_strNewCellValue

		'Update the textbox int he grid once validated
		blnDoesntAllowValueChange = ValidateAndProcessTimesheetText(txtHours)

		If blnDoesntAllowValueChange Then
			'We cannot continue to allow the user to enter invalid time in cells
			' as this method is called when any leaving (of the an editable cell) occurs -
			' thus in preserving work at all time the grid cell value is set to the value
			' of the textbox as it was validated with the changes that were just made
			ug2.Rows(m_intCtrlOverGridRow).Cells(m_intCtrlOverGridCol).Value = txtHours.Text

			'Flag to save
			cmdSave.Enabled = True
			cmdUnExported.Enabled = False

			'Mark the row to be resave (and the clean up data state so that the subtotal is recalculated)
			m_udt_CellInfo(m_intCtrlOverGridCol, m_intCtrlOverGridRow).intDataState = -Abs(m_udt_CellInfo(m_intCtrlOverGridCol, m_intCtrlOverGridRow).intDataState)

			'Mark the day cells to be resaved
			If m_intCtrlOverGridCol <= m_TotalCol - 1 Then
				For intDay = m_FirstDayCol To GetNumberOfColumns(ug2) - 1
					m_udt_CellInfo(intDay, m_intCtrlOverGridRow).intDataState = -Abs(m_udt_CellInfo(intDay, m_intCtrlOverGridRow).intDataState)
				Next intDay
			Else
				'A single cell is being modified
				If m_udt_CellInfo(m_intCtrlOverGridCol, m_intCtrlOverGridRow).intRecCount = 0 Then
					FillNewCellDetails(m_intCtrlOverGridCol, m_intCtrlOverGridRow)
				End If
			End If

			'Update the foreground text on the current timesheet
			SetTimesheetTextColorUnderControl()

			'Set the total to equal to the entire workweek
			If m_intCtrlOverGridCol >= m_FirstDayCol Then

				'Put the rounded value into the text box
				Dim blnIsTextEmpty As Boolean
				' Checked before rounding because Val of blank text is 0. Without this, the
				' rounded value would put a number into a cell the user left empty.
				blnIsTextEmpty = (Trim(m_strNewCellValue) = "")
				m_strNewCellValue = TSRound((Val(m_strNewCellValue)))
				txtHours.Text = m_strNewCellValue

				' Only the change is added to the totals. For example, old 3 and new 5.5 adds 2.5,
				' and a blank old value counts as 0.
				AddToTotal((Val(m_strNewCellValue) - Val(m_strOldCellValue)), 0, m_intCtrlOverGridRow, m_intCtrlOverGridCol)

				If blnIsTextEmpty Then m_strNewCellValue = ""

				SetCellValue(ug2, m_intCtrlOverGridRow, m_intCtrlOverGridCol, m_strNewCellValue)
			End If
			txtHours.Visible = False
		Else
			'Not allowed so do nothing else
		End If

	End Sub

	Private Sub txtOnlyContact_KeyPress(ByVal eventSender As Object, _
		ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtOnlyContact.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		'Go to next tab control => specifically made to go to the next record in the grid
		If KeyAscii = System.Windows.Forms.Keys.Tab Or KeyAscii = System.Windows.Forms.Keys.Return Then ToNextTab(KeyAscii, Nothing)
		eventArgs.KeyChar = VB.Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub txtOnlyProject_KeyPress(ByVal eventSender As Object, _
		ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtOnlyProject.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

		'Go to next tab control => specifically made to go to the next record in the grid
		If KeyAscii = System.Windows.Forms.Keys.Tab Or KeyAscii = System.Windows.Forms.Keys.Return Then ToNextTab(KeyAscii, Nothing)
		eventArgs.KeyChar = VB.Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub UpdateATSCell(ByRef r_intRow As Integer, ByRef r_intCol As Integer, ByRef r_blnReadOnly As Boolean)

		Dim dtmDate As Date
		Dim strDate As String = ""
		Dim dtmStartDateTime As Date
		Dim dtmEndDate As Date
		Dim strEndTime As String = ""
		Dim dtmEndDateTime As Date

		Dim intDurationDays As Integer
		Dim intDurationHours As Integer
		Dim intDurationMinutes As Integer
		Dim intDurationTotal As Integer

		Dim dblQBI_BillQuantity As Double
		Dim strField As String
		Dim intRecCount As Integer
		Dim intRec As Integer
		Dim lngActivityID As Integer

		With m_udt_CellInfo(r_intCol, r_intRow)
			intRecCount = .intRecCount
			' Loaded records are numbered from 1.
			For intRec = 1 To intRecCount
				lngActivityID = Val(.strLoadedRecs(intRec))

				'********  Just be selective about what values get updates ********
				If Not r_blnReadOnly Then

					' Hours are converted to whole minutes. For example, 7.5 hours gives 450.
					intDurationTotal = Val(.strHours(intRec)) * 60

					' The first day column is the start date, and each column to its right adds
					' one day. Two columns right means the start date plus 2 days.
					dtmDate = DateAdd(Microsoft.VisualBasic.DateInterval.Day, r_intCol - m_FirstDayCol, CDate(dtmStartDate.Text))
					'Build a date time string that can be parsed
					'append the time to get the full start date and time
					dtmStartDateTime = CDate(CStr(dtmDate) + " " + .strStartTime(intRec))

					'Analyze all the date values and fill out start/stop date/time fields:
					DetermineActivityDateTimeValues(dtmDate, strDate, (intDurationTotal), dtmStartDateTime, dtmEndDate, strEndTime, dtmEndDateTime, intDurationDays, intDurationHours, intDurationMinutes)
				End If

				'We don't touch the complete boolean

				'Only 'Y' billable values create a bill quantity
				If .strBillable(intRec) = "Y" Then
					dblQBI_BillQuantity = .strHours(intRec)
				Else
					dblQBI_BillQuantity = 0
				End If

				strField = "UPDATE Results_Activities SET" + _
				" UpdatedBy = '" + ApostropheConvert(Program.Security.ProperUserID) + "'," + _
				" UpdatedOn = " + SQLDate(Program.Sys.DB_Type, Now, Nothing) + "," + _
				" ContactID = " + CStr(Val(GetCellValue(ug2, r_intRow, m_ContactIDcol))) + "," + _
				" ActivityType = '" + ApostropheConvert(GetCellValue(ug2, r_intRow, m_ActivityTypeCol)) + "'," + _
				" CategoryCode = '" + ApostropheConvert(GetCellValue(ug2, r_intRow, m_ProjectCodeCol)) + "'," + _
				" Description = '" + ApostropheConvert(.strDescription(intRec)) + "'," + _
				" StartTime = '" + ApostropheConvert(.strStartTime(intRec)) + "'," + _
				" BILLABLEACTIVITY = '" + ApostropheConvert(.strBillable(intRec)) + "'," + _
				" BillQuantity = " + dblQBI_BillQuantity.ToString(System.Globalization.CultureInfo.InvariantCulture) + "," + _
				" Notes = '" + ApostropheConvert(.strNotes(intRec)) + "'," + _
				" ProductCode = '" + ApostropheConvert(GetCellValue(ug2, r_intRow, m_ProductCodeCol)) + "'," +
				" QBI_WageType = '" + ApostropheConvert(.strQBWageType(intRec)) + "'"

				' For read-only cells the date and duration fields are left out, so their stored
				' values are kept.
				If Not r_blnReadOnly Then
					strField = strField + ", EndDate = " + SQLDate(Program.Sys.DB_Type, dtmEndDate, Nothing) + "," +
						" EndTime = '" + strEndTime + "'," +
						" EndDateTime = " + SQLDate(Program.Sys.DB_Type, dtmEndDateTime, Nothing) + "," +
						" DurationDays = " + CStr(intDurationDays) + "," +
						" DurationMinutes = " + CStr(intDurationMinutes) + "," +
						" DurationHours = " + CStr(intDurationHours) + "," +
						" DurationTotal = " + CStr(intDurationTotal)
				End If

				' Abs is used so the WHERE clause matches the positive ActivityID even when the
				' loaded ID is held as a negative number.
				strField = strField + " WHERE ActivityID = " + CStr(Abs((lngActivityID)))

				Program.CommonDB.ExecuteSQL(strField)
			Next intRec

			' A state of 1 marks the cell as saved, the counterpart of the negative dirty mark.
			.intDataState = 1

			If Not r_blnReadOnly Then GetCellAppearance(ug2, r_intRow, r_intCol).ForeColor = c_TextColorSaved
		End With
		' Pending messages are processed after each cell, so grid events can fire during a save
		' run.
		System.Windows.Forms.Application.DoEvents()
	End Sub

	Private Function ValidateAndProcessTimesheetText(ByRef r_ctrlA As System.Windows.Forms.Control) As Boolean

		Dim strSQL As String
		Dim intCol As Integer
		Dim intRecCount As Integer
		Dim intRec As Integer
		Dim strText As String

		'set default as a valid condition
		m_blnDataWasValid = True

		strText = Trim(NullB(r_ctrlA.Text))
		'"if" statement no longer needed ==> It is always true
		If m_intGridFirstClickCol >= m_FirstDayCol Then
			If True Then

				' The comma test is needed because IsNumeric can accept text such as "1,5", while
				' Val stops at the comma and would read it as 1.
				If (Len(strText) > 0 And Not (IsNumeric(strText))) _
					Or (InStr(strText, ",") > 0) Then
					'Let them know they blew it and return focus to the control making them upset & return
					MsgBox("The text entered must be a number (" + strText + ")")		 'Let them know they blew it
					m_blnDataWasValid = False
					ug2.ActiveCell = ug2.Rows(m_intGridFirstClickRow).Cells(m_intGridFirstClickCol)
				End If
			End If
		End If

		'Now check to ensure that the value is a valid number and less than 24.
		'IE: no more than an entire days work is entered.
		If m_intGridFirstClickCol >= m_FirstDayCol Then
			If True Then
				' Val returns 0 for text that is not a number, so only numeric text can trip this
				' limit.
				If Val(strText) > 24 Then
					MsgBox("The hours entered cannot exceed 24 Hours.")		  'let them know they blewit
					m_blnDataWasValid = False
				End If
			End If
		End If

		' When a cell holds several records, only the hours of the first record take the new text.
		If m_intCtrlOverGridCol >= m_FirstDayCol And m_blnDataWasValid Then
			If m_udt_CellInfo(m_intCtrlOverGridCol, m_intCtrlOverGridRow).intRecCount > 0 Then _
				m_udt_CellInfo(m_intCtrlOverGridCol, m_intCtrlOverGridRow).strHours(1) = strText
		End If


		If m_intCtrlOverGridCol = m_ContactIDcol And m_blnDataWasValid _
			And strText <> "" Then
			' Invariant culture keeps the decimal separator as "." in the SQL whatever the user's
			' regional settings are.
			strSQL = "Select ContactID from Results_Contacts where ContactID = " + Val(strText).ToString(System.Globalization.CultureInfo.InvariantCulture)
			If Not AtLeastOneRecordFound(strSQL, Nothing) Then
				MsgBox(strText + " is not a valid Contact ID")
				txtHours.Text = ""
				m_blnDataWasValid = False
			End If
		End If

		If m_intCtrlOverGridCol = m_ProjectCodeCol And m_blnDataWasValid Then
			' The cell is given the text before the project check runs, because that check is
			' passed only the row.
			SetCellValue(ug2, m_intCtrlOverGridRow, m_intCtrlOverGridCol, strText)
			If Not NewProjectInGrid(m_intCtrlOverGridRow) And Len(strText) > 0 Then
				MsgBox(strText + " is not a valid Project ID")
				m_blnDataWasValid = False
			End If
		End If

		' A new description is copied into every record of every day cell in the row, so all of
		' them are saved with it.
		If m_intCtrlOverGridCol = m_DescriptionCol Then
			For intCol = m_FirstDayCol To GetNumberOfColumns(ug2) - 1
				intRecCount = m_udt_CellInfo(intCol, m_intCtrlOverGridRow).intRecCount
				For intRec = 1 To intRecCount
					m_udt_CellInfo(intCol, m_intCtrlOverGridRow).strDescription(intRec) = strText
				Next
			Next
		End If

		' When the entry is invalid, focus goes back to the cell first clicked and its value is
		' cleared.
		If m_blnDataWasValid = False Then
			ug2.ActiveCell = ug2.Rows(m_intGridFirstClickRow).Cells(m_intGridFirstClickCol)
			ug2.ActiveCell.Value = ""
		End If

		'SET A FUNCTION RETURN VALUE TO SIGNIFY THAT DATA ENTERED WAS INVALID
		Return m_blnDataWasValid

	End Function

	Private Sub ug2_BeforeEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ug2.BeforeEnterEditMode
		Dim intRow As Integer = 0
		Dim intCol As Integer = 0

		GetActiveCellLocation(intRow, intCol)

		' The value is trimmed before the old value is kept, so surrounding spaces do not count as
		' a change.
		ug2.ActiveCell.Value = Trim(NullB((ug2.ActiveCell.Value)))

		m_strOldCellValue = NullB((ug2.ActiveCell.Value))
		TextBox1.Text += " PreEdStart, old [" & m_strOldCellValue & "] "
	End Sub

	Private Sub ug2_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ug2.AfterEnterEditMode
		Dim xEditor As Infragistics.Win.EmbeddableEditorBase
		xEditor = ug2.ActiveCell.EditorResolved
		TextBox1.Text = TextBox1.Text & " PostEdStart: " & xEditor.SelectionStart & " " & xEditor.SelectionLength & " " & xEditor.Value
		' Clearing the selection means typing does not replace the whole value.
		xEditor.SelectionLength = 0
		xEditor.SelectionStart = xEditor.TextLength + 1000

		MyDoEvents()
	End Sub

	Private Sub ug2_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles ug2.AfterExitEditMode
		ProcessCellAfterEdit()
	End Sub

	Private Sub ProcessCellAfterEdit()
		m_strNewCellValue = NullB(ug2.ActiveCell.Value)
		TextBox1.Text += " ACE, old/new [" & m_strOldCellValue & "]" & "[" & m_strNewCellValue & "]"

		' Values are compared with Val, so "2" and "2.0", or blank and "0", count as unchanged. In
		' that case the text originally entered is put back and no save is flagged.
		If Val(m_strOldCellValue) = Val(m_strNewCellValue) Then
			'This change didn't change the value so we can restore the originally entered value
			'and flag the data as being valid
			ug2.ActiveCell.Value = m_strOldCellValue
			m_blnDataWasValid = True
		Else
			ProcessCellHoursChange()
		End If
	End Sub

	Private Sub ug2_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ug2.InitializeLayout
		On Error GoTo ErrHandler
		'Turn off row selection
		e.Layout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None

		e.Layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit

		On Error GoTo 0
		Exit Sub
ErrHandler:
		MsgBox("Init err " + Err.Description)
		Resume Next
	End Sub

	Private Sub SetUltraGridProperties()
		On Error GoTo ErrHandler
		Dim intCol As Integer
		'ensures that grid columns to left scroll of the first column are fixed
		ug2.DisplayLayout.Override.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.Button
		ug2.DisplayLayout.UseFixedHeaders = True

		For intCol = 0 To ug2.DisplayLayout.Bands(0).Columns("Totals").Index
			ug2.DisplayLayout.Bands(0).Columns(intCol).Header.Fixed = True
		Next

		If ug2.DisplayLayout.ColScrollRegions.Count > 1 Then
			ug2.DisplayLayout.ColScrollRegions(0).Width = -5
		End If
		Exit Sub
ErrHandler:
		MsgBox("BB ERr " + Err.Description)
		Resume Next
	End Sub

	''' <summary>
	''' m_blnNoEvent is set while code moves the active cell itself, so those moves are not treated
	''' as clicks.
	''' </summary>
	Private Sub ug2_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ug2.ClickCell
		If m_blnNoEvent = True Then Exit Sub
		TextBox1.Text += " Cc" + Format(Now(), "mm:ss ")

		' When TextBox2 holds a number above 100, it is used as a delay in milliseconds. The click
		' is then handled on the timer tick, after any double-click has had the chance to set
		' m_blnDoubleClick.
		If Val(TextBox2.Text) > 100 Then
			If Not tmrLVEvent.Enabled Then
				tmrLVEvent.Interval = CInt(TextBox2.Text)
				tmrLVEvent.Enabled = True
			End If
		Else
			EnsureValidCell(0, 0)
		End If
	End Sub

	Private Sub ug2_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles ug2.DoubleClickCell
		TextBox1.Text += " DC " + Format(Now(), "mm:ss ")
		m_blnDoubleClick = True
	End Sub

	Private Sub tmrLVEvent_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLVEvent.Tick
		On Error GoTo ErrorHandler
		' The timer is stopped first so that each click is handled by a single tick.
		tmrLVEvent.Enabled = False
		If m_blnNoEvent = True Then Exit Sub

		If ug2.Rows.Count = 0 Then Exit Sub
		If ug2.ActiveCell Is Nothing Then Exit Sub

		Dim intRow As Integer
		Dim intCol As Integer

		intRow = ug2.ActiveRow.Index
		intCol = ug2.ActiveCell.Column.Index
		TextBox1.Text += " [" & "E" & CStr(intCol) & " " & CStr(intRow) & " dc?" & CStr(m_blnDoubleClick) & "]"
		EnsureValidCell(0, 0)
		Exit Sub

ErrorHandler:
		MsgBox("Got error in timer: " + Err.Description)
		Resume Next
	End Sub

	Private Sub EnsureValidCell(ByVal Button As Integer, ByVal Shift As Integer)
		Dim intRow As Integer
		Dim intCol As Integer
		Dim blnDoubleClick As Boolean

		' The double-click flag is used up here, so each flag acts on only one call.
		blnDoubleClick = m_blnDoubleClick
		m_blnDoubleClick = False


		'If there is no info, then take a was
		If ug2.Rows.Count = 0 Then Exit Sub

		If ug2.ActiveCell Is Nothing Then Exit Sub

		intRow = ug2.ActiveRow.Index
		intCol = ug2.ActiveCell.Column.Index

		'Record the new grid location
		m_intGridFirstClickRow = intRow
		m_intGridFirstClickCol = intCol

		' Total rows and the columns before the first day cannot be edited. The active cell is
		' moved to the nearest cell that can.
		If intCol < m_FirstDayCol Or intRow < c_intTotalRowCount Then
			'Bad grid coordinates - don't allow access

			'Print the newest cell location
			TextBox1.Text += " OB"

			'Forcefully let the control know things have changed
			ug2.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)

			If intRow < c_intTotalRowCount Then intRow = c_intTotalRowCount
			If intCol < m_FirstDayCol Then intCol = m_FirstDayCol

			m_blnNoEvent = True
			ug2.ActiveCell = ug2.Rows(intRow).Cells(intCol)
			m_blnNoEvent = False

			Exit Sub
		End If

		Dim blnLocked As Boolean
		blnLocked = IsItLocked(intCol, intRow, 1)

		' A double-click is handled even on a locked or read-only cell. Only single clicks are
		' held back by the lock and colour checks.
		If blnDoubleClick Then
			ProcessDoubleClick(0)
		ElseIf blnLocked Or ug2.DisplayLayout.Rows(intRow).Cells(intCol).Appearance.BackColor = c_UnavailableColor Or ug2.DisplayLayout.Rows(intRow).Cells(intCol).Appearance.ForeColor = c_TextColorReadOnly Then
			TextBox1.Text += " Loc"
		ElseIf Not blnDoubleClick Then
			EditTheCell()
		End If

	End Sub

	Private Sub GetActiveCellLocation(ByRef r_intRow As Integer, ByRef r_intCol As Integer)

		If ug2.ActiveCell IsNot Nothing Then
			r_intRow = ug2.ActiveRow.Index
			r_intCol = ug2.ActiveCell.Column.Index
		Else
			r_intRow = -1
			r_intCol = -1
		End If

		'Update the control movement codes because we just clicked over a cell
		' instead of moving over it.
		m_intGridFirstClickRow = r_intRow
		m_intGridFirstClickCol = r_intCol

		m_intCtrlOverGridRow = r_intRow
		m_intCtrlOverGridCol = r_intCol
	End Sub

	Private Sub EditTheCell()
		TextBox1.Text += " ReqEdit "
		' The cell's text colour is copied so the text keeps its saved or unsaved colour while it
		' is being edited.
		ug2.DisplayLayout.Bands(0).Override.EditCellAppearance.ForeColor = ug2.ActiveCell.Appearance.ForeColor
		ug2.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
	End Sub

	Private Sub ug2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ug2.KeyDown
		On Error GoTo ErrHandler

		' Arrow and Enter keys move between cells only while a cell is being edited.
		If (ug2.CurrentState And Infragistics.Win.UltraWinGrid.UltraGridState.InEdit) <> 0 Then
			If e.KeyCode = Keys.Enter Then
				MoveToNextCell("Right")

			ElseIf e.KeyCode = Keys.Right Then
				Dim xEditor As Infragistics.Win.EmbeddableEditorBase
				xEditor = ug2.ActiveCell.EditorResolved
				TextBox1.Text = " Right, SS: " & xEditor.SelectionStart & " of " & Len(NullB(xEditor.Value))
				' Right moves on only when the caret is at the end of the text, and Left only when
				' it is at the start. Otherwise the keys move the caret within the text.
				If xEditor.SelectionStart = Len(NullB(xEditor.Value)) Then
					MoveToNextCell("Right")
				End If

			ElseIf e.KeyCode = Keys.Left Then

				Dim xEditor As Infragistics.Win.EmbeddableEditorBase
				xEditor = ug2.ActiveCell.EditorResolved
				TextBox1.Text = " Left, SS: " & xEditor.SelectionStart & " of " & Len(NullB(xEditor.Value))
				If xEditor.SelectionStart = 0 Then
					MoveToNextCell("Left")
				End If

			ElseIf e.KeyCode = Keys.Up Then
				MoveToNextCell("Up")

			ElseIf e.KeyCode = Keys.Down Then
				MoveToNextCell("Down")
			End If
		End If
		Exit Sub
ErrHandler:
		MsgBox("error in grid key press " + Err.Description)
		Resume Next
	End Sub

	Private Sub MoveToNextCell(ByVal v_strDirection As String)
		Dim intRow As Integer
		Dim intCol As Integer
		Dim blnIsAVal As Boolean

		'Find out where the cursor was pointing at so we can build from
		' that cell to find the next valid cell
		GetActiveCellLocation(0, 0)

		If VB.Left(v_strDirection, 1).ToString = "R" Then
			intRow = m_intGridFirstClickRow
			intCol = m_intGridFirstClickCol + 1
			blnIsAVal = (intCol <= GetNumberOfColumns(ug2) - 1)
		ElseIf VB.Left(v_strDirection, 1).ToString = "L" Then
			intRow = m_intGridFirstClickRow
			intCol = m_intGridFirstClickCol - 1
			blnIsAVal = (intCol >= m_FirstDayCol)
		ElseIf VB.Left(v_strDirection, 1).ToString = "U" Then
			intRow = m_intGridFirstClickRow - 1
			intCol = m_intGridFirstClickCol
			' Moving up stops at row 1, so row 0 is never reached with the Up key.
			blnIsAVal = (intRow > 0)
		ElseIf VB.Left(v_strDirection, 1).ToString = "D" Then
			intRow = m_intGridFirstClickRow + 1
			intCol = m_intGridFirstClickCol
			blnIsAVal = (intRow <= ug2.Rows.Count - 1)
		End If

		If blnIsAVal Then
			'existing cells can be checked and eventually exited IF text is different in the
			' box than in the cell at the time the cursor moves OFF of the control
			'==> here our grid is about to be moved off of so we can "Force" it into
			'		exiting edit mode by calling this statement:
			ug2.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.DeactivateCell)

			'Allows any other events to happen
			MyDoEvents()

			' DeactivateCell ends edit mode, which runs the validation after editing. The move is
			' made only if that validation passed; otherwise focus stays on the cell that failed.
			If m_blnDataWasValid = True Then ug2.ActiveCell = ug2.Rows(intRow).Cells(intCol)
			'Edit this cell if possible
			EditTheCell()
		End If
	End Sub

	Private Sub cmdClearTB1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearTB1.Click
		TextBox1.Clear()
	End Sub

	Private Sub cmdHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHide.Click
		HideDebuggingControls()
	End Sub

	Private Sub HideDebuggingControls()

		cmdHide.Visible = False
		cmdClearTB1.Visible = False
		TextBox2.Visible = False
		TextBox1.Visible = False

		Call MyDoEvents()

		' The frame grows by 1.55 times the height of TextBox1. For example, a height of 100 adds
		' 155.
		fraGUI.Height = fraGUI.Height + (TextBox1.Height * 1.55)

		Call MyDoEvents()

	End Sub

End Class
