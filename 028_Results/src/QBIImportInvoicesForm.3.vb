' Imports transaction data from the accounting program into the Results order, order-detail, check
' and check-detail tables. DoFastInvoiceImport reads transactions in batches through Get25QBRecs3.
' It splits each batch into per-transaction row ranges and hands each range to either
' preprocessing or ImportTheQBInvoiceListArray. The header and line functions each reserve a new
' ID from SeqNumbers and write it into the row, then build the field and value lists with
' GetResultsSQLInsertStrings3 and run one INSERT. The global g_strImportWhat is set just before
' each GetResultsSQLInsertStrings3 call and changed back afterwards. cmdBegin_Click can wipe and
' re-import one or more contacts by running the whole import once per contact ID.
Imports CommonDBLayer
Imports ResultsSystem.DB_TYPE_TYPE
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class QBIImportInvoicesForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Result code of the most recent Get25QBRecs3 batch read made by DoFastInvoiceImport.
    ''' </summary>
    Private m_intQBReadResult As Short


    ''' <summary>
    ''' v_strTableExtra is spliced into table and key names, so "Sales" targets Results_SalesOrders
    ''' keyed by SalesOrderID. Returns the new ID, or -1 when header field generation or the insert
    ''' fails.
    ''' </summary>
    Public Function AddResultsSomeOrderHeader(ByVal v_strTableExtra As String, ByRef r_tblA As DataTable, ByVal r_intRow As Int16, ByVal r_strImportWhat As String) As Integer
        Dim l_lngResultsID As Integer
        Dim l_lngMaxLongRelQBID As Integer
        Dim l_strLFields As String
        Dim l_strVFields As String
        Dim l_strSQL As String
        Dim l_WhatCol3 As Short
        Dim l_strIsFully As String
        Dim l_tblTemp As DataTable

        l_strLFields = ""
        l_strVFields = ""
        l_tblTemp = New DataTable
        ' The ID is reserved before the insert so it can be written into the row and returned to
        ' the caller.
        l_lngMaxLongRelQBID = NewSeqID(CommonDB, "Results_" & v_strTableExtra & "Orders", v_strTableExtra & "OrderID", "SeqNumbers", "Results_" & v_strTableExtra & "Orders", False)
        l_lngResultsID = l_lngMaxLongRelQBID
        ' Writing the ID into the <GenResultsRefNo> column lets the generated INSERT carry it.
        StoreInDT(r_intRow, "<GenResultsRefNo>", l_lngMaxLongRelQBID & "", r_tblA, False)
        ' Sales orders are tracked by <IsFullyInvoiced>, and every other value (for example
        ' "Purchase") by <IsFullyReceived>.
        If UCase(v_strTableExtra) = "SALES" Then
            l_strIsFully = "Invoiced"
        Else
            l_strIsFully = "Received"
        End If
        l_WhatCol3 = WhatCol3(r_tblA, "<IsFully" & l_strIsFully & ">", False)
        ' An order that is not fully invoiced or received but is manually closed is treated as
        ' fully done. The flag is then inverted to Y/N, so "true" becomes "N" and anything else
        ' becomes "Y".
        If GetDTValue(r_tblA, l_WhatCol3, r_intRow) = "false" Then
            If GetDTValue(r_tblA, "<IsManuallyClosed>", r_intRow) = "true" Then
                StoreInDT(r_intRow, l_WhatCol3, "true", r_tblA)
            End If
        End If
        'swReverse the IsFully for Invoiced in QB files
        StoreInDT(r_intRow, l_WhatCol3, IIf(GetDTValue(r_tblA, l_WhatCol3, r_intRow) = "true", "N", "Y"), r_tblA)
        ' A failed header field build returns -1 before any SQL runs, and l_tblTemp is only a
        ' scratch table for that call.
        If GenerateInvoiceHeaderFields(r_tblA, r_intRow, r_intRow, r_strImportWhat, l_tblTemp) = False Then
            AddResultsSomeOrderHeader = -1
            Exit Function
        End If

        ' The "OrderHdr" value is in force only while the header field lists are built. Afterwards
        ' the global is set to "<Extra>Order".
        g_strImportWhat = v_strTableExtra & "OrderHdr"
        GetResultsSQLInsertStrings3(r_tblA, r_intRow, l_strLFields, l_strVFields, "", 0, False, "")
        g_strImportWhat = v_strTableExtra & "Order"
        ' Access takes the INSERT ... SELECT v1, v2; form, while other databases get INSERT ...
        ' VALUES (v1, v2).
        If Sys.DB_Type = DBAccess Then
            l_strSQL = "INSERT INTO Results_" & v_strTableExtra & "Orders (" & l_strLFields & ") " & "SELECT " & l_strVFields & ";"
        Else
            l_strSQL = "INSERT INTO Results_" & v_strTableExtra & "Orders (" & l_strLFields & ") VALUES (" & l_strVFields & ")"
        End If
        If g_blnDbg Then LogMe("  Do insert [" & l_strSQL & "]", 0)
        ' Only the insert itself is trapped, so errors in the earlier steps go to the caller.
        On Error GoTo ErrHandler
        CommonDB.ExecuteSQL(l_strSQL)
        On Error GoTo 0
        AddResultsSomeOrderHeader = l_lngResultsID
        Exit Function
' A failed insert is written to log channels 0, 451 and 1, shown to the user, and reported as -1.
ErrHandler:
        AddResultsSomeOrderHeader = -1
        LogMe("ADD FAILED: " & Err.Description & " " & l_strSQL, 0)
        LogMe("ADD FAILED: " & Err.Description & " " & l_strSQL, 451)
        LogMe("ADD FAILED: " & Err.Description & " " & l_strSQL, 1)
        MsgBox("ADD FAILED: " & Err.Description & " " & l_strSQL)
        Exit Function
    End Function
    ''' <summary>
    ''' Follows the same steps as AddResultsSomeOrderHeader but targets Results_Checks, keyed by
    ''' CheckID, with import type "Check". It returns the new CheckID or -1.
    ''' </summary>
    Public Function AddResultsCheckHeader(ByRef r_tblA As DataTable, ByVal r_intRow As Int16) As Integer
        Dim l_lngResultsID As Integer
        Dim l_lngMaxLongRelQBID As Integer
        Dim l_strLFields As String
        Dim l_strVFields As String
        Dim l_strSQL As String
        Dim l_WhatCol3 As Short
        Dim l_tblTemp As DataTable

        l_strLFields = ""
        l_strVFields = ""
        l_tblTemp = New DataTable
        l_lngMaxLongRelQBID = NewSeqID(CommonDB, "Results_Checks", "CheckID", "SeqNumbers", "Results_Checks", False)
        l_lngResultsID = l_lngMaxLongRelQBID
        StoreInDT(r_intRow, "<GenResultsRefNo>", Trim(l_lngMaxLongRelQBID & ""), r_tblA, False)
        l_WhatCol3 = WhatCol3(r_tblA, "<IsToBePrinted>", False)
        ' Unlike the order flag, IsToBePrinted keeps its sense: "true" becomes "Y" and anything
        ' else becomes "N".
        StoreInDT(r_intRow, l_WhatCol3, IIf(GetDTValue(r_tblA, l_WhatCol3, r_intRow) = "true", "Y", "N"), r_tblA)
        If GenerateInvoiceHeaderFields(r_tblA, r_intRow, r_intRow, "Check", l_tblTemp) = False Then
            AddResultsCheckHeader = -1
            Exit Function
        End If
        ' The same temporary switch of the global: "CheckHdr" while the lists are built, then
        ' "Check".
        g_strImportWhat = "CheckHdr"
        GetResultsSQLInsertStrings3(r_tblA, r_intRow, l_strLFields, l_strVFields, "", 0, False, "")
        g_strImportWhat = "Check"
        If Sys.DB_Type = DBAccess Then
            l_strSQL = "INSERT INTO Results_Checks (" & l_strLFields & ") " & "SELECT " + l_strVFields & ";"
        Else
            l_strSQL = "INSERT INTO Results_Checks (" & l_strLFields & ") VALUES (" & l_strVFields & ")"
        End If
        If g_blnDbg Then LogMe("  Do insert [" & l_strSQL & "]", 0)
        On Error GoTo ErrHandler
        CommonDB.ExecuteSQL(l_strSQL)
        On Error GoTo 0
        AddResultsCheckHeader = l_lngResultsID
        Exit Function
ErrHandler:
        AddResultsCheckHeader = -1
        LogMe("Check Hdr ADD FAILED: " & Err.Description & " " & l_strSQL, 0)
        LogMe("Check Hdr ADD FAILED: " & Err.Description & " " & l_strSQL, 451)
        LogMe("Check Hdr ADD FAILED: " & Err.Description & " " & l_strSQL, 1)
        MsgBox("Check Hdr ADD FAILED: " & Err.Description & " " & l_strSQL)
        Exit Function
    End Function

    ''' <summary>
    ''' Returns whatever GenerateInvoiceDetailFields or GenerateCheckDetailFields returns.
    ''' r_lngDetailid receives the new detail ID, r_curTaxOverride is passed through by reference,
    ''' and r_blnNoHeaderUpdate skips the product and total update.
    ''' </summary>
    Public Function AddInvoiceLine(ByVal r_lngInvoiceID As Integer, ByRef r_tblA As DataTable, ByVal r_intRow As Int16, ByVal r_intHdrRow As Int16, ByVal v_strImportWhat As String, Optional ByRef r_lngDetailid As Integer = 0, Optional ByRef r_curTaxOverride As Decimal = Nothing, Optional ByVal r_blnNoHeaderUpdate As Boolean = False) As Decimal
        Dim l_lngDetailID As Integer
        Dim l_strLFields As String = ""
        Dim l_strVFields As String = ""
        Dim l_strSQL As String
        Dim l_tblTemp As New DataTable
        Dim l_strLineDescr As String
        Dim l_strLineAmount As String
        Dim l_strKey As String
        Dim l_strKeyVal As String
        Dim l_lngPrevImpExpRec As Integer
        Dim l_PrevImportWhat As String
        Dim l_Expandr As String
        Dim l_strLineAmountHold As String

        ' Any error shows the numbered label from Erl and resumes at the next statement, so the
        ' function keeps going after a failed step.
        On Error GoTo ErrHandler

        ' Calculate a unique detail ID
5:      l_strLineAmountHold = g_strImportWhat
6:      If v_strImportWhat = "SalesOrder" Then
7:          l_lngDetailID = NewSeqID(CommonDB, "Results_SalesOrdersDetail", "SalesOrdersDetailID", "SeqNumbers", "Results_SalesOrdersDetails", False)
            ' v_strImportWhat chooses the sequence, the detail table prefix and the global. Any
            ' value not listed falls through to plain invoice detail in Results_OrdersDetail.
            g_strImportWhat = "SalesOrderDet"
            l_Expandr = "Sales"
        ElseIf v_strImportWhat = "PurchaseOrder" Then
8:          l_lngDetailID = NewSeqID(CommonDB, "Results_PurchaseOrdersDetail", "PurchaseOrdersDetailID", "SeqNumbers", "Results_PurchaseOrdersDetails", False)
            ' For example, "PurchaseOrder" gives table Results_PurchaseOrdersDetail with sequence
            ' field PurchaseOrdersDetailID.
            g_strImportWhat = "PurchaseOrderDet"
            l_Expandr = "Purchase"
        ElseIf v_strImportWhat = "DORLEDEXDisb" Then
9:          l_lngDetailID = NewSeqID(CommonDB, "Results_ChecksDetail", "CheckDetailID", "SeqNumbers", "Results_ChecksDetail", False)
            ' Check lines leave l_Expandr empty, so the statement first names Results_OrdersDetail
            ' and the table name is rewritten further down.
            g_strImportWhat = "CheckDet"
            l_Expandr = ""
        Else
10:         l_lngDetailID = NewSeqID(CommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", False)
            g_strImportWhat = "InvoiceDet"
            l_Expandr = ""
        End If
12:     r_lngDetailid = l_lngDetailID

14:     StoreInDT(r_intRow, "<GenResultsDetailID>", l_lngDetailID & "", r_tblA, False)
        ' Check lines skip the header field reload and use the check detail generator instead.
        If v_strImportWhat <> "DORLEDEXDisb" Then
            'Decided to reload the whole array buffer anyway
16:         GenerateInvoiceHeaderFields(r_tblA, r_intRow, r_intHdrRow, v_strImportWhat, l_tblTemp)

18:         AddInvoiceLine = GenerateInvoiceDetailFields(r_lngInvoiceID, r_tblA, r_intRow, r_intHdrRow, r_curTaxOverride)
        Else
            AddInvoiceLine = GenerateCheckDetailFields(r_lngInvoiceID, r_tblA, r_intRow, r_intHdrRow, r_curTaxOverride)
        End If

22:     GetResultsSQLInsertStrings3(r_tblA, r_intRow, l_strLFields, l_strVFields, "", r_intHdrRow, False, "")
24:     g_strImportWhat = l_strLineAmountHold
26:     If Sys.DB_Type = DBAccess Then
28:         l_strSQL = "INSERT INTO Results_" & l_Expandr & "OrdersDetail (" & l_strLFields & ") " & "SELECT " & l_strVFields & ";"
30:
        Else
32:         l_strSQL = "INSERT INTO Results_" & l_Expandr & "OrdersDetail (" & l_strLFields & ") VALUES (" & l_strVFields & ")"
34:
        End If
        ' g_strImportWhat has already been restored to the caller's value here, so the caller's
        ' import type decides the rename. For example, "CheckHdr" turns INSERT INTO
        ' Results_OrdersDetail into INSERT INTO Results_ChecksDetail.
        If Strings.Left(g_strImportWhat, 5) = "Check" Then
            l_strSQL = Replace(l_strSQL, "OrdersDetail", "ChecksDetail")
        End If
36:     LogMe("  Do insert [" & l_strSQL & "]", 1)
38:     LogMe("  Do insert [" & l_strSQL & "]", 6)
42:     CommonDB.ExecuteSQL(l_strSQL)

        ' Only non-check lines log their details and update products. If UpdateProductsNewDetail
        ' fails and the line has a name, that one item is imported by its ListID and name with a
        ' 1980 start date, and the lookup is retried once. g_strImportWhat and g_lngImpExpCount
        ' are saved before that nested import and restored after it, so the outer import resumes
        ' with its own state.
        If Strings.Left(g_strImportWhat, 5) <> "Check" Then
            ' Builds a log text such as "Widget, 3, $45.00" from the item name, quantity and
            ' amount columns.
            l_strLineAmount = GetDTValue(r_tblA, GetACI("TransItemNameTag"), r_intRow) & ", "
            l_strLineAmount = l_strLineAmount & GetDTValue(r_tblA, GetACI("TransItemQtyTag"), r_intRow) & ", $"
50:         l_strLineAmount = l_strLineAmount & GetDTValue(r_tblA, GetACI("TransItemAmountTag"), r_intRow)
            LogMe("  Insert Detail Line Product, Qty, Amount: " & l_strLineAmount, 451)
            LogMe("  Insert Detail Line Product, Qty, Amount: " & l_strLineAmount, 7)
            LogMe("  Insert Detail Line Product, Qty, Amount: " & l_strLineAmount, 1)

56:         l_strLineDescr = GetDTValue(r_tblA, GetACI("TransItemNameTag"), r_intRow)

            ' This will ReCalc the services amount and the invoice header details
60:         If Not r_blnNoHeaderUpdate Then
62:             LogMe("  updating product details and invoice totals " & l_strLineDescr, 6)
63:             LogMe("  updating product details and invoice totals " & l_strLineDescr, 1)
64:             If Not UpdateProductsNewDetail(l_lngDetailID, v_strImportWhat) And Not l_strLineDescr = "" Then
66:                 'handle retentions and other auto-added line items
68:
70:                 l_strKey = GetDTValue(r_tblA, "<ItemRef><ListID>", r_intRow)
72:                 l_strKeyVal = l_strKey & ", " & l_strLineDescr
74:                 l_PrevImportWhat = g_strImportWhat
76:                 l_lngPrevImpExpRec = g_lngImpExpCount
78:                 g_strImportWhat = "Item"
80:                 QBIImportProductsForm.DoProductImport(CDate("01/01/1980"), txtProgress, l_strKeyVal)
82:                 g_strImportWhat = l_PrevImportWhat
84:                 g_lngImpExpCount = l_lngPrevImpExpRec
86:                 'read product again
88:                 If Not UpdateProductsNewDetail(l_lngDetailID, v_strImportWhat) Then
90:
92:                     LogMe("Failed to Add line item into Results invoice # " & r_lngInvoiceID & " -- product doesn't exist? -- " & l_strLineDescr, 0)
94:                     LogMe("Failed to Add line item into Results invoice # " & r_lngInvoiceID & " -- product doesn't exist? -- " & l_strLineDescr, 7)
96:
98:
                    End If
100:
                End If
                ' Reached after the product update has run, whether or not the item import and
                ' retry were needed.
                LogMe("  Done with Add Invoice Line", 1)
            Else
                ' This branch runs when r_blnNoHeaderUpdate is True, so no product or total update
                ' was attempted.
                LogMe("  Header update failed, not expected", 1)
            End If
        End If
        Exit Function

ErrHandler:
        ' Erl reports the numbered label of the failing statement. Resume Next then carries on at
        ' the following statement.
        MsgBox("Please report error 1655 in AddInvoiceLine: " & Erl() & " " & ErrorToString())
        Resume Next
    End Function
    ''' <summary>
    ''' Runs a per-contact re-import when an automatic contact ID is set or the visible ID box has
    ''' text. Otherwise it runs one normal import.
    ''' </summary>
    Private Sub cmdBegin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBegin.Click
        If m_intAutoContactID > 0 Or (txtOnlyContactIDs.Visible And txtOnlyContactIDs.Text <> "") Then
            ' A backslash is taken to mean a file path, which ReadCompareFileBalanceIDs turns into
            ' the ID list.
            If InStr(txtOnlyContactIDs.Text, "\") > 0 Then ' They passed a filename
                txtOnlyContactIDs.Text = ReadCompareFileBalanceIDs(txtOnlyContactIDs.Text)
                MyDoEvents()
            End If
            ' A single automatic contact ID replaces whatever list was entered.
            If m_intAutoContactID > 0 Then txtOnlyContactIDs.Text = CStr(m_intAutoContactID)
            txtOnlyContactIDs.Text = Trim(txtOnlyContactIDs.Text)
            ' The trailing comma lets the loop take every ID. For example, "12,34" becomes
            ' "12,34,", Val gives 12 and leaves "34,", then 34 leaves "", which ends the loop.
            If Strings.Right(txtOnlyContactIDs.Text, 1) <> "," Then txtOnlyContactIDs.Text = txtOnlyContactIDs.Text & ","
            Do While Len(txtOnlyContactIDs.Text) > 0
                m_intAutoContactID = Val(txtOnlyContactIDs.Text)
                txtOnlyContactIDs.Text = Mid(txtOnlyContactIDs.Text, InStr(txtOnlyContactIDs.Text, ",") + 1)
                Dim lrsTemp As Arrayset = Nothing
                GetContactNameFromRecID(m_intAutoContactID, ",QBI_ListID ", lrsTemp)
                ' The contact's QBI_ListID is later passed to Get25QBRecs3 in DoFastInvoiceImport
                ' to limit the read to that contact.
                m_strAutoContactListID = lrsTemp.Fields("QBI_ListID").Value
                ' The contact's orders, order details and payments are deleted and its invoice
                ' totals zeroed, so the import rebuilds them from nothing.
                CommonDB.ExecuteSQL("Delete from Results_Orders where ContactID = " & m_intAutoContactID)
                CommonDB.ExecuteSQL("Delete from Results_OrdersDetail where ContactID = " & m_intAutoContactID)
                CommonDB.ExecuteSQL("Delete from Results_Payments where ContactID = " & m_intAutoContactID)
                CommonDB.ExecuteSQL("Update Results_Contacts Set InvHTDPaid=0, InvYTDPaid=0, InvHTDBilled=0, InvYTDBilled=0, InvBalanceDue=0 WHERE ContactID = " & m_intAutoContactID)
                ' The last-import date is reset to 1980 before each contact's run.
                dtmLastImport.Value = "01/01/1980"
                ImportInvoicesStart()
            Loop
            ' Clearing the automatic contact state means later runs cover all contacts again.
            m_intAutoContactID = 0
            m_strAutoContactListID = ""
        Else
            ImportInvoicesStart()
        End If
    End Sub
    Private Sub cmdDetailLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetailLog.Click
        ' Channel 451 is the detail log that the import routines write with LogMe(..., 451).
        Call ShowTheLog("451")
    End Sub
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        ' The import loops check this flag between transactions and between batches. Disabling the
        ' button blocks a second click, and MyDoEvents lets the UI repaint.
        g_blnExitClicked = True
        cmdExit.Enabled = False
        MyDoEvents()
    End Sub
    Private Sub cmdViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLog.Click
        ShowTheLog("")
    End Sub

    ''' <summary>
    ''' When r_str1TxnID is non-empty, only a message is shown. Otherwise batches are read until the
    ''' reader signals the end or the user exits.
    ''' </summary>
    Sub DoFastInvoiceImport(ByVal r_dteStartModifyDate As Date, ByVal r_strImportWhat As String, ByRef r_str1TxnID As String, ByVal v_dtmEndDate As Date, Optional ByVal v_blnUseTransacDate As Boolean = False)
        Dim l_varTemp As String
        Dim l_strTxn1End As String = ""
        Dim l_idxLoop As Short
        Dim l_Range As Short
        Dim l_strCustomer As String
        Dim l_blnMultiMFDRow As Boolean
        Dim l_datMod As Date
        Dim l_datTxn As Date
        Dim l_tblTransacList As New DataTable
        Dim l_tblMultiListIDs As New DataTable
        Dim l_blnExit As Boolean = False
        Dim l_strCheckLinkedTxn As String
        Dim l_strTransaction As String = ""
        Dim l_strTransDateCol As String
        Dim l_strModDateRangeStart As String
        Dim l_strModDateRangeEnd As String
        Dim l_strItemListTag As String
        Dim l_strTransacLineIDTag As String
        Dim l_strQBTxn As String

        r_str1TxnID = NullB(r_str1TxnID)
        If r_str1TxnID <> "" Then
            MsgBox("One Invoice Import not currently supported 8123414")

        Else
            LogMe("Importing " & r_strImportWhat & " started on", 451)

            l_strItemListTag = "<" & r_strImportWhat & "LineGroupRet>"
            l_strTransaction = r_strImportWhat

            l_strQBTxn = r_strImportWhat
            ' In disbursement mode the transaction type becomes "Check" and line IDs are read from
            ' "<ExpenseLineRet><TxnLineID>".
            If m_strDoWhat & "" = "DORLEDEXDisb" Then
                l_strTransaction = "Check"
                l_strQBTxn = "Expense"
            End If

            ' v_blnUseTransacDate chooses whether the range is filtered on the Txn date or the
            ' Modified date.
            l_strTransDateCol = IIf(v_blnUseTransacDate, "Txn", "Modified")
            ' The date bound is read from the dtmEndDate control and formatted as yyyy-mm-dd.
            l_strModDateRangeStart = VB6.Format(dtmEndDate.Text, "yyyy-mm-dd")

            m_txtProgress.Text = ProcDisplay() & m_strPre & "retrieving " & r_strImportWhat & " data from " & GetACI("Abbreviation") & " ..."
            MyDoEvents()

            l_strTransacLineIDTag = "<" & l_strQBTxn & "LineRet><TxnLineID>"
            ' When g_intAccountingProgram is 1, the line ID tag becomes "<Line><ListID>" and the
            ' item list tag becomes the "**QBOELineAdjust**" marker.
            If g_intAccountingProgram = 1 Then
                l_strItemListTag = "**QBOELineAdjust**"
                l_strTransacLineIDTag = "<Line><ListID>"
            End If
            ' The first batch starts with "Start", and later batches continue from
            ' g_strIteratorID.
            m_intQBReadResult = Get25QBRecs3("Transaction5", "Start", r_dteStartModifyDate, l_tblTransacList, GetQBMaxRecRead(), l_strTransacLineIDTag, l_strTransaction, l_strTransDateCol, l_strItemListTag, CStr(l_strModDateRangeStart), "ZZZY", m_strAutoContactListID)

            ' A batch is processed only if it has more than five columns and a positive value in
            ' cell (0,0). The exit flag must not be set, and cell (1,0) must not hold the
            ' "*LAST*BADS" marker.
            Do While l_tblTransacList.Columns.Count > 5 AndAlso GetDTValue(l_tblTransacList, 0, 0) > 0 AndAlso l_blnExit = False AndAlso Not GetDTValue(l_tblTransacList, 1, 0) = "*LAST*BADS"
                ' Only invoices from program 0 gather their linked transaction IDs into
                ' l_tblMultiListIDs.
                If r_strImportWhat = "Invoice" And g_intAccountingProgram = 0 Then
                    ' Get link info for all rows- that are invoices
                    QBIDataTable.ParseXMLQuery3(l_tblMultiListIDs, "<LinkedTxn><TxnID>", False)
                End If

                ' The customer column tag is adapted per type: "Customer" becomes "Vendor" for
                ' purchase orders and "PayeeEntity" for disbursements.
                l_strCheckLinkedTxn = GetACI("TransacCustNameTag")
                If r_strImportWhat = "PurchaseOrder" Then
                    l_strCheckLinkedTxn = Replace(l_strCheckLinkedTxn, "Customer", "Vendor")
                ElseIf r_strImportWhat = "DORLEDEXDisb" Then
                    l_strCheckLinkedTxn = Replace(l_strCheckLinkedTxn, "Customer", "PayeeEntity")
                End If

                ' Row 0 holds the header tags, so transactions start at row 1. The loop stops
                ' before the final row.
                l_idxLoop = 1
                'Get past the first row which has &TransacDateTag, &Transac#Tag, &CustomerTag or &VendorTag
                While l_idxLoop < l_tblTransacList.Rows.Count - 1
                    l_varTemp = GetDTValue(l_tblTransacList, GetACI("TransacNoTag"), l_idxLoop)
                    ' A blank reference number is replaced with "ToBePrinted" so logging and later
                    ' steps have a value.
                    If l_varTemp = "" Then
                        l_varTemp = "ToBePrinted"
                        StoreInDT(l_idxLoop, GetACI("TransacNoTag"), l_varTemp, l_tblTransacList, False)
                    End If
                    ' FindInvEndRow3 returns the last row of this transaction. Rows l_idxLoop
                    ' through l_Range form one transaction, and the next one starts at l_Range +
                    ' 1.
                    l_Range = FindInvEndRow3(l_tblTransacList, l_idxLoop, l_blnMultiMFDRow, r_strImportWhat)
                    l_blnMultiMFDRow = False
                    ' Only the first ten characters, the yyyy-mm-dd part of the timestamp, are
                    ' turned into a date.
                    l_datMod = CDate(Strings.Left(GetDTValue(l_tblTransacList, GetACI("ModDateTag"), l_idxLoop), 10))
                    l_datTxn = CDate(Strings.Left(GetDTValue(l_tblTransacList, "<TxnDate>", l_idxLoop), 10))
                    LogMe("Ref # " & l_varTemp & " mod date " & l_datMod & " Transaction Date " & l_datTxn, 6)
                    LogMe("Ref # " & l_varTemp & " mod date " & l_datMod & " Transaction Date " & l_datTxn, 451)
                    LogMe("Ref # " & l_varTemp & " mod date " & l_datMod & " Transaction Date " & l_datTxn, 7)
                    LogMe(m_blnPre & " Process Ref # " & l_varTemp & " from/to " & l_idxLoop & " " & l_Range, 6)
                    txtProgress.Text = ProcDisplay() & " Process Ref # " & l_varTemp & " ..."
                    Application.DoEvents()
                    l_strCustomer = GetDTValue(l_tblTransacList, l_strCheckLinkedTxn, l_idxLoop)
                    ' Customers on the exclusion list are skipped and logged to channels 31, 405
                    ' and 451.
                    If Not IsCustomerInExcludeImportList(l_strCustomer) Then
                        ' m_blnPre chooses the preprocessing pass instead of the actual import.
                        If m_blnPre Then
                            PreprocessTheQBInvoice(l_tblTransacList, l_idxLoop, l_Range)
                        Else
                            ImportTheQBInvoiceListArray(l_tblTransacList, l_tblMultiListIDs, r_strImportWhat, l_idxLoop, l_Range, l_strCheckLinkedTxn, Nothing, 0)
                        End If
                    Else
                        l_strModDateRangeEnd = "Not importing Ref # " & l_varTemp & " for " & l_strCustomer & " because that customer is in the no import list"
                        LogMe(l_strModDateRangeEnd, 31)
                        LogMe(l_strModDateRangeEnd, 405)
                        LogMe(l_strModDateRangeEnd, 451)
                    End If
                    l_idxLoop = l_Range + 1
                    ' Setting the index to 29000 pushes it past any batch size, which ends the
                    ' inner loop.
                    If g_blnExitClicked Then l_idxLoop = 29000
                End While
                If r_str1TxnID <> "" Or g_blnExitClicked Then l_blnExit = True
                If Not l_blnExit Then
                    m_txtProgress.Text = ProcDisplay() & m_strPre & " retrieving more " & r_strImportWhat & " data from " & GetACI("Abbreviation") & ", " & g_lngIteratorRCount & " remaining ..."
                    MyDoEvents()
                    ' Once no records remain, Reset clears the table, so the outer loop's
                    ' column-count test fails and the import ends.
                    If g_lngIteratorRCount = 0 Then
                        l_tblTransacList.Reset()
                    Else
                        ' Reads the next batch with the stored iterator ID and the same filters as
                        ' the first read.
                        m_intQBReadResult = Get25QBRecs3("Transaction5", g_strIteratorID, r_dteStartModifyDate, l_tblTransacList, GetQBMaxRecRead(), l_strTransacLineIDTag, l_strTransaction, l_strTransDateCol, l_strItemListTag, l_strModDateRangeStart, "ZZZY", m_strAutoContactListID)
                    End If
                End If
            Loop
        End If
    End Sub
End Class
