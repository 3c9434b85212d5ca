Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class QBIImportInvoicesForm
	Inherits System.Windows.Forms.Form
	' this assumes that customer or contacts have already been imported to results and that the
	' customer lists for results and quickbooks are identical (matched)
	'
	
	''' <summary>
	''' Returns the contact ID read from the row's GenResultsContactID column. That ID is stored
	''' against the invoice through the after-save hook for table 43.
	''' </summary>
	Public Function invUpdateContactInfo(ByVal l_lngInvoiceID As Object, ByRef r_tblA As DataTable, ByVal r_strActivity As String, ByVal r_intRow As Short) As Integer
		'--------------------------------------------------------------------------------------
		' use the invoice ID to update the results contact ID to be the same as the quickbooks
		' invoice.  BUT: the results invoice contains the person's name, so use this and
		' the company name or the person's name to find the contact ID.  Once found, use this
		' to update all the information in the invoice datatable.
		'--------------------------------------------------------------------------------------
		Dim l_objSW As New TorviLin.clsSW
		Dim P_lngConID As String
		
		AddSWField(l_objSW, l_lngInvoiceID, "InvoiceID")
		
		P_lngConID = GetDTValue(r_tblA, "<GenResultsContactID>", r_intRow)
		AddSWField(l_objSW, P_lngConID, "ContactID")
		
		SWJustAfterSave(43, l_objSW, r_strActivity)
		invUpdateContactInfo = P_lngConID
	End Function
	
	''' <summary>
	''' A line passes without a product check when its amount is zero, or it carries a rate or a
	''' percent, or it has no item name. Otherwise its item must match a Results product or be of a
	''' type that needs no product.
	''' </summary>
	Function IsValidInvoiceLine(ByRef r_tblA As DataTable, ByVal r_intRow As Short, ByVal v_intHdrRow As Short, ByVal v_strImportWhat As String, ByVal v_strQBFullName As String) As Boolean
		'----------------------------------------------------------------------
		' for invoice details like comments and discount where either quantity
		' or amount or rate or % are spaces or zero - return true
		'----------------------------------------------------------------------
		Dim v_dubAmount As Double
		Dim v_strRate, v_strRatePercent As String
		Dim v_strSalesTaxCodeFN As String
		Dim l_tblItems As DataTable
		Dim v_strForLogMessage As String
		Dim v_strQBTypeOf As String
		Dim v_strLogMsg As String
		
		l_tblItems = New DataTable
		
		v_dubAmount = Val(GetDTValue(r_tblA, "<" & v_strImportWhat & "LineRet><Amount>", r_intRow))
		v_strRate = GetDTValue(r_tblA, "<" & v_strImportWhat & "LineRet><Rate>", r_intRow)
		v_strRatePercent = GetDTValue(r_tblA, "<" & v_strImportWhat & "LineRet><RatePercent>", r_intRow)
		v_strSalesTaxCodeFN = GetDTValue(r_tblA, "<" & v_strImportWhat & "LineRet><SalesTaxCodeRef><FullName>", r_intRow)

      ' The detail line number counts from the header row. For example, header row 10 and row 13
      ' log as line # 3.
      v_strForLogMessage = r_intRow & g_strImportWhat & " detail line # " & r_intRow - v_intHdrRow & " :" & v_strQBFullName & " st-> " & v_strSalesTaxCodeFN
		Call LogMe(v_strForLogMessage, 6) '+ + + Log it

		If v_dubAmount = 0# Or v_strRate <> "" Or v_strRatePercent <> "" Or v_strQBFullName = "" Then
			IsValidInvoiceLine = True
		Else
			v_strQBTypeOf = GetDTValue(r_tblA, "<" & v_strImportWhat & "LineRet><ItemRef><ListID>", r_intRow)
			If v_strQBTypeOf <> "" Then
				IsValidInvoiceLine = IsQBItemInProducts(v_strQBTypeOf, "z p f -*- " & Chr(197), "", Nothing) <> 0
				If Not IsValidInvoiceLine Then
               Call Get25QBRecs3("ItemQryByID.txt", v_strQBTypeOf, "01/01/1980", l_tblItems, 1)
					v_strLogMsg = GetDTValue(l_tblItems, "<StartRowTag>", 1)
					' The start row tag is cut down to a bare type name by dropping the first five
					' and last four characters. For example, "<ItemServiceRet>" becomes
					' "ServiceRet>", then "Service", then "SERVICE".
					v_strLogMsg = Mid(v_strLogMsg, 6)
               v_strLogMsg = UCase(VB.Left(v_strLogMsg, Len(v_strLogMsg) - 4))
               ' Each type name in the list is bounded by spaces and is matched whole, so a name
               ' that sits inside another name does not match. An empty type name also passes.
               IsValidInvoiceLine = v_strLogMsg = "" Or InStr(" SERVICE " & _
                                          "NONINVENTORY " & _
                                          "OTHERCHARGE " & _
                                          "DISCOUNT " & _
                                          "PAYMENT " & _
                                          "SALESTAX ", " " & v_strLogMsg & " ") > 0
				End If
			End If
        End If
	End Function

   Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
   End Sub

   ''' <summary>
   ''' Returns the SalesOrderID of the sales order linked to this transaction. Returns 0 when there
   ''' is no such link or no matching Results order. On a runtime error it shows a message box and
   ''' also returns 0.
   ''' </summary>
   Public Function LinkedSalesOrderTxn(ByRef r_tblA As DataTable, ByVal v_intRow As Short, ByRef r_tblTxnID As DataTable) As Integer
      Dim v_intColNo As Short
      Dim v_strTxnID, v_strSQL As String
      Dim l_asSalesOrder As CommonDBLayer.Arrayset = Nothing
      Dim v_intTxnRow As Short

      On Error GoTo L0
      LinkedSalesOrderTxn = 0
      v_strTxnID = GetDTValue(r_tblA, "<TxnID>", v_intRow)
      v_intColNo = WhatCol3(r_tblTxnID, "<TxnID>", False)

      ' find the matching transaction row in the linked transactions
      v_intTxnRow = 1
      ' Cell (0,0) of r_tblTxnID holds its row count, so the search stops at the first match or
      ' past the last row.
      Do While GetDTValue(r_tblTxnID, v_intColNo, v_intTxnRow) <> v_strTxnID And v_intTxnRow <= Val(GetDTValue(r_tblTxnID, 0, 0))
         v_intTxnRow = v_intTxnRow + 1
      Loop
      ' The linked-transaction rows come after the matched transaction row, so the scan starts on
      ' the next row.
      v_intTxnRow = v_intTxnRow + 1

      v_intColNo = WhatCol3(r_tblTxnID, "<LinkedTxn><TxnType>", True)
      If v_intColNo > 0 Then
         ' An empty type cell ends the linked rows. Only the first SalesOrder link is used.
         Do While GetDTValue(r_tblTxnID, v_intColNo, v_intTxnRow) <> "SalesOrder" And GetDTValue(r_tblTxnID, v_intColNo, v_intTxnRow) <> ""
            v_intTxnRow = v_intTxnRow + 1
         Loop
         If GetDTValue(r_tblTxnID, v_intColNo, v_intTxnRow) = "SalesOrder" Then
            v_intColNo = WhatCol3(r_tblTxnID, "<LinkedTxn><TxnID>", True)
            v_strTxnID = GetDTValue(r_tblTxnID, v_intColNo, v_intTxnRow)
            v_strSQL = "Select SalesOrderID from Results_SalesOrders where QBI_TxnID=" & SQLString(v_strTxnID)
            CommonDB.OpenArraySet(v_strSQL, l_asSalesOrder)
            If Not l_asSalesOrder.EOF Then
               Return l_asSalesOrder.Fields("SalesOrderID").value
            End If
         End If
      End If
      Exit Function
L0:
      MsgBox("unexpected error in LSO " & ErrorToString() & " " & Erl(), MsgBoxStyle.OkOnly)
   End Function


#Region "ModifyInvoiceLine"
	''' <summary>
	''' Returns the tax cost from GenerateInvoiceDetailFields, so that the caller can record it and
	''' job costing matches the invoice.
	''' </summary>
	Public Function ModifyInvoiceLine(ByVal r_lngInvoiceID As Integer, ByVal r_lngDetailid As Integer, ByRef r_tblA As DataTable, ByVal r_intRow As Short, ByVal r_intHdrRow As Short, ByVal r_strImportWhat As String, ByVal v_strQBShortName As String, ByVal v_strImportWhat As String) As Decimal
		'-----------------------------------------------------------------------------------------
		' this uses the Arrayset to read the current detail information and DataTable to read
		' the new information, and Results SQL to update the detail and products
		'------------------------------------------------------------------------------------------
		Dim v_strSQLI As String = ""
		Dim v_strSQLV As String = ""
		Dim v_strSQLU As String = ""
		
		Dim l_objSW As New TorviLin.clsSW
		Dim v_strDomain As String = ""
		Dim v_strInsertWhat As String
		Dim l_tblSomeInfo As DataTable

		Dim v_strGenSql As String
		Dim v_decTaxCost As Decimal
		l_tblSomeInfo = New DataTable
		
		
		'-----------------------------------------------------------
		' r_strImporWhat is like InvoiceDet or PurchaseOrderDet ...
		' v_strDomain is like Sales or Purchase
		'-----------------------------------------------------------

		If v_strImportWhat = "SalesOrder" Then
			' Any other import type leaves the domain empty, so invoices update
			' Results_OrdersDetail keyed by OrdersDetailID.
			v_strDomain = "Sales"
		End If
		If v_strImportWhat = "PurchaseOrder" Then
			v_strDomain = "Purchase"
		End If
		'-----------------------------------------------------------
		LoadOldDetailInfoIntoArrayset(r_lngDetailid, l_objSW, v_strDomain)

		' we need to get the new descriptive totals so we can totally replace the old ones
		' in the detail table.
		GenerateInvoiceHeaderFields(r_tblA, r_intRow, r_intHdrRow, r_strImportWhat, l_tblSomeInfo)

		' we need to put these new values into the Detail Arrayset
		' GenerateInvoiceDetailFields returns the tax cost associated with the item being imported
		' which in turn gets returned to the caller to enter into the financial_transactions
		' table so the job costing report will match the invoice amounts
		v_decTaxCost = GenerateInvoiceDetailFields(r_lngInvoiceID, r_tblA, r_intRow, r_intHdrRow)

      ' at this point we have a hacked array still in the tag globals because this is quickbooks,
      ' in order to get results to use the CreateResultsInsertStringFromBothTags, we will have to load it with 
      ' the "DetailLineRet_" tags because Sales Order and Purchase Order quickbooks like it that way.

      v_strInsertWhat = g_strImportWhat
      ' GetResultsSQLInsertStrings3 builds its strings from g_strImportWhat, so the detail tag set
      ' is swapped in only for that call. It is restored straight after so the caller's value is
      ' kept.
      g_strImportWhat = "InvoiceDet"
      If v_strImportWhat = "SalesOrder" Then
         g_strImportWhat = "SalesOrderDet"
      End If
      If v_strImportWhat = "PurchaseOrder" Then
         g_strImportWhat = "PurchaseOrderDet"
      End If

      ' note this proc just makes insert and values strings, really not insert and values ----v_strSQLI and v_strSQLV
      GetResultsSQLInsertStrings3(r_tblA, r_intRow, v_strSQLI, v_strSQLV, v_strSQLU, r_intHdrRow)
      g_strImportWhat = v_strInsertWhat

      ' update the order detail record
      v_strGenSql = "UPDATE Results_" & v_strDomain & "OrdersDetail " & _
               "SET " & v_strSQLU & _
                " WHERE " & (v_strDomain & "OrdersDetailID") & " = " & r_lngDetailid
		Call LogMe("  Do update [" & v_strGenSql & "]", 1)
      Call CommonDB.ExecuteSQL(v_strGenSql)

      ' update all the products in the detail section of the quickbooks order that was not just replaced,
      ' are not already on a quickbooks order, and the product is not a SUBTOTAL item
		If v_strQBShortName <> "" Then
         ' The product update is skipped for lines with no item short name.
         Call UpdateProductsModifiedDetail(l_objSW, r_lngDetailid, v_strImportWhat)
		End If
		ModifyInvoiceLine = v_decTaxCost
	End Function
#End Region 
	
#Region "ModifyResultsOrderHeader"
   ''' <summary>
   ''' Returns False and updates nothing when the header fields cannot be generated, for example
   ''' when the contact has not been imported. g_strImportWhat is restored on both paths.
   ''' </summary>
   Public Function ModifyResultsOrderHeader(ByRef r_lngInvoiceID As Integer, _
                                            ByRef r_tblA As DataTable, _
                                            ByVal r_intRow As Short, _
                                            ByVal v_strImportWhat As String, _
                                            ByRef r_tblTxnID As DataTable) As Boolean

      Dim v_lngHdrCreditMemoID As Integer
      Dim v_strSQLV As String = ""
      Dim v_strSQLI As String = ""
      Dim v_strSQLU As String = ""
      Dim v_strSQL As String
      Dim v_strSaveImportWhat As String
      Dim v_strDomain As String = ""
      Dim v_strOrdersIDColumn As String
      Dim v_strIsFullyXXX As String = ""

      v_strSaveImportWhat = g_strImportWhat
      ' first look to see if there is an issue with the contact or person that we don't have imported,
      ' if so, skip this import
      ModifyResultsOrderHeader = GenerateInvoiceHeaderFields(r_tblA, r_intRow, r_intRow, v_strImportWhat, r_tblTxnID)
      If ModifyResultsOrderHeader Then

         g_strImportWhat = "InvoiceHdr"
         ' we need to make the insert strings into the cgi table and update values needed
         ' in the order table


         v_strOrdersIDColumn = "InvoiceID"
         If v_strImportWhat = "SalesOrder" Then
            g_strImportWhat = "SalesOrderHdr"
            v_strDomain = "Sales"
            v_strOrdersIDColumn = "SalesOrderID"

            ' these can change with a modify
            v_strIsFullyXXX = "Invoiced"
         End If
         If v_strImportWhat = "PurchaseOrder" Then
            g_strImportWhat = "PurchaseOrderHdr"
            v_strDomain = "Purchase"
            v_strOrdersIDColumn = "PurchaseOrderID"
            v_strIsFullyXXX = "Received"
         End If

         If v_strIsFullyXXX <> "" Then
            Dim v_intColno As Integer
            v_intColno = WhatCol3(r_tblA, ("<IsFully" & v_strIsFullyXXX & ">"))
            ' A manually closed order counts as fully invoiced or received. The flag is then
            ' stored in reverse as a Y/N open marker: "true" is stored as "N", and anything else
            ' is stored as "Y".
            If GetDTValue(r_tblA, v_intColno, r_intRow) = "false" Then
               If GetDTValue(r_tblA, "<IsManuallyClosed>", r_intRow) = "true" Then
                  Call StoreInDT(r_intRow, v_intColno, "true", r_tblA)
               End If
            End If
            Call StoreInDT(r_intRow, v_intColno, IIf(GetDTValue(r_tblA, v_intColno, r_intRow) = "true", "N", "Y"), r_tblA)
         End If

         Call GetResultsSQLInsertStrings3(r_tblA, r_intRow, v_strSQLI, v_strSQLV, v_strSQLU)
         ' With no domain, invoices update Results_Orders keyed by InvoiceID.
         v_strSQL = "UPDATE Results_" & v_strDomain & "Orders " & "SET " & v_strSQLU & " WHERE " & v_strOrdersIDColumn & " = " & r_lngInvoiceID
         ' do the update
         Call LogMe("  Do Update [" & v_strSQL & "]", 1)
         Call CommonDB.ExecuteSQL(v_strSQL)
      End If
      g_strImportWhat = v_strSaveImportWhat
	End Function
#End Region 
	
#Region "PreprocessInvoice"
	' Routine to Process the Invoice Section of QuickBooks
	' THIS PROCESS MUST HAPPEN AFTER EVERYTHING ELSE has been imported
	' except credits and purchase & sales orders
	'
	' Steps:
	' Loop through and pre-process the file
	'   for each Invoice - check that
	'       Customer exists in Results (Invoice Has Bad Customer). Only issue a warning
	'       Product Exists in Product Types in Results (Invoice has unmatched product). Only issue a warning
	'		Terms under BillingRatesID Need to have new ones added. (Flag if none exist)
	'		Check to see if the Sales Rep exists under SecUsers in Results. (Flag if doesn't)
	'
	
	Public Sub PreprocessTheQBInvoice(ByRef r_tblA As DataTable, Optional ByRef r_intRow As Short = 0, Optional ByRef r_intEndRow As Short = 0)
		
		Dim v_lngMaxContacts As Integer
		Dim v_strQBFN, v_strQBTop As String
		Dim v_intFIR As Short
		Dim v_strInvNo As String
		Dim v_strMessage As String
		Dim v_strQBID, v_strQBShortName As Object
		Dim v_intTotalColNo As Short
		
		
		' A row of 0 means start at the first data row. r_intRow is ByRef, so the caller sees the
		' change.
		If r_intRow = 0 Then
			
			r_intRow = 1
			v_intTotalColNo = Val(GetDTValue(r_tblA, 0, 0))
			
		End If
		
		
		' this is preprocessing, don't try to do everything we need to, just find out if there
		' are any issues that would preclude the import, and then fix just those.
		
		' first pass, check that the customer exists and the contact, and the employee
		' for all lines of the invoice
		
		
		v_strInvNo = GetDTValue(r_tblA, "<RefNumber>", r_intRow)
      m_txtProgress.Text = ProcDisplay() & "Preprocessing invoice # " & v_strInvNo
      Application.DoEvents()
		
		v_strQBID = GetDTValue(r_tblA, "<CustomerRef><ListID>", r_intRow)
		v_strQBShortName = GetDTValue(r_tblA, "<CustomerRef><FullName>", r_intRow)
		Dim v_strProjectOnly As String = ""
		If fnImportJobsAsAssoc() Then
			' With jobs imported as associates, a "Customer:Job" name is kept whole so the warning
			' can name the job.
			If InStr(v_strQBShortName, ":") > 0 Then
				v_strProjectOnly = v_strQBShortName
			End If
		End If
		' Only the part before the first colon is kept. Appending ":" keeps names with no colon
		' whole. For example, "Cust:Job1" becomes "Cust".
		v_strQBShortName = VB.Left(v_strQBShortName, InStr(v_strQBShortName & ":", ":") - 1)
		v_lngMaxContacts = IsQBPersonInContacts(v_strQBID, v_strQBShortName, 0, "", (v_strProjectOnly > ""))
		' The name is matched with spaces around it, so each missing customer is reported only
		' once.
		If v_lngMaxContacts = 0 And InStr(m_strWhatsWrong, " " & v_strQBShortName & " ") = 0 Then
			' didn't match a customer, so invalid import unless a customer is created.
			m_blnGoodImport = False
         m_strWhatsWrong = m_strWhatsWrong & "Need to Import QB customer " & v_strQBShortName & " into Results" & vbNewLine
			If v_strProjectOnly <> "" Then
				m_strWhatsWrong = m_strWhatsWrong & " or maybe customer/job: " & v_strProjectOnly
			End If
		End If
		
		' Detail rows run from the row after the header to r_intEndRow. With the default end row
		' of 0, no products are checked.
		For v_intFIR = r_intRow + 1 To r_intEndRow
			v_strQBID = GetDTValue(r_tblA, "<ItemRef><ListID>", v_intFIR)
			v_strQBShortName = Trim(GetDTValue(r_tblA, "<ItemRef><FullName>", v_intFIR))
			v_strQBShortName = ShortenProdName(v_strQBShortName)
			
			' only need to check invliues once.
			If InStr(m_strWhatsWrong, v_strQBShortName) < 3 And Len(v_strQBShortName) > 0 Then
				v_lngMaxContacts = IsQBItemInProducts(v_strQBID, v_strQBShortName, "", Nothing)
				If v_lngMaxContacts = 0 Then
					' didn't match an item.
					If InStr(UCase(v_strQBShortName), "SUBTOTAL") = 0 Or GetDTValue(r_tblA, "<ItemRef><Quantity>", v_intFIR) <> "" Then
						m_blnGoodImport = False
                  m_strWhatsWrong = m_strWhatsWrong & "Need to import QB Product " & v_strQBShortName & " into Results" & vbNewLine
					End If
				End If
			End If
		Next v_intFIR
		' and also check the terms
		
		v_strQBFN = GetDTValue(r_tblA, "<TermsRef><FullName>", r_intRow)
		v_strQBTop = GetDTValue(r_tblA, "<TermsRef><ListID>", r_intRow)
		If v_strQBFN <> "" And InStr(m_strWhatsWrong, v_strQBFN) < 3 Then
			v_strMessage = IsQBTermInInvoiceTerms(v_strQBFN, v_strQBTop)
			If v_strMessage = "" Then
				m_blnGoodImport = False
            m_strWhatsWrong = m_strWhatsWrong & "Create and Match an Invoice Term in Results: " & v_strQBFN & " for Invoice # " & v_strInvNo & vbNewLine
			End If
		End If
		
		' and also check the salesrep
		
		v_strQBFN = GetDTValue(r_tblA, "<SalesRepRef><FullName>", r_intRow)
		
		If v_strQBFN <> "" And InStr(m_strWhatsWrong, v_strQBFN) < 3 Then
			v_strQBTop = GetDTValue(r_tblA, "<SalesRepRef><ListID>", r_intRow)
			v_strMessage = IsQBSalesRepIDInSecUsers(v_strQBTop, "")
			If v_strMessage = "" Then
				m_blnGoodImport = False
            m_strWhatsWrong = m_strWhatsWrong & "Need to match a Results Sales Rep to: " & v_strQBFN & " for Invoice # " & v_strInvNo & vbNewLine
			End If
			
		End If
		
	End Sub
#End Region 

   Private Sub QBIImportInvoicesForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

      g_blnExitClicked = False
      Me.Icon = ImportForm.Icon
      ' g_strImportWhat set here selects the import for the routines that read it. Any value not
      ' matched falls through to invoices and sales receipts.
      If m_strDoWhat = "SalesOrder" Then
         lblTitle.Text = "Import QuickBooks Sales Orders"
         g_strImportWhat = "SalesOrder"
         M_strImportType = "Sales Orders"
         Me.Text = "QBI Import Sales Orders"
      ElseIf m_strDoWhat = "PurchaseOrder" Then
         lblTitle.Text = "Import QuickBooks Purchase Orders"
         g_strImportWhat = "PurchaseOrder"
         M_strImportType = "Purchase Orders"
         Me.Text = "QBI Import Purchase Orders"
      ElseIf m_strDoWhat = "DORLEDEXDisb" Then
         lblTitle.Text = "Import DORLEDEX Disbursements"
         g_strImportWhat = "DORLEDEXDisb"
         M_strImportType = "DORLEDEX Disbursements"
			Me.Text = "QBI Import DORLEDEX Disbursements"
			frmPreProc.Visible = False
		Else
			lblTitle.Text = "Import QuickBooks Invoices and Sales Receipts"
			g_strImportWhat = "Invoice"
         M_strImportType = "Invoices"
      End If
      dtmLastImport.Value = GetLastDateImport()

      cmdViewLog.Visible = False
      cmdDetailLog.Visible = False
      txtProgress.Visible = False
      lblProgressLbl.Visible = False
      ' make the end date five years out so there is no end date
      dtmEndDate.Value = DateAdd(DateInterval.Year, 5, Now)

      lblOnlyContactIDs.Visible = (GetIniParam("[QBI]", "QBI_OneContactOnly", "N") = "Y") Or (fnDMATesting())
      txtOnlyContactIDs.Visible = lblOnlyContactIDs.Visible
      Dim OneDayTest As Boolean
      OneDayTest = GetIniParam("[QBI]", "OneDayTest", "N") = "Y"

		If fnImportJobsAsProjects() Then
			cbJobsToProjects.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			cbJobsToProjects.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If g_intAccountingProgram = 1 Then
			lblTitle.Text = "QBOE: " & lblTitle.Text
		End If

      ' In an all-import or an automatic single-contact run, the form shows itself and skips
      ' preprocessing. It then runs the import and closes with no user input.
      If g_blnDoingAll Or m_intAutoContactID > 0 Then
         Me.Show()
         cbPreprocess.CheckState = System.Windows.Forms.CheckState.Unchecked
         ' Only the invoice import uses the shared all-invoice start date.
         If m_strDoWhat.ToUpper = "INVOICE" Then
            dtmLastImport.Value = g_dteAllInvoiceDate
         End If
         Call cmdBegin_Click(cmdBegin, New System.EventArgs())
         Me.Close()
      End If
	End Sub
	
#Region "UpdateProductsModifiedDetail"
	''' <summary>
	''' The table number must agree with the domain: 45 for invoices, 123 for sales orders and 125
	''' for purchase orders. The prefix test also matches "SalesOrderDet" and "PurchaseOrderDet".
	''' </summary>
	Public Sub UpdateProductsModifiedDetail(ByRef l_objSW As TorviLin.clsSW, ByVal l_lngDetailId As Integer, ByVal v_strImportWhat As Object)
		Dim v_strProdTable As String
		Dim v_intProdTable As Integer
		
		v_strProdTable = ""
		v_intProdTable = 45
		
		If VB.Left(v_strImportWhat, 10) = "SalesOrder" Then
			v_strProdTable = "Sales"
			v_intProdTable = 123
		ElseIf VB.Left(v_strImportWhat, 13) = "PurchaseOrder" Then 
			v_strProdTable = "Purchase"
			v_intProdTable = 125
		End If
		
		LoadNewDetailsArraySet(l_objSW, l_lngDetailId, Nothing, v_strProdTable)
		
      SWJustAfterSave(v_intProdTable, l_objSW, "ADD")

   End Sub
#End Region 
	
	
#Region "UpdateProductsNewDetail"
	''' <summary>
	''' The old detail values are zeroed so the after-save hook counts the whole new line as added.
	''' Returns whether the new detail has an ordered date.
	''' </summary>
	Public Function UpdateProductsNewDetail(ByVal l_lngNewDetailID As Integer, ByVal v_strImportWhat As String) As Boolean
		Dim l_objSW As TorviLin.clsSW
		Dim v_strOrdersTable As String
		Dim v_intOrdersTableNo As Short
		
		l_objSW = New TorviLin.clsSW
		v_strOrdersTable = ""

		v_intOrdersTableNo = 45
		If VB.Left(v_strImportWhat, 10) = "SalesOrder" Then
			v_strOrdersTable = "Sales"
			v_intOrdersTableNo = 123
		End If
		If VB.Left(v_strImportWhat, 13) = "PurchaseOrder" Then
			v_strOrdersTable = "Purchase"
			v_intOrdersTableNo = 125
		End If
		
		LoadNewDetailsArraySet(l_objSW, l_lngNewDetailID, Nothing, v_strOrdersTable)
		ZeroOldDetailsArraySet(l_objSW)
		
      SWJustAfterSave(v_intOrdersTableNo, l_objSW, "ADD")
      Return Not IsDBNull(l_objSW.Fields("ordereddate").value)

	End Function
#End Region 

   ''' <summary>
   ''' The tracking number is read from a "[#...]" tag in the memo, or from "[...]" when isLanroVio
   ''' is set. For example, "Ship [#AB123] now" stores "AB123". Returns True only when an update was
   ''' issued.
   ''' </summary>
   Public Function UpdateTrackingNumber(ByVal v_lngInvNo As Integer, ByVal v_strMemo As String) As Boolean
      Dim v_intStartSpot As Integer
      Dim v_strTrackingNo, v_strSQL As String
      Dim v_strIndicator As String
      v_strIndicator = IIf(isLanroVio, "", "#")
      UpdateTrackingNumber = False
      v_intStartSpot = InStr(v_strMemo, "[" & v_strIndicator)
      ' Nothing is written unless the invoice ID is positive and the tag is present.
      If v_lngInvNo > 0 And v_intStartSpot > 0 Then
         v_strTrackingNo = Trim(Mid(v_strMemo, v_intStartSpot + 1 + Len(v_strIndicator)))
         ' A "]" is appended so that a tag with no closing bracket takes the rest of the memo.
         v_intStartSpot = InStr(v_strTrackingNo & "]", "]") - 1
         ' A tracking number of one character or less is not stored.
         If v_intStartSpot > 1 Then
            v_strTrackingNo = VB.Left(v_strTrackingNo, v_intStartSpot)
            v_strSQL = "Update Results_Orders set ShipTrackingNumber = " & SQLString(v_strTrackingNo)
            v_strSQL = v_strSQL & " WHERE InvoiceID = " & v_lngInvNo
            CommonDB.ExecuteSQL(v_strSQL)
            Call LogMe(v_strSQL, 451)
            Call LogMe(v_strSQL, 7)
            Call LogMe(v_strSQL, 400 + g_intDoingWhat)
            UpdateTrackingNumber = True
         End If
      End If
   End Function

   ' Miscellaneous functions here because the functions that I wanted to use in other places
   ' are in this file.
   Private m_blnImportJobsAsAssoc As Boolean
   Private m_blnImportJobsAsAssocRead As Boolean
   ''' <summary>
   ''' The setting is read once and cached, and passing True rereads it. It is always False unless
   ''' g_intAccountingProgram is 0.
   ''' </summary>
   Public Function fnImportJobsAsAssoc(Optional ByVal v_blnReset As Boolean = False) As Boolean
      If m_blnImportJobsAsAssocRead = False Or v_blnReset Then
         '+++ You can isolate running in Single Entry by changing this.
         m_blnImportJobsAsAssocRead = True
         m_blnImportJobsAsAssoc = g_intAccountingProgram = 0 AndAlso GetIniCheckboxBoolean("ImportJobsAsAssociates", False)
      End If
      fnImportJobsAsAssoc = m_blnImportJobsAsAssoc
   End Function

   Private m_blnJobsAreContacts As Boolean
   Private m_blnJobsAreContactsRead As Boolean
   ''' <summary>
   ''' This follows the same cached pattern for the QBI_JobsAreContacts setting.
   ''' </summary>
   Public Function fnJobsAreContacts(Optional ByVal v_blnReset As Boolean = False) As Boolean
      If m_blnJobsAreContactsRead = False Or v_blnReset Then
         '+++ You can isolate running in Single Entry by changing this.
         m_blnJobsAreContactsRead = True
         m_blnJobsAreContacts = g_intAccountingProgram = 0 AndAlso GetIniCheckboxBoolean("QBI_JobsAreContacts", False)
      End If
      fnJobsAreContacts = m_blnJobsAreContacts
   End Function

   Private m_blnImportJobsAsProjects As Boolean
   Private m_blnImportJobsAsProjectsRead As Boolean
   ''' <summary>
   ''' This follows the same cached pattern for the QBI_ProjToJob setting.
   ''' </summary>
   Public Function fnImportJobsAsProjects(Optional ByVal v_blnReset As Boolean = False) As Boolean
      If m_blnImportJobsAsProjectsRead = False Or v_blnReset Then
         '+++ You can isolate running in Single Entry by changing this.
         m_blnImportJobsAsProjectsRead = True
         m_blnImportJobsAsProjects = g_intAccountingProgram = 0 AndAlso GetIniCheckboxBoolean("QBI_ProjToJob", False)
      End If
      fnImportJobsAsProjects = m_blnImportJobsAsProjects
   End Function

End Class
