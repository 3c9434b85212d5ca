#Region "Imports"
Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#End Region

Partial Friend Class QBIConfigOptionsForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' r_strFillWhat is "Customer", "Vendor", "Employee" or the same prefixed by "Inactive" with a
	''' short form ("InactiveCust"). Only its first type letter and the Inactive prefix are used.
	''' </summary>
	Public Sub FillADefaultContactType(ByRef r_cboA As System.Windows.Forms.ComboBox, ByRef r_strFillWhat As String)
		'Read the current INI
		'Get A list of all the Customer/Vendor/Employee/Inactive Customer/Inactive Vendor/Inactive Employee/Contacts from Results
		'Fill the combo with these contacts
		'Mark the one (With TYPE in parentheses in the combo entry) that was default-loaded as selected in the combo

		Dim strIniParm As String				' INI Parameter
		Dim strContactList1 As String				' The list of Contact Data from the DAO
		Dim strContactType As String				' Customer/Vendor/Employee
		Dim varContactList2 As Object = Nothing					' An Array of Contact Data
		Dim blnOK As Boolean					' Return from function
		Dim intA As Short
		Dim intStartA As Short
		Dim strDfltContact As String				' What contact was loaded from .ini file
		Dim blnContactSet As Boolean				' A Flag - true if get a contact, Flase if not.
		Dim blnInactive As Boolean				' Is this a Customer/Vendor/Employee or an Inactive Customer/Vendor/Employee
		Dim strDfltPrefix As String				' Used for the default for Inactive Customer/Vendor/Employee

		' For example, "InactiveCust" reads key QBI_DefaultInactiveCustImportContactType.
		strIniParm = "QBI_Default" & r_strFillWhat & "ImportContactType"

		strDfltContact = QBIIni.GetIniParam("[QBI]", strIniParm, "")

		If Microsoft.VisualBasic.Left(r_strFillWhat, 8) = "Inactive" Then
			' The letter after the 8-character prefix gives the type: "InactiveVend" gives "V".
			strContactType = Mid(r_strFillWhat, 9, 1)
			blnInactive = True
		Else
			strContactType = Microsoft.VisualBasic.Left(r_strFillWhat, 1)
			blnInactive = False
		End If

		blnOK = QBIDAO.GetContactTypes(strContactType, varContactList2, blnInactive)
		r_cboA.Items.Clear()
		If IsArray(varContactList2) Then
			For intA = 0 To UBound(varContactList2)
				' Columns 1 and 2 hold code and description. Entries read "code - description".
				r_cboA.Items.Add(varContactList2(intA, 1) & " - " & varContactList2(intA, 2))

				' The INI stores only the code, so the matching description is appended to rebuild
				' the exact combo entry text. With no match, the combo text is not set here.
				If varContactList2(intA, 1) = strDfltContact Then
					blnContactSet = True
					strDfltContact = strDfltContact & " - " & varContactList2(intA, 2)
				End If
			Next intA
		End If

		If blnContactSet Then
			r_cboA.Text = strDfltContact
		End If

	End Sub

	Public Sub FillAssociateContactType(ByRef r_cboA As System.Windows.Forms.ComboBox)
		'Read the current INI
		'Get A list of all the Customer/Vendor/Employee/Inactive Customer/Inactive Vendor/Inactive Employee/Contacts from Results
		'Fill the combo with these contacts
		'Mark the one (With TYPE in parentheses in the combo entry) that was default-loaded as selected in the combo

		Dim strContactList1 As String				' The list of Contact Data from the DAO
		Dim varContactList2 As Object = Nothing					' An Array of Contact Data
		Dim intA As Short
		Dim intStartA As Short
		Dim strDfltContact As String				' What contact was loaded from .ini file
		Dim blnContactSet As Boolean				' A Flag - true if get a contact, Flase if not.
		Dim strSQL As String

		strDfltContact = QBIIni.GetIniParam("[QBI]", "QBI_DefaultAssociateImportContactType", "")

		strSQL = "Select Code, Description from Lookup_ContactAssociateTypes order by Code"
		Program.CommonDB.OpenSQL(strSQL, varContactList2, Nothing, False)

		r_cboA.Items.Clear()
		If IsArray(varContactList2) Then
			For intA = 0 To UBound(varContactList2)
				' This query returns Code and Description as columns 0 and 1, unlike the DAO array
				' used for contact types.
				r_cboA.Items.Add(varContactList2(intA, 0) & " - " & varContactList2(intA, 1))
				If varContactList2(intA, 0) = strDfltContact Then
					blnContactSet = True
					strDfltContact = strDfltContact & " - " & varContactList2(intA, 1)
				End If
			Next intA
		End If

		If blnContactSet Then
			r_cboA.Text = strDfltContact
		End If

	End Sub

	Public Sub FillBothDefaultContactTypes()
		' Initialize the controls holding the name of the Default Contact
		' and the name of the default Contact For Inactive customers
		' this includes Customer, Vendor, Employee, & Each Inactive
		' As well as Associate Type

		FillADefaultContactType(cboDfltCustCon, "Customer")
		FillADefaultContactType(cboDfltCustIACon, "InactiveCust")
		FillADefaultContactType(cboDfltVendCon, "Vendor")
		FillADefaultContactType(cboDfltVendIACon, "InactiveVend")
		FillADefaultContactType(cboDfltEmplCon, "Employee")
		FillADefaultContactType(cboDfltEmplIACon, "InactiveEmpl")

		FillAssociateContactType(cboDfltAssocType)
		m_ToolTip1.SetToolTip(cboDfltAssocType, "Default Associate Type when QB jobs are imported as associates")

	End Sub

	''' <summary>
	''' The table keeps the account count in row 0, column 0, with accounts in rows 1 to N. Items
	''' are appended, not cleared. The combo text is taken from the INI even when it matches no
	''' item. The Tag keeps the INI key the value came from.
	''' </summary>
	Public Sub FillCombo(ByRef r_cboA As System.Windows.Forms.ComboBox, ByRef r_tblA As DataTable, ByVal r_strIniParm As String, Optional ByVal o_blnTopLevelOnly As Boolean = False)
		Dim intCol_FullName As Short
		Dim intCol_Sublevel As Integer
		Dim intNumAccounts As Short
		Dim intA As Short
		Dim blnQBTypeSet As Boolean
		Dim intStartA As Short
		Dim r_strQBType As String					' As Recieved from the .ini file

		intCol_FullName = QBIDataTable.WhatCol3(r_tblA, "<FullName>", True)

		If o_blnTopLevelOnly Then
			intCol_Sublevel = QBIDataTable.WhatCol3(r_tblA, "<Sublevel>", True)
		End If

		' A table without a FullName column has its count forced to "0". No items are added, but
		' the INI text and Tag are still set.
		If intCol_FullName = 0 Then
			QBIDataTable.StoreInDT(0, 0, "0", r_tblA)
		End If

		' Val gives 0 for non-numeric text, so no rows are listed.
		intNumAccounts = Val(QBIDataTable.GetDTValue(r_tblA, 0, 0))

		For intA = 1 To intNumAccounts
			' OrElse means the Sublevel column is read only in top-level mode, where only rows
			' with Sublevel 0 are listed.
			If Not o_blnTopLevelOnly OrElse Val(QBIDataTable.GetDTValue(r_tblA, intCol_Sublevel, intA)) = 0 Then
				r_cboA.Items.Add(QBIDataTable.GetDTValue(r_tblA, intCol_FullName, intA))
			End If
		Next intA
		r_cboA.Text = QBIIni.GetIniParam("[QBI]", r_strIniParm, "")
		r_cboA.Tag = r_strIniParm

	End Sub

	Private Sub grdConType_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

	End Sub

	Private Sub HelpButton_Clicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
		SWUtilities.ResultsHelp(Me)
	End Sub

	Public Sub LoadAllConfigDatesAndQBFile()
		' Doesn't need anything from QB

		Dim strCntlName As String, strOldImportWhat As String

		' GetLastDateImport reads g_strImportWhat, so the global is switched before each call and
		' restored at the end. If a call throws, the global stays changed.
		strOldImportWhat = g_strImportWhat
		g_strImportWhat = "Customer"
		dtmLastImpCust.Value = QBIMain.GetLastDateImport
		dtmLastImpCust.Tag = "QBI_LastCustomerImportDate"

		g_strImportWhat = "Vendor"
		dtmLastImpVend.Value = QBIMain.GetLastDateImport
		dtmLastImpVend.Tag = "QBI_LastVendorImportDate"

		g_strImportWhat = "Employee"
		dtmLastImpEmpl.Value = QBIMain.GetLastDateImport
		dtmLastImpEmpl.Tag = "QBI_LastEmployeeImportDate"

		g_strImportWhat = "ProjCost"
		dtmLastImpProjCost.Value = QBIMain.GetLastDateImport
		dtmLastImpProjCost.Tag = "QBI_LastProjCostImportDate"
		g_strImportWhat = strOldImportWhat

		' Dates
		strCntlName = "QBI_LastCustVendExportDate"
		' CDate throws if the INI holds text that is not a date.
		dtmLastCVExp.Value = CDate(QBIIni.GetIniParam("[QBI]", strCntlName, "1980/01/01"))
		dtmLastCVExp.Tag = strCntlName

		strCntlName = "QBI_LastPaymentExportDate"
		dtmLastPayExp.Value = CDate(QBIIni.GetIniParam("[QBI]", strCntlName, "1980/01/01"))
		dtmLastPayExp.Tag = strCntlName

		' Set the QickBooks Computer File Name, if any
		txtChgQBCompFile.Text = g_strQBDataFile


		strCntlName = "QB_ClosedOn"
		' The fallback falls in 1980, so a missing key leaves the control's value unchanged. Only
		' years after 1980 are applied.
		Dim dtmA As Date = CDate(QBIIni.GetIniParam("[QBI]", strCntlName, "1980/01/02"))
		If Year(dtmA) > 1980 Then
			dtmQBClosedOn.Value = dtmA
		End If

		dtmQBClosedOn.Tag = strCntlName

		' A 1980 year means no closing date, shown as empty text.
		If Year(dtmQBClosedOn.Value) = 1980 Then
			dtmQBClosedOn.Text = ""
		End If

		If Program.Sys.Configuration.Country = "UK" Then
			cboCountry.Text = "UK or Canada"
		Else
			cboCountry.Text = "US"
		End If

		strCntlName = "QBI_QBWriteBack"
		QBIGlobals.SetCheckboxFromIni(chkQBWriteBack, "QBI_QBWriteBack", IIf(Program.Sys.LIC_IsDemo, "N", "N"))

		QBIGlobals.SetCheckboxFromIni(chkJobsAsAssoc, "ImportJobsAsAssociates", "N")
		QBIGlobals.SetCheckboxFromIni(chkJobsAsProj, "ImportJobsAsProjects", "N")
		'2010 QB Project Export
		QBIGlobals.SetCheckboxFromIni(chkExpSlsOpAsJob, "ExpSlsOpAsJob", "Y")
		QBIGlobals.SetRadioButtonFromIni(rbSOImpAllAsProj, "SOImpAllAsProj", "N")
		QBIGlobals.SetRadioButtonFromIni(rbSOImpInvAsProj, "SOImpInvAsProj", "N")
		QBIGlobals.SetRadioButtonFromIni(rbSOImpNoInvAsSO, "SOImpNoInvAsSO", "Y")
		QBIGlobals.SetCheckboxFromIni(chkLongProjNames, "Use80CharProjectCode", "Y")
		QBIGlobals.SetCheckboxFromIni(chkValidateTypeOppQuote, "ValidateTypeOppQuote", "N")
		QBIGlobals.SetCheckboxFromIni(chkValidateTypePO, "ValidateTypePO", "Y")
		QBIGlobals.SetCheckboxFromIni(chkValidateTypeProjSlsOrdInv, "ValidateTypeProjSlsOrdInv", "Y")

		QBIGlobals.SetCheckboxFromIni(chkDoVendorHours, "QBI_ExTimesheetDoVendorHours", "Y")

		'2.13 Changes:: Add Project to Job export
		QBIGlobals.SetCheckboxFromIni(chkProjToJob, "QBI_ProjToJob", "N")
		' This overwrites the QBI_ProjToJob value just loaded, so the box always mirrors
		' chkJobsAsProj. It must run after chkJobsAsProj is set.
		chkProjToJob.CheckState = chkJobsAsProj.CheckState

		grpSlsOpJob.Enabled = chkJobsAsProj.Checked

		'2.16RC5:: Add RepToClass checkbox config option
		QBIGlobals.SetCheckboxFromIni(chkRepToClass, "QBI_RepToClass", "N")
		'2.17
		QBIGlobals.SetCheckboxFromIni(chkEstimateImportInactive, "EstimateImportInactive", "Y")

		' Unchecked converts to False. Both Checked and Indeterminate convert to True.
		cboDfltAssocType.Enabled = (chkJobsAsAssoc.CheckState)

		QBIGlobals.SetCheckboxFromIni(chkContExpTerms, "ExportContactTerms", "N")
		QBIGlobals.SetCheckboxFromIni(chkContExpSalesRep, "ExportContactSalesRep", "N")
		QBIGlobals.SetCheckboxFromIni(chkContExpUpdateName, "ExportContactUpdateName", "Y")

		'Changes:: Set this option to By ID from CRM. Users can alter it in config options
		QBIGlobals.SetCheckboxFromIni(chkExpContIDtoAcctNo, "QBI_ExportIDtoAcctNo", "N")


		' Customer sync defaults to "Y" only when both the last customer/vendor export and the
		' last customer import are before 2000. For example, both still at the 1980 default give
		' "Y", while a later import gives "N". This must run after both date controls are loaded.
		Dim strDefault As String = IIf(Year(dtmLastCVExp.Value) < 2000 And Year(dtmLastImpCust.Value) < 2000, "Y", "N")

		QBIGlobals.SetCheckboxFromIni(chkCustExtSynch, "QBI_13CustSynch", strDefault)
		QBIGlobals.SetCheckboxFromIni(chkInvExpNoTaxes, "QBI_ExpInvNoTaxInfo", "N")

		'2.22.5 Truncate the fields
		chkLimitFieldLengths.Checked = Program.Sys.Configuration.LimitFieldContentsToQuickBooksMaxSize = "Y"

		QBIGlobals.SetCheckboxFromIni(chkClassToClass, "QBI_ClassToClass", "N")
		QBIGlobals.SetCheckboxFromIni(chkModAddDel, "QBI_ModAllowAddDel", "N")
		QBIGlobals.SetCheckboxFromIni(chkPriceLevels, "QBI_UsePriceLevels", "N")

		' When Program.isLanroVio is true, price levels are forced on and locked, whatever the INI
		' says.
		If Program.isLanroVio Then
			chkPriceLevels.Checked = True
			chkPriceLevels.Enabled = False
		End If

		QBIGlobals.SetCheckboxFromIni(chkImportContactNotes, "QBI_ImportNotes", "N")
		QBIGlobals.SetCheckboxFromIni(chkExportContactNotes, "QBI_ExportNotes", "N")

		'Hotfix:: PaySys Number - 11319
		QBIGlobals.SetCheckboxFromIni(chkNoCustomerModifyOnExport, "NoCustomerModifyOnExport", "N")
		QBIGlobals.SetCheckboxFromIni(chkNoCustomerModifyOnImport, "NoCustomerModifyOnImport", "N")

		'Job Cost
		QBIGlobals.SetCheckboxFromIni(chkProjCostFieldsReadOnly, "JobCostFieldsReadOnly", "N")
		QBIGlobals.SetCheckboxFromIni(chkProjCostFillBilledToDate, "JobCostFillBilledToDate", "Y")
		QBIGlobals.SetCheckboxFromIni(chkProjCostFillPaidToDate, "JobCostFillPaidToDate", "N")
		QBIGlobals.SetCheckboxFromIni(chkProjCostSubLaborFromMaterial, "JobCostSubLaborFromMaterial", "Y")
		QBIGlobals.SetCheckboxFromIni(chkProjCostSubLaborFromOther, "JobCostSubLaborFromOther", "N")
		QBIGlobals.SetCheckboxFromIni(chkProjCostFillContAmtWTotalInc, "JobCostContractAmtFromTotalIncome", "N")

	End Sub

	''' <summary>
	''' Returns False only when the income-account query fails, and then before any combo is filled.
	''' Results of the later queries are not checked, so the final return is always True.
	''' </summary>
	Public Function LoadAllQBIInvAccounts() As Boolean

		Dim strFilterList(,) As String					' a 2-D array that has the XML input parameters
		Dim tblAccounts As New System.Data.DataTable		' The Accounts read from Quickbooks
		Dim bGotAccounts As Boolean						' Flag if got Accounts for a particular QB Type or not
		Dim intResAcct As Short
		Dim intQBAcct As Short
		Dim blnQBTypeSet As Boolean
		Dim intListID As Short
		' Get the Item List  1-QBItems.txt ->R-ItemList.xml

		ReDim strFilterList(10, 1)
		intResAcct = 0
		intQBAcct = 0
		intListID = 0
		' 1. Sevice 
		'Get All Service Income Accounts
		strFilterList(1, 1) = "Income"
		strFilterList(2, 1) = "OtherIncome"

		' Filter rows 1 to 9 of column 1 hold QuickBooks account types. Empty rows are left out of
		' the list sent to the query.
		bGotAccounts = QBIDataTable.GetQBInfo3("AccountQryByType.txt", strFilterList, tblAccounts, False)

		' If No Income Accounts Found
		If bGotAccounts = False Then
			' Exit the function
			Return False
		End If
		'Set the Service Income Account from this Datatable
		FillCombo(_cboQBAcct_1, tblAccounts, "QBI_ServiceIncomeAcct", False)

		FillCombo(_cboQBAcct_4, tblAccounts, "QBI_InventoryIncomeAcct", False)

		'Set the Non Inventory Income Account from this Datatable
		FillCombo(_cboQBAcct_7, tblAccounts, "QBI_NonInventoryIncomeAcct", False)

		'Set the Other Charge Income Account from this Datatable
		FillCombo(_cboQBAcct_10, tblAccounts, "QBI_OtherChargeIncomeAcct", False)


		' 5. PO
		'5. Get Expense Accounts

		strFilterList(1, 1) = "Expense"
		strFilterList(2, 1) = "OtherExpense"
		strFilterList(3, 1) = "CostOfGoodsSold"
		strFilterList(4, 1) = "Bank"

		QBIDataTable.GetQBInfo3("AccountQryByType.txt", strFilterList, tblAccounts, False)

		'Set the Service Expense Account from this Datatable
		FillCombo(_cboQBAcct_2, tblAccounts, "QBI_ServiceExpenseAcct", False)

		'4. Get the Non Inventory Expense Accounts
		'Set the Non Inventory Expense Account from this Datatable
		FillCombo(_cboQBAcct_8, tblAccounts, "QBI_NonInventoryExpenseAcct", False)
		'5. Get the Other Charge Expense Accounts
		'Set the Other Charge Expense Account from this Datatable
		FillCombo(_cboQBAcct_11, tblAccounts, "QBI_OtherChargeExpenseAcct", False)

		' Filter rows keep their values from one query to the next, so rows left over from the
		' four-type expense query are blanked here. Without this, the later queries would still
		' send Expense-query types.
		strFilterList(3, 1) = ""
		strFilterList(4, 1) = ""


		' 2. Inventory
		'Get the Inventory Expense Account Lists
		' Remove the Expense Line of the filter and assign the Cost of Goods Sold
		strFilterList(1, 1) = "CostOfGoodsSold"
		' Row 2 of the filter still holds "OtherExpense" from the previous query, so this query
		' asks for CostOfGoodsSold and OtherExpense accounts, not CostOfGoodsSold alone.
		QBIDataTable.GetQBInfo3("AccountQryByType.txt", strFilterList, tblAccounts, False)
		'Set the Inventory Expense Account from this Datatable
		FillCombo(_cboQBAcct_5, tblAccounts, "QBI_InventoryExpenseAcct", False)


		'3. FN:AssetAccount:Get the Inventory Asset Account Lists
		'Remove the Cost of Goods Sold Line and replace it with Other Current Asset
		strFilterList(1, 1) = "OtherCurrentAsset"
		strFilterList(2, 1) = "FixedAsset"
		strFilterList(3, 1) = "OtherAsset"
		QBIDataTable.GetQBInfo3("AccountQryByType.txt", strFilterList, tblAccounts, False)
		'Set the Inventory Asset Account from this Datatable
		FillCombo(_cboQBAcct_6, tblAccounts, "QBI_InventoryAssetAcct", False)

		'6. Invoice: Discount Account
		strFilterList(1, 1) = "Income"
		strFilterList(2, 1) = "Expense"
		strFilterList(3, 1) = "OtherIncome"
		strFilterList(4, 1) = "OtherExpense"
		'Discount Income Account
		QBIDataTable.GetQBInfo3("AccountQryByType.txt", strFilterList, tblAccounts, False)
		'Set the Discount Income Account from this Datatable
		FillCombo(_cboQBAcct_13, tblAccounts, "QBI_DiscountIncomeAcct", False)

		'Quant Adj Acct
		strFilterList(1, 1) = "Income"
		strFilterList(2, 1) = "Expense"
		strFilterList(3, 1) = "OtherIncome"
		strFilterList(4, 1) = "OtherExpense"
		strFilterList(5, 1) = "Bank"
		strFilterList(6, 1) = "OtherAsset" 'Begin - 11366
		strFilterList(7, 1) = "Equity"
		strFilterList(8, 1) = "FixedAsset"
		strFilterList(9, 1) = "CostOfGoodsSold" 'End - 11366
		' Rows 5 to 9 are set only for this last query, so no later query is affected by them.
		QBIDataTable.GetQBInfo3("AccountQryByType.txt", strFilterList, tblAccounts, False)
		FillCombo(_cboQBAcct_14, tblAccounts, "QBI_QuanitytAdjustmentAcct", False)

		Return bGotAccounts

	End Function

	Public Sub LoadARAccounts()

		Dim strFilterList(,) As String					' a 2-D array that has the XML input parameters
		Dim tblAccounts As New System.Data.DataTable		' The Accounts read from Quickbooks
		Dim bGotAccounts As Boolean						' Flag if got Accounts for a particular QB Type or not
		Dim strARAcctListID As String

		' The filter list is passed empty to the AR account query.
		ReDim strFilterList(1, 1)
		strARAcctListID = QBIIni.GetIniParam("[QBI]", "QBI_ARAccountListID", "")

		Dim intStartA As Short = -1

		'Account Query 
		Dim strXMLFileName As String = QBIGlobals.g_strThisPath & "XML\ARAccountQry.txt"
		QBIXML.LoadFileIntoRequest(strXMLFileName, strFilterList)

		'Read the XML into the Table
		QBIXML.ProcessXmlRequest()

		'Parse the Table into the Datatable 'Unique values
		QBIDataTable.ParseXMLQuery3(tblAccounts, "", False)

		Dim intlistIDCol As Short
		Dim intfullNameCol As Short
		Dim intA As Short
		Dim intNumAccounts As Short

		cboARAccount.Items.Clear()

		intfullNameCol = QBIDataTable.WhatCol3(tblAccounts, "<FullName>", False)
		intlistIDCol = QBIDataTable.WhatCol3(tblAccounts, "<ListID>", False)
		intNumAccounts = Val(QBIDataTable.GetDTValue(tblAccounts, 0, 0))

		'Data is unique!
		For intA = 1 To intNumAccounts
			cboARAccount.Items.Add(QBIDataTable.GetDTValue(tblAccounts, intfullNameCol, intA))
			' Each account appends "|index|ListID|" to the Tag, with a zero-based index, e.g.
			' "|0|L1||1|L2|". The subtraction binds tighter than &, so the index is computed
			' first. The Tag is never cleared, so calling this again appends to the old pairs.
			cboARAccount.Tag = cboARAccount.Tag & "|" & intA - 1 & "|" & QBIDataTable.GetDTValue(tblAccounts, intlistIDCol, intA) & "|"
			If QBIDataTable.GetDTValue(tblAccounts, intlistIDCol, intA) = strARAcctListID Then
				intStartA = intA - 1
			End If
		Next intA

		' -1 means the saved ListID was not found, so the combo is blanked. With duplicate
		' ListIDs, the last match wins.
		If intStartA >= 0 Then 'Account found. Set it to that
			cboARAccount.Text = VB6.GetItemString(cboARAccount, intStartA)
		Else
			cboARAccount.Text = ""
		End If

	End Sub

	Public Sub LoadInvConfigDatesPlus()

		Dim strCntlName As String
		Dim strFilterList(,) As String					' a 2-D array that has the XML input parameters
		Dim tblDisc As New System.Data.DataTable
		Dim intDiscListID As Short

		ReDim strFilterList(1, 2)
		' Dates
		strCntlName = "QBI_LastInvoiceExportDate"
		dtmLastInvExp.Value = CDate(QBIIni.GetIniParam("[QBI]", strCntlName, "1980/01/01"))
		dtmLastInvExp.Tag = strCntlName

		strCntlName = "QBI_LastInvoiceImportDate"
		dtmLastInvImp.Value = CDate(QBIIni.GetIniParam("[QBI]", strCntlName, "1980/01/01"))
		dtmLastInvImp.Tag = strCntlName

		strCntlName = "QBI_LastProductExportDate"
		dtmLastProdExp.Value = CDate(QBIIni.GetIniParam("[QBI]", strCntlName, "1980/01/01"))
		dtmLastProdExp.Tag = strCntlName

		strCntlName = "QBI_LastItemImportDate"
		dtmLastProdImp.Value = CDate(QBIIni.GetIniParam("[QBI]", strCntlName, "1980/01/01"))
		dtmLastProdImp.Tag = strCntlName

		strCntlName = "QBI_LastPaymentImportDate"
		dtmLastPayImp.Value = CDate(QBIIni.GetIniParam("[QBI]", strCntlName, "1980/01/01"))
		dtmLastPayImp.Tag = strCntlName

		strCntlName = "QBI_LastPriceLevelImportDate"
		dtmLastPriceImp.Value = CDate(QBIIni.GetIniParam("[QBI]", strCntlName, "1980/01/01"))
		dtmLastPriceImp.Tag = strCntlName

		'Get the discount ListID from QB (Could change)


		QBIDataTable.GetQBInfo3("ItemDiscountQry.txt", strFilterList, tblDisc, False)

		FillCombo(cboQBDisc, tblDisc, "QBI_InvExpDiscountDefault", False)

		'User Option for the default Prod type:
		strCntlName = "QBI_QBDefaultProdType"
		cboDfltProdType.Text = QBIIni.GetIniParam("[QBI]", strCntlName, "Service")
		cboDfltProdType.Tag = strCntlName
	End Sub

	Public Sub LoadManageAssociateTypes()

		Dim objRS As System.Data.DataSet = Nothing					' DataSet from Database
		Dim blnOK As Boolean						' Flag if DAO Open went OK
		Dim intA As Short
		Dim intNumFields As Short
		Dim strData As String
		Dim intNumRecords As Short

		blnOK = QBIDAO.GetAssociateTypes("*", objRS, False)

		If objRS.Tables.Count > 0 Then
			intNumRecords = objRS.Tables(0).Rows.Count
		End If

		' CloseQBIForm does not end this Sub; the list view is still filled afterward.
		If (Not blnOK) Or intNumRecords = 0 Then
			MsgBox("Could not get any Assoicate Types from Results. Please add some and then try again")
			QBIGlobals.CloseQBIForm(Nothing)
		End If

		QBIDAO.FillListViewFromRecordset(objRS, grdAssocType, False, False)

	End Sub

	Public Sub LoadManageContactTypes()

		Dim objRS As System.Data.DataSet = Nothing					' DataSet from Database
		Dim blnOK As Boolean						' Flag if DAO Open went OK
		Dim intA As Short
		Dim intNumFields As Short
		Dim strData As String
		Dim intNumRecords As Integer

		blnOK = QBIDAO.GetContactTypes("*", objRS, False)

		If objRS.Tables.Count > 0 Then
			intNumRecords = objRS.Tables(0).Rows.Count
		End If

		' CloseQBIForm does not end this Sub; the list view is still filled afterward.
		If Not blnOK Or intNumRecords = 0 Then
			MsgBox("Could not get any Contact Types from Results. Please add some and then try again")
			QBIGlobals.CloseQBIForm(Nothing)
		End If
		QBIDAO.FillListViewFromRecordset(objRS, grdConType, False, False)

	End Sub

	Public Sub LoadPaymentMatch()
		Dim strResTable As String
		Dim strResKeyCol As String
		Dim strResDescrCol As String
		Dim strQBTypeList As String
		Dim strXMLReqestFilename As String
		Dim strQBTypeKeyCol As String
		Dim strQBDescrCol As String
		Dim strResData As String
		Dim intA As Integer
		Dim strQBData As String
		Dim strQBKeyCol As String
		Dim strCombo As String
		Dim strCBXcheck As String

		strResTable = "Lookup_PaymentTypes"
		strResKeyCol = "Code"
		strResDescrCol = "Description"
		strQBTypeList = "QBI_QBTYPELISTID"
		strXMLReqestFilename = "PaymentMethodQry.txt"
		strQBTypeKeyCol = "Name"
		strQBDescrCol = "Name"

		LoadMatchingListviews(strResTable, strResKeyCol, strResDescrCol, strQBTypeList, strXMLReqestFilename, strQBTypeKeyCol, strQBDescrCol, frmPayTypesMatch)


		' The Tag's first character is skipped. NextWord then consumes three |-separated fields
		' per list item: key, description and a check flag. A description starting with "~" has
		' that mark removed.
		strResData = Mid(lstResPayTypes.Tag, 2)

		For intA = 1 To lstResPayTypes.Items.Count
			strQBKeyCol = QBIGlobals.NextWord(strResData, "|")
			strQBData = QBIGlobals.NextWord(strResData, "|")

			If Microsoft.VisualBasic.Left(strQBData, 1) = "~" Then
				strQBData = Mid(strQBData, 2)
			End If

			strCBXcheck = QBIGlobals.NextWord(strResData, "|")
			cboPiDfltPayType.Items.Add(strQBData & Space(5) & strQBKeyCol)

		Next intA

		strCombo = "QBI_PayImpDfltPayType"
		' Combo entries are description, five spaces, then key. The default "CHECK     Check"
		' follows that layout.
		cboPiDfltPayType.Text = QBIIni.GetIniParam("[QBI]", strCombo, "CHECK     Check")
		cboPiDfltPayType.Tag = strCombo

	End Sub
End Class
