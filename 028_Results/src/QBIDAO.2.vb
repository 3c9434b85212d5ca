' Builds SQL text against the Results_ business tables and lookup tables, runs it through
' Program.CommonDB (OpenSQL, OpenArraySet or OpenDataSet), and hands the rows back through ByRef
' parameters. Several functions choose table, key and amount column names from a caller string
' such as "Sales", "Purchase", "Quote" or a table name. Others load a stored query through
' GetSQLFromFile, picking the "_SQL" file whenever Sys.DB_Type is not Access. The "missing"
' queries filter on QBI_Match='Missing', and most add an inclusive date range formatted by
' SQLDate. Error handlers show the failing SQL and Resume Next, so a failed query leaves the
' Boolean result False.
Imports Results.Integrations.SharedTypes
Imports Results.QBFunctions
Imports Results.Email_Handling
Partial Module QBIDAO

    ' ****************************************************************************************************
    ' *   GetDeletedInvLinesAndCrMemos                                            *
    ' *                                                                                                  *
    ' *   Get a recordset with invoice detail lines from Results that are no longer in the
    ' *    invoice
    ' *                                                                                                  *
    ' ****************************************************************************************************
    Public Function GetDeletedInvLinesAndCrMemos(ByVal r_lngInvoiceID As String, ByVal l_strLineIDs As String, ByVal v_strTableExtra As String) As Object
        Dim l_strSQL As String

        Dim l_rsA As Object = Nothing
        Dim l_InvIDField As String = "InvoiceID"
        Dim l_DetailIDField As String = "OrdersDetailID"
        ' The upper-case test only picks the key column names, while v_strTableExtra goes into the
        ' table name as given; any other value, including "", keeps InvoiceID and OrdersDetailID
        ' on Results_OrdersDetail.
        If UCase(v_strTableExtra) = "SALES" Then
            l_InvIDField = "SalesOrderID"
            l_DetailIDField = "SalesOrdersDetailID"
        End If
        If UCase(v_strTableExtra) = "PURCHASE" Then
            l_InvIDField = "PurchaseOrderID"
            l_DetailIDField = "PurchaseOrdersDetailID"
        End If
        ' For example, "Sales" with invoice 12 and line IDs "5,7" gives: Select
        ' SalesOrdersDetailID, PrintSequence, QBI_TxnLineID From Results_SalesOrdersDetail WHERE
        ' SalesOrderID = 12 and SalesOrdersDetailID not in (5,7).
        l_strSQL = "Select " & v_strTableExtra & "OrdersDetailID, PrintSequence, QBI_TxnLineID From Results_" & v_strTableExtra & "OrdersDetail WHERE "
        l_strSQL = l_strSQL & l_InvIDField & " = " & r_lngInvoiceID & " and "
        ' l_strLineIDs is pasted into the IN list, so it must be a comma-separated list holding at
        ' least one ID.
        l_strSQL = l_strSQL & l_DetailIDField & " not in (" & l_strLineIDs & ")"
        ' The success flag is not kept; the caller gets whatever OpenSQL left in l_rsA, which
        ' starts as Nothing.
        Program.CommonDB.OpenSQL(l_strSQL, l_rsA, Nothing, False)
        GetDeletedInvLinesAndCrMemos = l_rsA
    End Function
    ''' <summary>
    ''' Wraps one field name into slot (1,1) of a two-dimensional array and asks GetFieldLengths for
    ''' a count of 1, so the result is that field's size, capped at 65535, or -1 on query failure.
    ''' </summary>
    Public Function GetFieldLength(ByVal r_strTable As String, ByRef r_strField As String) As Integer
        Dim l_strField(2, 4) As String

        l_strField(1, 1) = r_strField
        GetFieldLength = GetFieldLengths(r_strTable, l_strField, 1)
    End Function
    ''' <summary>
    ''' Reads field names from r_strFields(x,1) for x = 1 to r_intCount and writes each size into
    ''' r_strFields(x,2); only the first field's size is returned.
    ''' </summary>
    Public Function GetFieldLengths(ByVal r_strTable As String, ByRef r_strFields(,) As String, r_intCount As Integer) As Integer
        'r_strIntFields() holds the names of the fields to be looked at
        'Returns an array with the length in the second index
        Dim l_lngResult As Integer 'Holds the length of the used array
        Dim x As Integer 'counter
        Dim l_strSQL As String
        Dim l_varFields(100, 2) As String

        l_strSQL = ""
        Dim l_rsA As Object = Nothing

        Static l_blnUseSKCL As Boolean = False
        l_lngResult = 0
        Dim l_rsFields As Object

        ' For example, fields Name and City on table T give "Select Top 1 Name,City From T" once
        ' the trailing comma is cut off below; r_intCount must be at least 1.
        l_strSQL = "Select Top 1 "
        For x = 1 To r_intCount
            l_strSQL = l_strSQL & r_strFields(x, 1) & ","
        Next
        l_strSQL = Left(l_strSQL, Len(l_strSQL) - 1)
        l_strSQL = l_strSQL & " From " & r_strTable
        ' Passed as the column-definition target; afterwards it is read as a two-dimensional array
        ' where row x-1 describes field x, with column 1 a type code and column 2 a size.
        l_rsFields = New System.Collections.ArrayList
        ' If OpenSQL raises, the handler resumes at the next line with l_lngResult still 0, so the
        ' function returns -1.
        On Error GoTo get_field_length1

        l_lngResult = Program.CommonDB.OpenSQL(l_strSQL, l_rsA, l_rsFields, False)
        On Error GoTo 0
        ' OpenSQL's Boolean is stored in an Integer, so a False result becomes 0 and matches this
        ' test.
        If l_lngResult = False Then
            GetFieldLengths = -1
            Exit Function
        End If
        If IsArray(l_varFields) = True Then
            For x = 1 To r_intCount
                ' A size of -1 together with type code 16 is stored as -2, so callers see a marker
                ' distinct from a real size.
                If (l_rsFields(x - 1, 2) = -1) And (l_rsFields(x - 1, 1) = 16) Then
                    r_strFields(x, 2) = -2 'memo
                Else
                    r_strFields(x, 2) = l_rsFields(x - 1, 2) 'What the size is in DAO
                End If
            Next

            ' The raw size of the first field is capped: 70000 returns 65535 and 50 returns 50. A
            ' first field marked -2 above still returns its raw -1 here.
            GetFieldLengths = IIf(Val(l_rsFields(0, 2)) > 65535, 65535, Val(l_rsFields(0, 2)))
        Else
            MsgBox("Please create at least one record for " & r_strTable)
            Call CloseQBIForm(Nothing)
        End If
        Exit Function
get_field_length1:
        ' The message only appears when fnDMATesting is true; otherwise the error is silently
        ' skipped.
        If fnDMATesting() Then MsgBox("Error in GFL: " & Err.Description & vbCrLf & l_strSQL)
        Resume Next
    End Function

    ''' <summary>
    ''' Returns True only when the query succeeds and yields an array. Otherwise it keeps the
    ''' default False. Each row holds ProductCode, DiscountRate, QBI_LISTID and ProductDescription,
    ''' in PrintSequence order.
    ''' </summary>
    Public Function GetInvoiceProducts(ByVal r_lngInvoiceID As Integer, ByRef r_ProductArray As Object, Optional v_strTableExtra As String = "", Optional v_blnNoOrder As Boolean = False) As Boolean
        'v_strTableExtra is meant to be appended to the end of the Results business object
        'table names You can use "Sales" (like "SalesInvoices") or "PurchaseOrders", etc. by passing it to this function...
        Dim l_strSQL As String
        Dim l_strInvoiceName As String

        l_strInvoiceName = "InvoiceID"
        ' With "Sales" the key column becomes SalesOrderID; with "" it stays InvoiceID.
        If v_strTableExtra <> "" Then l_strInvoiceName = v_strTableExtra & "OrderID"

        l_strSQL = "Select Results_" & v_strTableExtra & "OrdersDetail.ProductCode, DiscountRate, QBI_LISTID, ProductDescription "
        l_strSQL = l_strSQL & " from Results_" & v_strTableExtra & "OrdersDetail  INNER JOIN "
        l_strSQL = l_strSQL & " RESULTS_PRODUCTS ON Results_" & v_strTableExtra & "OrdersDETAIL.PRODUCTCODE = RESULTS_PRODUCTS.PRODUCTCODE "
        l_strSQL = l_strSQL & " Where " & l_strInvoiceName & " =  " & r_lngInvoiceID
        l_strSQL = l_strSQL & " ORDER BY PrintSequence "

        If v_blnNoOrder Then
            ' A case-sensitive Replace removes every "Order" in the text, not the upper-case ORDER
            ' BY. For example, "Results_OrdersDetail" becomes "Results_sDetail", and with "Sales"
            ' the key "SalesOrderID" becomes "SalesID".
            l_strSQL = Replace(l_strSQL, "Order", "", , , vbBinaryCompare)  'Kwiktag problem
        End If

        If Program.CommonDB.OpenSQL(l_strSQL, r_ProductArray, Nothing, False) Then
            If IsArray(r_ProductArray) Then
                GetInvoiceProducts = True
            End If
        End If
    End Function
    Public Function GetInvoicesToExport(ByRef r_strInvoiceIDs As String, ByRef r_ProdArry As Object, ByRef r_ColDefs As Object, ByVal v_strWhat As String) As Boolean
        Dim l_strSQL As String
        Dim l_fileno As Short
        ' Row 1 carries the ID list and row 2 an optional column fragment; GetSQLFromFile receives
        ' both.
        Dim arrQueryParams(2, 1) As String

        arrQueryParams(1, 1) = r_strInvoiceIDs
        ' When grouping is on, the fragment "Products.ProductCategory, " goes into the query's
        ' parameter slot 2; otherwise that slot stays unset.
        If GetIniCheckboxBoolean("QBI_GroupTransaction", False) Then
            arrQueryParams(2, 1) = "Products.ProductCategory, "
        End If


        Dim l_strQueryName As String
        l_strQueryName = "qry_InvoiceExport.Txt"
        ' Later matches override earlier ones. For example, "CreditMemos" ends on
        ' qry_CreditMemoExport.Txt even when the inclusive-tax query was chosen first.
        If (Val(g_strMaxXMLVersion) >= 6) And (Val(QBIIni.GetIniParam("[QBI]", "QBI_InvExpInclTax", "0")) = 1) Then l_strQueryName = "qry_InvoiceExportInclTaxInAmt.Txt"
        If UCase(Left(v_strWhat, 6)) = "CREDIT" Then l_strQueryName = "qry_CreditMemoExport.Txt"
        If UCase(Left(v_strWhat, 11)) = "SALESORDERS" Then l_strQueryName = "qry_SalesOrderExport.Txt"
        If UCase(v_strWhat) = "QUOTES" Then l_strQueryName = "qry_QuoteExport.Txt"
        If UCase(v_strWhat) = "PURCHASEORDERS" Then l_strQueryName = "qry_PurchaseOrderExport.Txt"
        ' Left(...,-4) drops ".Txt", so "qry_QuoteExport.Txt" becomes "qry_QuoteExport_SQL.Txt"
        ' for non-Access databases.
        If Sys.DB_Type <> 0 Then l_strQueryName = Left(l_strQueryName, Len(l_strQueryName) - 4) & "_SQL.Txt"
        l_strSQL = GetSQLFromFile(l_strQueryName, arrQueryParams)

        ' On error the SQL is shown in an InputBox's text field, and execution resumes at the next
        ' line with the result still False.
        On Error GoTo resume_next_GIT

        GetInvoicesToExport = Program.CommonDB.OpenSQL(l_strSQL, r_ProdArry, r_ColDefs, False)
        On Error GoTo 0
        ' When no rows come back, the SQL is written to C:\BadQBISQL.txt, shown, and opened in
        ' Notepad, and then CloseQBIForm is called; the Boolean result is left as OpenSQL returned
        ' it.
        If Not IsArray(r_ProdArry) Then
            l_fileno = FreeFile()
            FileOpen(l_fileno, "C:\BadQBISQL.txt", OpenMode.Output)
            PrintLine(l_fileno, l_strSQL)
            FileClose(l_fileno)
            MsgBox("This query did not return any results: " & l_strSQL)
            Shell("Notepad c:\BadQBISQL.txt", AppWinStyle.MinimizedFocus)
            Call CloseQBIForm(Nothing)
        End If
        Exit Function

resume_next_GIT:
        InputBox("Bad SQL Error: " & Err.Description, "GetInvoicesToExport", l_strSQL)
        Resume Next
    End Function
    Public Function GetMissingContacts(ByVal r_strContactTypes As String, ByRef r_varContArry As Object) As Boolean
        Dim l_strSQL As String

        l_strSQL = "Select ContactID, DisplayName, CompanyName, UpdatedOn From Results_Contacts "
        ' r_strContactTypes is placed inside IN (...), so it must already be a quoted,
        ' comma-separated list such as "'A','B'".
        l_strSQL = l_strSQL & "WHERE ContactType in (" & r_strContactTypes & ") and "
        l_strSQL = l_strSQL & "QBI_Match='Missing'"
        GetMissingContacts = Program.CommonDB.OpenSQL(l_strSQL, r_varContArry, Nothing, False)
    End Function
    Public Function GetMissingPurchaseOrders(ByRef r_varContArry As Object, ByVal v_dtInvStart As Date, ByVal v_dtInvEnd As Date) As Boolean
        Dim l_strSQL As String

        l_strSQL = "Select PurchaseOrderID, ContactID From Results_PurchaseOrders "
        ' The range is on UpdatedOn, not on an order date, and both ends are inclusive.
        l_strSQL = l_strSQL & " WHERE QBI_Match='Missing' "
        l_strSQL = l_strSQL & " and UpdatedOn >= " & SQLDate(Sys.DB_Type, v_dtInvStart, Nothing)
        l_strSQL = l_strSQL & " and UpdatedOn <= " & SQLDate(Sys.DB_Type, v_dtInvEnd, Nothing)
        GetMissingPurchaseOrders = Program.CommonDB.OpenSQL(l_strSQL, r_varContArry, Nothing, False)
    End Function

    Public Function GetMissingInvoices(ByRef r_varInvArry As Object, ByVal r_dteStart As Object, ByVal r_dteEnd As Object, ByVal v_blnCreditMemo As Boolean) As Boolean
        Dim l_strSQL As String, l_strAmt As String

        ' True selects negative amounts (credit memos) and False positive ones. Zero-amount
        ' invoices are returned in neither case.
        l_strAmt = IIf(v_blnCreditMemo, "<", ">")
        l_strSQL = "Select InvoiceID, ContactID, InvoiceAmount, UpdatedOn, BalanceDueAmount, Remarks "
        l_strSQL = l_strSQL & " From Results_Orders WHERE "
        l_strSQL = l_strSQL & "QBI_Match='Missing' and InvoiceAmount " & l_strAmt & " 0 and "
        l_strSQL = l_strSQL & "InvoiceDate >= " & SQLDate(Sys.DB_Type, r_dteStart, Nothing) & " and InvoiceDate <= " & SQLDate(Sys.DB_Type, r_dteEnd, Nothing)
        GetMissingInvoices = Program.CommonDB.OpenSQL(l_strSQL, r_varInvArry, Nothing, False)
    End Function
    Public Function GetMissingPayments(ByRef r_varProdArry As Object, ByVal r_dteStart As Object, ByVal r_dteEnd As Object) As Boolean
        Dim l_strSQL As String
        l_strSQL = "Select PaymentID, PaymentDescription, PaymentAmount, UpdatedOn, ContactID, InvoiceID, ProductCode From Results_Payments "
        l_strSQL = l_strSQL & "WHERE "
        ' Leaves out payments that already have a TxnID and whose description starts with the
        ' 23-character text "For sales receipt, QB #".
        l_strSQL = l_strSQL & "not (QBI_TxnID > '' and left(PaymentDescription,23)='For sales receipt, QB #') and "
        ' The rest must be marked missing or have no TxnID, either empty or Null; the range is on
        ' PaymentDate.
        l_strSQL = l_strSQL & "(QBI_Match='Missing' or QBI_TxnID='' or QBI_TxnID is Null) and  "
        l_strSQL = l_strSQL & "PaymentDate >= " & SQLDate(Sys.DB_Type, r_dteStart, Nothing) & " and PaymentDate <= " & SQLDate(Sys.DB_Type, r_dteEnd, Nothing)

        GetMissingPayments = Program.CommonDB.OpenSQL(l_strSQL, r_varProdArry, Nothing, False)
    End Function
    Public Function GetMissingProducts(ByRef r_varProdArry As Object) As Boolean
        Dim l_strSQL As String

        l_strSQL = "Select ProductCode, ProductDescription, QtyOnHand, UpdatedOn From Results_Products "
        l_strSQL = l_strSQL & "WHERE "
        l_strSQL = l_strSQL & "QBI_Match='Missing'"
        GetMissingProducts = Program.CommonDB.OpenSQL(l_strSQL, r_varProdArry, Nothing, False)
    End Function
    Public Function GetMissingTransactions(ByRef r_varInvArry As Object, ByVal r_dteStart As Object, ByVal r_dteEnd As Object, ByVal v_strDoWhat As String) As Boolean
        'v_strDoWhat is a single transaction type like Invoice or SalesOrder
        Dim l_strSQL As String, l_strTable As String, l_strAmt As String, l_strDate As String

        ' The table name is upper-cased and pluralised: "Invoice" gives "Results_INVOICES", while
        ' "Quotes" stays "Results_QUOTES".
        l_strTable = "Results_" & v_strDoWhat.ToUpper
        If Right(l_strTable, 1) <> "S" Then
            l_strTable = l_strTable & "S"
        End If

        ' The trailing S is then stripped for column names. "Quotes" gives QuoteID, QuoteAmount
        ' and QuoteDate, and "SalesOrder" gives SalesOrderID, TotalAmount and OrderDate.
        If UCase(Right(v_strDoWhat, 1)) = "S" Then
            v_strDoWhat = Left(v_strDoWhat, Len(v_strDoWhat) - 1)
        End If


        l_strAmt = IIf(v_strDoWhat.ToUpper = "QUOTE", "QuoteAmount", "TotalAmount")
        l_strDate = IIf(v_strDoWhat.ToUpper = "QUOTE", "QuoteDate", "OrderDate")

        l_strSQL = "Select " & v_strDoWhat & "ID, ContactID, " & l_strAmt & ", UpdatedOn, Remarks, " & l_strDate
        l_strSQL = l_strSQL & " From " & l_strTable & " WHERE "
        ' Only non-zero amounts of either sign are returned, within an inclusive date range on the
        ' chosen date column.
        l_strSQL = l_strSQL & "QBI_Match='Missing' and " & l_strAmt & "<> 0 and "
        l_strSQL = l_strSQL & l_strDate & " >= " & SQLDate(Sys.DB_Type, r_dteStart, Nothing) & " and " & l_strDate & " <= " & SQLDate(Sys.DB_Type, r_dteEnd, Nothing)
        GetMissingTransactions = Program.CommonDB.OpenSQL(l_strSQL, r_varInvArry, Nothing, False)
    End Function
    Public Function GetPaymentTypes(ByRef r_PaymentArray As Object) As Boolean
        Dim l_strSQL As String

        l_strSQL = "Select Code, Description,QBI_QBTypeListID from Lookup_PaymentTypes "
        GetPaymentTypes = Program.CommonDB.OpenSQL(l_strSQL, r_PaymentArray, Nothing, False)
    End Function
    Public Function GetPrice(ByVal v_lngContactID As Integer, ByVal v_strProductCode As String, Optional v_curProdPrice As Decimal = 0) As Decimal
        'This is the easy place to change where you get the price from.
        'look at Contact record, tied to priceLevels table
        Dim l_strSQL As String
        Dim l_varPrice As Object = Nothing

        Dim l_blnGotPrice As Boolean
        ' Starts from the passed price. When UsePriceLevelControl is off, that value is returned
        ' unchanged.
        GetPrice = v_curProdPrice
        If Program.UsePriceLevelControl Then
            l_strSQL = "SELECT  Results_PriceLevelsDetail.CustomPrice "
            ' The chain runs from the contact's PriceLevelID to Results_PriceLevels.LevelQBID,
            ' then to its detail rows. Because the WHERE tests LevelActive and the detail
            ' ProductCode, a row comes back only when an active level has a price for this
            ' product.
            l_strSQL = l_strSQL & " FROM (Results_Contacts LEFT JOIN Results_PriceLevels ON Results_Contacts.PriceLevelID = Results_PriceLevels.LevelQBID) LEFT JOIN Results_PriceLevelsDetail ON Results_PriceLevels.LevelQBID = Results_PriceLevelsDetail.LevelQBID"
            l_strSQL = l_strSQL & " WHERE Results_Contacts.CONTACTID = " & v_lngContactID & " AND "
            l_strSQL = l_strSQL & " LevelActive = 'Y' AND Results_PriceLevelsDetail.ProductCode = '" & ApostropheConvert(v_strProductCode) & "'"
            If Program.CommonDB.OpenSQL(l_strSQL, l_varPrice, Nothing, False) Then
                If IsArray(l_varPrice) Then
                    ' Only the first row's CustomPrice is used, and it replaces the passed price.
                    GetPrice = Val(l_varPrice(0, 0))
                    l_blnGotPrice = True
                End If
            End If
            ' The product's list price is used only when no level price was found and the caller
            ' passed 0. For example, a passed price of 10 with no level row returns 10.
            If Not l_blnGotPrice And v_curProdPrice = 0 Then
                l_strSQL = "SELECT Price FROM Results_Products WHERE ProductCode = '" & ApostropheConvert(v_strProductCode) & "'"
                If Program.CommonDB.OpenSQL(l_strSQL, l_varPrice, Nothing, False) Then
                    If IsArray(l_varPrice) Then
                        GetPrice = Val(l_varPrice(0, 0))
                    End If
                End If
            End If
        End If
    End Function
    Public Function GetProductCategories(ByRef r_ProdCatArray As Object) As Boolean
        Dim l_strSQL As String

        l_strSQL = "Select Code, Description,QBI_QBItemType from Lookup_ProductCategories Order By Code"
        GetProductCategories = Program.CommonDB.OpenSQL(l_strSQL, r_ProdCatArray, Nothing, False)
    End Function
    Public Function GetProductsToExport(ByRef r_strProductIDs As String, ByRef r_ProdArry As Object) As Boolean
        Dim l_strSQL As String
        Dim arrQueryParams(1, 1) As String

        arrQueryParams(1, 1) = r_strProductIDs

        Dim l_strQueryName As String
        l_strQueryName = "qry_ProductExport.Txt"
        If Sys.DB_Type <> 0 Then l_strQueryName = "qry_ProductExport_SQL.Txt"
        l_strSQL = GetSQLFromFile(l_strQueryName, arrQueryParams)

        On Error GoTo resume_next_GPTE
        GetProductsToExport = Program.CommonDB.OpenSQL(l_strSQL, r_ProdArry, Nothing, False)
        On Error GoTo 0
        Exit Function
resume_next_GPTE:
        MsgBox("error getting product to export: " & l_strSQL)

        End
    End Function
    Public Sub GetQBCustNameLength()
        ' Zero means not yet fetched, so the QB length lookup runs once and its result is cached
        ' in the global, unless the lookup itself returns 0.
        If g_intQBCustNameLen = 0 Then
            g_intQBCustNameLen = GetQBFieldLength("Customer", "<Contact>^<FullName>")
        End If
    End Sub
    Public Function GetQBListType(ByVal r_strContactType As Object) As String
        Dim l_strSQL As String
        Dim l_rsA As Object = Nothing

        ' Returns QBI_ListToUpdate for the given contact type code, or "" when no row matches.
        l_strSQL = "SELECT QBI_ListToUpdate, Code From Lookup_ContactTypes WHERE Code = '" & ApostropheConvert(NullB(r_strContactType)) & "';"
        GetQBListType = ""
        If Program.CommonDB.OpenSQL(l_strSQL, l_rsA, Nothing, False) Then
            If IsArray(l_rsA) Then
                GetQBListType = NullB(l_rsA(0, 0))
            End If
        End If
    End Function
    Public Function GetQBListTypeForContact(ByVal v_intContactID As Object, ByRef r_strContactType As String, ByRef r_strDisplayName As String) As String
        Dim l_strSQL As String
        Dim l_rsA As CommonDBLayer.Arrayset = Nothing

        ' The LEFT JOIN still returns a contact whose type has no lookup row; its list type then
        ' comes back through NullB.
        l_strSQL = "SELECT QBI_ListToUpdate, Results_Contacts.ContactType, DisplayName From Results_Contacts "
        l_strSQL = l_strSQL & " LEFT JOIN Lookup_ContactTypes ON Results_Contacts.ContactType = Lookup_ContactTypes.Code "
        l_strSQL = l_strSQL & " WHERE ContactID = " & v_intContactID
        GetQBListTypeForContact = ""
        ' The ByRef outputs are set only when OpenArraySet succeeds, and fields are read by name
        ' from the current record.
        If Program.CommonDB.OpenArraySet(l_strSQL, l_rsA) Then
            GetQBListTypeForContact = NullB(l_rsA.Fields("QBI_ListToUpdate").Value)
            r_strContactType = NullB(l_rsA.Fields("ContactType").Value)
            r_strDisplayName = NullB(l_rsA.Fields("DisplayName").Value)
        End If
    End Function

    'The qry_ContactExport recordset no longer called in this function
    Public Function GetRecordsToSelect(ByRef strWhatQuery As String, ByRef r_strParam(,) As String, ByRef r_ContArry As Object) As Boolean
        Dim l_strSQL As String

        ' Access loads strWhatQuery & ".Txt" and other database types load strWhatQuery &
        ' "_SQL.Txt"; r_strParam is passed straight to GetSQLFromFile.
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strSQL = GetSQLFromFile(strWhatQuery & ".Txt", r_strParam)
        Else
            l_strSQL = GetSQLFromFile(strWhatQuery & "_SQL.Txt", r_strParam)
        End If
        GetRecordsToSelect = Program.CommonDB.OpenSQL(l_strSQL, r_ContArry, Nothing, False)

    End Function
    Public Function GetRecordsToSelectDS(ByRef strWhatQuery As String, ByRef r_strParam(,) As String, ByRef r_dsA As System.Data.DataSet) As Boolean
        Dim l_strSQL As String

        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strSQL = GetSQLFromFile(strWhatQuery & ".Txt", r_strParam)
        Else
            l_strSQL = GetSQLFromFile(strWhatQuery & "_SQL.Txt", r_strParam)
        End If
        On Error GoTo get_records_to_select_error
        ' Rows are loaded into r_dsA under the table name "TableA".
        GetRecordsToSelectDS = Program.CommonDB.OpenDataSet(l_strSQL, r_dsA, "TableA")
        On Error GoTo 0
        Exit Function

' Always shows the error. Under fnDMATesting it also copies the SQL to the clipboard and breaks
' into the debugger, then resumes with the result still False.
get_records_to_select_error:
        MsgBox("Please report bad SQL error " & Err.Description)
        If fnDMATesting() Then
            Clipboard.SetText(l_strSQL)
            Debugger.Break()
        End If
        Resume Next
    End Function
    Public Sub GetResInvAmounts(ByVal r_strTxnID As String, ByRef r_curResAmount As Decimal, ByRef r_curResTax As Decimal, ByRef r_curResPmt As Decimal, ByRef r_lngInvoiceID As Integer, ByRef r_curBalDue As Object, Optional ByVal v_strWhatTable As String = "Invoice")
        Dim l_strSQL As String, l_strTable As String, l_strAmt As String
        Dim l_rsA As Object = Nothing

        l_strSQL = ""
        ' Matching is case-insensitive. Only Results_Orders supplies real payment and balance
        ' values.
        If v_strWhatTable.ToLower = "results_orders" Or v_strWhatTable.ToLower = "invoice" Then
            l_strSQL = "Select InvoiceID, InvoiceAmount, TaxAmount, PaymentAmount, BalanceDueAmount"
            l_strSQL = l_strSQL & " From Results_Orders where QBI_TxnID = '" & ApostropheConvert(r_strTxnID) & "'"
        Else
            ' Takes the text after "_" and drops its last character. "Results_SalesOrders" gives
            ' SalesOrderID with TotalAmount, and "Results_Quotes" gives QuoteID with QuoteAmount.
            l_strTable = Mid(v_strWhatTable, InStr(v_strWhatTable, "_") + 1)
            l_strTable = Left(l_strTable, Len(l_strTable) - 1) 'remove S to get Invoice, SalesOrder, etc.
            l_strAmt = l_strTable + "Amount"
            If UCase(l_strTable) = "PURCHASEORDER" Or UCase(l_strTable) = "SALESORDER" Then l_strAmt = "TotalAmount"
            ' Payment and balance are constant 0 for these tables, so every output still gets a
            ' column.
            l_strSQL = "Select " & l_strTable & "ID, " & l_strAmt & ", TaxAmount, 0 as PaymentAmount, 0 as BalanceDueAmount"
            l_strSQL = l_strSQL & " From " & v_strWhatTable & "  where QBI_TxnID = '" & ApostropheConvert(r_strTxnID) & "'"
        End If
        ' Success is judged by whether l_rsA became an array; the Boolean result is not kept, and
        ' only the first row is read.
        Program.CommonDB.OpenSQL(l_strSQL, l_rsA, Nothing, False)
        If IsArray(l_rsA) Then
            r_lngInvoiceID = NullB(l_rsA(0, 0))
            r_curResAmount = NullB(l_rsA(0, 1))
            r_curResTax = NullB(l_rsA(0, 2))
            r_curResPmt = NullB(l_rsA(0, 3))
            r_curBalDue = NullB(l_rsA(0, 4))
        Else
            'Failed to find it
            r_lngInvoiceID = -111
            r_curResAmount = -111
            r_curResTax = -111
            r_curResPmt = -111
        End If
    End Sub

End Module
