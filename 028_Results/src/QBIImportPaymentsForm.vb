' Pulls QB payments and credit memos in batches into a DataTable and writes them into Results as
' Results_Payments rows, negative credit-memo orders and discount lines. ImportPaymentsStart runs
' DoPaymentImport for credit memos (unless skipped) and then payments, in up to two passes: a
' preprocessing pass, where m_blnPre routes each batch to PreprocessTheQBPayArray, which only
' collects problems in m_strWhatsWrong and clears m_blnGoodImport; then an import pass through
' ImportTheQBCreditArray and ImportTheQBPayArray. Cell (0,0) holds the record count, and each
' transaction is a header row followed by its linked rows. Generated values go into "<Gen...>"
' columns, which GetResultsSQLInsertStrings3 turns into INSERT lists while g_strImportWhat is
' briefly "Payment".
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class QBIImportPaymentsForm
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Cleared by PreprocessTheQBPayArray or GeneratePaymentHeaderFields when QB data cannot be
    ''' matched to Results data. ImportPaymentsStart sets it back to True before each pass. It uses
    ''' the flag to stop after a failed preprocessing pass and to decide which controls to show at
    ''' the end.
    ''' </summary>
    Public m_blnGoodImport As Boolean
    ''' <summary>
    ''' True only during the checking pass. DoPaymentImport and ImportTheQBCreditArray read it to
    ''' validate batches instead of writing to the database.
    ''' </summary>
    Public m_blnPre As Boolean
    Public m_dteLastImport As Date
    ''' <summary>
    ''' Prefix put in front of progress text: "Pre-process: " during the checking pass and empty
    ''' during the import pass.
    ''' </summary>
    Public m_strPre As String
    ''' <summary>
    ''' Newline-separated list of problems found while preprocessing. PreprocessTheQBPayArray also
    ''' searches it so that a pay type or invoice already reported is not checked again, and
    ''' ImportPaymentsStart writes it to an error file.
    ''' </summary>
    Public m_strWhatsWrong As String
    ''' <summary>
    ''' Set to the form's txtProgress by ImportPaymentsStart. DoPaymentImport and the array routines
    ''' write progress through it, so it must be assigned before they run.
    ''' </summary>
    Public m_txtProgress As System.Windows.Forms.TextBox
    Public xxxx As Short
    ''' <summary>
    ''' When above zero at load, the form runs unattended for that contact. cmdBegin_Click also
    ''' reuses it as the current contact while walking a list of IDs, and sets it back to 0
    ''' afterwards.
    ''' </summary>
    Public m_intAutoContactID As Integer
    ''' <summary>
    ''' QB ListID of the one contact being imported. It is passed to every Get25QBRecs3 call in
    ''' DoPaymentImport and emptied after a per-contact run, so later imports fetch all customers.
    ''' </summary>
    Private m_strAutoContactListID As String
    ''' <summary>
    ''' One applied-to line of a QB payment. FixResPaymentDetailTxnIDs collects these so it can
    ''' match them by amount to Results payment rows that already exist.
    ''' </summary>
    Public Structure QBSubPmtStruc
        Dim strTxnType As String
        Dim dteDate As Date
        Dim dblAmt As Double
        Dim strTxnID As String
        Dim strQBRefNo As String
    End Structure
    ''' <summary>
    ''' Turns detail row v_intRow into a negative line for a discount or credit and adds it to
    ''' Results invoice v_lngInvoiceID through QBIImportInvoicesForm.AddInvoiceLine. r_lngDetailid
    ''' is passed on to that call to receive the new detail ID.
    ''' </summary>
    Public Sub AddCredInvoiceDetLine(ByRef r_tblA As DataTable, _
            ByVal v_intHdrRow As Short, ByVal v_intRow As Short, ByVal v_curAmount As Decimal, _
            ByVal v_strCredDisc As String, ByVal v_strQBCredMemoTxnID As String, _
            ByVal v_strQBTxnType As String, ByVal v_lngInvoiceID As Integer, _
            ByRef r_lngDetailid As Integer, ByVal v_strClass As String)
        Dim l_lngResContactID As Integer
        Dim l_strType As String
        Dim l_strSaveImport As String
        Dim l_strJobName As String
        Dim l_strSaveAssocRep As String

        On Error GoTo AddCredInvoiceDetLine_bad

        ' The line is stored as quantity -1 at the positive rate with a negative amount. A 12.50
        ' discount therefore becomes Quantity -1, Rate 12.5 and Amount -12.5, which lowers the
        ' invoice total.
        StoreInDT(v_intRow, "LineRet><ItemRef><FullName>", v_strCredDisc, r_tblA, False)
        StoreInDT(v_intRow, "<InvoiceLineRet><Desc>", v_strCredDisc & " inserted by QBI", r_tblA, False)
        StoreInDT(v_intRow, "LineRet><Quantity>", -1, r_tblA, False)
        StoreInDT(v_intRow, "LineRet><Rate>", v_curAmount, r_tblA, False)
        StoreInDT(v_intRow, "LineRet><Amount>", -v_curAmount, r_tblA, False)
        StoreInDT(v_intRow, "<TxnLineID>", v_strQBCredMemoTxnID, r_tblA, False)
        StoreInDT(v_intRow, "<SalesTaxCodeRef><FullName>", "N", r_tblA, False) 'So they are not included in the taxable calculations in Results
        StoreInDT(v_intHdrRow, "<SalesTaxCodeRef><FullName>", "N", r_tblA, False)

        ' Job name, associated rep and contact ID are read from the target Results invoice (the
        ' contact ID is GetInvoiceInfo's sixth output). They are copied to both the header and the
        ' line, so the new line carries the same values as the invoice it reduces.
        Call QBIGlobals.GetInvoiceInfo(v_lngInvoiceID, 0, 0, l_strJobName, l_strSaveAssocRep, l_lngResContactID, "", Nothing, "Invoice", "")

        StoreInDT(v_intHdrRow, "<JobName>", l_strJobName, r_tblA, False)
        StoreInDT(v_intRow, "<JobName>", l_strJobName, r_tblA, False)

        StoreInDT(v_intHdrRow, "<GenResSalesRep>", l_strSaveAssocRep, r_tblA, False)
        StoreInDT(v_intRow, "<GenResSalesRep>", l_strSaveAssocRep, r_tblA, False)
        StoreInDT(v_intHdrRow, "<GenResultsContactID>", l_lngResContactID, r_tblA, False)
        StoreInDT(v_intRow, "<GenResultsContactID>", l_lngResContactID, r_tblA, False)
        StoreInDT(v_intRow, "LineRet><ClassRef><FullName>", v_strClass, r_tblA, False)
        StoreInDT(v_intRow, "<GenPrintSeq>", 9999, r_tblA, False)

        ' Any QB transaction type other than "Invoice" is added as a "SalesReceipt" line.
        l_strType = "Invoice"
        If v_strQBTxnType <> "Invoice" Then l_strType = "SalesReceipt"
        ' g_strImportWhat is saved and restored around AddInvoiceLine. The caller therefore gets
        ' back the value it set (AddResultsPayment sets "Discount"), whatever the invoice code
        ' does to the global.
        l_strSaveImport = g_strImportWhat
        Call QBIImportInvoicesForm.AddInvoiceLine(v_lngInvoiceID, r_tblA, v_intRow, _
            v_intHdrRow, l_strType, r_lngDetailid, 0, False)
        g_strImportWhat = l_strSaveImport

        Exit Sub
' Any error shows a message with Erl, and End then stops the whole application, so a failure here
' never returns to the import loop.
AddCredInvoiceDetLine_bad:
        MsgBox("Please report to Contoso Support " & Erl() & " in Add Credit Detail is giving an error." & ErrorToString)
        End
    End Sub
    ''' <summary>
    ''' Writes one Results_Payments row for a QB payment: for the applied-to detail row r_intRow, or
    ''' for the header's unused amount when r_intRow is -1. Returns the new PaymentID; 0 when the
    ''' row is skipped (a refund check, or a payment already in Results); and -1 when an applied row
    ''' has no Results invoice. r_lngResInvNo receives the matched Results invoice ID.
    ''' </summary>
    Public Function AddResultsPayment(ByRef r_tblA As DataTable, _
            ByVal r_intHdrRow As Short, ByVal r_intRow As Short, _
            ByRef r_lngResInvNo As Integer) As Integer
        Dim l_strSQL2 As String
        Dim r_lngPaymentId As Integer
        Dim l_intSubRow As Short
        Dim l_lngNewResDetID As Integer
        Dim l_strSQL As String
        Dim l_lngResDetNo As Integer
        Dim l_strCustomerName As String
        Dim l_strTwoTabs As String
        Dim l_strTxnType As String
        Dim l_strTxnDate As String

        Dim l_strTxnNo As String
        Dim l_curTxnAmt As String
        Dim l_strTxnID As String
        Dim l_strAppliedToType As String
        Dim l_strDummy As String
        Dim l_curDiscount As Decimal
        Dim l_strTxnMemo As String
        Dim l_strAppliedToRefNo As String, l_strResPayTypeID As String
        Dim l_strClass As String
        Dim l_curAmountDue As Decimal
        Dim l_objClassInfo As Object
        Dim l_strSaveImport As String

        On Error GoTo AddResultsPayment_bad

        ' Reset first so that a caller never sees a stale invoice ID when the function returns
        ' early.
        r_lngResInvNo = 0

        l_strCustomerName = GetDTValue(r_tblA, GetACI("TransacCustNameTag"), r_intHdrRow)
        l_strTxnDate = GetDTValue(r_tblA, GetACI("TransacDateTag"), r_intHdrRow)
        l_strTxnID = GetDTValue(r_tblA, GetACI("TransIDTag"), r_intHdrRow)
        ' Applied rows take amount, target type and discount from the detail row. The unapplied
        ' case reads the header's unused amount, uses the type "Unapplied" and has no discount.
        If r_intRow <> -1 Then
            l_curTxnAmt = GetDTValue(r_tblA, GetACI("PmtAppliedToAmt"), r_intRow)
            l_strAppliedToType = GetDTValue(r_tblA, GetACI("PmtAppliedToType"), r_intRow)
            l_curDiscount = Val(NullB(GetDTValue(r_tblA, "<AppliedToTxnRet><DiscountAmount>", r_intRow)))
        Else
            l_curTxnAmt = GetDTValue(r_tblA, GetACI("PmtUnusedAmtTag"), r_intHdrRow)
            l_curDiscount = 0
            l_strAppliedToType = "Unapplied"
        End If
        l_strTwoTabs = "Payment: " & l_strCustomerName & " " & l_strTxnNo & " " & l_curTxnAmt & "  Type: " & l_strAppliedToType & " discount: " & l_curDiscount

        ' A payment applied to a Check is logged and returns 0 without creating any record.
        If l_strAppliedToType = "Check" Then 'Stupid refund to us
            LogMe(l_strTwoTabs & " ignoring", 7)
            LogMe("Ignoring refund to " & l_strCustomerName & " on " & l_strTxnDate & " for " & l_curTxnAmt, 0)
            Call LogMe("Ignoring refund to " & l_strCustomerName & " on " & l_strTxnDate _
                    & " for " & l_curTxnAmt, 451)
            AddResultsPayment = 0
            Exit Function

        ElseIf l_strAppliedToType <> "Invoice" And l_strAppliedToType <> "SalesReceipt" _
                And l_strAppliedToType <> "CreditMemo" And l_strAppliedToType <> "Unapplied" Then
            ' Other unexpected target types are only logged; processing carries on and can still
            ' create a payment.
            LogMe("Payment received not to an invoice or sales receipt: " & l_strCustomerName _
                    & " on " & l_strTxnDate & " for " & l_curTxnAmt & " to " & l_strAppliedToType, 0)
            Call LogMe("Payment received not to an invoice or sales receipt: " & l_strCustomerName _
                    & " on " & l_strTxnDate & " for " & l_curTxnAmt & " to " & l_strAppliedToType, 451)
        End If

        If r_intRow <> -1 Then
            ' The duplicate test covers applied rows only. For the unapplied case,
            ' ImportTheQBPayArray queries Results_Payments for an existing unapplied row before
            ' calling here.
            If IsPaymentInResults(r_tblA, r_intRow, r_intHdrRow) Then
                l_strTwoTabs = GetDTValue(r_tblA, GetACI("TransacCustNameTag"), r_intHdrRow) & " on "
                l_strTwoTabs = l_strTwoTabs & GetDTValue(r_tblA, GetACI("TransacDateTag"), r_intHdrRow) & " for $"
                l_strTwoTabs = l_strTwoTabs & GetDTValue(r_tblA, GetACI("PmtAppliedToAmt"), r_intRow) & " applied on "
                l_strTwoTabs = l_strTwoTabs & GetDTValue(r_tblA, "<AppliedToTxnRet><TxnDate>", r_intRow)
                LogMe("Sub-Payment already in Results: " & l_strTwoTabs, 1)
                AddResultsPayment = 0
                Exit Function
            End If
        End If

        ' The PaymentID is drawn from the SeqNumbers sequence before the invoice check below, so
        ' an ID is used up even when the function later returns -1.
        r_lngPaymentId = NewSeqID(CommonDB, "Results_Payments", "PaymentID", "SeqNumbers", "Results_Payments", False)

        l_strTwoTabs = "  Results Payment ID: " & r_lngPaymentId & "  " & l_strCustomerName & "  " _
                & l_strTxnDate & "  Amount " & l_curTxnAmt & "  Discount " & l_curDiscount
        Call LogMe(l_strTwoTabs, 7)
        Call LogMe(l_strTwoTabs, 451)

        AddResultsPayment = r_lngPaymentId

        l_strTxnMemo = GetDTValue(r_tblA, GetACI("TransMemoTag"), r_intHdrRow)
        l_strTxnDate = GetDTValue(r_tblA, GetACI("TransacDateTag"), r_intHdrRow)

        If r_intRow <> -1 Then
            ' Only an applied row with no QB memo gets a generated memo, for example "QB Payment
            ' applied to QB Invoice 1045". An unapplied payment keeps the header memo even when it
            ' is blank.
            If l_strTxnMemo = "" Then 'Applies only to payments
                l_strAppliedToRefNo = GetDTValue(r_tblA, GetACI("PmtAppliedToRefNo"), r_intRow)
                l_strTxnMemo = "QB Payment applied to QB " & l_strAppliedToType & " " & l_strAppliedToRefNo
            End If
        End If
        ' Memo and payment number go to the detail row for an applied payment and to the header
        ' row otherwise. That is the same row later handed to GetResultsSQLInsertStrings3.
        StoreInDT(IIf(r_intRow <> -1, r_intRow, r_intHdrRow), GetACI("TransMemoTag"), l_strTxnMemo, r_tblA, False)
        StoreInDT(IIf(r_intRow <> -1, r_intRow, r_intHdrRow), "<GenResultsPayNo>", CStr(r_lngPaymentId) & "", r_tblA, False) 'Special fields
        If r_intRow <> -1 Then  'Add payment detail fields
            ' GeneratePaymentDetailFields stores the Results invoice ID on the row and returns it
            ' in r_lngResInvNo. The value is 0 when the QB invoice was never imported.
            Call GeneratePaymentDetailFields(r_lngPaymentId, r_tblA, r_intRow, _
                r_lngResInvNo, l_strAppliedToType)
        End If
        ' Applied payments with no Results invoice are logged to three logs and rejected with -1.
        ' Unapplied payments pass through with invoice 0.
        If r_lngResInvNo = 0 And (r_intRow <> -1) Then
            l_strTwoTabs = "Payment not imported for Customer: " & l_strCustomerName & "  Date: " _
                    & l_strTxnDate & "  Amount: " & l_curTxnAmt
            LogMe(l_strTwoTabs, 0)
            LogMe(l_strTwoTabs, 7)
            LogMe(l_strTwoTabs, 451)
            AddResultsPayment = -1
            Exit Function
        End If

        If r_intRow <> -1 Then ' Add any other line level fields necessary
            ' Every empty cell of the detail row from column 1 onward is filled from the header.
            ' The single row given to the SQL builder then carries customer, date, pay type and
            ' contact ID; column 0 is left alone.
            For l_intSubRow = 1 To r_tblA.Columns.Count - 1
                If GetDTValue(r_tblA, l_intSubRow, r_intRow) = "" _
                        And GetDTValue(r_tblA, l_intSubRow, r_intHdrRow) <> "" Then
                    StoreInDT(r_intRow, l_intSubRow, GetDTValue(r_tblA, l_intSubRow, r_intHdrRow), _
                        r_tblA)
                End If
            Next
        Else
            ' For an unapplied payment, the header is flagged GenUnapplied Y and its applied
            ' amount is set to the unused amount, so the insert records the leftover balance.
            StoreInDT(r_intHdrRow, "<GenUnapplied>", "Y", r_tblA, False)
            StoreInDT(r_intHdrRow, GetACI("PmtAppliedToAmt"), GetDTValue(r_tblA, GetACI("PmtUnusedAmtTag"), r_intHdrRow), r_tblA, False)
        End If

        StoreInDT(IIf(r_intRow <> -1, r_intRow, r_intHdrRow), "<GenDate>", _
            VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), r_tblA, False)

        StoreInDT(IIf(r_intRow <> -1, r_intRow, r_intHdrRow), "<GenUserName>", Security.ProperUserID, r_tblA, False)

        ' The SQL builder picks its column mapping from g_strImportWhat, so the global is set to
        ' "Payment" for this call only and then restored.
        l_strDummy = g_strImportWhat
        g_strImportWhat = "Payment"
        Call GetResultsSQLInsertStrings3(r_tblA, CShort(IIf(r_intRow <> -1, r_intRow, r_intHdrRow)), l_strResPayTypeID, l_strSQL2, "", 0, False, "")
        g_strImportWhat = l_strDummy
        ' Access accepts INSERT ... SELECT of literal values. Other databases get the VALUES form
        ' built from the same column and value lists.
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strSQL = "INSERT INTO Results_Payments (" & l_strResPayTypeID & ") SELECT " & l_strSQL2 & ";"
        Else
            l_strSQL = "INSERT INTO Results_Payments (" & l_strResPayTypeID & ") VALUES (" & l_strSQL2 & ")"
        End If

        ' A zero-amount row that carries a discount is not inserted, because the discount is
        ' handled below as an invoice line. Amount 0 with discount 2.50 skips the insert, while
        ' amount 0 with discount 0 still inserts a zero payment.
        If Val(l_curTxnAmt) <> 0 Or l_curDiscount = 0 Then   'discs come with invoice lines
            l_strTwoTabs = "  Do insert [" & l_strSQL & "]"
            LogMe(l_strTwoTabs, 1)
            LogMe(l_strTwoTabs, 451)
            ' The balance due is looked up only for the log line; the insert does not depend on
            ' it.
            If r_lngResInvNo > 0 Then
                Call GetInvoiceInfo(r_lngResInvNo, 0, l_curAmountDue, "", "", 0, "", Nothing, "Invoice", "")
            End If
            l_strTwoTabs = "  Applying payment to Results Invoice " & r_lngResInvNo & " with a Balance Due of " & l_curAmountDue
            Call LogMe(l_strTwoTabs, 451)
            CommonDB.ExecuteSQL(l_strSQL)
        Else
            l_strTwoTabs = "  Not Applying payment.  No payment, some discount"
            LogMe(l_strTwoTabs, 6)
            Call LogMe(l_strTwoTabs, 451)
        End If

        ' A positive discount becomes a negative "Discount" line on the Results invoice. The
        ' header TxnID serves as the line's QB ID, falling back to the applied-to ID, and
        ' IsQBLineInOrderDetails stops the same discount from being added twice.
        If l_curDiscount > 0 Then
            l_strTxnID = GetDTValue(r_tblA, GetACI("TransIDTag"), r_intHdrRow)
            If l_strTxnID = "" Then l_strTxnID = GetDTValue(r_tblA, GetACI("PmtAppliedToID"), r_intRow)
            l_strTwoTabs = "  Applying Discount " & l_strTxnID & " at row " & r_intRow _
                    & " to Results Invoice " & r_lngResInvNo & " with a Balance Due of " & l_curAmountDue
            Call LogMe(l_strTwoTabs, 451)
            l_lngResDetNo = IsQBLineInOrderDetails(l_strTxnID, r_lngResInvNo)
            If l_lngResDetNo = 0 Then
                Call GetInvoiceInfo(r_lngResInvNo, 0, l_curAmountDue, "", "", 0, "", l_objClassInfo, "Invoice", "")
                'Determine the disc class
                l_strSaveImport = g_strImportWhat
                g_strImportWhat = "Discount"
                ' The discount class defaults to element (0, 8) of the class info GetInvoiceInfo
                ' returns for the invoice. A DiscountClassRef ListID on the QB row overrides it.
                l_strClass = l_objClassInfo(0, 8)
                l_strTxnType = GetDTValue(r_tblA, "<DiscountClassRef><listID>", r_intRow)
                If l_strTxnType <> "" Then l_strClass = l_strTxnType
                Call AddCredInvoiceDetLine(r_tblA, r_intHdrRow, r_intRow, _
                        l_curDiscount, "Discount", l_strTxnID, _
                        l_strAppliedToType, r_lngResInvNo, l_lngNewResDetID, l_strClass)
                g_strImportWhat = l_strSaveImport
            Else
                l_strTwoTabs = "  Not added because already in order details"
                Call LogMe(l_strTwoTabs, 451)
            End If
        End If
        Exit Function
' Any error shows a message with Erl, and End then terminates the application.
AddResultsPayment_bad:
        MsgBox("Please report to Contoso Support: Add Payment Err: " & Erl() & " " & ErrorToString)
        End
    End Function
    ''' <summary>
    ''' Saves the jobs-to-projects choice. It then runs one import, or repeats the import for each
    ''' contact ID in a comma-separated list, limiting every run to that contact's QB ListID.
    ''' </summary>
    Private Sub cmdBegin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBegin.Click
        If cbJobsToProjects.CheckState = CheckState.Unchecked Then
            Call WriteIniParam("[QBI]", "PmtJobToProj", "N", "")
        Else
            Call WriteIniParam("[QBI]", "PmtJobToProj", "Y", "")
        End If

        If m_intAutoContactID > 0 Or (txtOnlyContactIDs.Visible And txtOnlyContactIDs.Text <> "") Then
            ' Text that contains a backslash is treated as a file path, and
            ' ReadCompareFileBalanceIDs replaces it with the IDs read from that file.
            If InStr(txtOnlyContactIDs.Text, "\") > 0 Then
                txtOnlyContactIDs.Text = ReadCompareFileBalanceIDs(txtOnlyContactIDs.Text)
                Call MyDoEvents()
            End If
            ' An unattended per-contact run ignores the text box and imports only
            ' m_intAutoContactID.
            If m_intAutoContactID > 0 Then txtOnlyContactIDs.Text = CStr(m_intAutoContactID)
            txtOnlyContactIDs.Text = Trim(txtOnlyContactIDs.Text)
            ' A trailing comma lets each pass cut up to and including the next comma. "12, 34"
            ' becomes "12, 34,"; the first pass reads 12 and leaves " 34,", and the second reads
            ' 34 and leaves an empty string, which ends the loop.
            If Strings.Right(txtOnlyContactIDs.Text, 1) <> "," Then
                txtOnlyContactIDs.Text = txtOnlyContactIDs.Text & ","
            End If
            Do While Len(txtOnlyContactIDs.Text) > 0
                m_intAutoContactID = CInt(Val(txtOnlyContactIDs.Text))
                txtOnlyContactIDs.Text = Mid(txtOnlyContactIDs.Text, InStr(txtOnlyContactIDs.Text, ",") + 1)
                Dim l_rsName As CommonDBLayer.Arrayset = Nothing
                Call GetContactNameFromRecID(m_intAutoContactID, ",QBI_ListID ", l_rsName)
                ' The contact's QB ListID goes into m_strAutoContactListID, which limits
                ' DoPaymentImport's QB query to that customer.
                m_strAutoContactListID = l_rsName.Fields("QBI_ListID").value
                ' The start date is forced back to 1 January 1980, so the contact's whole history
                ' is fetched regardless of the last import date.
                txtLastImport.Value = CDate("01/01/1980")
                ImportPaymentsStart()
            Loop
            ' Cleared afterwards so that the next import, and the log-display test at the end of
            ' ImportPaymentsStart, see a normal all-customer run.
            m_intAutoContactID = 0
            m_strAutoContactListID = ""
        Else
            ImportPaymentsStart()
        End If

    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        g_blnExitClicked = True
        Me.Close()
    End Sub

    Private Sub cmdViewLogDet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLogDet.Click
        ' Opens log 451, the detailed per-payment log that the import routines write to alongside
        ' their summary lines.
        Call ShowTheLog(451)
    End Sub

    Private Sub cmdViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLog.Click
        Call ShowTheLog("")
    End Sub
    ''' <summary>
    ''' Records part of a QB credit memo as a Results payment of type "CrMem": against invoice
    ''' v_lngInvoiceID, or with invoice 0 for a refund or an unapplied remainder. The memo's header
    ''' row v_intHdrRow works as a scratch record, so each call overwrites the generated fields
    ''' written by the previous call for the same memo.
    ''' </summary>
    Public Function CreditTheResultsInvoice(ByVal v_lngInvoiceID As Long, _
            ByVal v_lngContactID As Long, ByRef r_tblA As DataTable, ByVal v_intHdrRow As Integer, _
            ByVal v_curAmount As Decimal, Optional ByVal v_strMemoOverride As String = "") As Double
        Dim l_strSQL2 As String
        Dim l_lngPaymentID As Long
        Dim l_strSQL As String
        Dim l_strCustomerName As String, l_strResPayTypeID As String
        Dim l_strTxnDate As String
        Dim l_strTxnNo As String, l_strSaveImport As String
        Dim l_curDiscount As Decimal
        Dim l_strMemo As String

        ' GenerateQBPayHeadingInfo fills contact, job and pay type on the header first, because
        ' the insert below takes them from that same row.
        Call GenerateQBPayHeadingInfo(r_tblA, v_intHdrRow, fnImportJobsAsProjects(False))

        l_strCustomerName = GetDTValue(r_tblA, GetACI("TransacCustNameTag"), v_intHdrRow)
        l_strTxnDate = GetDTValue(r_tblA, GetACI("TransacDateTag"), v_intHdrRow)
        l_strTxnNo = GetDTValue(r_tblA, GetACI("TransacNoTag"), v_intHdrRow)
        l_curDiscount = Val(NullB(GetDTValue(r_tblA, "<AppliedToTxnRet><DiscountAmount>", v_intHdrRow)))

        LogMe("  Applying Cr Memo to Invoice for " & l_strCustomerName & " on " & _
                l_strTxnDate & " Inv ID: " & v_lngInvoiceID, 400 + g_intDoingWhat)

        l_lngPaymentID = NewSeqID(CommonDB, "Results_Payments", "PaymentID", "SeqNumbers", "Results_Payments", False)
        StoreInDT(v_intHdrRow, "<GenResultsPayNo>", Trim(Str(l_lngPaymentID)), r_tblA, False)
        StoreInDT(v_intHdrRow, "<GenResultsContactID>", Trim(Str(v_lngContactID)), r_tblA, False)
        StoreInDT(v_intHdrRow, "<GenResultsInvoiceID>", Trim(Str(v_lngInvoiceID)), r_tblA, False)
        StoreInDT(v_intHdrRow, GetACI("PmtAppliedToAmt"), Trim(Str(v_curAmount)), r_tblA, False)
        StoreInDT(v_intHdrRow, "<GenResultsPayType>", "CrMem", r_tblA, False)
        StoreInDT(v_intHdrRow, GetACI("TransacNoTag"), "Cr Memo " & l_strTxnNo, r_tblA, False)
        ' The memo text depends on whether a Results invoice was given. A non-empty
        ' v_strMemoOverride, such as the refund text from ImportTheQBCreditArray, replaces either
        ' version.
        If v_lngInvoiceID > 0 Then
            l_strMemo = "QB Credit memo " & l_strTxnNo & " applied to invoice "
        Else
            l_strMemo = "Remaining QB Credit Memo " & l_strTxnNo & " not applied to any invoice "
        End If

        If v_strMemoOverride <> "" Then l_strMemo = v_strMemoOverride
        StoreInDT(v_intHdrRow, GetACI("TransMemoTag"), l_strMemo, r_tblA, False)
        StoreInDT(v_intHdrRow, "<GenDate>", VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), r_tblA, False)
        StoreInDT(v_intHdrRow, "<GenUserName>", Security.ProperUserID, r_tblA, False)

        l_strSaveImport = g_strImportWhat
        g_strImportWhat = "Payment"
        Call GetResultsSQLInsertStrings3(r_tblA, v_intHdrRow, l_strResPayTypeID, l_strSQL2, "", 0, False, "")
        g_strImportWhat = l_strSaveImport

        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strSQL = "INSERT INTO Results_Payments (" & l_strResPayTypeID & ") SELECT " & l_strSQL2 & ";"
        Else
            l_strSQL = "INSERT INTO Results_Payments (" & l_strResPayTypeID & ") VALUES (" & l_strSQL2 & ")"
        End If

        ' A zero amount is logged and not inserted. A failed insert shows a message box, but
        ' processing continues.
        If v_curAmount <> 0 Then
            LogMe("  Do insert [" & l_strSQL & "]", 1)

            LogMe("  Applying Credit Memo " & l_strTxnNo & " to Invoice " & v_lngInvoiceID _
                    & " for $" & v_curAmount, 406)
            If Not CommonDB.ExecuteSQL(l_strSQL) Then
                MsgBox("SQL Failed in CTRI: " & l_strSQL)
            End If
        Else
            LogMe("  No balance due so payment not needed", 6)
            LogMe("  No balance due so payment not needed", 406)
        End If

        ' The ancillary update runs even when no row was inserted, using the payment number stored
        ' on the header.
        Call UpdateAncillaryTablesWithPayment(r_tblA, v_intHdrRow, 0, 0, 0, 0)

    End Function
    ''' <summary>
    ''' Fetches QB transactions of one kind, "Payment" or "CreditMemo" (told apart by the first
    ''' letter), in batches of GetQBMaxRecRead records. Each batch goes to the preprocessing or
    ''' import routine, filtered between the two dates by modified or transaction date.
    ''' </summary>
    Public Sub DoPaymentImport(ByVal r_dteStartDate As Date, ByVal r_dteEndDate As Date, _
            ByVal r_strImportWhat As String, ByVal v_blnUseTransacDate As Boolean)
        Static m_intIteratorRCount As Short = 0
        Dim l_strModNewXML As String, l_strModRowXML As String
        Dim l_strStartOver As String, l_strCompDate As String, l_strModOldXML As String
        Dim m_tblA As DataTable, l_tblCredInvs As DataTable, l_strCheck As String

        l_strModNewXML = ""
        l_strModRowXML = ""
        l_strStartOver = ""
        l_strCompDate = ""
        l_strModOldXML = ""
        m_tblA = New DataTable
        l_tblCredInvs = New DataTable

        ' "Txn" or "Modified" selects which date Get25QBRecs3 filters on, and the same word
        ' appears in the progress text.
        l_strCheck = IIf(v_blnUseTransacDate, "Txn", "Modified")
        m_txtProgress.Text = ProcDisplay() & m_strPre & "retrieving " & l_strCheck & " data from QB between " _
                & r_dteStartDate & " & " & r_dteEndDate & " ..."
        Call MyDoEvents()

        g_strImportWhat = r_strImportWhat
        ' For payments, the request and row-start tags come from GetACI. For credit memos, the
        ' kind name itself is the request, and rows start at the LinkedTxn ID, or at the
        ' TransLineIDTag column when g_intAccountingProgram is non-zero.
        If Strings.Left(r_strImportWhat, 1) = "P" Then
            l_strModNewXML = GetACI("PmtAPI")
            l_strModRowXML = GetACI("PaymentNewRowTag")
        ElseIf Strings.Left(r_strImportWhat, 1) = "C" Then
            l_strModRowXML = "<LinkedTxn><TxnID>" 'Just so no issues in query
            If g_intAccountingProgram <> 0 Then l_strModRowXML = GetACI("TransLineIDTag")
            l_strModNewXML = r_strImportWhat
        End If
        ' The end date is passed as yyyy-mm-dd text.
        l_strCompDate = VB6.Format(r_dteEndDate, "yyyy-mm-dd")

        l_strModOldXML = "<" & r_strImportWhat & "LineGroupRet>"
        ' The first call opens the query with "Start"; later calls pass g_strIteratorID to
        ' continue the same iterator.
        m_intIteratorRCount = Get25QBRecs3("Transaction5", "Start", r_dteStartDate, _
                m_tblA, CShort(GetQBMaxRecRead()), l_strModRowXML, l_strModNewXML, l_strCheck, _
                l_strModOldXML, l_strCompDate, "ZZZY", m_strAutoContactListID)
        ' The loop runs while the table looks like a real batch: more than five columns, a
        ' positive record count in cell (0,0), and no "*LAST*BADS" marker in cell (0,1).
        Do While m_tblA.Columns.Count > 5 AndAlso CDbl(GetDTValue(m_tblA, 0, 0)) > 0 _
                AndAlso GetDTValue(m_tblA, 1, 0) <> "*LAST*BADS"

            If m_blnPre Then 'Preprocess each line item
                PreprocessTheQBPayArray(m_tblA, r_strImportWhat)
            Else
                If Strings.Left(r_strImportWhat, 1) = "P" Then
                    Call ImportTheQBPayArray(m_tblA)
                ElseIf Strings.Left(r_strImportWhat, 1) = "C" Then
                    Dim l_strAlreadyDone As String
                    l_strModRowXML = GetACI("CreditMemoLineTag")
                    ' ParseXMLQuery3 fills l_tblCredInvs using the CreditMemoLineTag row marker.
                    ' ImportTheQBCreditArray takes its item lines from that table.
                    Call ParseXMLQuery3(l_tblCredInvs, l_strModRowXML, False)
                    l_strAlreadyDone = ImportTheQBCreditArray(m_tblA, l_tblCredInvs)
                    ' Restock runs only when the returned text contains an "N".
                    ' RestockTheQBCreditArray reads that text one character per memo.
                    If InStr(l_strAlreadyDone, "N") > 0 Then
                        Call RestockTheQBCreditArray(l_tblCredInvs, l_strAlreadyDone)
                    End If
                    Call MyDoEvents()
                End If
            End If

            ' When g_lngIteratorRCount reports nothing left, the marker is written to cell (0,1)
            ' so the loop test fails. Otherwise the row-start tag is reset and the next batch
            ' replaces the table.
            If g_lngIteratorRCount = 0 Then
                StoreInDT(0, 1, "*LAST*BADS", m_tblA)
            Else
                If Strings.Left(r_strImportWhat, 1) = "P" Then l_strModRowXML = GetACI("PmtAppliedToID")
                If Strings.Left(r_strImportWhat, 1) = "C" Then l_strModRowXML = "<LinkedTxn><TxnID>"
                If Strings.Left(r_strImportWhat, 1) = "C" And g_intAccountingProgram <> 0 Then l_strModRowXML = GetACI("TransLineIDTag")
                m_intIteratorRCount = Get25QBRecs3("Transaction5", g_strIteratorID _
                        , r_dteStartDate, m_tblA, CShort(GetQBMaxRecRead()), _
                        l_strModRowXML, l_strModNewXML, l_strCheck, l_strModOldXML, _
                        l_strCompDate, "ZZZY", m_strAutoContactListID)
            End If

        Loop
    End Sub
    ''' <summary>
    ''' Finds the Results invoice for an applied-to row, stores its ID in
    ''' "&lt;GenResultsInvoiceID&gt;" and returns it through r_lngResInvNo.
    ''' </summary>
    Public Sub GeneratePaymentDetailFields(ByVal r_lngPaymentID As Integer, _
            ByRef r_tblA As DataTable, ByVal r_intRow As Short, ByRef r_lngResInvNo As Integer, _
            ByVal r_strTxnType As String)
        Dim l_strTempTxnID As String
        Dim l_strTempRef As String
        Dim l_lngResInvNo As Integer
        Dim l_strSaveImport As String
        Dim l_lngSaveImpExpCount As Integer
        Dim l_bytCol As Short
        Dim l_strTwoTabs As String

        On Error GoTo GeneratePaymentDetailFields_bad
        l_bytCol = WhatCol3(r_tblA, GetACI("PmtAppliedToID"), False)
        l_strTempTxnID = GetDTValue(r_tblA, l_bytCol, r_intRow)
        l_bytCol = WhatCol3(r_tblA, GetACI("PmtAppliedToRefNo"), False)
        l_strTempRef = GetDTValue(r_tblA, l_bytCol, r_intRow)
        ' Error trapping covers only the column lookups; On Error GoTo 0 sends later errors to the
        ' caller's handler.
        On Error GoTo 0
        ' Only Invoice, SalesReceipt and Charge targets are looked up. For any other type, the
        ' cell keeps whatever it already held.
        If l_strTempTxnID <> "" And (r_strTxnType = "Invoice" Or r_strTxnType = "SalesReceipt" Or r_strTxnType = "Charge") Then
            ' Abs lets a negative return count as a found invoice ID. A return of 0 means the QB
            ' invoice was never imported, and 0 is stored.
            l_lngResInvNo = Math.Abs(IsQBInvoiceInOrders(l_strTempTxnID, l_strTempRef, 0, "", "", ""))
            If l_lngResInvNo = 0 Then
                l_strSaveImport = g_strImportWhat
                l_lngSaveImpExpCount = g_lngImpExpCount
                l_lngResInvNo = 0
                l_strTwoTabs = "QB Invoice " & l_strTempRef & " has not been imported into Results."
                LogMe(l_strTwoTabs, 0)
                g_strImportWhat = l_strSaveImport
                g_lngImpExpCount = l_lngSaveImpExpCount
            End If
            StoreInDT(r_intRow, "<GenResultsInvoiceID>", CStr(l_lngResInvNo), r_tblA, False)
        End If
        ' The result is read back from the cell, so an empty or non-numeric value gives 0 through
        ' Val.
        r_lngResInvNo = CInt(Val(GetDTValue(r_tblA, "<GenResultsInvoiceID>", r_intRow)))

        Exit Sub
GeneratePaymentDetailFields_bad:
        MsgBox("Error in Generating Payment Details: line " & Erl() & " " & ErrorToString & " col: " & l_bytCol)
        ' After the message, Resume Next continues with the statement following the failing one.
        Resume Next
    End Sub
    ''' <summary>
    ''' Stamps date and user on a row and gives it a Results contact ID: row 1 looks up the
    ''' customer, and later rows copy row 1's ID. A missing contact clears m_blnGoodImport and
    ''' returns before any ID is stored.
    ''' </summary>
    Public Sub GeneratePaymentHeaderFields(ByRef r_tblA As DataTable, ByRef r_intRow As Short)
        Static l_objStopShowing As Object
        Dim l_lngContactID As Integer
        Dim l_strListID As String, l_strFullName As String

        StoreInDT(r_intRow, "<GenDate>", VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), r_tblA, False)
        StoreInDT(r_intRow, "<GenUserName>", Security.ProperUserID, r_tblA, False)
        If r_intRow = 1 Then
            l_strListID = GetDTValue(r_tblA, GetACI("TransacCustListIDTag"), 1)
            l_strFullName = GetDTValue(r_tblA, GetACI("TransacCustNameTag"), 1)
            l_lngContactID = IsQBPersonInContacts(l_strListID, l_strFullName, 0, "", False, 0, g_intAccountingProgram = 1, False)
            If l_lngContactID = 0 Then
                LogMe("Missing Result's Contact: " & l_strFullName, 0)
                ' l_objStopShowing is Static, so once the user answers No the prompt stays hidden
                ' for the rest of the session. The log line is still written every time.
                If Not l_objStopShowing Then
                    l_objStopShowing = MsgBox("Missing Result's Contact: " & l_strFullName & vbCr & "Keep showing this message?", MsgBoxStyle.YesNo) = MsgBoxResult.No
                End If
                m_blnGoodImport = False
                Exit Sub
            End If
            StoreInDT(r_intRow, "<GenResultsContactID>", l_lngContactID, r_tblA, False) 'Use only for the first row.
        Else
            l_lngContactID = GetDTValue(r_tblA, "<GenResultsContactID>", 1)
            StoreInDT(r_intRow, "<GenResultsContactID>", l_lngContactID, r_tblA, False)
        End If
        If r_intRow < 1 Then MsgBox("Unexpected error encountered in Payment Import.  Please report to Contoso Support: r_introw = " & r_intRow)

    End Sub
    ''' <summary>
    ''' Prepares a QB payment or credit memo header row for insertion. It strips the job from the
    ''' customer name, stores the contact ID (0 when the customer is not in Results) and resolves
    ''' the Results pay type into "&lt;GenResultsPayType&gt;".
    ''' </summary>
    Public Sub GenerateQBPayHeadingInfo(ByRef r_tblA As DataTable, ByRef r_intRow As Short, _
            ByVal v_blnJobsToProjects As Boolean)
        Static l_blnICalledIt As Boolean
        Dim l_strFullName As String, l_lngContactID As Integer
        Dim l_strSubLine As String, l_byLoc As Short, l_strJobName As String
        Dim l_strListID As String

        l_strSubLine = ""
        l_strListID = ""
        l_strFullName = ""
        l_strJobName = ""

        StoreInDT(r_intRow, "<GenDate>", VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), r_tblA, False)
        StoreInDT(r_intRow, "<GenUserName>", Security.ProperUserID, r_tblA, False)
        l_strListID = GetDTValue(r_tblA, GetACI("TransacCustListIDTag"), r_intRow)
        l_strFullName = GetDTValue(r_tblA, GetACI("TransacCustNameTag"), r_intRow)
        LogMe(" GQBPH: QB Full Name Prior to OWTJ [" & l_strFullName & "]", 400 + g_intDoingWhat)
        ' The job is split off only when jobs are not contacts and the name contains no " | ".
        ' OffWithTheJob returns the customer part and sets l_strJobName and l_strListID; the job
        ' name is stored only when jobs import as projects.
        If Not GetIniCheckboxBoolean("QBI_JobsAreContacts", False) And InStr(l_strFullName, " | ") = 0 Then
            l_strFullName = OffWithTheJob(l_strFullName, l_strJobName, l_strListID)
        End If
        StoreInDT(r_intRow, GetACI("TransacCustNameTag"), l_strFullName, r_tblA, False)
        If v_blnJobsToProjects Then
            StoreInDT(r_intRow, "<JobName>", l_strJobName, r_tblA, False)
        End If
        StoreInDT(r_intRow, GetACI("TransacCustListIDTag"), l_strListID, r_tblA, False)

        l_lngContactID = IsQBPersonInContacts(l_strListID, l_strFullName, 0, "", False, 0, g_intAccountingProgram = 1, False)

        StoreInDT(r_intRow, "<GenResultsContactID>", l_lngContactID, r_tblA, False)

        'QBaccountRef
        l_strListID = GetDTValue(r_tblA, GetACI("PmtMethodIDTag"), r_intRow)
        ' A payment with no QB payment method uses the configured default, read up to its first
        ' run of four spaces: "Cash    drawer" gives "Cash". A value without four spaces,
        ' including the built-in default "Check", falls back to "Check" with a one-time warning.
        If l_strListID = "" Then
            l_strSubLine = GetIniParam("[QBI]", "QBI_PayImpDfltPayType", "Check")
            l_byLoc = InStr(l_strSubLine, "    ")
            If l_byLoc > 0 Then
                l_strSubLine = Trim(Strings.Left(l_strSubLine, l_byLoc - 1))
            Else
                ' l_blnICalledIt is Static, so the warning appears once per session: as a message
                ' box in an interactive run, or as a log line when g_blnDoingAll is set.
                If Not l_blnICalledIt Then
                    l_blnICalledIt = True
                    If g_blnDoingAll = False Then
                        MsgBox("Please specify the Default QB Payment Type in the QBI Configuration screen - for now 'Check' will be used.")
                    Else
                        LogMe("Default QB Payment type set to 'Check'", 0)
                    End If
                End If
                l_strSubLine = "Check"
            End If
            If g_strImportWhat <> "CreditMemo" Then LogMe("Blank QB Payment Type set to " & l_strSubLine & " for " & l_strFullName & " on " & GetDTValue(r_tblA, GetACI("TransacDateTag"), r_intRow), 0)
        Else
            ' Otherwise the QB method ListID is mapped to a Results pay type. An empty result also
            ' becomes "Check".
            l_strSubLine = Trim(IsQBPayTypeIDInResults(l_strListID))
        End If
        If l_strSubLine = "" Then l_strSubLine = "Check"
        StoreInDT(r_intRow, "<GenResultsPayType>", l_strSubLine, r_tblA, False)

    End Sub
    ''' <summary>
    ''' Runs a full payment import from the form's settings: an optional preprocessing pass, then
    ''' the import pass. Afterwards it saves today as the last payment import date in the INI file
    ''' and refreshes the desktop menu dates. In each pass, credit memos are processed before
    ''' payments unless cbSkipCreditMemos is checked.
    ''' </summary>
    Public Sub ImportPaymentsStart()
        Dim l_strIniAppName As String
        Dim l_intAns As Integer
        Dim l_strFileName As String
        Dim l_strTmp As String

        g_strImportWhat = "Payment"
        EnsureNecessaryProducts()

        cmdViewLog.Visible = False
        cmdViewLogDet.Visible = False
        cmdViewLogDet.Visible = False
        txtProgress.Visible = True
        txtProgress.Text = "Starting..."
        lblProgressLbl.Visible = True

        ' m_txtProgress must point at the text box before DoPaymentImport writes progress through
        ' it.
        m_txtProgress = txtProgress
        m_blnPre = True
        m_dteLastImport = txtLastImport.Value
        m_blnGoodImport = True
        m_strWhatsWrong = ""

        ' Empty entries first separate this run from earlier ones in logs 0, 7 and 451.
        Call LogMe("", 0)
        Call LogMe("", 7)
        Call LogMe("", 451)

        l_strTmp = IIf(cbUseTransacDate.Checked, "transaction", "modified")
        l_strTmp = "Import Payments started with To/From " & l_strTmp & " dates " & txtLastImport.Text & " " & dtmEndDate.Text
        l_strTmp = l_strTmp & " Preprocessing = " & CheckedToYN(CInt(cbPreprocess.CheckState)) & " by " & Security.ProperUserID
        l_strTmp = l_strTmp & " on"
        LogMe(l_strTmp, 0)
        LogMe(l_strTmp, 7)
        LogMe(l_strTmp, 451)

        If cbPreprocess.CheckState Then
            m_strPre = "Pre-process: "
            Call LogMe("Payment Pre-processing started", 0)

            If cbSkipCreditMemos.CheckState = CheckState.Unchecked Then _
                    Call DoPaymentImport(txtLastImport.Value, dtmEndDate.Value _
                    , "CreditMemo", cbUseTransacDate.Checked)

            Call DoPaymentImport(txtLastImport.Value, dtmEndDate.Value, "Payment", _
                    cbUseTransacDate.Checked)

            ' If the pass found any problem, the list is written to a file, the user may open it
            ' in Notepad, and the method returns without importing anything.
            If Not m_blnGoodImport Then
                l_strFileName = WriteErrorFile(m_strWhatsWrong)
                l_intAns = MsgBox("The data exceptions errors are in a file.  Click Yes to see that file: " & vbCr & m_strWhatsWrong, vbYesNo)
                If l_intAns = vbYes Then Call Shell("Notepad """ & l_strFileName & """", AppWinStyle.NormalFocus, False, -1)
                Call LogMe("Pre-processing failed on", 0)
                txtProgress.Text = "Finished.  Pre-processing failed.  To do the import anyway, uncheck the Do Preprocessing box and click Begin."
                Exit Sub
            End If
            Call LogMe("Pre-processing succeeded", 0)
        End If

        ' Preprocessing is switched off and the flag and counters are reset before the real pass.
        ' g_lngImpExpCount counts the payments added and appears in the completion messages.
        m_strPre = ""
        m_blnPre = False

        m_blnGoodImport = True

        g_lngImpExpCount = 0
        g_lngImpExpProc = 0
        Call LogMe("Starting payment import on", 0)

        If Not cbSkipCreditMemos.Checked Then Call DoPaymentImport(txtLastImport.Value, _
                dtmEndDate.Value, "CreditMemo", cbUseTransacDate.Checked)
        Call DoPaymentImport(txtLastImport.Value, dtmEndDate.Value, "Payment", _
                cbUseTransacDate.Checked)

        Call LogMe("Import Payments and Credits (" & g_lngImpExpCount & " records) completed on", 0)
        Call LogMe("Import Payments and Credits (" & g_lngImpExpCount & " records) completed on", 451)
        Call LogMe("", 0)
        Call LogMe("", 451)

        m_txtProgress.Text = "Import Completed (" & g_lngImpExpCount & " records imported)."
        System.Windows.Forms.Application.DoEvents()

        ' g_strImportWhat is forced back to "Payment" so the INI key becomes
        ' "QBI_LastPaymentImportDate".
        g_strImportWhat = "Payment"
        l_strIniAppName = "QBI_Last" & g_strImportWhat & "ImportDate"
        Call WriteIniParam("[QBI]", l_strIniAppName, VB6.Format(Now(), "yyyy/mm/dd"), "")

        QBIDesktopForm.UpdateMenuButtonDates(g_intDoingWhat)

        ' On success the log buttons are shown; on failure the progress controls are hidden.
        If m_blnGoodImport Then
            cmdViewLog.Visible = True
            cmdViewLogDet.Visible = True
            cmdViewLogDet.Visible = True
        Else
            txtProgress.Visible = False
            lblProgressLbl.Visible = False
        End If

        ' The log is shown only for an interactive single run, never during g_blnDoingAll or a
        ' per-contact loop.
        If g_blnDoingAll = False And m_intAutoContactID = 0 Then
            Call ShowTheLog(400 + g_intDoingWhat)
            If g_blnImportantMsg Then Call ShowImportantMessage()
        End If

    End Sub
    ''' <summary>
    ''' Imports a batch of QB credit memos in two phases. Phase one walks r_tblA: for each memo not
    ''' already in Results and not excluded, it turns linked invoices and refunds into "CrMem"
    ''' payments through CreditTheResultsInvoice and keeps a note block per memo in l_av. Phase two
    ''' negates quantities and amounts in r_tblInv, imports each memo as a negative Results invoice,
    ''' pays it off with PayTheResultsCreditMemo and writes the notes into that order.
    ''' </summary>
    Public Function ImportTheQBCreditArray(ByRef r_tblA As DataTable, ByVal r_tblInv As DataTable) As String
        Dim lngPayContactId As Integer
        Dim l_lngCredItems As Integer
        Dim l_strAlreadyDone As String
        Dim l_blnNoInvItems As Boolean
        Dim l_blnClip As Boolean
        Dim l_intTxnRow As Integer
        Dim l_intHdrRow As Integer
        Dim l_intEndInvRow As Integer
        Dim l_strTempStr As String
        Dim l_strTempTxnID As String
        Dim l_datModDate As Date
        Dim l_datTxnDate As Date
        Dim l_currCreditTotal As Double
        Dim l_tblOrderDet As DataTable = New DataTable
        Dim l_lngTotAmt As Integer
        Dim l_lngTaxTot As Integer
        Dim l_lngAmount As Integer
        Dim l_lngItemAmount As Integer
        Dim l_lngItemQyt As Integer
        Dim l_strResTxnNo As String
        Dim l_currAmount As Decimal
        Dim l_strCustomerName As String
        Dim l_strListID As String
        Dim l_strSubLine As String
        Dim l_strTemp As String
        Dim l_lngInvoiceID As Long
        Dim l_lngResInvID As Long
        Dim l_strHReaso As String
        Dim l_av(0) As String
        Dim l_strClassId As String

        On Error GoTo ImportTheQBCrItems_bad

        ImportTheQBCreditArray = ""
        l_blnClip = False

        ' ------ MAIN LOOP CREDIT IMPORT STARTS HERE

        g_strTrueImport = "Credit Memo"
        l_lngCredItems = 0
        l_intTxnRow = 1
        l_strTempStr = "CreditMemo"
        ' The loop ends at the record count or at the first row with no customer name.
        Do While l_intTxnRow <= Val(GetDTValue(r_tblA, 0, 0)) AndAlso GetDTValue(r_tblA, GetACI("TransacCustNameTag"), l_intTxnRow) > ""
1000:
            l_strTempTxnID = GetDTValue(r_tblA, GetACI("TransIDTag"), l_intTxnRow)
            l_strResTxnNo = GetDTValue(r_tblA, GetACI("TransacNoTag"), l_intTxnRow)
            ' Only the first ten characters of each date text are converted, which drops any time
            ' part.
            l_datModDate = CDate(Strings.Left(GetDTValue(r_tblA, GetACI("ModDateTag"), l_intTxnRow), 10))
            l_datTxnDate = CDate(Strings.Left(GetDTValue(r_tblA, GetACI("TransacDateTag"), l_intTxnRow), 10))
            l_currCreditTotal = Val(GetDTValue(r_tblA, GetACI("TransTotAmtTag"), l_intTxnRow))
1100:
            l_strListID = GetDTValue(r_tblA, GetACI("TransacCustListIDTag"), l_intTxnRow)
            l_strCustomerName = GetDTValue(r_tblA, GetACI("TransacCustNameTag"), l_intTxnRow)
            lngPayContactId = IsQBPersonInContacts(l_strListID, l_strCustomerName, 0, "", False, 0, g_intAccountingProgram = 1, False)
1200:
            l_blnNoInvItems = False

            ' A Results order that already carries this memo's TxnID means the memo was imported
            ' before. Its links are still walked, but nothing is written.
            l_lngResInvID = IsQBInvoiceInOrders(l_strTempTxnID, "-xXx-^&^", 0, "", "", "")
            If l_lngResInvID > 0 Then
                l_strTemp = "QB Credit Memo " & l_strResTxnNo & " for " & l_strCustomerName _
                        & " is skipped.  Already in Results, Inv ID: " & l_lngResInvID
                LogMe(l_strTemp, 400 + g_intDoingWhat)
                l_blnNoInvItems = True
            End If
            ' A customer on the no-import list also sets the skip flag, so the memo's links are
            ' walked without writing anything.
            If IsCustomerInExcludeImportList(GetDTValue(r_tblA, GetACI("TransacCustNameTag"), l_intTxnRow)) Then
                l_strTemp = "  Skipping credit memo " & l_strResTxnNo & " because customer " & GetDTValue(r_tblA, GetACI("TransacCustNameTag"), l_intTxnRow) & " is in the no import list"
                Call LogMe(l_strTemp, 451)
                Call LogMe(l_strTemp, 400 + g_intDoingWhat)
                l_blnNoInvItems = True
            End If
1300:
            ' The rows after the header are the memo's linked transactions. They are read through
            ' "<LinkedTxn>"-prefixed columns until a row has no LinkedTxn TxnID.
            l_strTempStr = "<LinkedTxn>"
            l_intHdrRow = l_intTxnRow
            l_intTxnRow = l_intTxnRow + 1
            l_strSubLine = GetDTValue(r_tblA, "<LinkedTxn><TxnID>", l_intTxnRow)
            l_lngCredItems = l_lngCredItems + 1
            ' l_av holds one block of note text per memo, indexed by the memo's position in the
            ' batch, and grows ten slots at a time.
            If l_lngCredItems > UBound(l_av) Then
                ReDim Preserve l_av(l_lngCredItems + 10)
            End If
1400:
            Do While l_strSubLine <> ""
                If Not l_blnNoInvItems Then 'Import the payment, find the invoice and set the payment against the invoice
                    l_strHReaso = GetDTValue(r_tblA, l_strTempStr & GetACI("TransacNoTag"), l_intTxnRow)
                    l_strClassId = GetDTValue(r_tblA, l_strTempStr & "<TxnType>", l_intTxnRow)
                    l_strTempTxnID = GetDTValue(r_tblA, l_strTempStr & GetACI("TransIDTag"), l_intTxnRow)
                    ' Invoice links are applied to the Results invoice found by the linked QB
                    ' TxnID or ref number, and only when the customer is a Results contact.
                    If l_strClassId = "Invoice" And lngPayContactId > 0 Then
1500:
                        l_lngInvoiceID = Math.Abs(IsQBInvoiceInOrders(l_strTempTxnID, l_strHReaso, 0, "", "", ""))
                        ' The linked amount is negated and subtracted from the memo total: a total
                        ' of 100 with a linked amount cell of -60 gives l_currAmount 60 and leaves
                        ' 40. When the invoice is not yet in Results, the amount is only noted and
                        ' stays in the remaining total.
                        l_currAmount = -CDbl(GetDTValue(r_tblA, l_strTempStr & "<Amount>", l_intTxnRow))
                        If l_lngInvoiceID = 0 Then
                            l_strTemp = "Import of Credit Memo " & l_strResTxnNo & " will be off because QB invoice # " & l_strHReaso & " was not yet imported for " & l_strCustomerName
                            LogMe(l_strTemp, 0)
                            l_strAlreadyDone = "Credit QB Invoice No. " & l_strHReaso & " (Invoice not yet in Results) for $" & Format(l_currAmount, "#,##0.00")
                            l_av(l_lngCredItems) = l_av(l_lngCredItems) & l_strAlreadyDone & vbNewLine
                        Else
                            l_strAlreadyDone = "Credit QB Invoice No. " & l_strHReaso & " (Results ID " & l_lngInvoiceID & ") for $" & Format(l_currAmount, "#,##0.00")
                            l_av(l_lngCredItems) = l_av(l_lngCredItems) & l_strAlreadyDone & vbNewLine
                            l_currCreditTotal = l_currCreditTotal - l_currAmount
                            Call CreditTheResultsInvoice(l_lngInvoiceID, lngPayContactId, r_tblA, l_intHdrRow, l_currAmount, "")
                        End If
                    Else
1600:
                        If lngPayContactId = 0 Then
                            LogMe("Can't import Credit Memo " & l_strResTxnNo & " because customer is not in Results: " & l_strCustomerName, 0)
                        Else
                            LogMe("Why is Credit Memo " & l_strResTxnNo & " crediting type: " & l_strClassId, 0)
                            ' Links of type Check, or any type containing "Refund", become a
                            ' refund payment with invoice 0 at the cell's own amount. These do not
                            ' reduce the remaining total.
                            If l_strClassId = "Check" Or InStr(l_strClassId, "Refund") > 0 Then
                                l_currAmount = CDec(GetDTValue(r_tblA, l_strTempStr & "<Amount>", l_intTxnRow))
                                Call CreditTheResultsInvoice(0, lngPayContactId, r_tblA, l_intHdrRow, l_currAmount, "Refund from Credit Memo " & l_strHReaso)
                                l_strAlreadyDone = "Refund (Results ID " & l_lngInvoiceID & ") for $" & Format(l_currAmount, "#,##0.00")
                                l_av(l_lngCredItems) = l_av(l_lngCredItems) & l_strAlreadyDone & vbNewLine
                            End If
                        End If
                    End If
                End If
                l_intTxnRow = l_intTxnRow + 1
                l_strSubLine = GetDTValue(r_tblA, "<LinkedTxn><TxnID>", l_intTxnRow)
            Loop
1700:
            ' Whatever is left of the memo total becomes a payment with invoice 0; the 40 from the
            ' example above would be recorded here. This step is skipped for
            ' g_intAccountingProgram 1, for skipped memos and for unknown customers.
            If l_currCreditTotal <> 0 And l_blnNoInvItems = False And g_intAccountingProgram <> 1 And lngPayContactId > 0 Then
                l_strAlreadyDone = "Payment from contact for remaing amount not invoiced: $" & Format(l_currCreditTotal, "#,##0.00")
                l_av(l_lngCredItems) = l_av(l_lngCredItems) & l_strAlreadyDone & vbNewLine
                Call CreditTheResultsInvoice(0, lngPayContactId, r_tblA, l_intHdrRow, CDec(l_currCreditTotal), "")
            End If
        Loop
        '------- END OF THE READ
1800:
        'Pre assemble all invoice line item and tax information the same way payments do so the procedure to create invoices can be used
        l_lngTaxTot = WhatCol3(r_tblInv, GetACI("TransTaxTotalTag"), False)
        ' The column indexes of r_tblInv's total, tax and item fields are looked up once for the
        ' negation loop below.
        l_lngTotAmt = WhatCol3(r_tblInv, GetACI("TransTotAmtTag"), False)
        l_lngAmount = WhatCol3(r_tblInv, GetACI("TransAmountTag"), False)
        l_lngItemAmount = WhatCol3(r_tblInv, GetACI("TransItemAmountTag"), False)
        l_lngItemQyt = WhatCol3(r_tblInv, GetACI("TransItemQtyTag"), False)
1900:
        ' Each memo's header tax total and total amount, and each item line's quantity and amount,
        ' are negated so the invoice importer builds a negative order. Quantity 3 and amount 45
        ' become -3 and -45; a non-numeric item cell becomes empty.
        l_intTxnRow = 1 : l_strTempStr = "CreditMemo"
        Do While l_intTxnRow < Val(GetDTValue(r_tblInv, 0, 0))
            ' FindInvEndRow gives the last row of the memo that starts at l_intTxnRow.
            l_intEndInvRow = QBIImportInvoicesForm.FindInvEndRow(r_tblInv, l_intTxnRow, l_blnClip, l_strTempStr)
            l_strTempTxnID = GetDTValue(r_tblInv, GetACI("TransIDTag"), l_intTxnRow)
            StoreInDT(l_intTxnRow, l_lngTaxTot, CStr(-Val(GetDTValue(r_tblInv, l_lngTaxTot, l_intTxnRow))), r_tblInv)
            StoreInDT(l_intTxnRow, l_lngTotAmt, CStr(-Val(GetDTValue(r_tblInv, l_lngTotAmt, l_intTxnRow))), r_tblInv)
            l_intTxnRow = l_intTxnRow + 1
            Do Until l_intTxnRow > l_intEndInvRow
                StoreInDT(l_intTxnRow, l_lngItemQyt, CStr(IIf(IsNumeric(GetDTValue(r_tblInv, l_lngItemQyt, l_intTxnRow)), -Val(GetDTValue(r_tblInv, l_lngItemQyt, l_intTxnRow)), "")), r_tblInv)
                StoreInDT(l_intTxnRow, l_lngItemAmount, CStr(IIf(IsNumeric(GetDTValue(r_tblInv, l_lngItemAmount, l_intTxnRow)), -Val(GetDTValue(r_tblInv, l_lngItemAmount, l_intTxnRow)), "")), r_tblInv)
                l_intTxnRow = l_intTxnRow + 1
            Loop
        Loop
2000:
        l_lngCredItems = 0
        l_intTxnRow = 1 : l_strTempStr = "CreditMemo"
        ' Notes are matched to memos by position: l_lngCredItems restarts at 0 and rises once per
        ' memo, as in phase one. Both tables must therefore list the same memos in the same order.
        Do While l_intTxnRow < Val(GetDTValue(r_tblInv, 0, 0))
            l_strResTxnNo = GetDTValue(r_tblInv, GetACI("TransacNoTag"), l_intTxnRow)
            l_datModDate = CDate(Strings.Left(GetDTValue(r_tblInv, GetACI("ModDateTag"), l_intTxnRow), 10))
            l_datTxnDate = CDate(Strings.Left(GetDTValue(r_tblInv, GetACI("TransacDateTag"), l_intTxnRow), 10))
            l_lngCredItems = l_lngCredItems + 1
2100:
            l_strTempTxnID = GetDTValue(r_tblInv, GetACI("TransIDTag"), l_intTxnRow)
            ' Memos already in Results are skipped here, as in phase one.
            l_lngResInvID = IsQBInvoiceInOrders(l_strTempTxnID, "-xXx-^&^", 0, "", "", "")
            l_blnNoInvItems = l_lngResInvID > 0
2200:
            l_strTempStr = "CreditMemo"
            l_intEndInvRow = QBIImportInvoicesForm.FindInvEndRow(r_tblInv, l_intTxnRow, l_blnClip, l_strTempStr)

            l_blnClip = False
            If l_blnNoInvItems = False Then
                LogMe("Ref # " & l_strResTxnNo & " mod date " & l_datModDate & " Transaction Date " & l_datTxnDate, 6)
                LogMe("Ref # " & l_strResTxnNo & " mod date " & l_datModDate & " Transaction Date " & l_datTxnDate, 406)
                LogMe("Ref # " & l_strResTxnNo & " mod date " & l_datModDate & " Transaction Date " & l_datTxnDate, 7)
                LogMe(m_blnPre & " Create Neg S.O. CM Ref # " & l_strResTxnNo, 6)
            End If

            txtProgress.Text = ProcDisplay() & " Process SO for CM Ref # " & l_strResTxnNo & " ..."
            Call MyDoEvents()
2300:
            ' Importing with the kind "Invoice" lets QBIImportInvoicesForm build the Results order
            ' from the negated lines.
            l_strTempStr = "Invoice"
            If m_blnPre And l_blnNoInvItems = False Then
                Call QBIImportInvoicesForm.PreprocessTheQBInvoice(r_tblInv, l_intTxnRow, l_intEndInvRow)
            End If
            If m_blnPre = False And l_blnNoInvItems = False Then
                Call QBIImportInvoicesForm.ImportTheQBInvoiceListArray(r_tblInv, l_tblOrderDet, l_strTempStr, l_intTxnRow, l_intEndInvRow, GetACI("TransacCustNameTag"), txtProgress, l_lngResInvID)
2400:
                ' A new negative invoice is settled by a payment of its balance due through
                ' PayTheResultsCreditMemo. The memo's notes from phase one then replace the
                ' order's Notes field.
                If l_lngResInvID > 0 Then
                    Call PayTheResultsCreditMemo(l_lngResInvID, r_tblInv, l_intTxnRow)
                End If
                If l_lngCredItems > UBound(l_av) Then
                    ReDim Preserve l_av(l_lngCredItems + 10)
                End If
                Call SetTheInvNotesField(l_lngResInvID, l_av(l_lngCredItems))
            End If
            l_intTxnRow = l_intEndInvRow + 1
2500:
        Loop
2600:
        g_strTrueImport = ""
        Exit Function
' Errors show a message and Resume Next continues with the next statement. The numbered labels let
' Err.Erl report the section that was running.
ImportTheQBCrItems_bad:
        MsgBox("Error in Import QB Credits: " & Err.Erl & " " & Err.Description)
        Resume Next
    End Function
    ''' <summary>
    ''' Imports a batch of QB payments. For each payment header it prepares the header, ties
    ''' existing Results rows to QB detail lines, and adds one Results payment per applied-to row
    ''' through AddResultsPayment. When the INI option allows, it also adds or updates a separate
    ''' unapplied payment for the amount not applied.
    ''' </summary>
    Public Sub ImportTheQBPayArray(ByRef r_tblA As DataTable)
        Dim l_strListID As String = ""
        Dim l_strQBPayID As String
        Dim l_strQBRefNo As String
        Dim l_intTxnRow As Short
        Dim l_lngRetVal As Integer
        Dim l_lngResOldInvNo As Integer
        Dim l_strTxnDate As Date
        Dim l_curTxnAmt As Decimal
        Dim l_lngInvcReturn As Integer
        Dim l_strCurrentTxnName As String
        Dim l_strSubLine As String = ""
        Dim l_strTempTxnID As String
        Dim l_strTempStr As String
        Dim l_strSQL As String
        Dim l_intStoreIt As Short
        Dim l_strInvoiceID As String
        Dim l_strAddEdit As String
        Dim l_curAmountDue As Decimal
        Dim l_curPayment As Double
        Dim l_dblOldAmt As Double

        ' ------ MAIN LOOP PAYMENTS IMPORT STARTS HERE
1000:
        On Error GoTo ImportTheQBPayArray_bad
        l_intTxnRow = 1
        ' -- Outer loop for payments
        Do While l_intTxnRow <= Val(GetDTValue(r_tblA, 0, 0)) AndAlso GetDTValue(r_tblA, GetACI("TransacCustNameTag"), l_intTxnRow) > ""
1100:
            l_strCurrentTxnName = GetDTValue(r_tblA, GetACI("TransacCustNameTag"), l_intTxnRow)
            l_strListID = ""
            LogMe(" ITQBP: QB Full Name Prior to OWTJ [" & l_strCurrentTxnName & "]", 400 + g_intDoingWhat)
            ' The job is split from the name only when jobs are not contacts. A ListID returned by
            ' OffWithTheJob replaces the header's customer ListID; the stripped name is not stored
            ' here, because GenerateQBPayHeadingInfo splits and stores it again.
            If fnJobsAreContacts(False) = False Then
                l_strCurrentTxnName = OffWithTheJob(l_strCurrentTxnName, l_strSubLine, l_strListID)
            End If
1200:
            If l_strListID <> "" Then
                StoreInDT(l_intTxnRow, GetACI("TransacCustListIDTag"), l_strListID, r_tblA, False)
            End If
1302:
            l_strTxnDate = GetDTValue(r_tblA, GetACI("TransacDateTag"), l_intTxnRow)
1305:
            l_curTxnAmt = Val(GetDTValue(r_tblA, GetACI("TransTotAmtTag"), l_intTxnRow))
            l_strQBRefNo = GetDTValue(r_tblA, GetACI("PaymentNoTag"), l_intTxnRow)
            l_strQBPayID = GetDTValue(r_tblA, GetACI("TransIDTag"), l_intTxnRow)
            m_txtProgress.Text = ProcDisplay() & "Payment from: " & l_strCurrentTxnName & " on " & VB6.Format(l_strTxnDate, "Short Date") & " for $" & l_curTxnAmt
            Call MyDoEvents()

            LogMe("Try: [" & m_txtProgress.Text & "]QBListID[" & l_strQBPayID & "]", 1)
            LogMe("--", 451)
            LogMe("Try: [" & m_txtProgress.Text & "]QBListID[" & l_strQBPayID & "]", 451)
1400:
            l_strTempTxnID = GetDTValue(r_tblA, GetACI("TransIDTag"), l_intTxnRow)

            ' Payments whose TxnID begins "Import From Results", or whose customer is on the
            ' no-import list, are skipped together with their applied rows.
            If Strings.Left(l_strTempTxnID, 19) = "Import From Results" Or IsCustomerInExcludeImportList(GetDTValue(r_tblA, GetACI("TransacCustNameTag"), l_intTxnRow)) Then
                'implies it was created in Results and should already be in the payments array

                If Strings.Left(l_strTempTxnID, 19) = "Import From Results" Then
                    Call LogMe("  Skipping because payment was imported from Results", 451)
                Else
                    l_strTempStr = "  Skipping payment because customer " & GetDTValue(r_tblA, GetACI("TransacCustNameTag"), l_intTxnRow) & " is in the no import list"
                    Call LogMe(l_strTempStr, 451)
                    Call LogMe(l_strTempStr, 400 + g_intDoingWhat)
                End If
                ' Under this revision test, and when a job part was split off, the existing
                ' Results payment for this QB TxnID gets the job text as its CategoryCode. The
                ' text is cut at the first dash and then to 15 characters, so "Roof-North" becomes
                ' "Roof".
                If My.Application.Info.Version.Revision = 666 And l_strSubLine <> "" Then
                    Call IsQBPaymentInPayments(l_strQBPayID, Nothing)
                    l_lngInvcReturn = IsQBPaymentInPayments(l_strQBPayID, Nothing)
                    If InStr(l_strSubLine, "-") > 0 Then
                        Call LogMe("Note: Truncating " & l_strSubLine & " at the dash", 0)
                        Call LogMe("Note: Truncating " & l_strSubLine & " at the dash", 451)
                        l_strSubLine = Strings.Left(l_strSubLine, InStr(l_strSubLine, "-") - 1)
                    End If
                    If Len(l_strSubLine) > 15 Then
                        Call LogMe("Note: Truncating " & l_strSubLine & " at 15", 0)
                        Call LogMe("Note: Truncating " & l_strSubLine & " at 15", 451)
                        l_strSubLine = Strings.Left(l_strSubLine, 15)
                    End If
2000:
                    l_strSQL = "Update Results_payments set CategoryCode = '" & ApostropheConvert(l_strSubLine) & "'"
                    l_strSQL = l_strSQL & " Where PaymentID = " & l_lngInvcReturn
                    CommonDB.ExecuteSQL(l_strSQL)
                    Call LogMe(l_strSQL, 451)
                End If
                ' Moves past the header and every row with an applied-to ID, stopping on the next
                ' payment header.
                Do
                    l_intTxnRow = l_intTxnRow + 1
                Loop While GetDTValue(r_tblA, GetACI("PmtAppliedToID"), l_intTxnRow) <> ""
                ' Now we are on a payment semi summary line
            Else
3000:
                l_intStoreIt = l_intTxnRow
                ' l_intStoreIt keeps the header row for all the applied rows below.
                GenerateQBPayHeadingInfo(r_tblA, l_intStoreIt, fnImportJobsAsProjects(False))
3100:
                l_intTxnRow = l_intTxnRow + 1
                l_strInvoiceID = GetDTValue(r_tblA, GetACI("PmtAppliedToID"), l_intTxnRow)
3200:
                ' A payment with no applied rows is logged as not imported only when unapplied
                ' payments are turned off. The unapplied block below can still take it.
                If l_strInvoiceID = "" Then
                    If Not GetIniCheckboxBoolean("QBI_ImportUnassignedPmts", False) Then
                        LogMe("Not importing payment by " & l_strCurrentTxnName & " on " & GetDTValue(r_tblA, GetACI("TransacDateTag"), l_intTxnRow - 1) & " because it is not assigned to an invoice", 0)
                        Call LogMe("Not importing payment by " & l_strCurrentTxnName & " on " & GetDTValue(r_tblA, GetACI("TransacDateTag"), l_intTxnRow - 1) & " because it is not assigned to an invoice", 451)
                    End If
                End If
3300:
                ' For g_intAccountingProgram 0, existing Results rows for this payment are first
                ' tied to QB detail lines by amount, before any new rows are added.
                If g_intAccountingProgram = 0 Then Call FixResPaymentDetailTxnIDs(r_tblA, l_intStoreIt)
                Do While l_strInvoiceID <> ""
                    ' When g_intAccountingProgram is 1, only rows applied to an Invoice are
                    ' imported; otherwise every applied row is passed on.
                    If g_intAccountingProgram <> 1 _
                            OrElse GetDTValue(r_tblA, GetACI("PmtAppliedToType"), l_intTxnRow) = "Invoice" Then
                        l_strQBRefNo = GetDTValue(r_tblA, GetACI("PmtAppliedToRefNo"), l_intTxnRow)
3400:
                        l_lngRetVal = AddResultsPayment(r_tblA, l_intStoreIt, l_intTxnRow, l_lngResOldInvNo)

                        ' Only a positive return counts as imported. A return of 0 (skipped) or -1
                        ' (no Results invoice) leaves the counters unchanged.
                        If l_lngRetVal > 0 Then
                            g_lngImpExpCount = g_lngImpExpCount + 1
                            g_lngImpExpProc = g_lngImpExpProc + 1
                            l_strAddEdit = "ADD"
                            If cbUpdateProducts.CheckState Then
3500:
                                ' The ancillary update uses the detail row, because
                                ' AddResultsPayment stored "<GenResultsPayNo>" there.
                                Call UpdateAncillaryTablesWithPayment(r_tblA, l_intTxnRow, 0, 0, 0, 0)
                                Call GetInvoiceInfo(l_lngResOldInvNo, 0, l_curAmountDue, "", "", 0, "", Nothing, "Invoice", "")
                                l_strTempStr = "  Applied payment to Results Invoice " & l_lngResOldInvNo & " with Balance Due of " & l_curAmountDue
                                Call LogMe(l_strTempStr, 451)
                            End If
                        End If
                    End If
3600:
                    l_intTxnRow = l_intTxnRow + 1
                    l_strInvoiceID = GetDTValue(r_tblA, GetACI("PmtAppliedToID"), l_intTxnRow)
                Loop
                ' The header's unused amount, read through NullZ.
                l_curPayment = NullZ(GetDTValue(r_tblA, GetACI("PmtUnusedAmtTag"), l_intStoreIt)) 'First the headers unapplied
3700:
                ' With unapplied import turned on, the payment's unapplied Results row is looked
                ' up by QB TxnID. If there is none and the unused amount is non-zero, one is
                ' added. An existing row with a different amount is changed to the new amount, and
                ' an equal amount leaves it alone.
                If GetIniCheckboxBoolean("QBI_ImportUnassignedPmts", False) Then
                    Dim l_rsArray As CommonDBLayer.Arrayset = Nothing
                    l_strTempStr = "Select PaymentID, PaymentAmount, ContactID from Results_Payments "
                    l_strTempStr = l_strTempStr & " Where IsUnapplied = 'Y' and "
                    l_strTempStr = l_strTempStr & " QBI_TxnID = " & SQLString(l_strQBPayID)
                    CommonDB.OpenArraySet(l_strTempStr, l_rsArray)
                    l_lngInvcReturn = CInt(NullZ(l_rsArray.Fields("PaymentID").value))
                    If l_lngInvcReturn = 0 Then
3800:
                        If l_curPayment <> 0 Then
                            ' The row -1 marks the unapplied case in AddResultsPayment. The
                            ' ancillary update then uses the header row, where that case stores
                            ' "<GenResultsPayNo>".
                            l_lngRetVal = AddResultsPayment(r_tblA, l_intStoreIt, -1, -1) 'Add as unapplied
3900:
                            If l_lngRetVal > 0 Then
                                Call UpdateAncillaryTablesWithPayment(r_tblA, l_intStoreIt, 0, 0, 0, 0)
                            End If
                        End If
                    Else
4000:
                        l_dblOldAmt = l_rsArray.Fields("PaymentAmount").value
                        If l_dblOldAmt <> l_curPayment Then
                            Call ChangePaymentAmount(l_lngInvcReturn, l_curPayment, l_rsArray.Fields("ContactID").value, 0, r_tblA, -1)
                        End If
                    End If
                End If 'Import wild unassigned pmts


            End If
5000:
        Loop 'End of the payments loop
        Exit Sub
ImportTheQBPayArray_bad:
        ' The raw QB response goes to the clipboard before Resume Next continues with the
        ' following statement.
        MsgBox("Pay Array Error " & Err.Erl & " " & Err.Description & " Copying xml response to the clipboard")
        Clipboard.SetText(g_strXmlResponse)
        Resume Next
    End Sub
    ''' <summary>
    ''' Pays off the negative Results invoice made from a QB credit memo by inserting a "CrMmo"
    ''' payment equal to its balance due, and returns that balance. The contact ID is
    ''' GetInvoiceInfo's sixth output; the customer name is then taken from the row's
    ''' "&lt;FullName&gt;" column instead.
    ''' </summary>
    Public Function PayTheResultsCreditMemo(ByVal v_lngInvoiceID As Long, ByRef r_tblA As DataTable, ByVal v_intHdrRow As Integer) As Double
        Dim l_strSQL2 As String
        Dim l_curAmountPaid As Decimal
        Dim l_curAmountDue As Decimal
        Dim l_lngPaymentID As Long
        Dim l_strSQL As String
        Dim l_lngClientID As Long
        Dim l_strCustomerName As String, l_strResPayTypeID As String
        Dim l_strTxnDate As String
        Dim l_strTxnNo As String, l_strSaveImport As String
        Dim l_curDiscount As Decimal
        Dim l_lngOrderNumber As Long
        Dim l_strTemp As String

        l_curDiscount = 0 : l_strCustomerName = "" : l_strTxnDate = "" : l_strTxnNo = ""
        Call GetInvoiceInfo(v_lngInvoiceID, l_curAmountPaid, l_curAmountDue, l_strCustomerName, l_strTxnDate, l_lngOrderNumber, l_strTxnNo, Nothing, "Invoice", "")
        l_lngClientID = l_lngOrderNumber
        l_strCustomerName = GetDTValue(r_tblA, "<FullName>", v_intHdrRow)
        l_strTxnDate = GetDTValue(r_tblA, GetACI("TransacDateTag"), v_intHdrRow)
        l_curDiscount = Val(NullB(GetDTValue(r_tblA, "<AppliedToTxnRet><DiscountAmount>", v_intHdrRow)))

        l_strTemp = "  Applying payment to Cr Mem Invoice for " & l_strCustomerName & " on " & _
                l_strTxnDate & " Inv ID: " & v_lngInvoiceID
        LogMe(l_strTemp, 400 + g_intDoingWhat)

        l_lngPaymentID = NewSeqID(CommonDB, "Results_Payments", "PaymentID", "SeqNumbers", "Results_Payments", False)
        StoreInDT(v_intHdrRow, "<GenResultsPayNo>", Trim(Str(l_lngPaymentID)), r_tblA, False)
        StoreInDT(v_intHdrRow, "<GenResultsContactID>", Trim(Str(l_lngClientID)), r_tblA, False)
        StoreInDT(v_intHdrRow, "<GenResultsInvoiceID>", Trim(Str(v_lngInvoiceID)), r_tblA, False)
        StoreInDT(v_intHdrRow, GetACI("PmtAppliedToAmt"), Trim(Str(l_curAmountDue)), r_tblA, False)
        PayTheResultsCreditMemo = l_curAmountDue
        StoreInDT(v_intHdrRow, "<GenResultsPayType>", "CrMmo", r_tblA, False)
        StoreInDT(v_intHdrRow, GetACI("TransacNoTag"), "QBI-AutoCrMem-Pay", r_tblA, False)
        l_strTemp = "Payment applied to credit memo inv " & v_lngInvoiceID & " contact " & l_lngClientID & " " & l_strCustomerName
        StoreInDT(v_intHdrRow, GetACI("TransMemoTag"), l_strTemp, r_tblA, False)
        StoreInDT(v_intHdrRow, "<GenDate>", VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), r_tblA, False)
        StoreInDT(v_intHdrRow, "<GenUserName>", Security.ProperUserID, r_tblA, False)

        l_strSaveImport = g_strImportWhat
        g_strImportWhat = "Payment"
        Call GetResultsSQLInsertStrings3(r_tblA, v_intHdrRow, l_strResPayTypeID, l_strSQL2, "", 0, False, "")
        g_strImportWhat = l_strSaveImport

        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strSQL = "INSERT INTO Results_Payments (" & l_strResPayTypeID & ") SELECT " & l_strSQL2 & ";"
        Else
            l_strSQL = "INSERT INTO Results_Payments (" & l_strResPayTypeID & ") VALUES (" & l_strSQL2 & ")"
        End If

        ' A zero balance due needs no payment, so the insert is skipped; the ancillary update
        ' below still runs.
        If l_curAmountDue <> 0 Then
            l_strTemp = "  Do insert [" & l_strSQL & "]"
            LogMe(l_strTemp, 1)

            l_strTemp = "  Applying payment to Results CR Mem Invoice " & v_lngInvoiceID _
                    & " with a Balance Due of " & l_curAmountDue
            LogMe(l_strTemp, 406)
            CommonDB.ExecuteSQL(l_strSQL)
        Else
            l_strTemp = "  No balance due so payment not needed"
            LogMe(l_strTemp, 6)
            LogMe(l_strTemp, 406)
        End If
        Call UpdateAncillaryTablesWithPayment(r_tblA, v_intHdrRow, 0, 0, 0, 0)

    End Function
    ''' <summary>
    ''' Checks a batch of QB payments or credit memos without writing to the database. For each
    ''' missing pay-type mapping, customer or invoice it appends a line to m_strWhatsWrong and
    ''' clears m_blnGoodImport. Every problem of a transaction is collected rather than stopping at
    ''' the first, so a single pass lists them all.
    ''' </summary>
    Public Sub PreprocessTheQBPayArray(ByRef r_tblA As DataTable, ByVal r_strImportWhat As String, Optional ByRef r_dteImpDate As Date = Nothing)
        Dim l_curTxnAmt As Decimal
        Dim l_intContactId As Integer
        Dim l_strCurrentTxnNo As String
        Dim l_strCurrentTxnName As String
        Dim l_intTxnRow As Short
        Dim l_dteImpDate As Date
        Dim l_strMemo As String
        Dim l_strQBPayType As String, l_strQBPayTypeID As String, l_strResPayTypeID As String
        Dim l_strCurListID As String
        Dim l_strQBRefNo As String, l_strTxnType As String
        Dim l_lngRetVal As Integer
        Dim l_strSaveImport As String, l_strTwoTabs As String, l_strTempStr As String
        Dim l_strSubLine As String, l_strImp As String, l_asdf As String

        l_asdf = ""
        l_strImp = "<AppliedToTxnRet><TxnID>"
        l_strImp = "<AppliedToTxnRet>"
        ' Payment links are walked through "<AppliedToTxnRet>" columns and credit memo links
        ' through "<LinkedTxn>". l_asdf is the prefix for the ref number and type columns of the
        ' links.
        If Strings.Left(r_strImportWhat, 1) = "C" Then
            l_strImp = "<LinkedTxn><TxnID>"
            l_asdf = "<LinkedTxn>"
        End If

        ' The modified date of row 1 is shown in every progress message of the batch.
        l_dteImpDate = CDate(Strings.Left(GetDTValue(r_tblA, GetACI("ModDateTag"), 1), 10))
        l_intTxnRow = 1
        Do While l_intTxnRow <= Val(GetDTValue(r_tblA, 0, 0))
            l_strCurrentTxnNo = GetDTValue(r_tblA, GetACI("TransIDTag"), l_intTxnRow)
            l_strCurrentTxnName = GetDTValue(r_tblA, GetACI("TransacCustNameTag"), l_intTxnRow)
            m_txtProgress.Text = ProcDisplay() & "Preprocessing " & r_strImportWhat _
                    & " by " & l_strCurrentTxnName & " modified on " & l_dteImpDate
            System.Windows.Forms.Application.DoEvents()
            l_curTxnAmt = Val(GetDTValue(r_tblA, GetACI("TransTotAmtTag"), l_intTxnRow))
            l_strMemo = GetDTValue(r_tblA, GetACI("TransMemoTag"), l_intTxnRow)

            ' Transactions already in Results as a payment or an order line, or whose memo begins
            ' "Import From Results", are skipped along with all their linked rows.
            If (IsQBPaymentInPayments(l_strCurrentTxnNo, Nothing) > 0 _
                    Or IsQBLineInOrderDetails(l_strCurrentTxnNo, -1) > 0) _
                    Or ((Strings.Left(l_strMemo, 19) = "Import From Results")) Then
                'implies it was created in Results and should already be in the payments array
                Do
                    l_intTxnRow = l_intTxnRow + 1
                Loop While GetDTValue(r_tblA, l_strImp, l_intTxnRow) <> ""
                ' Now we are on a payment semi summary line
            Else
                l_strQBPayType = GetDTValue(r_tblA, "<PaymentMethodRef><FullName>", l_intTxnRow)
                ' InStr returns 0 while the pay type is absent from m_strWhatsWrong, so each
                ' unmatched pay type is reported once. After it has been listed, it is found
                ' further into the text and not checked again.
                If InStr(m_strWhatsWrong, l_strQBPayType) < 4 And l_strQBPayType <> "" Then
                    'Check pay type
                    l_strQBPayTypeID = GetDTValue(r_tblA, "<PaymentMethodRef><ListID>", l_intTxnRow)
                    l_strResPayTypeID = IsQBPayTypeIDInResults(l_strQBPayTypeID)
                    If l_strResPayTypeID = "" Then
                        m_blnGoodImport = False
                        m_strWhatsWrong = m_strWhatsWrong & "Need to match a Results Payment Type to QB Pay Type: [" & l_strQBPayType _
                                & "] for a payment by " & l_strCurrentTxnName _
                                & " for $" & l_curTxnAmt & vbNewLine
                    End If
                End If

                'Check that ListID and name are in Results
                l_strCurListID = GetDTValue(r_tblA, GetACI("TransacCustListIDTag"), l_intTxnRow)
                ' A customer missing from Results contacts is reported, but checking continues.
                l_intContactId = IsQBPersonInContacts(l_strCurListID, l_strCurrentTxnName, 0, "", False, 0, g_intAccountingProgram = 1, False)
                If l_intContactId = 0 Then
                    m_blnGoodImport = False
                    m_strWhatsWrong = m_strWhatsWrong & "Need to import QB Customer " & l_strCurrentTxnName & " into Results" & vbNewLine
                    'Go through the motions of everything so we find out if there is more than one thing wrong with the payment
                End If
                l_intTxnRow = l_intTxnRow + 1
                l_strSubLine = GetDTValue(r_tblA, l_strImp, l_intTxnRow)
                ' A transaction with no linked rows is only logged, not counted as a problem. The
                ' row index is then already on the next header.
                If l_strSubLine = "" Then
                    LogMe("Won't import " & r_strImportWhat & " by " & l_strCurrentTxnName _
                            & " on " & GetDTValue(r_tblA, GetACI("TransacDateTag"), l_intTxnRow - 1) _
                            & " because it is not applied to an invoice", 0)
                Else
                    l_strSubLine = GetDTValue(r_tblA, l_strImp, l_intTxnRow)
                    Do While l_strSubLine <> ""
                        l_strQBRefNo = GetDTValue(r_tblA, l_asdf & GetACI("TransacNoTag"), l_intTxnRow)
                        l_strTxnType = GetDTValue(r_tblA, l_asdf & "<TxnType>", l_intTxnRow)
                        ' Only Invoice links are checked, and a ref number already present
                        ' anywhere in m_strWhatsWrong is not checked again.
                        If l_strTxnType = "Invoice" And InStr(m_strWhatsWrong, l_strQBRefNo) < 3 Then
                            l_lngRetVal = IsQBInvoiceInOrders(l_strSubLine, l_strQBRefNo, 0, "", "", "")
                            If l_lngRetVal = 0 Then
                                l_strSaveImport = g_strImportWhat
                                l_strTwoTabs = "Import of Payment will fail because invoice # " & l_strQBRefNo & " was not already imported for " & l_strCurrentTxnName
                                LogMe(l_strTwoTabs, 0)
                                g_strImportWhat = l_strSaveImport

                                ' The lookup is repeated once. If it now succeeds, this is logged
                                ' as an invoice import and one is taken off both import counters;
                                ' if it fails again, the invoice is reported.
                                l_lngRetVal = IsQBInvoiceInOrders(l_strSubLine, l_strQBRefNo, 0, "", "", "")
                                If l_lngRetVal = 0 Then
                                    m_blnGoodImport = False
                                    l_strTempStr = "Need to import QB Invoice " & l_strQBRefNo & " into Results for " & l_strCurrentTxnName & " for total payment of " & l_curTxnAmt & vbNewLine
                                    m_strWhatsWrong = m_strWhatsWrong & l_strTempStr
                                Else
                                    LogMe("invoice import succeeded", 0)
                                    g_lngImpExpCount = g_lngImpExpCount - 1
                                    g_lngImpExpProc = g_lngImpExpProc - 1
                                End If
                            End If
                        End If
                        l_intTxnRow = l_intTxnRow + 1
                        l_strSubLine = GetDTValue(r_tblA, l_strImp, l_intTxnRow)
                    Loop
                End If
            End If
        Loop 'End of the line level preprocessing of the entire array

    End Sub
    ''' <summary>
    ''' Sets the title and defaults: the start date comes from QBIMain.GetLastDateImport and the end
    ''' date is one year ahead.
    ''' </summary>
    Private Sub QBIImportPaymentsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim l_blnQBFDMA As Boolean

        g_strImportWhat = "Payment"
        Me.Icon = ImportForm.Icon
        lblTitle.Text = "Import QuickBooks " & g_strImportWhat & " Data"
        If g_strImportWhat = "Payment" Then
            lblTitle.Text = GetACI("Abbreviation") & " Import QuickBooks Payment and Credit Memo Data"
        End If
        txtLastImport.Value = QBIMain.GetLastDateImport()
        cmdViewLog.Visible = False
        txtProgress.Visible = False
        lblProgressLbl.Visible = False
        dtmEndDate.Value = DateAdd(DateInterval.Year, 1, Now)

        ' cbSkipCreditMemos is shown only when the INI OneDayTest flag is Y. The contact-ID box is
        ' shown only when QBI_OneContactOnly is Y or fnDMATesting is true.
        l_blnQBFDMA = (QBIIni.GetIniParam("[QBI]", "OneDayTest", "N") = "Y")
        cbSkipCreditMemos.Visible = l_blnQBFDMA
        lblOnlyContactIDs.Visible = GetIniParam("[QBI]", "QBI_OneContactOnly", "N") = "Y" _
                Or fnDMATesting()
        txtOnlyContactIDs.Visible = lblOnlyContactIDs.Visible

        If Val(GetIniParam("[QBI]", "QBI_ProjToJob", "0")) <> 0 Then
            cbJobsToProjects.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            cbJobsToProjects.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        ' In an unattended run (g_blnDoingAll or a preset contact), the form shows itself, turns
        ' preprocessing off, runs Begin and closes. Such runs never stop for preprocessing errors.
        If g_blnDoingAll Or (m_intAutoContactID > 0) Then
            MyBase.Show()
            cbPreprocess.CheckState = System.Windows.Forms.CheckState.Unchecked
            cmdBegin_Click(cmdBegin, New System.EventArgs)
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Posts each credit memo's item lines to product records through UpdateProductsNewCreditMemo.
    ''' Memos marked done in r_strAlreadyDone are skipped; it holds one character per memo in batch
    ''' order, so "YN" skips the first memo and restocks the second.
    ''' </summary>
    Public Sub RestockTheQBCreditArray(ByRef r_tblA As DataTable, ByVal r_strAlreadyDone As String)
        Dim l_curTxnAmt As Decimal
        Dim l_strTxnDate As Date
        Dim l_strTxnID As String
        Dim l_strQBRefNo As String
        Dim l_strCustomerName As String
        Dim l_intReturn As Integer
        Dim l_intContactId As Integer
        Dim l_intTxnPassRow As Short
        Dim l_strItemName0 As String
        Dim l_intSubRow As Short, l_intStoreIt As Short
        Dim l_strSubLine As String = ""
        Dim l_strTempStr As String
        Dim l_strCheck As String
        Dim l_strCurrentTxnNo As String
        Dim l_strTxnLineID As String

        l_intSubRow = 1
        Do While l_intSubRow <= Val(GetDTValue(r_tblA, 0, 0))
            ' l_intTxnPassRow starts from its default 0, so it counts memos from 1 and picks the
            ' matching character of r_strAlreadyDone.
            l_intTxnPassRow = l_intTxnPassRow + 1

            l_strCustomerName = GetDTValue(r_tblA, GetACI("TransacCustNameTag"), l_intSubRow)
            l_strTxnLineID = ""

            LogMe(" RTQBCA: QB Full Name Prior to OWTJ [" & l_strCustomerName & "]", 400 + g_intDoingWhat)
            ' The job is always split off here. The job name is stored only when jobs import as
            ' projects, and a returned ListID replaces the header's customer ListID.
            l_strCustomerName = OffWithTheJob(l_strCustomerName, l_strSubLine, l_strTxnLineID)
            If fnImportJobsAsProjects(False) = True Then
                StoreInDT(l_intSubRow, "<JobName>", l_strSubLine, r_tblA, False)
            End If
            If l_strTxnLineID <> "" Then
                StoreInDT(l_intSubRow, GetACI("TransacCustListIDTag"), l_strTxnLineID, r_tblA, False)
            End If

            l_strTxnDate = GetDTValue(r_tblA, GetACI("TransacDateTag"), l_intSubRow)
            l_curTxnAmt = Val(GetDTValue(r_tblA, GetACI("TransTotAmtTag"), l_intSubRow))
            l_strQBRefNo = GetDTValue(r_tblA, GetACI("TransacNoTag"), l_intSubRow)
            l_strTxnID = GetDTValue(r_tblA, GetACI("TransIDTag"), l_intSubRow)

            m_txtProgress.Text = ProcDisplay() & "Credit memo restock for: " & l_strCustomerName & " on " & VB6.Format(l_strTxnDate, "Short Date") & " for $" & l_curTxnAmt
            System.Windows.Forms.Application.DoEvents()


            l_strCheck = "Cr Memo # " & l_strQBRefNo & " for " & l_strCustomerName _
                    & " on " & l_strTxnDate & " for $" & l_curTxnAmt

            l_strItemName0 = "Try: [" & m_txtProgress.Text & "]QBListID[" & l_strTxnID & "]"
            LogMe(l_strItemName0, 1)
            ' The order detail ID found for the memo's TxnID is used only in the log text below.
            l_intReturn = IsQBLineInOrderDetails(l_strTxnID, -1)

            l_strCurrentTxnNo = GetDTValue(r_tblA, GetACI("TransacCustListIDTag"), l_intSubRow)
            l_intContactId = IsQBPersonInContacts(l_strCurrentTxnNo, "xxxuyuu", 0, "", False, 0, g_intAccountingProgram = 1, False)

            l_strCheck = l_strCheck & " AT Results Order Detail ID: " & l_intReturn
            If Mid(r_strAlreadyDone, l_intTxnPassRow, 1) = "Y" Then
                l_strTempStr = "Skip restock, already in Results: " & l_strCheck
                LogMe(l_strTempStr, 7)
                ' Either way, the index moves past the header to the first row with an empty
                ' CreditMemoLineTag, which is the next memo's header.
                Do
                    l_intSubRow = l_intSubRow + 1
                Loop Until GetDTValue(r_tblA, GetACI("CreditMemoLineTag"), l_intSubRow) = ""
            Else
                l_intStoreIt = l_intSubRow
                LogMe(" Restock: " & l_strCheck, 7)
                Do
                    l_intSubRow = l_intSubRow + 1
                    l_strTempStr = GetDTValue(r_tblA, GetACI("CreditMemoLineTag"), l_intSubRow)
                    If l_strTempStr = "" Then Exit Do
                    Call UpdateProductsNewCreditMemo(r_tblA, l_intSubRow, l_intStoreIt)
                Loop
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Replaces the whole Notes field of the Results order with this InvoiceID.
    ''' </summary>
    Public Sub SetTheInvNotesField(ByVal v_lngInvoiceID As Long, ByVal l_strNotes As String)
        Dim l_strSQL As String

        l_strSQL = "UPDATE Results_Orders set Notes = " & SQLString(l_strNotes)
        l_strSQL = l_strSQL & " WHERE InvoiceID = " & v_lngInvoiceID
        CommonDB.ExecuteSQL(l_strSQL)

    End Sub
    ''' <summary>
    ''' Totals the taxable line amounts of one credit memo in r_tblInv. It finds the header row
    ''' whose TxnID matches, then adds each following line with tax code "Tax" until the next header
    ''' (a non-empty TxnID) or the record count. Lines of 40 (Tax), 10 (Non) and 5 (Tax) give 45.
    ''' The TxnID must be in the table for the first loop to stop.
    ''' </summary>
    Public Function SumTaxableAmts(ByVal r_strQBCredMemoTxnID As String, ByRef r_tblInv As DataTable) As Decimal
        Dim l_bytTxnID As Short, l_bytTotTax As Short
        Dim l_bytAmount As Short, l_intRow As Short

        l_bytTxnID = WhatCol3(r_tblInv, GetACI("TransIDTag"), False)
        l_intRow = 1

        Do While GetDTValue(r_tblInv, l_bytTxnID, l_intRow) <> r_strQBCredMemoTxnID

            l_intRow = l_intRow + 1
        Loop

        l_intRow = l_intRow + 1

        l_bytTotTax = WhatCol3(r_tblInv, "<CreditMemoLineRet><SalesTaxCodeRef><FullName>", False)
        l_bytAmount = WhatCol3(r_tblInv, "<CreditMemoLineRet><Amount>", False)

        Do While GetDTValue(r_tblInv, l_bytTxnID, l_intRow) = "" And l_intRow <= Val(GetDTValue(r_tblInv, 0, 0))
            If GetDTValue(r_tblInv, l_bytTotTax, l_intRow) = "Tax" Then
                SumTaxableAmts = SumTaxableAmts + Val(GetDTValue(r_tblInv, l_bytAmount, l_intRow))
            End If
            l_intRow = l_intRow + 1
        Loop
    End Function
    ''' <summary>
    ''' Hands a saved payment to SWJustAfterSave as an "ADD" for the payments table. The payment ID
    ''' is v_intPaymentID, or "&lt;GenResultsPayNo&gt;" on row l_intRow when it is 0. The old
    ''' contact, amount and invoice go in as before-values: all 0 for a new payment, or the previous
    ''' values when called from ChangePaymentAmount.
    ''' </summary>
    Public Sub UpdateAncillaryTablesWithPayment(ByRef r_tblA As DataTable, ByVal l_intRow As Short, Optional ByRef v_intPaymentID As Integer = 0, _
            Optional ByVal v_dblOldPaymentAmount As Double = 0, Optional ByVal v_intOldContactID As Integer = 0, _
            Optional ByVal v_intOldInvoiceID As Integer = 0)
        Dim l_intJIC As Integer
        Dim o_SW As New TorviLin.clsSW
        If v_intPaymentID = 0 Then
            l_intJIC = CInt(Val(GetDTValue(r_tblA, "<GenResultsPayNo>", l_intRow)))
        Else
            l_intJIC = v_intPaymentID
        End If
        Dim l_rs As CommonDBLayer.Arrayset = Nothing
        Call LoadNewPaymentObjSW(o_SW, l_intJIC, l_rs)
        ' The old values are zeroed before the three before-values are written, so only the
        ' arguments reach SWJustAfterSave.
        Call ZeroOldPaymentObjSW(o_SW)
        o_SW.Fields("lng_OldContactID").Value = v_intOldContactID
        o_SW.Fields("dbl_OldPaymentAmount").Value = v_dblOldPaymentAmount
        o_SW.Fields("lng_OldInvoiceID").Value = v_intOldInvoiceID
        Call SWJustAfterSave(G_con_intTablePayments, o_SW, "ADD", True)

    End Sub
    ''' <summary>
    ''' Sends a PaymentID and the contact ID from row 1 of the table to SWJustAfterSave under table
    ''' code 43, with the given activity.
    ''' </summary>
    Public Sub UpdateContactInfo(ByRef l_lngPaymentID As Object, ByRef r_tblA As DataTable, _
             ByRef r_strActivity As String)
        Dim l_strContactId As String
        Dim o_SW As New TorviLin.clsSW

        Call QBIGlobals.AddSWField(o_SW, l_lngPaymentID, "PaymentID")
        l_strContactId = GetDTValue(r_tblA, "<GenResultsContactID>", 1)
        Call QBIGlobals.AddSWField(o_SW, l_strContactId, "ContactID")
        Call SWJustAfterSave(43, o_SW, r_strActivity, True)

    End Sub
    ''' <summary>
    ''' Loads a detail line into the caller's clsSW and saves it as "ADD" under table code 45. Old
    ''' values are not zeroed here, so any already held in l_objSW are kept.
    ''' </summary>
    Public Sub UpdateProductsModifiedDetail(ByRef l_objSW As TorviLin.clsSW, ByVal l_lngDetailId As Integer)
        Dim l_rsArray As CommonDBLayer.Arrayset = Nothing

        Call LoadNewDetailsArraySet(l_objSW, l_lngDetailId, l_rsArray, "")
        Call SWJustAfterSave(45, l_objSW, "ADD", True)

    End Sub
    ''' <summary>
    ''' Builds a detail record for one credit memo item line and saves it as "CREDIT". The product
    ''' comes from the item ListID or name; quantity and total are negated, so quantity 2 with
    ''' amount 30 becomes -2 and -30. Date and contact come from the header row, tax is zero, and
    ''' InvoiceID is -999. Returns True when the saved record has an ordered date.
    ''' </summary>
    Public Function UpdateProductsNewCreditMemo(ByRef r_tblA As DataTable, ByVal r_intRow As Short, ByVal r_intHdrRow As Short) As Boolean
        Dim l_lngResContactID As Integer
        Dim l_strSubLine As String
        Dim o_SW As New TorviLin.clsSW
        Dim l_strCurrentTxnNo As String
        Dim l_strAnswer As String, l_TxnText As String
        Dim l_rsArray As CommonDBLayer.Arrayset = Nothing
        Dim l_strFullName As String, l_strListID As String

        l_strListID = GetDTValue(r_tblA, "<ItemRef><ListID>", r_intRow)
        l_strFullName = GetDTValue(r_tblA, "<ItemRef><FullName>", r_intRow)
        Call LoadProductArraySet(o_SW, l_strListID, l_strFullName, l_rsArray)

        l_strSubLine = GetDTValue(r_tblA, "<Quantity>", r_intRow)
        Call AddSWField(o_SW, -Val(l_strSubLine), "QtyOrdered")
        Call AddSWField(o_SW, -Val(l_strSubLine), "QtyShipped")

        l_strSubLine = GetDTValue(r_tblA, "<CreditMemoLineRet><Amount>", r_intRow)
        Call AddSWField(o_SW, -Val(l_strSubLine), "TotalPrice")

        l_strSubLine = GetDTValue(r_tblA, GetACI("TransacDateTag"), r_intHdrRow)
        Call AddSWField(o_SW, l_strSubLine, "OrderedDate")

        l_strCurrentTxnNo = GetDTValue(r_tblA, GetACI("TransacCustListIDTag"), r_intHdrRow)
        l_lngResContactID = IsQBPersonInContacts(l_strCurrentTxnNo, "xxxyyyy", 0, "", False, 0, g_intAccountingProgram = 1, False)
        Call AddSWField(o_SW, l_lngResContactID, "ContactID")

        Call AddSWField(o_SW, 0, "TaxAmount")
        Call AddSWField(o_SW, 0, "Taxable")

        l_TxnText = l_strFullName & " Qty: " & o_SW.Fields("QtyOrdered") & "  $" _
                & o_SW.Fields("totalprice") & "  ContactID: " & l_lngResContactID
        l_strAnswer = "   " & l_TxnText
        Call LogMe(l_strAnswer, 7)
        Call AddSWField(o_SW, -999, "InvoiceID")

        Call ZeroOldDetailsArraySet(o_SW)
        Call SWJustAfterSave(45, o_SW, "CREDIT", True)

        UpdateProductsNewCreditMemo = Not IsDBNull(o_SW.Fields("ordereddate").Value)

    End Function
    ''' <summary>
    ''' Works like UpdateProductsModifiedDetail but uses a fresh clsSW with its old values zeroed,
    ''' so the whole detail line counts as added.
    ''' </summary>
    Public Sub UpdateProductsNewDetail(ByVal l_lngNewDetailID As Integer)
        Dim l_rsArray As CommonDBLayer.Arrayset = Nothing
        Dim o_SW As New TorviLin.clsSW

        Call LoadNewDetailsArraySet(o_SW, l_lngNewDetailID, l_rsArray, "")
        Call ZeroOldDetailsArraySet(o_SW)
        Call SWJustAfterSave(45, o_SW, "ADD", True)

    End Sub
    ''' <summary>
    ''' Ties Results payment rows that have this QB TxnID but no QBI_DetailLineID to the payment's
    ''' applied-to lines by amount. Each row takes the first unused line within 0.001 and gets its
    ''' TxnID. Rows of 50 and 25 against lines A 25 and B 50 get B and A; two rows of 30 against A
    ''' 30 and B 30 get A, then B.
    ''' </summary>
    Public Sub FixResPaymentDetailTxnIDs(ByVal r_tblA As DataTable, ByVal v_intHdrRow As Integer)
        Dim r_intRow As Integer, l_datTxnModDate As Date, l_strTxnID As String, l_strSubLine As String
        Dim l_intPmts As Integer, l_pym() As QBSubPmtStruc, l_rs As CommonDBLayer.Arrayset = Nothing
        Dim l_strTwoTabs As String
        ReDim l_pym(1)

        r_intRow = v_intHdrRow 'Header
        l_strTxnID = GetDTValue(r_tblA, GetACI("TransIDTag"), v_intHdrRow)

        l_strTwoTabs = "Select PaymentID, PaymentAmount from Results_Payments WHERE QBI_TxnID = " & SQLString(l_strTxnID)
        l_strTwoTabs = l_strTwoTabs & " and QBI_DetailLineID is Null"
        CommonDB.OpenArraySet(l_strTwoTabs, l_rs)

        ' An empty result means there is nothing to match.
        If Not l_rs.EOF Then  'more than is fine, because they can add another row below as unapplied balance
            l_datTxnModDate = GetDTValue(r_tblA, GetACI("TransacDateTag"), r_intRow)
            r_intRow = r_intRow + 1
            l_strSubLine = GetDTValue(r_tblA, GetACI("PmtAppliedToID"), r_intRow)

            'Load array
            Do While l_strSubLine <> ""
                l_intPmts = l_intPmts + 1
                ' l_pym is used from index 1 and grows by a few slots whenever it is full.
                If l_intPmts > UBound(l_pym) Then ReDim Preserve l_pym(l_intPmts + 2)
                l_pym(l_intPmts).strTxnID = l_strSubLine
                l_pym(l_intPmts).strTxnType = GetDTValue(r_tblA, GetACI("PmtAppliedToType"), r_intRow)
                l_pym(l_intPmts).strQBRefNo = GetDTValue(r_tblA, GetACI("PmtAppliedToRefNo"), r_intRow)
                l_pym(l_intPmts).dteDate = GetDTValue(r_tblA, "<AppliedToTxnRet><TxnDate>", r_intRow)
                l_pym(l_intPmts).dblAmt = GetDTValue(r_tblA, GetACI("PmtAppliedToAmt"), r_intRow)
                r_intRow = r_intRow + 1
                l_strSubLine = GetDTValue(r_tblA, GetACI("PmtAppliedToID"), r_intRow)
            Loop

            Do While Not l_rs.EOF
                Dim l_dbl As Double, l_intJ As Integer
                l_dbl = l_rs.Fields("PaymentAmount").value

                For l_intJ = 1 To l_intPmts
                    If Math.Abs(l_pym(l_intJ).dblAmt - l_dbl) < 0.001 Then
                        l_strTwoTabs = "Update Results_Payments set QBI_DetailLineID = " & SQLString(l_pym(l_intJ).strTxnID)
                        l_strTwoTabs = l_strTwoTabs & " Where PaymentID = " & l_rs.Fields("PaymentID").value
                        CommonDB.ExecuteSQL(l_strTwoTabs)
                        ' The used line's amount is replaced by a value no payment is expected to
                        ' match, so one applied line is never given to two Results rows.
                        l_pym(l_intJ).dblAmt = -9998999.87654 'Can't do this again
                        Exit For
                    End If
                Next
                l_rs.MoveNext()
            Loop
        End If

    End Sub
    ''' <summary>
    ''' Updates a Results payment's amount, contact and invoice and stamps user and time. It then
    ''' reports the change to UpdateAncillaryTablesWithPayment with the previous amount, contact and
    ''' invoice as before-values. ImportTheQBPayArray calls it with invoice 0 and row -1; the row is
    ''' not read because the payment ID is passed.
    ''' </summary>
    Public Sub ChangePaymentAmount(ByVal v_intPaymentID As Integer, ByVal v_dblNewAmount As Double, _
            ByVal v_intNewContactID As Integer, ByVal v_intNewInvoiceID As Integer, _
            ByRef r_tblA As DataTable, ByVal v_intRow As Integer)
        Dim l_rsOld As CommonDBLayer.Arrayset = Nothing
        Dim l_dblOldAmount As Double, l_intOldContactID As Integer, l_intOldInvoiceID As Integer
        Dim l_strTwoTabs As String

        On Error GoTo ChangePaymentAmount_bad
        ' GetPaymentInfo returns the old amount and fills l_rsOld with the extra ContactID and
        ' InvoiceID columns requested.
        l_dblOldAmount = GetPaymentInfo(v_intPaymentID, l_rsOld, ",ContactID,InvoiceID")
        l_intOldContactID = l_rsOld.Fields("ContactID").value
        l_intOldInvoiceID = l_rsOld.Fields("InvoiceID").value

        l_strTwoTabs = "Update Results_Payments set PaymentAmount = " & v_dblNewAmount & ","
        l_strTwoTabs = l_strTwoTabs & "ContactID = " & v_intNewContactID & ", InvoiceID = " & v_intNewInvoiceID & ","
        l_strTwoTabs = l_strTwoTabs & "UpdatedBy = " & SQLString(Security.ProperUserID) & ", UpdatedOn = " & SQLDate(CInt(Sys.DB_Type), Now, Now)
        l_strTwoTabs = l_strTwoTabs & " Where PaymentID = " & v_intPaymentID
        CommonDB.ExecuteSQL(l_strTwoTabs)

        Call UpdateAncillaryTablesWithPayment(r_tblA, v_intRow, v_intPaymentID, l_dblOldAmount, l_intOldContactID, l_intOldInvoiceID)
        Exit Sub
ChangePaymentAmount_bad:
        MsgBox("Error in change payement amount: " & Err.Erl & " " & Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Reads the ImportJobsAsAssociates checkbox setting once and caches it in Static variables;
    ''' later calls return the cached value unless v_blnReset is True. The result is True only when
    ''' g_intAccountingProgram is 0 and the setting is on.
    ''' </summary>
    Public Function fnImportJobsAsAssoc(Optional ByVal v_blnReset As Boolean = False) As Boolean
        Static l_blnJobsAsAssoc As Boolean 'JobsAsAssoc
        Static l_blnLoaded As Boolean
        If l_blnLoaded = False Or v_blnReset Then
            l_blnLoaded = True
            l_blnJobsAsAssoc = g_intAccountingProgram = 0 AndAlso GetIniCheckboxBoolean("ImportJobsAsAssociates", False)
        End If
        fnImportJobsAsAssoc = l_blnJobsAsAssoc
    End Function
    ''' <summary>
    ''' Cached the same way from QBI_JobsAreContacts. ImportTheQBPayArray uses it to decide whether
    ''' to split the job from a customer name.
    ''' </summary>
    Public Function fnJobsAreContacts(Optional ByVal v_blnReset As Boolean = False) As Boolean
        Static l_blnJobsAreContacts As Boolean 'Contacts as jobs
        Static l_blnLoaded As Boolean
        If l_blnLoaded = False Or v_blnReset Then
            l_blnLoaded = True
            l_blnJobsAreContacts = g_intAccountingProgram = 0 AndAlso GetIniCheckboxBoolean("QBI_JobsAreContacts", False)
        End If
        fnJobsAreContacts = l_blnJobsAreContacts
    End Function
    ''' <summary>
    ''' Cached the same way from QBI_ProjToJob. Callers use it to decide whether the split job name
    ''' is stored in "&lt;JobName&gt;".
    ''' </summary>
    Public Function fnImportJobsAsProjects(Optional ByVal v_blnReset As Boolean = False) As Boolean
        Static l_blnProjToJob As Boolean 'ProjToJob
        Static l_blnLoaded As Boolean
        If l_blnLoaded = False Or v_blnReset Then
            l_blnLoaded = True
            l_blnProjToJob = g_intAccountingProgram = 0 AndAlso GetIniCheckboxBoolean("QBI_ProjToJob", False)
        End If
        fnImportJobsAsProjects = l_blnProjToJob
    End Function

End Class
