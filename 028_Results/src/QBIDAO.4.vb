' Runs the Results database lookups for the QuickBooks integration. It reads reference lists
' (sales reps, state taxes, invoice terms), loads SQL text from files, resets match flags, and
' finds whether a QuickBooks transaction, estimate, class, item or payment already has a Results
' record. Most lookups build a SQL string, pass it to CommonDB.OpenSQL or OpenArraySet, and read
' the first row of the returned (row, column) array or record set. The order and quote checks
' return the Results ID, zero when there is none, and the negated ID when the record was exported
' from Results. Most error handlers show a message box and resume at the next statement, so
' callers get a default result rather than an exception.
Option Strict Off
Option Explicit On

Imports Legacy.CommonFunctions
Imports Legacy.CommonDBFunctions

Partial Friend Module QBIDAO
#Region "Version 2 Add Method"
    ''' <summary>
    ''' Fills r_SalesRepArray by reference with one row per user, in UserID order, holding ID, name
    ''' and linked QuickBooks list ID; the return value is OpenSQL's success flag.
    ''' </summary>
    Public Function GetSalesReps(ByRef r_SalesRepArray) As Boolean
        Dim strSQLStmt As String

        strSQLStmt = "Select UserID, FullName, QBI_QBSalesRepListID from Secusers "
        strSQLStmt = strSQLStmt & " Order By UserID"

        On Error GoTo L0
        GetSalesReps = CommonDB.OpenSQL(strSQLStmt, r_SalesRepArray, Nothing, False)

        Exit Function

L0:
        ' A missing QBI column shows up as an error naming that column; the form is closed, the
        ' generic message still shows, and Resume Next lands on Exit Function, so the function
        ' returns its default False.
        If InStr(ErrorToString, "'QBI_QBSalesRepListID'") Then
            MsgBox("You need to add the field: 'QBI_QBSalesRepListID' to the SecUsers table as Text, 36")
            CloseQBIForm(Nothing)
        End If

        MsgBox("Unknown error in get Sales Reps: " & ErrorToString())

        Resume Next
    End Function

    Public Function GetSQLFromFile(ByVal r_strFileName As String, ByRef r_strParams As String(,)) As String
        Dim strSQL As String = ""
        Dim intFile As Short

        '********************************************************************************
        'Get the data directory, load the SQL from file
        '********************************************************************************
        If String.IsNullOrWhiteSpace(g_strThisPath) Then
            ' The data directory is cached once with a trailing backslash, so later calls reuse
            ' g_strThisPath as a prefix.
            g_strThisPath = If(Sys.Configuration.DataDirectory.EndsWith("\"), Sys.Configuration.DataDirectory, Sys.Configuration.DataDirectory & "\")
        End If
        ' A name without any backslash is treated as relative, e.g. "Inv_SQL.txt" becomes data
        ' directory + the XMLPath setting + "Inv_SQL.txt"; names with a backslash are used as
        ' given.
        If InStr(r_strFileName, "\") = 0 Then r_strFileName = g_strThisPath & GetACI("XMLPath") & r_strFileName
        r_strFileName = GetCustomXMLFile(r_strFileName)

        ' When a "_SQL.TXT" file does not exist (Dir returns ""), the name with "_SQL" removed is
        ' tried, e.g. "...\INV_SQL.TXT" becomes "...\INV.TXT"; the whole path is upper-cased by
        ' this replace.
        If InStr(UCase(r_strFileName), "_SQL.TXT") > 0 Then
            If Dir(r_strFileName) = "" Then
                r_strFileName = Replace(UCase(r_strFileName), "_SQL.", ".")
                r_strFileName = GetCustomXMLFile(r_strFileName)
            End If
        End If
        ' FreeFile supplies an unused handle, and the file is read in binary mode so the text
        ' comes back unchanged.
        intFile = FreeFile()
        FileOpen(intFile, r_strFileName, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        ' Space(LOF) sizes the buffer to the file length, so FileGet fills exactly that many
        ' characters.
        strSQL = Space(LOF(intFile))
        FileGet(intFile, strSQL)
        FileClose(intFile)
        ' An empty file yields an empty string; outside the one fixed path prefix a message names
        ' the file, and the empty string is still returned.
        If strSQL = "" Then
            If Left(r_strFileName, 16) = "G:\Alice\Brandt\" Then
                r_strFileName = "F:\e\vb5\proj\qbi\xml\" & r_strFileName
            Else
                MsgBox("Didn't find file: " & r_strFileName)
            End If
        End If
        ' Parameters are substituted by InsertParams starting at index 1 only when an array is
        ' passed; with Nothing the raw file text is returned.
        If Not r_strParams Is Nothing Then strSQL = InsertParams(strSQL, r_strParams, 1)

        Return strSQL

    End Function
    Public Function GetStateTaxes(ByRef r_TaxesArray) As Boolean
        Dim blnFailed As Boolean
        Dim strSQLStmt As String

        ' RIGHT('Z', Len(ID)) gives 'Z' for a non-empty ID and '' for an empty one, so descending
        ' order puts states that have a tax list ID first, then sorts by description.
        strSQLStmt = "Select Code, Description, QBI_QBTaxListID from Lookup_States "
        strSQLStmt = strSQLStmt & " Order By right('Z',Len(QBI_QBTaxListID)) Desc, Description"

        On Error GoTo L0
        GetStateTaxes = CommonDB.OpenSQL(strSQLStmt, r_TaxesArray, Nothing, False)
        ' The handler is switched off before the retry, so an error in the second query reaches
        ' the caller.
        On Error GoTo 0
        ' blnFailed is set only by the handler, which resumes at the On Error GoTo 0 line, so the
        ' retry runs only after the first query raised an error.
        If blnFailed Then
            'the above statement causes an error if your field length is not >= 36 so do this instead
            strSQLStmt = "Select Code, Description, QBI_QBTaxListID from Lookup_States "
            strSQLStmt = strSQLStmt & " Order By Description"
            GetStateTaxes = CommonDB.OpenSQL(strSQLStmt, r_TaxesArray, Nothing, False)
        End If

        Exit Function

L0:
        blnFailed = True

        Resume Next
    End Function
    ''' <summary>
    ''' Returns the QuickBooks tax list ID for a state code, or "" when no row matches; quotes in
    ''' the code are doubled for the SQL literal.
    ''' </summary>
    Public Function GetTaxListIDForState(ByVal r_strBillSt As String) As String
        Dim strQBTaxListID As String = ""
        Dim strSQLStmt As String
        Dim varDum As Object = Nothing

        strSQLStmt = "Select QBI_QBTaxListID "
        strSQLStmt = strSQLStmt & " From Lookup_States where Code = '" & Replace(r_strBillSt, "'", "''") & "'"
        CommonDB.OpenSQL(strSQLStmt, varDum, Nothing, False)
        ' varDum stays a non-array when no row comes back, so IsArray guards the index.
        If IsArray(varDum) Then
            strQBTaxListID = NullB(varDum(0, 0))
        End If

        Return strQBTaxListID
    End Function
    '*************************************************************************************
    'Checks to see if there is a Results equivalent to the passed in QB term code
    '*************************************************************************************
    Public Function GetTermFromResMatch(ByRef r_strQBTermString As String, _
                                        ByRef r_strResTerm As String) As String
        Dim strTerm As String
        Dim intPos, intPos2 As Integer
        Dim varArray As Object = Nothing
        Dim strSQLStmt As String

        strTerm = ""
        ' Finds the QuickBooks key stored for the Results term code; only the first row is used.
        strSQLStmt = "Select QBI_QBTypeListID From Lookup_InvoiceTerms "
        strSQLStmt = strSQLStmt & " Where Code = '" & Replace(r_strResTerm, "'", "''") & "'"

        CommonDB.OpenSQL(strSQLStmt, varArray, Nothing, False)
        If IsArray(varArray) Then
            If NullB(varArray(0, 0)) <> "" Then
                'Results term's key is in QB term string, get full Result's term string
                intPos = InStr(r_strQBTermString, varArray(0, 0))
                If intPos Then
                    intPos = InStr(intPos, r_strQBTermString, "|") + 1
                    'Results terms seperated by |'s, get substring
                    intPos2 = InStr(intPos, r_strQBTermString, "|")
                    strTerm = Mid(r_strQBTermString, intPos, intPos2 - intPos)
                End If
            End If
        End If

        Return strTerm
    End Function
    ''' <summary>
    ''' Same pattern as GetSalesReps: fills r_TermsArray with code, description and QuickBooks key,
    ''' ordered by description.
    ''' </summary>
    Public Function GetTerms(ByRef r_TermsArray) As Boolean
        Dim strSQLStmt As String

        strSQLStmt = "Select Code, Description, QBI_QBTypeListID from Lookup_InvoiceTerms "
        strSQLStmt = strSQLStmt & " order By Description"

        On Error GoTo L0
        GetTerms = CommonDB.OpenSQL(strSQLStmt, r_TermsArray, Nothing, False)

        Exit Function
L0:
        ' As in GetSalesReps, a missing column closes the form, the generic message still shows,
        ' and the function falls through to Exit Function returning False.
        If InStr(ErrorToString, "'QBI_QBTypeListID'") Then
            MsgBox("You need to add the field: 'QBI_QBTypeListID' to the Lookup_InvoiceTerms table as Text, 36")
            CloseQBIForm(Nothing)
        End If
        MsgBox("Unknown error in get Terms: " & ErrorToString())
        Resume Next
    End Function
    '*************************************************************************************
    'Set all table's QBI_Match field to Missing
    '*************************************************************************************
    Public Function InitializeQBIMatch(ByVal r_strTable As String) As Boolean
        Dim strSQLStmt As String

        'Init all rows to missing 
        strSQLStmt = "UPDATE " & r_strTable & " SET QBI_Match = 'Missing'"
        ' r_strTable is placed unquoted into the statement, so it must be a plain table name; any
        ' ExecuteSQL failure is reported as a missing QBI_Match column and closes the form.
        InitializeQBIMatch = CommonDB.ExecuteSQL(strSQLStmt)
        If Not (InitializeQBIMatch) Then
            MsgBox("(#1) You are probably missing the QBI_Match field in the " & r_strTable & " table")
            CloseQBIForm(Nothing)
        End If

    End Function
    Public Function IsInvDetailInOrdersDetail(ByVal r_lngInvoiceID As Object, _
                                               ByVal r_strQBTxnLineID As Object, _
                                               ByVal v_strTableExtra As String) As Integer
        Dim strSQLStmt As String
        Dim varArray As Object = Nothing
        ' With no recognised suffix the query targets Results_OrdersDetail keyed by InvoiceID;
        ' "Sales" and "Purchase" switch both the table prefix and the key column.
        Dim strKeyName As String = "InvoiceID"

        ' UCase makes the suffix test case-insensitive, while v_strTableExtra itself is still
        ' spliced into the table and column names as given.
        If UCase(v_strTableExtra) = "SALES" Then strKeyName = "SalesOrderID"
        If UCase(v_strTableExtra) = "PURCHASE" Then strKeyName = "PurchaseOrderID"
        'If the item has already been linked to an order, get the Results ID from the order
        strSQLStmt = "SELECT " & v_strTableExtra & "OrdersDetailID From Results_" & v_strTableExtra & "OrdersDetail WHERE " _
        & " QBI_TxnLineID = '" & Replace(r_strQBTxnLineID & "", "'", "''") & "' and " & strKeyName & " = " & r_lngInvoiceID & ";"
        ' r_lngInvoiceID goes into the SQL unquoted, so it must be numeric; when the query fails
        ' or finds no row the function keeps its default of 0.
        If CommonDB.OpenSQL(strSQLStmt, varArray, Nothing, False) Then
            If IsArray(varArray) Then
                'Link already there, then return current RecID
                IsInvDetailInOrdersDetail = Val(varArray(0, 0))
            Else
                'This Quickbooks sales detail not in Results yet
            End If
        End If

    End Function
    Public Function IsPaymentInResults(ByRef r_tblA As DataTable, _
                                        ByVal r_intRow As Integer, _
                                        ByVal r_intHdrRow As Integer) As Integer
        Dim strSQLStmt As String
        Dim varArray As Object = Nothing
        Dim strReceiptQBTxnID As String
        Dim strReceiptQBDetailLineID As String

        ' The transaction ID comes from the header row and the applied-to ID from the detail row;
        ' both column names are looked up through GetACI settings.
        strReceiptQBTxnID = GetDTValue(r_tblA, GetACI("TransIDTag"), r_intHdrRow)
        strReceiptQBDetailLineID = GetDTValue(r_tblA, GetACI("PmtAppliedToID"), r_intRow)
        strSQLStmt = "SELECT PaymentID From Results_Payments WHERE "
        strSQLStmt = strSQLStmt & "QBI_TxnID = " & SQLString(strReceiptQBTxnID) & " AND "
        strSQLStmt = strSQLStmt & "QBI_DetailLineID = " & SQLString(strReceiptQBDetailLineID)

        ' Returns the first matching PaymentID, or 0 when the query fails or no payment matches
        ' both IDs.
        IsPaymentInResults = 0
        If CommonDB.OpenSQL(strSQLStmt, varArray, Nothing, False) Then
            If IsArray(varArray) Then
                IsPaymentInResults = Val(varArray(0, 0))
            End If
        End If
    End Function
    'returns Results ID and if it is in quotes as negative
    Public Function IsQbEstimateInQuotes(ByVal r_strQBListID As String, ByVal r_strQBRefNo As String, _
                               Optional ByRef r_lngContactID As Long = 0, _
                               Optional ByRef r_strQBIExportBy As String = "", _
                               Optional ByRef r_strSalesRep As String = "") As Long
        Dim strSQLStmt As String
        Dim r_rst As CommonDBLayer.Arrayset = Nothing
        Dim strExportOn As String

        On Error GoTo L0
        ' An empty reference number is replaced with a sentinel, so the estimate-number clause
        ' cannot match quotes whose estimate number is empty.
        If r_strQBRefNo = "" Then r_strQBRefNo = "xxyyzz" & Chr(244)
        r_strQBIExportBy = ""
        strExportOn = ""
        ' A quote matches by transaction ID or by estimate number; only the first returned row is
        ' read.
        strSQLStmt = "SELECT QuoteID, QBI_TxnID, ContactID, QBI_ExportBy, QBI_ExportOn, SalesRep " _
        & " From Results_Quotes WHERE " _
            & " QBI_TxnID = '" & Replace(r_strQBListID, "'", "''") & "' " _
            & " OR " _
                & " QBI_QBEstimateNo = " & SQLString((r_strQBRefNo))
        If CommonDB.OpenArraySet(strSQLStmt, r_rst) Then
            If Not r_rst.EOF Then
                IsQbEstimateInQuotes = r_rst.Fields("QuoteID").Value
                r_lngContactID = r_rst.Fields("ContactID").Value
                r_strQBIExportBy = NullB(r_rst.Fields("QBI_ExportBy").value)
                strExportOn = NullB(r_rst.Fields("QBI_ExportOn").value)
                r_strSalesRep = NullB(r_rst.Fields("SalesRep").value)

            Else
                IsQbEstimateInQuotes = 0
                r_strSalesRep = ""
            End If
            ' Str puts a leading space before positive numbers, so Trim is needed; e.g. QuoteID
            ' 1052, reference "1052" and a non-empty export date give -1052.
            If Trim(Str(IsQbEstimateInQuotes)) = r_strQBRefNo And Not strExportOn = "" Then
                'Invoice was exported from Results
                IsQbEstimateInQuotes = -IsQbEstimateInQuotes
            End If
            LogMe("  IsQbEstimateInQuotes: " & r_strQBListID & " " & CStr(IsQbEstimateInQuotes) & " - " & r_strQBIExportBy, 9)
        End If
        Exit Function

L0:
        ' The handler resumes at the statement after the failing one, so the function returns
        ' whatever value was set before the error.
        MsgBox("Error in IsQbEstimateInQuotes " & Erl() & " " & Err.Description & Chr(13) & " " & strSQLStmt)
        Resume Next
        Resume
    End Function
    Public Function IsQbClassInResults(ByVal r_strQBListID As String, ByVal r_strQBFullName As String) As String
        Dim strSQLStmt As String
        Dim r_rst As CommonDBLayer.Arrayset = Nothing

        On Error GoTo L0
        ' The return is "" if the query fails, "NotInResults" if no class matches, otherwise the
        ' stored list ID.
        IsQbClassInResults = ""
        ' An empty list ID is replaced with a sentinel so it cannot match rows whose QBI_ListID is
        ' empty; the class can then match only by ClassCode.
        If r_strQBListID = "" Then r_strQBListID = "xxyyzz" & Chr(244)
        strSQLStmt = "SELECT QBI_ListID " _
        & " From Lookup_Class WHERE " _
            & " QBI_ListID = '" & Replace(r_strQBListID, "'", "''") & "' " _
            & " OR " _
                & " ClassCode = " & SQLString((r_strQBFullName))
        If CommonDB.OpenArraySet(strSQLStmt, r_rst) Then
            If Not r_rst.EOF Then
                IsQbClassInResults = r_rst.Fields("QBI_ListID").Value
            Else
                IsQbClassInResults = "NotInResults"
            End If
        End If
        Exit Function

L0:
        MsgBox("Error in IsQbClassInResults " & Erl() & " " & Err.Description & Chr(13) & " " & strSQLStmt)
        Resume Next
        Resume
    End Function
    '*************************************************************************************
    ' Checks to see if Quickbooks Invoice is already in Results as a Order
    '*************************************************************************************
    Public Function IsQbInSomeOrders(ByVal v_strTableExtra As String, _
                                     ByVal r_strQBListID As String, _
                                     ByVal r_strQBRefNo As String, _
                                     Optional ByRef r_lngContactID As Integer = 0, _
                                     Optional ByRef r_strQBIExportBy As String = "", _
                                     Optional ByRef r_strQBIExportOn As String = "", _
                                     Optional ByRef r_strSalesRep As String = "") As Integer
        Dim strSQL As String
        Dim varArray As Object = Nothing
        ' intRow is never assigned, so it stays 0 and only the first row is read.
        Dim intRow As Short

        On Error GoTo L0
        If r_strQBRefNo = "" Then r_strQBRefNo = "xxyyzz" & Chr(244)
        r_strQBIExportBy = ""
        ' The table is Results_<suffix>Orders and the match is by transaction ID only; the
        ' reference number is used just for the exported-from-Results test.
        strSQL = "SELECT QBI_TxnID, QBI_QBOrderNo, " & v_strTableExtra & "OrderID, ContactID, QBI_ExportBy, QBI_ExportOn, SalesRep " _
        & " From Results_" & v_strTableExtra & "Orders WHERE " _
            & " QBI_TxnID = '" & Replace(r_strQBListID, "'", "''") & "'"
        If CommonDB.OpenSQL(strSQL, varArray, Nothing, False) Then
            If IsArray(varArray) Then
                ' Columns are read by position: 2 is the order ID, 3 the contact, 4 and 5 the
                ' export fields, 6 the sales rep.
                IsQbInSomeOrders = varArray(intRow, 2)
                r_lngContactID = varArray(intRow, 3)
                r_strQBIExportBy = NullB(varArray(intRow, 4))
                r_strQBIExportOn = NullB(varArray(intRow, 5))
                r_strSalesRep = NullB(varArray(intRow, 6))
            Else
                IsQbInSomeOrders = 0
                r_strSalesRep = ""
            End If
            ' The ID is negated only when its trimmed text equals the reference number and an
            ' export date is present.
            If Trim(Str(IsQbInSomeOrders)) = r_strQBRefNo And Not r_strQBIExportOn = "" Then
                'Order was exported from Results
                IsQbInSomeOrders = -IsQbInSomeOrders
            End If
            LogMe("  IsQBInSomeOrders: " & CStr(IsQbInSomeOrders) & " - " & r_strQBIExportBy, 9)
        End If
        Exit Function

L0:
        MsgBox("Error in IsQBInvInOrders " & Erl() & " " & ErrorToString() & Chr(13) & " " & strSQL)
        Resume Next
    End Function
    '*************************************************************************************
    ' Checks to see if Quickbooks Invoice is already in Results as a Order
    '*************************************************************************************
    Public Function IsQBInvoiceInOrders(ByVal r_strQBListID As String, _
                                        ByVal r_strQBRefNo As String, _
                                        Optional ByRef r_lngContactID As Integer = 0, _
                                        Optional ByRef r_strQBIExportBy As String = "", _
                                        Optional ByRef r_strQBIExportOn As String = "", _
                                        Optional ByRef r_strSalesRep As String = "") As Integer

        Dim varArray As Object = Nothing
        Dim strSQLStmt As String
        Dim intRow As Short

        On Error GoTo L0
        If r_strQBRefNo = "" Then r_strQBRefNo = "xxyyzz" & Chr(244)
        r_strQBIExportBy = ""
        ' Same lookup as IsQbInSomeOrders, fixed to Results_Orders with InvoiceID as the returned
        ' ID.
        strSQLStmt = "SELECT QBI_TxnID, QBI_QBInvoiceNo, InvoiceID, ContactID, QBI_ExportBy, QBI_ExportOn, SalesRep " _
        & " From Results_Orders WHERE " _
            & " QBI_TxnID = '" & Replace(r_strQBListID, "'", "''") & "'"
        If CommonDB.OpenSQL(strSQLStmt, varArray, Nothing, False) Then
            If IsArray(varArray) Then
                IsQBInvoiceInOrders = varArray(intRow, 2)
                r_lngContactID = varArray(intRow, 3)
                r_strQBIExportBy = NullB(varArray(intRow, 4))
                r_strQBIExportOn = NullB(varArray(intRow, 5))
                r_strSalesRep = NullB(varArray(intRow, 6))
            Else
                IsQBInvoiceInOrders = 0
                r_strSalesRep = ""
            End If
            ' CStr of an Integer has no leading space, so no Trim is needed for this comparison.
            If CStr(IsQBInvoiceInOrders) = r_strQBRefNo And Not r_strQBIExportOn = "" Then
                'Invoice was exported from Results
                IsQBInvoiceInOrders = -IsQBInvoiceInOrders
            End If
            LogMe("  IsQBInvoiceInOrders: " & CStr(IsQBInvoiceInOrders) & " - " & r_strQBIExportBy, 9)
        End If
        Exit Function

L0:
        ' End stops the whole program right after the message, so the Resume below is never
        ' reached.
        MsgBox("Data Exception in IsQBInvInOrders " & Erl() & " " & ErrorToString() & Chr(13) & " " & strSQLStmt)
        End

        Resume

    End Function
    ''' <summary>
    ''' Returns 0 when no product matches, 1 when a row carries this list ID (or "*" is passed), and
    ''' 2 when the product matched only by code with an empty or null list ID.
    ''' </summary>
    Public Function IsQBItemInProducts(ByVal r_strQBListID As String, _
                                       ByVal r_strQBFullName As String, _
                            Optional ByRef r_ProductCode As String = "", _
                            Optional ByRef r_varArray As Object = Nothing) As Integer
        Dim varArray As Object = Nothing
        Dim strSQLStmt As String
        Dim i As Short

        'Checks to see if Quickbooks (list) Item is in Results Item

        strSQLStmt = "SELECT QBI_ListID, ProductCode, QtyOnHand, UpdatedOn, TrackQtyOnHand, " _
        & " QBProductCode, ProductCategory " _
        & " From Results_Products WHERE "
        ' With "*" the WHERE clause is only ProductCode = name; otherwise it is (QBI_ListID = id
        ' OR ((QBI_ListID = '' Or QBI_ListID Is Null) And ProductCode = name)).
        If Not r_strQBListID = "*" Then strSQLStmt = strSQLStmt & " (QBI_ListID = '" & Replace(r_strQBListID, "'", "''") & "' " _
            & "OR " _
                & " ((QBI_ListID ='' " _
                    & "Or QBI_ListID Is Null) And "
        strSQLStmt = strSQLStmt & " ProductCode = " & SQLString(r_strQBFullName)
        If Not r_strQBListID = "*" Then strSQLStmt = strSQLStmt & "))"

        If CommonDB.OpenSQL(strSQLStmt, varArray, Nothing, False) Then
            ' The raw rows are passed back to the caller even when the query returned no rows.
            r_varArray = varArray
            If IsArray(varArray) Then
                ' The product code comes from the first row, whichever of the two conditions it
                ' matched.
                r_ProductCode = varArray(0, 1)
                IsQBItemInProducts = 2
                'found QB item but no QB ListID, so update with list id
                For i = 0 To UBound(varArray)
                    If varArray(i, 0) = r_strQBListID Or r_strQBListID = "*" Then
                        IsQBItemInProducts = 1
                        Exit For
                    End If
                Next
                ' A code-only match is linked by writing the QuickBooks list ID onto the product,
                ' so later lookups match it by list ID.
                If (IsQBItemInProducts = 2) And Not r_strQBListID = "*" Then
                    UpdateProdQBIListID(r_strQBFullName, r_strQBListID)
                End If
            Else
                IsQBItemInProducts = 0
            End If
        End If
    End Function
#End Region

End Module
