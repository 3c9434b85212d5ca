' Lets the user pick Results payments changed since a date and sends each checked one to QB, as an
' add or a modify request, recording the TxnID that comes back. Loading fills lvwPick through
' qry_PaymentSelect in pages capped by QBI_MaxGridRecords. Processing first runs
' PreExportValidation, then ValidateModifiesGetEditSeqPay to fetch the current EditSequence of
' rows that already carry a TxnID, then PaymentExport, which fills one parameter column per
' payment and hands it to ExportASetAndSaveResultsPay. Every step reaches grid cells through the
' column-index fields that SetupGrid sets and the shared lvwARow/lvwACol globals, so SetupGrid
' must run before any other grid access. When g_blnDoingAll is set, a timer runs DoAllProcessing
' unattended and most message boxes become log lines.
Imports Results.QBIDAO
Imports Infragistics.Win.UltraWinGrid
Imports System.ComponentModel
Imports Microsoft.VisualBasic.Compatibility

Friend Class QBIExportPaymentsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column indexes into lvwPick's SubItems, each taken from the return value of NextColInfNet in
    ''' SetupGrid; they stay zero until SetupGrid has run.
    ''' </summary>
    Dim m_AmountCol As Short
    Dim m_CCAuthCol As Integer
    Dim m_CCExpCol As Integer
    Dim m_clsSort As SortHelper
    Dim m_ContactIDcol As Short
    Dim m_DateCol As Short
    ''' <summary>
    ''' Form height and width in twips captured at load; the Resize handler will not let the form
    ''' shrink below them.
    ''' </summary>
    Dim m_lngMinHeight As Integer
    Dim m_lngMinWidth As Integer
    ''' <summary>
    ''' Difference in twips between the form height and fraGUI's height at load.
    ''' </summary>
    Dim m_lngSizeOffset As Integer
    Dim m_PaymentIDcol As Short
    Dim m_ProjectCol As Short
    Dim m_QBCustIDCol As Short
    Dim m_QBDispNameCol As Short
    Dim m_QBEditSeqCol As Short
    Dim m_QBInvTxnIDCol As Short
    Dim m_QBNotesCol As Short
    Dim m_QBPaymentCol As Short
    Dim m_QBPayTypeIDCol As Short
    Dim m_QBTxnIDCol As Short
    Dim m_RefNoCol As Short

    ''' <summary>
    ''' Passes "y" here and "n" in cmdAllUnselect, the same two values the grid's first column and
    ''' lvwPick_KeyPress work with.
    ''' </summary>
    Private Sub cmdAllSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllSelect.Click
        SelectAllNet(lvwPick, "y")
    End Sub

    Private Sub cmdAllUnselect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllUnselect.Click
        SelectAllNet(lvwPick, "n")
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        ' Sets the global exit flag before closing so code outside this form can tell the user
        ' chose to exit.
        g_blnExitClicked = True
        Me.Close()
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

    End Sub

    ''' <summary>
    ''' Both load buttons come here: index 0 loads from the start, and index 1 loads the next page
    ''' from the PaymentID saved in the Static strLastFieldVal, which keeps its value between calls.
    ''' </summary>
    Private Sub cmdLoadPayments_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadPayments_1.Click, cmdLoadPayments_0.Click
        Static strLastFieldVal As String
        Dim intLoadCnt As Short, strParam(7, 1) As String, rsLoadRecords As DataSet, intRecCnt As Short, lngHowManyAvail As Integer, strTempSql As String = ""
        Dim intWhich As Short

        intWhich = MyGetButtonIndex(eventSender)
        ' Calls the column-click sort handler with no event args.
        lvwPick_ColumnClick(lvwPick, Nothing)

        If lblGrdPick.Tag <> "" Then
            lblGrdPick.Text = lblGrdPick.Tag
        End If

        ' Slots of strParam filled for qry_PaymentSelect: 1 is the modified-since date, 2 a TxnID
        ' filter, 6 a paging clause and 7 a TOP clause.
        strParam(1, 1) = dtmCVModDate.Value

        ' Rows that already have a QB TxnID are left out when the box is checked or when the QB
        ' XML version is below 6. Otherwise "1 = 1" keeps the query's condition valid while
        ' filtering nothing.
        If chkExclude.CheckState <> 0 Or Val(g_strMaxXMLVersion) < 6 Then
            strParam(2, 1) = "(Results_Payments.QBI_TxnID is Null or Results_Payments.QBI_TxnID='')"
        Else
            strParam(2, 1) = "1 = 1"
        End If

        If intWhich = 0 Then
            strParam(6, 1) = ""
        Else
            ' The comparison is >=, so the next page starts again at the last row of the previous
            ' one; for example, a page ending at PaymentID 2045 makes the next page begin at 2045.
            ' The trailing AND joins onto the query's own conditions.
            strParam(6, 1) = "Results_Payments.PaymentID >= " & strLastFieldVal & " AND "
        End If

        ' With no ini value this gives "Top 1000".
        strParam(7, 1) = "Top " & MyVal(GetIniParam("[QBI]", "QBI_MaxGridRecords", "1000"))

        HourGlassCursor(Me)
        GetRecordsToSelectDS("qry_PaymentSelect", strParam, rsLoadRecords)

        If rsLoadRecords.Tables(0).Rows.Count = 0 Then
            lvwPick.Items.Clear()
            NormalCursor(Me)
            If Not g_blnDoingAll Then
                MsgBox("No Payments to export based on date and selections.", MsgBoxStyle.Information)
            Else
                LogMe("No Payments to export based on date and selections.", 0)
            End If
        Else
            FillListViewFromRecordset(rsLoadRecords, lvwPick, True, False)

            ' The next-page button shows only when the page came back full, for example 1000 rows
            ' against a cap of 1000, since a shorter page means nothing is left.
            cmdLoadPayments_1.Visible = lvwPick.Items.Count >= MyVal(GetIniParam("[QBI]", "QBI_MaxGridRecords", "1000"))

            If lvwPick.Items.Count > 0 Then
                ' Saves the last row's PaymentID as the starting point for the next-page load.
                strLastFieldVal = lvwPick.Items(lvwPick.Items.Count - 1).SubItems(m_PaymentIDcol).Text
            End If

            cmdAllSelect.Enabled = True
            cmdAllUnselect.Enabled = True
            cmdProcess.Enabled = True
            NormalCursor(Me)
        End If
    End Sub

    Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
        Dim strL As String
        Dim intLogL As Integer

        Dim strCurrentKey As String
        ' 13 marks payment export; 400 + 13 = 413 is the log id passed to LogMe here and to
        ' ShowTheLog at the end.
        g_intDoingWhat = 13

        LogMe("", -(400 + g_intDoingWhat))

        ' Hides the grid frame so the progress text boxes can be seen while processing runs.
        fraGUI.Visible = False

        txtProgGen.Text = "Pre-validation..."
        txtProgress.Text = ""

        ' Verify everything is ready to go
        If PreExportValidation() Then
            LogMe("", 0)
            LogMe("", 7)
            LogMe("Export Payments started by " & Program.Security.ProperUserID & " on", 0)
            LogMe("Export Payments started by " & Program.Security.ProperUserID & " on", 7)

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' here we need to process the grid to see what payments get updated
            txtProgGen.Text = "Getting Payment Modification information ..."
            ' Must run before PaymentExport: it fills the EditSequence column that Mod requests
            ' need, and it blanks any TxnID that QB did not answer for, which turns that row into
            ' an Add.
            If ValidateModifiesGetEditSeqPay(lvwPick) Then

                txtProgGen.Text = "Processing Payment Exports and Modifications..."
                System.Windows.Forms.Application.DoEvents()

                PaymentExport(lvwPick)
                LogMe("Export Payments Completed, " & g_lngImpExpCount & " records processed on", 0)
                strCurrentKey = "QBI_LastPaymentExportDate"
                ' Stores today's date as yyyy/mm/dd; the next form load uses it as the default
                ' modified-since date.
                WriteIniParam("[QBI]", strCurrentKey, VB6.Format(Now, "yyyy/mm/dd"), "")
                'NOTE: strCurrentKey is the IniParam name and WriteInParam needs the actual string values, not the name.
                QBIDesktopForm.UpdateMenuButtonDates(g_intDoingWhat)
            Else
                txtProgGen.Text = "Finished, Payment Validation Failed."
                txtProgress.Text = "Validation Failed. Please make corrections and try again."
                LogMe("NO PAYMENTS EXPORTED.  Validation failed.  Please make corrections or select valid invoices to export", 0)
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            cmdViewLog.Visible = True
            cmdViewLogDet.Visible = True
            cmdRedispGrid.Visible = True
            ' In unattended mode the log window and important-message box are not shown.
            If Not g_blnDoingAll Then
                strL = CStr(400 + g_intDoingWhat)
                ShowTheLog(strL)
                If g_blnImportantMsg Then ShowImportantMessage()
            End If
        Else
            ' Show the grid
            cmdRedispGrid_Click(cmdRedispGrid, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Disables Process so the user must reload or mark a row with y/n (see lvwPick_KeyPress)
    ''' before running it again.
    ''' </summary>
    Private Sub cmdRedispGrid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRedispGrid.Click
        cmdProcess.Enabled = False
        fraGUI.Visible = True
        lblGrdPick.Visible = True
        fraGUI.BringToFront()
    End Sub

    Private Sub cmdViewLogDet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLogDet.Click
        Dim strL As String
        strL = CStr(7)
        ShowTheLog(strL)
    End Sub

    Private Sub cmdViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLog.Click
        Dim strL As String
        strL = ""
        ShowTheLog(strL)
    End Sub

    ''' <summary>
    ''' Loads and processes the first page, then keeps loading and processing further pages while
    ''' each page comes back at the cap. The first page shorter than QBI_MaxGridRecords ends the
    ''' loop.
    ''' </summary>
    Public Sub DoAllProcessing()
        Dim intMaxRecCnt As Integer

        intMaxRecCnt = MyVal(GetIniParam("[QBI]", "QBI_MaxGridRecords", "1000"))

        cmdLoadPayments_Click(cmdLoadPayments_0, New System.EventArgs())
        If lvwPick.Items.Count > 0 Then
            cmdProcess_Click(cmdProcess, New System.EventArgs())

            Do While lvwPick.Items.Count >= intMaxRecCnt
                MyDoEvents()
                cmdLoadPayments_Click(cmdLoadPayments_1, New System.EventArgs())
                If lvwPick.Items.Count > 0 Then cmdProcess_Click(cmdProcess, New System.EventArgs())
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Sends one filled parameter column to QB. On success it saves the TxnID in the database and
    ''' the grid; otherwise it works out from the XML response what went wrong. r_blnBadCust comes
    ''' back True for a wrong-type or deleted-count error so PaymentExport can retry. The numeric
    ''' labels exist so Err.Erl can say where an error happened.
    ''' </summary>
    Public Sub ExportASetAndSaveResultsPay(ByRef r_strParam(,) As String, ByVal r_intOutCnt As Short, ByRef r_blnBadCust As Boolean)
        Dim rsOut As DataTable
        Dim intM As Short, intK As Integer, i As Integer
        Dim intNewPaymentID As Integer = 0
        Dim strTxnID As String, strMsg As String, strTempSql As String
        Dim lngTempNum As Integer
        Dim strMsgTag As String = ""
        On Error GoTo HandleErrors

1000:
        rsOut = New DataTable
        r_blnBadCust = False
        ' Slot (0,0) tells ExportPaymentsToQB how many parameter columns to send.
        r_strParam(0, 0) = CStr(r_intOutCnt)

        ExportPaymentsToQB(r_strParam, rsOut)
2000:
        ' Slot 49 holds the PaymentID that PaymentExport copied from the grid; Val turns blank or
        ' non-numeric text into 0.
        lngTempNum = Val(r_strParam(49, 1))
        If lngTempNum = 0 Then LogMe("Please email this file to Fabrikam Support.  Note payment ID zero during export", 0)      '--dbg

        intM = 1
        ' Row 1 of the result is the single payment sent. Its own TxnID and the TxnID of what it
        ' was applied to are read separately.
        strTxnID = GetDTValue(rsOut, "<TxnID>", intM)
        Dim strAppliedToTxnID As String = GetDTValue(rsOut, "<AppliedToTxnRet><TxnID>", intM)

3000:
        If strTxnID <> "" Then
            ' update payment record with the TxnID
            UpdatePaymentAfterExport(lngTempNum, strTxnID, strAppliedToTxnID)

            'If DORLEDEX then also update the DORLEDEX_PaymentsDetail table
            If isDORLEDEX Then
                ' DORLEDEX installations also stamp the TxnID onto the matching DORLEDEX_PaymentsDetail row.
                strTempSql = "Update DORLEDEX_PaymentsDetail set QBI_TxnID=" & SQLString(strTxnID) & " WHERE ResultsPaymentID=" & lngTempNum
                CommonDB.ExecuteSQL(strTempSql)
            End If

            ' lvwARow still points at the row that PaymentExport is exporting, so the new TxnID
            ' lands on that row.
            lvwACol = m_QBTxnIDCol
            lvwPick.Items(lvwARow).SubItems(lvwACol).Text = strTxnID
        Else        ' txn id was not returned -- look for the error
4000:
            WhatWentWrongWithAPayment(lngTempNum, g_strXmlRequest, g_strXmlResponse)
5000:
            ' On a bad-customer error the QB CustID cell is blanked, so the retry in PaymentExport
            ' goes to its missing-customer branch, which logs the row and skips it.
            If InStr(g_strXmlResponse, "wrong type") > 0 Or InStr(g_strXmlResponse, "has a different deleted count") > 0 Then 'error code 3100
                ' received a  "is of the wrong type" error -- bad customer
                r_blnBadCust = True
                lvwACol = m_QBCustIDCol
                lvwPick.Items(lvwARow).SubItems(lvwACol).Text = ""
            Else
                ' The +15 steps past statusMessage=" (14 characters plus the quote). If the tag is
                ' missing, InStr gives 0 and intK is 15, which the > 16 test rejects; a tag at
                ' position 100 gives 115, and the message runs from there to the next quote.
                intK = InStr(g_strXmlResponse, "statusMessage=") + 15
5100:
                If intK > 16 Then
                    i = InStr(intK, g_strXmlResponse, """")
                    strMsgTag = Mid(g_strXmlResponse, intK, i - intK)
5200:
                    DecodeSpecialCharacters(strMsgTag)
                End If
6000:
                ' InStr returns a position, and any nonzero position counts as True here.
                If InStr(LCase(g_strXmlResponse), "cannot pay more than") Then
                    strMsg = "Payment failed -- can't pay more than the amount due.  Pmt ID " & CStr(lngTempNum)
                    LogMe(strMsg, 0)
                    LogMe(strMsg, 7)
                    ' this might be an issue for the next sync too.
                Else
7000:
                    If InStr(g_strXmlResponse, "There is a missing element") Then
                        ' The +6 skips the 6 characters of the &quot; entity. The missing
                        ' element's name sits between this one and the next &quot.
                        intK = InStr(g_strXmlResponse, "&quot") + 6
                        i = InStr(intK, g_strXmlResponse, "&quot")
                        Dim strMissing As String = Mid(g_strXmlResponse, intK, i - intK)
                        ' A missing TxnID element means a Mod was sent for a transaction that QB
                        ' no longer holds.
                        If strMissing = "TxnID" Then
                            ' this payment went to qb, got a TxnID, and then sync'd to get a response, but records weren't changed
                            ' but now the payment is missing from qb -- it's a bit odd.
                            strMsg = "  Payment ID " & CStr(lngTempNum) & " was previously exported to QB but was since removed from QB -- Cannot update."
                            LogMe(strMsg, 0)
                            LogMe(strMsg, 7)
                            LogMe(strMsg, 7)
                        Else
                            strMsg = "  Payment ID " & CStr(lngTempNum) & " has a problem: " & strMsgTag
                            LogMe(strMsg, 7)
                            LogMe(strMsg, 7)
                            LogMe(strMsg, 7)
                        End If
                    Else
8000:
                        strMsg = "  Payment ID " & CStr(lngTempNum) & " had a problem: " & strMsgTag
9000:
                        ' Only shown when not unattended, and it includes the raw XML response.
                        If Not g_blnDoingAll Then MsgBox("Add Payment failed: " & strMsg & ".  " & _
                                                         "Check the the Log for more info.  " & _
                                                         "Please call Fabrikam Support if you need help." & vbCr & _
                                                         g_strXmlResponse)
                    End If
                End If
            End If
        End If
        Exit Sub

HandleErrors:
        ' Err.Erl reports the last numeric label passed, such as 3000. Resume Next then carries on
        ' with the statement after the one that failed.
        MsgBox("Error in Export Set of Payments: " & Err.Erl & " " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Passes the contact through the global g_lngAutoAddContactID to the customer export form,
    ''' which is shown modally. It then parses the XML result and returns the ListID from row 1,
    ''' blank if nothing came back. Errors raised while the dialog runs are ignored.
    ''' </summary>
    Public Function ExportCustForThisTrans(ByRef r_lngResContactID As Integer) As String
        Dim rsOut As DataTable
        Dim intKeyCol As Short
        Dim strListID As String
        Dim strXmlOut As String = ""

        rsOut = New DataTable
        g_lngAutoAddContactID = r_lngResContactID       ' this is the global that export cust screen uses in DoAuto()
        On Error Resume Next
        QBIExportCustomersVendorsForm.ShowDialog()
        On Error GoTo 0

        ParseXMLQuery3(rsOut, strXmlOut, False)
        intKeyCol = WhatCol3(rsOut, "<ListID>", False)
        strListID = GetDTValue(rsOut, intKeyCol, 1)
        Return strListID
    End Function

    ''' <summary>
    ''' Acts only when the first cell of the row held in lvwARow is "y" or "n". Typing y or n
    ''' (either case, since the key is lowercased) sets that row's Checked state and re-enables
    ''' Process.
    ''' </summary>
    Private Sub lvwPick_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles lvwPick.KeyPress
        Dim strK As Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString = New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(1)

        lvwACol = 0
        If lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "y" Or lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "n" Then
            strK.Value = LSet(LCase(eventArgs.KeyChar), Len(strK.Value))
            If strK.Value = "y" Or strK.Value = "n" Then
                lvwPick.Items(lvwARow).Checked = strK.Value = "y"
                cmdProcess.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Goes through every grid row and sends each checked payment to QB in its own request, because
    ''' intOutCnt returns to 0 after every send. A row with no QB customer ID is logged, left blank
    ''' and not sent.
    ''' </summary>
    Public Sub PaymentExport(ByRef lvwA As System.Windows.Forms.ListView)
        ' assume we are exporting ALL checked Payments

        Dim intLoopCnt As Short
        Dim i As Integer
        Dim bln1Result As Boolean
        Dim strLastModDate As String
        Dim strTempCurrentKey As String
        Dim intInCnt As Short
        Dim intOutCnt As Short
        Dim strTempClass As String
        Dim blnBadCust As Boolean
        ' Rows of strParam are field slots and columns are payments. This method fills slot 49
        ' (PaymentID); SetPaymentAddModParams fills slots 43, 45, 46, 47 and 48.
        Dim strParam(60, GetQBMaxRecRead()) As String
        Dim lngPaymentID As Integer
        Dim strListID As String
        Dim lngTempResID As Integer
        Dim strKeepConnection As String
        Dim intMultistepTries As Short
        Dim blnRetry As Boolean
        Dim strTempLclID As String
        Dim intThisTax As Short
        Dim strTempMessage As String

        On Error GoTo HandleErrors

1000:
        ' A nonzero QBI_ProjToJob tells SetPaymentParams to link the payment to a job.
        Dim blnLinkToJob As Boolean = Val(GetIniParam("[QBI]", "QBI_ProjToJob", 0)) <> 0

1100:
        ' The original keep-open setting is saved and then forced to Y so the QB connection stays
        ' open across the per-payment requests. At the end it is restored, and the connection
        ' closed, only if it was N.
        strKeepConnection = GetIniParam("[QBI]", "QBI_KeepConnectionOpen", "N")
        WriteIniParam("[QBI]", "QBI_KeepConnectionOpen", "Y", "")   ' open and leave it open

1150:
        intInCnt = 0
        For i = 0 To lvwA.Items.Count - 1
            lvwARow = i
            lvwACol = m_QBDispNameCol
            txtProgress.Text = CStr(i) & " " & lvwA.Items(lvwARow).SubItems(lvwACol).Text
            System.Windows.Forms.Application.DoEvents()
            strTempLclID = lvwA.Items(lvwARow).SubItems(lvwACol).Text

            lvwACol = 0

            intMultistepTries = 0
1200:
            If lvwA.Items(lvwARow).Checked Then
                lvwACol = m_DateCol
                ' Builds a "name date $amount" label that identifies the payment in the detail log
                ' and in missing-customer messages.
                strTempLclID = strTempLclID & " " & lvwA.Items(lvwARow).SubItems(lvwACol).Text
                lvwACol = m_AmountCol
                strTempLclID = strTempLclID & " $" & lvwA.Items(lvwARow).SubItems(lvwACol).Text

                intInCnt = intInCnt + 1
                ' Always 1 at this point, because each earlier send or skip reset it to 0.
                intOutCnt += 1

                LogMe(strTempLclID, 7)
1300:
                Do
                    blnRetry = False

                    lvwACol = m_QBCustIDCol
1350:
                    If Trim(NullB(lvwA.Items(lvwARow).SubItems(lvwACol).Text)) = "" Then
                        lvwACol = m_QBDispNameCol
                        txtProgress.Text = ProcDisplay() & "missing QB customer record for " & lvwA.Items(lvwARow).SubItems(lvwACol).Text
                        LogMe(" Missing QB customer record for " & lvwA.Items(lvwARow).SubItems(lvwACol).Text & " " & strTempLclID, 0)
                        LogMe(" Missing QB customer record for " & lvwA.Items(lvwARow).SubItems(lvwACol).Text & " " & strTempLclID, 7)
                        LogMe(" Missing QB customer record for " & lvwA.Items(lvwARow).SubItems(lvwACol).Text & " " & strTempLclID, 0)
                        LogMe(" Missing QB customer record for " & lvwA.Items(lvwARow).SubItems(lvwACol).Text & " " & strTempLclID, 7)
                        lvwACol = m_ContactIDcol
1400:
                        strListID = ""

                        lvwACol = m_QBCustIDCol
                        lvwA.Items(lvwARow).SubItems(lvwACol).Text = strListID
                        ' Resetting to 0 means this row is never sent.
                        intOutCnt = 0
                    Else        ' we got a qb cust id or it was ok to proceed
1450:
                        SetPaymentParams(lvwA, intOutCnt, strParam, blnLinkToJob)

1460:
                        SetPaymentAddModParams(lvwA, intOutCnt, lngPaymentID, strParam)
1470:
                        lngTempResID = CInt(lvwA.Items(lvwARow).SubItems(m_PaymentIDcol).Text)

1480:
                        ' Credit-card details go onto the transaction when the configured card
                        ' processor number is 1 or the QBI_AddCCPmtInfo box is checked.
                        If Program.Sys.Configuration.CCPROCESSORNO = 1 Or GetIniCheckboxBoolean("QBI_AddCCPmtInfo", False) Then
                            ' need to add credit card info on the txn
1490:
                            AddPaymentCreditCardInfo(strParam, intOutCnt, lngTempResID)
                        End If

1500:
                        strParam(49, intOutCnt) = lvwA.Items(lvwARow).SubItems(m_PaymentIDcol).Text

1600:
                        ExportASetAndSaveResultsPay(strParam, intOutCnt, blnBadCust)
1650:
                        If blnBadCust Then
                            intMultistepTries = intMultistepTries + 1
                        End If
                        ' A bad-customer result repeats the row, up to three sends in total; once
                        ' the count reaches 3, blnRetry keeps the False set at the top of the
                        ' loop.
                        If intMultistepTries < 3 Then blnRetry = blnBadCust
                        If Not blnRetry Then intOutCnt = 0
                    End If
                Loop Until Not blnRetry

            End If
        Next i
1700:
        If intOutCnt > 0 Then
            ExportASetAndSaveResultsPay(strParam, intOutCnt, blnBadCust)
        End If

2000:
        ' Counts the checked rows that were attempted, not just the ones QB accepted.
        g_lngImpExpCount = intInCnt

        txtProgGen.Text = "Finished"
        txtProgress.Text = "Export of Payments Completed (" & g_lngImpExpCount & " records exported)."
        System.Windows.Forms.Application.DoEvents()

        If strKeepConnection = "N" Then
            WriteIniParam("[QBI]", "QBI_KeepConnectionOpen", strKeepConnection, "")
            ' This marker request makes ProcessXmlRequest close the connection that was held open
            ' during the loop.
            g_strXmlRequest = "*-*CloseConnection*-*"
            ProcessXmlRequest()
        End If
        Exit Sub

HandleErrors:
        MsgBox("Error in Payment Export " & Err.Erl & " " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' The AR account is checked first, and the payment types only if the account passes; either
    ''' failure has already shown the configuration dialog.
    ''' </summary>
    Public Function PreExportValidation() As Boolean
        ' do the validation preprocessing if it is requested

        If Not ValidARAccount() Then Return False
        If Not ValidQBPaymentTypes() Then Return False
        Return True

    End Function

    Private Sub QBIExportPaymentsForm_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        WriteLastGridWidthsNet(lvwPick, "GridWidthsPay", Nothing, False, "", "")
    End Sub

    Private Sub QBIExportPaymentsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        m_clsSort = New SortHelper
1000:
        ' Minimums are stored in twips because the Resize handler compares in twips.
        m_lngMinHeight = VB6.PixelsToTwipsY(Me.Height)
        m_lngMinWidth = VB6.PixelsToTwipsX(Me.Width)
        m_lngSizeOffset = VB6.PixelsToTwipsY(Me.Height) - VB6.PixelsToTwipsY(fraGUI.Height)

        ' Below XML version 6 payments cannot be modified, so only rows never exported are
        ' offered, and the user cannot turn that off.
        If Val(g_strMaxXMLVersion) < 6 Then
            lblWhatCanBeDone.Text = lblWhatCanBeDone.Text & vbCrLf & "(QB Version can't modify payments)"
            chkExclude.CheckState = 1
            chkExclude.Visible = False
        End If

        Dim strCurrentKey As String

1100:
        SetupGrid(lvwPick)

1200:
        cmdProcess.Enabled = False

        Me.Icon = MainForm.Icon

1300:
        strCurrentKey = "QBI_LastPaymentExportDate"
        ' Defaults to the date of the last export run, or 01/01/1980 if no run has been recorded.
        dtmCVModDate.Value = GetIniParam("[QBI]", strCurrentKey, "01/01/1980")

        ' The timer defers DoAllProcessing until Load has returned, so the form is fully set up
        ' first.
        If g_blnDoingAll Then tmrAllStart.Enabled = True
    End Sub

    ''' <summary>
    ''' Heights under 500 twips, as when the form is minimized, are ignored. Otherwise the form is
    ''' pushed back up to its load-time size.
    ''' </summary>
    Private Sub QBIExportPaymentsForm_Resize(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' check for mininimum form dimensions
        If VB6.PixelsToTwipsY(Me.Height) < 500 Then Exit Sub
        If VB6.PixelsToTwipsY(Me.Height) < m_lngMinHeight Then Me.Height = VB6.TwipsToPixelsY(m_lngMinHeight)
        If VB6.PixelsToTwipsX(Me.Width) < m_lngMinWidth Then Me.Width = VB6.TwipsToPixelsX(m_lngMinWidth)
    End Sub

    ''' <summary>
    ''' A row with no TxnID becomes an Add with empty TxnID and EditSequence slots. A row with one
    ''' becomes a Mod carrying the TxnID and the first word of the EditSequence cell, each wrapped
    ''' in its XML tag. Both set slot 45 to a note such as "(Results Payment No: 2045)".
    ''' </summary>
    Public Sub SetPaymentAddModParams(ByRef lvwA As System.Windows.Forms.ListView, _
                                   ByVal r_intOutCnt As Short, _
                                   ByRef r_lngPaymentID As Object, _
                                   ByRef r_strParam(,) As String)
        lvwACol = m_PaymentIDcol
        r_lngPaymentID = lvwA.Items(lvwARow).SubItems(lvwACol).Text
        r_strParam(43, r_intOutCnt) = r_lngPaymentID

        lvwACol = m_QBTxnIDCol
        Dim strQbqbid As String = Trim(lvwA.Items(lvwARow).SubItems(lvwACol).Text)
        If strQbqbid = "" Then
            r_strParam(48, r_intOutCnt) = "Add"
            r_strParam(47, r_intOutCnt) = ""
            r_strParam(46, r_intOutCnt) = ""

            r_strParam(45, r_intOutCnt) = "(Results Payment No: " & r_lngPaymentID & ")"
        Else
            r_strParam(48, r_intOutCnt) = "Mod"
            r_strParam(47, r_intOutCnt) = "<TxnID>" & strQbqbid & "</TxnID>"

            lvwACol = m_QBEditSeqCol
            Dim strEditSeq As String = lvwA.Items(lvwARow).SubItems(lvwACol).Text
            r_strParam(46, r_intOutCnt) = "<EditSequence>" & NextWord(strEditSeq, " ") & "</EditSequence>"

            r_strParam(45, r_intOutCnt) = "(Results Payment No: " & r_lngPaymentID & ")"
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's columns in code. Each column-index field gets the position of the column
    ''' added by that call, so reordering these calls changes what every other method reads.
    ''' </summary>
    Public Sub SetupGrid(ByRef lvwA As System.Windows.Forms.ListView)
        ' routine to setup the column and row info on grids programmaticaly
        ' the MS approach of setting up in a grid has the unicode problem

        Dim intColWide As Single, intColWide2 As Short, intNextCol As Short, i As Short
        Dim strTemp As String

        ' The first column's width is read before the columns are cleared and is passed to every
        ' NextColInfNet call below along with a relative factor.
        intColWide = lvwA.Columns(0).Width                      ' zeroth call looks up col wides

        ' Places fraProcessing 100 twips below fraGUI's top and centres it across fraGUI. For
        ' example, a width of 9000 twips and a frame of 5000 gives a left offset of 2000.
        fraProcessing.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraGUI.Top) + 100)
        fraProcessing.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fraGUI.Left) + _
                                    (VB6.PixelsToTwipsX(fraGUI.Width) - VB6.PixelsToTwipsX(fraProcessing.Width)) / 2)

        fraGUI.BringToFront()

        With lvwA
            ' The grid stops 150 twips above the button frame.
            .Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraButtons.Top) - VB6.PixelsToTwipsY(lvwA.Top) - 150)
            .Items.Clear()
            .Columns.Clear()
        End With

        NextColInfNet(lvwA, -intColWide, 0.6, "y/n", "C", "K", "")
        lvwACol = m_PaymentIDcol            ' have to set this up since the col isn't visible yet
1000:
        m_DateCol = NextColInfNet(lvwA, intColWide, 0.9, "Pay date", "C", "d", "#")
1100:
        m_PaymentIDcol = NextColInfNet(lvwA, intColWide, 0.6, "Pmt ID", "L", "n", "#")
        m_AmountCol = NextColInfNet(lvwA, intColWide, 0.9, "Amount", "R", "$", "#")
        intColWide2 = NextColInfNet(lvwA, intColWide, 0.8, "Pay Type", "C", "", "#")
        intColWide2 = NextColInfNet(lvwA, intColWide, 0.8, "Inv ID", "R", "n", "#")
        m_ContactIDcol = NextColInfNet(lvwA, intColWide, 0.8, "Cont ID", "R", "n", "#")

        m_QBDispNameCol = NextColInfNet(lvwA, intColWide, 1.8, "Contact Name", "L", "", "#")
        m_QBNotesCol = NextColInfNet(lvwA, intColWide, 2.2, "QB Notes", "L", "", "#")
        intColWide2 = NextColInfNet(lvwA, intColWide, 0.9, "Updated", "C", "d", "#")
        m_QBTxnIDCol = NextColInfNet(lvwA, intColWide, 1.2, "QB TxnID", "C", "", "#")
        intColWide2 = NextColInfNet(lvwA, intColWide, 0.9, "Exported", "C", "d", "#")

        m_QBPayTypeIDCol = NextColInfNet(lvwA, intColWide, 1.8, "QB PayTypeID", "C", "", "#")
        m_QBCustIDCol = NextColInfNet(lvwA, intColWide, 1.8, "QB CustID", "C", "", "#")

        m_RefNoCol = NextColInfNet(lvwA, intColWide, 1.0, "Ref No", "R", "", "#")
        m_QBInvTxnIDCol = NextColInfNet(lvwA, intColWide, 1.2, "QB Inv TxnID", "C", "", "#")

        m_ProjectCol = NextColInfNet(lvwA, intColWide, 1.2, "Project", "L", "", "#")

        m_CCExpCol = NextColInfNet(lvwA, intColWide, 0.9, "CC Exp", "C", "d", "")
        m_CCAuthCol = NextColInfNet(lvwA, intColWide, 1.3, "CC Auth", "L", "", "")
        m_QBEditSeqCol = NextColInfNet(lvwA, intColWide, 1.2, "QB Edit Seq", "L", "", "")

        ' Restores the column widths saved under "GridWidthsPay" when the form closed.
        GetLastGridWidthsNet(lvwA, "GridWidthsPay", Nothing, "!!*!!", "", 1)

    End Sub

    Private Sub tmrAllStart_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAllStart.Tick
        ' Disabled first so the timer fires just once.
        tmrAllStart.Enabled = False
        DoAllProcessing()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asks QB about the current row's TxnID; the count in cell (0,0) of the result decides the
    ''' answer. A blank TxnID returns False without a request.
    ''' </summary>
    Public Function TxnAlreadyInQB() As Boolean
        Dim strParam(2, 2) As String, rsOut As New DataTable

        lvwACol = m_QBTxnIDCol
        strParam(1, 1) = Trim(lvwPick.Items(lvwARow).SubItems(lvwACol).Text)

        If strParam(1, 1) <> "" Then
            GetPaymentInfoOne(strParam, rsOut)

            If Val(GetDTValue(rsOut, 0, 0)) > 0 Then
                TxnAlreadyInQB = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Looks up the account whose ListID is stored in QBI_ARAccountListID. The result is True only
    ''' if QB reports its type as AccountsReceivable. A blank setting leaves strRet empty, so the
    ''' method fails, shows the configuration dialog and sets the exit flag.
    ''' </summary>
    Public Function ValidARAccount() As Boolean
        Dim strARAccount As String
        Dim strParam(2, 2) As String, strRet As String = "", rsOut As New DataTable

        strARAccount = GetIniParam("[QBI]", "QBI_ARAccountListID", "")

        If strARAccount <> "" Then
            strParam(1, 1) = strARAccount
            GetAccountInfoOne(strParam, rsOut)
            strRet = GetDTValue(rsOut, "<AccountType>", 1)
        End If

        If strRet = "AccountsReceivable" Then
            ValidARAccount = True
        Else
            Dim strTempMessage As String

            strTempMessage = "NO PAYMENTS EXPORTED.  On the Configuration screen, you need to select an Account Receivable Account to hold the payments.  "
            strTempMessage = strTempMessage & "The Configuration screen will be displayed next."
            MsgBox(strTempMessage, MsgBoxStyle.Information)
            QBIConfigOptionsForm.ShowDialog()
            g_blnExitClicked = True
        End If

    End Function

    ''' <summary>
    ''' Sends one batch of EditSequence queries and reads the XML response in order. Each
    ''' statusCode= is searched for after the previous one, so the m-th status belongs to the m-th
    ''' TxnID. Slot 3 of each column holds the grid row to update.
    ''' </summary>
    Public Sub ValidateASetAndSaveResultsPay(ByRef r_strParam(,) As String, _
                                         ByVal r_intOutCnt As Short, _
                                         ByRef lvwA As System.Windows.Forms.ListView)
        Dim rsOut As New DataTable
        Dim k As Integer, i As Integer, m As Short
        Dim strTxnIDLast As String, strTxnID As String, strEditSeq As String

        r_strParam(0, 0) = CStr(r_intOutCnt)
        GetQBIDsAndEditSeq(r_strParam, "PaymentGetEditSeq.txt")

        k = 1
        For m = 1 To r_intOutCnt
            ' The +12 steps past statusCode=" so the value begins at k. statusCode="0" gives Val
            ' of 0, a success, while "500" gives 500.
            k = InStr(k + 1, g_strXmlResponse, "statusCode=") + 12

            If Val(Mid(g_strXmlResponse, k, 3)) = 0 Then           ' good this one was good
                ' The +13 steps past EditSequence>, and the value runs to the next "<".
                k = InStr(k, g_strXmlResponse, "EditSequence>") + 13
                i = InStr(k, g_strXmlResponse, "<")
                strEditSeq = Mid(g_strXmlResponse, k, i - k)

                lvwARow = r_strParam(3, m)
                lvwACol = m_QBEditSeqCol
                lvwA.Items(lvwARow).SubItems(lvwACol).Text = strEditSeq
            Else
                lvwARow = r_strParam(3, m)
                lvwACol = m_QBTxnIDCol
                ' A failed lookup blanks the TxnID, so SetPaymentAddModParams will treat the row
                ' as an Add.
                lvwA.Items(lvwARow).SubItems(lvwACol).Text = ""
            End If
        Next m
    End Sub

    ''' <summary>
    ''' Collects the checked rows that already have a TxnID into batches of GetQBMaxRecRead columns.
    ''' Each full batch is sent as soon as it fills, and the last partial batch after the loop. It
    ''' returns True unless one of the error checks below fires.
    ''' </summary>
    Public Function ValidateModifiesGetEditSeqPay(ByRef lvwA As System.Windows.Forms.ListView) As Boolean
        Dim i As Integer, m As Short, strTempQBID As String
        Dim strParam(10, GetQBMaxRecRead()) As String, rsOut As Object = Nothing
        Dim strExpAcctErrs As String
        Dim strTxnID As String, rs As Object = Nothing, intVwCol As Short = 0
        Dim strClassErrs As String = "", intCustomerErrs As Short

        Dim strGLErrs(5) As String, strTaxErrs As String = ""

        ValidateModifiesGetEditSeqPay = True

        LogMe("", 0)
        LogMe("Validating modifications:", 0)

        For i = 0 To lvwA.Items.Count - 1
            lvwARow = i
            lvwACol = m_QBDispNameCol
            txtProgress.Text = ProcDisplay() & CStr(i) & " " & lvwA.Items(lvwARow).SubItems(lvwACol).Text
            System.Windows.Forms.Application.DoEvents()

            lvwACol = 0
            If lvwA.Items(lvwARow).Checked Then
                lvwACol = m_QBTxnIDCol
                strTempQBID = Trim(NullB(lvwA.Items(lvwARow).SubItems(lvwACol).Text))

                ' A string comparison with "" that is True for any non-blank TxnID.
                If strTempQBID > "" Then    ' it is a mod
                    m = m + 1
                    ' Slot 2 holds the TxnID to look up, slot 3 the grid row index, and slot 4 is
                    ' set to "true".
                    strParam(2, m) = strTempQBID
                    strParam(3, m) = CStr(i)
                    strParam(4, m) = "true"
                    If m = GetQBMaxRecRead() Then
                        ValidateASetAndSaveResultsPay(strParam, m, lvwA)
                        m = 0
                    End If
                End If
            End If
        Next i
        If m > 0 Then
            ValidateASetAndSaveResultsPay(strParam, m, lvwA)
            m = 0
        End If

        If Len(strTaxErrs) > 0 Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ValidateModifiesGetEditSeqPay = False
            MsgBox("NO PAYMENTS EXPORTED until these errors are fixed: " & vbCr & strTaxErrs)
            LogMe("NO PAYMENTS EXPORTED until errors are fixed", 0)
        End If
        If Len(strClassErrs) > 0 Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ValidateModifiesGetEditSeqPay = False
            MsgBox("NO PAYMENTS EXPORTED until these errors are fixed: " & vbCr & strClassErrs)
            LogMe("NO PAYMENTS EXPORTED until errors are fixed", 0)
        End If

        If intCustomerErrs = 2 Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ValidateModifiesGetEditSeqPay = False
            MsgBox("NO PAYMENTS EXPORTED until you select a QB default Discount Item on the Configuration screen")
            LogMe("NO PAYMENTS EXPORTED until Default Discount Item is selected", 0)
        End If


    End Function

    ''' <summary>
    ''' Fetches all QB payment methods and checks that every checked row's QB PayTypeID is among
    ''' them. Any mismatch collects the offending values, shows them, and opens the configuration
    ''' dialog.
    ''' </summary>
    Public Function ValidQBPaymentTypes() As Boolean
        Dim rs As New DataTable, strPayTypeErrs As String = ""
        Dim strTempQBIDList As String, strTempResPayTypeList As String
        Dim i As Short, j As Short, intPayITypeCol As Short
        Dim blnAllOk As Boolean = True, strTemp As String

        GetQBPaymentMethodsAll(rs)
        intPayITypeCol = WhatCol3(rs, "<ListID>", False)

        ' The IDs are stored as "|id1|id2|", and each cell is searched with pipes on both sides so
        ' that "12" cannot match inside "123".
        strTempQBIDList = "|"
        ' Cell (0,0) of the result holds the row count, and data rows start at 1.
        For i = 1 To Val(GetDTValue(rs, 0, 0))
            strTempQBIDList = strTempQBIDList & GetDTValue(rs, intPayITypeCol, i) & "|"
        Next i

        lvwPick.Visible = False
        blnAllOk = True
        For i = 0 To lvwPick.Items.Count - 1
            lvwARow = i
            lvwACol = 0
            If lvwPick.Items(lvwARow).Checked Then
                lvwACol = m_QBPayTypeIDCol
                If InStr(strTempQBIDList, "|" & lvwPick.Items(lvwARow).SubItems(lvwACol).Text & "|") = 0 Then
                    blnAllOk = False
                    lvwACol = 3
                    ' Adds each offending value to the comma-separated list only once.
                    If InStr(" " & strPayTypeErrs, lvwPick.Items(lvwARow).SubItems(lvwACol).Text & ",") = 0 Then
                        strPayTypeErrs = strPayTypeErrs & lvwPick.Items(lvwARow).SubItems(lvwACol).Text & ", "
                    End If
                End If
            End If
        Next i
        lvwPick.Visible = True

        If Not blnAllOk Then
            strTemp = "NO PAYMENTS EXPORTED.  Some Results payment types do not have matching QuickBooks Payment types.  "
            ' Drops the trailing ", " added after the last value.
            strTemp = strTemp & " (" & Strings.Left(strPayTypeErrs, Len(strPayTypeErrs) - 2) & ")  "
            strTemp = strTemp & "The configuration screen will be displayed so you can correct this.  "
            strTemp = strTemp & "Fix it on the QBI tab, then re-load the Payments to Export."
            MsgBox(strTemp, MsgBoxStyle.Information)
            QBIConfigOptionsForm.ShowDialog()
        End If

        Return blnAllOk
    End Function

    Private Sub lvwPick_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvwPick.ColumnClick
        Static intSkipArr() As Integer = Nothing
        Static intSortArr() As Integer
        ' Built once, on the first call; because it reads column indexes, that first call has to
        ' come after SetupGrid, as it does from the load button.
        If intSortArr Is Nothing Then intSortArr = {-1, m_QBDispNameCol, m_DateCol}

        SortListView(CType(sender, ListView), e, intSortArr, intSkipArr)
    End Sub

    ''' <summary>
    ''' Takes the Pmt ID of each checked row and opens the Payments data grid filtered to those IDs.
    ''' The last-but-three argument is True when only one ID was listed, since the list then has no
    ''' comma.
    ''' </summary>
    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
        ' User has selected a bunch of rows in the grid and wants to open the same records in the data grid
        Dim strList As String, strWhere As String


        strList = ""
        strList = QBIExportCustomersVendorsForm.GetIDListFromListView(lvwPick, "Pmt ID", True)
        If Len(strList) > 0 Then
            strWhere = "(Results_Payments.PaymentID In (" & strList & "))"
            ' A new data-grid form is opened unless OpenMultipleFormsFromRENVAREL is "Y".
            SWResults.OpenDataGridForm(Me, "Payments", "", strWhere, False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y", InStr(strWhere, ",") = 0, 0, True)
        Else
            MsgBox("No items are checked yet")
        End If

    End Sub

End Class
