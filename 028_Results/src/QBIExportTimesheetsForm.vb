' Selects activity time records from the database into a ListView grid, flags rows that lack QB
' IDs, and sends the checked rows to QB as time entries, one entry per day. It can then bill
' vendors for their hours as one bill per vendor. On Load the grid columns are built, their
' positions are stored in the m_...Col fields, and the date range is restored from the ini.
' Process runs TimesheetExport, which calls ExportASetAndSaveResults once per day and row, and
' then TimesheetBillVendors, which leads to VendArrayToQB, ExportASetAndSaveResultsBill and
' UpdateBillActivitiesAfterExport. The routines share the cursor lvwARow/lvwACol and the global
' counters, so the caller must set the row before a helper reads a cell.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports VBA = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class QBIExportTimesheetsForm
	Inherits System.Windows.Forms.Form



    ''*****************************************************************
    ''Export Activities.
    ''*****************************************************************
    Dim m_ActivityIDcol As Short
    ''' <summary>
    ''' Grid column indexes. SetupGrid sets each one from the position NextColInfNet returns, so
    ''' they are valid only after SetupGrid has run, and they change if the column calls there are
    ''' reordered.
    ''' </summary>
    Dim m_AllDayCol As Short
    Dim m_AsgnNameCol As Short
    Dim m_AsgnToCol As Short
    Dim m_BillableCol As Short
    ''' <summary>
    ''' Fixed positions in each row of the vendor summary array from qry_TimeVendorSum, used by
    ''' VendArrayToFile. VendArrayToQB reads the same positions by literal number: 11 for total
    ''' minutes, 13 for customer QB ID, 14 for item QB ID, 15 for vendor QB ID.
    ''' </summary>
    Const m_VAssignedToCol As Short = 0
    Const m_VClassCol As Short = 10
    Const m_VContactIDCol As Short = 1
    Const m_VCostCol As Short = 8
    Const m_VCustmrNameCol As Short = 12
    Const m_VCustmrQBIDCol As Short = 13
    Const m_VDurationTotCol As Short = 11
    Const m_VPriceCol As Short = 7
    Const m_VProdDescCol As Short = 6
    Const m_VProdQBIDCol As Short = 14
    Const m_VProjectCodeCol As Short = 3
    Const m_VQBIListIDCol As Short = 9
    Const m_VVendDispNameCol As Short = 2
    Const m_VVendQBIDCol As Short = 15

    Dim m_CustQBIDCol As Short
    Dim m_DescriptionCol As Short
    Dim m_DurationCol As Short
    Dim m_EmplListIDCol As Short
    Dim m_EndDateCol As Short
    Dim m_ProjCodeCol As Short
    Dim m_QBListIDCol As Short
    Dim m_SalesRepCol As Short
    Dim m_ServiceItemQBIDCol As Short
    Dim m_StartDateCol As Short
    Dim m_WageTypeCol As Short
    ''' <summary>
    ''' When True, the duration handler returns without touching the end date.
    ''' </summary>
    Dim m_blnNoEvent As Boolean

    ''' <summary>
    ''' Set once the Load button has filled the grid, so cmdProcess_Click exports the rows as the
    ''' user left them instead of reloading them.
    ''' </summary>
    Private m_blnGridLoadedByButton As Boolean
    ''' <summary>
    ''' TimesheetExport clears this at its start and its error handler sets it. cmdProcess_Click
    ''' reads it to stop before vendor billing and before the start date for the next run is saved.
    ''' </summary>
    Private m_blnTimesheetExportFailed As Boolean

    ''' <summary>
    ''' Number of the detailed export log. It equals 400 plus the g_intDoingWhat value 16 that
    ''' cmdProcess_Click sets, so ShowTheLog(400 + g_intDoingWhat) and this constant name the same
    ''' log.
    ''' </summary>
    Private Const c_intExpTimeLogNo As Integer = 416

    ''' <summary>
    ''' Unattended export used when an auto-add timesheet code is set. It loads the grid and then
    ''' processes it, in that order, because processing reads the rows the load put in the grid.
    ''' </summary>
    Public Sub AutoExportToItemThisCode()
        Dim myDate As Date

        myDate = CDate("3000/12/31")

        cmdLoadTimesheets_Click(cmdLoadTimesheets, New System.EventArgs())
        cmdProcess_Click(cmdProcess, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Derives the end date from the start date and the chosen period. Weekly adds 6 days, so the
    ''' range spans 7 days counting both ends, and biweekly adds 13 for 14 days. Twice a month ends
    ''' on the 15th when the start day is before the 12th and otherwise on the last day of the
    ''' month, so a start on the 16th ends at month end.
    ''' </summary>
    Private Sub cboDuration_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDuration.SelectedIndexChanged
        If m_blnNoEvent Then Exit Sub

        Select Case cboDuration.SelectedIndex
            Case 0 'Weekly
                dtmEndDate.Value = VB.DateAdd(VB.DateInterval.Day, 6, dtmStartDate.Value)
            Case 1 'Biweekly
                dtmEndDate.Value = VB.DateAdd(VB.DateInterval.Day, 13, dtmStartDate.Value)
            Case 2 'Twice a month'
                If VB.Day(dtmStartDate.Value) < 12 Then
                    ' Builds the 15th of the start month as a year/month/day string and parses it
                    ' back with CDate.
                    dtmEndDate.Value = CDate(VB.Year(dtmStartDate.Value) & "/" & VB.Month(dtmStartDate.Value) & "/15")
                Else
                    dtmEndDate.Value = WinAPIUtilities.LastDayOfMonth(dtmStartDate.Value)
                End If
            Case 3 'Monthly'
                dtmEndDate.Value = WinAPIUtilities.LastDayOfMonth(dtmStartDate.Value)
        End Select
    End Sub

    ''' <summary>
    ''' Any nonzero CheckState, Checked or Indeterminate, gives "Y" and Unchecked gives "N".
    ''' TimesheetBillVendors uses it to write the filter settings into the log.
    ''' </summary>
    Public Function ChkToYN(ByRef v_chkBox1 As System.Windows.Forms.CheckBox) As String
        If v_chkBox1.CheckState Then
            ChkToYN = "Y"
        Else
            ChkToYN = "N"
        End If
    End Function


    ''' <summary>
    ''' Marks every grid row "y" through the shared SelectAllNet helper; cmdAllUnselect passes "n"
    ''' instead.
    ''' </summary>
    Private Sub cmdAllSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllSelect.Click

        QBIGlobals.SelectAllNet(lvwPick, "y")

    End Sub

    Private Sub cmdAllUnselect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllUnselect.Click

        QBIGlobals.SelectAllNet(lvwPick, "n")

    End Sub


    ''' <summary>
    ''' Clears the QB list ID cell of the grid row at the shared cursor lvwARow.
    ''' </summary>
    Private Sub cmdDebug_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDebug.Click

        QBIGlobals.lvwACol = m_QBListIDCol
        lvwPick.Items(QBIGlobals.lvwARow).SubItems(QBIGlobals.lvwACol).Text = ""

    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click

        QBIGlobals.g_blnExitClicked = True
        Me.Close()

    End Sub


    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

        Exit Sub
    End Sub

    ''' <summary>
    ''' Loads the grid, then calls the column-click handler with no event arguments, so the list is
    ''' sorted through the same routine a header click uses.
    ''' </summary>
    Private Sub cmdLoadTimesheets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadTimesheets.Click
        LoadEmployeeTimesheets()

        m_blnGridLoadedByButton = True

        lvwPick_ColumnClick(lvwPick, Nothing)

        'lblGrdPick.Tag preserves the originally loaded label if a sort occurred before it was loaded. Otherwise "Records Loaded" would remain in the label
        If lblGrdPick.Tag <> "" Then
            lblGrdPick.Text = lblGrdPick.Tag
        End If

    End Sub

    ''' <summary>
    ''' Runs the whole export in order: time entries for employees and vendor hours, then vendor
    ''' bills, then the start date for the next run. If the time export fails, this handler returns
    ''' at that point with the redisplay button shown, so no bills are made and the saved date is
    ''' not moved forward.
    ''' </summary>
    Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        fraGUI.Visible = False

        QBIGlobals.g_blnImportantMsg = False

        ' Selects this export's log. The LogMe call with -400 - 16 below gives -416, the same
        ' number as -c_intExpTimeLogNo.
        g_intDoingWhat = 16

        Dim mstrLastDateKey As String

        LogMe("", -400 - g_intDoingWhat)

        g_lngImpExpCount = 0
        g_lngImpExpProc = 0
        txtProgGen.Text = "Processing items..."
        g_lngImpExpProc = 0

        LogMe("", 0)
        LogMe("Export Timesheets Processing started on", 0)
        LogMe("Export Timesheets processing started by " + Program.Security.ProperUserID + " on", 1)
        LogMe("", -c_intExpTimeLogNo)
        LogMe("Export Timesheets Processing started on", -c_intExpTimeLogNo)

        ' The two CheckState values are combined with Or as numbers, so either box checked gives a
        ' nonzero result and starts the time export.
        If cbDoEmployees.CheckState Or cbDoVendorHours.CheckState Then
            ' Reloads only when the grid was not already loaded by the button, so y/n choices made
            ' by hand are kept.
            If Not m_blnGridLoadedByButton Then LoadEmployeeTimesheets()
            TimesheetExport(lvwPick)
            If m_blnTimesheetExportFailed Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                cmdRedispGrid.Visible = True
                Exit Sub
            End If
        End If

        If cbDoVendors.CheckState Then
            TimesheetBillVendors()
        End If

        cmdViewLog.Visible = True
        cmdViewDetailLog.Visible = True

        txtProgress.Text = "Finished"
        LogMe("Export Timesheets Completed, " & g_lngImpExpCount & " records processed on", 0)
        LogMe("Export Timesheets Completed, " & g_lngImpExpCount & " records processed on", c_intExpTimeLogNo)

        ' Saves the day after the end date as yyyy/mm/dd, so the next form load starts where this
        ' run stopped; a week ending on a Sunday leads to a Monday start. This overwrites the date
        ' TimesheetExport may have written from Now.
        If cbDoEmployees.CheckState Or cbDoVendors.CheckState Then
            mstrLastDateKey = "QBI_LastTimesheetExportDate"
            QBIIni.WriteIniParam("[QBI]", mstrLastDateKey, VB6.Format(DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, dtmEndDate.Value), "yyyy/mm/dd"), "")
            QBIDesktopForm.UpdateMenuButtonDates(g_intDoingWhat)
        End If

        ' In the unattended all-processing mode the log is not shown.
        If Not g_blnDoingAll Then

            ShowTheLog(400 + g_intDoingWhat)
            If g_blnImportantMsg Then ShowImportantMessage()
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        cmdRedispGrid.Visible = True
    End Sub

    ''' <summary>
    ''' Brings the selection grid back to the front after processing and re-enables Process, so
    ''' another batch can be chosen and sent.
    ''' </summary>
    Private Sub cmdRedispGrid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRedispGrid.Click

        cmdProcess.Enabled = True

        fraGUI.Visible = True
        lblGrdPick.Visible = True
        fraGUI.BringToFront()

        'store the text currently in the label so it can be selectively restored with/without sort
        lblGrdPick.Tag = lblGrdPick.Text

    End Sub

    Private Sub cmdViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLog.Click

        ShowTheLog("")

    End Sub

    Private Sub cmdViewDetailLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewDetailLog.Click

        ShowTheLog(c_intExpTimeLogNo)
    End Sub


    ''' <summary>
    ''' Unattended batch: load the grid, and process it only when it holds more than one item. The
    ''' grid is then cleared, so the rows do not stay after the run.
    ''' </summary>
    Public Sub DoAllProcessing()
        Dim lvwInfo As ListView
        Dim mintLineCount As Integer

        lvwInfo = lvwPick
        mintLineCount = CInt(QBIIni.GetIniParam("[QBI]", "QBI_MaxGridRecords", 1000))

        cmdLoadTimesheets_Click(cmdLoadTimesheets, New System.EventArgs())

        If lvwInfo.Items.Count > 1 Then '1 because auto emtpy line item
            cmdProcess_Click(cmdProcess, New System.EventArgs())

            lvwInfo.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Sends one batch of time entries to QB and records the transaction IDs that come back.
    ''' r_strParam holds one column per entry: row 1 date, 2 employee ID, 3 customer:job, 5
    ''' duration, 16 activity ID and so on. Row 0, column 0 receives the entry count. Returns True
    ''' after updating each activity when the response is good; otherwise it logs a reason and
    ''' returns False. The grid row named in messages is the shared cursor lvwARow, so the caller
    ''' must leave it on the row being sent.
    ''' </summary>
    Public Function ExportASetAndSaveResults(ByRef r_strParam(,) As String, ByVal r_intOutCnt As Short, ByRef r_blnFirstRec As Boolean) As Boolean

        Dim intARecCnt As Short
        Dim i As Short
        Dim strErr As String
        Dim strARetCd As String
        Dim m_oDataTable As New DataTable
        Dim strUpdt As String
        Dim lngClasspos As Integer
        Dim mintActivIDCol As Integer

        ' Holds the employee names and job names already reported, separated by "^", so each
        ' payroll problem and each missing job is logged once. It is emptied when the caller
        ' passes r_blnFirstRec as True, and that flag is then cleared.
        Static strNoUseForPayroll As String
        On Error GoTo ExportASetAndSave_Error

        If r_blnFirstRec Then
            strNoUseForPayroll = ""
            r_blnFirstRec = False
        End If

1000:
1010:   r_strParam(0, 0) = CStr(r_intOutCnt) & ""

        ' Logs the date, employee ID, customer:job and description of the first entry.
        LogMe("Exporting " & r_strParam(1, 1) & " " & r_strParam(2, 1) & " " & r_strParam(3, 1) & " " & r_strParam(7, 1), c_intExpTimeLogNo)

1020:   QBIXML.ExportTimesheetsToQB(r_strParam, m_oDataTable)

1030:
1040:
1050:
1060:
1070:   intARecCnt = Val(QBIDataTable.GetDTValue(m_oDataTable, 0, 0))

1080:   strARetCd = "^"

1090:   'Check for errors
        ' Row 0, column 0 of the response holds the record count, and column 0 of the last
        ' reported row is searched for BADS. InStr gives 0 when the marker is absent, which
        ' compares equal to False. Success therefore needs the count to match the count sent and
        ' no BADS. Each entry i then passes its activity ID from row 16 and the response's <TxnID>
        ' for row i to UpdateActivityAfterExport, tying the activity to the QB transaction.
        If intARecCnt = r_strParam(0, 0) And InStr(QBIDataTable.GetDTValue(m_oDataTable, 0, intARecCnt), "BADS") = False Then

1100:
1110:       For i = 1 To intARecCnt
1120:
1122:
1125:           mintActivIDCol = CInt(r_strParam(16, i))

1130:           strUpdt = QBIDataTable.GetDTValue(m_oDataTable, "<TxnID>", i)
1140:           QBIDAO.UpdateActivityAfterExport(mintActivIDCol, strUpdt)

1150:           strARetCd = strARetCd & Str(mintActivIDCol) & "^"
1160:       Next i

1170:       ExportASetAndSaveResults = True 'no error
1180:       g_lngImpExpCount = g_lngImpExpCount + intARecCnt
            ' Counts successful batches here, while g_lngImpExpCount above counts entries.
            g_lngImpExpProc = g_lngImpExpProc + 1
1190:
        Else
1200:       LogMe("  Not updating because something did not work", c_intExpTimeLogNo)
1220:       If intARecCnt < 0 Then intARecCnt = 0
            ' A response that mentions the "Use time data" checkbox means the employee is not set
            ' up for payroll time. The message names the employee from the Assigned To Name column
            ' of the current grid row, and each name is reported once.
            If InStr(QBIDataTable.GetDTValue(m_oDataTable, 3, 1), "checkbox &quot;Use time data") Then
                lvwACol = m_AsgnNameCol
                If InStr(strNoUseForPayroll, lvwPick.Items(lvwARow).SubItems(lvwACol).Text & "^") = 0 Then
                    strErr = "NOT EXPORTED: In QB, you need to set the Use Time Data to Create Paychecks checkbox on the Payroll Tab for Employee: " & lvwPick.Items(lvwARow).SubItems(lvwACol).Text
                    LogMe(strErr, 0)
                    LogMe(strErr, c_intExpTimeLogNo)
                    ' The list stops growing at about 5000 characters; after that, new names are
                    ' not added and may be logged again.
                    If Len(strNoUseForPayroll) < 5000 Then strNoUseForPayroll = strNoUseForPayroll & lvwPick.Items(lvwARow).SubItems(lvwACol).Text & "^"
                End If
            Else
                ' The response text is entity-escaped, so the job name sits after the ";" that
                ' ends the opening entity and before the next "&". For example, "QuickBooks Job
                ' &quot;Cust:Job1&quot;" yields "Cust:Job1".
                If InStr(QBIDataTable.GetDTValue(m_oDataTable, 3, 1), "invalid reference to QuickBooks Job") Then
                    strErr = QBIDataTable.GetDTValue(m_oDataTable, 3, 1)
                    lngClasspos = InStr(strErr, "QuickBooks Job")
                    lngClasspos = InStr(lngClasspos, strErr, ";") + 1
                    strErr = Mid(strErr, lngClasspos)
                    lngClasspos = InStr(strErr, "&") - 1
                    strErr = VB.Left(strErr, lngClasspos)

                    ' The activity ID of the current row is given as one example of a job that QB
                    ' lacks; each job name is reported once.
                    lvwACol = m_ActivityIDcol

                    If InStr(strNoUseForPayroll, strErr & "^") = 0 Then

                        If Len(strNoUseForPayroll) < 5000 Then strNoUseForPayroll = strNoUseForPayroll & strErr & "^"

                        strErr = "NOT EXPORTED: In QB, there is no Customer:Job pair for " & strErr & "  At least in Activity ID: " & lvwPick.Items(lvwARow).SubItems(lvwACol).Text
                        LogMe(strErr, 0)
                        LogMe(strErr, c_intExpTimeLogNo)
                    End If
                Else
                    ' Any other failure logs the raw error text from row 1, column 3 of the result
                    ' table to both logs.
                    LogMe("  There were some export problems: " & QBIDataTable.GetDTValue(m_oDataTable, 3, 1), 0)
                    LogMe("  There were some export problems: " & QBIDataTable.GetDTValue(m_oDataTable, 3, 1), c_intExpTimeLogNo)
                End If
            End If

1250:       ExportASetAndSaveResults = False 'an error
1260:   End If

        Exit Function

ExportASetAndSave_Error:

        ' A runtime error shows its number and the line label it came from (Erl gives the last
        ' numbered label reached, such as 1070), then closes the form through CloseQBIForm. The
        ' function then returns its default False.
        MsgBox("error In export a Set SR " & Err.Number & " " & Erl() & Chr(13) & ErrorToString())
        QBIGlobals.CloseQBIForm(Nothing)
    End Function

    ''' <summary>
    ''' Sends one vendor bill built by VendArrayToQB. When the response carries a &lt;TxnID&gt;, it
    ''' marks the vendor's activities as billed and returns "YEAH"; any other outcome returns ""
    ''' after logging why. r_strCurVend is the vendor value used in messages and in the update.
    ''' r_strSelectParams carries the dates and filters that selected the bill lines, so the same
    ''' activities get marked.
    ''' </summary>
    Public Function ExportASetAndSaveResultsBill(ByRef r_strCurVend As String, ByRef r_strParam(,) As String,
                             ByVal r_intOutCnt As Short, ByRef r_strSelectParams(,) As String) As String

        Dim intARecCnt As Short
        Dim i As Short
        Dim strErr As String
        Dim strARetCd As String
        Dim m_oDataTable As New DataTable
        Dim strThisVendor As String
        Dim strARefNo2 As String
        Dim strARefNo3 As String

        On Error GoTo ExportASetAndSave_Error

        ExportASetAndSaveResultsBill = ""

1000:
1010:   strThisVendor = r_strCurVend
1020:   QBIXML.ExportInvoicesToQB(r_strParam, m_oDataTable, "BillAddMod.txt", "<BillLineRet><TxnLineID>")

1030:   'Bill Vendor records
1040:
1050:
1060:
1080:   strARetCd = "^"

1090:   'Check for errors
        ' A nonempty cell at row 1, column 1 is taken as a response holding a record. The loop
        ' runs once because each call sends a single bill.
        If QBIDataTable.GetDTValue(m_oDataTable, 1, 1) <> "" Then

1100:
1110:       For i = 1 To 1

1130:           strARefNo3 = QBIDataTable.GetDTValue(m_oDataTable, "<TxnID>", i)
                If strARefNo3 <> "" Then
1137:               ExportASetAndSaveResultsBill = "YEAH"
                    'Update the activities of this vendor as exported
1140:               UpdateBillActivitiesAfterExport(strThisVendor, r_strSelectParams)

1155:               g_lngImpExpCount = g_lngImpExpCount + 1

                Else
                    ExportASetAndSaveResultsBill = ""
                End If
1160:       Next i

1190:   End If

1195:   If ExportASetAndSaveResultsBill = "" Then
            ' On failure the <ErrMsg> text is decoded from XML entities, and an item-not-found
            ' error is replaced with a plainer message.
            strErr = QBIDataTable.GetDTValue(m_oDataTable, "<ErrMsg>", 1)
            QBIXML.DecodeSpecialCharacters(strErr)
            If InStr(strErr, "QuickBooks Item") Then
                strErr = "A line item on the invoice was not found in QB"
            End If

1220:       If intARecCnt < 0 Then intARecCnt = 0
1230:       LogMe("Problem exporting Bill for " & strThisVendor & " " & strErr, 0)
            ' The problem is written to the general log 0 and to log 7.
            LogMe("Problem exporting Bill for " & strThisVendor & " " & strErr, 7)
            ' A sales-rep reference error uses the rep value in row 42. A value of five characters
            ' or fewer is shown as the initials to set in QB, so a rep value "JS" gives a message
            ' asking for that rep's initials to be set to "JS". Longer values log the whole global
            ' response text instead.
            If InStr(g_strXmlResponse, "invalid reference to QuickBooks Sales Rep") Then
                strARefNo2 = r_strParam(42, 1)
                If Len(strARefNo2) <= 5 Then
                    strARefNo3 = "In quickbooks, please set Sales Rep " & strARefNo2
                    strARefNo3 = strARefNo3 & "'s initials to """ & strARefNo2 & """ or give her a longer name in both systems."
                    LogMe(strARefNo3, 0)
                    LogMe(strARefNo3, 7)
                Else
                    LogMe("some Sales Rep problem: " & g_strXmlResponse, 0)
                End If
            Else
                LogMe("some problems: ", 1)
            End If
1260:   End If
        Exit Function

ExportASetAndSave_Error:

        ' Errors are shown, logged to logs 0 and 7, and the form is closed. The function then
        ' returns its default empty string, which counts as a failed bill.
        MsgBox("Error in exp a set RB " & Err.Number & " " & Erl() & Chr(13) & ErrorToString())
        LogMe("Error in exp a set RB " & Err.Number & " " & Erl() & Chr(13) & ErrorToString(), 0)
        LogMe("Error in exp a set RB " & Err.Number & " " & Erl() & Chr(13) & ErrorToString(), 7)
        CloseQBIForm(Nothing)
    End Function

    ''' <summary>
    ''' Fills the grid with the activities between the two dates that match the checkboxes. It then
    ''' fixes durations and end dates, fills the default wage type and service item, and marks rows
    ''' that cannot be exported. The strParam rows are substitutions for the qry_ActTimesheetSelect
    ''' query: rows 1 and 2 hold the dates, row 5 a quoted list of types, row 6 extra WHERE clauses,
    ''' and row 4 an optional notes expression.
    ''' </summary>
    Public Sub LoadEmployeeTimesheets()

        Dim strParam(10, 1) As String
        Dim ds As DataSet = Nothing
        Dim intRecCnt As Short
        Dim intSortType As Short
        Dim strSortCol As String
        Dim strSortVal As String
        Dim strApprovalText As String
        Dim blnNoSales As Boolean
        Dim blnNoCustLID As Boolean
        Dim blnNoServiceItem As Boolean
        Dim strDefaultWageType As String
        Dim strDefaultServiceItem As String

        strParam(1, 1) = dtmStartDate.Value
        strParam(2, 1) = dtmEndDate.Value

        strParam(5, 1) = ""
        ' Builds a list such as 'E','V' from the two type checkboxes. The trailing comma is
        ' dropped, and when neither box is checked the placeholder 'za' keeps the list from being
        ' empty.
        If cbDoEmployees.CheckState Then strParam(5, 1) = "'E',"
        If cbDoVendorHours.CheckState Then strParam(5, 1) = strParam(5, 1) & "'V',"
        If VB.Right(strParam(5, 1), 1) = "," Then strParam(5, 1) = VB.Left(strParam(5, 1), Len(strParam(5, 1)) - 1)
        If strParam(5, 1) = "" Then strParam(5, 1) = "'za'"

        'Name select criterion
        strParam(6, 1) = ""

        'exclude records already exported
        If chkExcludeN.CheckState Then
            ' Each criterion ends in " AND ", so the clauses can be chained in any combination of
            ' checked boxes.
            strParam(6, 1) = "(Results_Activities.QBI_ListID = '' Or Results_Activities.QBI_ListID Is Null)" & " AND "
        End If

        strParam(4, 1) = QBIGlobals.g_strAutoAddTimeshtCode

        Select Case intSortType
            Case 1
                lvwARow = lvwPick.Items.Count - 1
                strSortVal = cboSort.Text

                strSortVal = Trim(Mid(strSortVal, InStr(strSortVal, "   ")))
                strSortCol = VB.Left(strSortVal, Len(strSortVal) - 3)
                lvwACol = Val(VB.Right(strSortVal, 2))
                strSortVal = lvwPick.Items(lvwARow).SubItems(lvwACol).Text
                If IsDate(strSortVal) Then
                    strSortVal = SWUtilities.SQLDate(Program.Sys.DB_Type, strSortVal, Nothing)
                Else
                    If VB.Right(strSortCol, 2) <> "ID" Then
                        strSortVal = "'" & VB.Replace(strSortVal, "'", "''") & "'"
                    End If
                End If

                strParam(6, 1) = strParam(6, 1) & strSortCol & " >= " & strSortVal & " AND "

            Case Else

        End Select

        If chkOnlyCompleted.CheckState Then
            strParam(6, 1) = strParam(6, 1) & "Completed =  'Y' AND "
        End If

        If chkOnlyPublic.CheckState Then
            strParam(6, 1) = strParam(6, 1) & "Results_Activities.Private = 'N' AND "
        End If

        If chkOnlyNon0.CheckState Then
            strParam(6, 1) = strParam(6, 1) & "DurationTotal <> 0 AND "
        End If

        If chkOnlyApproved.Checked Then
            strParam(6, 1) = strParam(6, 1) & "TSApprovedBy>'' AND (Not TSApprovedBy is Null) AND "

        End If

        strParam(4, 1) = ""
        ' When the ini option is on, adds a SQL fragment that appends a space and the activity
        ' notes, converted to varchar(4000), to the expression before it.
        If GetIniCheckboxBoolean("QBI_TimeIncludeNotes", False) Then
            strParam(4, 1) = " + ' ' + CONVERT(varchar(4000), Results_Activities.Notes) AS Expr1"
        End If

        ' DoEvents lets the wait cursor appear before the query blocks the form.
        Cursor.Current = Cursors.WaitCursor : System.Windows.Forms.Application.DoEvents()

        QBIDAO.GetRecordsToSelectDS("qry_ActTimesheetSelect", strParam, ds)


        ' With no rows the grid is cleared; an interactive run shows a message, while an
        ' unattended run only logs it.
        If ds.Tables(0).Rows.Count = 0 Then
            lvwPick.Items.Clear()
            Cursor.Current = Cursors.Default : System.Windows.Forms.Application.DoEvents()
            If Not g_blnDoingAll Then
                MsgBox("No Timesheets to export based on date and selections.", MsgBoxStyle.Information)
            Else
                LogMe("", 0)
                LogMe("No Timesheets to export based on date and selections.", 0)
                LogMe("", 0)
            End If
            Exit Sub
        End If

        QBIDAO.FillListViewFromRecordset(ds, lvwPick, True, False)

        strDefaultWageType = QBIIni.GetIniParam("[QBI]", "QBI_WageTypeDefault", "")
        strDefaultServiceItem = QBIIni.GetIniParam("[QBI]", "QBI_ServiceItemDefault", "")

        ' Without a default service item, the row fix-ups below are skipped and the grid stays as
        ' the query filled it.
        If strDefaultServiceItem = "" Then
            MsgBox("You need to set both the QB Default Service Item and/or Default Wage Type on the QBI Configuration Screen.  Please select Configuration from the QBI menu and set the items.")
            Exit Sub
        End If

        ' Fixes each row. All-day rows get the configured all-day hours in minutes, so 8 hours
        ' becomes 480. Other rows are forced onto one day by copying the start date into the end
        ' date. If such a row spans more than 24 hours across different dates, its minutes are set
        ' to 0 first, so a 1500-minute (25-hour) entry over two days is exported as 0.
        For intRecCnt = 0 To lvwPick.Items.Count - 1
            lvwARow = intRecCnt

            If lvwPick.Items(lvwARow).SubItems(m_AllDayCol).Text = "Y" Then
                lvwPick.Items(lvwARow).SubItems(m_DurationCol).Text = CStr(CDbl(txtAllDayHours.Text) * 60)
            Else
                If (QBIGlobals.MyUnformat(lvwPick.Items(lvwARow).SubItems(m_DurationCol).Text) / 60) > 24 Then
                    If lvwPick.Items(lvwARow).SubItems(m_EndDateCol).Text <> lvwPick.Items(lvwARow).SubItems(m_StartDateCol).Text Then
                        lvwPick.Items(lvwARow).SubItems(m_DurationCol).Text = CStr(0)
                    End If
                End If
                lvwPick.Items(lvwARow).SubItems(m_EndDateCol).Text = lvwPick.Items(lvwARow).SubItems(m_StartDateCol).Text
            End If

            ' A row with no employee QB ID gets "-" in the first column and a red cell. If the
            ' name is also blank, the user is not linked to a contact; a name with no ID means the
            ' contact is not yet in QB. These flags build the summary message at the end.
            lvwACol = m_EmplListIDCol
            If lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "" Then
                lvwPick.Items(lvwARow).Text = "-"
                lvwACol = m_EmplListIDCol
                lvwPick.Items(lvwARow).SubItems(lvwACol).BackColor = System.Drawing.ColorTranslator.FromOle(RGB(245, 138, 133))
                'red if no EmpListID
                lvwACol = m_AsgnNameCol
                If lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "" Then
                    lvwPick.Items(lvwARow).SubItems(lvwACol).BackColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 152, 120))
                    blnNoSales = True
                Else
                    blnNoServiceItem = True
                End If
                lvwACol = m_EmplListIDCol
            End If

            ' Blank wage types take the ini default, and billable rows with no service item take
            ' the default item.
            If lvwPick.Items(lvwARow).SubItems(m_WageTypeCol).Text = "" Then
                lvwPick.Items(lvwARow).SubItems(m_WageTypeCol).Text = strDefaultWageType
            End If

            If lvwPick.Items(lvwARow).SubItems(m_BillableCol).Text = "Y" Then
                If lvwPick.Items(lvwARow).SubItems(m_ServiceItemQBIDCol).Text = "" Then
                    lvwPick.Items(lvwARow).SubItems(m_ServiceItemQBIDCol).Text = strDefaultServiceItem
                End If
                ' Billable rows with no customer QB ID are also marked "-", with the first cell
                ' and the customer cell colored.
                If lvwPick.Items(lvwARow).SubItems(m_CustQBIDCol).Text = "" Then
                    lvwACol = 0
                    lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "-"
                    lvwPick.Items(lvwARow).SubItems(lvwACol).BackColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 152, 120))

                    lvwACol = m_CustQBIDCol
                    lvwPick.Items(lvwARow).SubItems(lvwACol).BackColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 152, 120))
                    blnNoCustLID = True
                End If
            End If
        Next intRecCnt

        cmdAllSelect.Enabled = True
        cmdAllUnselect.Enabled = True
        cmdProcess.Enabled = True
        lvwPick.Visible = True

        Cursor.Current = Cursors.Default : System.Windows.Forms.Application.DoEvents()

        ' The message holds one paragraph for each kind of problem found in the rows.
        strApprovalText = ""
        If blnNoSales Then strApprovalText = "Blanks in the Assign To Name column are users who need to be added to the Contacts table and have their Contact ID put in the Users Maintenance area." & Chr(13) & Chr(10) & Chr(13) & Chr(10)
        If blnNoServiceItem Then strApprovalText = strApprovalText & "Blanks in the Assn QB ID column are users whose Contact Records need to be exported to QuickBooks.  " & Chr(13) & Chr(10) & Chr(13) & Chr(10)
        If blnNoCustLID Then strApprovalText = strApprovalText & "First column colored indicates Billable activities not assigned to a Customer.  "
        If Len(strApprovalText) > 0 Then MsgBox(strApprovalText)


    End Sub

    ''' <summary>
    ''' Toggles the first-column marker of the current row between y and n. Rows showing anything
    ''' else, such as "-" for a missing ID or "!" after export, are left unchanged.
    ''' </summary>
    Private Sub lvwPick_dblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        'changed to not have a second column for the y. 2/19/05
        lvwACol = 0
        If lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "n" Then
            lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "y"
            cmdProcess.Enabled = True
        ElseIf lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "y" Then
            lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "n"
        End If
    End Sub

    ''' <summary>
    ''' Typing y or n, in either case, sets the first-column marker of the current row when it
    ''' already holds y or n; other keys do nothing. The one-character fixed-length string keeps
    ''' only the first character.
    ''' </summary>
    Private Sub lvwPick_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSFlexGridLib.DMSFlexGridEvents_KeyPressEvent)

        'changed to not have a second column for the y. 2/19/05
        Dim sKey As VB6.FixedLengthString
        sKey = New VB6.FixedLengthString(1)
        lvwACol = 0
        If lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "y" Or lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "n" Then
            sKey.Value = LSet(LCase(Chr(eventArgs.keyAscii)), Len(sKey.Value))
            If sKey.Value = "y" Or sKey.Value = "n" Then
                lvwPick.Items(lvwARow).SubItems(lvwACol).Text = sKey.Value
                cmdProcess.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the column widths under the same key SetupGrid reads them from, so the layout comes
    ''' back on the next load.
    ''' </summary>
    Private Sub QBIExportTimesheetsForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        WriteLastGridWidthsNet(lvwPick, "GridWidthsExpTime", Nothing, False, "", "")

    End Sub

    ''' <summary>
    ''' The order of steps matters. The grid must exist before its column indexes are used, and the
    ''' start date and duration must be set before the duration handler derives the end date. The
    ''' start date is the one the last export saved, with a fixed default when none is stored.
    ''' </summary>
    Private Sub QBIExportTimesheetsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        Dim strLastDateKey As String


        SetupGrid(lvwPick)

        cmdProcess.Enabled = True

        Me.Icon = MainForm.Icon

        SetCheckboxFromIni(cbTimeUsedForPayroll, "QBI_TimeUsedForPayroll", "Y")
        strLastDateKey = "QBI_LastTimesheetExportDate"
        Me.dtmStartDate.Value = CDate(QBIIni.GetIniParam("[QBI]", strLastDateKey, "01/01/2007"))
        Me.cboDuration.Text = Program.Sys.Configuration.TimeSheetDuration
        ' Called directly so the end date is computed from the loaded start date and the
        ' configured duration.
        Me.cboDuration_SelectedIndexChanged(cboDuration, New System.EventArgs())

        SetCheckboxFromIni(chkOnlyCompleted, "QBI_ExTimesheetOnlyCompleted", "Y")
        SetCheckboxFromIni(chkOnlyApproved, "QBI_ExTimesheetOnlyApproved", "Y")
        SetCheckboxFromIni(chkOnlyNon0, "QBI_ExTimesheetOnlyNon0", "Y")
        SetCheckboxFromIni(chkOnlyPublic, "QBI_ExTimesheetOnlyPublic", "N")
        SetCheckboxFromIni(cbDoEmployees, "QBI_ExTimesheetDoEmployees", "Y")
        SetCheckboxFromIni(cbDoVendors, "QBI_ExTimesheetDoVendors", "Y")
        SetCheckboxFromIni(cbDoVendorHours, "QBI_ExTimesheetDoVendorHours", "Y")

        cboSort.Items.Clear()
        ' Each sort entry holds a label, 20 spaces, a column expression, and a two-digit grid
        ' column number at the end.
        cboSort.Items.Add("Timesheet Code" & Space(20) & "Results_Timesheets.TimesheetCode 01")
        cboSort.Items.Add("Description" & Space(20) & "Results_Timesheets.TimesheetDescription 02")
        cboSort.Items.Add("Date Updated" & Space(20) & "Results_Timesheets.UpdatedOn 07")
        cboSort.Text = VB6.GetItemString(cboSort, 0)
        Me.txtAllDayHours.Text = Program.Sys.Configuration.TimeSheetAllDayDuration

        ' A set auto-add timesheet code runs the export without user input and then closes the
        ' form.
        If g_strAutoAddTimeshtCode > "" Then
            AutoExportToItemThisCode()
            Me.Close()
        End If

        ' In all-processing mode the timer starts the work after Load has returned.
        If g_blnDoingAll Then
            Me.tmrAllStart.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Fits the frame and the grid to the form using margins in twips: 250 on the right, 550 at the
    ''' bottom, 50 above the bottom frame and 160 beside the grid. The bottom frame is pinned to the
    ''' lower edge of the frame. Nothing is resized while the form is minimized.
    ''' </summary>
    Private Sub QBIExportTimesheetsForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize


        frmBottom.Visible = True

        If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then

            fraGUI.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Width) - VB6.PixelsToTwipsX(fraGUI.Left) * 2 - 250)
            fraGUI.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Height) - VB6.PixelsToTwipsY(fraGUI.Top) - 550)

            frmBottom.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraGUI.Height) - VB6.PixelsToTwipsY(frmBottom.Height))


            lvwPick.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(frmBottom.Top) - VB6.PixelsToTwipsY(lvwPick.Top) - 50)
            lvwPick.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fraGUI.Width) - VB6.PixelsToTwipsX(lvwPick.Left) - 160)

        End If
    End Sub

    ''' <summary>
    ''' Fills rows 1 to 5 with an item type name and that type's income, expense and asset account
    ''' names from the ini. An "x" marks a slot the type does not use. The caller's array must have
    ''' bounds of at least (5, 3).
    ''' </summary>
    Public Sub ReadAllQBAcctsFromIni(ByRef r_strQBAccts(,) As String)

        'Summary Income account is not stored.

        r_strQBAccts(1, 0) = "Service"
        r_strQBAccts(1, 1) = QBIIni.GetIniParam("[QBI]", "QBI_ServiceIncomeAcct", "")
        r_strQBAccts(1, 2) = QBIIni.GetIniParam("[QBI]", "QBI_ServiceExpenseAcct", "")
        r_strQBAccts(1, 3) = "x"


        r_strQBAccts(2, 0) = "Inventory"
        r_strQBAccts(2, 1) = QBIIni.GetIniParam("[QBI]", "QBI_InventoryIncomeAcct", "")
        r_strQBAccts(2, 2) = QBIIni.GetIniParam("[QBI]", "QBI_InventoryExpenseAcct", "")
        r_strQBAccts(2, 3) = QBIIni.GetIniParam("[QBI]", "QBI_InventoryAssetAcct", "")

        r_strQBAccts(3, 0) = "Non-Inventory"
        r_strQBAccts(3, 1) = QBIIni.GetIniParam("[QBI]", "QBI_NonInventoryIncomeAcct", "")
        r_strQBAccts(3, 2) = QBIIni.GetIniParam("[QBI]", "QBI_NonInventoryExpenseAcct", "")
        r_strQBAccts(3, 3) = "x"

        r_strQBAccts(4, 0) = "Other Charge"
        r_strQBAccts(4, 1) = QBIIni.GetIniParam("[QBI]", "QBI_OtherChargeIncomeAcct", "")
        r_strQBAccts(4, 2) = QBIIni.GetIniParam("[QBI]", "QBI_OtherChargeExpenseAcct", "")
        r_strQBAccts(4, 3) = "x"

        r_strQBAccts(5, 0) = "Discount"
        r_strQBAccts(5, 1) = QBIIni.GetIniParam("[QBI]", "QBI_DiscountIncomeAcct", "")
        r_strQBAccts(5, 2) = "x"
        r_strQBAccts(5, 3) = "x"


    End Sub

    ''' <summary>
    ''' Rebuilds the grid columns. Each NextColInfNet call appends a column and returns its index,
    ''' so the call order fixes every m_...Col field. Saved widths are applied last, and the shared
    ''' cursor is reset to row 0, column 0. The processing frame is centered across the selection
    ''' frame, 100 twips below its top.
    ''' </summary>
    Public Sub SetupGrid(ByRef lvwA As ListView)

        lvwA.Tag = " "

        Dim msngOldColWidth As Single

        msngOldColWidth = lvwA.Columns(0).Width
        fraProcessing.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraGUI.Top) + 100)
        fraProcessing.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fraGUI.Left) + (VB6.PixelsToTwipsX(fraGUI.Width) - VB6.PixelsToTwipsX(fraProcessing.Width)) / 2)
        fraGUI.BringToFront()
        lvwARow = 0
        lvwACol = 0

        lvwA.Items.Clear()
        lvwA.Columns.Clear()


        NextColInfNet(lvwA, -msngOldColWidth, 0.6, "y/n", "C", "K", "")
        m_ActivityIDcol = NextColInfNet(lvwA, msngOldColWidth, 0.6, "Activity ID", "L", "n", "#")

        m_AsgnToCol = NextColInfNet(lvwA, msngOldColWidth, 1.4, "Assigned To", "L", "", "#")
        m_AsgnNameCol = NextColInfNet(lvwA, msngOldColWidth, 1.4, "Assigned To Name", "L", "", "#")
        m_EmplListIDCol = NextColInfNet(lvwA, msngOldColWidth, 0.9, "Assigned To QB ID", "L", "", "#")

        m_StartDateCol = NextColInfNet(lvwA, msngOldColWidth, 0.9, "Start Date", "L", "d", "#")
        m_EndDateCol = NextColInfNet(lvwA, msngOldColWidth, 0.9, "End Date", "L", "d", "#")
        m_DurationCol = NextColInfNet(lvwA, msngOldColWidth, 0.8, "Minutes", "R", "n", "#")
        m_DescriptionCol = NextColInfNet(lvwA, msngOldColWidth, 2.2, "Description", "L", "", "#")
        m_AllDayCol = NextColInfNet(lvwA, msngOldColWidth, 0.6, "All day", "C", "", "#")

        m_BillableCol = NextColInfNet(lvwA, msngOldColWidth, 0.5, "Bill?", "C", "", "#")
        ' Columns with no stored index are only displayed and are not read anywhere in this form.
        NextColInfNet(lvwA, msngOldColWidth, 1.8, "Display Name", "L", "", "#")

        m_ProjCodeCol = NextColInfNet(lvwA, msngOldColWidth, 0.9, "Proj./Opp.", "L", "", "#")
        m_SalesRepCol = NextColInfNet(lvwA, msngOldColWidth, 0.9, "Sales Rep", "L", "", "#")
        m_CustQBIDCol = NextColInfNet(lvwA, msngOldColWidth, 0.9, "QB Contact ID", "L", "", "#")

        NextColInfNet(lvwA, msngOldColWidth, 1.2, "Bill To Product/Item", "L", "", "#")
        m_ServiceItemQBIDCol = NextColInfNet(lvwA, msngOldColWidth, 0.9, "QB Product/Item ID", "L", "", "#")
        m_WageTypeCol = NextColInfNet(lvwA, msngOldColWidth, 1.1, "Wage Type", "L", "", "#")
        NextColInfNet(lvwA, msngOldColWidth, 0.9, "Exported", "L", "d", "#")

        GetLastGridWidthsNet(lvwA, "GridWidthsExpTime", Nothing, "!!*!!", "", 1)


    End Sub

    ''' <summary>
    ''' Bills vendors for their hours in the date range. It selects summary rows through
    ''' qry_TimeVendorSum with filters matching the grid load, writes them to a text file, and then
    ''' either opens that file in Notepad for preview or sends one bill per vendor to QB.
    ''' </summary>
    Public Sub TimesheetBillVendors()

        Dim strCommand As String
        Dim strCommand2 As String
        Dim l_oDataTab As New DataTable
        Dim strARefNo(10, 1) As String
        Dim l_VendArry = Nothing
        Dim l_strVendFile As String = ""

        strCommand = "Exclude Pending = " & ChkToYN(chkOnlyCompleted)
        strCommand = strCommand & " Exclude 0 duration = " & ChkToYN(chkOnlyNon0)
        strCommand2 = "Exclude Private = " & ChkToYN(chkOnlyPublic)
        strCommand2 = strCommand2 & " Approved Only = " & ChkToYN(chkOnlyApproved)

        LogMe("Billing Vendors" & " from " & CStr(dtmStartDate.Value) & " to " & CStr(dtmEndDate.Value) & " on ", 0)
        LogMe(strCommand, 0)
        LogMe(strCommand2, 0)

        ' Rows 1 and 2 hold dates formatted for the database, and row 3 collects WHERE clauses
        ' that each start with "and".
        strARefNo(1, 1) = SWUtilities.SQLDate(Program.Sys.DB_Type, dtmStartDate.Value, Nothing)
        strARefNo(2, 1) = SWUtilities.SQLDate(Program.Sys.DB_Type, dtmEndDate.Value, Nothing)

        If chkExcludeN.CheckState Then
            strARefNo(3, 1) = strARefNo(3, 1) & "and (Results_Activities.QBI_ListID = '' or Results_Activities.QBI_ListID is null)"
        End If

        If chkOnlyCompleted.CheckState Then
            strARefNo(3, 1) = strARefNo(3, 1) & " and Results_Activities.Completed = 'Y'"
        End If

        If chkOnlyNon0.CheckState Then
            strARefNo(3, 1) = strARefNo(3, 1) & " and DurationTotal > 0"
        End If

        If chkOnlyPublic.CheckState Then
            strARefNo(3, 1) = strARefNo(3, 1) & " and Results_Activities.Private = 'N'"
        End If

        If chkOnlyApproved.CheckState Then
            strARefNo(3, 1) = strARefNo(3, 1) & " and NOT (TSApprovedBy = '' or TSApprovedBy is null)"

        End If

        QBIDAO.GetRecordsToSelect("qry_TimeVendorSum", strARefNo, l_VendArry)

        ' A query with no rows leaves the result as something other than an array.
        If IsArray(l_VendArry) Then

            'put the vendor records in a file
            VendArrayToFile(l_VendArry, l_strVendFile)

            ' The file is written in both modes; bills are sent to QB only when preview is off.
            If chkVendPreview.CheckState Then
                Shell("Notepad " & l_strVendFile, AppWinStyle.MinimizedFocus, False, -1)
            Else
                VendArrayToQB(l_VendArry, strARefNo)
            End If

        Else
            If chkVendPreview.CheckState Then
                MsgBox("No Vendors to Bill")
            Else
                LogMe("No Vendors to Bill", 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Exports each checked grid row as QB time entries. Column 1 of the parameter array is filled
    ''' from the row: date, employee ID, customer:job, service item, duration, wage type,
    ''' description, billable, sales rep, payroll flag, project ID, end date and activity ID. One
    ''' entry is then sent per day from the start date to the end date. A row whose entries all
    ''' succeed is marked "!" in the first column. Any error sets m_blnTimesheetExportFailed and
    ''' closes the form.
    ''' </summary>
    Public Sub TimesheetExport(ByRef lvwA As ListView)

        Dim intActivitiesCount As Short
        Dim i As Integer
        Const m_intMaxColumns As Short = 50
        ' Sized for 50 fields by the QB read batch size, but only column 1 is filled, because the
        ' count goes back to 0 after each row.
        Dim m_arrParams(m_intMaxColumns, QBIMain.GetQBMaxRecRead()) As String
        Dim m_Sales As Object = Nothing
        Dim m_CustJobName As String
        Dim strActivityID As String
        Dim blnOneRowExported As Boolean

        Dim bash As Boolean
        Dim rowX As Integer
        Dim m_oDataSet As New DataSet

        Dim dt As Date

        Dim blnRepToClass As Boolean
        Dim blnProjToJob As Boolean
        Dim intDateCounter As Short

        Dim strTest As String
        Dim strProjListID As String
        Dim strSQL As String
        Dim strLDate As String

        m_blnTimesheetExportFailed = False
        On Error GoTo Exp_14_Act_Error

        ' Both ini switches are read once. ProjToJob keeps the project code, which adds it to the
        ' customer:job name and sends the project's QB ID. RepToClass sends the sales rep column
        ' in row 9.
        blnProjToJob = (Val(QBIIni.GetIniParam("[QBI]", "QBI_ProjToJob", 0)) <> 0)
        blnRepToClass = (Val(QBIIni.GetIniParam("[QBI]", "QBI_RepToClass", 0)) <> 0)

        rowX = -1
        blnOneRowExported = True
20020:  For i = 0 To lvwA.Items.Count - 1
20030:      lvwARow = i

20040:      If rowX = -1 Then rowX = i
20050:
20060:
20070:      lvwACol = m_ActivityIDcol

20080:      txtProgress.Text = ProcDisplay() & lvwA.Items(lvwARow).SubItems(lvwACol).Text & ".  Grid row " & i
            Application.DoEvents()

20100:      lvwACol = 0

20110:      If lvwA.Items(lvwARow).Checked Then

20120:          intActivitiesCount = intActivitiesCount + 1

                'get project/jobname AND sales rep classname
                If Not blnProjToJob Then lvwPick.Items(lvwARow).SubItems(m_ProjCodeCol).Text = ""
20125:          m_CustJobName = TimesheetExport_GetCustomerJobName()

                ' A project code left in the grid is looked up in Results_Projects for its QB list
                ' ID. A missing project shows a message and ends the loop, and the completion
                ' steps after the loop still run.
                strTest = lvwPick.Items(lvwARow).SubItems(m_ProjCodeCol).Text
                strProjListID = ""
20130:          If strTest <> "" Then
                    strSQL = "SELECT QBI_ListID FROM Results_Projects "
                    strSQL = strSQL & " WHERE Code = " & WinAPIUtilities.SQLString(strTest)
                    Program.CommonDB.OpenDataSet(strSQL, m_oDataSet, "Proj")
20133:              If m_oDataSet.Tables(0).Rows.Count > 0 Then
20135:                  strProjListID = NullB(m_oDataSet.Tables(0).Rows(0).Item("QBI_ListID"))
                    Else
20137:                  MsgBox("The Project for activity ID " & lvwPick.Items(lvwARow).SubItems(m_ActivityIDcol).Text & " does not exist in the Projects table -- please fix it and try this again." & Chr(13) & Chr(10) & strTest)

                        Exit For
                    End If
                End If

20140:
                'Start defining Export parameters.
20150:          strActivityID = "'" & m_Sales & "'"

20170:
20190:          m_arrParams(1, intActivitiesCount) = VB6.Format(lvwPick.Items(i).SubItems(m_StartDateCol).Text, "yyyy-mm-dd")
20195:          m_arrParams(2, intActivitiesCount) = lvwPick.Items(i).SubItems(m_EmplListIDCol).Text
20200:          m_arrParams(3, intActivitiesCount) = m_CustJobName
20205:          m_arrParams(4, intActivitiesCount) = lvwPick.Items(i).SubItems(m_ServiceItemQBIDCol).Text
20210:          m_arrParams(5, intActivitiesCount) = "PT0H" & lvwPick.Items(i).SubItems(m_DurationCol).Text & "M"
20220:          m_arrParams(6, intActivitiesCount) = lvwPick.Items(i).SubItems(m_WageTypeCol).Text
20230:          m_arrParams(7, intActivitiesCount) = lvwPick.Items(i).SubItems(m_DescriptionCol).Text
20232:          If Val(QBIIni.GetIniParam("[QBI]", "QBI_TimeExcludeRecID", "0")) = 0 Then
20235:              m_arrParams(7, intActivitiesCount) = m_arrParams(7, intActivitiesCount) & "  (Results Activity ID: " & lvwPick.Items(i).SubItems(m_ActivityIDcol).Text & ")"
20237:          End If

20240:          If lvwPick.Items(i).SubItems(m_BillableCol).Text = "Y" Then
20242:              m_arrParams(8, intActivitiesCount) = "true"
20244:          Else
20246:              m_arrParams(8, intActivitiesCount) = "false"
20248:          End If

20250:          If blnRepToClass Then
20252:              m_arrParams(9, intActivitiesCount) = lvwPick.Items(i).SubItems(m_SalesRepCol).Text
20254:          End If
20256:          m_arrParams(10, intActivitiesCount) = IIf(cbTimeUsedForPayroll.CheckState, "Y", "N")
20257:          m_arrParams(11, intActivitiesCount) = strProjListID

20260:          m_arrParams(15, intActivitiesCount) = VB6.Format(lvwPick.Items(i).SubItems(m_EndDateCol).Text, "yyyy-mm-dd")
                ' Row 16 carries the activity ID back, so ExportASetAndSaveResults can update that
                ' activity with the returned transaction ID. Row 5 above is an ISO 8601 duration
                ' given in minutes only, so 90 minutes is sent as PT0H90M.
                m_arrParams(16, intActivitiesCount) = lvwPick.Items(lvwARow).SubItems(m_ActivityIDcol).Text

                ' When Program.isDravaLia is set, every entry is sent with payroll "Y" and a fixed
                ' wage type, regardless of the checkbox and the grid column.
                If Program.isDravaLia Then
                    m_arrParams(10, intActivitiesCount) = "Y"
                    m_arrParams(6, intActivitiesCount) = "Hourly Cons. Billable"
                End If

                ' intActivitiesCount is 1 here for every checked row, because it is reset to 0
                ' after each row, so each row is sent by itself.
                If intActivitiesCount = 1 Then
                    ' Each pass sends the entry for one date and then moves the date one day
                    ' forward. The yyyy-mm-dd strings compare in date order, so the loop continues
                    ' while the next date is not after the row's end date and the last send
                    ' succeeded. An all-day row covering three dates sends three entries; a
                    ' single-day row sends one.
                    dt = CDate(m_arrParams(1, 1))
                    'export one entry per day from the start date to the end date
                    Do
20300:                  intActivitiesCount = 1
                        blnOneRowExported = True
20320:                  bash = ExportASetAndSaveResults(m_arrParams, intActivitiesCount, blnOneRowExported)

20340:                  dt = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, dt)
                        m_arrParams(1, intActivitiesCount) = VB6.Format(dt, "yyyy-mm-dd")

                    Loop While m_arrParams(1, intActivitiesCount) <= m_arrParams(15, 1) And bash
20345:              blnOneRowExported = False

20347:              intActivitiesCount = 0
20350:              If bash Then
                        ' Marks the row as exported; the y/n handlers then leave it alone.
                        lvwPick.Items(i).SubItems(0).Text = "!"
                    End If
                End If
30360:
            End If
30370:
30530:
        Next i
30550:
30560:  txtProgGen.Text = "Finished"
30570:  txtProgress.Text = "Export Completed (" & g_lngImpExpCount & " records exported)."
        Application.DoEvents()
30580:  strLDate = "QBI_LastTimesheetExportDate"
30590:  If g_lngImpExpCount > 0 Then
            ' Saves today's date when anything was exported; cmdProcess_Click may later replace it
            ' with the day after the end date.
            QBIIni.WriteIniParam("[QBI]", strLDate, VB6.Format(Now, "yyyy/mm/dd"), "")
        End If
30600:  For intDateCounter = 1 To 50
30610:      QBIDesktopForm.UpdateMenuButtonDates(intDateCounter)
30620:  Next intDateCounter

        Exit Sub

Exp_14_Act_Error:

        ' Reports the error with its line label, sets the failure flag that cmdProcess_Click
        ' checks, and closes the form.
        MsgBox("Error exporting Timesheets: " & Err.Number & " " & Erl() & Chr(13) & ErrorToString())
        m_blnTimesheetExportFailed = True
        QBIGlobals.CloseQBIForm(Nothing)

    End Sub


    ''' <summary>
    ''' Returns the customer:job name for the grid row at the shared cursor lvwARow, so the caller
    ''' must set that row first. A row with no customer QB ID returns an empty string. The
    ''' function's return variable is passed as the third argument to GetCustJobListID, and each
    ''' lookup is logged with its row, customer ID, project code and resulting name.
    ''' </summary>
    Public Function TimesheetExport_GetCustomerJobName() As String

        Dim lngPos1 As Integer
        Dim lngPos2 As Integer
        Dim dtCustomers As New DataTable

        Static crrCustJobStr As String

        On Error GoTo Error_GetCustomerFull

10000:  TimesheetExport_GetCustomerJobName = ""

        Dim strProjCode As String
        Dim strJobCustLID As String

        Dim strCustName As String
        Dim strLogMsg As String
        Dim iRetCnt As Short

        lvwACol = m_ProjCodeCol
        strProjCode = lvwPick.Items(lvwARow).SubItems(lvwACol).Text
        lvwACol = m_CustQBIDCol
        strJobCustLID = lvwPick.Items(lvwARow).SubItems(lvwACol).Text

        If strJobCustLID = "" Then Exit Function

        GetCustJobListID(strJobCustLID, strProjCode, TimesheetExport_GetCustomerJobName)

        strLogMsg = "GetCJN Row " & lvwARow & " " & strJobCustLID & " " & strProjCode & " --> [" & TimesheetExport_GetCustomerJobName & "]"
        LogMe(strLogMsg, 400 + g_intDoingWhat)

        Exit Function

11000:  lngPos1 = InStr(crrCustJobStr, "^" & strJobCustLID & "^")
        If lngPos1 > 0 Then
            lngPos1 = lngPos1 + Len(strJobCustLID) + 2
            lngPos2 = InStr(lngPos1, crrCustJobStr, "^")

            strCustName = Mid(crrCustJobStr, lngPos1, lngPos2 - lngPos1)
        Else
12000:      iRetCnt = QBIDataTable.Get25QBRecs3("CustomerID", strJobCustLID, CDate("01/01/1980"), dtCustomers, 1, "", "", "", "", "ZZZY", "ZZZY", "")

12010:      strCustName = ""
            If QBIDataTable.GetDTValue(dtCustomers, 0, 0) = 1 Then
                lngPos1 = QBIDataTable.WhatCol3(dtCustomers, "<FullName>", False)
                strCustName = QBIDataTable.GetDTValue(dtCustomers, lngPos1, 1)
            End If
            If Len(crrCustJobStr) < 6000 Then crrCustJobStr = crrCustJobStr & "^" & strJobCustLID & "^" & strCustName & "^"
        End If

        If strCustName <> "" Then
            If strProjCode <> "" Then strProjCode = ":" & strProjCode
            TimesheetExport_GetCustomerJobName = strCustName & strProjCode
        Else
            lvwACol = 0
            strLogMsg = "Error getting Customer Full Name for Activity ID: " & lvwPick.Items(lvwARow).SubItems(lvwACol).Text
            LogMe(strLogMsg, 0)
            LogMe(strLogMsg, 400 + g_intDoingWhat)
        End If

        Exit Function

Error_GetCustomerFull:

        ' Errors are shown, and execution resumes at the next statement.
        MsgBox("error in Timesheet Export: " & Err.Number & " " & Erl() & Chr(13) & ErrorToString())
        Resume Next
    End Function


    ''' <summary>
    ''' Disables itself first so the batch runs only once, then processes and closes the form.
    ''' </summary>
    Private Sub tmrAllStart_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAllStart.Tick

        tmrAllStart.Enabled = False

        DoAllProcessing()

        Me.Close()
    End Sub

    ''' <summary>
    ''' Marks the vendor's activities as billed. The vendor value from column 0 goes into row 4 and
    ''' today's date, formatted for the database, into row 5 of the caller's selection parameters.
    ''' qry_TimeVendorUpdate.Txt is filled from those parameters, so the update keeps the date range
    ''' and filters that selected the bill lines.
    ''' </summary>
    Public Sub UpdateBillActivitiesAfterExport(ByVal v_strAssignedTo As Object, ByRef r_strSelectParams(,) As String)
        Dim strSQL As String


        r_strSelectParams(4, 1) = v_strAssignedTo
        r_strSelectParams(5, 1) = SWUtilities.SQLDate(Program.Sys.DB_Type, Format(Now, "d"), Nothing)

        strSQL = QBIDAO.GetSQLFromFile("qry_TimeVendorUpdate.Txt", r_strSelectParams)

        txtProgress.Text = "Marking as done: " & v_strAssignedTo
        Application.DoEvents()
        Program.CommonDB.ExecuteSQL(strSQL)

    End Sub
    ''' <summary>
    ''' Writes the vendor summary rows to VendBill.txt in the program path and returns that path in
    ''' r_strFile. Rows are grouped by consecutive equal values in column 0, so each vendor's rows
    ''' must come together. Each group gets a header line with the vendor and customer name, then
    ''' one line per row with hours, cost, price, project, item and class. Hours are minutes divided
    ''' by 60, so 150 minutes prints as 2.5.
    ''' </summary>
    Sub VendArrayToFile(ByRef l_VendArry As Object, ByRef r_strFile As String)

        Dim l_iVendArryVal As Short
        Dim strThisVendor As String
        Dim bolFinished As Boolean
        Dim bytFNum As Short

        bytFNum = FreeFile()
        r_strFile = QBIGlobals.g_strThisPath & "VendBill.txt"
        FileOpen(bytFNum, r_strFile, OpenMode.Output)

        l_iVendArryVal = 0
        Do

            strThisVendor = l_VendArry(l_iVendArryVal, 0)
            Print(bytFNum, strThisVendor, " " & l_VendArry(l_iVendArryVal, 2))
            PrintLine(bytFNum, "  Cust: " & l_VendArry(l_iVendArryVal, m_VCustmrNameCol))

            Do While strThisVendor = l_VendArry(l_iVendArryVal, 0) And bolFinished = False
                Print(bytFNum, "   HOURS, COST, PRICE: ", VB6.Format(l_VendArry(l_iVendArryVal, m_VDurationTotCol) / 60, "0.###") & ", ")
                Print(bytFNum, l_VendArry(l_iVendArryVal, m_VCostCol) & ", " & l_VendArry(l_iVendArryVal, m_VPriceCol))
                Print(bytFNum, "  PROJ, ITEM: " & l_VendArry(l_iVendArryVal, m_VProjectCodeCol) & ", " & l_VendArry(l_iVendArryVal, m_VProdDescCol))
                PrintLine(bytFNum, "  CLASS: " & l_VendArry(l_iVendArryVal, m_VClassCol))
                l_iVendArryVal = l_iVendArryVal + 1
                ' Past the last row, the finished flag ends both loops. The index goes back to 0
                ' so the inner loop's vendor comparison, which VB evaluates in full, still reads a
                ' valid row.
                If l_iVendArryVal > UBound(l_VendArry, 1) Then
                    bolFinished = True
                    l_iVendArryVal = 0
                End If
            Loop

        Loop Until bolFinished = True

        FileClose(bytFNum)
        LogMe(r_strFile & " contains a list of all vendor bills to be exported", 0)

    End Sub
    ''' <summary>
    ''' Sends one QB bill per vendor group. Header fields are shared by every bill: row 48 holds
    ''' "Add", row 35 the end date, row 37 the end date as mmddyy, and row 36 the first day of the
    ''' month two after the end date's month, so an end in month 3 gives day 1 of month 5. Each row
    ''' in a vendor's group adds a line column with item ID, hours, customer:job ID and, when
    ''' RepToClass is on, the class. ReDim Preserve grows only the last dimension, one column ahead,
    ''' and row 0, column 0 gets the line count before sending.
    ''' </summary>
    Sub VendArrayToQB(ByRef r_VendArry As Object, ByRef r_strSelectParams(,) As String)

        Dim l_intARecCnt As Short
        Dim bolFinished As Boolean
        Dim l_iVendArryVal As Short
        Dim strThisVendor As String
        Dim l_strParam(60, 1) As String
        Dim l_bkEndDate As Date
        Dim strVendBilNotes As String
        Dim strErrorMessage As String
        Dim strCustomer As String
        Dim blnProjToJob As Boolean
        Dim blnRepToClass As Boolean
        Dim l_dblTotHours As Double

10:     On Error GoTo Vend_Array_Error
12:     l_strParam(48, 1) = "Add"
14:     l_strParam(35, 1) = dtmEndDate.Value

16:     l_bkEndDate = New Date(dtmEndDate.Value.Year, dtmEndDate.Value.Month, 1)
18:     l_bkEndDate = DateAdd(Microsoft.VisualBasic.DateInterval.Month, 2, l_bkEndDate)
20:     l_strParam(36, 1) = Format(l_bkEndDate, "d")

22:     l_strParam(37, 1) = VB6.Format(dtmEndDate.Value, "mmddyy")

24:     blnProjToJob = (Val(QBIIni.GetIniParam("[QBI]", "QBI_ProjToJob", 0)) <> 0)
25:     blnRepToClass = (Val(QBIIni.GetIniParam("[QBI]", "QBI_RepToClass", 0)) <> 0)

26:     l_iVendArryVal = 0
28:     Do While bolFinished = False

30:         strThisVendor = r_VendArry(l_iVendArryVal, 0)

32:         LogMe("Bill for " & strThisVendor, 400 + g_intDoingWhat)

34:         l_strParam(15, 1) = r_VendArry(l_iVendArryVal, 15)
36:         l_strParam(41, 1) = ""
38:         l_strParam(45, 1) = "" 'blank on Add

40:         l_intARecCnt = 0

42:         Do While strThisVendor = r_VendArry(l_iVendArryVal, 0) And bolFinished = False
44:             l_intARecCnt = l_intARecCnt + 1

46:             ReDim Preserve l_strParam(60, l_intARecCnt + 1)
48:             l_strParam(14, l_intARecCnt) = r_VendArry(l_iVendArryVal, 14)

50:             l_dblTotHours = Val(CStr(r_VendArry(l_iVendArryVal, 11) / 60))
52:             l_strParam(11, l_intARecCnt) = VB6.Format(l_dblTotHours, "0.###")

54:             strCustomer = r_VendArry(l_iVendArryVal, 13)

56:             strErrorMessage = r_VendArry(l_iVendArryVal, 3)
58:             txtProgress.Text = strThisVendor & ":" & strErrorMessage
                ' Column 3 holds the project code, shown in the progress text; the ProjToJob
                ' switch then decides whether it is passed on to GetCustJobListID or left blank so
                ' only the customer is resolved.
                Application.DoEvents()
59:             If blnProjToJob = False Then strErrorMessage = ""
60:             l_strParam(13, l_intARecCnt) = GetCustJobListID(strCustomer, strErrorMessage, Nothing)
62:             If blnRepToClass Then l_strParam(10, l_intARecCnt) = r_VendArry(l_iVendArryVal, 10)
64:
66:             l_strParam(48, l_intARecCnt) = l_strParam(48, 1)

68:             l_iVendArryVal = l_iVendArryVal + 1

70:             If l_iVendArryVal > UBound(r_VendArry, 1) Then
                    ' As in VendArrayToFile, resetting the index after the last row keeps the
                    ' inner loop's vendor comparison in range.
                    bolFinished = True
                    l_iVendArryVal = 0
                End If
72:         Loop

            'count of records
74:         l_strParam(0, 0) = Trim(Str(l_intARecCnt))
76:
78:         strVendBilNotes = ExportASetAndSaveResultsBill(strThisVendor, l_strParam, l_intARecCnt, r_strSelectParams)
80:     Loop

        Exit Sub

Vend_Array_Error:

        ' OK resumes at the next statement; Cancel ends the whole application with End.
        If MsgBox("error in Vend Array to QB " & Erl() & " " & ErrorToString(), vbOKCancel) = MsgBoxResult.Ok Then
            Resume Next
        Else
            End
        End If
    End Sub

    ''' <summary>
    ''' Sorts the grid through SortListView. The static list of fallback columns is built on the
    ''' first call from the indexes SetupGrid assigned, so it must not run before SetupGrid. The
    ''' static sort order is kept between clicks, and cmdLoadTimesheets_Click also calls this
    ''' handler with no event arguments.
    ''' </summary>
    Private Sub lvwPick_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwPick.ColumnClick
        Static intSortCols() As Integer
        Static intSortOrder() As Integer = Nothing

        If intSortCols Is Nothing Then intSortCols = New Integer() {-1, m_AsgnNameCol, m_ActivityIDcol}
        QBIGlobals.SortListView(CType(sender, ListView), e, intSortCols, intSortOrder)
    End Sub

End Class
