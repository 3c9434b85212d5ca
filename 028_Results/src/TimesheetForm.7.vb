' Timesheet form logic that lays out the ug2 grid as descriptive columns, a Totals column and one
' column per day, and writes edited hour cells back as activity records. Each grid cell is
' mirrored by an m_udt_CellInfo entry whose intDataState drives both saving and the cell's text
' colour. A state of 0 means an unsaved new entry, which SaveAndUpdateTimesheet inserts, while the
' modified state sends the cell to UpdateATSCell. Column indices such as m_FirstDayCol and
' m_TotalCol are set by SetupGrid, so SetupGrid must run before saving, notes editing or key
' navigation use them. Closing the form persists the date range, duration and grid widths to
' configuration and to the user's SecUsers row.
Imports CommonDBLayer
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Partial Friend Class TimesheetForm
    Inherits System.Windows.Forms.Form


	''' <summary>
	''' Width multiplier for the code columns (Contact ID, Project Code, Product Code) in SetupGrid;
	''' 0 gives them zero width, and SetupGrid reinitializes if saved widths contradict that.
	''' </summary>
	Dim m_intShowCodeColumns As Integer
	''' <summary>
	''' Width multiplier for the name and description columns in SetupGrid; 0 gives them zero width,
	''' with the same reinitialization check on saved widths.
	''' </summary>
	Dim m_intShowNameColumns As Integer
    ''' <summary>
    ''' Walks the data rows, inserting or updating an activity for each non-empty day cell, then
    ''' marks the row's descriptive cells as saved.
    ''' </summary>
    Private Sub SaveAndUpdateTimesheet()


		Dim l_intCol As Integer
		Dim l_intWeekDayLast As Integer
		Dim hiddenWeekDay As Integer
		Dim l_strHours As String
        Dim lngRow As Integer
		Dim l_strContactId As String
		Dim l_strContactName As String
		Dim l_strProjectCode As String
		Dim l_dtmApptDateAndTime As Date
		Dim l_lngApptID As Integer
		Dim l_lngDuration As Integer
		Dim l_strNotes As String
        Dim l_strAssigned_ProperUserID As String
		Dim l_dblHours As Double
		Dim l_strActivityType As String
		Dim l_strProductCode As String
		Dim l_blnTSChangesMade As Boolean
		Dim l_strStartTime As String
		Dim l_blnReadOnlyCell As Boolean
        Dim l_strQBWageType As String
        Dim l_sw As TorviLin.clsSW

        l_sw = New TorviLin.clsSW

        ' Activities are assigned to the selected employee, or to the logged-in user when the
        ' all-employees option is chosen.
        l_strAssigned_ProperUserID = QBIGlobals.GetComboBoxValue(cboEmployeeName)
        If IsAllEmployeesSelected() Then l_strAssigned_ProperUserID = Program.Security.ProperUserID

        ' Row 0 is skipped; the loop covers rows 1 through the last row.
        For lngRow = 1 To QBIGlobals.GetNumberOfRows(ug2) - 1
            l_intWeekDayLast = Val(QBIGlobals.GetCellValue(ug2, lngRow, hiddenWeekDay))
            l_strProjectCode = QBIGlobals.GetCellValue(ug2, lngRow, m_ProjectCodeCol)
            l_strActivityType = QBIGlobals.GetCellValue(ug2, lngRow, m_ActivityTypeCol)
            l_strProductCode = QBIGlobals.GetCellValue(ug2, lngRow, m_ProductCodeCol)
            l_blnTSChangesMade = False


            ' Stops one short of the last column, which is the zero-width *Build* column that
            ' SetupGrid appends after the day columns.
            For l_intCol = m_FirstDayCol To QBIGlobals.GetNumberOfColumns(ug2) - 1
                l_strHours = Trim(QBIGlobals.GetCellValue(ug2, lngRow, l_intCol))
                l_dblHours = Val(l_strHours)
                ' Read-only status is taken from the cell's foreground colour rather than from
                ' separate state.
                l_blnReadOnlyCell = (QBIGlobals.GetCellAppearance(ug2, lngRow, l_intCol).ForeColor.Equals(c_TextColorReadOnly))
                ' Commas are rejected even where IsNumeric would accept them, so an entry like 1,5
                ' is reported and left unsaved while the loop continues with the next cell.
                If Len(l_strHours) And (Not IsNumeric(l_strHours) Or InStr(l_strHours, ",") > 0) Then
                    MsgBox("Non-numeric entry at row " & lngRow & " column " & l_intCol & ": " & l_strHours)
                ElseIf Len(l_strHours) Then
                    ' The contact ID is read from fixed column index 3, not from m_ContactIDcol.
                    l_strContactId = QBIGlobals.GetCellValue(ug2, lngRow, 3)
                    l_strNotes = ""
                    l_strStartTime = Program.Sys.Configuration.TimeSheetDefaultStartTime
                    ' Hours become minutes for the duration, e.g. 1.5 hours gives 90; assigning to
                    ' Integer rounds any fractional minute.
                    l_lngDuration = Val(l_strHours) * 60
                    l_strQBWageType = ""

                    ' State 0 marks a cell that was typed in but never saved.
                    If m_udt_CellInfo(l_intCol, lngRow).intDataState = 0 Then
                        'Insert
                        l_dtmApptDateAndTime = VB.DateAdd(DateInterval.Day, l_intCol - m_FirstDayCol, CDate(dtmStartDate.Text))
                        With m_udt_CellInfo(l_intCol, lngRow)
                            l_strContactName = .strDescription(1)
                            ' If the stored start time cannot be combined with the date, the
                            ' handler writes a fallback time into strStartTime(1) and Resume
                            ' re-runs this conversion.
                            On Error GoTo UseDefaultStartTime
                            l_dtmApptDateAndTime = CDate(VB6.Format(l_dtmApptDateAndTime, "mm/dd/yyyy ") & .strStartTime(1))
                            On Error GoTo 0
                            ' Once a full date and time are built, the configured default start
                            ' time string is cleared so the explicit time is used instead.
                            l_strStartTime = ""
                            l_strNotes = .strNotes(1)
                            l_strQBWageType = .strQBWageType(1)
                        End With
                        l_lngApptID = SWResults.LoadActivityRecord("INSERT_APPT", 0, 0, l_strAssigned_ProperUserID, l_dtmApptDateAndTime, l_intWeekDayLast, l_strContactName, l_strNotes, 0, 0, "", l_strProjectCode, l_strActivityType, 0, "", 0, 0, l_lngDuration, l_strContactName, "N", "N", 0, "", "Y", "N", l_strStartTime, l_dblHours, l_strProductCode, l_strQBWageType, 0, "", "")
                        ' intRecCount must be set before TSIncreaseCellUBounds, which sizes the
                        ' arrays to it, so that strLoadedRecs(1) exists for the new ID.
                        m_udt_CellInfo(l_intCol, lngRow).intRecCount = 1
                        TSIncreaseCellUBounds(m_udt_CellInfo(l_intCol, lngRow))
                        m_udt_CellInfo(l_intCol, lngRow).strLoadedRecs(1) = l_lngApptID
                        m_udt_CellInfo(l_intCol, lngRow).intDataState = TSDataState.LoadedState
                        QBIGlobals.GetCellAppearance(ug2, lngRow, l_intCol).ForeColor = c_TextColorSaved
                        ' Flags the new activity so it is shown in the timesheet.
                        SetHideInTimesheet(l_lngApptID, "N")
                        l_blnTSChangesMade = True
                    ElseIf m_udt_CellInfo(l_intCol, lngRow).intDataState = TSDataState.ModifiedState Then
                        UpdateATSCell(lngRow, l_intCol, l_blnReadOnlyCell)
                    End If
                End If
            Next l_intCol
            ' Only the descriptive columns before Totals are reset here; read-only and locked
            ' cells keep their colours.
            For l_intCol = 0 To m_TotalCol - 1
                m_udt_CellInfo(l_intCol, lngRow).intDataState = TSDataState.LoadedState 'Make entire row appear as saved
                If Not ug2.Rows(lngRow).Cells(l_intCol).Appearance.ForeColor.Equals(c_TextColorReadOnly) And Not ug2.Rows(lngRow).Cells(l_intCol).Appearance.ForeColor.Equals(c_TextColorLocked) Then ug2.Rows(lngRow).Cells(l_intCol).Appearance.ForeColor = c_TextColorSaved
            Next
            If l_blnTSChangesMade Then
                ' Positions cboActivity on the row's activity so its extra columns can be read;
                ' when column 4 is "Y", column 5 is passed as ProductCode to SaveActivities.
                cboActivity.Text(False) = QBIGlobals.GetCellValue(ug2, lngRow, m_ActivityTypeCol)
                QBIGlobals.SetComboBoxTo(cboActivity, QBIGlobals.GetCellValue(ug2, lngRow, m_ActivityTypeCol))
                If cboActivity.ColText(4) = "Y" Then
                    QBIGlobals.AddSWField(l_sw, cboActivity.ColText(5), "ProductCode")
                    SWResults.SaveActivities(l_sw, "xxx", 0)
                    ' l_sw is reused for every row, so the field is removed to keep the next row's
                    ' call from carrying it.
                    l_sw.Fields.Remove("ProductCode")
                End If
            End If
        Next lngRow
        Exit Sub
' Reached only from the start-time conversion; Resume retries that statement with the fallback
' time in place.
UseDefaultStartTime:
        m_udt_CellInfo(l_intCol, lngRow).strStartTime(1) = " 9:00 AM"
        Resume
    End Sub
    ''' <summary>
    ''' Returns Nothing, which converts to False.
    ''' </summary>
    Private Function SaveCurrentCellDetails() As Boolean

        Return Nothing
    End Function
    ''' <summary>
    ''' Sets the HideInTimesheet flag on one results_activities row; single quotes in the value are
    ''' doubled and the numeric ID is appended directly.
    ''' </summary>
    Public Sub SetHideInTimesheet(ByVal v_lngActivityID As Integer, ByRef v_strValue As String)
		Dim l_strSQL As String
		l_strSQL = "Update results_activities set HideInTimesheet = '" & Replace(v_strValue, "'", "''") & "'"
		l_strSQL = l_strSQL & " WHERE ActivityID = " & v_lngActivityID
		Program.CommonDB.ExecuteSQL(l_strSQL)
	End Sub
	Private Sub SetSortITems(ByRef cboA As System.Windows.Forms.ComboBox)
		cboA.Items.Clear()
		' Each item is a label, 20 spaces, a comma-separated sort field list, then " 0" followed
		' by a column index, e.g. with m_ProjectCodeCol = 2 the text ends "StartDate 02".
		cboA.Items.Add("Project + Activity " & Space(20) & "ProjectName,ActivityType,DisplayName,ProductCode,StartDate 0" & m_ProjectCodeCol)
		cboA.Items.Add("Activity + Project " & Space(20) & "ActivityType,ProjectName,DisplayName,ProductCode,StartDate 0" & m_ActivityTypeCol)
		cboA.Items.Add("Contact Name + Activity" & Space(20) & "DisplayName,ActivityType,ProjectName,ProductCode,StartDate 0" & m_ContactIDcol)
		cboA.Items.Add("Contact Name + Project" & Space(20) & "DisplayName,ProjectName,ActivityType,ProductCode,StartDate 0" & m_ContactIDcol)
		' The first sort option becomes the selection.
		cboA.Text = VB6.GetItemString(cboA, 0)
	End Sub
    ''' <summary>
    ''' Recolours the cell under the overlay editing control after an edit, leaving read-only and
    ''' locked cells alone; new cells (state 0) get the new colour, all others the modified colour.
    ''' </summary>
    Private Sub SetTimesheetTextColorUnderControl()
        With QBIGlobals.GetCellAppearance(ug2, m_intCtrlOverGridRow, m_intCtrlOverGridCol)
            If Not (.ForeColor.Equals(c_TextColorReadOnly) Or .ForeColor.Equals(c_TextColorLocked)) Then
                If m_udt_CellInfo(m_intCtrlOverGridCol, m_intCtrlOverGridRow).intDataState = 0 Then
                    .ForeColor = c_TextColorNew
                Else
                    .ForeColor = c_TextColorModified
                End If
            End If
        End With
    End Sub
    Private Sub SetTSFormTitle()
        lblTitle.Text = "Timesheet for " & QBIGlobals.GetComboBoxDescription(cboEmployeeName)
	End Sub

    ''' <summary>
    ''' Adds columns in fixed order and stores each index returned by NextColInfUG; a v_strStartDay
    ''' of "x" builds a seven-day placeholder layout with "xxx mm/dd" headers.
    ''' </summary>
    Private Sub SetupGrid(ByVal v_strStartDay As String, ByVal v_blnUseSavedColWidths As Boolean)
        Dim l_intWeekDay As Integer
        Dim l_intFirstWeekCol As Integer
        Dim l_cols As Infragistics.Win.UltraWinGrid.ColumnsCollection
        Dim l_strThisDayStr As String, l_dtmDate As Date, l_intNumColumns As Integer
        Dim l_intDayCtr As Integer
        On Error GoTo ErrorHandler

        fraGUI.BringToFront()

        QBIMain.MyDoEvents()


        Const C_WC = 0.82
        ' Code and name column widths are scaled by the show flags, so a flag of 0 gives zero
        ' width.
        m_ContactIDcol = QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), -C_WC, 0.9 * m_intShowCodeColumns, "Contact ID", "L", "", "")
        m_ContactNameCol = QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), C_WC, 1.4 * m_intShowNameColumns, "Contact Name", "L", "", "")

        m_ProjectCodeCol = QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), C_WC, 1.2 * m_intShowCodeColumns, "Project Code", "L", "", "")
        m_ProjectNameCol = QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), C_WC, 1.3 * m_intShowNameColumns, "Project Name", "L", "", "")
        m_ProductCodeCol = QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), C_WC, 1.2 * m_intShowCodeColumns, "Product Code", "L", "", "")
        m_ProductNameCol = QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), C_WC, 1.3 * m_intShowNameColumns, "Product Description", "L", "", "")

        ' Activity Type has a fixed width, while Description and WageType get zero width.
        m_ActivityTypeCol = QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), C_WC, 1.2, "Activity Type", "L", "", "")
        m_DescriptionCol = QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), C_WC, 0, "Description", "L", "", "")
        m_WageTypeCol = QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), C_WC, 0, "WageType", "L", "", "")

        m_TotalCol = QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), C_WC, 0.6, "Totals", "C", "", "")

        'LOADING DAY COLUMNS
        l_intFirstWeekCol = m_TotalCol + 1
        ' Day columns follow Totals; the save loop and its date offset both rely on this index.
        m_FirstDayCol = m_TotalCol + 1

        If v_strStartDay <> "x" Then
            l_dtmDate = v_strStartDay
            ' The range is inclusive and order-independent because of Abs: dates six days apart
            ' give seven columns.
            l_intNumColumns = Math.Abs(DateDiff(DateInterval.Day, CDate(dtmEndDate.Text), CDate(dtmStartDate.Text))) + 1
        Else
            l_intNumColumns = 7
        End If

        For l_intWeekDay = 1 To l_intNumColumns
            If v_strStartDay = "x" Then
                l_strThisDayStr = "xxx mm/dd"
            Else
                l_strThisDayStr = VB6.Format(l_dtmDate, "ddd mm/dd")
                l_dtmDate = VB.DateAdd(DateInterval.Day, 1, l_dtmDate)
            End If
            ' Each day column is keyed Day1, Day2 and so on.
            l_intDayCtr = QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), C_WC, 0.65, l_strThisDayStr, "C", "", "Day" & l_intWeekDay)
        Next

        ' Trailing zero-width column, which the save loop excludes by stopping one column early.
        QBIGlobals.NextColInfUG(ug2, m_dataTable, GetType(String), C_WC, 0, "*Build*", "L", "", "")

        With ug2.DisplayLayout.Bands(0)
            .RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.None
            l_cols = .Columns
        End With

        ug2.DisplayLayout.Override.HeaderAppearance.FontData.SizeInPoints = 7
        ug2.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True

        ' From here errors report as Error2; like the first handler, Resume Next carries on with
        ' the following statement rather than aborting setup.
        On Error GoTo ErrorHandlerX
        If v_strStartDay <> "x" Then
            l_dtmDate = v_strStartDay
            l_intNumColumns = Math.Abs(DateDiff(DateInterval.Day, CDate(dtmEndDate.Text), CDate(dtmStartDate.Text))) + 1
        Else
            l_intNumColumns = 7
        End If
        For l_intWeekDay = 1 To l_intNumColumns
            If v_strStartDay = "x" Then
                l_strThisDayStr = "xxx mm/dd"
            Else
                l_strThisDayStr = VB6.Format(l_dtmDate, "ddd mm/dd")
                l_dtmDate = VB.DateAdd(DateInterval.Day, 1, l_dtmDate)
            End If
        Next
        ' The Description column is kept in the data but hidden.
        ug2.DisplayLayout.Bands(0).Columns(m_DescriptionCol).Hidden = True
        If v_blnUseSavedColWidths Then
            QBIGlobals.GetLastGridWidthsNet(ug2, "GridWidthsTimesheet", Me, Program.Sys.Configuration.TimeSheetGridWidths, "", 1)
            ' Saved widths are checked against the show flags: a name or code column wider than 20
            ' while its flag is 0, or a contact name column wider than three quarters of the grid,
            ' triggers DoInitialization(False).
            If m_intShowNameColumns = 0 And ug2.DisplayLayout.Bands(0).Columns(m_ContactNameCol).Width > 20 Then DoInitialization(False)
            If m_intShowCodeColumns = 0 And ug2.DisplayLayout.Bands(0).Columns(m_ContactIDcol).Width > 20 Then DoInitialization(False) 'Something wrong.  Reinitialize.
            If ug2.DisplayLayout.Bands(0).Columns(m_ContactNameCol).Width > ug2.Width * 0.75 Then
                DoInitialization(False) 'Something wrong.  Reinitialize.
            End If
        End If

        ' Grid properties are applied after columns and widths are in place.
        SetUltraGridProperties()

        Exit Sub
' Each handler shows the error and Resume Next skips to the statement after the failing one, so
' setup continues past the failure.
ErrorHandler:
        MsgBox("Error in TS Grid Setup " & Err.Description)
        Resume Next
ErrorHandlerX:
        MsgBox("Error2 in TS Grid Setup " & Err.Description)
        Resume Next
    End Sub


    Private Sub ShowActivities()

        Dim l_intActiveRow As Integer
        Dim l_sw As TorviLin.clsSW
        Dim l_MRU As CommonDBLayer.Arrayset


        ' The active row's contact ID must convert with CInt; an empty or non-numeric value raises
        ' an error here.
        l_intActiveRow = CInt(QBIGlobals.GetCellValue(ug2, ug2.ActiveRow.Index, m_ContactIDcol))
        l_sw = New TorviLin.clsSW
        l_sw.Fields.Add(l_intActiveRow, "ContactID")
        SWResults.DefaultOrders(l_sw, True, l_MRU)

        CreateOrderDetails(l_sw, 0, True)

    End Sub
    ''' <summary>
    ''' Edits the notes of record v_intIx in one cell through a modal NotesForm; nothing changes
    ''' when the text comes back identical.
    ''' </summary>
    Private Sub ShowNotesForm(ByVal v_intCol As Integer, ByVal v_intRow As Integer, ByVal v_intIx As Integer)
		Using l_rtnForm As New NotesForm
            l_rtnForm.Notes = m_udt_CellInfo(v_intCol, v_intRow).strNotes(v_intIx)
		    l_rtnForm.Text = "Activity Notes"
		    l_rtnForm.PrintOnly = 0
		    l_rtnForm.ShowDialog(Me)
		    If l_rtnForm.Notes <> m_udt_CellInfo(v_intCol, v_intRow).strNotes(v_intIx) Then
                m_udt_CellInfo(v_intCol, v_intRow).strNotes(v_intIx) = l_rtnForm.Notes
                ' Making the state negative flags the cell as changed, e.g. 2 becomes -2; a new
                ' cell's 0 stays 0, so it is still inserted on save.
                m_udt_CellInfo(v_intCol, v_intRow).intDataState = -System.Math.Abs(m_udt_CellInfo(v_intCol, v_intRow).intDataState)
			    SetTimesheetTextColorUnderControl()
			    ' Enabling Save also arms the discard prompt in FormClosing, and the unexported
			    ' action stays disabled until then.
			    cmdSave.Enabled = True
			    cmdUnExported.Enabled = False
		    End If
		End Using
	End Sub
	Private Sub ShowTSCellEditingFrame()

	End Sub
	''' <summary>
	''' Unsaved changes are inferred from cmdSave being enabled; declining the prompt cancels the
	''' close.
	''' </summary>
	Private Sub TimesheetForm_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim l_blnClosing As Boolean
		Dim l_strSQL As String
		l_blnClosing = True
        If cmdSave.Enabled Then l_blnClosing = (VB.MsgBox("Exiting will drop any changes you made.  Do you want to proceed anyway?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes)
		If l_blnClosing = False Then
			eventArgs.Cancel = True
		Else
            If ug2.Rows.Count > 0 Then
                ' Grid widths are written only when the first row's first day cell sorts before
                ' "x" as a string.
                If QBIGlobals.GetCellValue(ug2, 0, m_FirstDayCol) < "x" Then
                    Program.Sys.Configuration.TimeSheetGridWidths = QBIGlobals.WriteLastGridWidthsNet(ug2, "GridWidthsTimesheet", Me, False, "", "")
                End If
            End If
            Program.Sys.Configuration.TimeSheetStartDate = dtmStartDate.Value
            Program.Sys.Configuration.TimeSheetEndDate = dtmEndDate.Value
            Program.Sys.Configuration.TimeSheetDuration = cboDuration.Text

            ' Stores the period start and duration on the current user's SecUsers row, with single
            ' quotes doubled in the text values.
            l_strSQL = "Update SecUsers set TSLASTPERIODSTARTINGDATE = " & SWUtilities.SQLDate(Program.Sys.DB_Type, dtmStartDate.Text, Nothing) & ", TSPERIODDURATION = '" & Replace(cboDuration.Text, "'", "''") & "' WHERE UserID = '" & Replace(Program.Security.ProperUserID, "'", "''") & "'"

            Program.CommonDB.ExecuteSQL(l_strSQL)

        End If
	End Sub
	''' <summary>
	''' Enforces a minimum size of 790 by 350; m_blnNoEvent stops the Resize events raised by
	''' setting Height and Width from re-entering.
	''' </summary>
	Private Sub TimesheetForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		Dim x As Integer
		Dim y As Integer
		Dim z As Integer
		If m_blnNoEvent Then Exit Sub

		' Collapses any split scroll regions and scrolls back to the top.
		ug2.DisplayLayout.MaxColScrollRegions = 1
		ug2.DisplayLayout.MaxRowScrollRegions = 1
		If ug2.DisplayLayout.RowScrollRegions.Count >= 1 Then ug2.DisplayLayout.RowScrollRegions(0).ScrollPosition = 0
		m_blnNoEvent = True
		Me.Height = SWUtilities.Max(350, Me.Height)
		Me.Width = SWUtilities.Max(790, Me.Width)
		m_blnNoEvent = False
	End Sub
	
	''' <summary>
	''' Consumes the key by zeroing it, then focuses v_ctrNextControl or, if none is given, the
	''' direct child of the form whose TabIndex is one past the active control's; nested controls
	''' are not searched.
	''' </summary>
	Private Sub ToNextTab(ByRef r_intKeyAscii As Integer, Optional ByVal v_ctrNextControl As Object = Nothing)
		Dim l_intNextTabIndex As Integer
		Dim l_intTabIndex As Integer
		'v_ctrNextControl is an optional control passed to explicitly name the next tabbed control.
		
		r_intKeyAscii = 0
		If v_ctrNextControl Is Nothing Then
			l_intNextTabIndex = Me.ActiveControl.TabIndex + 1
			
			For	Each v_ctrNextControl In Me.Controls
				' Controls are handled late-bound, so a failed TabIndex lookup is ignored and the
				' previous value is compared.
				On Error Resume Next
				l_intTabIndex = v_ctrNextControl.TabIndex
				On Error GoTo 0
				If l_intTabIndex = l_intNextTabIndex Then
					Exit For
				End If
			Next v_ctrNextControl
			
		End If
		' A failure to focus is ignored.
		On Error Resume Next
		v_ctrNextControl.Focus()
		On Error GoTo 0
	End Sub
	
	
	''' <summary>
	''' Grows all twelve parallel per-record arrays to upper bound intRecCount while keeping their
	''' contents, so index intRecCount is usable; callers set intRecCount first.
	''' </summary>
	Private Sub TSIncreaseCellUBounds(ByRef r_udt_ACellInfo As TSCellInfo_Type)
        With r_udt_ACellInfo
            ReDim Preserve .strAllDay(.intRecCount)
            ReDim Preserve .strAssignedTo(.intRecCount)
            ReDim Preserve .strBillable(.intRecCount)
            ReDim Preserve .strDescription(.intRecCount)
            ReDim Preserve .strHours(.intRecCount)
            ReDim Preserve .strLoadedRecs(.intRecCount)
            ReDim Preserve .strNotes(.intRecCount)
            ReDim Preserve .strOverride(.intRecCount)
            ReDim Preserve .strOvrBillHrs(.intRecCount)
            ReDim Preserve .strStartTime(.intRecCount)
            ReDim Preserve .strQBWageType(.intRecCount)
            ReDim Preserve .strLocked(.intRecCount)
        End With
    End Sub
	''' <summary>
	''' Rounds to two decimals, then formats with the configured hours format, e.g. 2.456 becomes
	''' 2.46 before formatting.
	''' </summary>
	Private Function TSRound(ByVal v_sngVlu As Single) As String
		TSRound = VB6.Format(SWUtilities.Round(v_sngVlu, 2), Program.Sys.Configuration.GridsFormatHours)
	End Function
	
	''' <summary>
	''' Tab or Enter moves right; Left arrow moves to the previous cell only when the caret is at
	''' the start of the text, so otherwise it still moves within the typed hours.
	''' </summary>
	Private Sub txtHours_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtHours.KeyDown
		Dim l_intKeyAscii As Integer = eventArgs.KeyCode
        Dim l_intShift As Integer = eventArgs.KeyData \ 65536
        Dim l_blnNeedToChangeText As Boolean
        l_blnNeedToChangeText = False
        If l_intKeyAscii = System.Windows.Forms.Keys.Tab Or l_intKeyAscii = 13 Then
            l_intKeyAscii = 0
            MoveToNextCell("Right")
        Else
            If l_intKeyAscii = System.Windows.Forms.Keys.Left Then
                If txtHours.SelectionStart = 0 Then
                    MoveToNextCell("Left")
                End If
            End If
        End If
    End Sub
End Class
