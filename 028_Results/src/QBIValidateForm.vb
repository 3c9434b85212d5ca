' Compares QB transactions in a date range against the amounts stored for the same transactions in
' Results, and counts and logs each one as ok or BAD. The Load handler sets the date range, and
' when m_blnAutoProcess is set it runs the comparison unattended and then closes the form;
' otherwise the button starts it. CompareQBTransactionsStart prepares the form and shared fields
' such as m_txtProgress. It then calls DoFastQBValidate for m_strTransacType, and for invoices a
' second time for sales receipts. DoFastQBValidate pages through QB data, compares each row and,
' in auto mode, writes discrepancies to file m_blnAutoBuff and match results to Results_Orders.
Imports Microsoft.VisualBasic.Compatibility

Friend Class QBIValidateForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Used as the file number for PrintLine output in auto mode.
	''' </summary>
	Public m_blnAutoBuff As Short
	Public m_blnAutoProcess As Boolean
	Public m_blnGoodImport As Boolean
	Public m_blnPre As Boolean
	Public m_dteAutoEnd As Date
	Public m_dteAutoStart As Date
	Public m_dteLastImport As Date
	Public m_lngBadCnt As Integer
	Public m_lngGoodCnt As Integer
    Public m_strWhatsWrong As String
	''' <summary>
	''' Set by CompareQBTransactionsStart before DoFastQBValidate writes progress through it, so
	''' DoFastQBValidate must not run before that assignment.
	''' </summary>
	Public m_txtProgress As TextBox
	''' <summary>
	''' The main pass type: it resets the counters in DoFastQBValidate, and "Invoice" adds a
	''' SalesReceipt pass.
	''' </summary>
	Public m_strTransacType As String
	Public m_strTransacDescr As String
	Public m_strTableName As String
	Public xxxx As Short
    ''' <summary>
    ''' Per-row detail lines go to this log, while the finished summary goes to log 7.
    ''' </summary>
    Private m_LogNo As Integer

	Private Sub QBIValidateForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The default range runs from the fixed start to 120 days ahead, formatted to a date so
        ' the time of day is dropped.
        dtmStartDate.Value = CDate("1980/01/01")
        dtmEndDate.Value = CDate(VB6.Format(DateAdd(Microsoft.VisualBasic.DateInterval.Day, 120, Now), "yyyy/mm/dd"))

		' The unattended run shows the form and pumps events so it paints before the blocking run,
		' takes its range from the auto fields, and locks the pickers so the range can't change
		' mid-run.
		If m_blnAutoProcess Then
			Me.Show()
			QBIMain.MyDoEvents()
			cmdBeginFast.Focus()
			dtmStartDate.Value = m_dteAutoStart
			dtmEndDate.Value = m_dteAutoEnd
            dtmStartDate.Enabled = False
			dtmEndDate.Enabled = False
			cmdBeginFast_Click(cmdBeginFast, New System.EventArgs())
			m_blnAutoProcess = False
			Me.Close()
		End If

	End Sub

	Private Sub cmdBeginFast_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBeginFast.Click
		CompareQBTransactionsStart()

	End Sub

	Private Sub cmdDetailLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetailLog.Click
		'do a detail  log of the files imported
		Dim strLogNo As String = CStr(7)
        ShowTheLog(strLogNo)
	End Sub

	Sub CompareQBTransactionsStart()
		Dim bolSkip As Boolean = True
		m_LogNo = 33
		txtProgress.Visible = True
		txtProgress.Text = "Starting..."
		lblProgressLbl.Visible = True
        dtmStartDate.Visible = True
		txtProgress.Focus()
		' Disabled so a second run can't start while one is in progress; it is re-enabled once
		' both passes finish.
		cmdBeginFast.Enabled = False
		QBIMain.MyDoEvents()

		m_txtProgress = txtProgress
		m_blnPre = True
		m_dteLastImport = dtmStartDate.Value
		m_blnGoodImport = True
		m_strWhatsWrong = ""
		If Not m_blnAutoProcess Then
			' The blank separator line is written only for manual runs.
			LogMe("", m_LogNo)
        End If
        LogMe("Validation " & m_strTransacDescr & "s " & " started by " & Program.Security.ProperUserID & " on", m_LogNo)
		GetResultsProductCodeLength()
        ' The shared import/export counters are zeroed before the passes start.
        g_lngImpExpCount = 0
        g_lngImpExpProc = 0
        g_lngImpExpProc = 0
        DoFastQBValidate(m_strTransacType)
        ' Invoices get a second pass over sales receipts, and the counters carry over into it, so
        ' the totals cover both.
        If m_strTransacType = "Invoice" Then
            If m_blnAutoProcess Then
                PrintLine(m_blnAutoBuff, "Starting Sales Receipt Comparison")
            End If
            DoFastQBValidate("SalesReceipt")
        End If
		lblProgressLbl.Text = "Finished"
		' The summary goes to log 7, which the detail log button shows.
		LogMe("Validation Finished, " & " Good: " & CStr(m_lngGoodCnt) & " , Bad: " & CStr(m_lngBadCnt), 7)
		m_txtProgress.Text = "Validation Finished, " & " Good: " & CStr(m_lngGoodCnt) & " , Bad: " & CStr(m_lngBadCnt)
		System.Windows.Forms.Application.DoEvents()
		cmdBeginFast.Enabled = True
		cmdDetailLog.Visible = True
	End Sub

    Sub DoFastQBValidate(ByVal v_strTransactionType As String, Optional ByRef r_str1TxnID As String = "")
        Static v_intQBErrors As Short
        Dim v_strInclude As String = ""
        Dim bolSkip As Boolean = True
        Dim v_strFirstDate As String
        Dim v_strLastDate As String
        Dim v_intRows As Short
        Dim v_lngPkId As Long
        Dim v_strTemp As String
        Dim v_strStart As String
        Dim v_lngQBCustomerIDFld As Short
        Dim v_lngQBTxnDateFld As Short
        Dim v_lngQBTxnIDFld As Short
        Dim v_lngQBRefNumFld As Short
        Dim v_dblResTaxAmount As Decimal
        Dim v_dblResDueAmount As Decimal
        Dim v_dblResOriginalAmount As Decimal
        Dim v_lngQBBalanceRemainingFld As Integer
        Dim v_dblResAddedAmount As Decimal
        Dim v_lngQBTotalAmountFld As Short
        Dim v_strDetail As String
        Dim v_lngQBAppliedAmountFld As Short
        Dim v_lngQBSalesTaxTotalFld As Short
        Dim v_lngQBSubtotalFld As Short
        Dim v_dblLinePc As Decimal
        Dim v_dblLineKg As Decimal
        Dim v_dblLineTot As Decimal
        Dim v_dblQBAmount As Decimal
        Dim v_strQBNum2 As String
        Dim v_strQBTxnID As String
        Dim v_lngInvoiceID As Integer
        Dim v_dtblData As New DataTable
        Dim v_blnBack As Boolean = False

        ' The range comes from the pickers' text, so the start date applies even when the pickers
        ' are disabled in auto mode.
        v_strFirstDate = CDate(dtmStartDate.Text)
        v_strLastDate = CDate(dtmEndDate.Text)
        r_str1TxnID = NullB(r_str1TxnID)

        ' Any non-empty single TxnID stops the method before it fetches anything.
        If r_str1TxnID <> "" Then
            MsgBox("One transaction validation not currently supported")
            Exit Sub
        End If

        v_lngPkId = 0
        ' Counts restart on the main pass only, so after an Invoice run the totals shown cover
        ' both the Invoice and SalesReceipt passes.
        If v_strTransactionType = m_strTransacType Then
            m_lngGoodCnt = 0
            m_lngBadCnt = 0
        End If
        QBIMain.MyDoEvents()
        m_txtProgress.Text = "Get first set of " & v_strTransactionType & " data from QB..."
        QBIMain.MyDoEvents()
        ' The condition is the constant True, so the list is always "Txn".
        Dim v_strModList As String = IIf(True, "Txn", "Modified")  'reversed from normal
        Dim v_strIncludes As String = "HeaderOnly"
        Dim v_strExcludes As String = ""

        ' The first page is requested with "Start", and later pages pass g_strIteratorID; each
        ' page lands in v_dtblData.
        v_intQBErrors = Get25QBRecs3("Transaction5", "Start", v_strFirstDate, v_dtblData, QBIMain.GetQBMaxRecRead(), "<" & v_strTransactionType & "LineRet><TxnLineID>", v_strTransactionType, v_strModList, v_strInclude, v_strLastDate, v_strIncludes, v_strExcludes)

        ' Cell (0,0) is read as the count of data rows that follow, so the loop stops when a page
        ' has five or fewer columns, a zero count, or the "*LAST*BADS" marker in cell (1,0).
        Do While v_dtblData.Columns.Count > 5 AndAlso CDbl(GetDTValue(v_dtblData, 0, 0)) > 0 AndAlso Not v_blnBack AndAlso GetDTValue(v_dtblData, 1, 0) <> "*LAST*BADS"

            ' Column positions are looked up again on every page, and purchase orders take the
            ' vendor name in place of the customer.
            v_lngQBCustomerIDFld = WhatCol3(v_dtblData, "<CustomerRef><FullName>", True)
            If v_strTransactionType = "PurchaseOrder" Then
                v_lngQBCustomerIDFld = WhatCol3(v_dtblData, "<VendorRef><FullName>", False)
            End If
            v_lngQBTxnDateFld = WhatCol3(v_dtblData, "<TxnDate>", False)
            v_lngQBTxnIDFld = WhatCol3(v_dtblData, "<TxnID>", False)
            v_lngQBTotalAmountFld = WhatCol3(v_dtblData, "<TotalAmount>", True)
            v_lngQBBalanceRemainingFld = WhatCol3(v_dtblData, "<BalanceRemaining>", True)
            v_lngQBAppliedAmountFld = WhatCol3(v_dtblData, "<AppliedAmount>", True)
            v_lngQBSalesTaxTotalFld = WhatCol3(v_dtblData, "<SalesTaxTotal>", True)
            v_lngQBRefNumFld = WhatCol3(v_dtblData, "<RefNumber>", False)
            v_lngQBSubtotalFld = WhatCol3(v_dtblData, "<Subtotal>", True)
            v_lngQBBalanceRemainingFld = WhatCol3(v_dtblData, "<BalanceRemaining>", True)
            ' Data rows start at 1 because row 0 holds the count.
            For v_intRows = 1 To Val(GetDTValue(v_dtblData, 0, 0))
                v_strQBNum2 = GetDTValue(v_dtblData, v_lngQBRefNumFld, v_intRows)
                If v_lngQBSalesTaxTotalFld > 0 Then
                    v_dblLinePc = Val(GetDTValue(v_dtblData, v_lngQBSalesTaxTotalFld, v_intRows))
                End If
                If v_lngQBAppliedAmountFld > 0 Then
                    ' The applied amount is negated, so a QB value of 25 is kept as -25 in the
                    ' payment figure.
                    v_dblLineKg = -Val(GetDTValue(v_dtblData, v_lngQBAppliedAmountFld, v_intRows))
                End If
                If v_lngQBBalanceRemainingFld > 0 Then
                    v_dblQBAmount = CDec(Val(GetDTValue(v_dtblData, v_lngQBBalanceRemainingFld, v_intRows)))
                End If

                ' Without a TotalAmount column the total is built from subtotal plus tax, so a
                ' subtotal of 50 with tax of 4 gives 54.
                If v_lngQBTotalAmountFld > 0 Then
                    v_dblLineTot = CDec(Val(GetDTValue(v_dtblData, v_lngQBTotalAmountFld, v_intRows)))
                Else
                    v_dblLineTot = CDec(Val(GetDTValue(v_dtblData, v_lngQBSubtotalFld, v_intRows)) + v_dblLinePc)
                End If

                txtProgress.Text = ProcDisplay() & " Process " & v_strTransactionType & " # " & v_strQBNum2 & " ..."
                QBIMain.MyDoEvents()

                v_strQBTxnID = GetDTValue(v_dtblData, v_lngQBTxnIDFld, v_intRows)
                v_strTemp = "QB " & v_strTransactionType & " #" & v_strQBNum2 & ", "
                v_strTemp = v_strTemp & GetDTValue(v_dtblData, v_lngQBTxnDateFld, v_intRows) & "  "
                v_strTemp = v_strTemp & "Cust/Vend: " & GetDTValue(v_dtblData, v_lngQBCustomerIDFld, v_intRows) & "  "

                ' An invoice with no ref number and no first bill address line is treated as a
                ' starting balance: it is logged and skipped, and neither counter changes.
                If v_strTransactionType = "Invoice" And v_strQBNum2 = "" AndAlso GetDTValue(v_dtblData, "<BillAddress><Addr1>", v_intRows) = "" Then
                    v_strTemp = v_strTemp & " Starting Balance ignored"
                    LogMe(v_strTemp, m_LogNo)
                    GoTo NextJE
                End If

                ' Results amounts and the invoice ID are looked up by the QB TxnID in
                ' m_strTableName.
                GetResInvAmounts(v_strQBTxnID, v_dblResOriginalAmount, v_dblResTaxAmount, v_dblResDueAmount, v_lngInvoiceID, v_dblResAddedAmount, m_strTableName)

                v_strDetail = v_strTransactionType & " QB/Res " & v_strQBNum2 & ", " & CStr(v_lngInvoiceID) & " QB/Res Amt " & CStr(v_dblLineTot) & " , " & CStr(v_dblResOriginalAmount)
                v_strDetail = v_strDetail & "  Tax " & CStr(v_dblLinePc) & " , " & CStr(v_dblResTaxAmount)
                v_strDetail = v_strDetail & "  Pmt " & CStr(v_dblLineKg) & " , " & CStr(v_dblResDueAmount) & " "
                ' A row is ok if the total and tax both match, for example 100 and 8 against 100
                ' and 8. For types starting with "I" it is also ok if the QB balance remaining
                ' equals the Results added amount, such as 20 against 20, even when the totals
                ' differ.
                If (v_dblLineTot = v_dblResOriginalAmount And v_dblLinePc = v_dblResTaxAmount) Or (v_dblQBAmount = v_dblResAddedAmount And Microsoft.VisualBasic.Left(v_strTransactionType, 1) = "I") Then
                    v_strStart = "ok  "
                    m_lngGoodCnt = m_lngGoodCnt + 1
                    If m_blnAutoProcess Then
                        ' Only unattended runs write match results back to Results_Orders.
                        UpdateQBIMatch("Results_Orders", "InvoiceID", v_lngInvoiceID, ("OK"))
                    End If
                Else
                    v_strStart = "BAD "
                    m_lngBadCnt = m_lngBadCnt + 1
                    If m_blnAutoProcess Then
                        If v_lngInvoiceID > 0 Then

                            ' Mid from 4 drops the leading "QB " from the description.
                            PrintLine(m_blnAutoBuff, "  QB/Results Discrepancy: " & Mid(v_strTemp, 4) & ", last modified " & ModifiedDate(v_dtblData, v_intRows))
                            PrintLine(m_blnAutoBuff, "     " & v_strDetail)
                            ' The stored detail is cut to its first 250 characters.
                            UpdateQBIMatch("Results_Orders", "InvoiceID", v_lngInvoiceID, (Microsoft.VisualBasic.Left((v_strDetail), 250)))
                        Else
                            ' A row with no Results invoice is not reported when it is an "I" type
                            ' with no ref number and no terms name.
                            If Microsoft.VisualBasic.Left(v_strTransactionType, 1) = "I" And v_strQBNum2 = "" And GetDTValue(v_dtblData, "<TermsRef><FullName>", v_intRows) = "" Then
                                'don't output
                            Else
                                PrintLine(m_blnAutoBuff, "  QB not in Results: " & Mid(v_strTemp, 4) & ", last modified " & ModifiedDate(v_dtblData, v_intRows))
                            End If
                        End If
                    End If
                End If
                ' Every compared row is logged with its ok or BAD prefix, detail and description,
                ' whether or not it was auto mode.
                LogMe(v_strStart & v_strDetail & v_strTemp, m_LogNo)
NextJE:
            Next
            m_txtProgress.Text = ProcDisplay() & " retrieving more " & v_strTransactionType & " data from QB, " & CStr(g_lngIteratorRCount) & " remaining ..."

            QBIMain.MyDoEvents()
            ' When nothing remains, Reset clears the columns, so the column-count test ends the
            ' loop.
            If g_lngIteratorRCount = 0 Then
                v_dtblData.Reset()
            Else
                ' Further pages continue from the iterator ID with the same filters as the first
                ' request.
                v_intQBErrors = Get25QBRecs3("Transaction5", g_strIteratorID, v_strFirstDate, v_dtblData, QBIMain.GetQBMaxRecRead(), "<" & v_strTransactionType & "LineRet><TxnLineID>", v_strTransactionType, v_strModList, v_strInclude, v_strLastDate, v_strIncludes, v_strExcludes)
            End If
        Loop


    End Sub

End Class
