' Loads invoice and credit memo rows into the lvwPick grid, lets the user check rows, then
' validates them and sends them to QB in two passes. cmdLoadInvoices_Click fills the grid one page
' at a time. cmdProcess_Click marks checked rows in column 0, then runs
' ValidateModifiesGetEditSeq, which checks each row's header and products and fetches edit
' sequences in batches. It then calls InvoiceExport once for invoices (g_intDoingWhat 12) and once
' for credit memos (14), moving the column-0 markers between passes. The methods share the column
' index fields set by SetupGrid and the global cursor lvwARow/lvwACol. In unattended mode
' (g_blnDoingAll) a timer runs DoAllProcessing and closes the form.
Option Compare Binary
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class QBIExportInvoicesForm
	Inherits System.Windows.Forms.Form
	'Note: should be Modal
	
	'ExportInvoices
	'ExportCreditMemos
	'(They are same table at Results)
	'Invoices that were originally from QB are NOT exported unless changed in Results
	
	Dim m_AmountCol As Short
	Dim m_clsSort As SortHelper
	
	' Invoice column or columns
	Dim m_ContactIDcol As Short
	''' <summary>
	''' Grid column indexes, assigned only by SetupGrid from the values NextColInfNet returns, so
	''' they are valid only after Load has run SetupGrid.
	''' </summary>
	Dim m_DispNameCol As Short
	Dim m_InvoiceIDcol As Short
	Dim m_DateCol As Short
	
	
	''' <summary>
	''' Minimum form size in twips, taken from the form's size at Load and enforced by the Resize
	''' handler; m_lngSizeOffset is the form height minus the fraGUI height.
	''' </summary>
	Dim m_lngMinHeight As Integer
	Dim m_lngMinWidth As Integer
	Dim m_lngSizeOffset As Integer
	Dim m_ProjectCol As Short
	Dim m_QBCustIDCol As Short
	Dim m_QBEditSeqCol As Short
	Dim m_QBInvoiceCol As Short
	''' <summary>
	''' Set to Now after every call to the selection query in cmdLoadInvoices_Click.
	''' </summary>
	Dim m_dteRecordsSelectedAt As Date
	Dim m_QBListIDCol As Short
	Dim m_QBVendIDCol As Short
	Dim m_RemarksCol As Short
	Dim m_SalesRepCol As Short
	Dim m_ShipViaCol As Short
	Dim m_TermsCol As Short
	
	
	''' <summary>
	''' Sets the date picker to 3000/12/31 and loads the first page. It then writes "C" into column
	''' m_QBInvoiceCol of row lvwARow and runs the full process, so lvwARow must already point at
	''' the intended row.
	''' </summary>
	Public Sub AutoExportToCustThisID()
		
		dtmInvModDate.Value = CDate("3000/12/31")
		cmdLoadInvoices_Click(Me.cmdLoadInvoices_0, New System.EventArgs())
		lvwACol = m_QBInvoiceCol
		Me.lvwPick.Items.Item(lvwARow).SubItems(lvwACol).Text = "C"
		cmdProcess_Click(Me.cmdProcess, New System.EventArgs())
		
	End Sub
	
	''' <summary>
	''' Rewrites the column-0 marker on each row whose marker equals v_strFrom. A row counts as
	''' negative when its amount text contains "(" or "-". With "&lt;0" only negative rows change;
	''' with any other v_strWhat only non-negative rows change. For example, from "y" to "cm" with
	''' "&lt;0": amount "(12.50)" with a blank QB ListID becomes "cm", but the same row with a
	''' ListID becomes "nu".
	''' </summary>
	Public Sub ChangeGridCol0(ByVal v_strFrom As String, ByVal v_strTo As String, ByVal v_strWhat As String)
		
		Dim l_intRow As Short
		Dim l_bytNegative As Boolean
		
		For l_intRow = 0 To Me.lvwPick.Items.Count - 1
			If Me.lvwPick.Items.Item(l_intRow).Text = v_strFrom Then
				' InStr returns 0 when the character is absent, so the sum is above zero if either
				' marker appears anywhere in the text.
				l_bytNegative = (InStr(Me.lvwPick.Items.Item(l_intRow).SubItems(m_AmountCol).Text, "(") + InStr(Me.lvwPick.Items.Item(l_intRow).SubItems(m_AmountCol).Text, "-")) > 0
				If v_strWhat = "<0" And l_bytNegative Then
					' The string comparison with a single space is true for any ListID whose first
					' character sorts above a space, so blank or empty ListIDs fail it.
					If v_strTo = "cm" And Me.lvwPick.Items.Item(l_intRow).SubItems(m_QBListIDCol).Text > " " Then
						Me.lvwPick.Items.Item(l_intRow).SubItems(0).Text = "nu"
					Else
						Me.lvwPick.Items.Item(l_intRow).SubItems(0).Text = v_strTo
					End If
				ElseIf v_strWhat <> "<0" And l_bytNegative = False Then 
					Me.lvwPick.Items.Item(l_intRow).SubItems(0).Text = v_strTo
				End If
			End If
		Next l_intRow
		
	End Sub
	
	Private Sub chkProdActivation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProdActivation.CheckedChanged
		'No code needed
	End Sub
	
	Private Sub cmdAllSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllSelect.Click
		
		SelectAllNet(lvwPick, "y")
		
	End Sub
	
	Private Sub cmdAllUnselect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllUnselect.Click
		
		SelectAllNet(lvwPick, "n")
		
	End Sub
	
	Private Sub cmdDebug_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDebug.Click
		
	End Sub
	
	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		' Global flag, also set by cmdProcess_Click when validation fails.
		g_blnExitClicked = True
		Me.Close()
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		
	End Sub

	''' <summary>
	''' Both load buttons share this handler. Button 0 loads from the start of the query. Button 1
	''' continues from the InvoiceID of the last row of the previous load, kept in a Static variable
	''' between calls. Because the condition is "&gt;=", that boundary invoice can appear again at
	''' the top of the next page. The page size comes from QBI_MaxGridRecords (default 1000).
	''' </summary>
	Private Sub cmdLoadInvoices_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadInvoices_0.Click, cmdLoadInvoices_1.Click
		
		' Static, so it survives between clicks; it is empty on the first call, and Val("") gives
		' 0, which makes the first continuation filter "InvoiceID >= 0".
		Static m_strLasInvoiceProcessed As String
		Dim l_ds As DataSet
		Dim l_msg As String
		Dim p_strCriteriaInfo(,) As String
		
		' Only criteria slots 1, 2, 3, 6 and 7 are filled here: the modification date, the exclude
		' cutoff, the table name, an extra WHERE prefix and the TOP clause.
		ReDim p_strCriteriaInfo(7, 1)
		
		l_ds = New DataSet
		Dim l_intButtonIndex As Short = MyGetButtonIndex(eventSender)
		
		lvwPick_ColumnClick(Me.lvwPick, Nothing)
		
		If Me.lblLvwPick.Tag <> "" Then
			Me.lblLvwPick.Text = CStr(Me.lblLvwPick.Tag)
		End If
		p_strCriteriaInfo(1, 1) = CStr(Me.dtmInvModDate.Value)
		' Any nonzero CheckState (Checked or Indeterminate) selects the 1920 cutoff; Unchecked
		' selects 3000.
		If CInt(Me.chkExclude.CheckState) Then
			p_strCriteriaInfo(2, 1) = "01/01/1920"
		Else
			p_strCriteriaInfo(2, 1) = "01/01/3000"
			
		End If
        p_strCriteriaInfo(3, 1) = CStr(IIf(Program.isDravaLia, "Results_Projects", "Results_Orders"))
		If l_intButtonIndex = 0 Then
			p_strCriteriaInfo(6, 1) = ""
		Else
			' The prefix ends in " AND " so the query can join it to the rest of its WHERE clause;
			' CLng(Val()) reduces the stored grid text to a plain number.
			p_strCriteriaInfo(6, 1) = "Results_Orders.InvoiceID >= " & CStr(CLng(Val(m_strLasInvoiceProcessed))) & " AND "
		End If
		p_strCriteriaInfo(7, 1) = "Top " & MyVal(QBIIni.GetIniParam("[QBI]", "QBI_MaxGridRecords", "1000"))
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		System.Windows.Forms.Application.DoEvents()
		Call GetRecordsToSelectDS("qry_InvoiceSelect", p_strCriteriaInfo, l_ds)
		m_dteRecordsSelectedAt = Now
		' When nothing matches, the grid is not refilled and the buttons are left as they were;
		' unattended runs log the message instead of showing a dialog.
		If l_ds.Tables(0).Rows.Count = 0 Then 
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			MyDoEvents()
			l_msg = "No Invoices to export based on date and selections."
			If Not g_blnDoingAll Then
				MsgBox(l_msg, MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
			Else
				LogMe(l_msg, 0)
			End If
			Exit Sub
		End If
		FillListViewFromRecordset(l_ds, lvwPick, True, False)
		' The continuation button appears only when this page reached the row limit. For example,
		' with a limit of 1000, a page of exactly 1000 rows shows it and a page of 999 hides it.
		Me.cmdLoadInvoices_1.Visible = (Me.lvwPick.Items.Count >= MyVal(QBIIni.GetIniParam("[QBI]", "QBI_MaxGridRecords", "1000")))
		If Me.lvwPick.Items.Count > 0 Then
			' Remembers the InvoiceID of the last grid row as the starting point for button 1.
			m_strLasInvoiceProcessed = Me.lvwPick.Items.Item(Me.lvwPick.Items.Count - 1).SubItems.Item(m_InvoiceIDcol).Text
		End If
		Me.cmdAllSelect.Enabled = True
		Me.cmdAllUnselect.Enabled = True
		Me.cmdProcess.Enabled = True
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		System.Windows.Forms.Application.DoEvents()
		
	End Sub
	
	''' <summary>
	''' Runs validation and the two export passes by moving row markers in column 0. For example,
	''' take row A (100) checked, row B (20) shown in parentheses and checked, and row C (5) in
	''' parentheses with a QB ListID. After marking, A is "y", B is "cm" and C is "nu". The invoice
	''' pass handles A, which then becomes "x" while B becomes "y". The credit memo pass handles B,
	''' which becomes "x" after the loop. C keeps "nu" throughout.
	''' </summary>
	Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
		
		Dim l_intCount As Short
		Dim l_X As String
		Dim l_intOutCount As Integer
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		Me.fraGUI.Visible = False
		Me.lblInvoices.Visible = False
		Me.lblInvoicesProcessed.Visible = False
		' Product activation runs the products dialog with code "*^AI-A" now and "*^AI-I" after
		' the export, each time clearing g_strAutoAddProductCode afterwards.
		If Me.chkProdActivation.CheckState Then
			' First process the QB products file - the customer general screen
			Me.txtProgGen.Text = "Setting Inactive items in QB to Active..."
			Me.txtProgress.Focus()
			System.Windows.Forms.Application.DoEvents()
			g_strAutoAddProductCode = "*^AI-A"
			' Any error raised while the products dialog runs is ignored, so the export continues.
			On Error Resume Next
			QBIExportProductsForm.ShowDialog()
			On Error GoTo 0
			
			g_strAutoAddProductCode = ""
		End If
		
		'Make checked lines negative so we don't overlay date exported for them yet
		Call PutInYifChecked()
		
		Call ChangeGridCol0("y", "cm", "<0")
		g_intDoingWhat = 12
		LogMe("", -(400 + g_intDoingWhat))
		LogMe("", 0)
		LogMe("Invoice and Credit Memo export started by " & Program.Security.ProperUserID & " on", 0)
		
		Me.txtProgGen.Text = "Validating invoice and credit memo Modifications..."
		MyDoEvents()
		'Check for any invoice out of sync with QB
		' Validate invoices and credit memos in a loop because QB only allows a few at a time
		l_X = "invoice/credit memo"
		' On success two passes run, invoices then credit memos; on failure the count is 0 and the
		' loop body is skipped, though the final marker change below still runs.
		If ValidateModifiesGetEditSeq(lvwPick, l_X) Then
			l_intOutCount = 2
		Else
			l_intOutCount = 0
			Me.txtProgGen.Text = "Finished, Invoice Validation Failed."
			Me.txtProgress.Text = "Validation Failed. Please make corrections and try again."
			LogMe(" NO " & UCase(l_X) & "S EXPORTED.  Validation failed.  Please make corrections or select valid invoices to export", 0)
			l_intCount = 999
			g_blnExitClicked = True
		End If
		'Changed to PROCESS invoices with a 999 response so that we can at least process the credit memos
		'Handle the above by getting 999 responses from 'modifies' and 'updating' the 999 responses with the original modify status so that they are tried again
		l_X = "invoice"
		For l_intCount = 1 To l_intOutCount
			Me.txtProgGen.Text = "Processing " & l_X & " Exports and Modifications..."
			System.Windows.Forms.Application.DoEvents()
			Call InvoiceExport(lvwPick, l_X)
			If l_intCount = 1 Then
				Me.lblInvoices.Visible = True
				Me.lblInvoicesProcessed.Visible = True
				' Copies the progress text after the invoice pass into its own label, so it stays
				' visible while the credit memo pass writes to txtProgress.
				Me.lblInvoicesProcessed.Text = Me.txtProgress.Text
				MyDoEvents()
			End If
			
			' Switches to credit memo mode; ValidateASetAndSaveResults and
			' ExportASetAndSaveResultsInv pick their request template from this value.
			g_intDoingWhat = 14
			l_X = "credit memo"
			' Exported positive rows become "x", and negative rows parked as "cm" become "y" for
			' the credit memo pass.
			Call ChangeGridCol0("y", "x", ">0")
			Call ChangeGridCol0("cm", "y", "<0")
			MyDoEvents()
		Next l_intCount
		'Make checked lines positive so the Import Results can run as normal
		Call ChangeGridCol0("y", "x", "<0")
		
		If chkProdActivation.Checked = True Then
			Me.txtProgGen.Text = "Setting Activated items in QB back to Inactive..."

			System.Windows.Forms.Application.DoEvents()
			g_strAutoAddProductCode = "*^AI-I"
			On Error Resume Next
			QBIExportProductsForm.ShowDialog()
			On Error GoTo 0

			g_strAutoAddProductCode = ""
		End If
		
		' Restored to 12 so the log shown below is the one for 400 + 12.
		g_intDoingWhat = 12
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Me.cmdViewLog.Visible = True
		Me.cmdViewLogDet.Visible = True
		Me.cmdRedispGrid.Visible = True
		If Not g_blnDoingAll Then
			Call ShowTheLog(CStr(400 + g_intDoingWhat))
			
			If g_blnImportantMsg Then
				ShowImportantMessage()
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Shows the grid again with Process disabled; Process is enabled again by a y/n key press in
	''' the grid or by the next load.
	''' </summary>
	Private Sub cmdRedispGrid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRedispGrid.Click
		
		Me.cmdProcess.Enabled = False
		Me.fraGUI.Visible = True
		Me.lblLvwPick.Visible = True
		Me.fraGUI.BringToFront()
	End Sub
	
	Private Sub cmdViewLogDet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLogDet.Click
		
		Call ShowTheLog(CStr(7))
		
	End Sub
	
	Private Sub cmdViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLog.Click
		
		Call ShowTheLog("")
		
	End Sub
	
	''' <summary>
	''' Reads an invoice number from the memo text in slot 22, after "CREDIT MEMO" or "CREDIT NOTE",
	''' then asks ExportInvoicesToQB to apply the credit memo to that invoice. It logs and stops
	''' when no number is found or when the invoice has no QB ID yet.
	''' </summary>
	Function CreditMemoApply(ByRef r_strParam(,) As String, ByVal v_strCreditMemoTxnID As String, ByVal v_curTotAmount As Decimal) As Boolean
		
		Dim l_lngInvoiceID As Integer
		Dim p_strFromQB(,) As String
		Dim l_intLen As Short
		Dim l_strMsg As String
		ReDim p_strFromQB(20, 1)
		Dim p_strQBI As String = ""
		
		Dim l_rstQBInvoices As New DataTable
		
		l_strMsg = UCase(r_strParam(22, 1))
		' Both phrases are 11 characters long, so adding 11 lands just past the phrase. If InStr
		' found nothing it returned 0, the result is exactly 11, and the next phrase is tried.
		l_intLen = InStr(l_strMsg, "CREDIT MEMO") + 11
		If l_intLen = 11 Then
			l_intLen = InStr(l_strMsg, "CREDIT NOTE") + 11
			' Starting at the text length makes the scan loop below run zero times, leaving the
			' invoice number at 0.
			If l_intLen = 11 Then l_intLen = Len(l_strMsg)
		End If
		l_lngInvoiceID = 0
		' Steps forward one character at a time until Val reads a nonzero number. For example, in
		' "CREDIT MEMO FOR INV 1234", Val reads 0 at " FOR INV 1234" and at every later start
		' until " 1234", which gives 1234.
		Do While l_intLen < Len(l_strMsg) And l_lngInvoiceID = 0
			l_lngInvoiceID = CInt(Val(Mid(l_strMsg, l_intLen)))
			l_intLen = l_intLen + 1
		Loop 
		If l_lngInvoiceID = 0 Then
			LogMe("Credit memo not applied to an invoice: " & r_strParam(3, 1), 0)
			LogMe("Credit memo not applied to an invoice: " & r_strParam(3, 1), 7)
			Exit Function
		End If
		LogMe("Applying credit memo to invoice # " & l_lngInvoiceID, 7)
		
		Call GetInvoiceInfo(l_lngInvoiceID, 0, 0, 0, 0, 0, p_strQBI, Nothing, "Invoice", "")
		' An empty QB ID from GetInvoiceInfo is treated as an invoice not yet sent to QB.
		If p_strQBI = "" Then
			LogMe("Invoice # " & l_lngInvoiceID & " needs to be exported to QB", 0)
			LogMe("Invoice # " & l_lngInvoiceID & " needs to be exported to QB", 7)
			Exit Function
		End If
		
		' The slots 1, 3, 4, 8 and 9 follow the request layout that ExportInvoicesToQB expects, as
		' noted beside each one.
		p_strFromQB(1, 1) = r_strParam(2, 1) 'cmCustNameTag
		p_strFromQB(3, 1) = r_strParam(3, 1) ' cmRefNumberTag
		p_strFromQB(4, 1) = v_curTotAmount 'cmTotalAmountTag
		p_strFromQB(8, 1) = p_strQBI ' already exported Inv ListID
		p_strFromQB(9, 1) = v_strCreditMemoTxnID ' cmTxnIDTag
		' already exported CM ListID
		Call ExportInvoicesToQB(p_strFromQB, l_rstQBInvoices, "CreditMemoApply.txt", "")
		
	End Function
	
	''' <summary>
	''' Unattended driver. It loads and processes the first page, then, while the grid holds at
	''' least QBI_MaxGridRecords rows, clears it, loads the next page and processes it. The loop
	''' ends on the first page that comes back short, or empty, because an empty load leaves the
	''' cleared grid at zero rows.
	''' </summary>
	Public Sub DoAllProcessing()
		
		Dim l_intMaxRecs As Integer
		
		l_intMaxRecs = CInt(QBIIni.GetIniParam("[QBI]", "QBI_MaxGridRecords", CStr(1000)))
		cmdLoadInvoices_Click(Me.cmdLoadInvoices_0, New System.EventArgs())
		If Me.lvwPick.Items.Count > 0 Then '
			cmdProcess_Click(Me.cmdProcess, New System.EventArgs())
			Do While Me.lvwPick.Items.Count >= MyVal(QBIIni.GetIniParam("[QBI]", "QBI_MaxGridRecords", "1000"))
				MyDoEvents()
				' Clearing first matters: when the next query finds nothing, cmdLoadInvoices_Click
				' exits without refilling, so the count drops to 0 and the loop stops.
				Me.lvwPick.Items.Clear()
				cmdLoadInvoices_Click(Me.cmdLoadInvoices_1, New System.EventArgs())
				If Me.lvwPick.Items.Count > 0 Then '
					cmdProcess_Click(Me.cmdProcess, New System.EventArgs())
				End If
			Loop 
			
		End If
		
	End Sub
	
	''' <summary>
	''' A date more than 90 days back turns on product activation. It never turns it off again; Load
	''' applies the same rule.
	''' </summary>
	Private Sub dtmInvModDate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dtmInvModDate.Leave
		
		If Me.dtmInvModDate.Value < DateAdd(Microsoft.VisualBasic.DateInterval.Day, -90, Now) Then
			Me.chkProdActivation.CheckState = System.Windows.Forms.CheckState.Checked
		End If
		
	End Sub
	
	''' <summary>
	''' Sends one invoice or credit memo through ExportInvoicesToQB and, when the reply carries a
	''' TxnID, updates the line items and the invoice record. It returns the transaction number from
	''' the reply, or "" when the export failed. Only the first reply row is read. Runtime errors go
	''' to LocalError.
	''' </summary>
	Public Function ExportASetAndSaveResultsInv(ByRef r_strParam(,) As String, ByVal r_intOutCnt As Short, Optional ByRef o_strTxnID As String = "", Optional ByRef r_curTotAmount As Decimal = 0) As String
		'Exports a set of invoices/credit memos and upon success updates Results
		
		Dim r_lngResInvoiceID As Integer
		Dim r_strCBStatus As String
		Dim r_intInvPos As Short
		Dim r_strTxnID As String
		
		Dim p_rstQBInvoices As New DataTable
		
		Dim l_intCount As Short
		Dim l_strInv As String
		Dim l_strMsg As String
		Dim l_strProdListIDs As String
		Dim l_strRP As String
		
		'Create XML for invoices and credit memos to Quickbooks
		Dim l_strSpName As String = ""
		Dim strWhere As String = ""
		' Any runtime error jumps to LocalError, which reports the error number and the failing
		' label through Erl, then calls CloseQBIForm.
		On Error GoTo LocalError
		
		' prepare for the invoice/memo being processed
		ExportASetAndSaveResultsInv = ""
		
1000:	strWhere = "<InvoiceLineRet><TxnLineID>"
1010:	If g_intDoingWhat = 14 Then
1012:		l_strSpName = "CreditMemoAddMod.txt"
1014:		strWhere = "<CreditMemoLineRet><TxnLineID>"
1016:
		End If
		
1020:	ExportInvoicesToQB(r_strParam, p_rstQBInvoices, l_strSpName, strWhere)
1030:
1040:
1050:
1060:
1080:	r_strCBStatus = "^"
1090:	If GetDTValue(p_rstQBInvoices, 1, 1) <> "" Then
1100:
1110:		For l_intCount = 1 To 1
1115:			r_curTotAmount = CDec(Val(GetDTValue(p_rstQBInvoices, "<TotalAmount>", l_intCount)))
1120:			r_lngResInvoiceID = CInt(Val(r_strParam(43, l_intCount))) 'item 43 is m_lngResultsID = InvoiceID
1130:			r_strTxnID = GetDTValue(p_rstQBInvoices, GetACI("TransIDTag"), l_intCount)
1132:			o_strTxnID = r_strTxnID
				
				' A non-empty TxnID means QB accepted the record; only then are the detail lines
				' and invoice saved and g_lngImpExpCount increased.
				If r_strTxnID <> "" Then
1135:				l_strRP = GetDTValue(p_rstQBInvoices, GetACI("TransacNoTag"), l_intCount)
					'Update line items
					UpdateTransactionDetails(r_lngResInvoiceID, p_rstQBInvoices, "OrdersDetailID", 1, "Results_OrdersDetail", r_strParam)
1137:				ExportASetAndSaveResultsInv = l_strRP
1140:				UpdateInvoiceAfterExport(r_lngResInvoiceID, r_strTxnID, l_strRP, "", False)
1150:				r_strCBStatus = r_strCBStatus & r_lngResInvoiceID & "^" & r_strParam(1, 1)
1155:				g_lngImpExpCount = g_lngImpExpCount + 1
					
				Else
					
					ExportASetAndSaveResultsInv = ""
					
				End If
1160:
			Next l_intCount
1190:
		End If
1195:	If ExportASetAndSaveResultsInv = "" Then
			' The QB error text is decoded before use; a "QuickBooks Item" error is replaced by a
			' shorter message about a missing line item.
			l_strInv = GetDTValue(p_rstQBInvoices, "<ErrMsg>", 1)
			DecodeSpecialCharacters(l_strInv)
			If InStr(l_strInv, "QuickBooks Item") <> 0 Then
				l_strInv = "A line item on the invoice was not found in QB"
				' If the line item is missing, no point checking Job and Class
			End If
1220:		If r_intInvPos < 0 Then
				r_intInvPos = 0
			End If
1230:		LogMe(" ***WARNING*** Problem exporting Inv # " & CStr(r_lngResInvoiceID) & " " & l_strInv, 0)
			LogMe(" Problem exporting Inv # " & CStr(r_lngResInvoiceID) & " " & l_strInv, 7)
			' The sales rep check searches the global g_strXmlResponse text rather than l_strInv.
			' A rep value in slot 42 of up to 5 characters produces setup instructions naming that
			' value, for example "JD", in both logs.
			If InStr(g_strXmlResponse, "invalid reference to QuickBooks Sales Rep") <> 0 Then
				l_strProdListIDs = r_strParam(42, 1)
				If Len(l_strProdListIDs) <= 5 Then
					l_strMsg = "In quickbooks, please set Sales Rep " & l_strProdListIDs
					l_strMsg = l_strMsg & "'s initials to """ & l_strProdListIDs & """ or enter a longer name in both systems."
					LogMe(l_strMsg, 0)
					LogMe(l_strMsg, 7)
				Else
					l_strMsg = " The Sales Rep is not setup properly: " & g_strXmlResponse
					LogMe(l_strMsg, 0)
				End If
			Else
				' This branch runs for every failed export whose response lacks the Sales Rep
				' text, and writes the fixed message to log 1.
				l_strMsg = " Invalid Reference to QB Sales Rep.: "
				LogMe(l_strMsg, 1)
			End If
1260:
		End If
		Exit Function

' The message box appears even in unattended mode, and the same text goes to logs 0 and 7.
LocalError: 
		MsgBox("error in export a set " & Err.Number & " " & Erl() & vbCr & ErrorToString())
		LogMe("error in export a set " & Err.Number & " " & Erl() & vbCr & ErrorToString(), 0)
		LogMe("error in export a set " & Err.Number & " " & Erl() & vbCr & ErrorToString(), 7)
        CloseQBIForm(Nothing)
    End Function

    ''' <summary>
    ''' Exports one customer by setting g_lngAutoAddContactID and showing the customer export dialog
    ''' modally, ignoring its errors. It then reads the first &lt;ListID&gt; from the parsed reply
    ''' and returns it, or "" when none was found. g_intDoingWhat is saved and restored around the
    ''' dialog.
    ''' </summary>
    Public Function ExportCustForThisInvoice(ByRef r_lngResContactID As Integer) As String
        ' Note: Might not want this screen sticking 'Modal" in the middle of an Import

        Dim r_rstListId As DataTable = New DataTable
        ' QB ListID
        Dim r_intListIDCol As Short
        Dim r_vntQBID As String
        Dim l_intsave As Short

        l_intsave = g_intDoingWhat
        g_lngAutoAddContactID = r_lngResContactID
        On Error Resume Next
        QBIExportCustomersVendorsForm.ShowDialog()
        On Error GoTo 0

        Call ParseXMLQuery3(r_rstListId, "", False)
        r_intListIDCol = CShort(WhatCol3(r_rstListId, "<ListID>", False))
        r_vntQBID = GetDTValue(r_rstListId, r_intListIDCol, 1)
        ExportCustForThisInvoice = r_vntQBID
        g_intDoingWhat = l_intsave

    End Function

    ''' <summary>
    ''' Collects every &lt;TxnLineID&gt; value that appears before the first "statusCode=" and
    ''' returns them joined with a space after each. For example,
    ''' "&lt;TxnLineID&gt;12-A&lt;/TxnLineID&gt;&lt;TxnLineID&gt;13-B&lt;/TxnLineID&gt;" gives "12-A
    ''' 13-B ". Input with no tags gives "".
    ''' </summary>
    Public Function GetLineItemTxnIDs(ByVal r_strXML As String) As String
        Dim l_intLoc As Integer
        Dim l_strXML As String = ""

        'r_strXML is the QB response text.
        l_intLoc = InStr(r_strXML & "statusCode=", "statusCode=")
        ' Appending "statusCode=" guarantees the search succeeds; when the real text lacks it, the
        ' cut falls past the end and the whole text is kept. This limits the scan to one reply
        ' when several follow each other.
        r_strXML = Microsoft.VisualBasic.Left(r_strXML, l_intLoc)
        'l_intLoc is the location in r_strXML that holds the location of "<TxnLineID>".
        l_intLoc = InStr(r_strXML, "<TxnLineID>")

        Do While l_intLoc <> 0

            'Adding 11 to l_intLoc will get you to the beginning of the actual Txn
            l_intLoc = l_intLoc + 11
            'Mid() returns the value in the TxnLineID tags.
            l_strXML = l_strXML & Mid(r_strXML, l_intLoc, InStr(l_intLoc, r_strXML, "<") - l_intLoc) & " "

            ' 11 is the length of "<TxnLineID>"; the search restarts past the tag just read.
            l_intLoc = InStr(l_intLoc, r_strXML, "<TxnLineID>")

        Loop

        GetLineItemTxnIDs = l_strXML

    End Function

    ''' <summary>
    ''' Copies request column l_intRowOut, slots 1 to 50, into the next column and turns the copy
    ''' into a discount line using the default discount item from the ini file. It subtracts the
    ''' discount from the original line's amount and advances l_intRowOut to the new column. The
    ''' array must have room for that next column. For example, slot 34 = 100 and slot 39 = 10 give
    ''' a new slot 40 of "10.00" and an original slot 40 of 90.
    ''' </summary>
    Public Sub InvoiceDiscountLine(ByRef l_strParam(,) As String, ByRef l_intRowOut As Short)

        Dim l_intRowIn As Short
        Dim l_intPosition As Short

        l_intRowIn = CShort(l_intRowOut + 1)
        For l_intPosition = 1 To 50
            l_strParam(l_intPosition, l_intRowIn) = l_strParam(l_intPosition, l_intRowOut)
        Next l_intPosition
        ' 9 - Description; 30 - Job; 33- Product/service
        l_strParam(30, l_intRowIn) = ""
        l_strParam(33, l_intRowIn) = QBIIni.GetIniParam("[QBI]", "QBI_InvExpDiscountDefault", "")
        ' Line Description
        l_strParam(31, l_intRowIn) = "QBI'd " & l_strParam(37, l_intRowOut) & "% discount for above: " & l_strParam(30, l_intRowOut)
        l_strParam(32, l_intRowIn) = ""
        l_strParam(36, l_intRowIn) = l_strParam(36, l_intRowIn)
        ' would be comment on the line, but we are not using it at this time
        l_strParam(38, l_intRowIn) = ""
        ' The percent
        l_strParam(29, l_intRowIn) = l_strParam(37, l_intRowOut)
        ' Amount of Discount
        l_strParam(40, l_intRowIn) = VB6.Format(Val(l_strParam(39, l_intRowOut)), "#.00")
        ' CDbl throws on an empty or non-numeric percent; a negative percent is only logged, and
        ' the line is still built.
        If CDbl(l_strParam(37, l_intRowOut)) < 0 Then
            ' QuickBooks do not support NEGATIVE discount lines. Highlight if it comes up.
            Dim l_strMsg As String = "Negative Discount is NOT supported by QuickBooks! : " & l_strParam(37, l_intRowOut)
            l_strMsg = l_strMsg & "  Invoice #: " & l_strParam(1, l_intRowIn)
            LogMe(l_strMsg, g_intDoingWhat)
            LogMe(l_strMsg, 0)
        End If
        '32 - 'description, '34 -amount, 37 -percent, 39 -discount amount
        l_strParam(40, l_intRowOut) = CStr(CDbl(l_strParam(34, l_intRowOut)) - CDbl(l_strParam(40, l_intRowIn)))

        l_intRowOut = l_intRowIn

    End Sub
	
	''' <summary>
	''' Lets the y or n key, in either case, check or uncheck the grid row at lvwARow, but only when
	''' that row's marker is already "y" or "n". The FixedLengthString(1) keeps just the one key
	''' character.
	''' </summary>
	Private Sub lvwPick_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvwPick.KeyPress
		
		Dim l_strCheck As New VB6.FixedLengthString(1)
		
		lvwACol = 0
        If lvwPick.Items.Item(lvwARow).SubItems(lvwACol).Text = "y" Or lvwPick.Items.Item(lvwARow).SubItems(lvwACol).Text = "n" Then
			l_strCheck.Value = LSet(LCase(e.KeyChar), Len(l_strCheck.Value))
			If l_strCheck.Value = "y" Or l_strCheck.Value = "n" Then
				lvwPick.Items.Item(lvwARow).Checked = (l_strCheck.Value = "y")
                cmdProcess.Enabled = True
            End If
		End If
		
	End Sub
	
	''' <summary>
	''' Only sets "y" and never clears a marker, so unchecked rows keep whatever marker they already
	''' had.
	''' </summary>
	Public Sub PutInYifChecked()
		
		Dim l_intRow As Short
		
		' Convert checkboxes to Y/N so that qb export gets run on only those row(s)
		For l_intRow = 0 To Me.lvwPick.Items.Count - 1
			If Me.lvwPick.Items.Item(l_intRow).Checked Then
				Me.lvwPick.Items.Item(l_intRow).Text = "y"
			End If
		Next l_intRow
		
	End Sub
	
	''' <summary>
	''' Saves column widths under the same key that SetupGrid reads them back from.
	''' </summary>
	Private Sub QBIExportInvoicesForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Call WriteLastGridWidthsNet(lvwPick, "GridWidthsExpInv", Nothing, False, "", "")
	End Sub
	
	''' <summary>
	''' Resets the export counters, takes the designer size as the minimum size and builds the grid.
	''' It loads the last export date from the ini file (default 01/01/1980), and CDate throws if
	''' that value cannot be parsed. The timer is enabled only in unattended mode, so
	''' DoAllProcessing starts from its Tick after the form is shown.
	''' </summary>
	Private Sub QBIExportInvoicesForm_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim l_strLabel As String
		
		g_lngImpExpCount = 0
		g_lngImpExpProc = 0
		' create new sort helper objects that are used to 'remember' sort direction
		m_clsSort = New SortHelper
		
		'Set minimum size for this form
		m_lngMinHeight = CInt(VB6.PixelsToTwipsY(Me.Height))
		m_lngMinWidth = CInt(VB6.PixelsToTwipsX(Me.Width))
		
		'Offset to use to change the grid size
		m_lngSizeOffset = CInt(VB6.PixelsToTwipsY(Me.Height) - VB6.PixelsToTwipsY(Me.fraGUI.Height))
		
		Me.tmrAllStart.Enabled = False
        Call SetupGrid(Me.lvwPick)
		Me.cmdProcess.Enabled = False
        Me.Icon = MainForm.Icon
		l_strLabel = "QBI_LastInvoiceExportDate"
        Me.dtmInvModDate.Value = CDate(QBIIni.GetIniParam("[QBI]", l_strLabel, "01/01/1980"))
        If Me.dtmInvModDate.Value < DateAdd(Microsoft.VisualBasic.DateInterval.Day, -90, Now) Then
            Me.chkProdActivation.CheckState = System.Windows.Forms.CheckState.Checked
        End If
        If g_blnDoingAll Then
            Me.tmrAllStart.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Heights under 500 twips are left alone; otherwise the height and width are raised back to
    ''' the minimums recorded at Load.
    ''' </summary>
    Private Sub QBIExportInvoicesForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        'Keep form large enough to show the grid (horiz and vert)

        'Simply check a few dimensions of the screen and fix them if they are too small.
        'Prevents the form from getting messed up by size.

        'Vertical
        If VB6.PixelsToTwipsY(Me.Height) < 500 Then
            Exit Sub
        ElseIf VB6.PixelsToTwipsY(Me.Height) < m_lngMinHeight Then
            Me.Height = VB6.TwipsToPixelsY(m_lngMinHeight)
        End If

        'Horizonal
        If VB6.PixelsToTwipsX(Me.Width) < m_lngMinWidth Then
            Me.Width = VB6.TwipsToPixelsX(CDbl(m_lngMinWidth))
        End If

    End Sub
    ''' <summary>
    ''' Fills the header slots of request column r_intOutCnt from grid row lvwARow. It uses Add with
    ''' empty TxnID and edit sequence when the row has no QB ListID, and Mod otherwise. Sales rep
    ''' goes to slot 51 (class) or 42 depending on v_blnRepToClass. A ship via marked "^" by
    ''' ValidateInvoiceHeader is moved into the memo text in slot 45.
    ''' </summary>
    Public Sub SetInvoiceAddModParams(ByRef lvwA As System.Windows.Forms.ListView, ByVal r_intOutCnt As Short, ByRef r_lngInvoiceID As Object, ByRef r_strParam(,) As String, ByVal v_blnRepToClass As Boolean)

        Dim l_strTmp As String
        Dim l_strType As String
        Dim l_vntInvoiceID As String

        lvwACol = m_InvoiceIDcol
        r_lngInvoiceID = lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text
        r_strParam(43, r_intOutCnt) = CStr(r_lngInvoiceID)
        ' The Res InvoiceID, '9 - Transaction Number

        r_strParam(57, r_intOutCnt) = Format(Val(g_strMaxXMLVersion), "#.0")

        lvwACol = m_QBListIDCol
        l_strType = Trim$(lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text)
        If l_strType = "" Then
            r_strParam(48, r_intOutCnt) = "Add"
            ' Mod vs Add', 76 = Used by credit memos
            r_strParam(47, r_intOutCnt) = ""
            ' <TxnID>            <TxnID>
            r_strParam(46, r_intOutCnt) = ""
            ' <EditSeq...          </EditSeq...
            r_strParam(45, r_intOutCnt) = "(Results Invoice No: " & r_lngInvoiceID & ")"
            ' '9 - Transaction Number (seen in QB auditing correspondence page
        Else
            r_strParam(48, r_intOutCnt) = "Mod"
            r_strParam(47, r_intOutCnt) = "<TxnID>" & l_strType & "</TxnID>"
            ' <TxnID>            <TxnID>
            lvwACol = m_QBEditSeqCol
            l_vntInvoiceID = CStr(lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text)
            l_strTmp = GetACI("EditIDTag")
            ' The edit sequence column holds "editseq lineid lineid ..." as written by
            ' ValidateASetAndSaveResults; NextWord takes the first word, the edit sequence.
            r_strParam(46, r_intOutCnt) = l_strTmp & NextWord(l_vntInvoiceID, " ") & EndTag(l_strTmp)
            ' '9 - Transaction Number (seen in QB auditing correspondence page
            r_strParam(45, r_intOutCnt) = "(Results Invoice No: " & r_lngInvoiceID & ")"
        End If

        lvwACol = m_TermsCol
        r_strParam(41, r_intOutCnt) = lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text
        If v_blnRepToClass Then
            ' added sales rep as class when possible
            r_strParam(51, r_intOutCnt) = lvwA.Items.Item(lvwARow).SubItems(m_SalesRepCol).Text
        Else
            r_strParam(42, r_intOutCnt) = lvwA.Items.Item(lvwARow).SubItems(m_SalesRepCol).Text
        End If
        lvwACol = m_ShipViaCol
        If Microsoft.VisualBasic.Left(lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text, 1) <> "^" Then
            r_strParam(44, r_intOutCnt) = lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text
        Else
            r_strParam(45, r_intOutCnt) = r_strParam(45, r_intOutCnt) & " ship via " & Mid(lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text, 2)
        End If
    End Sub

    ''' <summary>
    ''' Positions the progress frame, sizes the grid down to 150 twips above the buttons and resets
    ''' the grid cursor. It rebuilds the columns in a fixed order, recording each index that the
    ''' other methods use, then restores the saved widths. Column 0 is the y/n marker column.
    ''' </summary>
    Public Sub SetupGrid(ByRef lvwA As System.Windows.Forms.ListView)


        Dim l_sngColWidth As Single

        l_sngColWidth = lvwA.Columns.Item(0).Width

        'Set the Progress Window Position on the Screen
        Me.fraProcessing.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.fraGUI.Top) + 100)
        ' Centres the progress frame over fraGUI. For example, a left of 200, a fraGUI width of
        ' 9000 and a frame width of 3000 give 200 + 3000 = 3200 twips.
        Me.fraProcessing.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.fraGUI.Left) + ((VB6.PixelsToTwipsX(Me.fraGUI.Width) - VB6.PixelsToTwipsX(Me.fraProcessing.Width)) / 2))
        Me.fraGUI.BringToFront()

        'Resize the Controls on the GUI
        lvwA.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.fraButtons.Top) - VB6.PixelsToTwipsY(lvwA.Top) - 150)

        lvwARow = 0 'Start at the first row of the form.
        lvwACol = 0

        lvwA.Items.Clear()
        lvwA.Columns.Clear()
        'Create The Column Headings

            'Order of columns MUST match procedure for selecting item from combo on 8/8/2002
            Call NextColInfNet(lvwA, -l_sngColWidth, 0.6, "y/n", "C", "K", "") 'Because loading the combo with available items
            m_InvoiceIDcol = CShort(NextColInfNet(lvwA, l_sngColWidth, 0.6, "Inv #", "L", "n", "#"))
            m_DateCol = CShort(NextColInfNet(lvwA, l_sngColWidth, 0.9, "Date", "L", "d", "#"))
            m_ContactIDcol = CShort(NextColInfNet(lvwA, l_sngColWidth, 0.7, "Cust ID", "L", "n", "#"))
            m_DispNameCol = CShort(NextColInfNet(lvwA, l_sngColWidth, 2.8, "Cust display name", "L", "", "#"))
            m_QBCustIDCol = CShort(NextColInfNet(lvwA, l_sngColWidth, 0.6, "QB CustID", "L", "", "#"))
            NextColInfNet(lvwA, l_sngColWidth, 1.5, "City", "L", "", "#")
            NextColInfNet(lvwA, l_sngColWidth, 0.5, "State", "L", "", "#")
            m_AmountCol = CShort(NextColInfNet(lvwA, l_sngColWidth, 0.9, "Amount", "R", "$", "#"))
            NextColInfNet(lvwA, l_sngColWidth, 0.9, "Tax", "R", "$", "#")
            NextColInfNet(lvwA, l_sngColWidth, 0.9, "QB Tax", "R", "$", "#")
            NextColInfNet(lvwA, l_sngColWidth, 0.9, "Updated", "L", "d", "#")
            NextColInfNet(lvwA, l_sngColWidth, 0.9, "Imported", "L", "d", "#")
            NextColInfNet(lvwA, l_sngColWidth, 0.9, "Exported", "L", "d", "#")
            ' QB Info
            m_QBListIDCol = CShort(NextColInfNet(lvwA, l_sngColWidth, 1.2, "QB ListID", "L", "", "#"))
            m_QBEditSeqCol = CShort(NextColInfNet(lvwA, l_sngColWidth, 1.2, "QB Edit Seq", "L", "", "#"))
            ' invoice info that may differ from QB
            m_TermsCol = CShort(NextColInfNet(lvwA, l_sngColWidth, 0.8, "Terms", "L", "", "#"))
            m_SalesRepCol = CShort(NextColInfNet(lvwA, l_sngColWidth, 2.2, "Sales Rep", "L", "", "#"))
            m_ShipViaCol = CShort(NextColInfNet(lvwA, l_sngColWidth, 0.9, "Ship Via", "L", "", "#"))
            m_RemarksCol = CShort(NextColInfNet(lvwA, l_sngColWidth, 1.5, "Remarks", "L", "", "#"))
            m_ProjectCol = CShort(NextColInfNet(lvwA, l_sngColWidth, 1.0, "Project", "L", "", "#"))

        Call GetLastGridWidthsNet(lvwA, "GridWidthsExpInv", Nothing, "!!*!!", "", 1)
    End Sub
	
	Private Sub tmrAllStart_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAllStart.Tick
		
		' Disabled first so the timer cannot fire again while DoAllProcessing runs, since its
		' DoEvents calls would let further ticks through.
		tmrAllStart.Enabled = False
		DoAllProcessing()
		Me.Close()
		
	End Sub
	
	''' <summary>
	''' Sends one batch of existing QB transactions to GetQBIDsAndEditSeq, using the invoice or
	''' credit memo template chosen by g_intDoingWhat. It then reads one status per request from
	''' g_strXmlResponse, in request order. On status 0 it writes "editseq lineids" into the column
	''' after QB ListID for the grid row held in slot 3. On any other status it clears that row's
	''' ListID, so SetInvoiceAddModParams will treat the row as an Add.
	''' </summary>
	Public Sub ValidateASetAndSaveResults(ByRef r_strParam(,) As String, ByVal r_intOutCnt As Short, ByRef lvwA As System.Windows.Forms.ListView)
		
        Dim p_rstQBInvoices As New DataTable

        Dim r_strListID As String
        Dim r_strEditSeq As String
        Dim r_intPtrPos As Integer
        Dim l_intLen As Integer
        Dim l_intCntr As Short

		' Slot (0,0) carries the batch count to the request builder; batch entries start at index
		' 1.
		r_strParam(0, 0) = CStr(r_intOutCnt) & "" ' Note: 0 used to send count
		If g_intDoingWhat = 12 Then
			Call GetQBIDsAndEditSeq(r_strParam, "InvoiceGetEditSeq.txt")
		ElseIf g_intDoingWhat = 14 Then 
			Call GetQBIDsAndEditSeq(r_strParam, "CreditMemoGetEditSeq.Txt")
		Else
			MsgBox("Unknown doing what in Export Invoices VAS: " & g_intDoingWhat)
			Exit Sub
		End If
		
		r_intPtrPos = 1
		For l_intCntr = 1 To r_intOutCnt
			' Starting one past the previous match moves on to the next reply. The +12 skips the
			' 11-character "statusCode=" and the opening quote, so statusCode="0" reads as 0 and
			' "500" as 500.
			r_intPtrPos = InStr(r_intPtrPos + 1, g_strXmlResponse, "statusCode=") + 12
			If Val(Mid(g_strXmlResponse, r_intPtrPos, 3)) = 0 Then
				r_intPtrPos = InStr(r_intPtrPos, g_strXmlResponse, "EditSequence>") + 13
				l_intLen = InStr(r_intPtrPos, g_strXmlResponse, "<")
				r_strEditSeq = Mid(g_strXmlResponse, r_intPtrPos, l_intLen - r_intPtrPos)
				' Extract line item Txn ID's from response
				r_strListID = GetLineItemTxnIDs(Mid(g_strXmlResponse, l_intLen))
				lvwARow = CInt(r_strParam(3, l_intCntr))
				lvwACol = m_QBListIDCol + 1
				lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text = r_strEditSeq & " " & r_strListID
			Else
				lvwARow = CInt(r_strParam(3, l_intCntr))
				lvwACol = m_QBListIDCol
				lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text = ""
			End If
		Next l_intCntr
		
	End Sub
	
	''' <summary>
	''' Checks the header of grid row lvwARow. A missing QB customer is optionally added when
	''' InvoiceExportAddCustomerIfMissing is "Y", and a failure is appended to r_strBadData, which
	''' blocks the export. It then matches terms and sales rep to the QB lists. A ship via not found
	''' in QB is prefixed with "^".
	''' </summary>
	Public Sub ValidateInvoiceHeader(ByRef lvwA As System.Windows.Forms.ListView, ByRef r_strBadData As String, ByRef r_strQBStrings() As String, ByVal v_blnRepToClass As Boolean)
		
		Dim l_strTmp As String
		Dim l_strCustName As String
		Dim l_lngCustID As Integer
		
		Dim p_strError As String
		
		Dim l_intEarlyLoop As Short
		Dim l_intShipViaPos As Integer
		
		Dim l_strCustRes As String
		
		
		' Check if customer exists in QB
		lvwACol = m_QBCustIDCol
		If Trim(NullB(lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text)) = "" Then
			lvwACol = m_DispNameCol
			l_strCustName = lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text
			Me.txtProgress.Text = ProcDisplay() & "missing QB customer record for " & l_strCustName
			LogMe("Missing QB customer record for " & lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text, 0)
			
			lvwACol = m_ContactIDcol
			l_lngCustID = CInt(lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text)
			If QBIIni.GetIniParam("[QBI]", "InvoiceExportAddCustomerIfMissing", "N") = "Y" Then
				l_strTmp = ExportCustForThisInvoice(l_lngCustID)
			Else
				l_strTmp = ""
			End If
			' Check if customer exists in QB now
			If l_strTmp = "" Then
				' Not successful in adding customer to QB
				lvwACol = m_InvoiceIDcol
				l_strCustRes = lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text
				p_strError = "Missing customer: " & l_strCustName & " for Results Inv # " & l_strCustRes
				LogMe(p_strError, 0)
				LogMe(p_strError, 7)
				r_strBadData = r_strBadData & p_strError & vbCr
			End If
			' end of missing customer in QB
			lvwACol = m_QBCustIDCol
			lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text = l_strTmp
			' Copies the customer result, which may be empty, to every later row with the same
			' contact ID, so one customer is looked up only once; lvwARow is restored afterwards.
			l_intEarlyLoop = lvwARow
			lvwACol = m_ContactIDcol
			Do While lvwARow < lvwA.Items.Count - 1
				lvwARow = lvwARow + 1
				' CDbl throws if a Cust ID cell is not numeric.
				If CDbl(lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text) = l_lngCustID Then
					lvwACol = m_QBCustIDCol
					lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text = l_strTmp
					lvwACol = m_ContactIDcol
				End If
			Loop 
			lvwARow = l_intEarlyLoop
		End If
		' convert terms to QB term if found, put into first QBterm if not found, update table/text
		
		Call MatchTermToQB(lvwA, lvwARow, m_TermsCol, r_strQBStrings, r_strBadData)
		lvwACol = m_SalesRepCol
		' convert sales rep to QB sales rep if found, update table/text
		If Not v_blnRepToClass And lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text <> "" And InStr(r_strBadData, lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text) < 2 Then
			' added sales rep as class when possible
			MatchSalesRepToQB(lvwA, lvwARow, m_SalesRepCol, r_strQBStrings, r_strBadData)
		End If
		
		lvwACol = m_ShipViaCol
		' don't export if empty, so user can save some money typing UPS or Fed-Ex every day to print on invoice, may want credit
		If lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text <> "" Then
			' Both sides are upper-cased and wrapped in "|", so "ups" matches an entry "|UPS|";
			' the list in index 3 must be pipe-delimited.
			l_intShipViaPos = InStr(UCase(r_strQBStrings(3)), "|" & UCase(lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text) & "|")
			If l_intShipViaPos = 0 Then
				' pass with a caret if the ship via isn't found in QB. That will translate to letters in remarks
				lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text = "^" & lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text
				' letters that will appear in qb remarks
				If InStr(r_strBadData, lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text) < 2 Then
					LogMe("Not Critical: QB does not have the Ship Via: " & Mid(lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text, 2) & ".  Will add to the memo field of the QB Invoice.", 0)
				End If
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Looks up an invoice's products in QB by their QB IDs. A product that is missing, or whose
	''' Active tag is "false", is added once to r_strBadProducts. A nonzero value in column 1 of the
	''' invoice product list sets r_intMissingDiscount once, to 2 when no default discount item is
	''' configured and 1 when one is. An invoice without details is logged and its marker in lvwPick
	''' is set to "0".
	''' </summary>
	Public Sub ValidateInvoiceProducts(ByVal r_lngInvoiceID As Integer, ByRef r_strBadProducts As String, ByRef r_intMissingDiscount As Short)
		
		Dim p_vntList1 As Object
		Dim p_rstQBProducts As New DataTable
		'List of Products from Results for this Invoice
		Dim l_intList2Count As Short
		'Returns the number of records in that string array
		Dim l_intLoop As Short
		Dim l_intLoop2 As Short
		Dim l_strActiveTag As String
		Dim l_strNeedsDiscount As String
		Dim l_strProdID As String
		Dim l_intProdListIDCol As Short
		Dim l_bytNegAmts As Boolean
		Dim l_strProdActive As String
        Dim l_strLookForQBProdID As String

        Dim r_strParam(,) As String
		Dim p_rscQBProducts As DataRow()

		If GetInvoiceProducts(r_lngInvoiceID, p_vntList1, "", False) Then
			l_intList2Count = CShort(UBound(p_vntList1, 1) + 1)

			ReDim r_strParam(3, l_intList2Count)
			r_strParam(0, 0) = CStr(l_intList2Count) & ""

			For l_intLoop = 1 To l_intList2Count
				r_strParam(3, l_intLoop) = CStr(p_vntList1(l_intLoop - 1, 2))
				If r_strParam(3, l_intLoop) = "" Then
					' An empty QB ID is replaced by "X" so the request never carries an empty ID.
					r_strParam(3, l_intLoop) = "X"
				End If
                l_bytNegAmts = l_bytNegAmts Or Val(p_vntList1(l_intLoop - 1, 1)) <> 0
			Next l_intLoop
			Call GetQBInfo3("ItemQryByID.Txt", r_strParam, p_rstQBProducts, False)
            l_strActiveTag = GetACI("ActiveTag")
            l_intProdListIDCol = CShort(WhatCol3(p_rstQBProducts, "<ListID>", False))
            l_intLoop2 = CShort(l_intList2Count)
            For l_intLoop = 1 To l_intLoop2
                l_strProdID = CStr(p_vntList1(l_intLoop - 1, 0))
                l_strLookForQBProdID = CStr(p_vntList1(l_intLoop - 1, 2))
                ' Entries are appended as "ID , ", so padding with spaces finds an existing " ID
                ' "; for example, " A12 " is found in "QB is missing these items: A12 , ".
                If InStr(r_strBadProducts & " ", " " & l_strProdID & " ") < 1 Then
                    ' Single quotes are doubled for the DataTable filter, so O'Neil becomes
                    ' 'O''Neil'.
                    p_rscQBProducts = p_rstQBProducts.Select("[<ListID>] = '" & Replace(l_strLookForQBProdID, "'", "''") & "'")
                    If p_rscQBProducts.Count = 0 Then
                        If r_strBadProducts = "" Then
                            r_strBadProducts = "QB is missing these items: "
                        End If
                        r_strBadProducts = r_strBadProducts & l_strProdID & " , "
                        LogMe("QB Missing Product: " & l_strProdID, 0)
                    Else
                        l_strProdActive = p_rscQBProducts(0)(l_strActiveTag)

                        If l_strProdActive = "false" Then
                            If r_strBadProducts = "" Then
                                r_strBadProducts = "QB is missing these items: "
                            End If
                            r_strBadProducts = r_strBadProducts & l_strProdID & " <- not active , "
                            LogMe("QB Inactive Product: " & l_strProdID, 0)
                        End If
                    End If
                End If
            Next l_intLoop
            If l_bytNegAmts And r_intMissingDiscount = 0 Then
                l_strNeedsDiscount = QBIIni.GetIniParam("[QBI]", "QBI_InvExpDiscountDefault", "")
                If l_strNeedsDiscount = "" Then
                    r_intMissingDiscount = 2
                    ' Default discount needed in QBI Configuration. None Picked. If it is, include in output list
                Else
                    r_intMissingDiscount = 1
                    ' disount needed, default disocunt to use will be in ini setting, include in output list
                End If
            End If
        Else
            LogMe("Results invoice " & CStr(r_lngInvoiceID) & " will not be exported because it doesn't have any details", 0)
            lvwACol = 0
            lvwPick.Items.Item(lvwARow).SubItems(lvwACol).Text = "0"
            Exit Sub
        End If

    End Sub

	''' <summary>
	''' Validates every checked row and returns False if any product problem, any header problem or
	''' an unconfigured discount item (code 2) was found, showing a message for each. Rows that
	''' already have a QB ListID are queued, and ValidateASetAndSaveResults is called whenever the
	''' queue reaches GetQBMaxRecRead and once more for the remainder. cmdProcess_Click calls this
	''' while g_intDoingWhat is 12, so every batch uses the invoice template.
	''' </summary>
	Public Function ValidateModifiesGetEditSeq(ByRef lvwA As System.Windows.Forms.ListView, ByVal v_strDoingWhat As String) As Boolean

		Dim l_strListID002 As String
		Dim l_intCount As Integer
		Dim l_strListId(,) As String
		' The second dimension runs to GetQBMaxRecRead because the buffer index runs from 1 up to
		' that value, with 0 holding the count.
		ReDim l_strListId(10, GetQBMaxRecRead)
		Dim l_strBadProducts As String = ""
		Dim l_strBadData As String = ""
		Dim l_strQBStrings(5) As String
		Dim l_intMissingDiscount As Short
		Dim l_bytRepToClass As Boolean
		Dim l_intBuffer As Short
		' Any nonzero QBI_RepToClass value sends the sales rep as a class instead.
		l_bytRepToClass = Val(QBIIni.GetIniParam("[QBI]", "QBI_RepToClass", CStr(0))) <> 0
		ValidateModifiesGetEditSeq = True
		' Loads the QB lists once into l_strQBStrings, so each header check searches memory; index
		' 3 holds the ship via list.
		Call ReadQBResListsIntoStrings(l_strQBStrings)
		' Setting up so that can find list again quickly and not go to disk
		LogMe("", 0)
		If g_intDoingWhat = 12 Then
			LogMe("Export Invoices started by " & Program.Security.ProperUserID & " on", 0)
		Else
			LogMe("", 0)
			LogMe("Export Credit Memos started by " & Program.Security.ProperUserID & " on", 0)
		End If
		LogMe("Pre-processing " & v_strDoingWhat & "s, Check for errors:", 0)
		For l_intCount = 0 To lvwA.Items.Count - 1
			lvwARow = l_intCount
			lvwACol = m_DispNameCol
			Me.txtProgress.Text = ProcDisplay() & CStr(l_intCount) & " " & lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text
			System.Windows.Forms.Application.DoEvents()
			lvwACol = 0
			If lvwA.Items.Item(lvwARow).Checked Then
				Call ValidateInvoiceHeader(lvwA, l_strBadData, l_strQBStrings, l_bytRepToClass)
				lvwACol = m_InvoiceIDcol
				Call ValidateInvoiceProducts(CInt(lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text), l_strBadProducts, l_intMissingDiscount)
				lvwACol = m_QBListIDCol
				l_strListID002 = Trim(NullB(lvwA.Items.Item(lvwARow).SubItems(lvwACol).Text)) ' Pick up the QB ID
				If l_strListID002 > "" Then
					l_intBuffer = l_intBuffer + 1
					l_strListId(2, CShort(l_intBuffer)) = l_strListID002 ' row that is QB record #
					l_strListId(3, CShort(l_intBuffer)) = CStr(l_intCount) ' Row that is the Product List #
					l_strListId(4, CShort(l_intBuffer)) = "true" ' The Active field
					If l_intBuffer = GetQBMaxRecRead Then
						Call ValidateASetAndSaveResults(l_strListId, l_intBuffer, lvwA)
						l_intBuffer = 0
					End If
				End If
			End If
		Next l_intCount
		If l_intBuffer > 0 Then
			Call ValidateASetAndSaveResults(l_strListId, l_intBuffer, lvwA)
			l_intBuffer = 0
		End If
		If Len(l_strBadProducts) > 0 Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			ValidateModifiesGetEditSeq = False
			MsgBox("Important: NO " & v_strDoingWhat.ToUpper() & "S EXPORTED until the following issues are resolved: " & vbCr & l_strBadProducts)
			LogMe("Important: NO " & v_strDoingWhat.ToUpper() & "S EXPORTED until issues are resolved.", 0)
		End If
		If Len(l_strBadData) > 0 Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			ValidateModifiesGetEditSeq = False
			MsgBox("Important: NO " & v_strDoingWhat.ToUpper() & "S EXPORTED until the following header issues are resolved: " & vbCr & l_strBadData)
			LogMe("Important: NO " & v_strDoingWhat.ToUpper() & "S EXPORTED until header issues are resolved.  " & l_strBadData, 0)
		End If
		If l_intMissingDiscount = 2 Then
			' Customer has a discount - and we don't have a QB Discount Item selected yet. Warn user so that not possible to export without fixing.
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			ValidateModifiesGetEditSeq = False
			Call MsgBox("Important: NO " & v_strDoingWhat & "S EXPORTED until you select a QB default Discount Item on the QBI Configuration screen")
			LogMe("Important: NO " & v_strDoingWhat & "S EXPORTED until Default Discount Item is selected", 0)
		End If
		
	End Function
	
	''' <summary>
	''' Sorts the grid by the clicked column, with static arrays keeping the direction and previous
	''' column between clicks. The defaults capture m_DispNameCol and m_DateCol on the first call,
	''' which happens after SetupGrid because cmdLoadInvoices_Click calls this handler first.
	''' </summary>
	Private Sub lvwPick_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwPick.ColumnClick


        ' allow this procedure to track which col last sorted on, previous col
        Static s_direction() As Integer
        Static s_prevColumn() As Integer = Nothing

        ' Set column1 and 2's sort order and provide a default parameter for the fn
        If s_direction Is Nothing Then
            s_direction = New Integer() {-1, m_DispNameCol, m_DateCol}
        End If
        SortListView(CType(sender, ListView), e, s_direction, s_prevColumn)
    End Sub
	
	''' <summary>
	''' Builds an InvoiceID IN (...) filter from the "Inv #" values of the checked rows and opens
	''' the Invoices data grid. One argument is True only when the list has no comma, meaning a
	''' single invoice; with no checked rows it only shows a message.
	''' </summary>
	Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
		Dim strWhere As String
		Dim strRes As String = ""

		strRes = QBIExportCustomersVendorsForm.GetIDListFromListView(lvwPick, "Inv #", True)
		If Len(strRes) > 0 Then
			strWhere = "(Results_Orders.InvoiceID In (" & strRes & "))"
			Call SWResults.OpenDataGridForm(Me, "Invoices", "", strWhere, False, (Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y"), (InStr(strWhere, ",") = 0), 0, True)
		Else
			MsgBox("No items are checked yet", MsgBoxStyle.OkOnly)
		End If
	End Sub
End Class
