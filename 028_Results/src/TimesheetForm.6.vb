' Loads activity records into the ug2 timesheet grid and handles some of the grid's layout and
' double-click behaviour. LoadActivityIntoTimesheet builds a key from an activity's contact,
' project, activity type, product and wage type. It finds that key's row in a caller-held lookup
' string, or adds a row and records it there. It then adds the hours to the day columns, appends
' the record to m_udt_CellInfo, updates totals and colours locked cells. ProcessDoubleClick relies
' on m_intGridFirstClickCol and m_intGridFirstClickRow being set before it is called. The SQL in
' MarkAsUnExported, and the records opened from day cells, are both limited by m_strGridWhere.
Imports LorraTia.Results.Framework.Common
Imports LorraTia.Results.Framework.Global.Constants
Imports LorraTia.Results.Framework.Components.Specific
Imports LorraTia.Results.Framework.Components.Accounting
Imports Infragistics.Win.UltraWinGrid
Imports UtilityFunctions = LorraTia.Results.Framework.Common

Partial Friend Class TimesheetForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Text is used as the hours entered in every day column an all-day activity spans.
    ''' </summary>
    Public WithEvents txtAllDayHours As System.Windows.Forms.TextBox

    '***************Cell Control (grid info)*****************
    Private m_TotalCol As Integer
    ''' <summary>
    ''' When True, PositionControlsForAdvancedButton switches the info frame to its compact layout.
    ''' </summary>
    Private m_blnAdvancedButton As Boolean

    ''' <summary>
    ''' Read by ProcessDoubleClick to pick the action and to index m_udt_CellInfo; these are not set
    ''' in this code.
    ''' </summary>
    Private m_intGridFirstClickCol As Integer
    Private m_intGridFirstClickRow As Integer
    'the cell the user is using to gather data by double-clicking, arrays must be re-sized before using

    ''' <summary>
    ''' loads activity data into the timesheet grid
    ''' </summary>
    ''' <param name="r_strRowInfo">row reference</param>
    ''' <param name="r_ActArs">activity data</param>
    Public Sub LoadActivityIntoTimesheet(ByRef r_strRowInfo As String, ByRef r_ActArs As CommonDBLayer.Arrayset)
        ' The handler shows a message and resumes at the next statement, so one failing field does
        ' not stop the rest of the load, and several messages can appear for one record.
        On Error GoTo L0
        Dim l_intRow As Integer 'row or temp
        Dim l_strProjectDescrAndTimeFrame As String
        Dim l_intFirstColToUse As Integer
        Dim l_intLastColToUse As Integer
        Dim l_intCharLoc As Integer
        Dim l_intCol As Integer 'date (excel-style column)
        Dim l_sngTime As Single
        Dim l_blnLocked As Boolean
        Dim l_strLocked As String

        ' Key format is "|Contact,Project,Type,Product,,WageType,^" in upper case; e.g. 12, "abc",
        ' "Work", 5, "Reg" gives "|12,ABC,WORK,5,,REG,^". r_strRowInfo stores each key followed by
        ' its row number, so case differences never split a row.
        l_strProjectDescrAndTimeFrame = "|" & r_ActArs.Fields("ContactID").Value & "," & r_ActArs.Fields("ProjectCode").Value & ","
        l_strProjectDescrAndTimeFrame = l_strProjectDescrAndTimeFrame & r_ActArs.Fields("ActivityType").Value & ","
        l_strProjectDescrAndTimeFrame = l_strProjectDescrAndTimeFrame & r_ActArs.Fields("ProductCode").Value & ","
        l_strProjectDescrAndTimeFrame = l_strProjectDescrAndTimeFrame & "," & r_ActArs.Fields("QBI_WageType").Value & ","
        l_strProjectDescrAndTimeFrame = l_strProjectDescrAndTimeFrame & "^"
        l_strProjectDescrAndTimeFrame = UCase(l_strProjectDescrAndTimeFrame)

        ' Column is days from the grid's start date plus m_FirstDayCol; e.g. grid starting Monday,
        ' activity on Wednesday, m_FirstDayCol 4 gives column 6.
        l_intFirstColToUse = DateDiff(DateInterval.Day, dtmStartDate.Value, CDate(r_ActArs.Fields("StartDate").Value)) + m_FirstDayCol
        If l_intFirstColToUse < m_FirstDayCol Then
            'this should never happen
            l_intFirstColToUse = m_FirstDayCol
        End If

        ' Clamped to the grid's last column; this end column only matters for all-day activities,
        ' as others are reset to the start column below.
        l_intLastColToUse = DateDiff(DateInterval.Day, dtmStartDate.Value, CDate(r_ActArs.Fields("EndDate").Value)) + m_FirstDayCol
        If l_intLastColToUse > QBIGlobals.GetNumberOfColumns(ug2) - 1 Then
            l_intLastColToUse = QBIGlobals.GetNumberOfColumns(ug2) - 1
        End If

        l_intRow = 0

        'first, find the row to put these data in
        l_intCharLoc = InStr(r_strRowInfo, l_strProjectDescrAndTimeFrame)
        ' Val reads the digits right after the matched key and stops at the next "|" separator. A
        ' result of 0 is treated as not found.
        Do While l_intRow = 0 And l_intCharLoc > 0
            l_intCharLoc = l_intCharLoc + Len(l_strProjectDescrAndTimeFrame)
            l_intRow = Val(Mid(r_strRowInfo, l_intCharLoc))
        Loop

        ' The new row is the last one in the grid after AddRowForDataEntry. Its key and index are
        ' appended to the ByRef string so later records with the same key reuse this row.
        If l_intRow = 0 Then
            'create a new row, this project not in the grid yet
            AddRowForDataEntry()

            QBIMain.MyDoEvents()
            l_intRow = ug2.Rows.Count - 1
            r_strRowInfo = r_strRowInfo & l_strProjectDescrAndTimeFrame & l_intRow

            ' A contact of 0 or less leaves the contact cell empty.
            If r_ActArs.Fields("ContactID").Value > 0 Then
                ug2.Rows(l_intRow).Cells(m_ContactIDcol).Value = r_ActArs.Fields("ContactID").Value
            End If
            ug2.Rows(l_intRow).Cells(m_ProjectCodeCol).Value = r_ActArs.Fields("ProjectCode").Value
            ug2.Rows(l_intRow).Cells(m_ActivityTypeCol).Value = r_ActArs.Fields("ActivityType").Value
            ug2.Rows(l_intRow).Cells(m_DescriptionCol).Value = r_ActArs.Fields("Description").Value
            ug2.Rows(l_intRow).Cells(m_ProductCodeCol).Value = r_ActArs.Fields("ProductCode").Value

            QBIMain.MyDoEvents()
            FillLeftSideNames(l_intRow)
            QBIMain.MyDoEvents()
        Else
            ' An existing row whose description differs from this record's is shown in the
            ' read-only colour, since one description cannot show both.
            If r_ActArs.Fields("Description").Value <> ug2.Rows(l_intRow).Cells(m_DescriptionCol).Value Then
                ug2.DisplayLayout.Rows(l_intRow).Cells(m_DescriptionCol).Appearance.ForeColor = c_TextColorReadOnly
            End If
        End If

        'now get the time out and enter it in that row
        l_sngTime = MyUnformat(TSRound(r_ActArs.Fields("DurationTotal").Value / 60))
        ' Locking starts True when all employees are selected; every later check can only set it
        ' to True.
        l_blnLocked = IsAllEmployeesSelected()

        'if the dates are different, don't show any time
        If r_ActArs.Fields("StartDate").Value <> r_ActArs.Fields("EndDate").Value Then
            ' Activities spanning different dates are always locked, and over 24 hours they show
            ' 0; e.g. a 30-hour two-day record shows 0.
            l_blnLocked = True
            If l_sngTime > 24 Then
                l_sngTime = 0
            End If
        End If

        ' Under a field-staff license, any billed invoice locks the cell.
        If IsUserLicense_FieldStaff And r_ActArs.Fields("BilledInvoiceID").Value Then
            l_blnLocked = True
        End If

        ' All-day activities fill every column from start to end date with the all-day hours;
        ' others touch only the start-date column.
        If r_ActArs.Fields("AllDayActivity").Value = "Y" Then
            l_sngTime = txtAllDayHours.Text
            l_blnLocked = True
        Else
            l_intLastColToUse = l_intFirstColToUse
        End If

        ' Each reason ends in " and " (5 characters), trimmed afterwards; e.g. approved and billed
        ' gives "approved and billed and ", then "approved and billed".
        l_strLocked = ""
        If NullB(r_ActArs.Fields("TSApprovedBy").Value) > "" Then l_strLocked = l_strLocked & "approved and "

        If NullB(r_ActArs.Fields("QBI_ExportBy").Value) > "" Then
            l_strLocked = l_strLocked & "exported to QB and "
            ' The unexport button appears only for users allowed to approve timesheets.
            cmdUnExported.Visible = m_objSecurity_TS_CanApproveTimesheets = "Y"
        End If

        If NullZ(r_ActArs.Fields("BilledInvoiceID").Value) > 0 Then
            l_strLocked = l_strLocked & "billed and "
        End If

        If Len(l_strLocked) > 0 Then
            l_strLocked = Strings.Left(l_strLocked, Len(l_strLocked) - 5)
            l_strLocked = "This activity is locked because it was " & l_strLocked
        End If

        ' Hours are added to what the cell already holds, so several activities on one day sum. A
        ' cell that was already filled locks this cell and every later column in the loop, because
        ' the flag is never reset.
        For l_intCol = l_intFirstColToUse To l_intLastColToUse
            If NullB(ug2.Rows(l_intRow).Cells(l_intCol).Value) <> "" Then
                'already something in this cell, don't let them change anything in this cell
                l_blnLocked = True
            End If
            ug2.Rows(l_intRow).Cells(l_intCol).Value = TSRound(NullZ(ug2.Rows(l_intRow).Cells(l_intCol).Value) + l_sngTime)
            QBIMain.MyDoEvents()
            ' The count is incremented and the arrays grown by TSIncreaseCellUBounds before
            ' writing, so entries run from index 1 to intRecCount.
            With m_udt_CellInfo(l_intCol, l_intRow)
                .intRecCount = .intRecCount + 1
                TSIncreaseCellUBounds(m_udt_CellInfo(l_intCol, l_intRow))
                .strLoadedRecs(.intRecCount) = r_ActArs.Fields("ActivityID").Value
                .strHours(.intRecCount) = l_sngTime & ""
                .strDescription(.intRecCount) = r_ActArs.Fields("Description").Value
                .strStartTime(.intRecCount) = r_ActArs.Fields("StartTime").Value
                .strNotes(.intRecCount) = r_ActArs.Fields("Notes").Value
                .strAssignedTo(.intRecCount) = r_ActArs.Fields("AssignedTo").Value
                .strAllDay(.intRecCount) = r_ActArs.Fields("AllDayActivity").Value
                .strQBWageType(.intRecCount) = r_ActArs.Fields("QBI_WageType").Value
                .strBillable(.intRecCount) = r_ActArs.Fields("BillableActivity").Value
                .intDataState = 1
                .strLocked(.intRecCount) = l_strLocked
            End With

            ' Keeps the total column in step with the hours just added.
            AddToTotal(l_sngTime, 0, l_intRow, l_intCol)
            QBIMain.MyDoEvents()
            ' When both apply, the read-only colour set afterwards wins over the locked colour.
            If l_strLocked <> "" Then
                QBIGlobals.GetCellAppearance(ug2, l_intRow, l_intCol).ForeColor = c_TextColorLocked
            End If
            If l_blnLocked Then
                QBIGlobals.GetCellAppearance(ug2, l_intRow, l_intCol).ForeColor = c_TextColorReadOnly
            End If

        Next l_intCol
        ' Once a row has a project code, its contact cell is shown read-only.
        If NullB(ug2.Rows(l_intRow).Cells(m_ProjectCodeCol).Value) <> "" Then
            ug2.DisplayLayout.Rows(l_intRow).Cells(m_ContactIDcol).Appearance.ForeColor = c_TextColorReadOnly
        End If
        QBIMain.MyDoEvents()

        Exit Sub
L0:
        MsgBox("Error in TS Load Activity: " & Err.Description)
        Resume Next
    End Sub

    Public Sub LoadCDFrameData()
    End Sub

    Public Sub LoadCDGrid()
    End Sub

    Private Sub LoadCellDetailsFrame()
    End Sub

    ''' <summary>
    ''' makes an individual row of the timesheet available
    ''' </summary>
    Private Sub MakeTSRowAvailable()
        Dim i As Integer
        Dim l_lngCol As Integer

        ' Acts on the row under the floating control only when the cell after the activity type
        ' column is marked unavailable. It then whitens every later column from the control's
        ' column onward, except the total column.
        With ug2.DisplayLayout.Rows(m_intCtrlOverGridRow)
            If .Cells(m_ActivityTypeCol + 1).Appearance.BackColor = c_UnavailableColor Then
                For i = m_intCtrlOverGridCol + 1 To QBIGlobals.GetNumberOfColumns(ug2) - 1
                    l_lngCol = i
                    If Not i = m_TotalCol Then
                        .Cells(l_lngCol).Appearance.BackColor = Color.White
                    End If
                Next i
            End If
        End With
    End Sub

    Private Sub MarkAsUnExported()
        Dim l_strSQL As String

        ' Clears the two export fields that LoadActivityIntoTimesheet reads to report "exported to
        ' QB", for all rows matching the grid's current filter.
        l_strSQL = "UPDATE Results_Activities SET QBI_ListID = '',QBI_ExportBy = '' "
        l_strSQL = l_strSQL & " WHERE " & m_strGridWhere

        CommonDB.ExecuteSQL(l_strSQL)

        MsgBox("Timesheet marked as not exported to QuickBooks.")

    End Sub

    ''' <summary>
    ''' fills in records for an incoming project
    ''' </summary>
    ''' <param name="v_intRow">timesheet row</param>
    Private Function NewProjectInGrid(ByVal v_intRow As Integer) As Boolean
        Dim l_strProjectCode As String
        Dim l_lngContactID As Integer
        Dim l_strSQL As String
        Dim l_rsR As Object
        With ug2

            ' Returns True only when the project code is found; an empty code or an unknown code
            ' leaves the result False.
            l_strProjectCode = QBIGlobals.GetCellValue(ug2, v_intRow, m_ProjectCodeCol)

            ' Len is used as a condition, so any non-empty code enters this branch, and txtHours
            ' is hidden whether or not the project is found.
            If Len(l_strProjectCode) Then
                'New Project code entered for the first time
                l_strSQL = "Select ContactID from Results_Projects where Code='" & Replace(l_strProjectCode, "'", "''") & "'"
                ' The first column of the first row is the project's ContactID, copied into the
                ' contact cell and shown read-only.
                If AtLeastOneRecordFound(l_strSQL, l_rsR) Then
                    l_lngContactID = l_rsR(0, 0)
                    QBIGlobals.SetCellValue(ug2, v_intRow, m_ContactIDcol, l_lngContactID)
                    QBIGlobals.GetCellAppearance(ug2, v_intRow, m_ContactIDcol).ForeColor = c_TextColorReadOnly
                    NewProjectInGrid = True
                End If
                txtHours.Visible = False
            Else
                ' An empty project code puts the contact cell back to the saved colour.
                QBIGlobals.GetCellAppearance(ug2, v_intRow, m_ContactIDcol).ForeColor = c_TextColorSaved
            End If

        End With

    End Function

    Private Sub PositionControlOnGrid()
    End Sub

    Private Sub PositionControlsForAdvancedButton()
        Dim l_sngInfoToInstructions1 As Integer

        ' The gap in twips between the bottom of frmInfo and lblInstructions1 is measured before
        ' anything moves, so it can be restored after the frame shrinks.
        l_sngInfoToInstructions1 = Compatibility.VB6.Support.PixelsToTwipsY(lblInstructions1.Top) - (Compatibility.VB6.Support.PixelsToTwipsY(frmInfo.Top) + Compatibility.VB6.Support.PixelsToTwipsY(frmInfo.Height))

        ' Compact mode hides the filter controls, stacks the buttons into cmdDefaults' slot and
        ' shrinks the frame to 105 twips below CmdAdvanced. The label and grid then move up, with
        ' the grid ending 7 pixels above frmBottom.
        If m_blnAdvancedButton Then
            CmdAdvanced.Visible = True
            cmdDefaults.Visible = False
            CmdAdvanced.Top = cmdDefaults.Top
            chkOnlyCompleted.Visible = False
            chkOnlyNon0.Visible = False
            chkOnlyPublic.Visible = False
            cmdView0Hours.Visible = False
            cmdViewIncomplete.Visible = False
            cmdViewPrivate.Visible = False
            lblOnlyContact.Visible = False
            lblOnlyProject.Visible = False
            txtOnlyContact.Visible = False
            txtOnlyProject.Visible = False
            cmdOnlyContactFind.Visible = False
            cmdOnlyProjectFind.Visible = False
            lblSort.Visible = False
            lblAllDayLeft.Visible = False
            lblAllDayRight.Visible = False
            txtAllDayHours.Visible = False
            cmdInitialize.Top = cmdDefaults.Top
            CmdAdvanced.Visible = True
            CmdAdvanced.Top = cmdInitialize.Top
            QBIMain.MyDoEvents()
            frmInfo.Height = Compatibility.VB6.Support.TwipsToPixelsY(Compatibility.VB6.Support.PixelsToTwipsY(CmdAdvanced.Top) + Compatibility.VB6.Support.PixelsToTwipsY(CmdAdvanced.Height) + 105)
            lblInstructions1.Top = Compatibility.VB6.Support.TwipsToPixelsY(Compatibility.VB6.Support.PixelsToTwipsY(frmInfo.Top) + Compatibility.VB6.Support.PixelsToTwipsY(frmInfo.Height) + l_sngInfoToInstructions1)
            ug2.Top = (lblInstructions1.Top + (lblInstructions1.Height * 1.5))
            ug2.Height = (frmBottom.Top - ug2.Top) - 7
        Else
            CmdAdvanced.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' deals with double-clicking on the timesheet grid
    ''' </summary>
    ''' <returns>boolean indicating success</returns>
    Private Function ProcessDoubleClick(Optional v_lngRecID As Integer = 0) As Boolean
        Dim l_lngContactID As Integer
        Dim l_strCode As String
        Dim l_lngProductCode As Integer
        Dim l_strTemp As String
        Dim l_intTempCol As Integer
        Dim l_intTempRow As Integer

        ' The active cell gives the row written to below, while the first-click fields decide the
        ' case and which cell-info entry is read.
        GetActiveCellLocation(l_intTempRow, l_intTempCol)

        l_strCode = QBIGlobals.NullB(ug2.ActiveCell.Value)

        ' Cases are tested in order and the first match wins. Day columns match by being at or
        ' beyond m_FirstDayCol, and the result stays False except in the activity-type and
        ' day-cell cases.
        Select Case m_intGridFirstClickCol
            Case m_ContactIDcol
                'If the Contact column is selected, then select the contact, then check that against the project code
                l_lngContactID = Val(l_strCode)
                If l_strCode = "" Then
                    'doubleclicked on a blank cell, choose the contact
                    l_lngProductCode = SelectFromContacts()
                    If l_lngProductCode > 0 Then
                        ug2.Rows(l_intTempRow).Cells(m_ContactIDcol).Value = l_lngProductCode
                    End If
                Else
                    DisplayRecords(Me, " ContactID=" & l_lngContactID, G_con_intTableContacts, "Results_Contacts", Nothing, " ")
                End If

            ' On a blank cell, the row's contact ID limits the project picker, and the chosen code
            ' is written and edited; otherwise the project opens by code with quotes doubled.
            Case m_ProjectCodeCol
                'Select the project (product code) from a combo for the contact id selected
                If l_strCode = "" Then
                    'doubleclicked on a blank cell, choose the product code
                    l_lngProductCode = Val(QBIGlobals.NullB(ug2.Rows(l_intTempRow).Cells(m_ContactIDcol).Value))
                    l_strCode = SelectProjectCode(l_lngProductCode, False)
                    l_strTemp = QBIGlobals.GetCellValue(ug2, m_intGridFirstClickRow, m_ProjectCodeCol)

                    ug2.Rows(l_intTempRow).Cells(m_ProjectCodeCol).Value = l_strCode
                    EditTheCell()
                Else
                    'This will display the activities for that project on this week
                    DisplayRecords(Me, " Code='" & Replace(l_strCode, "'", "''") & "'", G_con_intTableProjects, "Results_Projects", Nothing, " ")
                End If

            Case m_ActivityTypeCol
                'If the activity category is selected, then select the activity category
                If l_strCode <> "" Then ProcessDoubleClick = DisplayRecords(Me, " Code='" & Replace(l_strCode, "'", "''") & "'", 6, "Lookup_ActivityTypes", Nothing, " ")

            ' Opens the cell's first loaded activity, unless a positive v_lngRecID overrides it;
            ' cells with no loaded records only show a message.
            Case Is >= m_FirstDayCol
                'Cell is in a time entry column
                If m_udt_CellInfo(m_intGridFirstClickCol, m_intGridFirstClickRow).intRecCount > 0 Then
                    l_lngContactID = Val(m_udt_CellInfo(m_intGridFirstClickCol, m_intGridFirstClickRow).strLoadedRecs(1))
                    If v_lngRecID > 0 Then l_lngContactID = v_lngRecID
                    ProcessDoubleClick = DisplayRecords(Me, m_strGridWhere, G_con_intTableActivities, "Results_Activities", l_lngContactID, " ")
                Else
                    MsgBox("There is no Acivity record yet for that cell.  Try Saving first.")
                End If

            Case m_DescriptionCol
                'Double-click is not acceptable in the description (for now)

            Case Else
                MsgBox("Need code for double-clicking there, col " & l_intTempCol)

        End Select
    End Function
End Class
