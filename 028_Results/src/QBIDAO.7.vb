' Writes QuickBooks export results back into the Results tables. It reconciles tax on invoices and
' orders, stamps QuickBooks list, transaction and line IDs on payments, products, projects and
' detail lines, records match status, and reports duplicate or reused IDs. Each routine builds one
' SQL string by concatenation and runs it through CommonDB. The sales-order and purchase-order
' variants start from the invoice statement and swap table and column names with text replacement.
' A few small form-cursor and date-parsing helpers sit alongside.
Imports CommonDBLayer
Imports VB = Microsoft.VisualBasic

Partial Module QBIDAO


    ''' <summary>
    ''' Stores the taxable amount, then compares the tax total on the QuickBooks header row with the
    ''' tax held in Results and pushes any difference through the header, the contact totals and one
    ''' detail line. For example, QuickBooks tax 7.50 against a Results tax of 6.00 gives curDiff
    ''' 1.50. TaxAmount becomes 7.50, while InvoiceAmount and BalanceDueAmount each rise by 1.50.
    ''' </summary>
    Public Sub UpdateInvoiceTaxable(r_lngInvoiceID As Integer, r_curTaxableAmt As Decimal, ByRef r_tblA As DataTable, r_intHdrRow As Short, r_lngContactID As Integer, _
        r_blnIsCreditMemo As Boolean, v_strDoingWhat As String)

        Dim strSQL As String
        Dim intRows As Integer
        Dim curDiff As Decimal
        Dim curQBTaxTotal As Decimal
        Dim rsUpdate As Object = Nothing
        Dim disc_total As Decimal = 0

        ' Uppercasing lets the InStr tests below match "SalesOrder" or "invoice" in any case; the
        ' parameter is ByVal, so the caller's string is unchanged.
        v_strDoingWhat = UCase(v_strDoingWhat)

        ' Update the orders table with the taxable value.
        ' For QB 2004 this will be a negative value.

        strSQL = "UPDATE Results_Orders SET "
        strSQL = strSQL & "TaxableAmount = " & r_curTaxableAmt & " "
        strSQL = strSQL & "WHERE InvoiceID=" & r_lngInvoiceID

        Dim s_what As String = "Invoice"
        ' SALESORD is tested before PURCHASEORD, so a string containing both is treated as a sales
        ' order; any other text keeps the invoice tables.
        If v_strDoingWhat <> "" And VB.InStr(v_strDoingWhat, "SALESORD") > 0 Then
            strSQL = VB.Replace(strSQL, "_Orders", "_SalesOrders")
            strSQL = VB.Replace(strSQL, "InvoiceID", "SalesOrderID")
            s_what = "Sales Order"
        ElseIf v_strDoingWhat <> "" And VB.InStr(v_strDoingWhat, "PURCHASEORD") > 0 Then
            strSQL = VB.Replace(strSQL, "_Orders", "_PurchaseOrders")
            strSQL = VB.Replace(strSQL, "InvoiceID", "PurchaseOrderID")
            s_what = "Purchase Order"
        End If

        intRows = CDbl(CommonDB.ExecuteSQL(strSQL))

        LogMe("For " & s_what & " " & r_lngInvoiceID & " set taxable amount to " & r_curTaxableAmt, 9)

        'Add the tax amount to the invoice amount.
        'Get the current record values for Results.

        strSQL = "Select TaxAmount, InvoiceDate from Results_Orders "
        strSQL = strSQL & "WHERE InvoiceID=" & r_lngInvoiceID

        If v_strDoingWhat <> "" And VB.InStr(v_strDoingWhat, "SALESORD") > 0 Then
            strSQL = VB.Replace(strSQL, "_Orders", "_SalesOrders")
            strSQL = VB.Replace(strSQL, "InvoiceID", "SalesOrderID")
            ' The order tables keep their date in OrderDate, so the selected column is renamed
            ' along with the table and key.
            strSQL = VB.Replace(strSQL, "InvoiceDate", "OrderDate")
        ElseIf v_strDoingWhat <> "" And VB.InStr(v_strDoingWhat, "PURCHASEORD") > 0 Then
            strSQL = VB.Replace(strSQL, "_Orders", "_PurchaseOrders")
            strSQL = VB.Replace(strSQL, "InvoiceID", "PurchaseOrderID")
            strSQL = VB.Replace(strSQL, "InvoiceDate", "OrderDate")
        End If

        ' rsUpdate comes back as a two-dimensional array; below, (0,0) is TaxAmount and (0,1) is
        ' the date of the first row, so a matching header row is expected to exist.
        intRows = CDbl(CommonDB.OpenSQL(strSQL, rsUpdate, Nothing, False))

        ' Val turns empty or non-numeric text from the QuickBooks table into 0.
        curQBTaxTotal = Val(GetDTValue(r_tblA, GetACI("TransTaxTotalTag"), r_intHdrRow))
        curDiff = CDec(curQBTaxTotal - rsUpdate(0, 0))

        ' Forcing the difference to zero makes purchase orders skip the whole reconciliation
        ' block.
        If VB.InStr(v_strDoingWhat, "PURCHASEORD") > 0 Then curDiff = 0

        ' Now is as good a time as any to update the invoice with the tax amount.
        If curDiff <> 0 And r_blnIsCreditMemo = False Then

            LogMe("For " & s_what & " " & r_lngInvoiceID & " QB Sales Tax is " & curQBTaxTotal & " Results Record has " & rsUpdate(0, 0) & " Difference is " & curDiff, 9)

            ' TaxAmount is overwritten, but the totals are shifted by the difference, so the
            ' non-tax part of each total is preserved.
            strSQL = "UPDATE Results_Orders SET TaxAmount = " & curQBTaxTotal & ", InvoiceAmount = InvoiceAmount + " & curDiff & ", " & _
                "BalanceDueAmount = BalanceDueAmount + " & curDiff & " WHERE InvoiceID=" & r_lngInvoiceID

            If v_strDoingWhat <> "" And VB.InStr(v_strDoingWhat, "SALESORD") > 0 Then
                strSQL = VB.Replace(strSQL, "_Orders", "_SalesOrders")
                strSQL = VB.Replace(strSQL, "InvoiceID", "SalesOrderID")
                ' Only InvoiceAmount is renamed for order tables; the BalanceDueAmount column name
                ' is used as is.
                strSQL = VB.Replace(strSQL, "InvoiceAmount", "TotalAmount")
            ElseIf v_strDoingWhat <> "" And VB.InStr(v_strDoingWhat, "PURCHASEORD") > 0 Then
                strSQL = VB.Replace(strSQL, "_Orders", "_PurchaseOrders")
                strSQL = VB.Replace(strSQL, "InvoiceID", "PurchaseOrderID")
                strSQL = VB.Replace(strSQL, "InvoiceAmount", "TotalAmount")
            End If

            CommonDB.ExecuteSQL(strSQL)

            ' Year-to-date billing only moves when the document falls in the current calendar
            ' year. For a prior-year document with curDiff 1.50, InvYTDBilled gets +0 while
            ' InvHTDBilled and InvBalanceDue get +1.50.
            If Year(CDate((rsUpdate(0, 1)))) = Year(Now) Then
                disc_total = curDiff
            Else
                disc_total = 0
            End If

            ' Contact totals are adjusted only for invoices, meaning an empty description or one
            ' containing INVOICE; sales orders leave the contact untouched.
            If v_strDoingWhat = "" Or VB.InStr(v_strDoingWhat, "INVOICE") > 0 Then
                strSQL = "UPDATE Results_Contacts SET " & _
                    "  InvYTDBilled  = InvYTDBilled  + " & disc_total & ", " & _
                    "InvHTDBilled  = InvHTDBilled  + " & curDiff & ", " & _
                    "InvBalanceDue = InvBalanceDue + " & curDiff & " WHERE ContactID=" & r_lngContactID

                CommonDB.ExecuteSQL(strSQL)
            End If


            'Issue the update, but only to the first line with "Y" in the Tax column.
            'If none of them are "Y" for taxable don't update anything.
            'If there is more than one "Y", the invoice is an A.D. service invoice
            ' that had multiple tax rates.  This won't work there.

            strSQL = "Select TOP 1 OrdersDetailID from Results_OrdersDetail " & _
                        "WHERE  InvoiceID = " & r_lngInvoiceID & " and Taxable = 'Y' ORDER BY PrintSequence"

            ' The detail key column is matched with its trailing space, so only the column name is
            ' rewritten; the table name was already changed by the "_Orders" replacement.
            If v_strDoingWhat <> "" And VB.InStr(v_strDoingWhat, "SALESORD") > 0 Then
                strSQL = VB.Replace(strSQL, "_Orders", "_SalesOrders")
                strSQL = VB.Replace(strSQL, "InvoiceID", "SalesOrderID")
                strSQL = VB.Replace(strSQL, "OrdersDetailID ", "SalesOrdersDetailID ")
            ElseIf v_strDoingWhat <> "" And VB.InStr(v_strDoingWhat, "PURCHASEORD") > 0 Then
                strSQL = VB.Replace(strSQL, "_Orders", "_PurchaseOrders")
                strSQL = VB.Replace(strSQL, "InvoiceID", "PurchaseOrderID")
                strSQL = VB.Replace(strSQL, "OrdersDetailID ", "PurchaseOrdersDetailID ")
            End If

            intRows = CDbl(CommonDB.OpenSQL(strSQL, rsUpdate, Nothing, False))

            ' When no detail line is marked Taxable = 'Y', rsUpdate is not an array, so only the
            ' header and contact figures change.
            If IsArray(rsUpdate) Then
                strSQL = "Update Results_OrdersDetail SET TaxAmount = TaxAmount + " & curDiff & " WHERE OrdersDetailID = " & rsUpdate(0, 0)
                If v_strDoingWhat <> "" And VB.InStr(v_strDoingWhat, "SALESORD") > 0 Then
                    strSQL = VB.Replace(strSQL, "_Orders", "_SalesOrders")
                    strSQL = VB.Replace(strSQL, "OrdersDetailID ", "SalesOrdersDetailID ")
                ElseIf v_strDoingWhat <> "" And VB.InStr(v_strDoingWhat, "PURCHASEORD") > 0 Then
                    strSQL = VB.Replace(strSQL, "_Orders", "_PurchaseOrders")
                    strSQL = VB.Replace(strSQL, "OrdersDetailID ", "PurchaseOrdersDetailID ")
                End If

                CommonDB.ExecuteSQL(strSQL)

                LogMe("For " & s_what & " " & r_lngInvoiceID & " modifying tax in detail line " & rsUpdate(0, 0), 9)
            End If

        Else
            ' Do nothing.  Taxes on the invoice are the same in Results and
            ' QuickBooks.
        End If

    End Sub


    ''' <summary>
    ''' Saves the QuickBooks transaction ID on the invoice and returns whatever ExecuteSQL reports.
    ''' </summary>
    Public Function UpdateInvQBIListID(r_lngInvoiceID As Integer, r_strListID As String) As Boolean

        Dim strSQL As String

        strSQL = "UPDATE Results_Orders SET "
        strSQL = strSQL & "QBI_TXNID = '" & ApostropheConvert(r_strListID) & "' "
        strSQL = strSQL & "Where InvoiceID = " & r_lngInvoiceID

        UpdateInvQBIListID = CommonDB.ExecuteSQL(strSQL)

    End Function



    ''' <summary>
    ''' Stamps the payment with the QuickBooks transaction and detail line IDs, the exporting user
    ''' and the current time. BelnoRen is notified first when it is enabled.
    ''' </summary>
    Public Function UpdatePaymentAfterExport(ByRef r_lngPaymentID As Integer, ByRef r_strListID As String, ByRef r_strDetailLineID As String) As Boolean

        Dim strSQL As String
        If Sys.Configuration.UseBelnoRen = "Y" Then BelnoRen.BelnoRen_NewQBRecord("Payments", r_lngPaymentID, r_strListID, Nothing)
        strSQL = "UPDATE Results_Payments SET "
        strSQL = strSQL & "QBI_TxnID = '" & ApostropheConvert(r_strListID) & "', QBI_DetailLineID = '" & ApostropheConvert(r_strDetailLineID) & "',"
        strSQL = strSQL & "QBI_ExportBy = '" & ApostropheConvert(Security.ProperUserID) & "', "
        ' The export timestamp is built by SQLDate for the configured database type, so the
        ' literal suits that engine.
        strSQL = strSQL & "QBI_ExportOn = " & SQLDate(Sys.DB_Type, Now, Now) & " "

        strSQL = strSQL & "WHERE PaymentID=" & r_lngPaymentID

        UpdatePaymentAfterExport = CommonDB.ExecuteSQL(strSQL)

    End Function
    ''' <summary>
    ''' Sets QBI_ListID on every product whose code matches, with no export user or time recorded.
    ''' </summary>
    Public Function UpdateProdQBIListID(ByRef r_strProductCode As String, ByRef r_strListID As String) As Boolean

        Dim strSQL As String

        strSQL = "UPDATE Results_Products SET "
        strSQL = strSQL & "QBI_ListID = '" & ApostropheConvert(r_strListID) & "' "
        strSQL = strSQL & "Where ProductCode = '" & ApostropheConvert(r_strProductCode) & "' "

        UpdateProdQBIListID = CommonDB.ExecuteSQL(strSQL)

    End Function

    Public Function UpdateProductAfterExport(ByRef r_strProductCode As String, ByRef r_strListID As String, v_strQBFullName As String) As Boolean

        Dim strSQL As String
        ' The placeholder keeps the OR clause below from matching every product whose
        ' QBProductCode is empty when no QuickBooks full name was supplied.
        If v_strQBFullName = "" Then v_strQBFullName = "^*xxx*5^"

        ' BelnoRen is only told about the record when there is a product code to send.
        If Sys.Configuration.UseBelnoRen = "Y" And r_strProductCode <> "" Then BelnoRen.BelnoRen_NewQBRecord("Products", r_strProductCode, r_strListID, Nothing)

        strSQL = "UPDATE Results_Products SET "
        strSQL = strSQL & "QBI_ListID = '" & ApostropheConvert(r_strListID) & "',"
        strSQL = strSQL & "QBI_ExportBy = '" & ApostropheConvert(Security.ProperUserID) & "', "
        strSQL = strSQL & "QBI_ExportOn = " & SQLDate(Sys.DB_Type, Now, Now) & " "

        ' Two groups of rows are updated: the product with this code that has no QBProductCode,
        ' and every product whose QBProductCode equals the QuickBooks full name. A single call can
        ' therefore stamp several products with the same list ID.
        strSQL = strSQL & "WHERE (ProductCode='" & ApostropheConvert(r_strProductCode) & "'"
        strSQL = strSQL & " and (QBProductCode = '' or QBProductCode is null)) "
        strSQL = strSQL & " Or QBProductCode = '" & ApostropheConvert(v_strQBFullName) & "'"

        UpdateProductAfterExport = CommonDB.ExecuteSQL(strSQL)

    End Function


    Public Function UpdateProjectAfterExport(r_strProjectCode As String, r_strListID As String) As Boolean

        Dim strSQL As String
        ' BelnoRen is notified before the update runs, whether or not the update then succeeds.
        If Sys.Configuration.UseBelnoRen = "Y" Then BelnoRen.BelnoRen_NewQBRecord("Projects", r_strProjectCode, r_strListID, Nothing)
        strSQL = "UPDATE Results_Projects SET "
        strSQL = strSQL & "QBI_ListID = '" & ApostropheConvert(r_strListID) & "',"
        strSQL = strSQL & "QBI_ExportBy = '" & ApostropheConvert(Security.ProperUserID) & "', "
        strSQL = strSQL & "QBI_ExportOn = " & SQLDate(Sys.DB_Type, Now, Now) & " "
        strSQL = strSQL & "WHERE Code=" & SQLString(r_strProjectCode)
        ' The full statement is logged at level 9 before execution, so a failing update can be
        ' traced from the log.
        LogMe("Exp Cust/Project Update: " & strSQL, 9)
        UpdateProjectAfterExport = CommonDB.ExecuteSQL(strSQL)

    End Function

    ''' <summary>
    ''' Writes the match string into QBI_Match for one row, with the table and key column supplied
    ''' by the caller.
    ''' </summary>
    Public Function UpdateQBIMatch(r_strTable As String, r_strKeyField As String, r_varKeyValue As Object, _
                                   r_strMatch As Object) As Boolean

        'Update the Results database with the match result.  Y/N_YYYY/MM/DD HH:MM (date/time null/reset)

        Dim strSQL As String

        ' String keys are quoted through SQLString; any other key value is concatenated unquoted,
        ' as a number.
        If VarType(r_varKeyValue) = vbString Then r_varKeyValue = SQLString(r_varKeyValue)

        strSQL = "UPDATE " & r_strTable & " SET QBI_Match = '" & ApostropheConvert(r_strMatch) & "' WHERE "
        strSQL = strSQL & r_strKeyField & " = " & r_varKeyValue

        UpdateQBIMatch = CommonDB.ExecuteSQL(strSQL)

        ' A failed update is reported and the QBI form is closed through CloseQBIForm, and the
        ' function still returns False to its caller.
        If UpdateQBIMatch = False Then
            MsgBox("(#2) You are probably missing the QBI_Match field in the " & r_strTable & " table")
            CloseQBIForm(Nothing)
        End If

    End Function

    ''' <summary>
    ''' Sets the five Old detail values to 0 through AddSWField, so later comparisons start from
    ''' zero.
    ''' </summary>
    Public Sub ZeroOldDetailsArraySet(ByRef r_arsValues As TorviLin.clsSW)

        Dim objFMF As New TorviLin.SWField

        AddSWField(r_arsValues, 0, "Dbl_OldQtyOrdered")
        AddSWField(r_arsValues, 0, "Dbl_OldQtyShipped")
        AddSWField(r_arsValues, 0, "Dbl_OldTotalPrice")
        AddSWField(r_arsValues, 0, "Dbl_OldTaxAmount")
        AddSWField(r_arsValues, 0, "Dbl_OldTaxable")

    End Sub


    ''' <summary>
    ''' Numeric old payment values are set to 0 and the old product code to an empty string.
    ''' </summary>
    Public Sub ZeroOldPaymentObjSW(ByRef r_objSW As TorviLin.clsSW)

        AddSWField(r_objSW, 0, "lng_OldContactID")
        AddSWField(r_objSW, "", "str_OldProductCode")
        AddSWField(r_objSW, 0, "dbl_OldPaymentAmount")
        AddSWField(r_objSW, 0, "lng_OldInvoiceID")

    End Sub

    ''' <summary>
    ''' Pair with NormalCursor; the wait cursor stays until the caller restores it.
    ''' </summary>
    Public Sub HourGlassCursor(frmA As Form)

        frmA.Cursor = Cursors.WaitCursor

    End Sub

    Public Sub NormalCursor(frmA As Form)

        frmA.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Expects a QuickBooks date-time whose first ten characters are a dash-separated date followed
    ''' by a separator and the time.
    ''' </summary>
    Public Function QBDateTimeToDate(v_strQBDateTime As String) As Date

        ' Only the first two dashes become slashes, so a dash in a trailing UTC offset is left
        ' alone.
        v_strQBDateTime = VB.Replace(v_strQBDateTime, "-", "/", 1, 2)

        ' The character after the ten-character date is overwritten with a space, and the first 19
        ' characters are parsed, which drops any offset that follows the seconds.
        Mid$(v_strQBDateTime, 11) = " "
        QBDateTimeToDate = CDate(VB.Left(v_strQBDateTime, 19))

    End Function


    ''' <summary>
    ''' Walks the QuickBooks result rows that follow v_intStartRow, copying each TxnLineID into the
    ''' matching r_strParam column. It also stores the line ID on the Results detail row whose key
    ''' sits in r_strParam(85, row). The walk stops at the first row without a line ID or at the end
    ''' of the table.
    ''' </summary>
    Public Sub UpdateTransactionDetails(v_intOrderID As Integer, ByRef r_tblA As DataTable, v_strIDField As String, _
                                        v_intStartRow As Integer, v_strTable As String, ByRef r_strParam(,) As String)

        ' We use tags because in QB 2014 the tag doesn't come back
        ' in thetable definition, but at least the diff's in the data
        Dim strTxnLineID As String
        Dim lngOrderDetailID As Integer

        ' The numeric labels feed Err.Erl in the handler, which reports the last label passed
        ' before a failure.
        On Error GoTo UpdateTransactionDetails_Error

        'Attempt to find the TxnLineID
1000:
        ' Data rows sit one below the parameter index. With a start row of 3, table row 4 is read,
        ' and parameter column 3 is used.
        strTxnLineID = GetDTValue(r_tblA, "<TxnLineID>", v_intStartRow + 1)

        If strTxnLineID = "" Then
            ' Lines inside an invoice line group carry their ID under the group path, so that path
            ' is tried when the plain tag is empty.
            strTxnLineID = GetDTValue(r_tblA, "<InvoiceLineGroupRet><InvoiceLineRet><TxnLineID>", v_intStartRow + 1)
        End If

        'Loop through the details of the transaction.
1100:
        ' CInt raises an error on an empty or non-numeric key, which sends control to the handler
        ' and ends the walk.
        Do While strTxnLineID <> ""

            'Based on the details return, find the unique record ID for this order detail.
            'assuming we can find it.
            lngOrderDetailID = CInt(r_strParam(85, v_intStartRow))

            'Store this in the parameter array so we have it for the line ID on the bottom row.
            'This didn't seem to work though.
            r_strParam(67, v_intStartRow) = strTxnLineID

            'Update the specific detail line.
            If lngOrderDetailID > 0 Then
                Dim strSQL As String
                strSQL = "Update " & v_strTable & " SET QBI_TxnLineID = " & SQLString(strTxnLineID)
                strSQL = strSQL & " WHERE " & v_strIDField & " = " & lngOrderDetailID

                CommonDB.ExecuteSQL(strSQL)
            End If

            ' v_intStartRow is ByVal, so advancing it here does not move the caller's row.
            v_intStartRow = v_intStartRow + 1

2000:
            'Increment and get the next Txn Line ID
            If v_intStartRow + 1 < r_tblA.Rows.Count Then
                strTxnLineID = GetDTValue(r_tblA, "<TxnLineID>", v_intStartRow + 1)
                If strTxnLineID = "" Then
                    strTxnLineID = GetDTValue(r_tblA, "<InvoiceLineGroupRet><InvoiceLineRet><TxnLineID>", v_intStartRow + 1)
                End If
            Else
                strTxnLineID = ""
            End If

2100:
        Loop

        Exit Sub

UpdateTransactionDetails_Error:
        ' Errors raised after label 2100 end the routine silently; any other error shows its label
        ' and row. In both cases the detail updates already run are kept.
        If Err.Erl <> 2100 Then MsgBox("Error in update Trans details: " & Err.Description & " " & Err.Erl & " startrow: " & v_intStartRow)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns True when any non-blank value in the duplicate column occurs more than once. Each
    ''' such value is logged with the key and value of every row that holds it, using log type 456.
    ''' </summary>
    Public Function AreThereDuplicateListIDs(v_strTable As String, v_strDupField As String, v_strKeyField As String) As Boolean

        Dim arsDupQBI As CommonDBLayer.Arrayset = Nothing
        Dim arsQBI As CommonDBLayer.Arrayset = Nothing
        Dim strSQL As String
        Dim intLogType As Integer = 456
        Dim strMsg As String

        AreThereDuplicateListIDs = False

        strSQL = "Select " & v_strDupField & ", Count(" & v_strDupField & ") as NumOccurr "
        strSQL = strSQL & " From " & v_strTable & " Group By " & v_strDupField
        strSQL = strSQL & " Having COUNT(" & v_strDupField & ") > 1 "
        ' Comparing against a single space leaves out blank values, which would otherwise all
        ' group together as one duplicate.
        strSQL = strSQL & " AND " & v_strDupField & " > ' ' "

        CommonDB.OpenArraySet(strSQL, arsDupQBI)

        If arsDupQBI.EOF = False Then
            AreThereDuplicateListIDs = True
            strMsg = "============ Duplicate " & v_strTable & " at " & Now
            LogMe(strMsg, intLogType)
            Do While Not arsDupQBI.EOF
                strSQL = "Select " & v_strKeyField & ", " & v_strDupField & " FROM " & v_strTable
                ' Fields is indexed from 1 here: Fields(1) of the outer set is the duplicated
                ' value, and in the inner set Fields(1) is the key and Fields(2) the value.
                strSQL = strSQL & " WHERE " & v_strDupField & " = " & SQLString(arsDupQBI.Fields(1).value)
                CommonDB.OpenArraySet(strSQL, arsQBI)
                strMsg = arsDupQBI.Fields(1).value
                LogMe(strMsg, intLogType)
                ' The outer set is advanced before the inner rows are logged; arsQBI was already
                ' filled for the current value, so its log lines still belong to it.
                arsDupQBI.MoveNext()
                Do While Not arsQBI.EOF
                    strMsg = "  " & arsQBI.Fields(1).value & " , " & arsQBI.Fields(2).value
                    LogMe(strMsg, intLogType)
                    arsQBI.MoveNext()
                Loop
            Loop
        End If

    End Function

    ''' <summary>
    ''' Counts the rows whose ID column equals the given list ID and returns True when the count is
    ''' above zero.
    ''' </summary>
    Public Function IsListIDUsed(v_strTable As String, v_strIDField As String, v_strListID As String) As Boolean

        Dim arsQBI As CommonDBLayer.Arrayset = Nothing
        Dim strSQL As String


        IsListIDUsed = False

        strSQL = "Select Count(" & v_strIDField & ") as NumOccurr "
        strSQL = strSQL & " From " & v_strTable
        strSQL = strSQL & " Where " & v_strIDField & " = '" & ApostropheConvert(v_strListID) & "'"

        CommonDB.OpenArraySet(strSQL, arsQBI)

        ' A COUNT query always returns one row, so Fields(1) is read without an EOF check.
        IsListIDUsed = arsQBI.Fields(1).value > 0

    End Function

End Module
