' Windows form that pushes sales orders, quotes, purchase orders or disbursements from the local
' database into QB. Load picks the mode once from g_strImportWhat and keeps it in m_strDoWhat,
' which then names the select query, the tables, the request template files and the ini keys. The
' user, or DoAllProcessing in batch mode, loads candidate rows into lvwPick a page at a time.
' cmdProcess_Click then validates the checked rows, fetching current edit sequences for rows
' already in QB, and only runs the export if validation passes. Methods pass the current grid
' position through the shared cursors lvwARow and lvwACol. They exchange data in two-dimensional
' string arrays where the first index selects a field slot and the second selects a record.
#Region "ImportsStatements"

Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
#End Region

Friend Class QBIExportSalesOrdersForm
    ''' <summary>
    ''' Column positions in lvwPick, as returned by NextColInfNet in SetupGrid or SetupGridDisburse.
    ''' Every cell read or write in this form goes through these, so they must be set before any
    ''' grid access. The disbursement grid assigns only the ID, display name, ListID and edit
    ''' sequence columns.
    ''' </summary>
    Dim m_AmountCol As Short

    Dim m_blnDebugClicked As Boolean
    Dim m_clsSort As SortHelper
    Dim m_ContactIDcol As Short
    Dim m_DispNameCol As Short
    Dim m_DateCol As Short
    Dim m_lngMinHeight As Integer
    Dim m_lngMinWidth As Integer

    Dim m_lngSizeOffset As Integer
    Dim m_ProjectCol As Short
    Dim m_QBCustIDCol As Short

    Dim m_QBEditSeqCol As Short
    Dim m_QBListIDCol As Short
    Dim m_QBSalesOrderCol As Short

    Dim m_QBVendIDCol As Short
    Dim m_RemarksCol As Short
    Dim m_SalesOrderIDcol As Short

    Dim m_SalesRepCol As Short
    Dim m_ShipViaCol As Short
    Dim m_TermsCol As Short
    ''' <summary>
    ''' Mode word: SalesOrder, Quote, PurchaseOrder or Disbursement. It is concatenated into query
    ''' names (qry_&lt;mode&gt;Select), table names (Results_&lt;mode&gt;s), request files
    ''' (&lt;mode&gt;AddMod.txt, &lt;mode&gt;GetEditSeq.txt) and the ini key for the last export
    ''' date, so its exact spelling matters.
    ''' </summary>
    Dim m_strDoWhat As String
    ''' <summary>
    ''' Human-readable form of the mode, such as "Sales Order", used only in titles, progress text
    ''' and log lines.
    ''' </summary>
    Dim m_strLogWhat As String
    ''' <summary>
    ''' Sets the mode, relabels the shared controls, builds the grid and restores the last export
    ''' date. In batch mode it only arms the timer, so the work starts after Load has returned.
    ''' </summary>
    Private Sub QBIExportSalesOrdersForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim strX, strSO As String

        ' Mode mapping: ExportQuotes gives 20, ExportPOs 21 and ExportDisburse 23. Anything else
        ' falls through to sales orders with 19. The number goes into g_intDoingWhat, and log
        ' calls add 400 to it. cmdProcess_Click repeats this same mapping at its end.
        If g_strImportWhat = "ExportQuotes" Then
            m_strDoWhat = "Quote"
            g_intDoingWhat = 20
            strSO = "Quote"
        ElseIf g_strImportWhat = "ExportPOs" Then
            m_strDoWhat = "PurchaseOrder"
            g_intDoingWhat = 21
            strSO = "Purchase Order"
        ElseIf g_strImportWhat = "ExportDisburse" Then
            m_strDoWhat = "Disbursement"
            g_intDoingWhat = 23
            strSO = "Disbursements"
        Else
            m_strDoWhat = "SalesOrder"
            g_intDoingWhat = 19
            strSO = "Sales Order"
        End If

        m_strLogWhat = strSO

        lblTitle.Text = "Export " & strSO & "s to QuickBooks"
        Me.Text = lblTitle.Text

        lblGrdPick.Text = Replace(lblGrdPick.Text, "Sales Order", strSO)
        cmdLoadSalesOrders_0.Text = "&Load " & strSO & "s into the Grid Below"
        cmdProcess.Text = "E&xport Selected " & strSO & "s into QuickBooks"
        lblStarting.Text = strSO & "s modified on or after"

        m_clsSort = New SortHelper 'create our sort object

        ' The size at load time, in twips, becomes the floor that the Resize handler enforces.
        m_lngMinHeight = VB6.PixelsToTwipsY(Me.Height)
        m_lngMinWidth = VB6.PixelsToTwipsX(Me.Width)

        m_lngSizeOffset = VB6.PixelsToTwipsY(Me.Height) - VB6.PixelsToTwipsY(fraGUI.Height)

        ' The timer stays off unless g_blnDoingAll is set below. In that case tmrAllStart_Tick
        ' runs the whole load-and-export cycle once and closes the form.
        tmrAllStart.Enabled = False

        If g_strImportWhat = "ExportDisburse" Then
            SetupGridDisburse(lvwPick)
        Else
            SetupGrid(lvwPick)
        End If

        cmdProcess.Enabled = False

        Me.Icon = MainForm.Icon

        strX = "QBI_Last" & m_strDoWhat & "ExportDate"

        ' The key is built from the mode, for example QBI_LastSalesOrderExportDate. If the key is
        ' absent, the start date defaults to 01/01/1980.
        dtmInvModDate.Value = CDate(GetIniParam("[QBI]", strX, "01/01/1980"))
        ' A start date more than 90 days back pre-checks chkProdActivation. For example, a saved
        ' date 100 days ago checks it, and one 30 days ago leaves the box as designed.
        ' dtmInvModDate_Leave applies the same test when the user edits the date.
        If dtmInvModDate.Value < DateAdd(Microsoft.VisualBasic.DateInterval.Day, -90, Now) Then
            chkProdActivation.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        If g_blnDoingAll Then
            tmrAllStart.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Runs the same load-then-process path as the buttons, without user clicks. The
    ''' modified-on-or-after date is forced to 3000/12/31 before loading. The cell at row lvwARow,
    ''' column m_QBSalesOrderCol is then set to "C" before processing.
    ''' </summary>
    Sub AutoExportToCustThisID()

        dtmInvModDate.Value = CDate("3000/12/31")
        cmdLoadSalesOrders_Click(cmdLoadSalesOrders_0, New System.EventArgs())

        lvwACol = m_QBSalesOrderCol
        lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "C"
        cmdProcess_Click(cmdProcess, New System.EventArgs())
    End Sub
    Private Sub cmdAllSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllSelect.Click

        SelectAllNet(lvwPick, "y")

    End Sub

    Private Sub cmdAllUnselect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllUnselect.Click

        SelectAllNet(lvwPick, "n")

    End Sub

    Private Sub cmdDebug_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDebug.Click
        m_blnDebugClicked = True

    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click

        g_blnExitClicked = True
        Me.Close()

    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

    End Sub

    ''' <summary>
    ''' Fills lvwPick from qry_&lt;mode&gt;Select. Button index 0 loads the first page. Index 1
    ''' loads the next page, starting from the last ID of the previous load. strParam slots 1 to 7
    ''' in column 1 are handed to GetRecordsToSelectDS.
    ''' </summary>
    Private Sub cmdLoadSalesOrders_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadSalesOrders_1.Click, cmdLoadSalesOrders_0.Click

        ' Static, so it survives between clicks. It holds the ID in the last grid row of the
        ' previous load and is the anchor for the next-page filter.
        Static strLastID As String
        Dim strParam(7, 1) As String

        Dim RS As DataSet = Nothing
        Dim strQuery, strReply As String
        Dim lngX As Integer
        Dim index As Short = CShort(MyGetButtonIndex(eventSender))

        ' Called with no click args before reloading, so the grid goes through the same
        ' SortListView path as a header click.
        lvwPick_ColumnClick(lvwPick, Nothing)

        On Error GoTo 0
        ' cmdRedispGrid_Click stores the original caption in Tag and shows a result legend
        ' instead. A reload puts the original caption back.
        If lblGrdPick.Tag <> "" Then
            lblGrdPick.Text = CStr(lblGrdPick.Tag)
        End If


        strParam(1, 1) = dtmInvModDate.Value
        ' Slot 2 carries one of two fixed dates, 01/01/1920 when chkExclude is checked and
        ' 01/01/3000 otherwise, for the select query to compare against.
        If chkExclude.CheckState <> 0 Then
            strParam(2, 1) = "01/01/1920"
        Else
            strParam(2, 1) = "01/01/3000"
        End If
        ' Slot 3 is the source table name. In the usual case it follows the mode, such as
        ' Results_Quotes.
        If Program.isDravaLia Then
            strParam(3, 1) = "Results_Projects"
        Else
            strParam(3, 1) = "Results_" & m_strDoWhat & "s"
        End If
        strParam(4, 1) = ""
        ' In quote mode, with the ini box QBI_ExportQuoteOnlySOd checked, slot 4 adds a filter on
        ' Results_SalesOrders.ConvertedFromQuoteID not being null. Otherwise slot 4 is empty.
        If m_strDoWhat = "Quote" And GetIniCheckboxBoolean("QBI_ExportQuoteOnlySOd", False) Then
            strParam(4, 1) = " AND (Not Results_SalesOrders.ConvertedFromQuoteID Is Null)"
        End If
        ' Next-page filter. If the first page ended at ID 5120, slot 6 becomes
        ' "Results_SalesOrders.SalesOrderID >= 5120 AND ". The comparison is >=, so the row with
        ' that ID is included again.
        If index = 0 Then
            strParam(6, 1) = ""
        Else
            strParam(6, 1) = "Results_" & m_strDoWhat & "s." & m_strDoWhat & "ID >= " & strLastID & " AND "
        End If
        ' Slot 7 caps the row count, for example "Top 1000" when QBI_MaxGridRecords is not set.
        strParam(7, 1) = "Top " & MyVal(GetIniParam("[QBI]", "QBI_MaxGridRecords", "1000"))

        HourGlassCursor(Me)

        MyDoEvents()

        strQuery = "qry_" & m_strDoWhat & "Select"

        GetRecordsToSelectDS(strQuery, strParam, RS)


        ' With no rows the grid is cleared. The notice goes to a message box when run
        ' interactively and to the log in batch mode.
        If RS.Tables(0).Rows.Count = 0 Then

            NormalCursor(Me)
            MyDoEvents()
            strReply = "No " & m_strLogWhat & "s to export based on date and selections."
            lvwPick.Items.Clear()
            If Not g_blnDoingAll Then
                lngX = MsgBox(strReply, MsgBoxStyle.Information)
            Else
                LogMe(strReply, 0)
            End If
        Else

            FillListViewFromRecordset(RS, lvwPick, True, False)

            ' The next-page button shows only when the grid came back full, that is, with at least
            ' QBI_MaxGridRecords rows. This is the same test DoAllProcessing uses to decide
            ' whether to fetch another page.
            cmdLoadSalesOrders_1.Visible = lvwPick.Items.Count >= MyVal(GetIniParam("[QBI]", "QBI_MaxGridRecords", "1000"))
            If lvwPick.Items.Count > 0 Then
                strLastID = lvwPick.Items(lvwPick.Items.Count - 1).SubItems(m_SalesOrderIDcol).Text
            End If
            cmdAllSelect.Enabled = True
            cmdAllUnselect.Enabled = True
            cmdProcess.Enabled = True
            NormalCursor(Me)
            MyDoEvents()

        End If

    End Sub

    'V10
    Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click

        ' Runs one export pass over the grid. It hides the picker, logs the start, and optionally
        ' runs the product-activation dialog. Then it validates the checked rows, exports them
        ' through SalesOrderExport and, when g_intAccountingProgram is 0, custom fields. If
        ' activation was on, it runs the dialog again afterwards, and outside batch mode it shows
        ' the log.
        Dim i As Short
        Dim strMsg As String = ""

        Dim strX As String
        Dim strLogMsg As String
        Dim intX As Integer

        HourGlassCursor(Me)

        fraGUI.Visible = False
        lblSalesOrders.Visible = False
        lblSalesOrders.Text = m_strLogWhat & ":"
        lblSalesOrdersProcessed.Visible = False
        g_blnImportantMsg = False

        MyDoEvents()

        ' The log code is 400 plus the mode number from Load, for example 419 for sales orders.
        LogMe(strMsg, 400 + g_intDoingWhat)

        strMsg = ""
        LogMe(strMsg, 0)

        strMsg = m_strLogWhat & " export started by " & Program.Security.ProperUserID & " with date " & Me.dtmInvModDate.Text & " on"
        LogMe(strMsg, 0)
        LogMe(strMsg, 400 + g_intDoingWhat)

        ' When chkProdActivation is checked, the product export dialog is shown modally with
        ' g_strAutoAddProductCode set, and the same happens again with a second code after the
        ' export. Errors from the dialog are ignored in both cases.
        If chkProdActivation.CheckState <> 0 Then
            strLogMsg = "Setting Inactive items in QB to Active..."
            txtProgGen.Text = strLogMsg
            LogMe(strLogMsg, 400 + g_intDoingWhat)
            txtProgress.Focus()
            MyDoEvents()
            g_strAutoAddProductCode = "*^AI-A"
            ' g_intDoingWhat is saved before the dialog and restored after it. This keeps the
            ' later log codes and the export tied to this form's mode.
            intX = g_intDoingWhat
            On Error Resume Next
            QBIExportProductsForm.ShowDialog()
            On Error GoTo 0
            g_intDoingWhat = intX
            strMsg = "Inactives changed to active"
            LogMe(strMsg, 400 + g_intDoingWhat)
        End If

        strX = m_strDoWhat

        For i = 1 To 1 'Why the loop?
            txtProgGen.Text = "Validating " & m_strLogWhat & " Modifications..."
            MyDoEvents()

            ' Export runs only if validation returns True. Validation also fills the edit sequence
            ' and line IDs into the grid, and SetSalesOrderAddModParams reads those back during
            ' the export.
            If ValidateModifiesGetEditSeq(lvwPick) Then

                txtProgGen.Text = "Processing " & strX & " Exports and Modifications..."
                MyDoEvents()

                SalesOrderExport(lvwPick, strX)

                ' Custom fields go through the customer/vendor export form and use this grid's ID
                ' column to find the records. This is skipped once the user has pressed Exit.
                If Program.g_intAccountingProgram = 0 Then
                    If Not g_blnExitClicked Then
                        QBIExportCustomersVendorsForm.CustomFieldsExport(strX, lvwPick, m_SalesOrderIDcol)
                    End If
                End If
            Else
                txtProgGen.Text = "Finished, " & m_strLogWhat & " Failed."
                txtProgress.Text = "Validation Failed. Please make corrections and try again."
                strMsg = "NO " & UCase(m_strLogWhat) & "S EXPORTED.  Validation failed.  Please make corrections or select valid Sales Orders to export"
                LogMe(strMsg, 0)
                ' Pushing the counter past 1 ends the single pass and skips the block that shows
                ' the processed count.
                i = 999
            End If

            If i = 1 Then
                lblSalesOrders.Visible = True
                lblSalesOrdersProcessed.Visible = True
                lblSalesOrdersProcessed.Text = txtProgress.Text
                MyDoEvents()
            End If

        Next

        ' Second dialog run with the other code, after which g_strAutoAddProductCode is cleared so
        ' that later product exports are not affected.
        If chkProdActivation.CheckState <> 0 Then
            strLogMsg = "Setting Activated items in QB back to Inactive..."
            txtProgGen.Text = strLogMsg
            LogMe(strLogMsg, 400 + g_intDoingWhat)
            intX = g_intDoingWhat
            MyDoEvents()
            g_strAutoAddProductCode = "*^AI-I"
            On Error Resume Next
            QBIExportProductsForm.ShowDialog()
            On Error GoTo 0
            g_strAutoAddProductCode = ""
            g_intDoingWhat = intX

            strMsg = "Activated items changed back to inactive"
            LogMe(strMsg, 400 + g_intDoingWhat)

        End If
        NormalCursor(Me)
        MyDoEvents()


        cmdViewLog.Visible = True
        cmdViewLogDet.Visible = True
        cmdRedispGrid.Visible = True
        cmdLoadSalesOrders_0.Visible = True
        ' In batch mode the log is not shown here. Interactive runs reset g_intDoingWhat to this
        ' form's mode before opening the log for code 400 + mode.
        If Not g_blnDoingAll Then
            g_intDoingWhat = CInt(IIf(g_strImportWhat = "ExportQuotes", 20, IIf(g_strImportWhat = "ExportPOs", 21, IIf(g_strImportWhat = "ExportDisburse", 23, 19))))
            strMsg = CStr(400 + g_intDoingWhat)
            ShowTheLog(strMsg)
            If g_blnImportantMsg Then ShowImportantMessage()

        End If
    End Sub

    'V10
    Private Sub cmdRedispGrid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRedispGrid.Click

        ' Brings the picker back after an export. It disables processing until a new load and
        ' replaces the caption with a legend of the result markers. The old caption is stored in
        ' Tag, and the next load restores it from there.
        cmdProcess.Enabled = False
        fraGUI.Visible = True
        lblGrdPick.Visible = True
        fraGUI.BringToFront()
        ' Assumes the grid has at least one row; the first row's first cell is overwritten with
        ' "done".
        lvwPick.Items(0).SubItems(0).Text = "done"

        lblGrdPick.Tag = lblGrdPick.Text
        lblGrdPick.Text = " x=Successful Export | n=Not requested to be Exported to QB | nu=Not updatable"

    End Sub

    Private Sub cmdViewLogDet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLogDet.Click

        ' Opens the log for code 7, the channel that the export error paths also write to.
        ShowTheLog(CStr(7))

    End Sub

    Private Sub cmdViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLog.Click

        ShowTheLog("")

    End Sub
    ''' <summary>
    ''' Batch driver. It loads the first page and exports it, then keeps loading next pages while
    ''' the previous load filled the grid to QBI_MaxGridRecords. For example, with a limit of 1000,
    ''' pages of 1000 and 1000 followed by 400 give three exports, and the loop stops because 400
    ''' &lt; 1000.
    ''' </summary>
    Public Sub DoAllProcessing()
        Dim lngMaxRead As Integer

        Dim lvwX As System.Windows.Forms.ListView = lvwPick

        lngMaxRead = CInt(GetIniParam("[QBI]", "QBI_MaxGridRecords", CStr(1000)))

        cmdLoadSalesOrders_Click(cmdLoadSalesOrders_0, New System.EventArgs())
        If lvwX.Items.Count > 0 Then
            cmdProcess_Click(cmdProcess, New System.EventArgs())
            Do While lvwX.Items.Count >= lngMaxRead
                MyDoEvents()
                cmdLoadSalesOrders_Click(cmdLoadSalesOrders_1, New System.EventArgs())
                If lvwX.Items.Count > 0 Then cmdProcess_Click(cmdProcess, New System.EventArgs())
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Same 90-day test as Load, applied when focus leaves the date. It only ever checks the box
    ''' and never unchecks it.
    ''' </summary>
    Private Sub dtmInvModDate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dtmInvModDate.Leave
        If dtmInvModDate.Value < DateAdd(Microsoft.VisualBasic.DateInterval.Day, -90, Now) Then
            chkProdActivation.CheckState = System.Windows.Forms.CheckState.Checked
        End If
    End Sub

    'V10
    Function ExportASetAndSaveResultsSO(ByRef r_strParam(,) As String, ByVal r_intOutCnt As Short, Optional ByRef o_strTxnID As String = "", Optional ByRef r_curTotAmount As Decimal = 0) As String

        'this is shared with other QBI forms import functions - beware

10:
        ' Sends one prepared record in r_strParam to QB and, on success, writes the QB IDs back to
        ' the local header and detail rows. It returns the QB RefNumber on success, an empty
        ' string on failure, and *STOP* if the user cancels after an unexpected error. o_strTxnID
        ' and r_curTotAmount receive the TxnID and total taken from the reply.
        Dim strX As String
        Dim i As Short

        Dim intRefnumber As Integer
        Dim intReturn As Short
        Dim rsX As New DataTable
        Dim strErrMsg, strRefNumber As String

        Dim strAddFile As String

        Dim strTxnForID As String
        Dim strTxnID, strTxnPrefix As String
        Dim strLogTxt As String
        Dim strDetailIDFld As String

        Dim strLineRetPrefix As String

100:
        ' The numbered labels exist so that Err.Erl in the handler reports the last label reached,
        ' for example 1490 if the detail update failed.
        On Error GoTo HandleErr

1000:
        ExportASetAndSaveResultsSO = ""

        ' The request template is named after the mode, for example SalesOrderAddMod.txt.
        strAddFile = m_strDoWhat & "AddMod.txt"

        ' Prefix used to pick the line IDs out of the reply. For quotes it becomes
        ' "<EstimateLineRet><TxnLineID>" because of the Replace below.
        strLineRetPrefix = "<" & m_strDoWhat & "LineRet><TxnLineID>"
        strLineRetPrefix = Replace(strLineRetPrefix, "Quote", "Estimate")

1100:
        If m_strDoWhat = "PurchaseOrder" Then
            strLineRetPrefix = "<PurchaseOrderLineRet><TxnLineID>"
            'remove lines if any are receipted
            If r_strParam(48, 1) = "Mod" Then
                If POAnyReceipting(CInt(r_strParam(43, 1))) Then
                    strAddFile = "PurchaseOrderModNoLines.txt"
                    r_strParam(0, 0) = "0"
                    strLogTxt = "PO # " & r_strParam(43, 1) & " No modifications would be made to Line Items due to Receipting"
                    LogMe(strLogTxt, 400 + g_intDoingWhat)
                End If
            End If
        End If

1200:
        'first part of it - send to qb
        ExportInvoicesToQB(r_strParam, rsX, strAddFile, strLineRetPrefix)

        strTxnForID = "^"

        ' The reply table is treated as successful only if its first cell has text. Only record 1
        ' is read.
        If GetDTValue(rsX, 1, 1) <> "" Then
            For i = 1 To 1 'Why the loop?
                'one at a time
1300:
                ' The total from the reply is passed back through r_curTotAmount, and slot 43
                ' holds the local record ID set by SetSalesOrderAddModParams.
                r_curTotAmount = Val(GetDTValue(rsX, "<TotalAmount>", CInt(i)))

                intRefnumber = Val(r_strParam(43, CInt(i)))

                strTxnID = GetDTValue(rsX, "<TxnID>", CInt(i))
                o_strTxnID = strTxnID

                ' A TxnID in the reply means QB accepted the record. An empty TxnID makes the
                ' result an empty string, and the error branch below handles it.
                If strTxnID <> "" Then
                    'modify results record to get the results SO record updated
                    'mark results invoice exported successfully
                    'Note: this `invoice` stuff will no doubt need to someday be limited by program.  Every program is invoice for now.

1400:
                    strRefNumber = GetDTValue(rsX, "<RefNumber>", CInt(i))

1410:
                    ExportASetAndSaveResultsSO = strRefNumber

                    ' Prefix passed to UpdateInvoiceAfterExport: Quote, Purchase, or Sales for
                    ' every other mode.
                    strTxnPrefix = IIf(m_strDoWhat = "Quote", "Quote", IIf(m_strDoWhat = "PurchaseOrder", "Purchase", "Sales"))

                    Dim blnResQuote As Boolean = IIf(m_strDoWhat = "Quote", True, False)
                    strDetailIDFld = m_strDoWhat & "sDetailID"

1490:
                    ' Detail rows are updated before the header, using the <mode>sDetailID key in
                    ' Results_<mode>sDetail together with the reply's line data.
                    UpdateTransactionDetails(intRefnumber, rsX, strDetailIDFld, 1, "Results_" & m_strDoWhat & "sDetail", r_strParam)

1500:
                    UpdateInvoiceAfterExport(intRefnumber, strTxnID, strRefNumber, strTxnPrefix, blnResQuote)

                    strTxnForID = strTxnForID & intRefnumber & "^" & r_strParam(1, 1)
                    ' g_lngImpExpCount counts successful records across calls.
                    g_lngImpExpCount = g_lngImpExpCount + 1

                    If m_strDoWhat = "PurchaseOrder" Then
                        ' Only purchase orders go on to ReceiptItems with the reply and the local
                        ' PO ID.
                        ReceiptItems(rsX, intRefnumber)
                    End If

                Else
                    ExportASetAndSaveResultsSO = ""

                End If

            Next
        End If

1600:
        ' Failure path. The reply's ErrMsg is decoded, a missing-item message is replaced with a
        ' plainer one, and the result is logged to codes 0 and 7 with any hint from
        ' InfoAboutQBIProblem.
        If ExportASetAndSaveResultsSO = "" Then
            strErrMsg = GetDTValue(rsX, "<ErrMsg>", 1)

            'make it more readable
            DecodeSpecialCharacters(strErrMsg)

            If InStr(strErrMsg, "QuickBooks Item") <> 0 Then strErrMsg = "A line item on the " & m_strLogWhat & " was not found in QB"

            If intReturn < 0 Then intReturn = 0

1700:
            ' A reply naming IsManuallyClosed is logged as a skipped update rather than as a
            ' problem, and no hint lookup follows.
            If InStr(strErrMsg, "IsManuallyClosed") <> 0 Then
                strErrMsg = "is not being updated because at least one line was closed in QuickBooks"
                strLogTxt = m_strLogWhat & " # " & CStr(intRefnumber) & " " & strErrMsg
                LogMe(strLogTxt, 0)
                LogMe(strLogTxt, 7)
            Else
                strLogTxt = "Problem exporting " & m_strLogWhat & " # " & CStr(intRefnumber) & " " & strErrMsg
                LogMe(strLogTxt, 0)
                LogMe(strLogTxt, 7)
                strTxnPrefix = InfoAboutQBIProblem(strErrMsg)
                If strTxnPrefix <> "" Then
                    strLogTxt = " Info: " & strTxnPrefix
                    LogMe(strLogTxt, 0)
                    LogMe(strLogTxt, 7)
                End If
            End If

1800:
            ' For an invalid sales rep reference, a rep value of 5 characters or fewer in slot 42
            ' produces advice to set those initials in QB. A longer value logs the raw reply
            ' instead.
            If InStr(g_strXmlResponse, "invalid reference to QuickBooks Sales Rep") <> 0 Then
                strX = r_strParam(42, 1)
                If Len(strX) <= 5 Then
                    'give the initials of the rep
                    strTxnPrefix = "In quickbooks, please set Sales Rep " & strX
                    strTxnPrefix = strTxnPrefix & "'s initials to """ & strX & """ or give them a longer name in both systems."
                    LogMe(strTxnPrefix, 0)
                    LogMe(strTxnPrefix, 7)
                Else
1900:
                    strLogTxt = "some Sales Rep problem: " & g_strXmlResponse
                    LogMe(strLogTxt, 0)
                End If

            Else
                strLogTxt = "some problems: "
                LogMe(strLogTxt, 1)
            End If

        End If
9900:
        Exit Function

' Reports the error number, the last label reached, the record ID and the detail field name to
' both logs. Cancel in the message box makes the result *STOP*. CloseQBIForm is called whichever
' button is chosen.
HandleErr:
        strTxnPrefix = "error in export an S.O. set " & Err.Number & " " & Err.Erl & vbCr & Err.Description
        strTxnPrefix = strTxnPrefix & vbCrLf & "[" & CStr(intRefnumber) & "][" & strDetailIDFld & "]"
        LogMe(strTxnPrefix, 0)
        LogMe(strTxnPrefix, 7)
        If MsgBox("Cancel to stop export: " & strTxnPrefix, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            ExportASetAndSaveResultsSO = "*STOP*"
        End If
        Call CloseQBIForm(CType(Nothing, Form))

    End Function

    ''' <summary>
    ''' Adds a customer or vendor through the customer/vendor export dialog. The contact ID is put
    ''' in g_lngAutoAddContactID first. The ListID is then read from row 1 of the parsed reply and
    ''' returned, or an empty string if the reply has none.
    ''' </summary>
    Function ExportCustForThisSalesOrder(ByRef r_lngResContactID As Integer) As String

        Dim rsX As New DataTable

        Dim strQBID, strReply As String

        Dim intX As Short
        Dim intAddingWhat As Short
        Dim strX As String

        ' The dialog runs with g_intDoingWhat in play, so the value is saved here and restored
        ' before returning.
        intAddingWhat = g_intDoingWhat
        g_lngAutoAddContactID = r_lngResContactID

        On Error Resume Next
        QBIExportCustomersVendorsForm.ShowDialog()
        On Error GoTo 0

        strReply = ""
        ' ParseXMLQuery3 fills rsX from the reply, and WhatCol3 then finds the column headed
        ' <ListID>.
        ParseXMLQuery3(rsX, strReply, False)


        strX = "<ListID>"

        intX = WhatCol3(rsX, strX, False)
        strQBID = GetDTValue(rsX, intX, 1)

        ExportCustForThisSalesOrder = strQBID

        g_intDoingWhat = intAddingWhat

    End Function

    ''' <summary>
    ''' Returns a space-separated list of the TxnLineID values found before the first statusCode= in
    ''' r_strXML. Each value keeps its trailing space, and no matches gives an empty string.
    ''' </summary>
    Function GetLineItemTxnIDs(ByVal r_strXML As String) As String

        '//This module needs to return a list of TxnLindIDs that were just exported
        'maybe it is possible to get them in order, excluding any discounts

        Dim intX As Integer
        GetLineItemTxnIDs = ""

        'only get the ones after the last success

        intX = InStr(r_strXML & "statusCode=", "statusCode=")
        ' Appending the marker makes InStr find it even when r_strXML lacks one, in which case the
        ' whole string is kept. Otherwise the text is cut at the first statusCode=, so only line
        ' IDs of the current record are read.
        r_strXML = VB.Left(r_strXML, intX)

        intX = InStr(r_strXML, "<TxnLineID>")

        Do Until intX = 0
            ' Skips the 11 characters of "<TxnLineID>". The value runs to the next "<". For
            ' "<TxnLineID>5-1</TxnLineID><TxnLineID>5-2</TxnLineID>" the result is "5-1 5-2 ".
            intX = intX + 11
            GetLineItemTxnIDs = GetLineItemTxnIDs & Mid(r_strXML, intX, InStr(intX, r_strXML, "<") - intX) & " "
            intX = InStr(intX, r_strXML, "<TxnLineID>")
        Loop


    End Function

    ''' <summary>
    ''' Lets the user type y or n on the current row, but only when its first cell already shows y
    ''' or n. Rows marked otherwise, such as "0" for having no details, cannot be toggled this way.
    ''' </summary>
    Private Sub lvwPick_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvwPick.KeyPress

        Dim strX As New VB6.FixedLengthString(1)

        lvwACol = 0
        If lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "y" Or lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "n" Then
            ' The fixed one-character string keeps just the lowercased key, so Y and N work as
            ' well.
            strX.Value = LSet(LCase(e.KeyChar), Len(strX.Value))
            If strX.Value = "y" Or strX.Value = "n" Then
                ' Pick state is carried by Checked, which is what ValidateModifiesGetEditSeq tests
                ' to decide which rows to export.
                lvwPick.Items(lvwARow).Checked = strX.Value = "y" 'so the event will fire

                cmdProcess.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves the column widths under GridWidthsExpInv, the key SetupGrid reads back on the next
    ''' load.
    ''' </summary>
    Private Sub QBIExportSalesOrdersForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        WriteLastGridWidthsNet(lvwPick, "GridWidthsExpInv", Me, False, "", "")
    End Sub

    ''' <summary>
    ''' Stops the form shrinking below the size it had when loaded. Heights under 500 twips, as when
    ''' minimized, are left alone.
    ''' </summary>
    Private Sub QBIExportSalesOrdersForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If VB6.PixelsToTwipsY(Me.Height) < 500 Then Exit Sub
        If VB6.PixelsToTwipsY(Me.Height) < m_lngMinHeight Then
            Me.Height = VB6.TwipsToPixelsY(m_lngMinHeight)
        End If
        If VB6.PixelsToTwipsX(Me.Width) < m_lngMinWidth Then
            Me.Width = VB6.TwipsToPixelsX(m_lngMinWidth)
        End If
    End Sub

    ''' <summary>
    ''' Fills the slots that ValidateSalesOrderHeader reads: slot 1 terms, slot 2 QB sales reps by
    ''' ListID, slot 3 ship methods by name, and slot 4 local sales reps. Slots 0 and 5 are not
    ''' filled. The lists are searched as "|"-delimited text, so the delimiters matter.
    ''' </summary>
    Sub ReadQBResListsIntoStrings(ByRef l_strQBStrings() As String)
        'takes the list read from quickbooks and reads it into string variables

        QBListIntoString("Terms", l_strQBStrings(1), "<ListID><Name><*noblanks*>")
        QBListIntoString("SalesRep", l_strQBStrings(2), "<ListID>")
        QBListIntoString("ShipMethod", l_strQBStrings(3), "<Name>")
        ResSalesRepsIntoString(l_strQBStrings(4))

    End Sub
    ''' <summary>
    ''' Inserts a discount line right after detail row l_intRowOut and advances l_intRowOut onto it.
    ''' The caller's array must have room for one more row and at least 50 field slots. The return
    ''' value is always an empty string.
    ''' </summary>
    Function SalesOrderDiscountLine(ByRef l_strParam(,) As String, ByRef l_intRowOut As Short) As Object

        'takes each line in detail and adds a discount line, if needed.

        SalesOrderDiscountLine = ""

        Dim i As Short
        Dim j As Short

        Dim strX As String

        ' The new row starts as a copy of field slots 1 to 50 of the original, and the fields
        ' below are then changed to turn it into a discount line.
        j = l_intRowOut + 1
        For i = 1 To 50
            l_strParam(i, j) = l_strParam(i, l_intRowOut)
        Next i

        strX = GetIniParam("[QBI]", "QBI_InvExpDiscountDefault", "")

        l_strParam(30, j) = "" 'this holds the item id
        l_strParam(33, j) = strX 'the item
        ' The discount item comes from QBI_InvExpDiscountDefault. The memo combines the percentage
        ' from slot 37 with the original row's slot 30 value, which is copied here before slot 30
        ' of the new row is cleared.
        l_strParam(31, j) = "QBI'd " & l_strParam(37, l_intRowOut) & "% discount for above: " & l_strParam(30, l_intRowOut)  'memo
        l_strParam(32, j) = ""
        l_strParam(36, j) = l_strParam(36, j)
        l_strParam(38, j) = "" 'description to item
        l_strParam(29, j) = l_strParam(37, l_intRowOut) 'rate

        ' Worked example: an original line with slot 34 = 100 and slot 39 = 10 gives the discount
        ' row amount "10.00" and the original row amount 100 - 10 = 90.
        l_strParam(40, j) = VB6.Format(Val(l_strParam(39, l_intRowOut)), "#.00") 'the amount of discount
        ' A negative percentage is only logged to the mode's log and to code 0. The discount line
        ' is still built.
        If CDbl(l_strParam(37, l_intRowOut)) < 0 Then
            strX = "Negative Discount is NOT supported by QuickBooks! : " & l_strParam(37, l_intRowOut)
            strX = strX & "  Sales Order #: " & l_strParam(1, j)
            LogMe(strX, g_intDoingWhat)
            LogMe(strX, 0)
        End If
        l_strParam(40, l_intRowOut) = CDbl(l_strParam(34, l_intRowOut)) - CDbl(l_strParam(40, j))
        ' Moving the caller's row counter onto the inserted row makes the next detail line land
        ' after the discount.
        l_intRowOut = j 'add one row to sales line

        Exit Function

    End Function
    'V10
    Sub SetSalesOrderAddModParams(ByRef lvwA As System.Windows.Forms.ListView, ByVal r_intOutCnt As Short, ByRef r_lngSalesOrderID As Object, ByRef r_strParam(,) As String, ByVal v_blnRepToClass As Boolean)

        ' Fills the header slots of record r_intOutCnt from grid row lvwARow. Slot 43 gets the
        ' local ID, 48 Add or Mod, 47 and 46 the TxnID and EditSequence tags, 45 the memo, 41 the
        ' terms, 42 or 51 the sales rep, and 44 the ship method.
        Dim strQBID As String

        On Error GoTo HandleErr

1000:
        ' The ID is also passed back through r_lngSalesOrderID for the caller.
        r_lngSalesOrderID = lvwA.Items(lvwARow).SubItems(m_SalesOrderIDcol).Text 'comes from database table- should be true long
1010:
        r_strParam(43, r_intOutCnt) = r_lngSalesOrderID

2000:
        ' An empty ListID cell means the record is new to QB and is added. Validation empties this
        ' cell when QB reports an error for the stored ID, which turns such rows into adds as
        ' well.
        strQBID = Trim(lvwA.Items(lvwARow).SubItems(m_QBListIDCol).Text)
        If strQBID = "" Then
            r_strParam(48, r_intOutCnt) = "Add"
            r_strParam(47, r_intOutCnt) = ""
            r_strParam(46, r_intOutCnt) = ""
            r_strParam(45, r_intOutCnt) = "(Results " & m_strLogWhat & " No: " & r_lngSalesOrderID & ")"
        Else
3000:
            r_strParam(48, r_intOutCnt) = "Mod"
            r_strParam(47, r_intOutCnt) = "<TxnID>" & strQBID & "</TxnID>"

3020:
            ' The cell holds the edit sequence followed by a space and the line IDs, as
            ' ValidateASetAndSaveResults writes it. Only the part returned by NextWord goes into
            ' the tag.
            Dim strX As String = lvwA.Items(lvwARow).SubItems(m_QBEditSeqCol).Text
            'need to get the next word...  
            'strX should be something like "EditSequence 12".
            'we will return a string like "<EditSequence>1205297300</EditSequence>"
            r_strParam(46, r_intOutCnt) = "<EditSequence>" & NextWord(strX, " ") & "</EditSequence>"
            r_strParam(45, r_intOutCnt) = "(Results " & m_strLogWhat & " No: " & r_lngSalesOrderID & ")"
        End If

4000:
        r_strParam(41, r_intOutCnt) = lvwA.Items(lvwARow).SubItems(m_TermsCol).Text
        ' When the QBI_RepToClass option is on, the rep goes into slot 51 instead of slot 42. Slot
        ' 42 is what the sales-rep advice in ExportASetAndSaveResultsSO reads.
        If v_blnRepToClass Then
            r_strParam(51, r_intOutCnt) = lvwA.Items(lvwARow).SubItems(m_SalesRepCol).Text
        Else
            r_strParam(42, r_intOutCnt) = lvwA.Items(lvwARow).SubItems(m_SalesRepCol).Text
        End If

5000:
        ' A leading "^" is the mark ValidateSalesOrderHeader puts on ship methods that QB lacks.
        ' Those are appended to the memo, for example "(Results Sales Order No: 12) ship via
        ' Courier", rather than sent as a ship method.
        If VB.Left(lvwA.Items(lvwARow).SubItems(m_ShipViaCol).Text, 1) <> "^" Then
            r_strParam(44, r_intOutCnt) = lvwA.Items(lvwARow).SubItems(m_ShipViaCol).Text
        Else
            r_strParam(45, r_intOutCnt) = r_strParam(45, r_intOutCnt) & " ship via " & Mid(lvwA.Items(lvwARow).SubItems(m_ShipViaCol).Text, 2)
        End If
        Exit Sub
' Errors only raise a message box with the label reached and the record number, and the sub
' returns normally with the slots partly filled.
HandleErr:
        'if this fails had better be because SO total amount or etc. was not available

        MsgBox("error in Set SO Add Mod: " & Err.Erl & " " & Err.Description & "  " & r_intOutCnt)



    End Sub
    ''' <summary>
    ''' Rebuilds lvwPick for order, quote and PO modes, sets the column index fields, and reapplies
    ''' the saved widths. Column 0 is the y/n pick column. Column order here defines every m_*Col
    ''' value, so inserting a column shifts the indexes the other methods use.
    ''' </summary>
    Sub SetupGrid(ByRef lvwA As System.Windows.Forms.ListView)

        Dim sglCol0Width As Single

        sglCol0Width = lvwA.Columns(0).Width
        ' Centers the processing frame on the picker frame, 100 twips below its top. For example,
        ' a 9000-twip picker and a 3000-twip frame give a left offset of (9000 - 3000) / 2 = 3000.
        fraProcessing.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraGUI.Top) + 100)
        fraProcessing.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fraGUI.Left) + (VB6.PixelsToTwipsX(fraGUI.Width) - VB6.PixelsToTwipsX(fraProcessing.Width)) / 2)
        fraGUI.BringToFront()

        ' The grid is sized to stop 150 twips above the button frame.
        lvwA.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraButtons.Top) - VB6.PixelsToTwipsY(lvwA.Top) - 150)

        lvwARow = 0
        lvwACol = 0
        lvwA.Items.Clear()
        lvwA.Columns.Clear()
        Dim strX As String

        ' Header labels say Vend in PO mode and Cust otherwise.
        strX = IIf(m_strDoWhat = "PurchaseOrder", "Vend", "Cust")
        'column , space, y/n, Y, enter=0 after , N, default=n?
        NextColInfNet(lvwA, -sglCol0Width, 0.6!, "y/n", "C", "K", "")
        m_SalesOrderIDcol = NextColInfNet(lvwA, sglCol0Width, 0.6!, "ID #", "L", "n", "#")
        m_DateCol = NextColInfNet(lvwA, sglCol0Width, 0.9!, "Date", "L", "d", "#")
        m_ContactIDcol = NextColInfNet(lvwA, sglCol0Width, 0.7!, strX & " ID", "L", "n", "#")
        m_DispNameCol = NextColInfNet(lvwA, sglCol0Width, 2.8!, strX & " display name", "L", "", "#")
        m_QBCustIDCol = NextColInfNet(lvwA, sglCol0Width, 0.6!, "QB " & strX & " ID", "L", "", "#")
        NextColInfNet(lvwA, sglCol0Width, 1.5!, "City", "L", "", "#")
        NextColInfNet(lvwA, sglCol0Width, 0.5!, "State", "L", "", "#")
        m_AmountCol = NextColInfNet(lvwA, sglCol0Width, 0.9!, "Amount", "R", "$", "#")
        NextColInfNet(lvwA, sglCol0Width, 0.9!, "Tax", "R", "$", "#")
        NextColInfNet(lvwA, sglCol0Width, 0.9!, "QB Tax", "R", "$", "#")
        NextColInfNet(lvwA, sglCol0Width, 0.9!, "Updated", "L", "d", "#")
        NextColInfNet(lvwA, sglCol0Width, 0.9!, "Imported", "L", "d", "#")
        NextColInfNet(lvwA, sglCol0Width, 0.9!, "Exported", "L", "d", "#")
        m_QBListIDCol = NextColInfNet(lvwA, sglCol0Width, 1.2!, "QB ListID", "L", "", "#")
        m_QBEditSeqCol = NextColInfNet(lvwA, sglCol0Width, 1.2!, "QB Edit Seq", "L", "", "#")
        m_TermsCol = NextColInfNet(lvwA, sglCol0Width, 0.8!, "Terms", "L", "", "#")
        m_SalesRepCol = NextColInfNet(lvwA, sglCol0Width, 2.2!, "Sales Rep", "L", "", "#")
        m_ShipViaCol = NextColInfNet(lvwA, sglCol0Width, 0.9!, "Ship Via", "L", "", "#")
        m_RemarksCol = NextColInfNet(lvwA, sglCol0Width, 1.5!, "Remarks", "L", "", "#")
        m_ProjectCol = NextColInfNet(lvwA, sglCol0Width, 1.0!, "Project", "L", "", "#")

        ' Applies the widths saved under GridWidthsExpInv by the FormClosed handler.
        GetLastGridWidthsNet(lvwA, "GridWidthsExpInv", Me, "!!*!!", "", 1)

    End Sub
    ''' <summary>
    ''' Disbursement version of SetupGrid with its own columns and its own width key,
    ''' GridWidthsExpDisb. Only the ID, display name, ListID and edit sequence index fields are
    ''' assigned.
    ''' </summary>
    Sub SetupGridDisburse(ByRef lvwA As System.Windows.Forms.ListView)

        Dim sglCol0Width As Single

        sglCol0Width = lvwA.Columns(0).Width
        fraProcessing.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraGUI.Top) + 100)
        fraProcessing.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fraGUI.Left) + (VB6.PixelsToTwipsX(fraGUI.Width) - VB6.PixelsToTwipsX(fraProcessing.Width)) / 2)
        fraGUI.BringToFront()

        lvwA.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraButtons.Top) - VB6.PixelsToTwipsY(lvwA.Top) - 150)

        lvwARow = 0
        lvwACol = 0
        lvwA.Items.Clear()
        lvwA.Columns.Clear()

        'column , space, y/n, Y, enter=0 after , N, default=n?
        NextColInfNet(lvwA, -sglCol0Width, 0.6!, "y/n", "C", "K", "")
        ' The ID column is registered in m_SalesOrderIDcol here too, so paging and product
        ' validation work the same way as in the other modes.
        m_SalesOrderIDcol = NextColInfNet(lvwA, sglCol0Width, 0.9!, "ID #", "L", "n", "#")
        NextColInfNet(lvwA, sglCol0Width, 0.6!, "Mo.", "L", "n", "#")
        NextColInfNet(lvwA, sglCol0Width, 0.6!, "Yr.", "L", "n", "#")
        m_DispNameCol = NextColInfNet(lvwA, sglCol0Width, 1.8!, "Missionary", "L", "", "#")
        NextColInfNet(lvwA, sglCol0Width, 2.8!, "Fund", "L", "", "#")
        NextColInfNet(lvwA, sglCol0Width, 1.0!, "Field $", "R", "$", "#")
        NextColInfNet(lvwA, sglCol0Width, 1.0!, "Pers. $", "R", "$", "#")
        m_QBListIDCol = NextColInfNet(lvwA, sglCol0Width, 1.2!, "QB ListID", "L", "", "#")
        NextColInfNet(lvwA, sglCol0Width, 1.2!, "QB LineID", "L", "", "#")
        m_QBEditSeqCol = NextColInfNet(lvwA, sglCol0Width, 1.2!, "QB Edit Seq", "L", "", "#")

        GetLastGridWidthsNet(lvwA, "GridWidthsExpDisb", Me, "!!*!!", "", 1)

    End Sub
    ''' <summary>
    ''' Fires once. It disables itself first so the batch run cannot start twice, then closes the
    ''' form when DoAllProcessing returns.
    ''' </summary>
    Private Sub tmrAllStart_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAllStart.Tick

        tmrAllStart.Enabled = False
        DoAllProcessing()

        Me.Close()

    End Sub
    'V10
    Sub ValidateASetAndSaveResults(ByRef r_strParam(,) As String, ByVal r_intOutCnt As Short, ByRef lvwA As System.Windows.Forms.ListView)
        'this is shared with other QBI forms import functions - beware
        Dim rsX As New DataTable
        ' Asks QB for the current state of up to r_intOutCnt existing records and writes the
        ' result into the grid. Slot 2 holds each ListID and slot 3 the grid row index.
        ' r_strParam(0,0) carries the count for GetQBIDsAndEditSeq.
        r_strParam(0, 0) = CStr(r_intOutCnt)

        GetQBIDsAndEditSeq(r_strParam, m_strDoWhat & "GetEditSeq.txt")

        Dim lngX, lngY As Integer
        Dim i As Short
        Dim strEditSeq, strListIDs As String

        lngX = 1
        For i = 1 To r_intOutCnt
            ' Walks the reply in g_strXmlResponse, one statusCode= per record, in request order.
            ' The +12 skips the 11 characters of statusCode= plus the opening quote, so for
            ' statusCode="0" Mid reads the 0.
            lngX = InStr(lngX + 1, g_strXmlResponse, "statusCode=") + 12
            ' A zero status means QB found the record. The text after "EditSequence>" up to the
            ' next "<" is the edit sequence.
            If Val(Mid(g_strXmlResponse, lngX, 3)) = 0 Then
                lngX = InStr(lngX, g_strXmlResponse, "EditSequence>") + 13
                lngY = InStr(lngX, g_strXmlResponse, "<")
                strEditSeq = Mid(g_strXmlResponse, lngX, lngY - lngX)

                ' Line IDs are taken from the rest of the reply, which GetLineItemTxnIDs cuts off
                ' at the next statusCode=, so each record gets only its own lines.
                strListIDs = GetLineItemTxnIDs(Mid(g_strXmlResponse, lngY))

                lvwARow = CInt(r_strParam(3, i))
                lvwACol = m_QBListIDCol + 1

                ' Writes "edit sequence, space, line IDs" into the column right after the QB
                ' ListID column of the row recorded in slot 3.
                lvwA.Items(lvwARow).SubItems(lvwACol).Text = strEditSeq & " " & strListIDs
            Else
                ' A non-zero status clears the ListID, so the export later treats the row as an
                ' add.
                lvwARow = CInt(r_strParam(3, i))
                lvwACol = m_QBListIDCol
                lvwA.Items(lvwARow).SubItems(lvwACol).Text = ""
            End If

        Next

    End Sub
    'V10
    Function ValidateModifiesGetEditSeq(ByRef lvwA As System.Windows.Forms.ListView) As Boolean

        'for each sales order generating invoice data, validate that it needs to be modified; if so, get the edit sequence number.

        Dim strX As String
        ' Checks every checked row before any export. It validates the header mappings and the
        ' products and collects rows that already have a QB ListID, then refreshes their edit
        ' sequences in batches of GetQBMaxRecRead. It returns False if any product, header or
        ' discount problem was found, and none of the selected records are exported in that case.
        Dim strBadData As String = ""
        Dim i As Integer
        Dim intOutCnt As Short
        ' The second dimension is one batch, and record slots start at 1.
        Dim strParam(10, QBIMain.GetQBMaxRecRead()) As String

        Dim strErrProd As String = ""
        Dim strQBStrings(5) As String
        Dim intMissingDiscount As Short
        Dim blnRepToClass As Boolean
        ' Read once, so every row in this pass uses the same sales rep handling.
        blnRepToClass = GetIniCheckboxBoolean("QBI_RepToClass", False)

        ValidateModifiesGetEditSeq = True

        ReadQBResListsIntoStrings(strQBStrings)

        LogMe("Pre-processing, check for errors:", 0)

        For i = 0 To lvwA.Items.Count - 1
            lvwARow = i
            lvwACol = m_DispNameCol
            txtProgress.Text = ProcDisplay() & i & " " & lvwA.Items(lvwARow).SubItems(lvwACol).Text
            MyDoEvents()

            lvwACol = 0
            ' Unchecked rows are skipped entirely and are not checked, batched or exported.
            If lvwA.Items(lvwARow).Checked Then

                ValidateSalesOrderHeader(lvwA, strBadData, strQBStrings, blnRepToClass)

                lvwACol = m_SalesOrderIDcol
                ValidateSalesOrderProducts(CInt(lvwA.Items(lvwARow).SubItems(lvwACol).Text), strErrProd, intMissingDiscount)

                lvwACol = m_QBListIDCol

                strX = Trim(NullB(lvwA.Items(lvwARow).SubItems(lvwACol).Text))
                ' Rows without a ListID are new to QB and need no edit sequence. Only existing
                ' ones are queued.
                If strX > "" Then
                    intOutCnt = intOutCnt + 1
                    strParam(2, intOutCnt) = strX
                    strParam(3, intOutCnt) = CStr(i)
                    strParam(4, intOutCnt) = "true"
                    ' A full batch is sent right away and the counter restarts at 1. The leftover
                    ' partial batch is sent after the loop.
                    If intOutCnt = QBIMain.GetQBMaxRecRead() Then
                        ValidateASetAndSaveResults(strParam, intOutCnt, lvwA)
                        intOutCnt = 0
                    End If
                End If
            End If
        Next

        If intOutCnt > 0 Then
            ValidateASetAndSaveResults(strParam, intOutCnt, lvwA)
            intOutCnt = 0
        End If

        ' All three checks run, so one pass can report product, header and discount problems
        ' together. Message boxes appear only outside batch mode, and the messages are always
        ' logged.
        If Len(strErrProd) > 0 Then
            HourGlassCursor(Me)
            ValidateModifiesGetEditSeq = False
            If Not g_blnDoingAll Then MsgBox("NO " & UCase(m_strLogWhat) & "S EXPORTED until these errors are fixed: " & vbCr & strErrProd)
            strX = "NO " & UCase(m_strLogWhat) & "S EXPORTED until these errors are fixed: " & vbCr & strErrProd
            LogMe(strX, 0)
        End If
        If Len(strBadData) > 0 Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            ValidateModifiesGetEditSeq = False
            If Not g_blnDoingAll Then MsgBox("NO " & UCase(m_strLogWhat) & " EXPORTED Until these errors are fixed: " & vbCr & strBadData)
            strX = "NO " & UCase(m_strLogWhat) & " EXPORTED Until these errors are fixed: " & vbCr & strBadData
            LogMe(strX, 0)
        End If

        ' 2 means some record had a discount but QBI_InvExpDiscountDefault is empty. 1, meaning a
        ' default exists, does not block the export.
        If intMissingDiscount = 2 Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            ValidateModifiesGetEditSeq = False
            If Not g_blnDoingAll Then MsgBox("NO " & UCase(m_strLogWhat) & " EXPORTED until you select a QB default Discount Item on the Configuration screen")
            strX = "NO " & UCase(m_strLogWhat) & " EXPORTED until Default Discount Item is selected"
            LogMe(strX, 0)
        End If

    End Function
    'V10
    Sub ValidateSalesOrderHeader(ByRef lvwA As System.Windows.Forms.ListView, ByRef r_strBadData As String, ByRef r_strQBStrings() As String, ByVal v_blnRepToClass As Boolean)

        ' Checks and rewrites row lvwARow's customer or vendor, terms, sales rep and ship method
        ' cells so that they hold values QB recognises. Problems are appended to r_strBadData. It
        ' moves lvwACol, and also lvwARow while scanning, but restores lvwARow before returning.
        Dim intCnt As Integer
        Dim strTerm As String
        Dim strX, strY As String

        lvwACol = m_QBCustIDCol

        Dim strContactName As String
        Dim strQBID As String
        Dim lngResContactID As Integer


        Dim strMsg As String

        Dim lngExportingRow As Short
        Dim strMsgPrefix As String

        ' An empty QB customer ID cell means the contact is not in QB. The row is recorded as bad
        ' data rather than adding the contact.
        If Trim(NullB(lvwA.Items(lvwARow).SubItems(lvwACol).Text)) = "" Then

            lvwACol = m_DispNameCol
            strContactName = lvwA.Items(lvwARow).SubItems(lvwACol).Text

            strMsgPrefix = IIf(m_strDoWhat = "PurchaseOrder", "vendor", "customer")

            txtProgress.Text = ProcDisplay() & "Missing QB " & strMsgPrefix & " record for " & strContactName

            strMsg = "Missing QB customer record for " & lvwA.Items(lvwARow).SubItems(lvwACol).Text
            LogMe(strMsg, 0)

            lvwACol = m_ContactIDcol
            lngResContactID = lvwA.Items(lvwARow).SubItems(lvwACol).Text
            strQBID = ""

            ' strQBID stays empty here, so the bad-data entry is always written for such rows.
            If strQBID = "" Then
                'don't bother to add the sales order
                lvwACol = m_QBSalesOrderCol

                strX = lvwA.Items(lvwARow).SubItems(lvwACol).Text

                strY = "Not attempting to add " & strMsgPrefix & ": " & strContactName & " for QB " & m_strLogWhat & " " & strX & "  Please take care of doing that."
                LogMe(strY, 0)
                LogMe(strY, 7)

                r_strBadData = r_strBadData & strY & vbCr

            End If

            lvwACol = m_QBCustIDCol
            lvwA.Items(lvwARow).SubItems(lvwACol).Text = strQBID

            'record it for the rest
            lngExportingRow = lvwARow
            ' Writes the same QB ID to every later row with the same contact ID, then returns
            ' lvwARow to the row being validated.
            lvwACol = m_ContactIDcol
            Do While lvwARow < lvwA.Items.Count - 1
                lvwARow = lvwARow + 1
                If lvwA.Items(lvwARow).SubItems(lvwACol).Text = lngResContactID Then

                    lvwACol = m_QBCustIDCol
                    lvwA.Items(lvwARow).SubItems(lvwACol).Text = strQBID
                    lvwACol = m_ContactIDcol
                End If
            Loop
            lvwARow = lngExportingRow

        End If

        lvwACol = m_TermsCol
        ' Terms must appear as "|TERM|" in the QB terms list, compared case-insensitively. An
        ' unmatched non-empty term is first tried through GetTermFromResMatch.
        If InStr(UCase(r_strQBStrings(1)), "|" & UCase(lvwA.Items(lvwARow).SubItems(lvwACol).Text) & "|") = 0 And lvwA.Items(lvwARow).SubItems(lvwACol).Text <> "" Then
            strTerm = GetTermFromResMatch(r_strQBStrings(1), lvwA.Items(lvwARow).SubItems(lvwACol).Text)
            If strTerm <> "" Then
                lvwA.Items(lvwARow).SubItems(lvwACol).Text = strTerm
            End If
            ' The InStr < 2 test treats the term as new unless it already appears from position 2
            ' onward in r_strBadData, so each unmatched term is reported once.
            If strTerm = "" And InStr(r_strBadData, lvwA.Items(lvwARow).SubItems(lvwACol).Text) < 2 Then
                'record this only once
                intCnt = InStr(UCase(r_strQBStrings(1)), "|*NB*" & Replace(UCase(lvwA.Items(lvwARow).SubItems(lvwACol).Text), " ", "") & "|")
                ' This looks for the term with its spaces removed after a *NB* marker. With no
                ' such entry, the term is reported and its cell cleared so that no unknown term is
                ' sent.
                If intCnt = 0 Then
                    If r_strBadData = "" Then
                        r_strBadData = "QB Needs Matching "
                    End If

                    r_strBadData = r_strBadData & "term: " & lvwA.Items(lvwARow).SubItems(lvwACol).Text & vbCr

                    strMsg = "QB Needs Term to be Matched: " & lvwA.Items(lvwARow).SubItems(lvwACol).Text
                    LogMe(strMsg, 0)

                    lvwA.Items(lvwARow).SubItems(lvwACol).Text = ""
                Else
                    ' Walks back from just before the *NB* entry to the previous "|" to recover
                    ' the entry in front of it. For a list "...|Net 30|*NB*NET30|...", a grid
                    ' value "net30" becomes "Net 30".
                    intCnt = intCnt - 1
                    strX = ""
                    Do Until Mid(r_strQBStrings(1), intCnt, 1) = "|"
                        strX = Mid(r_strQBStrings(1), intCnt, 1) & strX
                        intCnt = intCnt - 1
                    Loop
                    lvwA.Items(lvwARow).SubItems(lvwACol).Text = strX

                End If
            End If
        End If

        lvwACol = m_SalesRepCol
        ' Checked only when reps are not sent as class, the cell is not empty, and the rep is not
        ' already mentioned in r_strBadData. The local rep list pairs names with initials.
        If Not v_blnRepToClass And lvwA.Items(lvwARow).SubItems(lvwACol).Text <> "" And InStr(r_strBadData, lvwA.Items(lvwARow).SubItems(lvwACol).Text) < 2 Then
            'look for Res name on the left and qb id on the right
            intCnt = InStr(UCase(r_strQBStrings(4)), "|" & UCase(lvwA.Items(lvwARow).SubItems(lvwACol).Text) & "|")
            If intCnt = 0 Then
                r_strBadData = r_strBadData & "Results Sales Rep " & lvwA.Items(lvwARow).SubItems(lvwACol).Text & " not in list of Results Sales Reps"
                r_strBadData = r_strBadData & vbCr
            Else
                'look for Res initials
                intCnt = intCnt + Len(lvwA.Items(lvwARow).SubItems(lvwACol).Text) + 2
                ' Skips past the name and the "|" on each side to read the initials after it. For
                ' "|JANE DOE|JD|" and rep "Jane Doe", 1 + 8 + 2 = 11 points at "JD".
                strX = Mid(r_strQBStrings(4), intCnt)
                intCnt = InStr(strX, "|")
                strX = VB.Left(strX, intCnt - 1)
                If Len(strX) = 0 Then
                    r_strBadData = r_strBadData & "Need to match Results Sales Rep " & lvwA.Items(lvwARow).SubItems(lvwACol).Text & " to a QB sales rep"
                    r_strBadData = r_strBadData & vbCr
                    strMsg = "Need to match Results Sales Rep " & lvwA.Items(lvwARow).SubItems(lvwACol).Text & " to a QB sales rep"
                    LogMe(strMsg, 0)
                Else
                    ' The initials only need to appear somewhere in the QB sales rep text. If they
                    ' do, they replace the name in the cell.
                    intCnt = InStr(r_strQBStrings(2), strX)
                    If intCnt = 0 Then
                        r_strBadData = r_strBadData & "Need to fix the match for Results Sales Rep " & lvwA.Items(lvwARow).SubItems(lvwACol).Text
                        r_strBadData = r_strBadData & vbCr
                    Else
                        lvwA.Items(lvwARow).SubItems(lvwACol).Text = strX
                    End If
                End If
            End If
        End If

        lvwACol = m_ShipViaCol
        If lvwA.Items(lvwARow).SubItems(lvwACol).Text <> "" Then
            ' A ship method missing from the QB list is not an error. It is marked with "^" so
            ' SetSalesOrderAddModParams puts it in the memo, and a non-critical notice is logged.
            intCnt = InStr(UCase(r_strQBStrings(3)), "|" & UCase(lvwA.Items(lvwARow).SubItems(lvwACol).Text) & "|")
            If intCnt = 0 Then
                'map the ship via as another type of memo
                lvwA.Items(lvwARow).SubItems(lvwACol).Text = "^" & lvwA.Items(lvwARow).SubItems(lvwACol).Text 'add a '^' to mean it is a special code
                If InStr(r_strBadData, lvwA.Items(lvwARow).SubItems(lvwACol).Text) < 2 Then
                    strMsg = "Not Critical: QB does not have the Ship Via: " & Mid(lvwA.Items(lvwARow).SubItems(lvwACol).Text, 2) & ".  Will add to the memo field of the QB Invoice."
                    LogMe(strMsg, 0)
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Loads the detail lines of one local record and queries QB by item ID. Any item whose ListID
    ''' does not match or that is inactive is appended to r_strBadProducts. It also sets
    ''' r_intMissingDiscount once, the first time a discounted line is seen. A record with no
    ''' details is marked "0" in the grid instead.
    ''' </summary>
    Sub ValidateSalesOrderProducts(ByVal r_lngSalesOrderID As Integer, ByRef r_strBadProducts As String, ByRef r_intMissingDiscount As Short)

        'find each product associated with the sales order
        'then look it up in the QB product list to see if it is there and if it is both active and has the right ID
        'all products must be found in QB, or else sales order will not be able to be exported.

        '3.5.06 expanded to include optional discount

        Dim objDetail As Object = Nothing
        Dim j As Short
        Dim rsX As New DataTable
        Dim intCnt As Short
        Dim strProdID, strProduct, strX As String
        Dim strParam(,) As String


        Dim strMsg As String

        Dim intColIsActive, intColProduct As Short
        Dim blnDiscount As Boolean
        Dim intColListID As Short
        Dim blnHaveDetail As Boolean

        ' Detail rows come back as an array with the product name in column 0, the discount in
        ' column 1 and the QB item ID in column 2. Quotes use the extra True argument, and every
        ' mode other than sales order and PO goes the quote way.
        If m_strDoWhat = "SalesOrder" Then
            blnHaveDetail = GetInvoiceProducts(r_lngSalesOrderID, objDetail, "Sales", False)
        ElseIf m_strDoWhat = "PurchaseOrder" Then
            blnHaveDetail = GetInvoiceProducts(r_lngSalesOrderID, objDetail, "Purchase", False)
        Else
            blnHaveDetail = GetInvoiceProducts(r_lngSalesOrderID, objDetail, "Quote", True)
        End If

        If blnHaveDetail Then
            ' The array is zero-based, while query slots start at 1. Slot (0,0) carries the count.
            intCnt = UBound(objDetail) + 1
            ReDim strParam(3, intCnt)

            strParam(0, 0) = CStr(intCnt)

            For j = 1 To intCnt
                strParam(3, j) = CStr(objDetail(j - 1, 2))
                ' A blank item ID is replaced with "X" so the query still gets a value. The ListID
                ' comparison below then fails, and the item is reported as missing.
                If strParam(3, j) = "" Then strParam(3, j) = "X"
                blnDiscount = blnDiscount Or Val(objDetail(j - 1, 1)) <> 0
            Next

            ' Result row j is assumed to answer request slot j, which is how the loop below pairs
            ' replies with detail lines.
            GetQBInfo3("ItemQryByID.Txt", strParam, rsX, False)

            strX = "<IsActive>"
            intColIsActive = WhatCol3(rsX, strX, False)

            strX = "<Name>"
            intColProduct = WhatCol3(rsX, strX, False)

            strX = "<ListID>"
            intColListID = WhatCol3(rsX, strX, False)


            For j = 1 To intCnt
                strProduct = CStr(objDetail(j - 1, 0))
                strProdID = CStr(objDetail(j - 1, 2))
                strX = GetDTValue(rsX, intColIsActive, j)

                ' Products already named in the list, between spaces, are not reported again.
                If InStr(r_strBadProducts & " ", " " & strProduct & " ") < 1 Then
                    strMsg = GetDTValue(rsX, intColListID, j)
                    If strMsg <> strProdID Then
                        If r_strBadProducts = "" Then r_strBadProducts = "QB is missing these items: "
                        r_strBadProducts = r_strBadProducts & strProduct & " , "
                        strX = "QB Missing Product: " & strProduct
                        LogMe(strX, 0)
                    Else
                        'active?
                        If strX = "false" Then
                            If r_strBadProducts = "" Then r_strBadProducts = "QB is missing these items: "
                            r_strBadProducts = r_strBadProducts & strProduct & " <- not active , "

                            strX = "QB Inactive Product: " & strProduct
                            LogMe(strX, 0)
                        End If
                    End If

                End If
            Next

            'discount is not default - must select one so we know how to import it from QB
            If blnDiscount And r_intMissingDiscount = 0 Then
                ' Set only once per validation pass, because the caller's counter starts at 0. 2
                ' means there is no default discount item and 1 means there is one.
                strProduct = GetIniParam("[QBI]", "QBI_InvExpDiscountDefault", "")
                If strProduct = "" Then
                    r_intMissingDiscount = 2
                Else
                    r_intMissingDiscount = 1
                End If
            End If

        Else
            strX = "Results " & m_strLogWhat & " " & r_lngSalesOrderID & " will not be exported because it doesn't have any details"
            LogMe(strX, 0)
            lvwACol = 0
            ' Marks the current row's pick cell "0", which also stops lvwPick_KeyPress from
            ' toggling it.
            lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "0"

        End If

    End Sub
    ''' <summary>
    ''' The static arrays keep the sort state between clicks. indArr is built on the first call,
    ''' which the load button makes after Load has run a grid setup, so it captures the display name
    ''' and date column indexes.
    ''' </summary>
    Private Sub lvwPick_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwPick.ColumnClick
        Static sbytSort() As Integer = Nothing
        Static indArr() As Integer

        If indArr Is Nothing Then
            indArr = New Integer() {-1, m_DispNameCol, m_DateCol} '1st once empty so force it to reset the sort order
        End If

        SortListView(CType(sender, ListView), e, indArr, sbytSort)

    End Sub

    ''' <summary>
    ''' True when any detail line of the given purchase order has QtyReceived &gt; 0. The ID is an
    ''' Integer, so only a number is concatenated into the SQL.
    ''' </summary>
    Function POAnyReceipting(ByVal v_lngPurchaseOrderID As Integer) As Boolean

        Dim rs As CommonDBLayer.Arrayset = Nothing
        Dim strQuery As String

        strQuery = "Select PurchaseOrdersDetailID " & " FROM RESULTS_PurchaseOrdersDetail "
        strQuery = strQuery & " WHERE PurchaseOrderID = " & v_lngPurchaseOrderID & " AND QtyReceived > 0"

        Program.CommonDB.OpenArraySet(strQuery, rs)

        POAnyReceipting = (Not rs.EOF)


    End Function


    ''' <summary>
    ''' Opens the grid form on the records whose IDs are listed from lvwPick's "ID #" column. The
    ''' filter is an IN list, for example "(Results_Quotes.QuoteID In (4,9))".
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click

        Dim strTableName As String = ""
        Dim strTableID As String = ""
        Dim strWhere As String

        Dim strIDs As String

        strIDs = ""

        ' Only quote, purchase order and sales order modes set a table. In disbursement mode both
        ' names stay empty.
        Select Case m_strDoWhat
            Case "Quote" : strTableName = "Quotes" : strTableID = "Results_Quotes.QuoteID"
            Case "PurchaseOrder" : strTableName = "Purchase Orders" : strTableID = "Results_PurchaseOrders.PurchaseOrderID"
            Case "SalesOrder" : strTableName = "Sales Orders" : strTableID = "Results_SalesOrders.SalesOrderID"
        End Select

        strIDs = QBIExportCustomersVendorsForm.GetIDListFromListView(lvwPick, "ID #", True)

        If Len(strIDs) > 0 Then
            strWhere = "(" & strTableID & " In (" & strIDs & "))"

            ' The last-but-two flag is True when the list holds a single ID, that is, the where
            ' clause has no comma.
            SWResults.OpenDataGridForm(Me, strTableName, "", strWhere, False, (Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y"), (InStr(strWhere, ",") = 0), 0, True)

        Else
            MsgBox("No items are checked yet")
        End If
    End Sub
End Class
