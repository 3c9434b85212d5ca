Imports CommonDBLayer
Imports Results.WinAPIUtilities
Imports Results.SWUtilities
Imports Results.QBIGlobals
Imports Results.QBIDataTable
Imports Results.QBIDAO
Imports Results.Program
Imports System.Data
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Class QBICompareForm
    Inherits System.Windows.Forms.Form

    Function TextFromResultsRec() As String
        'NOTE - Find Text from Results Rec calls this function.
        'Returning all the 'text' form the rec to display in the compare screen
        Dim l_strSQL As String = ""
        Dim l_rsSet As Arrayset = Nothing

        ' The L1 handler shows the error and resumes at the next statement, so a failure in one
        ' step does not stop the lookup.
        On Error GoTo L1
        TextFromResultsRec = ""
        ' Any record type that begins with "Contact" takes this branch, not just an exact
        ' "Contact".
        If Strings.Left(cboRecType.Text, 7) = "Contact" Then
            l_strSQL = "Select DisplayName, '' as E2, QBI_ListID as E3 from Results_Contacts where ContactID = " & Val(txtResID.Text)
        ElseIf cboRecType.Text = "Product" Then
            l_strSQL = "Select ProductCode, QBProductCode, QBI_ListID as E3 from Results_Products where ProductCode = " & SQLString(txtResID.Text) 'Product => Item code
        ElseIf cboRecType.Text = "Invoice" Then
            l_strSQL = "Select InvoiceID, QBI_QBInvoiceNo as E2, QBI_TxnID as E3 from Results_Orders where InvoiceID = " & Val(txtResID.Text)      'Invoice => Invoice number
        ElseIf cboRecType.Text = "Payment" Then
            l_strSQL = "Select PaymentID, '' as E2, QBI_TxnID as E3 from Results_Payments where PaymentID = " & Val(txtResID.Text)            'Payment => Id
        ElseIf cboRecType.Text = "Project/Customer" Then                                                                                'Project/Customer => Project code (displayname)
            l_strSQL = "Select Code, ProjectName as E2, Results_Projects.QBI_ListID as E3, DisplayName "
            l_strSQL = l_strSQL & " FROM Results_Projects LEFT JOIN Results_Contacts ON Results_Projects.CONTACTID = Results_Contacts.CONTACTID "
            l_strSQL = l_strSQL & " where Code = " & SQLString(txtResID.Text)
        ElseIf cboRecType.Text = "Purch Ord" Then
            l_strSQL = "Select PurchaseOrderID, QBI_QBOrderNo as E2, QBI_TxnID as E3 from Results_PurchaseOrders where PurchaseOrderID = " & Val(txtResID.Text)
        End If


        ' Only the query itself jumps to DB_ERROR, which exits with an empty result and leaves
        ' txtCurLink unchanged.
        On Error GoTo DB_ERROR
        If CommonDB.OpenArraySet(l_strSQL, l_rsSet) = True Then
            On Error GoTo L1
            If l_rsSet.IsEmptySet = False Then
                ' Column 2 (E3) holds the accounting link ID. It is preferred, and column 1 (E2)
                ' is the fallback text.
                If NullB(l_rsSet.Fields(2).value) <> "" Then
                    TextFromResultsRec = NullB(l_rsSet.Fields(2).value)             'Display the Results List ID
                Else
                    TextFromResultsRec = NullB(l_rsSet.Fields(1).value)             'Results List ID not found.  Display text
                End If
            End If
        End If
        On Error GoTo L1

        If TextFromResultsRec = "" Then
            MsgBox("Results ID " & txtResID.Text & " not found or has no display name")
            ' A non-empty marker is returned so the caller always gets some search text.
            TextFromResultsRec = "xxxxx"                                            'No Results id and too.
        End If

        ' For projects this overrides everything above, including the marker, with
        ' "DisplayName:Code". DisplayName comes from a LEFT JOIN and can be null.
        If cboRecType.Text = "Project/Customer" Then
            TextFromResultsRec = l_rsSet.Fields("DisplayName").value & ":" & txtResID.Text   'For Project Code, get Customer and project name
        End If

        txtCurLink.Text = NullB(l_rsSet.Fields(3).value)
        Exit Function

DB_ERROR:
        MsgBox("SQL Error " & ErrorToString() & l_strSQL)
        Exit Function
L1:
        MsgBox("error in Find, Text from Results Rec: " & Err.Description)
        Resume Next
    End Function

    Sub ValidateQBPayDate(ByRef r_dtePayDate As Date, ByVal r_strImportWhat As String, ByVal r_intOutBuf As Short)
        'Compare all the QB payments seen this day with the Results payments for this day
        Dim l_lngRow As Short
        Dim l_strCustomer As String
        Dim l_strImportWhat As String
        Dim l_strQBRefNo As String
        Dim l_strQBTxnId As String, l_lngResRec As Integer
        Dim l_curAmount As Decimal
        Dim l_dtePayDate As Date
        Dim l_strQBAppliedTo As String
        Dim l_curQBApplAmt As Decimal
        Dim l_strQBTxnType As String
        Dim l_datBuffer As Object = Nothing
        Dim l_intMaxLines As Short
        Dim l_strInsertText As String
        Dim l_tblThis As New DataTable
        Dim l_intItemsReturned As Short
        Dim l_strJobLine As String = ""
        Dim l_strRec As String
        Dim l_strParentListId As String

        l_strInsertText = ""
        l_intMaxLines = 500

        ' The first letter of the import type picks the tag that marks child lines. "P" uses
        ' AppliedToTxnRet and "C" uses LinkedTxn. Any other letter leaves it empty.
        If Strings.Left(r_strImportWhat, 1) = "P" Then l_strInsertText = "<AppliedToTxnRet><TxnID>"
        If Strings.Left(r_strImportWhat, 1) = "C" Then l_strInsertText = "<LinkedTxn><TxnID>"

        ' The query uses the global import type. The parameter only supplies the prefix letter
        ' above.
        l_strImportWhat = g_strImportWhat
        ' At most 500 lines are fetched. The day is passed both as a Date and as a yyyy-mm-dd
        ' string.
        l_intItemsReturned = Get25QBRecs3(l_strImportWhat, "", r_dtePayDate, l_tblThis, l_intMaxLines, l_strInsertText, VB6.Format(r_dtePayDate, "yyyy-mm-dd"), "", "", "ZZZY", "ZZZY", "")

        l_lngRow = 1
        ' Cell (0,0) holds the row count and data rows start at 1. Each payment header row is
        ' followed by its applied-to rows.
        While l_lngRow <= Val(GetDTValue(l_tblThis, 0, 0))                                         'While there are more payments to deal with...
            g_lngImpExpCount = g_lngImpExpCount + 1
            l_strCustomer = GetDTValue(l_tblThis, "<FullName>", l_lngRow)
            l_strParentListId = ""
            ' The customer is stored back without the job part, which is kept in <JobName>. When a
            ' parent ListID comes back, it replaces the customer ListID.
            l_strCustomer = OffWithTheJob(l_strCustomer, l_strJobLine, l_strParentListId)                       'Remove job part from customer

            StoreInDT(l_lngRow, "<CustomerRef><FullName>", l_strCustomer, l_tblThis, False)                'and put back customer value without job
            StoreInDT(l_lngRow, "<JobName>", l_strJobLine, l_tblThis, False)
            If l_strParentListId <> "" Then
                StoreInDT(l_lngRow, "<CustomerRef><ListID>", l_strParentListId, l_tblThis, False)
            End If
            l_curAmount = Val(GetDTValue(l_tblThis, "<TotalAmount>", l_lngRow))
            l_strQBRefNo = GetDTValue(l_tblThis, "<RefNumber>", l_lngRow)
            l_strQBTxnId = GetDTValue(l_tblThis, "<TxnID>", l_lngRow)

            ' Rows with no TxnDate of their own use the date from row 1.
            If GetDTValue(l_tblThis, "<TxnDate>", l_lngRow) <> "" Then                                          'Get the transaction date (might be from the line item)
                l_dtePayDate = GetDTValue(l_tblThis, "<TxnDate>", l_lngRow)
            Else
                l_dtePayDate = GetDTValue(l_tblThis, "<TxnDate>", 1)
            End If
            l_strRec = l_strCustomer & " on " & l_dtePayDate & " for $" & l_curAmount

            txtProcessing.Text = ProcDisplay() & Strings.Left(r_strImportWhat, 1) & " From: " & l_strCustomer & " on " & VB6.Format(l_dtePayDate, "Short Date") & " for $" & l_curAmount
            ' Lets the form repaint the progress text during a long loop.
            Call System.Windows.Forms.Application.DoEvents()
            l_strQBTxnId = GetDTValue(l_tblThis, "<TxnID>", l_lngRow)

            'We should check to insure any QB payments not in Results are caught...
            If IsQBPaymentInPayments(l_strQBTxnId, l_datBuffer) = 0 Then                    'see if Transaction id is already in qbpayments - payment not found - skip to next record
                ' Zero-amount payments that are missing from Results are not logged.
                If l_curAmount <> 0 Then
                    PrintLine(r_intOutBuf, "  In QB, not in Results: " & l_strRec & ", last modified " & ModifiedDate(l_tblThis, l_lngRow))
                End If
                'move ahead to next customer/amount combination
                Do
                    l_lngRow = l_lngRow + 1
                Loop While StoreInDT(l_lngRow, "<AppliedToTxnRet><TxnID>", "", l_tblThis, False) = False    'Take away old stuff...
            Else
                ' Steps past the header. The child rows follow for as long as their applied-to
                ' TxnID is non-empty.
                l_lngRow = l_lngRow + 1
                l_strQBAppliedTo = GetDTValue(l_tblThis, "<AppliedToTxnRet><TxnID>", l_lngRow)
                While l_strQBAppliedTo <> ""
                    g_lngImpExpCount = g_lngImpExpCount + 1             '....but DOUBLE water the work....
                    l_strQBRefNo = GetDTValue(l_tblThis, "<AppliedToTxnRet><RefNumber>", l_lngRow)
                    l_curQBApplAmt = GetDTValue(l_tblThis, "<AppliedToTxnRet><Amount>", l_lngRow)
                    l_strQBTxnType = GetDTValue(l_tblThis, "<AppliedToTxnRet><TxnType>", l_lngRow)

                    ' Only applications to invoices are checked. Other types are stepped over
                    ' without a log line.
                    If l_strQBTxnType = "Invoice" Then
                        l_lngResRec = IsQBPmtDetailInResults(l_curQBApplAmt, l_datBuffer)
                        If l_lngResRec > 0 Then     'found the applied amount correctly. mark as OK
                            UpdateQBIMatch("Results_Payments", "PaymentID", l_lngResRec, "OK")
                        Else
                            PrintLine(r_intOutBuf, "  In QB, no such Detail Amount in Results: $" & l_curQBApplAmt & "  " & l_strRec & ", last modified " & ModifiedDate(l_tblThis, l_lngRow))
                            UpdateQBIMatch("Results_Payments", "PaymentID", l_lngResRec, "OK")
                        End If
                    End If


                    l_lngRow = l_lngRow + 1     'prepare to find the next AppliedToTxnId
                    l_strQBAppliedTo = GetDTValue(l_tblThis, "<AppliedToTxnRet><TxnID>", l_lngRow)
                End While
            End If
        End While
    End Sub

    Sub VendEmplCompareQBList(ByRef r_tblA As DataTable, ByVal r_intOutBuf As Short, ByVal r_strCompWhat As String)
        Dim l_strQBName As String, l_lngListIDCol As Short, l_strID As String
        Dim l_intNameCol As Short, l_lngCount As Short, l_rsSet As Object = Nothing, l_strResName As String, l_lngContactId As Integer
        Dim l_strAppendText As String = "", l_strQBNameFromAddress As String = ""
        ' Columns are found once by tag name and reused for every row.
        l_lngListIDCol = WhatCol3(r_tblA, "<ListID>", False)
        l_intNameCol = WhatCol3(r_tblA, "<Name>", False)
        ' The row count is read from cell (0,0), so rows run from 1 to N.
        For l_lngCount = 1 To Val(GetDTValue(r_tblA, 0, 0))                                       'for the # of accts returned... 
            g_lngImpExpProc = g_lngImpExpProc + 1
            txtProcessing.Text = r_strCompWhat & ": " & GetDTValue(r_tblA, l_intNameCol, l_lngCount)
            l_strID = GetDTValue(r_tblA, l_lngListIDCol, l_lngCount)
            l_strQBName = GetDTValue(r_tblA, l_intNameCol, l_lngCount)
            If IsQBListIDInContacts(l_strID, l_strQBNameFromAddress, l_rsSet) <> 0 Then          'see if ListID is still in Results Contacts' table - This VendorList Item ID exists in results' Customer table
                ' In the contact row, column 0 is the ContactID and column 3 the name compared
                ' below.
                l_lngContactId = l_rsSet(0, 0)                      'Get associated contact ID
                l_strResName = l_rsSet(0, 3)
                l_strAppendText = ""
                ' Only the first 40 characters are compared. Two names that differ only from
                ' character 41 on count as a match.
                If Strings.Left(l_strQBName, 40) <> Strings.Left(l_strResName, 40) Then         'Name has changed.  Write it out to log file as a discrepancy
                    PrintLine(r_intOutBuf, "  QB's customer " & l_strQBName & " is linked to Results DisplayName " & l_strResName & " , ID: " & l_lngContactId)
                    l_strAppendText = "QB Name is " & l_strQBName & "  "
                End If
                ' "OK" is stored only when the names agree. Otherwise the QB name note is stored
                ' as the match text.
                If l_strAppendText = "" Then l_strAppendText = "OK"
                UpdateQBIMatch("Results_Contacts", "ContactID", l_lngContactId, l_strAppendText)
            Else                                            'This QB VendorListID is no longer in results.  Not a problem.. send record to results and link
                ' Unlinked QB entries are only logged. No Results record is updated.
                PrintLine(r_intOutBuf, "  QB " & r_strCompWhat & " " & l_strQBName & " is not linked to a Results customer, last modified " & ModifiedDate(r_tblA, l_lngCount))
            End If
        Next
    End Sub



    Function QBICompareActVend(ByVal l_intOutBuf As Integer) As String
        'Find the activities*2 coming out near the same time in Results and QB. 
        'Since they are pretty tightly bound no need to write a routine just to see if it exists
        'Let's look just for VendorListID activities with an assigned user.  First, list all the assigned users
        Dim l_rsSet As Arrayset = Nothing, l_strQBSQL As String
        ' The bill query reads slot (1,1) as the vendor ListID and slot (2,1) as the bill date.
        Dim l_strCriteriaDTArray(6, 1) As String
        Dim l_tblThis As New DataTable
        Dim l_strRet As String, l_strEmpName As String
        Dim l_strBadEmpls As String = ""
        Dim l_rsOpen As Arrayset = Nothing            'recordset to hold newly found activity IDs and resids
        Dim l_strVendList As String, l_lngRecCount As Integer

        QBICompareActVend = ""

        PrintLine(l_intOutBuf, "Starting Activity --> Vendor Bill validity check.  List of invalid activities: ")

        'Get the list of activities vwhere assigned to is indicating a vendor but where the vendoerlist item is missed
        l_strQBSQL = "SELECT Distinct Results_Activities.AssignedTo, Results_Contacts.DISPLAYNAME, Results_Contacts.QBI_ListID as VendorListID"
        l_strQBSQL = l_strQBSQL & " FROM (Results_Activities LEFT JOIN SECUSERS ON Results_Activities.AssignedTo = SECUSERS.USERID) LEFT JOIN Results_Contacts ON SECUSERS.EMPLOYEECONTACTID = Results_Contacts.CONTACTID"
        ' Both ends of the activity date range are inclusive.
        l_strQBSQL = l_strQBSQL & " WHERE Results_Activities.QBI_ListID <> ''" & " AND " & " StartDate >= " & SQLDate(Sys.DB_Type, dtmActStart.Value) & " AND StartDate <= " & SQLDate(Sys.DB_Type, dtmActEnd.Value)

        CommonDB.OpenArraySet(l_strQBSQL, l_rsOpen)                                      'Get a list of Assigned User Ids
        ' With no rows the loop below never runs, so the log also ends with "All were fine".
        If l_rsOpen.EOF Then
            PrintLine(l_intOutBuf, "No activities in that period had a QBI List ID, so nothing shows as being turned into a Vendor Bill")
        End If
        ' ArrayCount acts as the last index, so adding 1 gives the row count. Three rows give
        ' ArrayCount 2, shown as "of 3".
        l_lngRecCount = l_rsOpen.ArrayCount + 1
        ' The bill date is passed as the control's text, not its Date value.
        l_strCriteriaDTArray(2, 1) = dtmActBill.Text
        While l_rsOpen.EOF = False
            l_strVendList = l_rsOpen.Fields("VendorListID").value
            l_strEmpName = l_rsOpen.Fields("AssignedTo").value
            txtProcessing.Text = l_strVendList & "  " & l_strEmpName & "  " & l_rsOpen.AbsolutePosition + 1 & " of " & l_lngRecCount
            If l_strVendList <> "" Then
                l_strCriteriaDTArray(1, 1) = l_strVendList                          'Vendor name - search for the Vendor Bill with this listID
                GetQBInfo3("BillQueryByInfo.Txt", l_strCriteriaDTArray, l_tblThis)
            Else
                l_strRet = ""
                l_tblThis = New DataTable
            End If
            l_strRet = GetDTValue(l_tblThis, "<FullName>", 1)                                       'Just to see if there is something there
            If l_strRet = "" Then                                                                   'There is no matching Bill in QB...
                ' Each bad user is added as a quoted SQL literal plus a comma, for the IN list of
                ' the repair statement.
                l_strBadEmpls = l_strBadEmpls & SQLString(l_rsOpen.Fields("AssignedTo").value) & ","
                l_strQBSQL = "SELECT ActivityID, ContactID From Results_Activities "
                ' Only activities marked 'VendBill' for that user and date range are counted.
                l_strQBSQL = l_strQBSQL & " WHERE Results_Activities.QBI_ListID = 'VendBill'" & " AND AssignedTo = " & SQLString(l_rsOpen.Fields("AssignedTo").value) & " AND StartDate >= " & SQLDate(Sys.DB_Type, dtmActStart.Value) & " AND StartDate <= " & SQLDate(Sys.DB_Type, dtmActEnd.Value)
                CommonDB.OpenArraySet(l_strQBSQL, l_rsSet)
                PrintLine(l_intOutBuf, "Bad: " & l_rsOpen.Fields("AssignedTo").value & " Contact: " & l_rsSet.Fields("ContactID").value & "  # of Activity recs: " & l_rsSet.ArrayCount + 1)
            Else
                PrintLine(l_intOutBuf, "Good Pointer: " & l_rsOpen.Fields("AssignedTo").value & "  " & l_strRet & " Bill Amount: " & GetDTValue(l_tblThis, "<AmountDue>", 1))
            End If
            l_rsOpen.MoveNext()
        End While

        If l_strBadEmpls = "" Then
            PrintLine(l_intOutBuf, "All were fine")
        Else        'Need to come up with a fixing SQL statement
            PrintLine(l_intOutBuf, "")
            ' Drops the trailing comma, so 'JS','AB', becomes 'JS','AB'.
            l_strBadEmpls = Strings.Left(l_strBadEmpls, Len(l_strBadEmpls) - 1)
            ' The repair clears the link for those users in the same date range. It is only logged
            ' and returned, and this function never runs it.
            l_strQBSQL = "Update Results_Activities set QBI_ListID='' where AssignedTo In (" & l_strBadEmpls & ")"
            l_strQBSQL = l_strQBSQL & " AND StartDate >= " & SQLDate(Sys.DB_Type, dtmActStart.Value) & " AND StartDate <= " & SQLDate(Sys.DB_Type, dtmActEnd.Value)
            PrintLine(l_intOutBuf, l_strQBSQL)
            PrintLine(l_intOutBuf, "")
            QBICompareActVend = l_strQBSQL
        End If
        txtProcessing.Text = "Done"
    End Function

End Class
