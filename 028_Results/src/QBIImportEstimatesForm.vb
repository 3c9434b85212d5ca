' Imports QB estimates into the Results quote tables, one header row and its line rows at a time.
' The Begin button (or the load handler, in the run-everything mode) calls ImportEstimatesStart,
' which resets counters and calls DoFastEstimateImport. That method reads QB records in batches
' into a DataTable and uses FindInvEndRow to split each estimate into its header row and line
' rows. It hands each range to ImportTheQBEstimateListArray, which inserts a header through
' AddResultsQuoteHeader and then each valid line through AddInvoiceLine. Every table keeps its row
' count in row 0, column 0, and data rows start at 1. The Generate*Fields methods write "<Gen...>"
' tag columns before GetResultsSQLInsertStrings3 builds the insert text, and the global
' g_strImportWhat picks the field mapping, so it is swapped and restored around those calls.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports WinAPIUtilities
Imports ResultsSecurity

Imports TorviLin

Public Class QBIImportEstimatesForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to True when an import starts; PreprocessTheQBEstimate sets it to False as soon as it
    ''' finds a customer, product, term or sales rep that Results does not yet have.
    ''' </summary>
    Public m_blnGoodImport As Boolean
    Public xxxx As Short
    Public m_blnPre As Boolean
    ''' <summary>
    ''' Copied from the start-date picker when an import starts and used only in the log text.
    ''' </summary>
    Public m_dteLastImport As Date
    Public m_lngRecurseLevel As Integer
    ''' <summary>
    ''' Set to "Estimate" when the form loads.
    ''' </summary>
    Public m_strDoWhat As String
    Public M_strImportType As String
    Public m_strPre As String
    ''' <summary>
    ''' Collects one message per problem found by PreprocessTheQBEstimate, joined with vbNewLine;
    ''' that method searches this text with InStr so the same name is not reported twice.
    ''' </summary>
    Public m_strWhatsWrong As String
    ''' <summary>
    ''' Points at txtProgress once ImportEstimatesStart has run. ImportTheQBEstimateListArray and
    ''' PreprocessTheQBEstimate write progress through this field, so it must be set before either
    ''' of them is called.
    ''' </summary>
    Public m_txtProgress As TextBox

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Inserts one Results_Quotes header for the estimate on row r_intRow and returns the new
    ''' QuoteID, or -1 if the customer is not a Results contact or the INSERT fails. The caller uses
    ''' the returned ID as the parent of every line it adds afterwards.
    ''' </summary>
    Public Function AddResultsQuoteHeader(ByRef r_tblA As DataTable, r_intRow As Short, r_strImportWhat As String) As Integer
        Dim l_strSQLInsertKeyLine As String
        Dim l_strSQLInsertValueLine As String
        Dim v As Integer
        Dim l_strSQL As String

        l_strSQLInsertKeyLine = ""
        l_strSQLInsertValueLine = ""

        Dim l_tblTxnID As New DataTable

        ' The sequence number is taken before the customer check, so a header that is rejected at
        ' the next step still uses up an ID.
        v = NewSeqID(CommonDB,
                     "Results_Quotes", "QuoteID", "SeqNumbers", "Results_Quotes")

        AddResultsQuoteHeader = v

        ' Writing the ID into the table lets the insert template pick it up as an ordinary column
        ' value.
        StoreInDT(r_intRow, "<GenResultsRefNo>", v, r_tblA)

        ' The header row is passed as both the row and the header row, so
        ' GenerateInvoiceHeaderFields resolves the customer and fills the header-only fields. It
        ' returns False only when the customer is missing from Results contacts.
        If Not (GenerateInvoiceHeaderFields(r_tblA, r_intRow, r_intRow, r_strImportWhat, l_tblTxnID)) Then
            AddResultsQuoteHeader = -1

        Else

            Dim l_dteEstExpDate As Date
            ' The quote expires 30 days after the QB transaction date. The result is stored as
            ' yyyy-MM-dd text so it reaches the SQL template as a string.
            l_dteEstExpDate = GetDTValue(r_tblA, "<TxnDate>", r_intRow)
            l_dteEstExpDate = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 30, l_dteEstExpDate)
            StoreInDT(r_intRow, "<GenValidThru>", l_dteEstExpDate.ToString("yyyy-MM-dd"), r_tblA)

            Dim l_strImportWhatWas As String
            ' GetResultsSQLInsertStrings3 picks its column mapping from g_strImportWhat. The
            ' caller's value is saved here and put back right after the call so that later steps
            ' still see the estimate import kind.
            l_strImportWhatWas = g_strImportWhat
            g_strImportWhat = "QuoteHdr"

            GetResultsSQLInsertStrings3(r_tblA, r_intRow, l_strSQLInsertKeyLine, l_strSQLInsertValueLine)

            g_strImportWhat = l_strImportWhatWas

            ' The Access path builds INSERT ... SELECT with the value list. Other databases get
            ' INSERT ... VALUES (...). The column list and value list are the same in both cases.
            If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                l_strSQL = "INSERT INTO Results_Quotes " &
                    "(" & l_strSQLInsertKeyLine & ") " &
                    "SELECT " & l_strSQLInsertValueLine & ";"

            Else
                l_strSQL = "INSERT INTO Results_Quotes (" & l_strSQLInsertKeyLine & ") " &
                    "VALUES (" & l_strSQLInsertValueLine & ")"

            End If
            ' The full SQL text is logged only when the debug flag is on.
            If g_blnDbg Then LogMe("  Do insert [" & l_strSQL & "]", 0)

            ' Only the INSERT is guarded. On failure the handler sets the result to -1, and Resume
            ' Next then continues at the following statement and reaches Exit Function with -1
            ' still set.
            On Error GoTo L0
            CommonDB.ExecuteSQL(l_strSQL)
            On Error GoTo 0

        End If
        Exit Function
' Writes the failure to three log channels and also shows it in a message box, so an unattended
' run stops here until the box is dismissed.
L0:
        AddResultsQuoteHeader = -1
        LogMe("ADD FAILED: " & ErrorToString() & " " & l_strSQL, 0)
        LogMe("ADD FAILED: " & ErrorToString() & " " & l_strSQL, 451)
        LogMe("ADD FAILED: " & ErrorToString() & " " & l_strSQL, 1)
        MsgBox("ADD FAILED: " & ErrorToString() & " " & l_strSQL)
        Resume Next

    End Function


    ''' <summary>
    ''' Inserts a sales or purchase order header and returns its new ID, or -1 on a missing customer
    ''' or a failed insert. The table and key names are built from v_strTableExtra; for example,
    ''' "Sales" gives Results_SalesOrders with key SalesOrderID.
    ''' </summary>
    Public Function AddResultsSomeOrderHeader(v_strTableExtra As String, ByRef r_tblA As DataTable,
            r_intRow As Short, r_strImportWhat As String) As Integer
        Dim l_strSQLInsertKeyLine As String
        Dim l_strSQLInsertValueLine As String
        Dim l_tblTxnID As New DataTable
        Dim l_intAField As Short
        Dim l_strAField As String

        l_strSQLInsertKeyLine = ""
        l_strSQLInsertValueLine = ""
        Dim l_strSQL As String
        Dim v As Integer

        v = NewSeqID(CommonDB, "Results_" & v_strTableExtra & "Orders", v_strTableExtra & "OrderID", "SeqNumbers", "Results_" & v_strTableExtra & "Orders")

        AddResultsSomeOrderHeader = v

        StoreInDT(r_intRow, "<GenResultsRefNo>", v, r_tblA)

        ' Sales orders track the IsFullyInvoiced flag; every other kind tracks IsFullyReceived.
        If UCase(v_strTableExtra) = "SALES" Then
            l_strAField = "Invoiced"
        Else
            l_strAField = "Received"
        End If

        ' Both branches above set a non-empty field name, so this test always passes.
        If l_strAField <> "" Then
            l_intAField = WhatCol3(r_tblA, "<IsFully" & l_strAField & ">", False)

            ' An order that is not fully invoiced or received but was closed by hand in QB is
            ' treated as fully done.
            If GetDTValue(r_tblA, l_intAField, r_intRow) = "false" Then

                If GetDTValue(r_tblA, "<IsManuallyClosed>", r_intRow) = "true" Then

                    StoreInDT(r_intRow, l_intAField, "true", r_tblA)

                End If

            End If

        End If


        ' The QB text flag is stored inverted as a letter: "true" becomes "N" and anything else
        ' becomes "Y". For example, IsFullyInvoiced "false" with IsManuallyClosed "true" is first
        ' set to "true" above and is then stored as "N".
        StoreInDT(r_intRow, l_intAField, IIf(GetDTValue(r_tblA, l_intAField, r_intRow) = "true", "N", "Y"), r_tblA)

        If Not (GenerateInvoiceHeaderFields(r_tblA, r_intRow, r_intRow, r_strImportWhat, l_tblTxnID)) Then
            AddResultsSomeOrderHeader = -1

        Else

            ' Picks the header mapping, for example "SalesOrderHdr". Afterwards the global is set
            ' to the order kind rather than back to its earlier value.
            g_strImportWhat = v_strTableExtra & "OrderHdr"

            GetResultsSQLInsertStrings3(r_tblA, r_intRow, l_strSQLInsertKeyLine, l_strSQLInsertValueLine)

            g_strImportWhat = v_strTableExtra & "Order"

            If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then

                ' Uses the same Access and other-database split as the quote header insert.
                l_strSQL = "INSERT INTO Results_" & v_strTableExtra & "Orders (" & l_strSQLInsertKeyLine & ") " &
                            "SELECT " & l_strSQLInsertValueLine & ";"

            Else
                l_strSQL = "INSERT INTO Results_" & v_strTableExtra & "Orders (" & l_strSQLInsertKeyLine & ") " &
                    "VALUES (" & l_strSQLInsertValueLine & ")"

            End If
            If g_blnDbg Then LogMe("  Do insert [" & l_strSQL & "]", 0)

            On Error GoTo L0
            CommonDB.ExecuteSQL(l_strSQL)
            On Error GoTo 0
        End If

        Exit Function
' Same failure handling as AddResultsQuoteHeader: the result is -1, the error is logged and shown,
' and Resume Next continues.
L0:
        AddResultsSomeOrderHeader = -1
        LogMe("ADD FAILED: " & ErrorToString() & " " & l_strSQL, 0)
        LogMe("ADD FAILED: " & ErrorToString() & " " & l_strSQL, 451)
        LogMe("ADD FAILED: " & ErrorToString() & " " & l_strSQL, 1)
        MsgBox("ADD FAILED: " & ErrorToString() & " " & l_strSQL)
        Resume Next
    End Function


    ''' <summary>
    ''' Inserts one detail row for the line on r_intRow, under the header on r_intHdrRow. It returns
    ''' the line's taxable amount from GenerateInvoiceDetailFields, and 0 for a non-taxable line.
    ''' The new detail ID goes back through r_lngDetailid. Unless r_blnNoHeaderUpdate is set, it
    ''' then updates product records and imports a missing product from QB on demand.
    ''' </summary>
    Private Function AddInvoiceLine(r_lngInvoiceID As Integer, ByRef r_tblA As DataTable, r_intRow As Short,
        r_intHdrRow As Short, v_strImportWhat As String,
        Optional ByRef r_lngDetailid As Integer = 0, Optional ByRef r_curTaxOverride As Decimal = 0, Optional r_blnNoHeaderUpdate As Boolean = False) As Decimal
        Dim l_strSQLInsertKeyLine As String
        Dim l_strSQLInsertValueLine As String
        Dim l_strResultsTableName As String
        Dim l_strSQL As String
        Dim l_lngDetailid As Integer
        Dim l_strAField As String

        l_strSQLInsertKeyLine = ""
        l_strSQLInsertValueLine = ""
        Dim l_strProduct As String, l_strImportWhatWas As String, l_strHowMany As String
        Dim l_tblTxnID As New DataTable

        ' The numbered labels feed Erl() in the handler. Because the handler resumes at the next
        ' statement, a failing step is reported and skipped while the remaining steps still run.
        On Error GoTo L0
5:
        l_strImportWhatWas = g_strImportWhat

6:
        ' Each import kind has its own detail table, sequence, insert mapping and table-name part.
        ' Estimates use Results_QuotesDetail, and anything not matched falls through to the
        ' invoice detail table.
        If v_strImportWhat = "SalesOrder" Then
7:
            l_lngDetailid = NewSeqID(CommonDB, "Results_SalesOrdersDetail",
                "SalesOrdersDetailID", "SeqNumbers", "Results_SalesOrdersDetails")
            g_strImportWhat = "SalesOrderDet"
            l_strAField = "Sales"

        Else

            If v_strImportWhat = "PurchaseOrder" Then
8:
                l_lngDetailid = NewSeqID(CommonDB, "Results_PurchaseOrdersDetail",
                    "PurchaseOrdersDetailID", "SeqNumbers", "Results_PurchaseOrdersDetails")
                g_strImportWhat = "PurchaseOrderDet"
                l_strAField = "Purchase"
            Else
                If v_strImportWhat = "Estimate" Then
9:
                    l_lngDetailid = NewSeqID(CommonDB, "Results_QuotesDetail",
                        "QuotesDetailID", "SeqNumbers", "Results_QuotesDetail")
                    g_strImportWhat = "QuoteDet"
                    l_strAField = ""
                Else
10:
                    l_lngDetailid = NewSeqID(CommonDB, "Results_OrdersDetail",
                        "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails")
                    g_strImportWhat = "InvoiceDet"
                    l_strAField = ""
                End If
            End If
        End If


12:
        ' Hands the new detail ID back to the caller through the ByRef optional argument.
        r_lngDetailid = l_lngDetailid

14:
        StoreInDT(r_intRow, "<GenResultsDetailID>", l_lngDetailid, r_tblA)

16:
        ' For a line row this copies the contact ID from the header row and stamps date and user.
        ' Its result is ignored here because the header has already passed the customer check.
        GenerateInvoiceHeaderFields(r_tblA, r_intRow, r_intHdrRow, v_strImportWhat, l_tblTxnID)

18:
        ' Must run before the SQL strings are built, because it writes the Gen detail columns
        ' (print sequence, service date, tax and contact) that the insert template reads.
        AddInvoiceLine = GenerateInvoiceDetailFields(r_lngInvoiceID, r_tblA, r_intRow, r_intHdrRow, r_curTaxOverride)

22:
        ' The header row is passed as well as the line row.
        GetResultsSQLInsertStrings3(r_tblA, r_intRow, l_strSQLInsertKeyLine, l_strSQLInsertValueLine, "", r_intHdrRow)

24:
        ' The global is restored before the table name is chosen, so the check below sees the
        ' caller's import kind and not the detail mapping name.
        g_strImportWhat = l_strImportWhatWas

        ' The name is built from the prefix set above: "Sales" gives Results_SalesOrdersDetail,
        ' and an empty prefix gives Results_OrdersDetail.
        l_strResultsTableName = "Results_" & l_strAField & "OrdersDetail"
        ' This tests the restored global, not v_strImportWhat. On the estimate path the global
        ' still holds "Estimate" from form load, so lines go to Results_QuotesDetail.
        If g_strImportWhat = "Estimate" Then l_strResultsTableName = "Results_QuotesDetail"

26:
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then

28:
            l_strSQL = "INSERT INTO " & l_strResultsTableName &
                " (" & l_strSQLInsertKeyLine & ") " &
                "SELECT " & l_strSQLInsertValueLine & ";"

30:
        Else
32:
            l_strSQL = "INSERT INTO " & l_strResultsTableName & " (" & l_strSQLInsertKeyLine & ") " &
                "VALUES (" & l_strSQLInsertValueLine & ")"

34:
        End If
36:
        LogMe("  Do insert [" & l_strSQL & "]", 1)

38:
        LogMe("  Do insert [" & l_strSQL & "]", 6)

        ' Builds a "product, quantity, $amount" summary for the log only. It does not affect the
        ' insert.
        l_strHowMany = GetDTValue(r_tblA, "<ItemRef><FullName>", r_intRow) & ", "
        l_strHowMany = l_strHowMany & GetDTValue(r_tblA, "<Quantity>", r_intRow) & ", $"
        l_strHowMany = l_strHowMany & GetDTValue(r_tblA, "LineRet><Amount>", r_intRow)

40:
        LogMe("  Insert Detail Line Product, Qty, Amount: " & l_strHowMany, 451)
        LogMe("  Insert Detail Line Product, Qty, Amount: " & l_strHowMany, 7)
        LogMe("  Insert Detail Line Product, Qty, Amount: " & l_strHowMany, 1)


42:
        ' Runs under the method-wide handler, so a failed insert is reported and the product
        ' update below is still attempted.
        CommonDB.ExecuteSQL(l_strSQL)

56:
        l_strProduct = GetDTValue(r_tblA, "<ItemRef><FullName>", r_intRow)

60:
        If Not r_blnNoHeaderUpdate Then
62:
            LogMe("  updating product details and invoice totals " & l_strProduct, 6)

64:
            ' UpdateProductsNewDetail returns False when the saved detail has no ordered date, and
            ' that is read here as "product not in Results". The retry path runs only when the
            ' line names a product.
            If Not (UpdateProductsNewDetail(l_lngDetailid, v_strImportWhat)) And l_strProduct > "" Then
66:
68:
70:
                Dim l_strID As String

71:
                ' The filter passed to the product import is "ListID, FullName", so only that one
                ' item is fetched.
                l_strID = GetDTValue(r_tblA, "<ItemRef><ListID>", r_intRow)
72:
                l_strID = l_strID & ", " & l_strProduct
74:
                Dim l_strIWW As String
                ' The product import changes the global import kind and the record counter. Both
                ' are saved here and put back afterwards so the estimate counts and mapping stay
                ' correct.
                l_strIWW = g_strImportWhat

76:
                Dim l_lngICN As Integer
                l_lngICN = g_lngImpExpCount

78:
                g_strImportWhat = "Item"

80:
                ' The early start date makes the product import ignore modify dates and fetch the
                ' item whatever its last change.
                QBIImportProductsForm.DoProductImport(CDate("01/01/1980"), txtProgress, l_strID)

82:
                g_strImportWhat = l_strIWW

84:
                g_lngImpExpCount = l_lngICN

86:
88:
                ' Tries again once after the product import. If the product still cannot be
                ' matched, the detail row stays in place and the failure is only logged.
                If Not (UpdateProductsNewDetail(l_lngDetailid, v_strImportWhat)) Then
90:
92:
                    LogMe("Failed to Add line item into Results invoice # " & r_lngInvoiceID &
                        " -- product doesn't exist? -- " & l_strProduct, 0)
94:
                    LogMe("Failed to Add line item into Results invoice # " & r_lngInvoiceID &
                        " -- product doesn't exist? -- " & l_strProduct, 7)
96:
98:
                End If
100:
            End If

        End If
        Exit Function
' Shows the failing label and the error, then resumes at the next statement. The Resume after it
' is never reached.
L0:
        MsgBox("Please report error in AddInvoiceLine: " & Erl() & " " & Err.Description _
            & " " & Err.Number)
        Resume Next
        Resume
    End Function


    ''' <summary>
    ''' Starts the estimate import with its flag argument set to False.
    ''' </summary>
    Private Sub cmdBegin_Click(sender As Object, e As EventArgs) Handles cmdBegin.Click
        ImportEstimatesStart(False)

    End Sub

    Private Sub cmdDetailLog_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdDetailLog.Click
        ' Shows log channel 451, which the import writes per-row detail to.
        ShowTheLog(451)
    End Sub

    Private Sub cmdExit_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdExit.Click
        ' Sets the global exit flag before closing the form.
        g_blnExitClicked = True
        Me.Close()
    End Sub

    Private Sub cmdViewLog_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdViewLog.Click
        ShowTheLog()
    End Sub

    ''' <summary>
    ''' Reads QB estimate records in batches and processes one estimate at a time. Each batch
    ''' replaces the contents of l_tblA, and row 0, column 0 holds the number of data rows. The
    ''' outer loop runs until a batch has too few columns, reports zero rows, or carries the
    ''' "*LAST*BADS" end marker in row 0, column 1.
    ''' </summary>
    Private Sub DoFastEstimateImport(r_dteStartTxnDate As Date,
                                        r_dteStartModifyDate As Date, r_strImportWhat As String,
                                        ByRef r_str1TxnID As String,
                                        v_dtmEndDate As Date)
        ' Declared Static, so its value carries over from one call to the next.
        Static l_intIsaGroup As Short

        Dim l_blnDoProcessMsgs As Boolean, l_dteLMH As Date
        Dim l_intRow As Short, l_strQBEstimateNo As String
        Dim l_tblB As New DataTable, l_tblA As New DataTable

        l_blnDoProcessMsgs = True

        l_dteLMH = r_dteStartTxnDate

        ' Applies NullB to the caller's transaction ID, which is passed ByRef.
        r_str1TxnID = NullB(r_str1TxnID)

        Dim CheckInactive As Boolean

        ' Defaults to True, which means inactive estimates are imported too and are given the
        ' Inactive quote status below.
        CheckInactive = GetIniCheckboxBoolean("EstimateImportInactive", True)

        Dim l_strInvoiceStatus As String
        LogMe("Importing " & r_strImportWhat & " started on", 451)

        WriteIniParam("[QBI]", "QBI_KeepConnectionOpen", "Y")

        Dim l_str1TxnID As String


        ' Tag for the line-group element, passed as the last argument on every batch read.
        l_str1TxnID = "<" & r_strImportWhat & "LineGroupRet>"
        ' The first read passes "Start". Later reads below pass g_strIteratorID, so QB continues
        ' the same query rather than starting again.
        l_intIsaGroup = Get25QBRecs3(g_strImportWhat & "5", "Start",
                r_dteStartModifyDate, l_tblA,
                GetQBMaxRecRead(),
                "<" & r_strImportWhat & "LineRet><TxnLineID>", "ActiveOnly", v_dtmEndDate, l_str1TxnID)

        ' GetDTValue returns text, so CDbl turns the row count into a number before comparing it
        ' with zero.
        While l_tblA.Columns.Count > 5 AndAlso
                CDbl(GetDTValue(l_tblA, 0, 0)) > 0 AndAlso GetDTValue(l_tblA, 1, 0) <> "*LAST*BADS"

            Dim l_intCustomerNameCol As Short

            l_intCustomerNameCol = WhatCol3(l_tblA, "<CustomerRef><FullName>", True)

            If r_strImportWhat = "PurchaseOrder" Then
                l_intCustomerNameCol = WhatCol3(l_tblA, "<VendorRef><FullName>", False)
            End If

            ' Data rows start at 1 because row 0 holds the count.
            l_intRow = 1
            While l_intRow <= Val(GetDTValue(l_tblA, 0, 0))

                l_strQBEstimateNo = GetDTValue(l_tblA, "<RefNumber>", l_intRow)

                l_strInvoiceStatus = LCase(GetDTValue(l_tblA, "<IsActive>", l_intRow))


                Dim l_intHdrEndRow As Short
                Dim l_blnIsOnLineItemGroup As Boolean

                ' Returns the last line row belonging to the estimate that starts at l_intRow. The
                ' group flag it sets is cleared straight afterwards.
                l_intHdrEndRow = FindInvEndRow(l_tblA, l_intRow, l_blnIsOnLineItemGroup, r_strImportWhat)  ' find end of invoices
                l_blnIsOnLineItemGroup = False

                Dim l_dteTM As Date, l_dteTD As Date, l_strMessage As String

                ' Only the first 10 characters of the QB timestamps are parsed, which keeps the
                ' date part and drops the time.
                l_dteTM = CDate(VB.Left(GetDTValue(l_tblA, "<TimeModified>", l_intRow), 10))
                l_dteTD = CDate(VB.Left(GetDTValue(l_tblA, "<TxnDate>", l_intRow), 10))

                l_strMessage = "Ref # " & l_strQBEstimateNo & " mod date " & l_dteTM _
                            & " Transaction Date " & l_dteTD & " Active: " & l_strInvoiceStatus

                LogMe(l_strMessage, 6)
                LogMe(l_strMessage, 451)
                LogMe(l_strMessage, 7)

                ' Active estimates are always processed. Inactive ones are processed only when the
                ' inactive setting is on.
                If (l_strInvoiceStatus = "true") Or (CheckInactive) Then
                    ' An inactive estimate gets status "Inactive" and an active one gets an empty
                    ' status. The header insert then carries this value.
                    StoreInDT(l_intRow, "<GenQuoteStatus>", IIf(l_strInvoiceStatus = "false", "Inactive", ""), l_tblA)

                    LogMe(m_blnPre & " Process Ref # " & l_strQBEstimateNo & " active: " & l_strInvoiceStatus, 6)

                    ' Adds the INACTIVE code to the quote-status lookup table once, before any
                    ' inactive quote refers to it.
                    If l_strInvoiceStatus = "false" Then MakeSureInactiveIsAnEstimateStatus()

                    Dim l_strCustomer As String


                    ' The tag that holds the customer name is read from a setting through GetACI,
                    ' not written into the code.
                    l_strCustomer = (GetDTValue(l_tblA, GetACI("TransacCustNameTag"), l_intRow))

                    If Not IsCustomerInExcludeImportList(l_strCustomer) Then

                        txtProgress.Text = ProcDisplay() & " Process Ref # " & l_strQBEstimateNo & " ..."
                        ' Lets the form repaint the progress text between estimates.
                        System.Windows.Forms.Application.DoEvents()

                        ' Receives the header row and end row, so only this estimate's rows are
                        ' touched.
                        ImportTheQBEstimateListArray(l_tblA, l_tblB, r_strImportWhat, l_intRow, l_intHdrEndRow)
                    Else
                        l_strMessage = "Skipping Estimate # " & l_strQBEstimateNo & " because customer " &
                              l_strCustomer & " is in the no import list"
                        LogMe(l_strMessage, 6)
                        LogMe(l_strMessage, 451)
                        LogMe(l_strMessage, 400 + g_intDoingWhat)
                    End If
                End If

                ' Jumps past this estimate's line rows. For example, a header on row 1 with lines
                ' on rows 2 to 4 returns end row 4, and the next header is read from row 5.
                l_intRow = l_intHdrEndRow + 1  ' move on to the next estimate
            End While

            ' When the QB iterator reports no records left, the end marker is written into row 0,
            ' column 1, and the outer While stops. Otherwise the next batch is read into the same
            ' table.
            If g_lngIteratorRCount = 0 Then
                StoreInDT(0, 1, "*LAST*BADS", l_tblA)
            Else
                l_intIsaGroup = Get25QBRecs3(g_strImportWhat & "5", g_strIteratorID,
                r_dteStartModifyDate, l_tblA, GetQBMaxRecRead(), "<" & r_strImportWhat & "LineRet><TxnLineID>", "ActiveOnly", v_dtmEndDate,
                l_str1TxnID)
            End If
        End While
    End Sub


    ''' <summary>
    ''' Returns the last row of the estimate whose header is on L_intRow. It walks forward while
    ''' each next row carries a line TxnLineID, either directly or inside a line group, and stops at
    ''' the first row where both are empty or the row count is passed. For example, with 6 rows, a
    ''' header on row 1, line IDs on rows 2 and 3 and none on row 4, it returns 3. The ByRef flag
    ''' reports whether any scanned row has an item-group ListID.
    ''' </summary>
    Private Function FindInvEndRow(ByRef r_tblA As DataTable, L_intRow As Short, ByRef l_blnInvoiceGroup As Boolean,
        ByVal r_strImportWhat As String)
        Dim l_intRowIDCol As Short
        Dim l_intRowIDGroupCol As Short
        Dim l_intItemGroup As Short
        Dim l_strRowID As String

        l_intRowIDCol = WhatCol3(r_tblA, "<" & r_strImportWhat & "LineRet><TxnLineID>", False)
        l_intRowIDGroupCol = WhatCol3(r_tblA, "<" & r_strImportWhat & "LineGroupRet><" & r_strImportWhat & "LineRet><TxnLineID>", False)
        l_intItemGroup = WhatCol3(r_tblA, "<ItemGroupRef><ListID>", False)

        l_blnInvoiceGroup = False

        ' Comparing with a single space is true for any value that starts with a visible
        ' character, so an empty cell counts as "no group".
        l_blnInvoiceGroup = (GetDTValue(r_tblA, l_intItemGroup, L_intRow) > " ")

        ' L_intRow is passed ByVal, so moving it here does not change the caller's row.
        L_intRow = L_intRow + 1

        If L_intRow <= Val(GetDTValue(r_tblA, 0, 0)) Then
            ' The two TxnLineID columns are joined because a line sits in only one of them,
            ' depending on whether it is grouped.
            l_strRowID = GetDTValue(r_tblA, l_intRowIDCol, L_intRow) & GetDTValue(r_tblA, l_intRowIDGroupCol, L_intRow)

        Else
            l_strRowID = ""

        End If

        While Len(l_strRowID) <> 0

            l_blnInvoiceGroup = l_blnInvoiceGroup Or (GetDTValue(r_tblA, l_intItemGroup, L_intRow) > " ")

            L_intRow = L_intRow + 1

            If L_intRow <= Val(GetDTValue(r_tblA, 0, 0)) Then
                l_strRowID = GetDTValue(r_tblA, l_intRowIDCol, L_intRow) & GetDTValue(r_tblA, l_intRowIDGroupCol, L_intRow)

            Else
                l_strRowID = ""

            End If
        End While

        ' The loop stops one row past the last line, so one is taken off.
        Return L_intRow - 1
    End Function


    ''' <summary>
    ''' Fills the Gen detail columns for one line: invoice number, print order, service date,
    ''' taxable flag, tax amount, sales rep, job and contact. It returns the line amount when the
    ''' tax code is taxable and 0 otherwise.
    ''' </summary>
    Private Function GenerateInvoiceDetailFields(l_lngInvoiceID As Integer,
        ByRef r_tblA As DataTable, r_intRow As Short, r_intHdrRow As Short,
        Optional r_curTaxAmtOverride As Decimal = 0) As Decimal
        Dim l_strTaxPct As String
        Dim l_curTaxPct As Decimal
        Dim l_curAmount As Decimal
        Dim l_curTaxAmount As Decimal
        Dim l_strSDate As String
        Dim l_intTPCol As Short
        Dim l_intRowSeq As Short

        On Error GoTo L0
10:
        StoreInDT(r_intRow, "<GenResultsInvNo>", l_lngInvoiceID, r_tblA)

12:
13:
        ' The print order is the line's distance from the header times ten. For example, a header
        ' on row 5 and a line on row 8 give 30. From row 2000 onward a fixed 20000 is used
        ' instead, which keeps the product inside the Short range, whose limit is 32767.
        If r_intRow < 2000 Then
            l_intRowSeq = (r_intRow - r_intHdrRow) * 10
        Else
            l_intRowSeq = 20000
        End If

14:
        StoreInDT(r_intRow, "<GenPrintSeq>", l_intRowSeq, r_tblA)

16:
        ' Credit memo and discount imports put every line at the fixed sequence 9999.
        If g_strImportWhat = "CreditMemo" Then

18:
20:
            StoreInDT(r_intRow, "<GenPrintSeq>", 9999, r_tblA)

22:
        End If

24:
        If g_strImportWhat = "Discount" Then

26:
28:
            StoreInDT(r_intRow, "<GenPrintSeq>", 9999, r_tblA)

30:
        End If

32:
        l_strSDate = GetDTValue(r_tblA, "<ServiceDate>", r_intRow)

34:
        ' A line without its own service date takes the header's transaction date.
        If l_strSDate = "" Then
            l_strSDate = GetDTValue(r_tblA, "<TxnDate>", r_intHdrRow)
        End If

36:
        StoreInDT(r_intRow, "<GenServiceDate>", l_strSDate, r_tblA)

38:
40:
        l_intTPCol = WhatCol3(r_tblA, "<SalesTaxCodeRef><FullName>", False)

42:
        ' The service-date variable is reused to hold the taxable flag returned for the line's tax
        ' code, and "Y" means taxable.
        l_strSDate = IsTaxCodeTaxable(GetDTValue(r_tblA, l_intTPCol, r_intRow))

44:
        StoreInDT(r_intRow, "<GenTaxable>", l_strSDate, r_tblA)

46:
        If l_strSDate = "Y" Then
48:
            l_strTaxPct = GetDTValue(r_tblA, "<SalesTaxPercentage>", r_intHdrRow)

            If l_strTaxPct = "" Then
                LogMe("Sales tax % assumed 0 for Invoice ID: " & l_lngInvoiceID, 451)
                LogMe("Sales tax % assumed 0 for Invoice ID: " & l_lngInvoiceID, 7)
            End If

50:
            ' The percentage comes from the header row. Val turns an empty value into 0, which is
            ' why that case is logged just above.
            l_curTaxPct = Val(l_strTaxPct)

52:
            l_curAmount = Val(GetDTValue(r_tblA, "<Amount>", r_intRow))

54:
            ' The tax is amount × percent / 100, rounded to 4 places. For example, an amount of
            ' 200 at 8.25 gives 16.5.
            l_curTaxAmount = Round(l_curAmount * l_curTaxPct / 100, 4)

56:
58:
            ' A non-zero override from the caller replaces the computed tax. Zero means no
            ' override.
            If r_curTaxAmtOverride <> 0 Then
                l_curTaxAmount = r_curTaxAmtOverride
            End If

60:
            GenerateInvoiceDetailFields = l_curAmount

62:
        Else
64:
            l_curTaxAmount = 0

66:
            GenerateInvoiceDetailFields = 0

68:
        End If

        ' For the UK, the tax is recomputed from the amount and the VAT rate for the line's tax
        ' code. This replaces the result of either branch above, including the override and the
        ' zero for non-taxable lines.
        If Sys.Configuration.Country = "UK" Then

            l_curTaxAmount = Val(GetDTValue(r_tblA, "<Amount>", r_intRow)) * GetVATPct(True, GetDTValue(r_tblA, "<SalesTaxCodeRef><FullName>", r_intRow))
        End If

70:
        StoreInDT(r_intRow, "<GenTaxAmount>", l_curTaxAmount, r_tblA)

72:
74:
        ' The tax-percent variable is reused to copy the sales rep from the header onto the line.
        l_strTaxPct = GetDTValue(r_tblA, "<SalesRepRef><FullName>", r_intHdrRow)

76:
        StoreInDT(r_intRow, "<SalesRepRef><FullName>", l_strTaxPct, r_tblA)

78:
80:
        l_strTaxPct = GetDTValue(r_tblA, "<JobName>", r_intHdrRow)

82:
        StoreInDT(r_intRow, "<JobName>", l_strTaxPct, r_tblA)

        Dim l_intCol As Short
        Dim l_strIsItAContact As String

        ' A 0 from WhatCol3 means the column is absent, and the line is then treated as having no
        ' customer of its own.
        l_intCol = WhatCol3(r_tblA, "<PurchaseOrderLineRet><CustomerRef><ListID>", True)
        l_strIsItAContact = IIf(l_intCol = 0, "", GetDTValue(r_tblA, l_intCol, r_intRow))
        If l_strIsItAContact <> "" Then
            Dim l_intResults As Integer
            ' Zero means the line's customer does not link to a Results contact. That is only
            ' logged, and the line keeps the header's contact.
            l_intResults = IsQBListIDInContacts(l_strIsItAContact, "", Nothing)
            If l_intResults = 0 Then
                l_strTaxPct = "Line item has Customer that doesn't link to Results: " & GetDTValue(r_tblA, "<PurchaseOrderLineRet><CustomerRef><FullName>", r_intRow)

                LogMe(l_strTaxPct, 0)
                LogMe(l_strTaxPct, 7)
                LogMe(l_strTaxPct, 451)
            Else
                StoreInDT(r_intRow, "<GenLineContactID>", l_intResults, r_tblA)

                l_strTaxPct = GetDTValue(r_tblA,
                    "<PurchaseOrderLineRet><CustomerRef><FullName>", r_intRow)
                ' Keeps the text after the first colon as the job name, so "Cust:Job1" gives
                ' "Job1". A name with no colon gives an empty string, because the ":" added for
                ' the search sits past the end of the name.
                l_strTaxPct = Mid(l_strTaxPct, InStr(l_strTaxPct & ":", ":") + 1)
                StoreInDT(r_intRow, "<JobName>", l_strTaxPct, r_tblA)
            End If
        End If

        SetProductCostInTable(r_tblA, r_intRow)

        Exit Function
L0:
        ' The message includes the failing label and the row, and processing resumes at the next
        ' statement.
        MsgBox("Please report error GID89: " & Erl() & " " & ErrorToString() & " - " & r_intRow)
        Resume Next

    End Function


    ''' <summary>
    ''' Stamps the import date and user on the row. On the header row it resolves the customer to a
    ''' Results contact ID and fills terms, amount, bill-to and ship-to IDs and the memo. On a line
    ''' row it copies the contact ID from the header row. It returns False, having written nothing
    ''' else, only when a header's customer is not in Results contacts.
    ''' </summary>
    Private Function GenerateInvoiceHeaderFields(ByRef r_tblA As DataTable, r_intRow As Short,
        r_intHdrRow As Short, r_strImportWhat As String, ByRef r_tblTxnID As DataTable) As Boolean
        Dim l_strQBCustID As String
        Dim l_strQBCustFullName As String
        Dim l_strTBTID As String
        Dim l_strTBT As String
        Dim l_strIM As String
        Dim l_strRefR As String
        Dim l_strJQBCID As String
        Dim l_strJQBFN As String = ""
        Dim l_objAssociate As Object = Nothing

        Dim l_lngResults As Integer
        Dim l_strResults As String
        Dim l_lngBillToAID As Integer
        Dim l_curAmount As Decimal
        Dim l_lngResultsP As Integer
        Dim l_lngSOID As Integer
        Dim l_strRef As String

110:
        On Error GoTo L2
112:
        GenerateInvoiceHeaderFields = True

114:
        StoreInDT(r_intRow, "<GenDate>", VB6.Format(Now, "yyyy-mm-dd hh:mm:ss AMPM"), r_tblA)

116:
        StoreInDT(r_intRow, "<GenUserName>", Security.ProperUserID, r_tblA)

118:
120:
        ' The header branch runs when the row and header row are the same, which is how the
        ' header-insert methods call this.
        If r_intRow = r_intHdrRow Then
122:
            l_strQBCustID = GetDTValue(r_tblA, "Ref><ListID>", r_intRow)

124:
126:
            l_strQBCustFullName = GetDTValue(r_tblA, "Ref><FullName>", r_intRow)

128:
            ' A result of 0 means no matching contact. The import of this estimate is then
            ' abandoned, and four log channels record why.
            l_lngResults = IsQBPersonInContacts(l_strQBCustID, l_strQBCustFullName, 0, "", False, 0)

130:
            If l_lngResults = 0 Then
132:
134:
                LogMe("QB Customer not already in Results - Invoice not imported: " & l_strQBCustFullName, 6)
136:
                LogMe("QB Customer not already in Results - Invoice not imported: " & l_strQBCustFullName, 7)
138:
                LogMe("QB Customer not already in Results - Invoice not imported: " & l_strQBCustFullName, 0)
139:
                LogMe("QB Customer not already in Results - Invoice not imported: " & l_strQBCustFullName, 451)
140:
                GenerateInvoiceHeaderFields = False
142:
                Exit Function
            End If
182:
            StoreInDT(r_intRow, "<GenResultsContactID>", l_lngResults, r_tblA)

184:
        Else
186:
188:
            ' Line rows read the contact ID the header call stored earlier. The header must
            ' therefore be processed first, or Val of the empty cell gives 0.
            l_lngResults = Val(GetDTValue(r_tblA, "<GenResultsContactID>", r_intHdrRow))

200:
            StoreInDT(r_intRow, "<GenResultsContactID>", l_lngResults, r_tblA)

210:
        End If

220:
        If r_intRow = r_intHdrRow Then
            l_strTBT = GetDTValue(r_tblA, "<TermsRef><FullName>", r_intHdrRow)
            l_strTBTID = GetDTValue(r_tblA, "<TermsRef><ListID>", r_intHdrRow)
            ' An empty result means the QB term has no Results match. The empty value is stored
            ' and the import goes on, with the unmatched term logged.
            l_strResults = IsQBTermInInvoiceTerms(l_strTBT, l_strTBTID)

240:
            StoreInDT(r_intHdrRow, "<GenResultsTerm>", l_strResults, r_tblA)

            If (l_strTBT <> "") And (l_strResults = "") Then
250:
                Dim l_lngRefNo As String


                l_lngRefNo = GetDTValue(r_tblA, "<RefNumber>", r_intHdrRow)

                LogMe(" QB Invoice # " & l_lngRefNo & " had an unmatched Term: " & l_strTBT, 0)
            End If


            l_curAmount = 0

260:
            ' The header amount is set from the QB sales-tax total, and an empty value counts as
            ' 0.
            l_curAmount = l_curAmount + Val(GetDTValue(r_tblA, "<SalesTaxTotal>", r_intHdrRow))

270:
            StoreInDT(r_intHdrRow, "<GenInvoiceAmount>", l_curAmount, r_tblA)

280:
            ' Fills the contact's default bill-to and ship-to IDs through its ByRef arguments.
            GetContactDefaultBillAndShipTo(l_lngResults, l_lngBillToAID,
                                           l_lngResultsP)

            l_strJQBCID = GetDTValue(r_tblA, "<JobListID>", r_intRow)


            If l_strJQBCID <> "" Then
                l_lngResultsP = IsQBListIDInAssociates(l_strJQBCID, l_strJQBFN, l_objAssociate)
                If GetDTValue(r_tblA, "<BillAddress><Addr1>", r_intRow) =
                    GetDTValue(r_tblA, "<ShipAddress><Addr1>", r_intRow) Then
                    If GetDTValue(r_tblA, "<BillAddress><Addr2>", r_intRow) =
                        GetDTValue(r_tblA, "<ShipAddress><Addr2>", r_intRow) Then
                        If GetDTValue(r_tblA, "<BillAddress><Addr3>", r_intRow) =
                            GetDTValue(r_tblA, "<ShipAddress><Addr3>", r_intRow) Then
                            l_lngBillToAID = l_lngResultsP
                        End If
                    End If
                End If
            End If

290:
            StoreInDT(r_intHdrRow, "<GenResultsBillToAID>", l_lngBillToAID, r_tblA)

295:
            StoreInDT(r_intHdrRow, "<GenResultsShipToAID>", l_lngResultsP, r_tblA)

300:
            l_strRef = GetDTValue(r_tblA, "<RefNumber>", r_intHdrRow)

310:
            l_strIM = GetDTValue(r_tblA, "<Memo>", r_intHdrRow)

320:
            l_strRefR = "Inv"

330:
            If r_strImportWhat = "SalesReceipt" Then l_strRefR = "SR"

340:
            If r_strImportWhat = "CreditMemo" Then l_strRefR = "Cr Memo"

342:
            If r_strImportWhat = "SalesOrder" Then l_strRefR = "Sales Ord Memo"

344:
            If r_strImportWhat = "PurchaseOrder" Then l_strRefR = "Purch Ord Memo"

345:
            If r_strImportWhat = "Estimate" Then l_strRefR = "Estimate"
350:
            ' For example, an estimate with RefNumber 1042 and memo "Rush" gets the memo "[QB
            ' Estimate # 1042] Rush". Kinds not listed above keep the "Inv" prefix.
            l_strIM = "[QB " & l_strRefR & " # " & l_strRef & "] " & l_strIM

360:
            StoreInDT(r_intHdrRow, "<GenMemo>", l_strIM, r_tblA)

362:
            ' The sales-order link is looked for only on invoice imports that supply a filled
            ' transaction table. Estimates pass an empty table, so they skip it.
            If r_strImportWhat = "Invoice" AndAlso
                    GetDTValue(r_tblTxnID, 0, 0) <> "" Then
364:
                l_lngSOID = LinkedSalesOrderTxn(r_tblA, r_intRow, r_tblTxnID)


366:
                StoreInDT(r_intRow, "<GenResultsSOID>", l_lngSOID, r_tblA)


368:
                ' The link time is stamped only when a Results sales order was found.
                If l_lngSOID > 0 Then
370:
                    StoreInDT(r_intRow, "<GenResultsSOOn>", VB6.Format(Now,
                        "yyyy-mm-dd hh:mm:ss AMPM"), r_tblA)


372:
                End If


374:
            End If

376:
        End If

        Exit Function
' Shows the failing label and the error, then End stops the whole program. The Resume after it is
' never reached.
L2:
        MsgBox("Please report GIH Err: " & Erl() & " " & ErrorToString())
        End
        Resume
    End Function


    ''' <summary>
    ''' Runs a full estimate import from the form's date pickers. It prepares the form, resets
    ''' counters and shared state, loads tax codes and product-code length, and runs
    ''' DoFastEstimateImport. Afterwards it records the last import date, refreshes the desktop menu
    ''' buttons and shows the logs.
    ''' </summary>
    Private Sub ImportEstimatesStart(r_blnFast As Boolean)
        Dim l_blnReport As Boolean

        l_blnReport = True

        ' Sets the global import-kind number. Log channel 400 plus this value is the summary log
        ' written and shown below.
        g_intDoingWhat = 8

        LogMe("", 0 - (400 + g_intDoingWhat))
        LogMe("", 451)

        cmdViewLog.Visible = False

        cmdDetailLog.Visible = False

        txtProgress.Visible = True

        txtProgress.Text = "Starting..."

        lblProgressLbl.Visible = True

        dtmLastImport.Focus()

        cmdBegin.Enabled = False

        ' Lets the disabled button and progress text repaint before the long tax-code load.
        MyDoEvents()

        LoadTaxCodes(txtProgress, True)

        ' Must be set before the import runs, because the per-estimate methods write progress
        ' through this field.
        m_txtProgress = txtProgress
        m_blnPre = True
        m_dteLastImport = dtmLastImport.Value
        m_blnGoodImport = True
        m_strWhatsWrong = ""

        LogMe("", 0)
        LogMe("", 6)
        LogMe("", 6)
        LogMe("", 7)
        LogMe("Import " & M_strImportType & " started using Date: " & m_dteLastImport & " by " & Security.ProperUserID & " on", 0)
        LogMe("Import " & M_strImportType & " started using Date: " & m_dteLastImport & " by " & Security.ProperUserID & " on", 6)
        LogMe("Import " & M_strImportType & " started using Date: " & m_dteLastImport & " by " & Security.ProperUserID & " on", 7)
        LogMe("Import " & M_strImportType & " started using Date: " & m_dteLastImport & " by " & Security.ProperUserID & " on", 451)

        ' Loaded once before any product name is shortened during the import.
        GetResultsProductCodeLength()

        m_strPre = ""

        m_blnPre = False

        m_blnGoodImport = True

        ' Both counters start at zero here. ImportTheQBEstimateListArray increases them once per
        ' new quote header, so the completion message counts headers, not lines.
        g_lngImpExpCount = 0

        g_lngImpExpProc = 0

        Dim l_strResTxnID As String = ""

        ' The start picker's value is passed both as the transaction start date and as the modify
        ' start date. The end picker bounds the QB query.
        DoFastEstimateImport(dtmLastImport.Value, dtmLastImport.Value, "Estimate", l_strResTxnID, dtmEndDate.Value)

        ' Sets the global so the settings key below becomes QBI_LastEstimateImportDate.
        g_strImportWhat = "Estimate"

        lblProgressLbl.Text = "Finished"
        LogMe("Import " & M_strImportType & " (" & g_lngImpExpCount & " records) completed on", 0)

        LogMe("", 0)

        m_txtProgress.Text = "Import Completed (" & g_lngImpExpCount & " records imported)."
        System.Windows.Forms.Application.DoEvents()

        Dim l_strSeverity As String

        l_strSeverity = "QBI_Last" & g_strImportWhat & "ImportDate"
        WriteIniParam("[QBI]", l_strSeverity, VB6.Format(Now, "yyyy/mm/dd"))

        Dim l_intMenu As Short
        ' Refreshes the dates shown on desktop menu buttons 1 to 20.
        For l_intMenu = 1 To 20
            QBIDesktopForm.UpdateMenuButtonDates(l_intMenu)
        Next


        ' l_blnReport is set to True at the top, so the log buttons come back and Begin is enabled
        ' again.
        If l_blnReport Then
            cmdViewLog.Visible = True
            cmdDetailLog.Visible = True
            cmdBegin.Enabled = True
        Else
            txtProgress.Visible = False
            lblProgressLbl.Visible = False
        End If

        ' In the run-everything mode the log and important-message prompts are skipped.
        If Not g_blnDoingAll Then
            ShowTheLog(400 + g_intDoingWhat)
            If g_blnImportantMsg Then ShowImportantMessage()
        End If

    End Sub


    ''' <summary>
    ''' Imports one estimate held in rows r_intRow to r_intEndRow, where r_intRow is the header.
    ''' Passing 0 for r_intRow means the whole table. It matches the QB TxnID against existing
    ''' quotes: a negative result skips the estimate as one that came from Results, a positive
    ''' result leaves the existing quote untouched, and zero inserts a new header followed by each
    ''' valid line.
    ''' </summary>
    Private Sub ImportTheQBEstimateListArray(ByRef r_tblA As DataTable,
            ByRef r_tblTxnID As DataTable, v_strImportWhat As String,
            Optional r_intRow As Short = 0, Optional r_intEndRow As Short = 0)
        Dim l_intResults As Integer, l_strQBEstimateNo As String, l_strName As String
        Dim l_strProduct As String, l_curTaxTotal As Decimal, l_strHowMany As String,
            l_lngPOID As Integer
        Dim l_strDate As String, l_blnContinueIL As Boolean, l_curTaxAmtOverride As Decimal

        Dim l_intHdrRow As Short, l_intNameCol As Short
        Dim l_lngContactID As Integer
        Dim l_strSalesRep As String
        Dim l_strOf As String, l_strOf2 As String, l_strEstJob As String
        Dim l_strInfo As String = ""
        Dim l_strNoImport As String = ""

        l_curTaxAmtOverride = 0

        If r_intRow = 0 Then
            r_intRow = 1

            r_intEndRow = Val(GetDTValue(r_tblA, 0, 0))

        End If

        l_intHdrRow = r_intRow

        l_intNameCol = WhatCol3(r_tblA, "<FullName>", False)

        l_strOf2 = ""
        l_strEstJob = ""
        l_strOf = ""

        l_strName = GetDTValue(r_tblA, l_intNameCol, r_intRow)

        ' A colon in the customer name marks a customer:job pair. It is split only when one of the
        ' job import settings is 1. The job's ListID is kept in <JobListID> for the header's
        ' ship-to lookup.
        If InStr(l_strName, ":") > 0 And (Val(GetIniParam("[QBI]", "ImportJobsAsAssociates")) = 1 Or Val(GetIniParam("[QBI]", "ImportJobsAsProjects")) = 1) Then

            l_strEstJob = l_strName
            Dim l_strJobListID As String
            l_strJobListID = GetDTValue(r_tblA, "<CustomerRef><ListID>", r_intRow)
            StoreInDT(r_intRow, "<JobListID>", l_strJobListID, r_tblA)

            ' OffWithTheJob returns the name to store and fills the job part and a replacement
            ' ListID through its ByRef arguments.
            l_strName = OffWithTheJob(l_strName, l_strOf, l_strOf2)
        End If
        StoreInDT(r_intRow, l_intNameCol, l_strName, r_tblA)

        ' Any non-zero projects setting stores the job part as the job name. The test above needs
        ' the value to be exactly 1.
        If Val(GetIniParam("[QBI]", "ImportJobsAsProjects")) <> 0 Then StoreInDT(r_intRow, "<JobName>", l_strOf, r_tblA)
        If l_strOf2 <> "" Then StoreInDT(r_intRow, "<CustomerRef><ListID>", l_strOf2, r_tblA)

        l_strHowMany = GetDTValue(r_tblA, "<RefNumber>", r_intRow)

        ' The QB TxnID, not the visible reference number, is the key used to find an existing
        ' quote.
        l_strQBEstimateNo = GetDTValue(r_tblA, "<TxnID>", r_intRow)

        l_strDate = GetDTValue(r_tblA, "<TxnDate>", r_intRow)

        m_txtProgress.Text = ProcDisplay() & l_strHowMany & " To: " & l_strName &
            " on " & l_strDate

        System.Windows.Forms.Application.DoEvents()
        Dim l_strIMPName As String

        l_strIMPName = v_strImportWhat & " " & l_strName & " QB #" & l_strHowMany & " on " & l_strDate

        ' A negative result means the estimate is a Results quote and is never re-imported. A
        ' positive result is the existing quote's ID, and zero means it is new.
        l_intResults = IsQbEstimateInQuotes(l_strQBEstimateNo, "", 0, "", l_strInfo)

        LogMe("Try " & v_strImportWhat & ": [" & m_txtProgress.Text & "]QBListID[" & l_strQBEstimateNo & "] in Results: " & l_intResults, 6)
        LogMe("Try " & v_strImportWhat & ": [" & m_txtProgress.Text & "]QBListID[" & l_strQBEstimateNo & "] in Results: " & l_intResults, 451)

        If l_intResults < 0 Or l_strNoImport > "" Then

            LogMe("it is a Results" & v_strImportWhat & ", exit", 6)

            LogMe("Not importing because it is a Results" & v_strImportWhat & ": " & l_strIMPName, 7)
            LogMe("Not importing because it is a Results" & v_strImportWhat & ": " & l_strIMPName, 451)
            LogMe("Not importing because it is a Results" & v_strImportWhat & ": " & l_strIMPName, 7)

        Else

            'getting a sales rep
            l_strSalesRep = GetDTValue(r_tblA, "<SalesRepRef><ListID>", r_intRow)

            ' A non-empty QB sales rep ListID is mapped to a Results user. The mapped value, which
            ' may be empty, goes on the header row, and the loop below copies a non-empty value to
            ' every line row.
            If Len(l_strSalesRep) Then
                l_strSalesRep = IsQBSalesRepIDInSecUsers(l_strSalesRep, l_strInfo)
            Else
                l_strSalesRep = ""
            End If
            StoreInDT(r_intRow, "<GenResSalesRep>", l_strSalesRep, r_tblA)

            If l_intResults = 0 Then

                l_lngPOID = AddResultsQuoteHeader(r_tblA, r_intRow, v_strImportWhat)
                ' -1 means the customer was missing or the insert failed. The lines are then not
                ' imported.
                If l_lngPOID < 0 Then Exit Sub
                l_blnContinueIL = True

                LogMe("  Added header Results ID: " & l_lngPOID, 6)
                LogMe("  Added header Results ID: " & l_lngPOID & " Tot sb 0: " & l_curTaxAmtOverride & "  ContactID: " & l_lngContactID, 6)
                LogMe("  Added header Results ID: " & l_lngPOID & " Tot sb 0: " & l_curTaxAmtOverride & "  ContactID: " & l_lngContactID, 451)
                LogMe("  Added header Results ID: " & l_lngPOID & " Tot sb 0: " & l_curTaxAmtOverride & "  ContactID: " & l_lngContactID, 7)

            ElseIf l_intResults > 0 Then

                l_strIMPName = "modify " & l_strIMPName
                ' An estimate already imported is left as it is: its header and lines are not
                ' updated.
                l_lngPOID = l_intResults
                LogMe("  Not updating Estimate header Results ID: " & l_lngPOID, 6)
                If l_strOf = l_strName Then StoreInDT(r_intRow, "<JobName>", "", r_tblA)
                Exit Sub

            End If

            ' Counted only for new headers, since existing and skipped estimates leave the method
            ' earlier.
            g_lngImpExpCount = g_lngImpExpCount + 1
            g_lngImpExpProc = g_lngImpExpProc + 1

            Dim NCol As Short
            NCol = WhatCol3(r_tblA, "<ItemRef><FullName>", False)

            ' The ByVal row argument is reused as the loop variable and starts after the header,
            ' so only line rows are visited.
            For r_intRow = r_intRow + 1 To r_intEndRow

                If Len(l_strSalesRep) Then StoreInDT(r_intRow, "<GenResSalesRep>", l_strSalesRep, r_tblA)

                l_strProduct = Trim(GetDTValue(r_tblA, NCol, r_intRow))

                If IsValidInvoiceLine(r_tblA, r_intRow, l_intHdrRow, v_strImportWhat, l_strProduct) Then
                    If v_strImportWhat = "Estimate" Then
                        'Import allows for no qty when old import did not
                        If GetDTValue(r_tblA, "<EstimateLineRet><Quantity>", r_intRow) = "" Then StoreInDT(r_intRow, "<EstimateLineRet><Quantity>", "1", r_tblA)

                        If NullZ(GetDTValue(r_tblA, "<EstimateLineRet><Quantity>", r_intRow)) <> 0 Then
                            Dim l_sngR As Single
                            ' The rate is amount divided by quantity, rounded to 2 places. For
                            ' example, an amount of 100 with quantity 3 gives 33.33.
                            l_sngR = NullZ(GetDTValue(r_tblA, "<EstimateLineRet><Amount>", r_intRow)) / GetDTValue(r_tblA, "<EstimateLineRet><Quantity>", r_intRow)
                            l_sngR = Round(l_sngR, 2)

                            StoreInDT(r_intRow, "<EstimateLineRet><Rate>", Trim(l_sngR), r_tblA)
                        End If
                    End If

                    Dim l_strOFP As String = ""
                    ' The shortened name is written back to the item column, so the insert and the
                    ' product lookups both use it.
                    l_strProduct = ShortenProdName(l_strProduct, l_strOFP)

                    StoreInDT(r_intRow, NCol, l_strProduct, r_tblA)

                    LogMe("   stored name: " & l_strProduct, 6)

                    ' Set only after a new header was added, so lines are inserted only under a
                    ' header created in this call.
                    If l_blnContinueIL Then
                        Dim l_curLineTotal As Decimal

                        l_curLineTotal = AddInvoiceLine(l_lngPOID,
                            r_tblA, r_intRow, l_intHdrRow, v_strImportWhat)

                        ' Adds up the taxable line amounts returned by AddInvoiceLine.
                        l_curTaxTotal = l_curTaxTotal + l_curLineTotal

                    End If

                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Decides whether a line row can be imported. Lines with a zero amount, a rate, a rate percent
    ''' or no item name pass straight away. Otherwise the QB item must already be a Results product,
    ''' or QB must report it as a service, non-inventory, other-charge, discount, payment or
    ''' sales-tax item.
    ''' </summary>
    Private Function IsValidInvoiceLine(ByRef r_tblA As DataTable, r_intRow As Short, v_intHdrRow As Short,
        v_strImportWhat As String, v_strQBFullName As String) As Boolean
        Dim l_curAmount As Double, l_strRate As String, l_strRatePercent As String, l_strProdID As String
        Dim l_strSalesTaxCode As String, l_strX As String

        Dim l_tbl As New DataTable

        ' The tag is built from the import kind, for example "<EstimateLineRet><Amount>" for
        ' estimates.
        l_curAmount = Val(GetDTValue(r_tblA, "<" & v_strImportWhat & "LineRet><Amount>", r_intRow))

        l_strRate = GetDTValue(r_tblA, "<" & v_strImportWhat & "LineRet><Rate>", r_intRow)
        l_strRatePercent = GetDTValue(r_tblA, "<" & v_strImportWhat & "LineRet><RatePercent>", r_intRow)
        l_strSalesTaxCode = GetDTValue(r_tblA, "<" & v_strImportWhat & "LineRet><SalesTaxCodeRef><FullName>", r_intRow)

        Dim l_bln2 As Boolean, l_strLDAL As String

        l_strLDAL = r_intRow & g_strImportWhat & " detail line # " & r_intRow - v_intHdrRow & " :" & v_strQBFullName & " st-> " & l_strSalesTaxCode
        LogMe(l_strLDAL, 6)
        If (l_curAmount = 0) Or (l_strRate <> "") Or (l_strRatePercent <> "") Or (v_strQBFullName = "") Then
            IsValidInvoiceLine = True
            Exit Function

        End If


        l_strProdID = GetDTValue(r_tblA, "<" & v_strImportWhat & "LineRet><ItemRef><ListID>", r_intRow)

        If l_strProdID <> "" Then
            Dim l_intResults As Integer, l_strResults As String = "", l_objResults As Object = Nothing
            ' Zero means no Results product has this QB ListID.
            l_intResults = IsQBItemInProducts(l_strProdID, "z p f -*- " & Chr(197),
                l_strResults, l_objResults)
            l_bln2 = (l_intResults <> 0)

            If Not (l_bln2) Then
                ' Fetches this one item from QB by its ListID into a fresh table, so its item type
                ' can be read.
                Get25QBRecs3("ItemQryByID.txt", l_strProdID, CDate("01/01/1980"), l_tbl,
                    1,
                    "", "", "", "")

                l_strX = GetDTValue(l_tbl, "<StartRowTag>", 1)
                l_strX = Mid(l_strX, 6)
                ' Takes the item type out of the start tag by dropping its first 5 and last 4
                ' characters. For example, "<ItemServiceRet>" becomes SERVICE.
                l_strX = UCase(VB.Left(l_strX, Len(l_strX) - 4))
                ' The spaces around both sides make this a whole-word match, so a type that only
                ' contains one of these words does not pass.
                l_bln2 = InStr(" SERVICE NONINVENTORY OTHERCHARGE DISCOUNT PAYMENT SALESTAX ", " " & l_strX & " ") > 0

            End If
        End If

        IsValidInvoiceLine = l_bln2

    End Function

    ''' <summary>
    ''' Returns the Results SalesOrderID linked to the invoice on v_intRow, or 0. It finds the
    ''' invoice's TxnID in r_tblTxnID and then scans the following rows for a LinkedTxn of type
    ''' SalesOrder, stopping at the first blank type. The matching QB TxnID is then looked up in
    ''' Results_SalesOrders.
    ''' </summary>
    Private Function LinkedSalesOrderTxn(ByRef r_tblA As DataTable, v_intRow As Short, ByRef r_tblTxnID As DataTable) As Integer
        Dim l_intTxnID As Short
        Dim l_lngLine As Short
        Dim l_strTxnID As String
        Dim l_strSQL As String
        Dim l_ars As CommonDBLayer.Arrayset = Nothing

        On Error GoTo L0
        LinkedSalesOrderTxn = 0

        l_strTxnID = GetDTValue(r_tblA, "<TxnID>", v_intRow)

        l_intTxnID = WhatCol3(r_tblTxnID, "<TxnID>", False)

        l_lngLine = 1
        ' Stops at the matching TxnID or one row past the count.
        While (GetDTValue(r_tblTxnID, l_intTxnID, l_lngLine) <> l_strTxnID) And (l_lngLine <=
                Val(GetDTValue(r_tblTxnID, 0, 0)))

            l_lngLine = l_lngLine + 1

        End While


        ' Linked-transaction rows follow the invoice's own row, so the scan starts on the next
        ' row.
        l_lngLine = l_lngLine + 1

        l_intTxnID = WhatCol3(r_tblTxnID, "<LinkedTxn><TxnType>", True)

        ' Zero means the table has no linked-transaction column, and the result stays 0.
        If l_intTxnID > 0 Then
            While (GetDTValue(r_tblTxnID, l_intTxnID, l_lngLine) <> "SalesOrder") And (GetDTValue(r_tblTxnID, l_intTxnID,
                    l_lngLine) <> "")
                l_lngLine = l_lngLine + 1

            End While

            If GetDTValue(r_tblTxnID, l_intTxnID, l_lngLine) = "SalesOrder" Then
                l_intTxnID = WhatCol3(r_tblTxnID, "<LinkedTxn><TxnID>", True)

                l_strTxnID = GetDTValue(r_tblTxnID, l_intTxnID, l_lngLine)

                l_strSQL = "Select SalesOrderID from Results_SalesOrders " &
                            "where QBI_TxnID=" & SQLString(l_strTxnID)

                CommonDB.OpenArraySet(l_strSQL, l_ars)
                ' Returns the first matching sales order. With no match, the 0 set at the top
                ' stays.
                If Not l_ars.EOF Then Return l_ars.Fields("SalesOrderID")

            End If

        End If

        Exit Function
L0:
        MsgBox("unexpected error in LSO " & ErrorToString() & " " & Erl())

    End Function


    ''' <summary>
    ''' Rewrites an existing detail row from the QB line on r_intRow and returns the line's taxable
    ''' amount. The old detail is loaded before anything changes, so the product update at the end
    ''' can compare the old values with the new ones.
    ''' </summary>
    Private Function ModifyInvoiceLine(r_lngInvoiceID As Integer, r_lngDetailid As Integer, ByRef r_tblA As DataTable,
        r_intRow As Short, r_intHdrRow As Short, r_strImportWhat As String,
        v_strQBShortName As String, v_strImportWhat As String) As Decimal
        Dim l_strSQLInsertKeyLine As String
        Dim l_strSQLInsertValueLine As String
        Dim l_strSQLUpdateLine As String = ""
        Dim l_strSQL As String
        Dim l_arsOld As New TorviLin.clsSW
        Dim l_strAField As String = ""
        Dim l_strImportWhatWas As String
        Dim l_tblTxnID As New DataTable


        l_strSQLInsertKeyLine = ""
        l_strSQLInsertValueLine = ""

        If v_strImportWhat = "SalesOrder" Then l_strAField = "Sales"
        If v_strImportWhat = "PurchaseOrder" Then l_strAField = "Purchase"

        LoadOldDetailInfoIntoArrayset(r_lngDetailid, l_arsOld, l_strAField)

        GenerateInvoiceHeaderFields(r_tblA, r_intRow, r_intHdrRow, r_strImportWhat, l_tblTxnID)

        ModifyInvoiceLine = GenerateInvoiceDetailFields(r_lngInvoiceID,
            r_tblA, r_intRow, r_intHdrRow)

        l_strImportWhatWas = g_strImportWhat

        ' The detail mapping is chosen by kind: invoice by default, or the sales or purchase order
        ' detail mapping.
        g_strImportWhat = "InvoiceDet"

        If v_strImportWhat = "SalesOrder" Then g_strImportWhat = "SalesOrderDet"
        If v_strImportWhat = "PurchaseOrder" Then g_strImportWhat = "PurchaseOrderDet"
        'because it says "Invoice" not "SalesOrder" in the template file where the table name is stored...
        GetResultsSQLInsertStrings3(r_tblA, r_intRow,
            l_strSQLInsertKeyLine, l_strSQLInsertValueLine, l_strSQLUpdateLine, 0)

        g_strImportWhat = l_strImportWhatWas


        ' The table and key come from the prefix. An empty prefix gives Results_OrdersDetail keyed
        ' by OrdersDetailID.
        l_strSQL = "UPDATE Results_" & l_strAField & "OrdersDetail SET " & l_strSQLUpdateLine &
                   " WHERE " & l_strAField & "OrdersDetailID = " & r_lngDetailid

        LogMe("  Do update [" & l_strSQL & "]", 1)

        CommonDB.ExecuteSQL(l_strSQL)

        ' Product records are updated only for invoice lines, the kind with an empty prefix, and
        ' only when a short product name was passed.
        If v_strQBShortName <> "" And l_strAField = "" Then UpdateProductsModifiedDetail(l_arsOld, r_lngDetailid, v_strImportWhat)

    End Function


    ''' <summary>
    ''' Regenerates the header fields and updates the existing header row whose ID is
    ''' r_lngInvoiceID. It returns the result of the customer check: nothing is written when the
    ''' customer is missing, and g_strImportWhat is restored in both cases.
    ''' </summary>
    Private Function ModifyResultsOrderHeader(ByRef r_lngInvoiceID As Integer,
        ByRef r_tblA As DataTable, r_intRow As Short, v_strImportWhat As String,
        ByRef r_tblTxnID As DataTable) As Boolean
        Dim l_blnReturn As Boolean

        Dim l_strSQLInsertKeyLine As String
        Dim l_strSQLInsertValueLine As String
        Dim l_strSQLUpdateLine As String = ""
        Dim l_strResultsTableName As String
        Dim l_strSQL As String
        Dim l_strIWW As String
        Dim l_strAField As String = ""

        l_strSQLInsertKeyLine = ""
        l_strSQLInsertValueLine = ""

        l_strIWW = g_strImportWhat

        l_blnReturn = GenerateInvoiceHeaderFields(r_tblA, r_intRow, r_intRow, v_strImportWhat, r_tblTxnID)

        If l_blnReturn Then

            g_strImportWhat = "InvoiceHdr"
            ' The key column defaults to InvoiceID on Results_Orders. Sales and purchase orders
            ' switch to their own table and key below.
            l_strResultsTableName = "InvoiceID"

            If v_strImportWhat = "SalesOrder" Then
                g_strImportWhat = "SalesOrderHdr"
                l_strAField = "Sales"
                l_strResultsTableName = "SalesOrderID"
            ElseIf v_strImportWhat = "PurchaseOrder" Then
                g_strImportWhat = "PurchaseOrderHdr"
                l_strAField = "Purchase"
                l_strResultsTableName = "PurchaseOrderID"

            End If

            GetResultsSQLInsertStrings3(r_tblA, r_intRow,
                l_strSQLInsertKeyLine, l_strSQLInsertValueLine, l_strSQLUpdateLine)

            l_strSQL = "UPDATE Results_" & l_strAField & "Orders SET " & l_strSQLUpdateLine &
                    " WHERE " & l_strResultsTableName & " = " & r_lngInvoiceID

            LogMe("  Do Update [" & l_strSQL & "]", 1)

            CommonDB.ExecuteSQL(l_strSQL)

        End If

        g_strImportWhat = l_strIWW

        Return l_blnReturn

    End Function


    ''' <summary>
    ''' Checks one estimate without writing to Results. It confirms the customer, each line's
    ''' product, the term and the sales rep exist, and for each missing one appends a message to
    ''' m_strWhatsWrong and sets m_blnGoodImport to False. Passing 0 for r_intRow covers the whole
    ''' table, and this value is written back to the caller's ByRef arguments.
    ''' </summary>
    Private Sub PreprocessTheQBEstimate(ByRef r_tblA As DataTable, Optional ByRef r_intRow As Short = 0, Optional ByRef r_intEndRow As Short = 0)
        Dim l_intResults As Integer
        Dim l_strResults As String
        Dim l_strQBEstimateNo As String
        Dim l_strQBListID As Object
        Dim l_strName As Object
        Dim l_intRow As Short
        Dim l_strListID As String
        Dim l_strFound As String


        If r_intRow = 0 Then
            r_intRow = 1

            r_intEndRow = Val(GetDTValue(r_tblA, 0, 0))

        End If
        l_strQBEstimateNo = GetDTValue(r_tblA, "<RefNumber>", r_intRow)

        m_txtProgress.Text = ProcDisplay() & "Preprocessing Estimate # " & l_strQBEstimateNo

        System.Windows.Forms.Application.DoEvents()

        l_strQBListID = GetDTValue(r_tblA, "<CustomerRef><ListID>", r_intRow)
        l_strName = GetDTValue(r_tblA, "<CustomerRef><FullName>", r_intRow)

        Dim l_strNamePartTwo As String
        l_strNamePartTwo = ""

        If Val(GetIniParam("[QBI]", "ImportJobsAsAssociates")) = 1 Then
            ' With jobs imported as associates, the full customer:job name is kept for the lookup
            ' and for the message.
            If InStr(l_strName, ":") > 0 Then l_strNamePartTwo = l_strName

        End If
        ' Keeps the part before the first colon, so "Cust:Job1" gives "Cust". Adding a colon for
        ' the search keeps a name without one whole.
        l_strName = VB.Left(l_strName, InStr(l_strName & ":", ":") - 1)

        l_intResults = IsQBPersonInContacts(l_strQBListID, l_strName, 0, "", l_strNamePartTwo > "", 0)

        ' Each missing customer is reported once, by searching the message text for the name with
        ' spaces around it.
        If l_intResults = 0 And (InStr(m_strWhatsWrong, " " & l_strName & " ") = 0) Then
            m_blnGoodImport = False
            m_strWhatsWrong = m_strWhatsWrong & "Need to Import QB customer " & l_strName & " into Results" & vbNewLine

            If l_strNamePartTwo <> "" Then
                m_strWhatsWrong = m_strWhatsWrong & " or maybe customer/job: " & l_strNamePartTwo

            End If
        End If

        For l_intRow = r_intRow + 1 To r_intEndRow
            l_strQBListID = GetDTValue(r_tblA, "<ItemRef><ListID>", l_intRow)
            l_strName = Trim(GetDTValue(r_tblA, "<ItemRef><FullName>", l_intRow))

            l_strName = ShortenProdName(l_strName, "")
            ' A position below 3 is read as "not yet reported". That covers names that are absent,
            ' which give 0. Empty names are skipped.
            If InStr(m_strWhatsWrong, l_strName) < 3 And Len(l_strName) > 0 Then

                l_intResults = IsQBItemInProducts(l_strQBListID, l_strName, "", Nothing)
                If l_intResults = 0 Then

                    ' A missing item named like a subtotal is ignored unless it has a quantity.
                    If InStr(UCase(l_strName), "SUBTOTAL") = 0 Or GetDTValue(r_tblA, "<ItemRef><Quantity>", l_intRow) <> "" Then
                        m_blnGoodImport = False

                        m_strWhatsWrong = m_strWhatsWrong & "Need to import QB Product " & l_strName & " into Results" & vbNewLine

                    End If
                End If
            End If
        Next


        l_strResults = GetDTValue(r_tblA, "<TermsRef><FullName>", r_intRow)
        l_strListID = GetDTValue(r_tblA, "<TermsRef><ListID>", r_intRow)

        ' The term is checked only when it is present and not yet mentioned in the messages.
        If l_strResults <> "" And InStr(m_strWhatsWrong, l_strResults) < 3 Then
            l_strFound = IsQBTermInInvoiceTerms(l_strResults, l_strListID)

            If l_strFound = "" Then
                m_blnGoodImport = False

                m_strWhatsWrong = m_strWhatsWrong & "Create and Match an Invoice Term in Results: " & l_strResults & " for Estimate # " & l_strQBEstimateNo & vbNewLine

            End If
        End If

        l_strResults = GetDTValue(r_tblA, "<SalesRepRef><FullName>", r_intRow)
        If l_strResults <> "" And InStr(m_strWhatsWrong, l_strResults) < 3 Then
            l_strListID = GetDTValue(r_tblA, "<SalesRepRef><ListID>", r_intRow)
            l_strFound = IsQBSalesRepIDInSecUsers(l_strListID, "")

            If l_strFound = "" Then
                m_blnGoodImport = False

                m_strWhatsWrong = m_strWhatsWrong & "Need to match a Results Sales Rep to: " & l_strResults & " for Estimate # " & l_strQBEstimateNo & vbNewLine

            End If
        End If

    End Sub


    ''' <summary>
    ''' Sets up the form for an estimate import. It disables Begin when the QB XML version is below
    ''' 5, sets the start date to the last import date and the end date to one year from now. In the
    ''' run-everything mode it shows the form, starts the import at once and closes the form.
    ''' </summary>
    Private Sub QBIImportEstimatesForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
           Handles MyBase.Load

        Me.Icon = ImportForm.Icon


        m_strDoWhat = "Estimate"

        ' Val reads the leading number of the version text. Below 5, Begin is disabled and the
        ' title carries a notice.
        If Val(g_strMaxXMLVersion) < 5 Then
            lblTitle.Text = lblTitle.Text & "! -- Only Supported by QB 2006 or Later"
            cmdBegin.Enabled = False

        End If

        M_strImportType = "Estimates"

        g_strImportWhat = "Estimate"

        dtmLastImport.Value = GetLastDateImport()

        cmdViewLog.Visible = False
        cmdDetailLog.Visible = False
        txtProgress.Visible = False

        lblProgressLbl.Visible = False

        ' The end date is set a year ahead, so by default every transaction up to now is included.
        dtmEndDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Year, 1, Now)
        If g_blnDoingAll Then
            If cmdBegin.Enabled Then

                MyBase.Show()

                cbPreprocess.CheckState = CheckState.Unchecked

                ' Calls the click handler directly, which runs the whole import before the form is
                ' closed on the next lines.
                cmdBegin_Click(cmdBegin, New System.EventArgs())

            Else
                ' When Begin is disabled, the run-everything mode only logs why no estimates were
                ' imported.
                LogMe("Estimate Import only supported by QB 2006 or later", 0)
            End If

            Me.Close()
        End If


    End Sub


    ''' <summary>
    ''' Packs the invoice ID and the row's contact ID into a clsSW object and passes it to
    ''' SWJustAfterSave with activity r_strActivity. It returns the contact ID text, converted to
    ''' Integer because Option Strict is Off.
    ''' </summary>
    Private Function UpdateContactInfo(l_lngInvoiceID As Object, ByRef r_tblA As DataTable, r_strActivity As String, r_intRow As Short) As Integer
        Dim l_objSW As New clsSW

        AddSWField(l_objSW, l_lngInvoiceID, "InvoiceID")

        Dim l_strContactID As String

        l_strContactID = GetDTValue(r_tblA, "<GenResultsContactID>", r_intRow)

        AddSWField(l_objSW, l_strContactID, "ContactID")

        SWJustAfterSave(43, l_objSW, r_strActivity)
        Return l_strContactID

    End Function

    ''' <summary>
    ''' Loads the current detail values into the object that already holds the old ones, then calls
    ''' SWJustAfterSave with "ADD". The table prefix is taken from the start of the import-kind
    ''' text.
    ''' </summary>
    Private Sub UpdateProductsModifiedDetail(ByRef l_objSW As clsSW, l_lngDetailId As Integer, v_strImportWhat As Object)
        Dim l_strAField As String = ""

        If VB.Left(v_strImportWhat, 11) = "SalesOrders" Then l_strAField = "Sales"
        If VB.Left(v_strImportWhat, 14) = "PurchaseOrders" Then l_strAField = "Purchase"

        LoadNewDetailsArraySet(l_objSW, l_lngDetailId, Nothing, l_strAField)

        SWJustAfterSave(45, l_objSW, "ADD")
    End Sub


    ''' <summary>
    ''' Loads the newly inserted detail row, clears the old-value part of the object because the
    ''' line has no earlier version, and calls SWJustAfterSave with a code chosen by import kind. It
    ''' returns True when the loaded row has an ordered date. AddInvoiceLine reads False as "product
    ''' not found".
    ''' </summary>
    Private Function UpdateProductsNewDetail(l_lngNewDetailID As Integer, v_strImportWhat As String) As Boolean
        Dim l_objSW As New clsSW
        Dim l_strFieldPrefix As String = ""
        Dim l_intResult As Short = 45

        If VB.Left(v_strImportWhat, 10) = "SalesOrder" Then l_strFieldPrefix = "Sales" : l_intResult = 123
        If VB.Left(v_strImportWhat, 13) = "PurchaseOrder" Then l_strFieldPrefix = "Purchase" : l_intResult = 125
        ' Estimates use the Quote field prefix, and any kind not listed keeps the empty prefix
        ' with the default code.
        If VB.Left(v_strImportWhat, 8) = "Estimate" Then l_strFieldPrefix = "Quote" : l_intResult = 97

        LoadNewDetailsArraySet(l_objSW, l_lngNewDetailID, Nothing, l_strFieldPrefix)

        Call ZeroOldDetailsArraySet(l_objSW)

        SWJustAfterSave(l_intResult, l_objSW, "ADD")
        ' A DBNull ordered date gives False.
        Return Not (IsDBNull(l_objSW.Fields("ordereddate").value))

    End Function


    ''' <summary>
    ''' Reads a tracking number from an invoice memo and saves it to Results_Orders for invoice
    ''' v_lngInvNo. It returns True only when a number was found and written.
    ''' </summary>
    Private Function UpdateTrackingNumber(v_lngInvNo As Integer, v_strMemo As String) As Boolean
        Dim l_chrSign As String

        ' The opening marker is "[#", or just "[" when isLanroVio is set.
        l_chrSign = IIf(isLanroVio, "", "#")
        UpdateTrackingNumber = False

        If v_lngInvNo > 0 And InStr(v_strMemo, "[" & l_chrSign) > 0 Then
            Dim l_intFound As Integer
            Dim l_strTrackingNo As String
            Dim l_strSQL As String

            l_intFound = InStr(v_strMemo, "[" & l_chrSign)
            ' This takes the text after "[" plus the sign up to the next "]". For example,
            ' "Shipped [#1Z99]" gives "1Z99". With isLanroVio true there is no "#", so "["
            ' alone opens the number.
            l_strTrackingNo = Trim(Mid(v_strMemo, l_intFound + 1 + Len(l_chrSign)))
            ' Adding "]" to the end of the text means a memo without a closing bracket takes
            ' everything after the marker.
            l_intFound = InStr(l_strTrackingNo & "]", "]")
            l_intFound = l_intFound - 1
            ' After one is taken off, the value is the length of the number, so a number of fewer
            ' than two characters is ignored. For example, "[#7]" writes nothing.
            If l_intFound > 1 Then

                l_strTrackingNo = VB.Left(l_strTrackingNo, l_intFound)

                ' The number is quoted through SQLString, and the row is matched by InvoiceID.
                l_strSQL = "Update Results_Orders set ShipTrackingNumber = " _
                                & SQLString(l_strTrackingNo)

                l_strSQL = l_strSQL & " WHERE InvoiceID = " & v_lngInvNo

                CommonDB.ExecuteSQL(l_strSQL)

                LogMe(l_strSQL, 451)
                LogMe(l_strSQL, 7)
                LogMe(l_strSQL, 400 + g_intDoingWhat)


                UpdateTrackingNumber = True
            End If
        End If
    End Function

#Region " Methods imported from QBI_DeskTop.bas..."

    ''' <summary>
    ''' Inserts the INACTIVE code into Lookup_QuoteStatus at most once per program run, guarded by
    ''' the Static flag. Errors with number 5 are ignored silently and any other error is shown.
    ''' Either way the run carries on.
    ''' </summary>
    Public Sub MakeSureInactiveIsAnEstimateStatus()
        Static l_blnDoneIt As Boolean = False
        Dim l_Str As String
        If Not l_blnDoneIt Then
            l_blnDoneIt = True
            l_Str = "Insert into Lookup_QuoteStatus (Code, Description, AddedBy, UpdatedBy, AddedOn, UpdatedOn) Values ("
            l_Str = l_Str & SQLString("INACTIVE") & "," & SQLString("Inactive") & "," & SQLString("QBI") & "," _
                    & SQLString("QBI") & ","
            ' The added and updated times are both set to the current time, in the date format of
            ' the active database type.
            l_Str = l_Str & SQLDate(Sys.DB_Type, Now, Now) & ", " _
                    & SQLDate(Sys.DB_Type, Now, Now) & ")"
            On Error GoTo L0
            CommonDB.ExecuteSQL(l_Str)
            On Error GoTo 0
        End If
        Exit Sub
L0:
        If Err.Number <> 5 Then
            MsgBox("Unexptected error putting Inactive into the lookup table: " & Err.Number & " " & Err.Description)
        End If
        ' Continues at the statement after the one that failed, which turns error handling off and
        ' leaves the method.
        Resume Next
    End Sub


#End Region ' Methods imported from QBI_DeskTop.bas...

End Class
