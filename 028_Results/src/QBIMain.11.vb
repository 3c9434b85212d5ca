' Turns rows of the Utils_CreateInvoices staging table into invoices and payments, and also
' provides two import helpers. UtilInvoiceCreate first makes one invoice per unprocessed row with
' a non-negative UnitPrice: MassInvoicingForm.CreateOrderHeader builds the header and
' CreateAnOrderDetailRecord adds its single line. It then reads the -ON: and -BY: switches from
' the command line and spreads each negative-price row over the contact's open invoices through
' CreateAPaymentRecord. A row counts as processed once CreatedInvoiceID holds a non-zero ID.
' IsCustomerInExcludeImportList keeps an exclude list cached in g_strQbiImportExcludeCustomers,
' and RunAQBReport builds a parameter array for QBIDataTable.GetQBInfo3.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports CommonDBLayer
Imports Results.WinAPIUtilities
Imports Results.SWUtilities
Imports Results.QBIGlobals

Partial Module QBIMain
  ''' <summary>
  ''' The invoice pass runs before the command line is checked, so invoices are still created when
  ''' the sub later exits because -ON: or -BY: is missing.
  ''' </summary>
  Sub UtilInvoiceCreate()
    ' give command "UtilCteateInvoices -IMPORTQB" to create invoices after importing QB transactions
    ' Specify -On: mm/dd/yyyy hh:mm AM/PM to specify a new invoice date.
    ' use -ON:1980 to retain invoice date from Utils_CreateInvoices table
    '   In Utils_createInvoice table:
    '         1. populate ProductCode of QB service item
    '         2. use negative UnitPrice to pay invoice instead of creating an invoice
    '         3. CategoryCode is not supported at this time.  If it is supplied, customers will not be found.
    Dim lngCustomerID As Integer
    Dim strCategoryCode As String = ""
    Dim objSW As TorviLin.clsSW
    Dim l_dtmInvDate As Date
    Dim l_rstGroups As Arrayset = Nothing
    Dim l_strSQL As String

    Dim l_objResults As QBIDesktopForm = New QBIDesktopForm
    Dim i, j As Integer
    Dim l_lngInvoiceID As Integer
    Dim l_rstCreate As DataSet = Nothing
    Dim l_row As DataRow
    Dim l_blnUseCategoryCode As Boolean

    Dim rstPays As DataSet
    Dim l_lngReceiptID As Integer
    Dim l_sngPmtAmount As Single
    Dim l_dtmPayDate As Date
    Dim l_strPayDate As String

    Dim lngContactID As Integer
    Dim l_lngLimit As Integer
    Dim l_sngReceived As Single
    On Error GoTo UtilInvoiceCreate_Error


    ' Only rows whose CreatedInvoiceID is 0 or null are read, so a row that got its ID written
    ' back is skipped on a later run. Zero-price rows are treated as invoices here.
    l_strSQL = "Select * from Utils_CreateInvoices where (CreatedInvoiceID = 0 or CreatedInvoiceID is null) "
    l_strSQL = l_strSQL & " AND UnitPrice >= 0 " 'Payments have negative amounts
    Program.CommonDB.OpenDataSet(l_strSQL, l_rstCreate, "InputInv")

    Dim l_lngcount1 As Integer
    l_lngcount1 = l_rstCreate.Tables(0).Rows.Count

    For i = 0 To l_lngcount1 - 1

      l_row = l_rstCreate.Tables(0).Rows(i)
      lngCustomerID = l_row.Item("ContactID")
      ' A null InvoiceDate falls back to the current time; otherwise the stored date is used for
      ' the header.
      l_dtmInvDate = IIf(IsDBNull(l_row.Item("InvoiceDate")), Now, NullB(l_row.Item("InvoiceDate")))
      objSW = New TorviLin.clsSW
      AddSWField(objSW, lngCustomerID, "ContactID")
      l_blnUseCategoryCode = False
      If l_blnUseCategoryCode Then
        AddSWField(objSW, strCategoryCode, "CategoryCode")
      End If
      ' CreateOrderHeader returns the new InvoiceID as j, which both the detail record and the
      ' write-back below depend on.
      DefaultOrders(objSW, True, l_rstGroups)
      j = MassInvoicingForm.CreateOrderHeader(objSW, l_dtmInvDate)
      ' These fields are added after the header exists, and CreateAnOrderDetailRecord reads them
      ' back by these exact names.
      AddSWField(objSW, l_row.Item("ProductCode"), "ProductCode")
      AddSWField(objSW, l_row.Item("Quantity"), "Quantity")
      AddSWField(objSW, l_row.Item("UnitPrice"), "UnitPrice")
      CreateAnOrderDetailRecord(objSW, j)
      ' Storing the new InvoiceID in CreatedInvoiceID marks the staging row as done.
      l_strSQL = "Update Utils_CreateInvoices set CreatedInvoiceID = " & j
      l_strSQL = l_strSQL & " Where IDKey = " & l_row.Item("IDKey") 'Updates invoice
      Program.CommonDB.ExecuteSQL(l_strSQL)

      l_row = Nothing
      objSW = Nothing

    Next 'i
    rstPays = Nothing

    '======================================================
    'START PAY INVOICES

    Dim l_lngX As Integer
    Dim l_strCheck As String
    Dim l_lngEndPos As Integer
    Dim l_strDate As String
    Dim l_sngBalance As Single
    ' The search uses an upper-cased copy, but the slice is taken from the original text.
    ' Positions match because upper-casing keeps the length.
    l_lngX = InStr(Command().ToUpper, "-ON:")
    If l_lngX = 0 Then
      MsgBox("Need -ON:mm/dd/yy hh:mm AM/PM  and -BY:xxxxx  to proceess payments")
      Exit Sub
    End If

    'Date :
    l_lngX = l_lngX + 4
    ' The date ends at the first "M" after the tag, which is the M of AM or PM, so a time with
    ' AM/PM has to follow the date. Given "-ON:mm/dd/yyyy hh:mm PM -BY:...", the slice runs from
    ' the first character after the colon through "PM".
    l_lngEndPos = InStr(l_lngX, Command().ToUpper, "M")
    l_strDate = Trim(Mid(Command(), l_lngX, l_lngEndPos - l_lngX + 1))
    l_dtmPayDate = CDate(l_strDate)

    'Increment ending date by one day.
    l_dtmPayDate = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, l_dtmPayDate)

    'Year 1980 means current date
    l_strPayDate = VB6.Format(l_dtmPayDate, "mm/dd/yyyy hh:nn AMPM")
    ' A year of 1980 replaces the pay date with the current time, and the one-day increment is
    ' dropped.
    If Year(CDate(l_strDate)) = "1980" Then
      l_strPayDate = VB6.Format(Now(), "mm/dd/yyyy hh:nn AMPM")
      l_dtmPayDate = Now()
    End If


    'paid by :
    l_lngX = InStr(Command().ToUpper, "-BY:")
    If l_lngX = 0 Then
      MsgBox("-BY:xxxxx  to proceess payments")
      Exit Sub
    End If
    l_lngX = l_lngX + 4
    ' A space is appended so that a -BY: value at the very end of the command line still finds an
    ' end. For "-BY:CHK1" at the end, the end position is one past the last character and the
    ' slice is "CHK1".
    l_lngEndPos = InStr(l_lngX + 2, Command() & " ", " ")
    l_strCheck = Trim(Mid(Command(), l_lngX, l_lngEndPos - l_lngX))

    l_strSQL = "Select * from Utils_CreateInvoices where (CreatedInvoiceID = 0 or CreatedInvoiceID is null) "
    l_strSQL = l_strSQL & " AND UnitPrice < 0 " 'Payments have negative amounts
    ' l_rstCreate is reused for the payment rows, which are the unprocessed rows with a negative
    ' UnitPrice.
    Program.CommonDB.OpenDataSet(l_strSQL, l_rstCreate, "InputInv")

    Dim l_lngcount2 As Integer
    l_lngcount2 = l_rstCreate.Tables(0).Rows.Count

    For i = 0 To l_lngcount2 - 1

      lngContactID = l_rstCreate.Tables(0).Rows(i).Item("ContactID")
      ' The amount received is the absolute value of the product. For example, UnitPrice -50 and
      ' Quantity 2 give 100.
      l_sngReceived = Math.Abs(l_rstCreate.Tables(0).Rows(i).Item("UnitPrice") * l_rstCreate.Tables(0).Rows(i).Item("Quantity"))
      l_dtmInvDate = l_dtmPayDate

      'Get balance-due invoices for contact
      l_strSQL = "Select ContactID, InvoiceID, BalanceDueAmount, InvoiceDate from Results_Orders WHERE "
      l_strSQL = l_strSQL & "ContactID = " & lngContactID
      l_strSQL = l_strSQL & " AND BalanceDueAmount > 0 "
      l_strSQL = l_strSQL & " Order By InvoiceDate "
      ' The contact's invoices with a balance are read oldest first, so payments settle the
      ' earliest invoices first.
      Program.CommonDB.OpenDataSet(l_strSQL, rstPays, "PayInv")
      l_lngLimit = 0

      ' Each pass pays the smaller of the remaining amount and the invoice balance. For example,
      ' 100 received against balances 60 and 80 pays 60, then 40, and then stops at 0. Any amount
      ' left after the last open invoice is not recorded.
      Do While l_sngReceived > 0 And l_lngLimit <= rstPays.Tables(0).Rows.Count - 1
        l_sngBalance = rstPays.Tables(0).Rows(l_lngLimit).Item("BalanceDueAmount")
        l_lngInvoiceID = rstPays.Tables(0).Rows(l_lngLimit).Item("InvoiceID")

        l_sngPmtAmount = l_sngReceived
        If l_sngPmtAmount > l_sngBalance Then
          l_sngPmtAmount = l_sngBalance
        End If
        ' The payment is dated with the -ON: date.
        l_lngReceiptID = CreateAPaymentRecord(lngContactID, l_lngInvoiceID, l_sngPmtAmount, l_dtmInvDate)
        ' A receipt ID of 0 means the insert failed, so the rest of this row is not applied.
        If l_lngReceiptID = 0 Then Exit Do
        Call QBIImportPaymentsForm.UpdateAncillaryTablesWithPayment(Nothing, 0, l_lngReceiptID, 0, 0, 0)

        ' Only the first receipt's ID is written back to the row. A contact with no open invoices
        ' never enters the loop, so the row stays unprocessed and is read again on the next run.
        If l_lngLimit = 0 Then
          l_strSQL = "Update Utils_CreateInvoices set CreatedInvoiceID = " & l_lngReceiptID
          l_strSQL = l_strSQL & " Where IDKey = " & l_rstCreate.Tables(0).Rows(i).Item("IDKey") 'Updates invoice
          Program.CommonDB.ExecuteSQL(l_strSQL)
        End If
        l_sngReceived = l_sngReceived - l_sngPmtAmount
        l_lngLimit = l_lngLimit + 1
      Loop

    Next 'i
    ' The total counts the staging rows read in both passes, not the payments made, and one row
    ' can produce several payments.
    MsgBox("Finished.  " & l_lngcount2 + l_lngcount1 & " invoices/payments were processed")

    Exit Sub

' The handler reports the error number with Erl and the error text, then leaves the sub.
UtilInvoiceCreate_Error:
    MsgBox("Error in Util Create invoices: " & Err.Number & " " & Erl() & vbCr & ErrorToString())
    Exit Sub
    Resume

  End Sub


  ''' <summary>
  ''' Inserts one Results_Payments row and returns its new PaymentID, or 0 after an error. Numbers
  ''' are joined into the SQL as they are, text goes through SQLString, and dates go through SQLDate
  ''' for the current DB_Type.
  ''' </summary>
  Function CreateAPaymentRecord(v_intContactID As Integer, v_intInvoiceID As Integer, v_sngPmtAmt As Single, v_dtePayDate As Date, Optional v_intAssocID As Integer = 0, Optional v_strPmtType As String = "CHECK", Optional v_strRefNo As String = "", Optional v_strDescr As String = "", Optional v_strIsUnApplied As String = "N") As Integer

    Dim strSQL, l_strValues, l_strFields As String
    Dim X As Integer
    On Error GoTo CreatePayment_Error

    ' The ID is taken before the insert. If the insert fails, the error handler returns 0
    ' instead.
    X = NewSeqID(Program.CommonDB, "Results_Payments", "PaymentID", "SeqNumbers", "Results_Payments", False)
    CreateAPaymentRecord = X


    l_strFields = "PAYMENTID,ContactID,InvoiceID,PaymentAmount, "
    l_strFields = l_strFields & "PaymentDate,PaymentType,PaymentDescription, "
    l_strFields = l_strFields & "AddedBy, AddedOn, UpdatedBy,UpdatedOn, "
    l_strFields = l_strFields & "AssociateID, IsUnapplied, "
    l_strFields = l_strFields & "PaymentReference "

    l_strValues = X & "," & v_intContactID & "," & v_intInvoiceID & "," & v_sngPmtAmt & ", "
    l_strValues = l_strValues & SQLDate(Program.Sys.DB_Type, v_dtePayDate, Nothing) & "," & SQLString(v_strPmtType) & "," & SQLString(v_strDescr) & ","
    ' The added and updated columns both get the current user and the current time.
    l_strValues = l_strValues & SQLString(Program.Security.ProperUserID) & ", " & SQLDate(Program.Sys.DB_Type, Now, Nothing) & ", "
    l_strValues = l_strValues & SQLString(Program.Security.ProperUserID) & ", " & SQLDate(Program.Sys.DB_Type, Now, Nothing) & ", "
    l_strValues = l_strValues & v_intAssocID & ", " & SQLString(v_strIsUnApplied) & ","
    l_strValues = l_strValues & SQLString(v_strRefNo)

    strSQL = "INSERT INTO Results_Payments (" & l_strFields & ") VALUES (" & l_strValues & ")"
    Program.CommonDB.ExecuteSQL(strSQL)

    Exit Function
CreatePayment_Error:
    MsgBox("error in Create Payment 555: " & Err.Description & "  Was AssociateID added to Results_Payments?")
    ' In testing mode, execution stops in the debugger and Resume retries the failing statement.
    If fnDMATesting() Then
      Stop
      Resume
    End If

    ' Outside testing, the result is set to 0 before Resume Next continues after the failing
    ' statement.
    CreateAPaymentRecord = 0
    Resume Next

  End Function
  ''' <summary>
  ''' Loads the order header by InvoiceID and the product by the input ProductCode. It then prices,
  ''' discounts, taxes and weighs the line, inserts it, and passes the new row to SaveOrdersDetail
  ''' as an "ADD".
  ''' </summary>
  Sub CreateAnOrderDetailRecord(ByRef r_objSWInput As TorviLin.clsSW, r_lngInvoiceID As Integer)

    Dim l_strAutoCategory, l_strSQL As String
    Dim l_objInput As TorviLin.clsSW = Nothing
    Dim l_OrderDetailID As Integer
    Dim l_arssProducts As Arrayset = Nothing    'Results_Products object
    Dim l_arssOrder As Arrayset = Nothing       'Results_OrdersDetail object
    Dim l_sngDiscount As Single       'Discount rate eg 0.05 for 5%
    Dim l_sngDiscountedPrice As Single
    Dim l_sngTaxAmount As Single = 0       'Calculated tax amount, total if more than one line
    Dim l_strQtyOrdered As Integer = 10 'All orders have 10 by default
    Dim l_strActivityID As Integer = 0
    Dim l_sngWeight As Single = 0      'Weight of all inventory products ordered
    Dim l_arssTemp As Arrayset = Nothing

    On Error GoTo CreateOrderDetail_Error

    l_strAutoCategory = r_objSWInput.Fields("ProductCode").value
    l_strSQL = "Select * from Results_Orders where InvoiceID  = " & r_lngInvoiceID
    Program.CommonDB.OpenArraySet(l_strSQL, l_arssOrder)
    l_strSQL = "Select * from Results_Products where ProductCode = " & SQLString(l_strAutoCategory)
    Program.CommonDB.OpenArraySet(l_strSQL, l_arssProducts)
    ' The code divides DiscountRate by 100, so a stored 5 means 5%. For example, quantity 3 at 10
    ' gives 30, and a 5 rate lowers it to 28.5.
    l_sngDiscount = l_arssOrder.Fields("DiscountRate").value
    l_sngDiscountedPrice = Round(r_objSWInput.Fields("Quantity").value * r_objSWInput.Fields("UnitPRice").value, 2)
    If l_sngDiscount <> 0 Then
      l_sngDiscountedPrice = l_sngDiscountedPrice - l_sngDiscountedPrice * l_sngDiscount / 100
    End If


    If l_arssProducts.Fields("Taxable").value = "Y" Then
      ' The tax is based on the discounted price and rounded to four places. For example, 28.5 at
      ' a TaxRate of 8 gives 2.28.
      l_sngTaxAmount = Round(l_sngDiscountedPrice * l_arssOrder.Fields("TaxRate").value / 100, 4)
    End If

    'NOTE: This is unusual in that the weight change is for the amount purchased.
    'Return-type invoices will have a negative quantity and will have the amount returned to stock.
    l_sngWeight = NullZ(l_arssProducts.Fields("Weight").value) * r_objSWInput.Fields("Quantity").value

    ' The new detail ID is taken before the insert and then used again to re-read the row.
    l_OrderDetailID = NewSeqID(Program.CommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", True)
    l_strSQL = "INSERT INTO Results_OrdersDetail (OrdersDetailID, ContactID, InvoiceID, ActivityID, CategoryCode, "
    l_strSQL = l_strSQL & "ProductCode, PrintSequence, OrderedDate, Description, QtyOrdered, QtyShipped, UnitPrice, "
    l_strSQL = l_strSQL & "CostAtPOS, DiscountRate, TotalPrice, Taxable, TaxAmount, UnitOfMeasure, TotalWeight, "
    l_strSQL = l_strSQL & "SalesRep, AddedBy, AddedOn, UpdatedBy, UpdatedOn) "
    l_strSQL = l_strSQL & "VALUES (" & l_OrderDetailID & ", " & l_arssOrder.Fields("ContactID").value & ", " & r_lngInvoiceID & ", "
    l_strSQL = l_strSQL & l_strActivityID & ", " & SQLString(l_arssProducts.Fields("CategoryCode").Value)
    ' The 10 held in l_strQtyOrdered fills PrintSequence. QtyOrdered and QtyShipped both get the
    ' input quantity.
    l_strSQL = l_strSQL & ", " & SQLString(l_arssProducts.Fields("ProductCode").Value) & ", " & l_strQtyOrdered & ", "
    ' OrderedDate, ContactID and SalesRep come from the header, so the line matches its invoice.
    l_strSQL = l_strSQL & SQLDate(Program.Sys.DB_Type, l_arssOrder.Fields("InvoiceDate").value, Nothing) & ", "
    l_strSQL = l_strSQL & SQLString(l_arssProducts.Fields("ProductDescription").Value) & ", "
    l_strSQL = l_strSQL & r_objSWInput.Fields("Quantity").Value & ", " & r_objSWInput.Fields("Quantity").Value & ", "
    l_strSQL = l_strSQL & r_objSWInput.Fields("UnitPrice").Value & ", " & l_arssProducts.Fields("Cost").Value & ", "
    l_strSQL = l_strSQL & l_sngDiscount & ", " & l_sngDiscountedPrice & ", " & SQLString(l_arssProducts.Fields("Taxable").Value) & ", "
    l_strSQL = l_strSQL & l_sngTaxAmount & ", " & SQLString(l_arssProducts.Fields("UnitOfMeasure").Value) & ", "
    l_strSQL = l_strSQL & l_sngWeight & ", " & SQLString(l_arssOrder.Fields("SalesRep").Value) & ", "
    l_strSQL = l_strSQL & SQLString(Program.Security.ProperUserID) & ", " & SQLDate(Program.Sys.DB_Type, Now(), Nothing) & ", "
    l_strSQL = l_strSQL & SQLString(Program.Security.ProperUserID) & ", " & SQLDate(Program.Sys.DB_Type, Now(), Nothing) & ")"
    Program.CommonDB.ExecuteSQL(l_strSQL)
    Dim l_strTrackQty As String
    l_strTrackQty = l_arssProducts.Fields("TrackQtyOnHand").Value
    l_strSQL = "SELECT OrdersDetailID, ContactID, InvoiceID, ProductCode, QtyOrdered, QtyShipped, Taxable, FromSalesOrdersDetailID, "
    ' The row is re-read with literal zero "old" quantity, price and tax columns plus the
    ' product's TrackQtyOnHand as a text column, which is the shape SaveOrdersDetail receives.
    ' Quotes in the flag are doubled to keep the literal valid.
    l_strSQL = l_strSQL & " 0 AS Dbl_OldQtyOrdered, 0 AS Dbl_OldQtyShipped, TotalPrice, 0 as Dbl_OldTotalPrice, TaxAmount, 0 AS Dbl_OldTaxAmount, '" & Replace(l_strTrackQty, "'", "''") & "' AS Str_TrackQty FROM Results_OrdersDetail WHERE OrdersDetailID = " & l_OrderDetailID
    ' SaveOrdersDetail runs only when the select succeeds and returns the inserted row.
    If Program.CommonDB.OpenArraySet(l_strSQL, l_arssTemp) = True Then
      If l_arssTemp.IsEmptySet = False Then
        SaveOrdersDetail(l_arssTemp, "ADD")
      End If
    End If
    Exit Sub

CreateOrderDetail_Error:
    MsgBox("Error in Create Order Det Util: " & Err.Description)
    ' The error is passed on to the caller, so no later step runs on partial data.
    Err.Raise(Err.Number, Err.Source, Err.Description)
    Resume Next

  End Sub

  ''' <summary>
  ''' The list is loaded when the cache is empty or "*RESET*" is passed. Wrapping it in CRLF lets
  ''' the first and last lines match the line-bounded patterns. If the file is missing, the cache
  ''' still becomes two CRLFs, so it is not reloaded on every call.
  ''' </summary>
  Function IsCustomerInExcludeImportList(ByVal v_strQBFullName As String) As Boolean

    If Len(g_strQbiImportExcludeCustomers) = 0 Or v_strQBFullName = "*RESET*" Then
      If Dir(Path.Combine(Program.Sys.Configuration.DataDirectory, "XML\ImportExcludeCustomers.Txt")) > "" Then
        g_strQbiImportExcludeCustomers = TextFileIntoString(Path.Combine(Program.Sys.Configuration.DataDirectory, "XML\ImportExcludeCustomers.Txt"))
      End If
      g_strQbiImportExcludeCustomers = vbCrLf & g_strQbiImportExcludeCustomers & vbCrLf
    End If
    Dim l_strQBName As String
    ' Only the part before the first colon is compared, so "Parent:Job" checks "Parent". The
    ' appended colon makes a name without one compare whole.
    l_strQBName = Left(v_strQBFullName, InStr(v_strQBFullName & ":", ":") - 1)
    ' A match is a line equal to the name, or a line starting with the name followed by "^",
    ' ignoring case.
    IsCustomerInExcludeImportList = InStr(g_strQbiImportExcludeCustomers, vbLf & l_strQBName & "^", vbTextCompare) > 0 Or InStr(g_strQbiImportExcludeCustomers, vbLf & l_strQBName & vbCr, vbTextCompare) > 0

  End Function

  Public Sub RunAQBReport(v_strXMLName As String, v_intViewInQB As Integer, v_txtDisplay As TextBox)
    'Parameter Description (ParmCt in XML INI file =4)
    '0. The report name
    '1. WeightDetail - Y,N
    '2. XMLVersion - 4.0 through 9.0 (4.0 is ok always)
    '3. CloseQBReportWindow - 1,0, or -1 = true, false, keep report open
    '4. QBFileName - QBW path or blank for current open instance
    'v_intViewInQB: 2 or 3 keeps the QB report open
    Dim l_astrParams(0 To 5, 0 To 1) As String
    ' The highest XML version is given one decimal, so a value of 8 becomes "8.0".
    l_astrParams(2, 1) = Format(Val(g_strMaxXMLVersion), "#.0")
    ' The flag is "-1" when v_intViewInQB is 2 or 3 or the KeepQBReportOpen setting is on, and "0"
    ' otherwise. The other parameter slots are left empty.
    l_astrParams(3, 1) = IIf(v_intViewInQB = 2 Or v_intViewInQB = 3 Or GetIniCheckboxBoolean("KeepQBReportOpen", False), "-1", "0")
    ' The status text is shown and the UI is allowed to repaint before the report call runs.
    If v_txtDisplay IsNot Nothing Then
      v_txtDisplay.Text = "Running QB report in file: " & v_strXMLName
      MyDoEvents()
    End If
    QBIDataTable.GetQBInfo3(v_strXMLName, l_astrParams, Nothing, True)
  End Sub

End Module
