' Event handlers for the timesheet form, centred on the grid ug2 and on m_udt_CellInfo, a per-cell
' record store indexed by (column, row) that parallels the grid. Edits write values into grid
' cells, then make intDataState negative for the affected day cells, enable cmdSave and disable
' cmdUnExported. An enabled cmdSave is the form's unsaved-changes flag: the Approve, Cancel and
' Initialize handlers check it before they act. Line edits and filter changes go through modal
' dialogs that are filled from the form's controls and copied back only when not cancelled.
' Several handlers return at once while m_blnNoEvent is set, which suppresses them during
' programmatic changes.
Imports System.ServiceModel
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinCombo
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars
Imports Legacy.CommonDBLayer
Imports Legacy.Controls
Imports Legacy.Lookup
Imports Legacy.QueryBuilder
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports WinControlsLibrary
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Friend Class TimesheetForm
  Inherits System.Windows.Forms.Form


#Region "Form methods"

  ''' <summary>
  ''' Commits the activity combo to the grid cell under it (m_intCtrlOverGridRow/Col). If the value
  ''' changed, the row is flagged as modified and the combo's second column is copied into the
  ''' description cell.
  ''' </summary>
  Private Sub cboActivity_Leave(eventSender As System.Object, eventArgs As System.EventArgs)
    Dim intLoop As Integer
    Dim strTmp As String
    Dim intTmp As Integer 'tmp holder
    Dim blnWasModified As Boolean = False

    ' Focus is still on the combo, so nothing is committed yet; the leave is handled as a click on
    ' the combo.
    If ActiveControl.Name = "cboActivity" Then
      blnWasModified = False
      cboActivity_ClickEvent(cboActivity)
      Exit Sub
    End If

    ' Runs only when the text really changed, so tabbing through a cell without editing leaves
    ' Save disabled.
    If cboActivity.Text <> QBIGlobals.GetCellValue(ug2, m_intCtrlOverGridRow, m_intCtrlOverGridCol) Then
      QBIGlobals.SetCellValue(ug2, m_intCtrlOverGridRow, m_intCtrlOverGridCol, cboActivity.Text)
      cmdSave.Enabled = True
      cmdUnExported.Enabled = False
      ' A negative intDataState marks a cell as modified. Using -Math.Abs makes repeated edits
      ' idempotent: 3 becomes -3 and -3 stays -3.
      If m_intCtrlOverGridCol <= m_TotalCol Then                     'update only if not description or other fixed field
        'we have modified and addressed a field
        MakeTSRowAvailable()               'display row if it was check as inactive
        'make the Name and the entire row red
        'set color where row for name has data
        m_udt_CellInfo(m_intCtrlOverGridCol, m_intCtrlOverGridRow).intDataState = -Math.Abs(m_udt_CellInfo(m_intCtrlOverGridCol, m_intCtrlOverGridRow).intDataState)

        'And EVERY DATE FIELD
        For intLoop = m_FirstDayCol To QBIGlobals.GetNumberOfColumns(ug2) - 1      'some of these will set again
          ' Flags every day column of the row, from m_FirstDayCol through the last grid column,
          ' not just the edited cell.
          m_udt_CellInfo(intLoop, m_intCtrlOverGridRow).intDataState = -Math.Abs(m_udt_CellInfo(intLoop, m_intCtrlOverGridRow).intDataState)
        Next

      End If
      ' Repaints the edited cell so it shows its new, negative data state.
      SetTimesheetTextColorUnderControl()

      ''Desc still needs to be updated
      strTmp = cboActivity.ColText(1)
      QBIGlobals.SetCellValue(ug2, m_intCtrlOverGridRow, m_DescriptionCol, strTmp)
      ' SetTimesheetTextColorUnderControl works on the column held in m_intCtrlOverGridCol, so
      ' that field is pointed at the description column for the second repaint. Without the
      ' restore, later code would act on the description column instead of the edited one.
      intTmp = m_intCtrlOverGridCol                        'save for restore
      m_intCtrlOverGridCol = m_DescriptionCol
      SetTimesheetTextColorUnderControl()
      m_intCtrlOverGridCol = intTmp                        'restore for subsequent processing
    End If
  End Sub

  Private Sub cboCDQBWageType_Enter(eventSender As System.Object, eventArgs As System.EventArgs)
  End Sub

  Private Sub cboCDServiceItem_Leave(eventSender As System.Object, eventArgs As System.EventArgs)
  End Sub

  ''' <summary>
  ''' Tab (9) and Enter (13) move focus via ToNextTab. The code is written back to KeyChar, and
  ''' Handled is set only when KeyAscii has become 0. The same pattern repeats in the other KeyPress
  ''' handlers below.
  ''' </summary>
  Private Sub cboDuration_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboDuration.KeyPress
    Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
    If KeyAscii = 9 Or KeyAscii = 13 Then ToNextTab(KeyAscii, Nothing)
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub

  ''' <summary>
  ''' Recomputes the period's end date from its start date, based on the period type index in
  ''' cboDuration.
  ''' </summary>
  Private Sub cboDuration_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboDuration.SelectedIndexChanged
    If m_blnNoEvent Then
      Exit Sub
    End If
    'When changing period types the dates automatically adjusts
    'And we need to reload the grid with the activities for the new selected period
    Select Case cboDuration.SelectedIndex
      ' Weekly: start plus 6 days, giving 7 days inclusive, e.g. start the 1st, end the 7th.
      Case 0

        dtmEndDate.Value = DateAdd(DateInterval.Day, 6, dtmStartDate.Value)

      ' Two weeks: start plus 13 days, giving 14 days inclusive, e.g. start the 1st, end the 14th.
      Case 1

        dtmEndDate.Value = DateAdd(DateInterval.Day, 13, dtmStartDate.Value)

      ' Half month: a start before day 12 ends on the 15th of that month; otherwise the period
      ' ends on the month's last day. For example, a start on the 3rd ends on the 15th, and a
      ' start on the 16th ends on the 30th or 31st.
      Case 2

        If DateAndTime.Day(dtmStartDate.Value) < 12 Then
          ' The date is built as text in the form year/month/15 and converted with CDate.
          dtmEndDate.Value = CDate(Year(dtmStartDate.Value) & "/" & Month(dtmStartDate.Value) & "/15")
        Else
          dtmEndDate.Value = WinAPIUtilities.LastDayOfMonth(dtmStartDate.Value)
        End If

      ' Monthly: the start snaps back to the 1st and the end goes to the last day of that same
      ' month.
      Case 3

        dtmStartDate.Value = QBIGlobals.FirstDayOfMonth(dtmStartDate.Value)
        dtmEndDate.Value = WinAPIUtilities.LastDayOfMonth(dtmStartDate.Value)

    End Select

  End Sub

  ''' <summary>
  ''' Same Tab/Enter navigation as the other key handlers, but with a plain integer key code and no
  ''' KeyChar to write back.
  ''' </summary>
  Private Sub cboEmployeeName_KeyPressEvent(uniqueID As Object, keyAscii As Integer)
    '11 handled the same as TAB (9)
    If keyAscii = 9 Or keyAscii = 13 Then ToNextTab(keyAscii, Nothing)
  End Sub

  Private Sub cboSort_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cboSort.KeyPress
    Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
    If KeyAscii = 9 Or KeyAscii = 13 Then ToNextTab(KeyAscii, Nothing)
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub

  Private Sub cboSort_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboSort.SelectedIndexChanged
  End Sub

#Region "Check one/other of completed and public checkboxes"

  ''' <summary>
  ''' CheckState converts to Boolean by value: Unchecked (0) gives False, while Checked and
  ''' Indeterminate give True.
  ''' </summary>
  Private Sub chkOnlyCompleted_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles chkOnlyCompleted.CheckStateChanged
    cmdViewIncomplete.Enabled = chkOnlyCompleted.CheckState

  End Sub

  Private Sub chkOnlyCompleted_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles chkOnlyCompleted.KeyPress
    Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
    If KeyAscii = 9 Or KeyAscii = 13 Then ToNextTab(KeyAscii, Nothing)
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub

  Private Sub chkOnlyPublic_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles chkOnlyPublic.CheckStateChanged
    cmdViewPrivate.Enabled = chkOnlyPublic.CheckState

  End Sub

  Private Sub chkOnlyPublic_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles chkOnlyPublic.KeyPress
    Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
    If KeyAscii = 9 Or KeyAscii = 13 Then ToNextTab(KeyAscii, Nothing)
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub

#End Region

  ''' <summary>
  ''' Adds a timesheet line through TimesheetLineEditForm. The dialog is seeded with the security
  ''' defaults for activity type and product code, and a ContactID of -1 after it closes means it
  ''' was cancelled.
  ''' </summary>
  Private Sub cmdAddLine_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdAddLine.Click
    Dim intRow As Integer
    Using frmTSAdd As New TimesheetLineEditForm
      'We dont show ContactID or ActivityID  so we make the default value 0 for now
      frmTSAdd.ContactID = 0
      frmTSAdd.ActivityType = m_objSecurity_TS_DefaultActivityType
      frmTSAdd.ContactCategoryCode = ""
      frmTSAdd.ProductCode = m_objSecurity_TS_DefaultProductCode
      frmTSAdd.Description = ""
      frmTSAdd.IsNewLine = True       ' notify form no game ID available yet

      frmTSAdd.ShowDialog(Me)
      If frmTSAdd.ContactID = -1 Then
        ' Leaving inside the Using block still disposes the dialog, and no grid row has been added
        ' at this point.
        Exit Sub         'canceled
      End If
      ' The row must exist before its cells can be written below.
      AddRowForDataEntry(False)       'First add new line to timesheet grid - DO NOT RESTORE

      'Find any New row
      intRow = QBIGlobals.GetNumberOfRows(ug2) - 1      'first check for new row

      QBIGlobals.SetCellValue(ug2, intRow, m_ContactIDcol, CStr(frmTSAdd.ContactID))
      QBIGlobals.SetCellValue(ug2, intRow, m_ActivityTypeCol, frmTSAdd.ActivityType)
      QBIGlobals.SetCellValue(ug2, intRow, m_ProjectCodeCol, frmTSAdd.ContactCategoryCode)
      QBIGlobals.SetCellValue(ug2, intRow, m_ProductCodeCol, frmTSAdd.ProductCode)
      QBIGlobals.SetCellValue(ug2, intRow, m_DescriptionCol, frmTSAdd.Description)

    End Using
    ' Refreshes the left-side name display for the new row from the key columns just written.
    FillLeftSideNames(intRow)

  End Sub

  ''' <summary>
  ''' Opens the advanced filter dialog. The current filter controls are copied in, and they are
  ''' copied back only if the dialog was not cancelled.
  ''' </summary>
  Private Sub cmdAdvanced_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles CmdAdvanced.Click
    Dim intLoop As Integer
    Dim strSQL As String
    Using frmTSA As New TimesheetAdvancedForm
      frmTSA.dtmEndDate.Value = dtmEndDate.Value
      frmTSA.dtmStartDate.Value = dtmStartDate.Value

      strSQL = "Select  UserID,  Field2, Field3  from SecUsers "
      strSQL = strSQL & "Where IncludeInLookupList = 'Y' Order By UserID"
      ' Fills the dialog's employee combo from SecUsers rows flagged IncludeInLookupList = 'Y',
      ' preselects the current user, and adds an extra all-users entry built from
      ' m_strAllUsersValue.
      LoadComboFromSQL(frmTSA.cboEmployeeName, strSQL, Program.Security.ProperUserID, 1, False, m_strAllUsersValue & ",All Users")    '*NOT* Restoreable if repopulate the grid
      'To keep the grid populate the same between these two screens we set the Advanced combobox
      'In the beginning and then assign the selected value from the ADvanced combo back to the screen

      frmTSA.cboEmployeeName.Value = QBIGlobals.GetComboBoxValue(cboEmployeeName)

      ' Choosing another employee is possible only when the security setting is exactly "Y".
      frmTSA.cboEmployeeName.Enabled = m_objSecurity_TS_CanSelectUsers = "Y"
      frmTSA.chkOnlyCompleted.CheckState = chkOnlyCompleted.CheckState
      frmTSA.chkOnlyNon0.CheckState = chkOnlyNon0.CheckState
      frmTSA.chkOnlyPublic.CheckState = chkOnlyPublic.CheckState
      frmTSA.txtOnlyContact.Text = txtOnlyContact.Text
      frmTSA.txtOnlyProject.Text = txtOnlyProject.Text
      frmTSA.cboSort.Items.Clear()
      ' Items are copied in the same order, so the selected index refers to the same sort entry in
      ' both combos.
      For intLoop = 1 To cboSort.Items.Count
        frmTSA.cboSort.Items.Add(VB6.GetItemString(cboSort, intLoop - 1))
      Next
      frmTSA.cboSort.SelectedIndex = cboSort.SelectedIndex
      frmTSA.txtAllDayHours.Text = txtAllDayHours.Text

      ' The dialog signals cancel by setting its own Text or its txtAllDayHours text to
      ' "CANCELED".
      frmTSA.ShowDialog(Me)
      'do not alter data when cancel button is pressed
      If frmTSA.Text <> "CANCELED" And frmTSA.txtAllDayHours.Text <> "CANCELED" Then

        chkOnlyCompleted.CheckState = frmTSA.chkOnlyCompleted.CheckState
        chkOnlyNon0.CheckState = frmTSA.chkOnlyNon0.CheckState
        chkOnlyPublic.CheckState = frmTSA.chkOnlyPublic.CheckState
        txtOnlyContact.Text = frmTSA.txtOnlyContact.Text
        txtOnlyProject.Text = frmTSA.txtOnlyProject.Text
        cboSort.SelectedIndex = frmTSA.cboSort.SelectedIndex
        txtAllDayHours.Text = frmTSA.txtAllDayHours.Text
        cboEmployeeName.Value = frmTSA.cboEmployeeName.Value
        ' Processes pending window messages raised by the assignments above before the title is
        ' rebuilt from the new employee value.
        System.Windows.Forms.Application.DoEvents()

        'RULE: "Approve" the users changes on this form
        SetTSFormTitle()                  'Do here due to changing Employee name value
      End If
    End Using
  End Sub


  ''' <summary>
  ''' Approval works on saved data, so it is refused while cmdSave is enabled, meaning unsaved edits
  ''' exist.
  ''' </summary>
  Private Sub cmdApprove_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdApprove.Click
    'takes all the activities that are in this timesheet
    'and approves them
    If cmdSave.Enabled = True Then
      MsgBox("Please save your changes before clicking this button.")
      Exit Sub
    End If
    If (MsgBox("Are you sure you want to approve all the activities in this timesheet", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
      ApproveAllActivities()
    End If
  End Sub

  ''' <summary>
  ''' Puts the form back into period-selection mode: the info frame is enabled, while the bottom
  ''' frame and the grid are disabled. It is also called directly by cmdInitialize_ClickEvent.
  ''' </summary>
  Private Sub cmdCancel_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdCancel.Click
    '11 reset form to beginning state
    If m_blnNoEvent Then
      Exit Sub
    End If

    ' Asks for confirmation only when unsaved changes exist. The changes are not discarded here,
    ' and cmdSave stays enabled.
    If cmdSave.Enabled = True Then
      ' user has made changes
      If MsgBox("Modifiying the time period will drop any changes you made.  Do you want to proceed anyway?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
    End If

    EnDisableControlsInFrame(frmInfo, True)
    EnDisableControlsInFrame(frmBottom, False)

    cboEmployeeName.Enabled = m_objSecurity_TS_CanSelectUsers = "Y"
    cboEmployeeName.Focus()
    ' Hides the hours editor that overlays the grid, in case it was left showing.
    txtHours.Visible = False 'In case it was visible
    ug2.Enabled = False
  End Sub

  ''' <summary>
  ''' Re-enables the grid and, if the hours editor is visible, returns focus to it.
  ''' </summary>
  Private Sub cmdCDCancel_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs)
    Dim strPromptResponse As String = "Cancelling will not save any changes. Are you sure you want to proceed?"

    ug2.Enabled = True

    If txtHours.Visible = True Then
      txtHours.Focus()
    End If

  End Sub

  Private Sub cmdCDClose_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
  End Sub

  ''' <summary>
  ''' Shows the current top position of fraGUI in a message box.
  ''' </summary>
  Private Sub cmdDebug_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdDebug.Click
    MsgBox("Top " & fraGUI.Top)
  End Sub

  ''' <summary>
  ''' Opens the configuration dialog on tab 5 with the full user-default options rather than only
  ''' file locations.
  ''' </summary>
  Private Sub cmdDefaults_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdDefaults.Click
    Using frmDef As New ConfigOptionsForm
      frmDef.FileLocationsOnly = False 'Force to user defaults
      frmDef.StartupTab = 5
      frmDef.ShowDialog(Me)
    End Using

  End Sub

  Private Sub cmdDefaults_KeyPressEvent(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmdDefaults.KeyPress
    Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
    If KeyAscii = 9 Or KeyAscii = 13 Then ToNextTab(KeyAscii, Nothing)
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If

  End Sub

  ''' <summary>
  ''' Opens the full activity view for everything in the grid (m_strGridWhere), positioned on the
  ''' first loaded record of the current cell when it has one.
  ''' </summary>
  Private Sub cmdEditAll_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdEditAll.Click
    Dim intContactID As Integer
    If QBIGlobals.GetNumberOfRows(ug2) > 0 Then
      m_intGridFirstClickRow = m_intCtrlOverGridRow
      m_intGridFirstClickCol = m_intCtrlOverGridCol
      ' Error 9 (subscript out of range) is ignored. If the current position lies outside
      ' m_udt_CellInfo, intContactID stays 0 and the view opens without a specific record.
      On Error GoTo QuickEditErr
      If m_udt_CellInfo(m_intGridFirstClickCol, m_intGridFirstClickRow).intRecCount > 0 Then
        ' strLoadedRecs is 1-based, so index 1 is the cell's first loaded activity ID.
        intContactID = CInt(Val(m_udt_CellInfo(m_intGridFirstClickCol, m_intGridFirstClickRow).strLoadedRecs(1)))
      End If
      On Error GoTo 0
      DisplayRecords(Me, m_strGridWhere, Program.G_con_intTableActivities, "Results_Activities", intContactID, " ")
    Else
      MsgBox("There are no Acivity records to Edit/View!")
    End If
    ' Keeps normal flow out of the error handler below.
    Exit Sub
QuickEditErr:
    If Err.Number = 9 Then
    Else
      MsgBox("Please report Unknown error in EditAll: " & Err.Description)
    End If
    ' Execution continues after the failing statement for every error, including error 9 and
    ' reported errors.
    Resume Next
  End Sub


  ''' <summary>
  ''' Edits the key columns of the active grid line through TimesheetLineEditForm, then writes back
  ''' only the fields that changed.
  ''' </summary>
  Private Sub cmdEditLine_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdEditLine.Click
    'by popular demand, allow user to change any column shown
    Dim intRow, intCw, intDate As Integer
    Dim intCol As Integer
    Dim blnDataModified As Boolean
    Dim intForm As Integer
    Dim intTestCol As Integer
    GetActiveCellLocation(intForm, intTestCol)
    ' A positive first value from GetActiveCellLocation is taken to mean a grid line is active;
    ' the location is read again into intRow and intCol below.
    If intForm > 0 Then
      Using frmTL As New TimesheetLineEditForm
        GetActiveCellLocation(intRow, intCol)
        frmTL.ContactID = CInt(Val(QBIGlobals.GetCellValue(ug2, intRow, m_ContactIDcol)))
        frmTL.ActivityType = QBIGlobals.GetCellValue(ug2, intRow, m_ActivityTypeCol)
        frmTL.ContactCategoryCode = QBIGlobals.GetCellValue(ug2, intRow, m_ProjectCodeCol)
        frmTL.ProductCode = QBIGlobals.GetCellValue(ug2, intRow, m_ProductCodeCol)
        frmTL.Description = QBIGlobals.GetCellValue(ug2, intRow, m_DescriptionCol)

        frmTL.IsNewLine = False
        frmTL.ShowDialog(Me)
        ' As in cmdAddLine, a ContactID of -1 means the dialog was cancelled, and the grid is left
        ' unchanged.
        If frmTL.ContactID = -1 Then
          Exit Sub      ' canceled
        End If

        ' Compares against the description still in the grid, before it is overwritten below, and
        ' pushes the new text into every loaded record (1 to intRecCount) of every day cell in the
        ' row.
        If frmTL.Description <> QBIGlobals.GetCellValue(ug2, intRow, m_DescriptionCol) Then
          'descr change is cascaded to activities
          For intCw = m_FirstDayCol To QBIGlobals.GetNumberOfColumns(ug2) - 1
            For intDate = 1 To m_udt_CellInfo(intCw, intRow).intRecCount
              m_udt_CellInfo(intCw, intRow).strDescription(intDate) = frmTL.Description
            Next intDate
          Next intCw
        End If

        ' Each changed field is written and coloured with c_TextColorModified, and blnDataModified
        ' collects whether any field changed.
        blnDataModified = False
        If Val(QBIGlobals.GetCellValue(ug2, intRow, m_ContactIDcol)) <> frmTL.ContactID Then
          QBIGlobals.SetCellValue(ug2, intRow, m_ContactIDcol, CStr(frmTL.ContactID))
          QBIGlobals.GetCellAppearance(ug2, intRow, m_ContactIDcol).ForeColor = c_TextColorModified
          blnDataModified = True
        End If
        If QBIGlobals.GetCellValue(ug2, intRow, m_ActivityTypeCol) <> frmTL.ActivityType Then
          QBIGlobals.SetCellValue(ug2, intRow, m_ActivityTypeCol, frmTL.ActivityType)
          QBIGlobals.GetCellAppearance(ug2, intRow, m_ActivityTypeCol).ForeColor = c_TextColorModified
          blnDataModified = True
        End If
        If QBIGlobals.GetCellValue(ug2, intRow, m_ProjectCodeCol) <> frmTL.ContactCategoryCode Then
          QBIGlobals.SetCellValue(ug2, intRow, m_ProjectCodeCol, frmTL.ContactCategoryCode)
          QBIGlobals.GetCellAppearance(ug2, intRow, m_ProjectCodeCol).ForeColor = c_TextColorModified
          blnDataModified = True
        End If
        If QBIGlobals.GetCellValue(ug2, intRow, m_ProductCodeCol) <> frmTL.ProductCode Then
          QBIGlobals.SetCellValue(ug2, intRow, m_ProductCodeCol, frmTL.ProductCode)
          QBIGlobals.GetCellAppearance(ug2, intRow, m_ProductCodeCol).ForeColor = c_TextColorModified
          blnDataModified = True
        End If
        If QBIGlobals.GetCellValue(ug2, intRow, m_DescriptionCol) <> frmTL.Description Then
          QBIGlobals.SetCellValue(ug2, intRow, m_DescriptionCol, frmTL.Description)
          QBIGlobals.GetCellAppearance(ug2, intRow, m_DescriptionCol).ForeColor = c_TextColorModified
          blnDataModified = True
        End If
        ' Any change marks the form dirty and flags every day cell of the row as modified, so
        ' those activities pick up the new line values.
        If blnDataModified Then
          cmdSave.Enabled = True
          cmdUnExported.Enabled = False
          For intCw = m_FirstDayCol To QBIGlobals.GetNumberOfColumns(ug2) - 1      'refresh any open grid for any future activities
            m_udt_CellInfo(intCw, intRow).intDataState = -Math.Abs(m_udt_CellInfo(intCw, intRow).intDataState)
          Next intCw
          FillLeftSideNames(intRow)
        End If

      End Using
    Else
      If QBIGlobals.GetNumberOfRows(ug2) > 0 Then
        MsgBox("Please move the cursor to the grid line to edit and try again")
      Else
        MsgBox("There are no grid lines to edit at this time")
      End If
    End If
  End Sub

  ''' <summary>
  ''' Opens the activities stored in the clicked cell as an ActivityID IN list, positioned on one of
  ''' them.
  ''' </summary>
  Private Sub cmdEditOne_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdEditOne.Click
    Dim intId, intLoop As Integer
    Dim strWhere As String
    Dim strID As String = ""
    If ug2.ActiveCell Is Nothing Then
      'no activities to edit
      MsgBox("There are no Activity records to Edit/View.")
    Else
      Dim intForm As Integer = 0
      Dim intTestCol As Integer = 0
      GetActiveCellLocation(intForm, intTestCol)
      m_intGridFirstClickRow = m_intCtrlOverGridRow
      m_intGridFirstClickCol = m_intCtrlOverGridCol

      strWhere = ""
      ' Builds a comma list from the cell's loaded IDs. For example, IDs 12 and 40 give "12,40,",
      ' which becomes "( ActivityID in (12,40))" once the trailing comma is cut. intId ends as the
      ' last ID in the list.
      For intLoop = 1 To m_udt_CellInfo(m_intGridFirstClickCol, m_intGridFirstClickRow).intRecCount
        intId = CInt(Val(m_udt_CellInfo(m_intGridFirstClickCol, m_intGridFirstClickRow).strLoadedRecs(intLoop)))
        strID = strID & intId & ","     ' list of ID's for export
      Next

      ' An empty list, meaning the cell has no loaded records, gives a length of 0 and shows the
      ' message instead.
      If Len(strID) > 1 Then
        strWhere = "( ActivityID in (" & Strings.Left(strID, Len(strID) - 1) & "))"   'remove last comma

        DisplayRecords(Me, strWhere, Program.G_con_intTableActivities, "Results_Activities", intId, "NoGrid") 'go to 1 member if possible
      Else
        MsgBox("Please click on the cell containing the Activity to Edit/View")
      End If
    End If
  End Sub

  Private Sub cmdExit_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdExit.Click
    Me.Close()
  End Sub

  Private Sub cmdExport_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdExport.Click
    ExportTimesheetToExcel()
  End Sub

  Private Sub cmdHelp_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs)
    SWUtilities.ResultsHelp(Me)
  End Sub

  ''' <summary>
  ''' The button toggles on its caption. "Show..." loads the timesheet for the chosen period; any
  ''' other caption returns the form to period selection.
  ''' </summary>
  Private Sub cmdInitialize_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdInitialize.Click
    '11 Show Timesheet and initialize here
    If m_blnNoEvent Then
      Exit Sub
    End If

    SetTSFormTitle()
    cmdUnExported.Visible = False

    If Strings.Left(cmdInitialize.Text, 4) = "Show" Then
      ' Person defaults such as sort order must be loaded before the grid is built.
      GetTimesheetPersonDefaults()               '11 get sort order and more
      If DoInitialization(True) Then
        cmdInitialize.Text = "Modify Time Period"
        cmdInitialize.Enabled = True
        cmdUnExported.Enabled = True
        ' A freshly loaded grid has no unsaved changes, so Save starts disabled and un-exporting
        ' is allowed.
        cmdSave.Enabled = False
      Else
        ' If initialization fails, the form returns to selection mode.
        cmdCancel_ClickEvent(cmdCancel, New System.EventArgs())
        'nothing further
      End If

    Else

      ' Stores the current column widths in the configuration before the grid is disabled.
      Program.Sys.Configuration.TimeSheetGridWidths = QBIGlobals.WriteLastGridWidthsNet(ug2, "GridWidthsTimesheet", Me, False, "", "")
      cmdCancel_ClickEvent(cmdCancel, New System.EventArgs())
      ' cmdCancel_ClickEvent never clears cmdSave. Whenever unsaved changes existed, whatever the
      ' user answered, the caption stays "Modify Time Period".
      If cmdSave.Enabled = False Then

        cmdInitialize.Text = "Show Timesheet"
        cmdInitialize.Enabled = True

      Else
        'quietly let user edit more activities
      End If
    End If

  End Sub

  Private Sub cmdInitialize_KeyPressEvent(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmdInitialize.KeyPress
    Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
    If KeyAscii = 9 Or KeyAscii = 13 Then ToNextTab(KeyAscii, Nothing)
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub

  ''' <summary>
  ''' Opens notes for record 1 of the clicked cell. A cell whose text reads as zero or empty is
  ''' rejected first.
  ''' </summary>
  Private Sub cmdNotes_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdNotes.Click
    If ug2.ActiveCell Is Nothing OrElse QBIGlobals.NullZ(ug2.ActiveCell.Text) = 0 Then
      MsgBox("Please click on a cell with data in it, then click this button again")
    Else
      Dim intForm As Integer = 0
      Dim intTestCol As Integer = 0
      GetActiveCellLocation(intForm, intTestCol)
      ' A cell with no loaded records gets one created first, so record 1 exists for the notes
      ' form.
      If m_udt_CellInfo(m_intCtrlOverGridCol, m_intCtrlOverGridRow).intRecCount = 0 Then
        FillNewCellDetails(m_intGridFirstClickCol, m_intGridFirstClickRow)               ' will default to 1
      End If
      ShowNotesForm(m_intGridFirstClickCol, m_intGridFirstClickRow, 1)

    End If
  End Sub

  ''' <summary>
  ''' Only a positive ID is accepted; zero or a negative result leaves the filter text unchanged.
  ''' </summary>
  Private Sub cmdOnlyContactFind_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdOnlyContactFind.Click
    Dim intEntityID As Integer = SWResults.SelectFromContacts()      ' select a name
    If intEntityID > 0 Then
      txtOnlyContact.Text = CStr(intEntityID)
    End If
  End Sub

  Private Sub cmdOnlyContactFind_KeyPressEvent(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmdOnlyContactFind.KeyPress
    Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
    If KeyAscii = 9 Or KeyAscii = 13 Then ToNextTab(KeyAscii, Nothing)
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub

  ''' <summary>
  ''' An empty result means nothing was chosen, and the current filter is kept.
  ''' </summary>
  Private Sub cmdOnlyProjectFind_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdOnlyProjectFind.Click
    Dim strSelected As String = SWResults.SelectProjectCode(0, False)  ' select a project code
    If strSelected <> "" Then
      txtOnlyProject.Text = strSelected
    End If
  End Sub

  Private Sub cmdOnlyProjectFind_KeyPressEvent(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmdOnlyProjectFind.KeyPress
    Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
    If KeyAscii = 9 Or KeyAscii = 13 Then ToNextTab(KeyAscii, Nothing)
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub

  Private Sub cmdQuickEdit_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs)
  End Sub

  ''' <summary>
  ''' Rebuilds the grid with DoInitialization(False); its Boolean result is not checked here.
  ''' </summary>
  Private Sub cmdResetGrid_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdResetGrid.Click
    DoInitialization(False)
  End Sub

  ''' <summary>
  ''' Saves, then returns the form to its clean state: Save disabled, hours editor hidden and
  ''' un-exporting allowed again.
  ''' </summary>
  Private Sub cmdSave_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdSave.Click
    SaveAndUpdateTimesheet()
    cmdExit.Focus()             'Get focus off Save Button to prevent save on Enter/Space when Save button is disabled
    cmdSave.Enabled = False     'Disables so cannot receive focus again once disabled
    txtHours.Visible = False
    cmdUnExported.Enabled = True
    ' Processes pending messages so the button and visibility changes take effect before the
    ' handler returns.
    System.Windows.Forms.Application.DoEvents()

  End Sub

  ''' <summary>
  ''' Marks the timesheet as un-exported only after a Yes to the warning about duplicate bills.
  ''' </summary>
  Private Sub cmdUnExported_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdUnExported.Click
    Dim strPromptResponse As String = "If you mark a timesheet as un-exported, it will be able to be sent to QuickBooks again. Make sure to delete the bill in QB to avoid duplication.  "
    strPromptResponse = strPromptResponse & "Are you sure you wish to do that?"

    If MsgBox(strPromptResponse, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
      MarkAsUnExported()
    End If
  End Sub

  Private Sub cmdView0Hours_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdView0Hours.Click
    Dim strWhere As String
    ' Selects the chosen employee's activities that overlap the period: StartDate on or before its
    ' end and EndDate on or after its start. An activity from the 3rd to the 20th therefore
    ' matches a period from the 15th to the 21st. Single quotes in the employee value are doubled
    ' for the SQL literal.
    strWhere = "AssignedTo = '" & Replace(QBIGlobals.GetComboBoxValue(cboEmployeeName), "'", "''") & "' AND StartDate <= " & SWUtilities.SQLDate(Program.Sys.DB_Type, dtmEndDate.Text, Nothing) & " AND EndDate >= " & SWUtilities.SQLDate(Program.Sys.DB_Type, dtmStartDate.Text, Nothing)
    strWhere = strWhere & "AND DurationTotal =  0 "

    ' Passing Nothing as the record to go to opens the list without positioning on a specific
    ' activity.
    DisplayRecords(Me, strWhere, Program.G_con_intTableActivities, "Results_Activities", Nothing, " ")

  End Sub


#End Region
End Class
