' Saves edits made on the remittance form back to the database, logs changes and writes one audit
' text file per department. RefreshInvoices and RefreshHeader compare each edited control's
' current value with the original kept in its Tag, write changed values with SQL UPDATE
' statements, and pass change descriptions to DORLEDEXChangeLog, which inserts an audit row for
' the receipt in txtRemitID. The audit button reads one day's payment details sorted by SplitType
' and calls AuditNewDepartment and AuditEndDepartment, so each SplitType gets its own file, opened
' before its rows and closed when the type changes or the run ends. Errors are reported in a
' message box, and most handlers then resume at the next statement.
Imports CDL = CommonDBLayer
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class DORLEDEX_Remittance
  Inherits System.Windows.Forms.Form

  Public Sub RefreshInvoices()
    Dim lngRowX As Integer, strSQL As String, lngPayID As Integer
    Dim rsPay As CDL.Arrayset
    On Error GoTo Err_PCL4

    ' Grid row N is paired with row N of m_dsInvEdit's first table to get its PaymentDetailID, so
    ' the grid and the dataset must hold the rows in the same order. Only the first txtInvCnt rows
    ' are visited.
    For lngRowX = 0 To Val(txtInvCnt.Text) - 1
      With ugInv.Rows(lngRowX)
        '6/11/10 Record when an invoice id has been removed
        If NullZ(.Cells(InvIDcol).Value) <> NullZ(.Cells(InvIDcol).Tag) _
          Or .Cells(InvAmtCol).Value <> .Cells(InvAmtCol).Tag Then
          ' A row is saved only when its invoice ID or amount differs from the Tag value it was
          ' loaded with. When NullZ of the invoice cell is 0, the detail row gets InvoiceID = 0
          ' and IsUnapplied 'Y'. Any nonzero ID gives 'N'.
          strSQL = "Update DORLEDEX_PaymentsDetail set PaymentAmount = "
          strSQL = strSQL & CDbl(MyUnformat(.Cells(InvAmtCol).Value)) & ","
          strSQL = strSQL & "InvoiceID = " & CInt(NullZ(.Cells(InvIDcol).Value)) & ", "
          strSQL = strSQL & "IsUnapplied = " & WinAPIUtilities.SQLString(IIf(NullZ(.Cells(InvIDcol).Value) = 0, "Y", "N"))
          strSQL = strSQL & ", " & fnUpdatedOnBy()
          strSQL = strSQL & " WHERE PaymentDetailID = " & m_dsInvEdit.Tables(0).Rows(lngRowX).Item("PaymentDetailID")
          Program.CommonDB.ExecuteSQL(strSQL)
          m_blnRemitChanged = True      '4/4/08 Tell WinRemit that tlb is Chged

          'Update the Results_Payment Receivable and Revenue accounts
          strSQL = "Select Results_Payments.*, DORLEDEX_PaymentsDetail.ResultsPaymentID from Results_Payments "
          ' The right join keeps the detail row even when it has no linked Results_Payments row,
          ' so ResultsPaymentID can be read either way.
          strSQL = strSQL & "Right Join DORLEDEX_PaymentsDetail On DORLEDEX_PaymentsDetail.ResultsPaymentID = Results_Payments.PaymentID"
          strSQL = strSQL & " WHERE PaymentDetailID = " & m_dsInvEdit.Tables(0).Rows(lngRowX).Item("PaymentDetailID")
          ' Both are reset before the query. If opening or reading fails and the handler resumes,
          ' lngPayID stays 0 and the linked payment is not updated with a previous row's values.
          rsPay = Nothing
          lngPayID = 0
          Program.CommonDB.OpenArraySet(strSQL, rsPay)
          lngPayID = NullZ(rsPay.Fields("ResultsPaymentID").value)
          ' Only a detail row linked to a Results_Payments row gets the linked update, the
          ' SavePayments call and a change-log entry. An unlinked row is saved above but not
          ' logged.
          If lngPayID > 0 Then
            strSQL = "UPDATE Results_Payments SET IsUnapplied = "
            strSQL = strSQL & IIf(NullZ(.Cells(InvIDcol).Value) = 0, "'Y'", "'N'") & ", "
            strSQL = strSQL & "PaymentAmount = " & CDbl(MyUnformat(.Cells(InvAmtCol).Value))
            strSQL = strSQL & " WHERE PaymentID = " & lngPayID
            Program.CommonDB.ExecuteSQL(strSQL)
            'revenue & contact

            Dim RPtemp As New TorviLin.clsSW
            ' rsPay was read before the UPDATE above, so its ProductCode, ContactID, PaymentAmount
            ' and InvoiceID are the pre-edit values passed as the Old fields. The new amount and
            ' invoice ID come from the grid.
            AddSWField(RPtemp, rsPay.Fields("ProductCode").value, "ProductCode")
            '7/4/08 Needed for recognizing the product code for update
            AddSWField(RPtemp, rsPay.Fields("ProductCode").value, "Str_OldProductCode")
            AddSWField(RPtemp, rsPay.Fields("ContactID").value, "ContactID")
            '7/4/08 Needed for recognizing the contactid for revreclist update
            AddSWField(RPtemp, rsPay.Fields("ContactID").value, "LnG_OldContactID")
            AddSWField(RPtemp, .Cells(InvAmtCol).Value, "PaymentAmount")
            '3/9/10 Needed to get the correct rev #
            AddSWField(RPtemp, rsPay.Fields("PaymentAmount").value, "Dbl_oldPaymentAmount")
            AddSWField(RPtemp, NullZ(.Cells(InvIDcol).Value), "InvoiceID")
            '7/4/08 Needed for recognizing the invoiceid for revreclist update
            AddSWField(RPtemp, rsPay.Fields("InvoiceID").value, "lnG_OldInvoiceID")
            AddSWField(RPtemp, lngPayID, "PaymentID")
            SWResults.SavePayments(RPtemp, "MODIFY")
            '3/3/10 Log the detail item changes
            Dim v_strDescr As String = "Invoice Payment Line # " & lngRowX + 1 & ", "
            ' Example: on the third grid row, with Tag 120, value 0 and an unchanged amount, the
            ' text is "Invoice Payment Line # 3, Invoice ID Changed from 120 to 0".
            If NullZ(.Cells(InvIDcol).Value) <> NullZ(.Cells(InvIDcol).Tag) Then
              '6/11/10 Say if it's cleared.
              v_strDescr = v_strDescr & "Invoice ID Changed from " & NullZ(.Cells(InvIDcol).Tag) & " to " & NullZ(.Cells(InvIDcol).Value)
            Else
              v_strDescr = v_strDescr & "Invoice ID " & .Cells(InvIDcol).Value
            End If
            If .Cells(InvAmtCol).Value <> .Cells(InvAmtCol).Tag Then
              v_strDescr = v_strDescr & " Payment Amount changed from " & .Cells(InvAmtCol).Tag & " to " & .Cells(InvAmtCol).Value
            End If
            DORLEDEXChangeLog(v_strDescr)
          End If
        End If
      End With
    Next lngRowX
    Exit Sub

Err_PCL4:
    ' The handler shows a message and stops in the debugger when fnDMATesting returns True. It
    ' then resumes at the next statement, so the remaining rows are still processed.
    MsgBox("Error in Refresh Invoices: " & Err.Description)
    If fnDMATesting() Then Stop
    Resume Next
  End Sub

  Public Sub RefreshHeader()
    Dim strSQL As String
    On Error GoTo Err_PCL14
    ' The header total and date are written every time, changed or not. Only the log entries below
    ' depend on a difference from the Tag values.
    strSQL = "Update DORLEDEX_Payments set PaymentTotalAmount = "
    strSQL = strSQL & CDbl(MyUnformat(txtTotAmt.Text))
    strSQL = strSQL & ", PaymentDate = " & SWUtilities.SQLDate(Program.Sys.DB_Type, dtmDate.Text, Nothing)
    strSQL = strSQL & ", " & fnUpdatedOnBy()
    strSQL = strSQL & " WHERE PaymentID = " & CInt(NullZ(txtRemitID.Text))

    Program.CommonDB.ExecuteSQL(strSQL)
    '2/17/10 Do some logging
    If MyVal(txtTotAmt.Text) <> MyVal(txtTotAmt.Tag) Then
      Dim v_strDescr As String = "Receipt Header Amount changed "
      v_strDescr = v_strDescr & "from " & txtTotAmt.Tag & " to " & txtTotAmt.Text
      DORLEDEXChangeLog(v_strDescr)
    End If
    ' Comparing through CDate means the same day typed in a different text form is not logged as a
    ' change.
    If CDate(dtmDate.Text) <> CDate(dtmDate.Tag) Then
      Dim v_strDescr As String = "Receipt Effective Date changed "
      v_strDescr = v_strDescr & "from " & dtmDate.Tag & " to " & dtmDate.Text
      DORLEDEXChangeLog(v_strDescr)
    End If
    Exit Sub

Err_PCL14:
    MsgBox("Error in Refread Header: " & Err.Description)
    If fnDMATesting() Then Stop
    Resume Next
  End Sub

  Public Sub DORLEDEXChangeLog(ByVal v_strDescr As String)
    Dim l_strSQL As String
    Dim lngPayID As Integer

    On Error GoTo PCL15

    ' The audit row is tied to the receipt whose ID is in txtRemitID. UpdatedBy and UpdatedOn are
    ' filled with the current user and the current time.
    lngPayID = NullZ(txtRemitID.Text)
    l_strSQL = "INSERT INTO DORLEDEX_PaymentsAudit ("
    l_strSQL = l_strSQL & "PaymentID , Description,  "
    l_strSQL = l_strSQL & "UpdatedBy, UpdatedOn) VALUES ("
    l_strSQL = l_strSQL & SWResults.SQLStuff(New String() {lngPayID, v_strDescr}, "NS")
    l_strSQL = l_strSQL & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & "," & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ") "
    Program.CommonDB.ExecuteSQL(l_strSQL)
    Exit Sub

PCL15:
    MsgBox("Error in PCL15: " & Err.Description)
    If fnDMATesting() Then Stop
    Resume Next
  End Sub

  Public Sub LockDownHeader(ByVal v_blnLock As Boolean)
    ' True makes the donor, receipt contact, payment method and check number fields read-only and
    ' disables their find, open and add buttons. False reverses this.
    txtIDDonor.ReadOnly = v_blnLock
    txtIDReceipt.ReadOnly = v_blnLock
    cmdContactFindDonor.Enabled = Not v_blnLock
    cmdContactOpenDonor.Enabled = Not v_blnLock
    cmdContactAddDonor.Enabled = Not v_blnLock
    cmdContactFindReceipt.Enabled = Not v_blnLock
    cmdContactOpenReceipt.Enabled = Not v_blnLock
    cmdContactAddReceipt.Enabled = Not v_blnLock
    cboPayMethod.Enabled = Not v_blnLock
    txtCheckNo.ReadOnly = v_blnLock
  End Sub
  Private Sub cmdAudit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAudit.Click
    Dim lngPayXact As Integer
    Dim dteAuditDate As Date
    Dim strSQL As String
    Dim rsPayments As CDL.Arrayset

    Dim strDept As String = "(*asdf888"
    Dim strChgBuf As String, intBuf As Integer

    ' The default is today. Cancelling, or entering text that is not a date, ends the audit with
    ' no files written.
    Dim strAuditDate As String = InputBox("Enter the date for the audit", "Audit Date Entry", VB6.Format(Now, "mm/dd/yy"))
    If Not IsDate(strAuditDate) Then Exit Sub
    dteAuditDate = CDate(strAuditDate)
    ' Inner joins mean only detail rows with a matching class and donor contact are listed.
    ' Sorting by SplitType first keeps each department's rows together, which the loop needs
    ' because it opens a new file each time SplitType changes.
    strSQL = "SELECT DORLEDEX_Payments.PaymentDate, DORLEDEX_PaymentsDetail.SplitType, DORLEDEX_PaymentsDetail.PaymentID, LOOKUP_CLASS.ClassDescription, DORLEDEX_Payments.PaymentTotalAmount, DORLEDEX_PaymentsDetail.PaymentAmount, DORLEDEX_Payments.DonorID, Results_Contacts.DISPLAYNAME, Results_Contacts.CITY, Results_Contacts.STATE, DORLEDEX_Payments.PaymentMethod, DORLEDEX_Payments.PaymentReference "
    strSQL = strSQL & " FROM (LOOKUP_CLASS INNER JOIN (DORLEDEX_Payments INNER JOIN DORLEDEX_PaymentsDetail ON DORLEDEX_Payments.PaymentID = DORLEDEX_PaymentsDetail.PaymentID) ON LOOKUP_CLASS.QBI_ListID = DORLEDEX_PaymentsDetail.QBI_ClassListId) "
    strSQL = strSQL & " INNER JOIN Results_Contacts ON DORLEDEX_Payments.DonorID = Results_Contacts.CONTACTID"
    strSQL = strSQL & " WHERE PaymentDate = " & SWUtilities.SQLDate(Program.Sys.DB_Type, dteAuditDate, Nothing)
    strSQL = strSQL & " ORDER BY DORLEDEX_Payments.PaymentDate, DORLEDEX_PaymentsDetail.SplitType, DORLEDEX_PaymentsDetail.PaymentID "
    On Error GoTo Err_rev8
    Dim blnOOK As Boolean = Program.CommonDB.OpenArraySet(strSQL, rsPayments)
    On Error GoTo 0
    While Not rsPayments.EOF
      ' When the first row's SplitType differs from strDept's starting value, intBuf is still 0,
      ' so AuditEndDepartment closes nothing before the first file opens.
      If rsPayments.Fields("SplitType").value <> strDept Then
        AuditEndDepartment(strDept, intBuf)
        strDept = AuditNewDepartment(rsPayments.Fields("SplitType").value, intBuf, dteAuditDate)
        lngPayXact = rsPayments.Fields("PaymentID").value
      End If
      ' Within a department, a blank line separates one payment's detail rows from the next
      ' payment's.
      If lngPayXact <> rsPayments.Fields("PaymentID").value Then
        Print(intBuf, vbCrLf)
        lngPayXact = rsPayments.Fields("PaymentID").value
      End If
      On Error GoTo Err_rev8

      ' Each detail row becomes one comma-separated line: donor ID, name, city, state, method,
      ' reference, receipt total, line amount and class.
      strChgBuf = rsPayments.Fields("DonorID").value & ","

      strChgBuf = strChgBuf & rsPayments.Fields("DisplayName").value & ","
      strChgBuf = strChgBuf & rsPayments.Fields("City").value & ","
      strChgBuf = strChgBuf & rsPayments.Fields("State").value & ","
      strChgBuf = strChgBuf & rsPayments.Fields("PaymentMethod").value & ","
      strChgBuf = strChgBuf & rsPayments.Fields("PaymentReference").value & ","
      strChgBuf = strChgBuf & VB6.Format(rsPayments.Fields("PaymentTotalAmount").value, " #,##0.00 ") & ","
      strChgBuf = strChgBuf & VB6.Format(rsPayments.Fields("PaymentAmount").value, " #,##0.00 ") & ","
      strChgBuf = strChgBuf & rsPayments.Fields("ClassDescription").value

      Print(intBuf, strChgBuf & vbCrLf)
      rsPayments.MoveNext()
    End While
    AuditEndDepartment(strDept, intBuf)
    MsgBox("Audits completed, in Documents directory")
    Exit Sub

Err_rev8:
    MsgBox("SQL Err " & Err.Description)
    ' The department file in use is closed and the audit stops.
    AuditEndDepartment(strDept, intBuf)
    Exit Sub
  End Sub

  Public Function AuditNewDepartment(ByVal v_strNewDept As String, ByRef r_intBuf As Integer, ByVal v_dteAuditDate As Date) As String
    ' FreeFile supplies an unused file number, which is handed back through r_intBuf so the caller
    ' can print to the file and later close it. Output mode replaces any earlier file of the same
    ' name, so rerunning the audit for a date rewrites its files.
    r_intBuf = FreeFile()
    Dim strFileName As String = AuditFileName(v_strNewDept, v_dteAuditDate)
    FileSystem.FileOpen(r_intBuf, strFileName, OpenMode.Output, OpenAccess.Write, OpenShare.LockReadWrite)
    Print(r_intBuf, "Department: " & v_strNewDept & "   " & VB6.Format(v_dteAuditDate, "mm/dd/yyyy") & vbCrLf)
    Print(r_intBuf, vbCrLf)
    Return v_strNewDept
  End Function

  Public Sub AuditEndDepartment(ByVal l_strLastDept As String, ByVal l_intBuf As Integer)
    ' A file number of 0 means no file has been opened yet.
    If l_intBuf > 0 Then FileClose(l_intBuf)
  End Sub

  Function AuditFileName(ByVal v_strNewDept As String, ByVal v_dteAuditDate As Date) As String
    ' The name is "Audit", then the date as yyyymmdd, then the department, then ".txt". For
    ' example, department Sales gives Audit<yyyymmdd>Sales.txt in the documents directory.
    AuditFileName = Program.Sys.Configuration.DocumentsDirectory & "\Audit" & VB6.Format(v_dteAuditDate, "yyyymmdd") & v_strNewDept & ".txt"
  End Function

  Private Sub dtmDate_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtmDate.Leave
    If IsDate(Me.dtmDate.Value) = True Then
      ' Dates on or before m_dteQBClosedOn are refused, as are invalid ones. Focus moves back to
      ' the control, but the value stays as entered.
      If Me.dtmDate.Value <= m_dteQBClosedOn Then
        MsgBox("That date is before the closed date.  Please try again.")
        Me.dtmDate.Focus()
      End If
    Else
      MsgBox("Date is invalid -- please try again")
      Me.dtmDate.Focus()
    End If
  End Sub

  Private Delegate Sub PerformAction()
End Class
