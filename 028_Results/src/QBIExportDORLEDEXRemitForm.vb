' Lists DORLEDEX remittances changed since a chosen date, lets the user tick rows, and sends each
' ticked remittance to QB as XML transactions. Each contribution detail line becomes a sales
' receipt, with a credit memo when it carries a designation amount, and each invoice detail line
' becomes a received payment. The load handler fills lvwPick and the process handler runs
' RemittanceExport, which walks the grid and calls OutputContributions and OutputInvoicePayments;
' those build a two-dimensional string parameter array, pass it to ExportASetAndSaveResultsRemit
' or ExportASetAndSaveResultsCreditMemo, and write returned TxnIDs back through UpdateThisDTLine
' and UpdateThisDTLineCM. The routines share the current grid position through the lvwARow and
' lvwACol globals, plus m_blnWholeScreenExported and m_strDisplayText. SetupGrid must run, as it
' does in Load, before any column index field is used, and DoAllProcessing repeats load and
' process without user input.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class QBIExportDORLEDEXRemitForm
	
	'Used for the Export of a remittance
	
	Private m_AmountCol As Short
	Private m_CCAuthCol As Integer
	Private m_CCExpCol As Integer
    Private m_clsSort As SortHelper
    ''' <summary>
    ''' Grid column indexes used as SubItems positions. SetupGrid assigns m_DateCol, m_RemitIDcol,
    ''' m_AmountCol, m_DonorNameCol, m_QBEditSeqCol and m_QBTxnIDCol from the return value of
    ''' NextColInfNet, so adding or reordering columns there changes what each routine reads. Fields
    ''' that SetupGrid does not assign keep the Short default of 0.
    ''' </summary>
    Private m_DateCol As Short
	''' <summary>
	''' Minimum form size in twips, captured from the designer size in Load and enforced by the
	''' Resize handler.
	''' </summary>
	Private m_lngMinHeight As Integer
	Private m_lngMinWidth As Integer
	''' <summary>
	''' Difference in twips between the form height and the fraGUI height, computed once in Load.
	''' </summary>
	Private m_lngSizeOffset As Integer
	Private m_InvIDCol As Short
    Private m_RemitIDcol As Short
	Private m_ProjectCol As Short
	Private m_QBCustIDCol As Short
	Private m_QBDispNameCol As Short
	Private m_QBEditSeqCol As Short
	Private m_QBInvTxnIDCol As Short
	Private m_QBNotesCol As Short
    Private m_QBRemittanceCol As Short
	Private m_QBPayTypeIDCol As Short
	Private m_QBTxnIDCol As Short
	Private m_RefNoCol As Short
	Private m_DonorNameCol As Short
	
    ''' <summary>
    ''' RemittanceExport sets this to True for each ticked row. It is set False by the generic
    ''' failure branch of ExportASetAndSaveResultsRemit, and by OutputInvoicePayments when a line
    ''' gets no TxnID or its parameters cannot be built. RemittanceExport then stamps the
    ''' DORLEDEX_Payments header 'Partial'.
    ''' </summary>
    Private m_blnWholeScreenExported As Boolean
    ''' <summary>
    ''' Progress prefix (row number and donor name) saved for each ticked row, so the output
    ''' routines can append the number of the contribution or invoice line being sent.
    ''' </summary>
    Private m_strDisplayText As String


    Private Sub cmdAllSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllSelect.Click
        SelectAllNet(lvwPick, "y")
    End Sub
	
    Private Sub cmdAllUnselect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllUnselect.Click
        SelectAllNet(lvwPick, "n")
    End Sub
	
	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		g_blnExitClicked = True
		Me.Close()
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
	End Sub
	
	''' <summary>
	''' Handles cmdLoadPayments. Fills strWC as the where-clause list for qry_RemittanceSelect: slot
	''' (1,1) holds the modification date and slot (2,1) a TxnID filter. An empty result clears the
	''' grid and reports it by message box, or only to the log during an unattended run. A non-empty
	''' result fills the grid and enables the select and process buttons.
	''' </summary>
	Private Sub cmdLoadRemittances_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadPayments.Click
		Dim strWC(3, 1) As String
		Dim rsA As DataSet
		Dim intGenReadCnt, intReadCount As Short
		Dim lngRecCnt As Integer
		Dim v_strDesc As String
		
		' Runs the column-click handler with no event arguments before the grid is refilled. The
		' first such call also fixes the static s_ColAct array from the column indexes SetupGrid
		' has set.
		lvwPick_ColumnClick(lvwPick, Nothing)
		' lblGrdPick.Tag holds replacement caption text; an empty Tag leaves the caption as it is.
		If lblGrdPick.Tag <> "" Then
			lblGrdPick.Text = lblGrdPick.Tag
		End If
		
		' With Option Strict Off, the picker's Date value converts implicitly to a string here.
		strWC(1, 1) = dtmCVModDate.Value
		
        ' CheckState is converted to a number (Checked is 1, Indeterminate 2), so any state other
        ' than unchecked counts as True. Either that or a maximum XML version below 6 limits the
        ' load to payments whose QBI_TxnID is Null or empty. For example, g_strMaxXMLVersion "5.0"
        ' gives Val 5, which applies the filter even with the box unchecked. Payments stamped
        ' 'Various' or 'Partial' do not pass this filter.
        If chkExclude.CheckState Or Val(g_strMaxXMLVersion) < 6 Then
			strWC(2, 1) = "(DORLEDEX_Payments.QBI_TxnID is Null or DORLEDEX_Payments.QBI_TxnID='')" 
		Else
			' "1 = 1" fills the same slot with a condition that is always true, so the query keeps
			' its shape while also returning payments that were already exported.
			strWC(2, 1) = "1 = 1"
		End If
		HourGlassCursor(Me)
		MyDoEvents()
		' rsA is read right after this call, so the call must leave it holding a DataSet with at
		' least one table.
		GetRecordsToSelectDS("qry_RemittanceSelect", strWC, rsA)
		
		If rsA.Tables(0).Rows.Count = 0 Then  
			lvwPick.Items.Clear()
			NormalCursor(Me)
			MyDoEvents()
			' g_blnDoingAll marks an unattended run; log lines take the place of message boxes
			' then.
			If g_blnDoingAll = False Then
				MsgBox("No Remittances to export based on date and selections.", MsgBoxStyle.Information)
			Else
                LogMe("No Remittances to export based on date and selections.", 0)
            End If
		Else
            FillListViewFromRecordset(rsA, lvwPick, True, False)
			cmdAllSelect.Enabled = True
			cmdAllUnselect.Enabled = True
			cmdProcess.Enabled = True
			NormalCursor(Me)
			MyDoEvents()
		End If
		
	End Sub
	
	''' <summary>
	''' Runs the export for the ticked rows. It hides the selection frame, writes start lines to log
	''' channels 0 and 7, calls RemittanceExport, and records today's date as
	''' QBI_LastRemittanceExportDate. Load reads that date back as the picker's starting value, so
	''' the next session starts from the day of the last export.
	''' </summary>
	Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
		
        Dim strMsg, strParam As String
        ' Operation code 13 drives the log identifiers: LogMe receives 0 - (400 + 13) = -413 here,
        ' and the interactive summary later opens log "413".
        g_intDoingWhat = 13
		LogMe("", 0 - (400 + g_intDoingWhat))
		fraGUI.Visible = False
		txtProgGen.Text = "Pre-validation..."
		txtProgress.Text = ""

        ' A failed validation returns to the selection grid without exporting anything.
        If Not PreExportValidation() Then
            cmdRedispGrid_Click(cmdRedispGrid, New System.EventArgs())
            Exit Sub
        End If
        LogMe("", 0)
        LogMe("", 7)
        LogMe("Export Remittances started by " & Program.Security.ProperUserID & " on", 0)
        LogMe("Export Remittances started by " & Program.Security.ProperUserID & " on", 7)
        Dim blnOutputContributions As Boolean = True

        txtProgGen.Text = "Processing Remittance Exports..."
        MyDoEvents()

        RemittanceExport(lvwPick)

        LogMe("Export Remittances Completed, " & g_lngImpExpCount & " records processed on", 0)
		strParam = "QBI_LastRemittanceExportDate"
        ' VB6.Format writes the date as year/month/day, which CDate in Load parses back.
        WriteIniParam("[QBI]", strParam, VB6.Format(Now, "yyyy/mm/dd"), "")
        Cursor.Current = System.Windows.Forms.Cursors.Default

        cmdViewLog.Visible = True
        cmdViewLogDet.Visible = True
        cmdRedispGrid.Visible = True
        ' Only interactive runs open the log and the important-message window; unattended runs
        ' leave their results in the logs.
        If Not g_blnDoingAll Then
            strParam = CStr(400 + g_intDoingWhat)
            ShowTheLog(strParam)
            If g_blnImportantMsg Then ShowImportantMessage()
        End If
    End Sub

	''' <summary>
	''' Returns to the selection grid. cmdProcess stays disabled until rows are reloaded or a y/n
	''' key press enables it again.
	''' </summary>
	Private Sub cmdRedispGrid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRedispGrid.Click
		cmdProcess.Enabled = False
		fraGUI.Visible = True
        lblGrdPick.Visible = True
		fraGUI.BringToFront()
	End Sub
	
	''' <summary>
	''' Opens log channel 7, where the export routines write their per-line detail.
	''' </summary>
	Private Sub cmdViewLogDet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLogDet.Click
        Dim strParam As String
        strParam = CStr(7)
		ShowTheLog(strParam)
	End Sub
	
	Private Sub cmdViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLog.Click
        Dim strParam As String
        strParam = ""
        ShowTheLog(strParam)
	End Sub
	
	''' <summary>
	''' Unattended driver that loads the grid and, if any rows came back, processes them. While the
	''' reloaded grid still holds more rows than QBI_MaxGridRecords (default 1000), it sets
	''' chkExclude to Checked, so later loads return only payments without a QBI_TxnID, then loads
	''' and processes again. For example, 2500 rows against a limit of 1000 triggers another round
	''' after the first export. Rounds continue until a load returns 1000 rows or fewer.
	''' </summary>
	Public Sub DoAllProcessing()
        Dim intGVRecCnt As Integer
        intGVRecCnt = CInt(GetIniParam("[QBI]", "QBI_MaxGridRecords", "1000"))
        cmdLoadRemittances_Click(cmdLoadPayments, New System.EventArgs())

        If lvwPick.Items.Count > 0 Then
            cmdProcess_Click(cmdProcess, New System.EventArgs())
            Do While lvwPick.Items.Count > intGVRecCnt
                ' Lets pending window messages run between rounds so the form keeps repainting.
                System.Windows.Forms.Application.DoEvents()
                chkExclude.CheckState = System.Windows.Forms.CheckState.Checked
                cmdLoadRemittances_Click(cmdLoadPayments, New System.EventArgs())
                cmdProcess_Click(cmdProcess, New System.EventArgs())
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Sends one prepared transaction and records the result. "Contrib" sends a sales receipt
    ''' through ExportRemittancesToQB and takes the payment id from slot (21,1). Any other value
    ''' sends a received payment through ExportPaymentsToQB, with the id in (7,1) and an error code
    ''' in (21,1). A TxnID in the first response record is written into the QB Txn ID column of row
    ''' lvwARow. Otherwise r_blnBadCust is raised for the "wrong type" and "has a different deleted
    ''' count" responses, which callers use to retry, and other failures are logged.
    ''' </summary>
    Public Sub ExportASetAndSaveResultsRemit(ByRef r_strParam(,) As String, ByRef r_blnBadCust As Boolean, ByRef r_tblA As DataTable, ByVal v_strDoWhat As String)
        ' Static, so the value survives across calls on this form instance. Once the user answers
        ' No to the failure prompt, later generic failures are logged without a message box.
        Static sblnShowMsgBox_AndContinue As Boolean
        Dim intOutCount As Short
        Dim strQBID As String
        Dim strLine As String
        Dim strPayID As String
        Dim strProblem As String
        Dim lngIndex As Integer
        Dim strMsg As String
        Dim intErrCode As Integer
        Dim intColonLoc As Integer

        intErrCode = 0
        Dim strExtra As String
        r_blnBadCust = False
        If v_strDoWhat = "Contrib" Then
            ExportRemittancesToQB(r_strParam, r_tblA)
            strPayID = Val(r_strParam(21, 1))
        Else
            ' ExportPaymentsToQB receives "Mod" where SetRemittanceAddModParams produced "ModAmt".
            ' The caller sees the changed value because the array is passed ByRef.
            If r_strParam(48, 1) = "ModAmt" Then r_strParam(48, 1) = "Mod"
            ExportPaymentsToQB(r_strParam, r_tblA)
            strPayID = r_strParam(7, 1)
            intErrCode = Val(r_strParam(21, 1))
        End If

        ' Only the first record of the response table is read, matching one transaction per call.
        intOutCount = 1   'not well thought out if we are doing more than one at a time


        strQBID = GetDTValue(r_tblA, "<TxnID>", intOutCount)
        If strQBID <> "" Then
            lvwACol = m_QBTxnIDCol
            lvwPick.Items(lvwARow).SubItems(lvwACol).Text = strQBID
        Else
            ' Under Option Strict Off a non-zero error code counts as True and triggers the
            ' detailed lookup using the last request and response text.
            If intErrCode Then WhatWentWrongWithAPaymentDORLEDEX(intErrCode, g_strXmlRequest, g_strXmlResponse)
            If InStr(g_strXmlResponse, "wrong type") > 0 Or InStr(g_strXmlResponse, "has a different deleted count") > 0 Then
                r_blnBadCust = True
                lvwACol = m_QBCustIDCol
                lvwPick.Text = ""
            Else
                'sometimes it tells us exactly what went wrong -- try to log that
                Dim intStart As Integer
                Dim intEnd As Integer
                Dim strProb As String
                ' InStr returns 0 when the text is missing, which gives 15, so a value above 15
                ' means "statusMessage=" was found. The 14-character key and its opening quote are
                ' skipped: a key at position 100 gives 115, the first character of the message.
                ' The next double quote (Chr(34)) ends the message.
                intStart = InStr(g_strXmlResponse, "statusMessage=") + 15
                If intStart > 15 Then
                    intEnd = InStr(intStart, g_strXmlResponse, Chr(34))
                    strProblem = Mid(g_strXmlResponse, intStart, intEnd - intStart)
                    DecodeSpecialCharacters(strProblem)
                End If
                ' LCase makes this match regardless of the capitalisation in the response.
                If InStr(LCase(g_strXmlResponse), "cannot pay more than") <> 0 Then
                    strMsg = "Remittance failed -- can't pay more than the amount due.  Pmt ID " & strPayID
                    LogMe(strMsg, 0)
                    LogMe(strMsg, 7)
                Else
                    If InStr(g_strXmlResponse, "There is a missing element") Then  ' that is an obsolete error message
                        ' "&quot;" is 6 characters, so adding 6 lands just after it. The next
                        ' "&quot" ends the element name. For example, a response naming
                        ' &quot;TxnID&quot; gives strProb = "TxnID".
                        intStart = InStr(g_strXmlResponse, "&quot") + 6
                        intEnd = InStr(intStart, g_strXmlResponse, "&quot")
                        strProb = Mid(g_strXmlResponse, intStart, intEnd - intStart)
                        ' A missing TxnID element means the transaction this line pointed to no
                        ' longer exists on the QB side, so it cannot be modified.
                        If strProb = "TxnID" Then
                            strMsg = "  Remittance ID " & strPayID & " was previously exported to QB but was since removed from QB -- Cannot update."
                            LogMe(strMsg, 0)
                            LogMe(strMsg, 7)
                            LogMe(strMsg, 7)
                        Else
                            strMsg = "  Remittance ID " & strPayID & " has a problem: " & strProblem
                            LogMe(strMsg, 7)
                            LogMe(strMsg, 7)
                            LogMe(strMsg, 7)
                        End If
                    Else
                        ' Generic failure. RemittanceExport will stamp the whole remittance
                        ' 'Partial', and the full request and response go to the main log under
                        ' 'ADD PROBLEM'.
                        m_blnWholeScreenExported = False
                        LogMe("ADD PROBLEM - requested:", 0) : LogMe(g_strXmlRequest, 0)
                        LogMe("---- response: ----", 0) : LogMe(g_strXmlResponse, 0)
                        strMsg = "  Remittance ID " & strPayID & " had a problem: " & strProblem
                        LogMe(strMsg, 7)
                        ' The prompt appears only in interactive runs and only until the user
                        ' answers No. A Yes keeps the static flag False, so the prompt appears
                        ' again on the next failure.
                        If g_blnDoingAll = False And sblnShowMsgBox_AndContinue = False Then
                            sblnShowMsgBox_AndContinue = MsgBox("Add Remittance failed.  Continue showing this message?: " & strMsg & ".  Check the the Log under 'ADD PROBLEM' for the error.  Please call Results Software if you need help." & vbCr & g_strXmlResponse, MsgBoxStyle.YesNo) = MsgBoxResult.No
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Credit-memo counterpart of ExportASetAndSaveResultsRemit. It sends through
    ''' ExportCreditMemosToQB, takes the id from slot (21,1), stores a returned TxnID in the grid
    ''' the same way, and classifies failures by the same response texts. Unlike the remittance
    ''' version, it does no error-code lookup, leaves m_blnWholeScreenExported unchanged, and shows
    ''' its message box on every interactive generic failure.
    ''' </summary>
    Public Sub ExportASetAndSaveResultsCreditMemo(ByRef r_strParam(,) As String, ByRef r_blnBadCust As Boolean, ByRef r_tblA As DataTable)
        Dim intOutCount As Short
        Dim strQBID As String
        Dim strLine As String
        Dim intPayID As Integer
        Dim strProblem As String
        Dim lngIndex As Integer
        Dim strMsg As String
        Dim strExtra As String
        Dim intErrCode As Integer
        intErrCode = 0
        r_blnBadCust = False
        ExportCreditMemosToQB(r_strParam, r_tblA)
        intPayID = Val(r_strParam(21, 1))
        intOutCount = 1

        strQBID = GetDTValue(r_tblA, "<TxnID>", intOutCount)
        If strQBID <> "" Then
            lvwACol = m_QBTxnIDCol
            lvwPick.Items(lvwARow).SubItems(lvwACol).Text = strQBID
        Else
            If InStr(g_strXmlResponse, "wrong type") > 0 Or InStr(g_strXmlResponse, "has a different deleted count") > 0 Then
                r_blnBadCust = True
                lvwACol = m_QBCustIDCol
                lvwPick.Text = ""
            Else
                'sometimes it tells us exactly what went wrong -- try to log that
                Dim intStart As Integer
                Dim intEnd As Integer
                Dim strProb As String
                ' Same statusMessage extraction as the remittance version: a result above 15 means
                ' the key was found, and the message runs to the next double quote.
                intStart = InStr(g_strXmlResponse, "statusMessage=") + 15
                If intStart > 15 Then
                    intEnd = InStr(intStart, g_strXmlResponse, Chr(34))
                    strProblem = Mid(g_strXmlResponse, intStart, intEnd - intStart)
                    DecodeSpecialCharacters(strProblem)
                End If
                If InStr(LCase(g_strXmlResponse), "cannot pay more than") <> 0 Then
                    strMsg = "Credit Memo failed -- can't pay more than the amount due.  Pmt ID " & intPayID
                    LogMe(strMsg, 0)
                    LogMe(strMsg, 7)
                Else
                    If InStr(g_strXmlResponse, "There is a missing element") Then  ' that is an obsolete error message
                        ' The offset arithmetic is the same as in the remittance version: it skips
                        ' the 6-character "&quot;".
                        intStart = InStr(g_strXmlResponse, "&quot") + 6
                        intEnd = InStr(intStart, g_strXmlResponse, "&quot")
                        strProb = Mid(g_strXmlResponse, intStart, intEnd - intStart)
                        If strProb = "TxnID" Then
                            strMsg = "  Credit Memo ID " & intPayID & " was previously exported to QB but was since removed from QB -- Cannot update."
                            LogMe(strMsg, 0)
                            LogMe(strMsg, 7)
                            LogMe(strMsg, 7)
                        Else
                            strMsg = "  Credit Memo ID " & intPayID & " has a problem: " & strProblem
                            LogMe(strMsg, 7)
                            LogMe(strMsg, 7)
                            LogMe(strMsg, 7)
                        End If
                    Else
                        LogMe("ADD PROBLEM - requested:", 0) : LogMe(g_strXmlRequest, 0)
                        LogMe("---- response: ----", 0) : LogMe(g_strXmlResponse, 0)
                        strMsg = "  Credit Memo ID " & intPayID & " had a problem: " & strProblem
                        LogMe(strMsg, 7)
                        LogMe(strMsg, 7)
                        If g_blnDoingAll = False Then
                            MsgBox("Add Credit Memo failed: " & strMsg & ".  Check the the Log under 'ADD PROBLEM' for the error.  Please call Results Software if you need help." & vbCr & g_strXmlResponse)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Publishes the contact id through g_lngAutoAddContactID and shows the customer/vendor export
    ''' form modally, ignoring any error it raises. It then parses XML query output into tblC with
    ''' ParseXMLQuery3 and returns the value in that table's &lt;ListID&gt; column from row 1.
    ''' </summary>
    Public Function ExportCustForThisTrans(ByRef r_lngResContactID As Integer) As String
        Dim tblC As New DataTable
        Dim strQBID As String
        Dim tmpCol As Short
        Dim strSQL As String
        g_lngAutoAddContactID = r_lngResContactID

        On Error Resume Next
        QBIExportCustomersVendorsForm.ShowDialog()
        On Error GoTo 0

        ParseXMLQuery3(tblC, strSQL, False)
        tmpCol = WhatCol3(tblC, "<ListID>", False)
        strQBID = GetDTValue(tblC, tmpCol, 1)
        ExportCustForThisTrans = strQBID

    End Function
	''' <summary>
	''' Keyboard toggle for the current row (lvwARow). When column 0 shows "y" or "n", typing y or n
	''' in either case sets the row's Checked state and enables Process. Other keys, and rows whose
	''' first column holds other text, are ignored.
	''' </summary>
	Private Sub lvwPick_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvwPick.KeyPress 
		
		' A one-character fixed-length string: LSet pads or cuts the lowered key to exactly one
		' character before the comparison.
		Dim strVal As New VB6.FixedLengthString(1)
		
		lvwACol = 0
        If (lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "y" Or lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "n") Then
            strVal.Value = LSet(LCase(e.KeyChar), Len(strVal.Value))
            If (strVal.Value = "y" Or strVal.Value = "n") Then
                lvwPick.Items(lvwARow).Checked = (strVal.Value = "y")
                cmdProcess.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Exports every ticked grid row. Each row is loaded from the database twice, once as
    ''' contribution lines and once as invoice lines, and each set goes to its output routine with
    ''' one bad-customer retry counter shared by both. QBI_KeepConnectionOpen is forced to "Y" for
    ''' the loop so one connection serves all rows. If it was "N" before, it is restored afterwards
    ''' and a close request is sent.
    ''' </summary>
    Public Sub RemittanceExport(ByRef lvwA As System.Windows.Forms.ListView)
        Dim blnShowDetails As Boolean 'For debugging Value of True causes output screens to display

        blnShowDetails = False


        Dim intRow As Integer
        Dim intGridReadCount As Short
        Dim intBadCount As Short
        Dim strKeepOpen As String
        Dim intColHold7 As Short
        Dim strMethodName As String
        Dim blnProjToJob As Boolean = Not (Val(GetIniParam("[QBI]", "QBI_ProjToJob", CStr(0))) = 0)
        Dim tblRemit As DataTable
        Dim strSQL As String

        LogMe("Remittance Export (1.01) started on", 7) : LogMe("Remittance Export (1.01) started on", 9)


        ' The original value is kept so it can be restored after the loop.
        strKeepOpen = GetIniParam("[QBI]", "QBI_KeepConnectionOpen", "N")
        WriteIniParam("[QBI]", "QBI_KeepConnectionOpen", "Y", "")

        intGridReadCount = 0
        For intRow = 0 To lvwA.Items.Count - 1
            lvwARow = intRow
            strMethodName = lvwA.Items.Item(intRow).SubItems(m_DonorNameCol).Text
            ' Reset for each grid row. OutputContributions and OutputInvoicePayments both add to
            ' it (ByRef, copied back under Option Strict Off), so the third bad-customer result
            ' for this remittance stops further retries.
            intBadCount = 0   'Number of times we had a connection error in this transaction
            If lvwA.Items(lvwARow).Checked Then
                ' Set True before the row is exported. The output routines clear it on a failure,
                ' and the check after them turns that into a 'Partial' stamp.
                m_blnWholeScreenExported = True
                txtProgress.Text = intRow + 1 & " " & lvwA.Items.Item(lvwARow).SubItems(m_DonorNameCol).Text
                MyDoEvents()
                m_strDisplayText = txtProgress.Text
                lvwARow = intRow
                strMethodName = strMethodName & " " & lvwA.Items.Item(intRow).SubItems(m_DateCol).Text
                strMethodName = strMethodName & " $" & lvwA.Items.Item(intRow).SubItems(m_AmountCol).Text
                intGridReadCount = intGridReadCount + 1
                LogMe(strMethodName, 7)
                ' "Contrib" and "Inv" select the SQL files qry_RemittanceContribExport.txt and
                ' qry_RemittanceInvExport.txt. Each returned row is one detail line of the
                ' remittance.
                tblRemit = GetRemittanceToExport(Val(lvwA.Items.Item(intRow).SubItems(m_RemitIDcol).Text), "Contrib")
                ' blnShowDetails is False, so contributions are always sent here. The skip is
                ' taken only when fnDMATesting() is True and that flag is also set.
                If (fnDMATesting() And blnShowDetails) Then
                    MsgBox("Skipping Contribution output during testing")
                Else
                    OutputContributions(lvwA, intRow, tblRemit, intBadCount)
                End If
                tblRemit = GetRemittanceToExport(Val(lvwA.Items.Item(intRow).SubItems(m_RemitIDcol).Text), "Inv")
                OutputInvoicePayments(lvwA, intRow, tblRemit, intBadCount)
                ' Runs after both line sets, so 'Partial' overwrites any 'Various' stamp
                ' UpdateThisDTLine wrote for a successful line. Because the load filter accepts
                ' only a Null or empty QBI_TxnID, a 'Partial' payment is not reloaded while that
                ' filter is on.
                If Not m_blnWholeScreenExported Then
                    strSQL = "Update DORLEDEX_Payments set QBI_TxnID = 'Partial' where PaymentID = " & Val(lvwA.Items.Item(intRow).SubItems(m_RemitIDcol).Text)
                    Program.CommonDB.ExecuteSQL(strSQL)
                End If
            End If
        Next intRow
        ' Counts the ticked rows that were attempted, not the rows that succeeded.
        g_lngImpExpCount = intGridReadCount


        txtProgGen.Text = "Finished"
        txtProgress.Text = "Export of Remittances Completed (" & g_lngImpExpCount & " records exported)."

        System.Windows.Forms.Application.DoEvents()

        ' Only an original "N" closes the connection; with "Y" it stays open.
        If strKeepOpen = "N" Then
            WriteIniParam("[QBI]", "QBI_KeepConnectionOpen", strKeepOpen, "")
            g_strXmlRequest = "*-*CloseConnection*-*"
            ProcessXmlRequest()
        End If

    End Sub
    ''' <summary>
    ''' Sends each contribution detail row as a sales receipt. For each row it fills strParam with
    ''' the add-or-modify header and the sale lines from SetRemittanceParams; for adds it also
    ''' appends transfer rows and description rows, then exports. A bad-customer result resends the
    ''' same row while the shared counter is below 3. On success it stores the TxnID on the detail
    ''' row and, if the row carries a positive designation amount, sends a matching credit memo and
    ''' stores its TxnID too.
    ''' </summary>
    Public Sub OutputContributions(ByRef lvwA As System.Windows.Forms.ListView, ByVal l_intGridRow As Integer, ByVal l_dtRemit As DataTable, ByRef l_intBadCount As Integer)
        Dim lngLineCount As Integer
        Dim intDTRow As Integer
        Dim datModDate As Date
        Dim strTxnID As String
        Dim strDTTxnID As String
        Dim blnSpecLinePosted As Boolean
        Dim dblDesAmt As Double
        Dim blnWasBad As Boolean
        Dim blnResultsHasMatchingErrCust As Boolean
        Dim blnQBHasMatchingErrCust As Boolean
        Dim intBatchCount As Integer
        Dim intOutCount As Short
        Dim lngDummy As Integer
        Dim strDesClass, strResid As String

        Dim blnSquareUpContr As Boolean
        Dim blnContrSquaredUp As Boolean
        Dim strNotPDF, strNotUs, strCNPRM, strCNCPR As String
        Dim strAddress As String
        Dim strReq, strRes As String
        Dim intCnt As Integer
        Dim strParentRecip As String
        Dim strFunds As String
        Dim blnModAddItmsSet As Boolean
        Dim strModAddItms() As String

        Dim strParam(110, 20) As String 'Used to build invoice lines for Export or Ver
        Dim tblA As New DataTable
        intBatchCount = 0 'Pmt Count in a batch, 0 when batch has been processed

        On Error GoTo LocalError
1000:   Do While intBatchCount <= l_dtRemit.Rows.Count - 1 'For each product
1100:       blnContrSquaredUp = False
            ' ReDim without Preserve gives a fresh array for every attempt, including retries, so
            ' no line from an earlier receipt or memo carries over. The numbered labels are what
            ' Err.Erl reports in the error message.
            ReDim strParam(120, 20)
1200:       lvwARow = l_intGridRow

            intOutCount = 1
            lngLineCount = intBatchCount

            ' An existing sales-receipt TxnID on the detail row makes SetRemittanceAddModParams
            ' look the transaction up and prepare a modify instead of an add.
            strTxnID = NullB(l_dtRemit.Rows(intBatchCount).Item("PmtDetQBI_TxnID"))
            'Display it:
            txtProgress.Text = m_strDisplayText & "  Contrib Line # " & intBatchCount + 1
            MyDoEvents()
1300:       SetRemittanceAddModParams(lvwA, intOutCount, lngDummy, strParam, strTxnID, blnSquareUpContr, "SalesReceipt")
            'intOutCount is not incremented in above
1400:       dblDesAmt = SetRemittanceParams(lvwA, strParam, l_dtRemit, intBatchCount, strDesClass)
            ' For "ModAmt" only the amount lines are resent, so the transfer and description rows
            ' are not appended.
            If strParam(48, 1) <> "ModAmt" Then 'Not needed for a mod amount
                ' The transfer pair is added for a positive designation amount, or when
                ' SetRemittanceAddModParams reported that the existing receipt already holds the
                ' second transfer item.
                If dblDesAmt > 0 Or blnSquareUpContr Then
                    'Add rows to cover pledge and designation
                    'Not done in a mod because only the amount line would change
                    AddSpecialTransferRows(strParam, dblDesAmt, strDesClass)
                End If
                AddExtraDescriptionRows(l_dtRemit, lngLineCount, strParam)
            End If
1500:       ExportASetAndSaveResultsRemit(strParam, blnResultsHasMatchingErrCust, tblA, "Contrib")

            ' A bad-customer result counts against the remittance's budget. While the total is
            ' under 3, blnContrSquaredUp becomes True and the GoTo below resends the same detail
            ' row. After the third bad result it stays False, so the code falls through to the
            ' TxnID check and then moves on.
            If blnResultsHasMatchingErrCust Then l_intBadCount = l_intBadCount + 1
            If l_intBadCount < 3 Then blnContrSquaredUp = blnResultsHasMatchingErrCust
            If Not blnContrSquaredUp Then
1600:           intOutCount = 0
                ' Reads the TxnID that the receipt export left in tblA. An empty value means the
                ' receipt was not stored, and nothing is written back.
                strDTTxnID = GetDTValue(tblA, "<TxnID>", 1)
                If strDTTxnID <> "" Then
                    ' lngLineCount equals intBatchCount, so the first and last row passed are the
                    ' same. Exactly one detail row gets this receipt's TxnID, and the
                    ' DORLEDEX_Payments header is stamped 'Various'.
                    UpdateThisDTLine(tblA, l_dtRemit, lngLineCount, intBatchCount, False)
                    ' The designation amount is moved by a separate credit memo. Its own TxnID,
                    ' kept in QBI_CredMemTxnID, decides whether the memo is added or modified.
                    If dblDesAmt > 0 Then
                        intOutCount = 1
2500:                   strTxnID = NullB(l_dtRemit.Rows(lngLineCount).Item("QBI_CredMemTxnID"))
                        SetRemittanceAddModParams(lvwA, intOutCount, lngDummy, strParam, strTxnID, False, "CreditMemo")
                        SetCreditMemoParams(strParam, dblDesAmt, strDesClass, l_dtRemit, lngLineCount)
                        ' The memo result overwrites tblA; the receipt TxnID has already been
                        ' saved above.
                        ExportASetAndSaveResultsCreditMemo(strParam, blnResultsHasMatchingErrCust, tblA)
                        strDTTxnID = GetDTValue(tblA, "<TxnID>", 1)
2600:                   If strDTTxnID <> "" Then
                            UpdateThisDTLineCM(tblA, l_dtRemit, lngLineCount, intBatchCount)
                        End If
                    End If
                End If
            End If
            ' Retry jumps back to label 1100 without advancing intBatchCount, so the same detail
            ' row is rebuilt and resent.
            If blnContrSquaredUp Then GoTo 1100
            intBatchCount = intBatchCount + 1
        Loop
        Exit Sub



' With no Resume, a run where fnDMATesting() is False shows the message and leaves the sub, so the
' remaining contribution rows of this remittance are not sent; its invoice lines still follow in
' RemittanceExport. When fnDMATesting() is True, Stop halts execution and Resume Next then
' continues after the failing statement.
LocalError:

        MsgBox("Error in Output contributions: " & Err.Erl & " " & Err.Description & vbCrLf & "Probably the Sales Receipt transaction failed -- check the QBI IO Log")
        If fnDMATesting() Then
            Stop
            Resume Next
        End If
    End Sub
	''' <summary>
	''' Sends each invoice detail row as a received payment. It prepares the add-or-modify data,
	''' lets SetReceiptPaymentParams fill the rest, and exports only "Add" and "ModAmt" rows. A
	''' bad-customer result resends the row through RetryInvLine while the shared counter is under
	''' 3. A returned TxnID is written to DORLEDEX_PaymentsDetail and the linked Results_Payments
	''' row; a missing TxnID, or parameters that cannot be set, marks the remittance partial.
	''' </summary>
	Public Sub OutputInvoicePayments(ByRef lvwA As System.Windows.Forms.ListView, ByVal l_intGridRow As Integer, ByVal l_dtRemit As DataTable, ByRef l_intBadCount As Integer)
		Dim blnResultsHasMatchingErrCust As Boolean
		Dim lngDummy As Integer
        Dim intOutCount As Short
		Dim i, intBatchCount As Integer
		Dim strDTTxnID As String
        Dim blnWasBad As Boolean
		Dim strParam(60, 3) As String
		Dim tblA As New DataTable
		Dim strParentRecip As String
		Dim strTxnID As String
		
		
		On Error GoTo LocalError
		
		For i = 0 To l_dtRemit.Rows.Count - 1
RetryInvLine:
			blnWasBad = False
			lvwARow = l_intGridRow
			intOutCount = 1
			intBatchCount = i
			
			'Display it:
            txtProgress.Text = m_strDisplayText & "  Invoice Line # " & i + 1
			MyDoEvents()
			strTxnID = NullB(l_dtRemit.Rows(i).Item("PmtDetQBI_TxnID"))
            SetRemittanceAddModParams(lvwA, intOutCount, lngDummy, strParam, strTxnID, False, "ReceivePayment")

            ' A False return means the payment could not be built, so the remittance is marked
            ' partial and nothing is sent for this row.
            If SetReceiptPaymentParams(strParam, l_dtRemit, i) Then
                'Assume that modamt is OK -- otherwise we would delete it
                If strParam(48, 1) = "Add" Or strParam(48, 1) = "ModAmt" Then 'This is an add, not a mod
                    ExportASetAndSaveResultsRemit(strParam, blnResultsHasMatchingErrCust, tblA, "Inv")
                    If blnResultsHasMatchingErrCust Then l_intBadCount = l_intBadCount + 1
                    ' Same retry budget as OutputContributions, shared for the whole remittance
                    ' through l_intBadCount.
                    If l_intBadCount < 3 Then blnWasBad = blnResultsHasMatchingErrCust
                    If blnWasBad Then
                    Else
                        intOutCount = 0
                        strDTTxnID = GetDTValue(tblA, "<TxnID>", 1)
                        If strDTTxnID <> "" Then
                            UpdateThisDTLine(tblA, l_dtRemit, intBatchCount, intBatchCount, True)
                        Else
                            m_blnWholeScreenExported = False
                        End If
                    End If
                Else 'The deleted stuff gets handled in the contrs
                End If
            Else
                m_blnWholeScreenExported = False
            End If
            ' Jumps back inside the loop without advancing i, so blnWasBad is cleared and the same
            ' row is resent.
            If blnWasBad Then GoTo RetryInvLine
        Next i

        Exit Sub
' Unlike OutputContributions, Resume Next runs in every case, so processing continues with the
' statement after the failure.
LocalError:
		MsgBox("Error in Output Invoice payments: " & Err.Description)
		If fnDMATesting() Then
			Stop 
		End If
		Resume Next
	End Sub
	Public Function PreExportValidation() As Boolean
        Return True
	End Function
	
	
	Private Sub QBIExportRemittancesForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
	End Sub
	
	''' <summary>
	''' Captures the designer size as the minimum, builds the grid columns, and sets the date picker
	''' from QBI_LastRemittanceExportDate, defaulting to 01/01/1980 when none has been recorded.
	''' When fnDMATesting() is True, the exclude box is cleared and enabled. In unattended runs the
	''' start timer is enabled.
	''' </summary>
	Private Sub QBIExportDORLEDEXRemitForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		m_clsSort = New SortHelper
		m_lngMinHeight = VB6.PixelsToTwipsY(Me.Height)
		m_lngMinWidth = VB6.PixelsToTwipsX(Me.Width)
		' Height in twips taken up by everything outside fraGUI.
		m_lngSizeOffset = VB6.PixelsToTwipsY(Me.Height) - VB6.PixelsToTwipsY(fraGUI.Height)
		
		Dim strParam As String
		
        SetupGrid(lvwPick)
		cmdProcess.Enabled = False
		Me.Icon = My.Forms.MainForm.Icon

        strParam = "QBI_LastRemittanceExportDate"
        dtmCVModDate.Value = CDate(GetIniParam("[QBI]", strParam, "01/01/1980"))

		If fnDMATesting() Then
            chkExclude.CheckState = System.Windows.Forms.CheckState.Unchecked
			chkExclude.Enabled = True
		End If
		If g_blnDoingAll Then
			tmrAllStart.Enabled = True
		End If
		
	End Sub
	
	''' <summary>
	''' Heights under 500 twips, such as a minimized window, are left alone. Otherwise the form is
	''' kept at least as large as it was at Load.
	''' </summary>
	Private Sub QBIExportRemittancesForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		
		If VB6.PixelsToTwipsY(Me.Height) < 500 Then
			Exit Sub
		End If
		If VB6.PixelsToTwipsY(Me.Height) < m_lngMinHeight Then
			Me.Height = VB6.TwipsToPixelsY(m_lngMinHeight)
		End If
		If VB6.PixelsToTwipsX(Me.Width) < m_lngMinWidth Then
			Me.Width = VB6.TwipsToPixelsX(m_lngMinWidth)
		End If
    End Sub

    ''' <summary>
    ''' Prepares the transaction header in column r_intOutCnt. An empty v_strTxnID means "Add".
    ''' Otherwise the transaction of type v_strTransType is queried by TxnID. If an EditSequence
    ''' comes back, the mode is "ModAmt", the &lt;TxnID&gt; and &lt;EditSequence&gt; fragments go
    ''' into slots 47 and 46, and the existing lines are copied into the array. With no
    ''' EditSequence, the transaction is prepared as an "Add". r_blnWasDES reports whether an
    ''' existing line after the first uses the second transfer item.
    ''' </summary>
    Public Sub SetRemittanceAddModParams(ByRef lvwA As System.Windows.Forms.ListView, ByVal r_intOutCnt As Short, ByRef r_lngRemittanceID As Object, ByRef r_strParam(,) As String, ByVal v_strTxnID As String, ByRef r_blnWasDES As Boolean, ByVal v_strTransType As String)
        Dim strTemplate(10, 1) As String, strTemp As String, strEditSeq As String
        Dim tblQBQueryRes As New DataTable
        On Error GoTo LocalError
        r_blnWasDES = False
        ' Format "#.0" keeps one decimal place, so a maximum version of "13" is sent as "13.0".
        r_strParam(57, r_intOutCnt) = Format(Val(g_strMaxXMLVersion), "#.0")	'QBI_XMLVersion - version of Maximum XML version in use
10:     r_strParam(43, r_intOutCnt) = r_lngRemittanceID
        If v_strTxnID = "" Then
            r_strParam(48, r_intOutCnt) = "Add"
            r_strParam(47, r_intOutCnt) = ""
            r_strParam(46, r_intOutCnt) = ""
        Else
30:         Get25QBRecs3("TransQryByTxnID.txt", v_strTxnID, CDate("01/01/1980"), tblQBQueryRes, 1, "LineRet><TxnLineID>", "1", v_strTransType, "", "ZZZY", "ZZZY", "")
            'This works for Credit Card Charges and Pmts, Check Expenses and Pmts and Invoice Payments and Check Credits
            strEditSeq = GetDTValue(tblQBQueryRes, "<EditSequence>", 1)
            If strEditSeq <> "" Then
                r_strParam(48, r_intOutCnt) = "ModAmt"
                r_strParam(47, r_intOutCnt) = "<TxnID>" & v_strTxnID & "</TxnID>"
                r_strParam(46, r_intOutCnt) = "<EditSequence>" & strEditSeq & "</EditSequence>"
                Dim strItem, tstXferItem, tstDescrip As String
                Dim intC As Integer, intD As Integer
                tstXferItem = GetIniParam("[QBI]", "DORLEDEX_XferItem2", "add DORLEDEX_XferItem2")
                For intC = 2 To tblQBQueryRes.Rows.Count
                    strItem = GetDTValue(tblQBQueryRes, "ItemRef><FullName", intC)
                    r_strParam(30, intC - 1) = strItem
                    r_strParam(28, intC - 1) = GetDTValue(tblQBQueryRes, "<TxnLineID>", intC)
                    If r_strParam(28, intC - 1) <> "" Then
                        r_strParam(0, 0) = intC - 1
                    End If
                    ' A line without an item is split at its first colon into slot 33 (label) and
                    ' slot 31 (text), the same pair AddExtraDescriptionRows writes. For example,
                    ' "Donor: 12 - Name" gives "Donor" and "12 - Name". The colon must not be the
                    ' first character.
                    If strItem = "" Then
                        tstDescrip = GetDTValue(tblQBQueryRes, "<Desc>", intC)
                        If tstDescrip <> "" And InStr(tstDescrip, ":") > 1 Then
                            intD = InStr(tstDescrip, ":")
                            r_strParam(33, intC - 1) = Trim(Microsoft.VisualBasic.Left(tstDescrip, intD - 1))
                            r_strParam(31, intC - 1) = Trim(Mid(tstDescrip, intD + 1))
                        End If
                    End If
                    If intC > 2 And strItem = tstXferItem Then r_blnWasDES = True
                Next intC
            Else
                r_strParam(48, r_intOutCnt) = "Add"
                r_strParam(47, r_intOutCnt) = ""
                r_strParam(46, r_intOutCnt) = ""

            End If

        End If
        Exit Sub
' The error is shown and then skipped with Resume Next, so preparation continues after the failing
' statement.
LocalError:
        MsgBox("Unexpected error in Set Remit Add Params: " & Err.Description)
        If fnDMATesting() Then
            Stop
        End If
        Resume Next
    End Sub
    Public Sub SetCreditMemoParams(ByRef r_strParam(,) As String, ByVal v_dblDesAmt As Double, ByVal v_strDesClass As String, ByVal v_dtRemit As DataTable, ByVal r_intDTRow As Integer)
        Dim dblDonPt As Double
        Dim intLine As Integer

        On Error GoTo LocalError

        intLine = 1
        r_strParam(2, intLine) = NullB(v_dtRemit.Rows(r_intDTRow).Item("AssociateQBIListID"))
        If r_strParam(2, intLine) = "" Then r_strParam(2, intLine) = NullB(v_dtRemit.Rows(r_intDTRow).Item("ContactQBIListID"))
        r_strParam(20, intLine) = ""
        r_strParam(21, intLine) = "" 'Used to track presence of line on next read
        r_strParam(41, intLine) = "" 'Value of CC Auth Code if the pmt type is a CC
        r_strParam(42, intLine) = "" 'Value of CC Exp Date if the pmt type is a CC
        r_strParam(44, intLine) = "" 'Needed in structure import
        r_strParam(59, intLine) = "" 'Result Trans detail line ID for structure to identify the trans row without using memo field
        r_strParam(58, intLine) = "" 'Quantity to enter with item name on transaction detail line
        r_strParam(22, intLine) = "Results DORLEDEX Remittance system entry" 'CustMemo - Line for additional line of QB description
        r_strParam(30, intLine) = ""
        r_strParam(33, intLine) = GetIniParam("[QBI]", "DORLEDEX_XferItem1", "add DORLEDEX_XferItem1") 'QBI_ProdItem - Line for first line of QB description
        r_strParam(32, intLine) = "1" 'QBI_ProdDesc

        r_strParam(38, intLine) = v_dblDesAmt 'AmtField - Line for amount column
        r_strParam(51, intLine) = ""
        r_strParam(56, intLine) = v_strDesClass 'Class name
        r_strParam(60, intLine) = GetIniParam("[QBI]", "DORLEDEX_CredMemoAcct", "add DORLEDEX_CREDMEMOACCT") 'Account Name for credit memo

        intLine = intLine - 1
        r_strParam(0, 0) = 1
        Exit Sub

LocalError:

        MsgBox("Unexpected error in Set Remittance Params: " & Err.Description)
        If fnDMATesting() Then
            Stop
        End If
        Resume Next
    End Sub
    Public Sub AddSpecialTransferRows(ByRef r_strParam(,) As String, ByVal v_dblDesAmt As Double, ByVal v_strDesClass As String)
        Dim intLine As Integer
        Dim strQB As String

        intLine = r_strParam(0, 0) + 2
        'Negative of desig as a gift - needed to offset the debit to undepfuds
        'This should be after the last real data line in r_strParam
        strQB = GetIniParam("[QBI]", "DORLEDEX_XferItem1", "add DORLEDEX_XferItem1") 'Desig offset
        r_strParam(33, intLine) = strQB
        r_strParam(32, intLine) = "1"
        r_strParam(38, intLine) = -v_dblDesAmt
        r_strParam(51, intLine) = v_strDesClass
        r_strParam(41, intLine) = r_strParam(41, 1)
        r_strParam(36, intLine) = "Non"
        'Adjustment to get cash handling fee to come back as is from designation
        'Must add it as a designation so it can come back
        intLine = intLine + 1
        strQB = GetIniParam("[QBI]", "DORLEDEX_XferItem2", "add DORLEDEX_XferItem2") 'Desig offset
        r_strParam(33, intLine) = strQB
        r_strParam(32, intLine) = "1"
        r_strParam(38, intLine) = v_dblDesAmt
        r_strParam(51, intLine) = v_strDesClass
        r_strParam(41, intLine) = r_strParam(41, 1)
        r_strParam(36, intLine) = "Non"
        r_strParam(0, 0) = intLine

    End Sub
    ''' <summary>
    ''' Positions the processing frame 100 twips below the top of fraGUI and centred across its
    ''' width, sizes the grid to end 150 twips above fraButtons, and rebuilds the columns. The first
    ''' call adds the y/n check column using the negated first-column width. Each later
    ''' NextColInfNet call returns the index kept in a column field, so the order of these calls
    ''' fixes every column position used elsewhere.
    ''' </summary>
    Public Sub SetupGrid(ByRef lvwA As System.Windows.Forms.ListView)
        Dim sngColWidth As Single

        sngColWidth = lvwA.Columns(0).Width
        fraProcessing.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraGUI.Top) + 100)
        fraProcessing.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fraGUI.Left) + (VB6.PixelsToTwipsX(fraGUI.Width) - VB6.PixelsToTwipsX(fraProcessing.Width)) / 2)
        fraGUI.BringToFront()
        With lvwA
            .Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraButtons.Top) - VB6.PixelsToTwipsY(lvwA.Top) - 150)
            .Items.Clear()
            .Columns.Clear()
        End With
        'NextColInf lvwA, lX, Name, JustificationCode, FormatCode, FormulaCode (currently not coded)
        'Name for check box column is a dummy
        NextColInfNet(lvwA, -sngColWidth, 0.6, "y/n", "C", "K", "")

        ' m_RemitIDcol has not been set by this call yet, so lvwACol receives its value from an
        ' earlier SetupGrid call, or 0 on the first call.
        lvwACol = m_RemitIDcol 'Sort flag column--intentionally overloaded with Results RemitID
        m_DateCol = NextColInfNet(lvwA, sngColWidth, 1.2, "Eff date", "C", "d", "#")
        m_RemitIDcol = NextColInfNet(lvwA, sngColWidth, 0.9, "Rmt ID", "L", "n", "#")
        m_AmountCol = NextColInfNet(lvwA, sngColWidth, 0.9, "Amount", "R", "$", "#")
        NextColInfNet(lvwA, sngColWidth, 1.3, "Method", "L", "", "#")
        NextColInfNet(lvwA, sngColWidth, 1.3, "Ref #", "L", "", "#")
        NextColInfNet(lvwA, sngColWidth, 0.9, "Dnr ID", "R", "n", "#")
        m_DonorNameCol = NextColInfNet(lvwA, sngColWidth, 1.8, "Donor Name", "L", "", "#")
        NextColInfNet(lvwA, sngColWidth, 0.9, "Rcp ID", "R", "n", "#")
        NextColInfNet(lvwA, sngColWidth, 1.8, "Receipt Name", "L", "", "#")
        m_QBEditSeqCol = NextColInfNet(lvwA, sngColWidth, 1.2, "Edit Seq", "L", "", "")
        m_QBTxnIDCol = NextColInfNet(lvwA, sngColWidth, 1.2, "QB Txn ID", "L", "", "")

    End Sub
    Private Sub tmrAllStart_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAllStart.Tick
	End Sub
		
    ''' <summary>
    ''' Checks the current grid row (lvwARow). With a non-empty QB Txn ID it queries that payment
    ''' and returns True when the first result value is positive; an empty Txn ID leaves the default
    ''' False.
    ''' </summary>
    Public Function TxnAlreadyInQB() As Boolean
        Dim strParam(2, 2) As String 'Used to build invoice lines for Export or Ver
        Dim tblQBQueryRes As New DataTable

        Dim intOutCnt As Short
        intOutCnt = 0
        lvwACol = m_QBTxnIDCol
        strParam(1, 1) = Trim(lvwPick.Items(lvwARow).SubItems(lvwACol).Text)
        If strParam(1, 1) <> "" Then
            GetPaymentInfoOne(strParam, tblQBQueryRes)
            If Val(GetDTValue(tblQBQueryRes, 0, 0)) > 0 Then TxnAlreadyInQB = True 'only returns a value when there is an EditSeq
        End If

    End Function
	''' <summary>
	''' Reads back a batch of edit sequences. (0,0) is set to the batch size before
	''' GetQBIDsAndEditSeq sends the request, and then each item's statusCode is found in
	''' g_strXmlResponse in order. Status 0 stores the EditSequence text in the Edit Seq column of
	''' the grid row saved in slot 3. Any other status clears that row's QB Txn ID.
	''' </summary>
	Public Sub ValidateASetAndSaveResultsPay(ByRef r_strParam(,) As String, ByVal r_intOutCnt As Short, ByRef lvwA As System.Windows.Forms.ListView)
		Dim tblA As New DataTable
        Dim lngIndex, lngEnd As Integer
        Dim intCount As Short
        Dim strResponse As String

        r_strParam(0, 0) = CInt(r_intOutCnt) & ""
        GetQBIDsAndEditSeq(r_strParam, "RemittanceGetEditSeq.txt")
        lngIndex = 1
        For intCount = 1 To r_intOutCnt
            ' Each search starts past the previous match, so items are read in order; +12 skips
            ' "statusCode=" and its quote. Three characters are read: a status of 0 followed by a
            ' quote gives Val 0, while 3120 gives 312, which is non-zero.
            lngIndex = InStr(lngIndex + 1, g_strXmlResponse, "statusCode=") + 12
            If Val(Mid(g_strXmlResponse, lngIndex, 3)) = 0 Then
                ' "EditSequence>" is 13 characters long, so the value runs from just after it to
                ' the next "<".
                lngIndex = InStr(lngIndex, g_strXmlResponse, "EditSequence>") + 13
                lngEnd = InStr(lngIndex, g_strXmlResponse, "<")
                strResponse = Mid(g_strXmlResponse, lngIndex, lngEnd - lngIndex)
                lvwARow = CInt(r_strParam(3, intCount))
                lvwACol = m_QBEditSeqCol
                lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text = strResponse
            Else
                lvwARow = CInt(r_strParam(3, intCount))
                lvwACol = m_QBTxnIDCol
                lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text = ""
            End If
        Next intCount

    End Sub
    ''' <summary>
    ''' Collects the ticked rows that already have a QB Txn ID and sends them through
    ''' ValidateASetAndSaveResultsPay in batches of GetQBMaxRecRead. Slot 2 holds the TxnID, slot 3
    ''' the grid row, and slot 4 "true". The result is True unless one of the checks after the loop
    ''' sets it False.
    ''' </summary>
    Public Function ValidateModifiesGetEditSeqPay(ByRef lvwA As System.Windows.Forms.ListView) As Boolean
        Dim intPmtCount As Short
        Dim strParam(10, GetQBMaxRecRead) As String 'Used to build invoice lines for Export or Ver
        Dim lngRCtr As Integer
        Dim strToDos As String = ""
        Dim strTxnID As String
        Dim intBalErr As Short
        Dim strParse() As String
        Dim strDonPtXfers As String = ""

        ReDim strParse(5)

        ValidateModifiesGetEditSeqPay = True
        LogMe("", 0)
        LogMe("Validating modifications:", 0)
        For lngRCtr = 0 To lvwA.Items.Count - 1
            lvwARow = lngRCtr
            lvwACol = m_QBDispNameCol
            txtProgress.Text = ProcDisplay() & lngRCtr & " " & lvwA.Items(lvwARow).SubItems(lvwACol).Text
            System.Windows.Forms.Application.DoEvents()
            lvwACol = 0
            If lvwA.Items(lvwARow).Checked Then
                lvwACol = m_QBTxnIDCol
                strTxnID = Trim(NullB(lvwA.Items(lvwARow).SubItems(lvwACol).Text))
                ' Comparing with "" this way is True for any non-empty ID.
                If strTxnID > "" Then
                    intPmtCount = intPmtCount + 1
                    strParam(2, intPmtCount) = strTxnID
                    strParam(3, intPmtCount) = lngRCtr
                    strParam(4, intPmtCount) = "true"
                    ' A full batch is sent at once and the counter is reset, so the next batch
                    ' overwrites from slot 1; any remainder is sent after the loop.
                    If intPmtCount = GetQBMaxRecRead Then
                        ValidateASetAndSaveResultsPay(strParam, intPmtCount, lvwA)
                        intPmtCount = 0
                    End If
                End If
            End If

        Next
        If intPmtCount > 0 Then
            ValidateASetAndSaveResultsPay(strParam, intPmtCount, lvwA)
            intPmtCount = 0
        End If

        If Len(strToDos) > 0 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            ValidateModifiesGetEditSeqPay = False
            MsgBox("NO Remittances EXPORTED until these errors are fixed: " & vbCr & strToDos)
            LogMe("NO Remittances EXPORTED until errors are fixed", 0)
        End If

        If Len(strDonPtXfers) > 0 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            ValidateModifiesGetEditSeqPay = False
            MsgBox("NO Remittances EXPORTED until these errors are fixed: " & vbCr & strDonPtXfers)
            LogMe("NO Remittances EXPORTED until errors are fixed", 0)
        End If


        If intBalErr = 2 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            ValidateModifiesGetEditSeqPay = False
            MsgBox("NO Remittances EXPORTED until you select a QB default Discount Item on the Configuration screen")
            LogMe("NO Remittances EXPORTED until Default Discount Item is selected", 0)
        End If
    End Function


    ''' <summary>
    ''' The static arrays persist for the form's lifetime. s_ColAct is built on the first call from
    ''' the column indexes at that moment, so SetupGrid must already have run; Load runs it before
    ''' any load click.
    ''' </summary>
    Private Sub lvwPick_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwPick.ColumnClick
        Static s_ColAct() As Integer
        Static s_lstSort() As Integer = Nothing
        If s_ColAct Is Nothing Then s_ColAct = New Integer() {-1, m_QBDispNameCol, m_DateCol}
        QBIGlobals.SortListView(sender, e, s_ColAct, s_lstSort)  'When computer sorts this (not the user) the letter and number conventions need to be the same
    End Sub

    ''' <summary>
    ''' Builds the SQL file name from v_strDoWhat ("Inv" gives "qry_RemittanceInvExport.txt"), lets
    ''' GetSQLFromFile place the remittance ID from strID(1,1), and returns the first table of the
    ''' resulting DataSet.
    ''' </summary>
    Public Function GetRemittanceToExport(ByVal v_intRemittanceID As Integer, ByVal v_strDoWhat As String) As DataTable
        Dim strID(1, 1), strTmp As String
        Dim strSQL As String
        Dim tblRemit As DataTable

        Dim dsRemit As New DataSet
        'load the remittance data        
        strID(1, 1) = v_intRemittanceID
        strTmp = "qry_Remittance" & v_strDoWhat & "Export.txt"
        strSQL = GetSQLFromFile(strTmp, strID)
        On Error GoTo LocalError
        ' On failure the message is shown and Resume Next continues. When fnDMATesting() is True,
        ' the SQL is first copied to the clipboard.
        Program.CommonDB.OpenDataSet(strSQL, dsRemit, "Table0")
        tblRemit = dsRemit.Tables(0)
        GetRemittanceToExport = tblRemit
        Exit Function

LocalError:
        MsgBox("error in SQL to get remittance: " & Err.Description)
        If fnDMATesting() Then
            Clipboard.SetText(strSQL)
            Stop
        End If
        Resume Next

    End Function
    ''' <summary>
    ''' Writes export results back. The DORLEDEX_Payments header is stamped 'Various' with the
    ''' export date and user. Each detail row from l_intFirstDTRow to l_intLastDTRow gets the
    ''' transaction's TxnID and the matching &lt;AppliedToTxnRet&gt;&lt;TxnID&gt; value as its
    ''' detail line ID. For invoice payments, the same values, date and user are also copied to the
    ''' Results_Payments row named by the detail's ResultsPaymentID when that ID is positive.
    ''' </summary>
    Public Sub UpdateThisDTLine(ByVal v_tblA As DataTable, ByVal l_dtRemit As DataTable, ByVal l_intFirstDTRow As Integer, ByVal l_intLastDTRow As Integer, ByVal v_blnInvoice As Boolean)
        Dim i, j As Integer
        Dim strTxnID As String
        Dim strDetLineID As String
        Dim lngDetID As Integer 'PaymentDetailID in Results
        Dim strSQL As String
        Dim arsUpdPayID As CommonDBLayer.Arrayset
        Dim strSQLDate As String
        Dim lngPayID As Integer
        'Store Exported date back to results
        strSQLDate = SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now)
        lngPayID = l_dtRemit.Rows(l_intFirstDTRow).Item("PaymentID")
        strSQL = "Update DORLEDEX_Payments Set QBI_TxnID = 'Various', "
        strSQL = strSQL & "QBI_ExportOn = " & strSQLDate & ", QBI_ExportBy = " & WinAPIUtilities.SQLString(Program.Security.ProperUserID)
        strSQL = strSQL & "WHERE PaymentID = " & lngPayID
        Program.CommonDB.ExecuteSQL(strSQL)
        strTxnID = GetDTValue(v_tblA, "<TxnID>", 1)
        ' j pairs the first detail row with response record 1, the second with record 2, and so
        ' on.
        j = 1
        For i = l_intFirstDTRow To l_intLastDTRow
            lngDetID = l_dtRemit.Rows(i).Item("PaymentDetailID")
            strDetLineID = GetDTValue(v_tblA, "<AppliedToTxnRet><TxnID>", j)
            strSQL = "Update DORLEDEX_PaymentsDetail Set QBI_TxnID = " & WinAPIUtilities.SQLString(strTxnID) & ", "
            strSQL = strSQL & " QBI_DetailLineID = " & WinAPIUtilities.SQLString(strDetLineID)
            strSQL = strSQL & " WHERE PaymentDetailID = " & lngDetID
            On Error GoTo LocalError
            Program.CommonDB.ExecuteSQL(strSQL)
            If v_blnInvoice Then
                strSQL = "Select ResultsPaymentID from DORLEDEX_PaymentsDetail where PaymentDetailID = " & lngDetID
                Program.CommonDB.OpenArraySet(strSQL, arsUpdPayID)
                'Update QBI Trans ID, Detail ID and Export date/ export by if we have just exported
                If arsUpdPayID.Fields("ResultsPaymentID").value > 0 Then
                    strSQL = "Update Results_Payments Set QBI_TxnID = " & WinAPIUtilities.SQLString(strTxnID) & ", "
                    strSQL = strSQL & "QBI_DetailLineID = " & WinAPIUtilities.SQLString(strDetLineID) & ", "
                    strSQL = strSQL & "QBI_ExportOn = " & strSQLDate & ", QBI_ExportBy = " & WinAPIUtilities.SQLString(Program.Security.ProperUserID)
                    strSQL = strSQL & " WHERE PaymentID = " & arsUpdPayID.Fields("ResultsPaymentID").value
                    Program.CommonDB.ExecuteSQL(strSQL)
                End If
            End If
            j = j + 1
        Next i
        Exit Sub

LocalError:
        MsgBox("Report error in Update DT Line: " & Err.Description)
        If fnDMATesting() Then
            Clipboard.SetText(strSQL)
            Stop
        End If
        Resume Next
    End Sub
    ''' <summary>
    ''' Stores the credit memo's TxnID in QBI_CredMemTxnID for each detail row in the range.
    ''' OutputContributions reads that column on the next export to modify the memo instead of
    ''' adding a new one.
    ''' </summary>
    Public Sub UpdateThisDTLineCM(ByVal v_tblA As DataTable, ByVal v_dtRemit As DataTable, ByVal v_intFirstDTRow As Integer, ByVal v_intLastDTRow As Integer)
        Dim i As Integer
        Dim strTxnID As String
        Dim lngDetID As Integer 'PaymentDetailID in Results
        Dim strSQL As String

        strTxnID = GetDTValue(v_tblA, "<TxnID>", 1)
        For i = v_intFirstDTRow To v_intLastDTRow
            lngDetID = v_dtRemit.Rows(i).Item("PaymentDetailID")
            strSQL = "Update DORLEDEX_PaymentsDetail Set QBI_CredMemTxnID = " & WinAPIUtilities.SQLString(strTxnID)
            strSQL = strSQL & " WHERE PaymentDetailID = " & lngDetID
            On Error GoTo LocalError
            Program.CommonDB.ExecuteSQL(strSQL)
        Next i
        Exit Sub

LocalError:
        MsgBox("Report error in Update DT CM Line: " & Err.Description)
        If fnDMATesting() Then
            Clipboard.SetText(strSQL)
            Stop
        End If
        Resume Next
    End Sub

    Public Function AddExtraDescriptionRows(ByRef r_dtRemit As DataTable, ByVal v_intDTRow As Integer, ByVal r_strParam(,) As String) As Boolean
        Dim intLine As Integer

        intLine = r_strParam(0, 0) + 2
        r_strParam(31, intLine) = NullB(r_dtRemit.Rows(v_intDTRow).Item("DonorID")) & " - " & NullB(r_dtRemit.Rows(v_intDTRow).Item("DonorDisplayName"))
        r_strParam(33, intLine) = "Donor"
        r_strParam(36, intLine) = "Non"
        intLine = intLine + 1
        r_strParam(31, intLine) = NullB(r_dtRemit.Rows(v_intDTRow).Item("ReceiptID")) & " - " & NullB(r_dtRemit.Rows(v_intDTRow).Item("ReceiptDisplayName"))
        r_strParam(33, intLine) = "Receipt"
        r_strParam(36, intLine) = "Non"

        intLine = intLine + 1
        r_strParam(31, intLine) = NullB(r_dtRemit.Rows(v_intDTRow).Item("PartyAckID")) & " - " & NullB(r_dtRemit.Rows(v_intDTRow).Item("PartyAckDisplayName"))
        r_strParam(33, intLine) = "Acknowledge"
        r_strParam(36, intLine) = "Non"
        r_strParam(0, 0) = intLine
    End Function

	
End Class
