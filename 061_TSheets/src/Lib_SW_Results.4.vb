' Validates quote and sales order entries held in a clsSW screen object, checking project codes
' against Results_Projects and keeping discount and tax rates within 0 to 100. Callers pass either
' a check-all flag for a full save-time pass or one upper-cased column name for a single-field
' check, plus the activity such as "ADD". IsThisProjectCodeValid is shared by both validators and
' reports failure through sys.m_strErrors. Quote problems are reported through sys.m_strErrors,
' while sales order field checks show message boxes directly.
Option Strict Off
Option Explicit On

Imports CommonSystem.UtilityDB
Imports CommonDBLayer
Imports ScreenWizard

Partial Public Module Lib_SW_Results

	'====================================================================
	' Validation Functions
	'====================================================================
	Public Function IsThisProjectCodeValid(ByRef sys As CommonSystem.clsSystem, ByVal r_strProjectCode As String) As Boolean

		' A blank or whitespace-only code counts as valid, so the project code is optional.
		If Len(Trim(r_strProjectCode)) = 0 Then
			IsThisProjectCodeValid = True
			Exit Function
		End If

		Dim strSQL As String, objContactID As Object
		' Single quotes are doubled so a code such as O'Neil stays inside the SQL string literal.
		strSQL = "Select ContactID from Results_Projects where Code='" & Replace(r_strProjectCode, "'", "''") & "'"
		objContactID = New Object
		If AtLeastOneRecordFound(sys, strSQL, objContactID) = False Then
			sys.m_strErrors = "The Project Code '" & r_strProjectCode & "' is not Valid.  Use the Lookup " & _
					"button to select a Valid Project Code."
			IsThisProjectCodeValid = False
			Exit Function
		End If

		IsThisProjectCodeValid = True

	End Function
	Public Function ValidateQuotes(ByRef sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String) As Boolean

		Dim blnReturnValue As Boolean = True

		If V_blnCheckAll Or (V_strColumnName = "CATEGORYCODE") Then
			' The result of this project code check is kept unless a later rate check fails.
			blnReturnValue = IsThisProjectCodeValid(sys, R_objSW.DefField("CategoryCode").Value)
		End If

		'If this project code has a contact id then find all billto/shipto that
		'reference this contact and display the first one
		If V_strActivity = "ADD" And (V_blnCheckAll Or V_strColumnName = "CONTACTID") And R_objSW.DefField("ContactID").Value > 0 Then
			' Both associate IDs are cleared and flagged as changed before BeforeNewQuote runs for
			' the contact.
			R_objSW.DefField("BillToAssociateID").Value = 0
			R_objSW.DefField("BillToAssociateID").Changed = True
			R_objSW.DefField("ShipToAssociateID").Value = 0
			R_objSW.DefField("ShipToAssociateID").Changed = True
			Call BeforeNewQuote(sys, R_objSW, 109)
		End If

		If V_blnCheckAll Then
			' The rate checks form one ElseIf chain, so only the first bad value is caught per
			' pass. For example, a DiscountRate of -5 together with a TaxRate of 150 clamps only
			' the discount to 0. Each clamped value is marked Changed so the corrected figure is
			' saved.
			If R_objSW.DefField("DiscountRate").Value < 0 Then
				sys.m_strErrors = "Discount Rate Must be Greater Than or equal to Zero!"
				R_objSW.DefField("DiscountRate").Value = 0
				R_objSW.DefField("DiscountRate").Changed = True
				blnReturnValue = False
			ElseIf R_objSW.DefField("DiscountRate").Value > 100 Then
				sys.m_strErrors = "Discount Rate Must be Less Than 100!"
				R_objSW.DefField("DiscountRate").Value = 100
				R_objSW.DefField("DiscountRate").Changed = True
				blnReturnValue = False
			ElseIf R_objSW.DefField("TAXRATE").Value < 0 Then
				sys.m_strErrors = "Tax Rate Must be Greater Than or equal to Zero!"
				R_objSW.DefField("TAXRATE").Value = 0
				R_objSW.DefField("TAXRATE").Changed = True
				blnReturnValue = False
			ElseIf R_objSW.DefField("TAXRATE").Value > 100 Then
				sys.m_strErrors = "tax Rate Must be Less Than 100!"
				R_objSW.DefField("TAXRATE").Value = 100
				R_objSW.DefField("TAXRATE").Changed = True
				blnReturnValue = False
			End If

		End If

		ValidateQuotes = blnReturnValue

	End Function
	Private Function ValidateSalesOrders(ByRef sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String) As Boolean


		Dim objSODSet, objExistingSOD As CommonDBLayer.Arrayset
		Dim intAnswer As Microsoft.VisualBasic.MsgBoxResult
		Dim intDaysBetween As Integer
		Dim strSQL As String
		Dim blnReturnValue As Boolean = True

		' OrElse skips the column comparison when a full check is requested.
		If V_blnCheckAll OrElse V_strColumnName = "CATEGORYCODE" Then
			blnReturnValue = IsThisProjectCodeValid(sys, R_objSW.DefField("CategoryCode").Value)
		End If

		If V_blnCheckAll Then
			If R_objSW.Fields("SalesOrderID").Value = 0 Then
				' A new ID is drawn from the SeqNumbers sequence only when the order has none yet,
				' so a full check on an existing order keeps its ID.
				R_objSW.Fields("SalesOrderID").Value = UtilityDB.NewSeqID(sys.objCommonDB, "Results_SalesOrders", "SalesOrderID", "SeqNumbers", "Results_SalesOrders", False)
				R_objSW.Fields("SalesOrderID").Changed = True
			End If
			' Amounts are rounded to two decimals before saving, so 12.3456 becomes 12.35.
			R_objSW.Fields("TotalAmount").Value = System.Math.Round(R_objSW.Fields("TotalAmount").Value, 2)
			R_objSW.Fields("TotalAmount").Changed = True
			R_objSW.Fields("TaxAmount").Value = System.Math.Round(R_objSW.Fields("TaxAmount").Value, 2)
			R_objSW.Fields("TaxAmount").Changed = True
			R_objSW.Fields("TaxableAmount").Value = System.Math.Round(R_objSW.Fields("TaxableAmount").Value, 2)
			R_objSW.Fields("TaxableAmount").Changed = True

			' The sales rep check runs only on edits, since a new order has no stored row to
			' compare with.
			If Not V_strActivity = "ADD" Then

				'Warn the user if they tried to change the sales rep after data entry
				strSQL = "SELECT COUNT(*) AS CountRecords" & _
						 " FROM Results_SalesOrdersDetail" & _
						 " WHERE SalesOrderID = " & R_objSW.Fields("SalesOrderID").Value
				' Only orders that already have detail rows are compared. A changed rep triggers a
				' warning and does not fail validation.
				If sys.objCommonDB.OpenArraySet(strSQL, objExistingSOD) Then
					If objExistingSOD.Fields("CountRecords").Value > 0 Then
						strSQL = "SELECT SalesRep" & _
								 " FROM Results_SalesOrders" & _
								 " WHERE SalesOrderID = " & R_objSW.Fields("SalesOrderID").Value
						If sys.objCommonDB.OpenArraySet(strSQL, objSODSet) Then
							If Not objSODSet.IsEmptySet Then
								If R_objSW.Fields("SalesRep").Value <> objSODSet.Fields("SalesRep").Value Then
									MsgBox("The Sales Rep. for each of the Order Detail records on this Order might need" & vbNewLine & _
										   "to be manually changed, since this field is for default purposes only.", _
										   MsgBoxStyle.Exclamation, "Sale Rep. was Changed")
								End If
							End If
						End If
					End If
				End If
			End If

		Else
			' Column names are compared as exact strings, so "OrderDate" must arrive in this mixed
			' case while the rate columns arrive upper-cased.
			Select Case V_strColumnName
				Case "OrderDate"
					If sys.Value("CFG_WARNOFSUSPICIOUSDATE") = "Y" Then
						' A positive day count means the date is in the past. A date 45 days ago
						' gives 45 and prompts, while one 100 days ahead gives -100 and also
						' prompts.
						intDaysBetween = DateDiff(DateInterval.Day, CDate(R_objSW.Fields("OrderDate").Value), Today)
						If intDaysBetween > 30 Then
							intAnswer = MsgBox("Order Date is Older than 30 days!" & vbNewLine & vbNewLine & "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "Results")
							' Validation passes only if the user answers Yes.
							blnReturnValue = (intAnswer = MsgBoxResult.Yes)
						ElseIf intDaysBetween < -90 Then
							intAnswer = MsgBox("Order Dates is greater than 90 days in the Future!" & vbNewLine & vbNewLine & "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "Results")
							blnReturnValue = (intAnswer = MsgBoxResult.Yes)
						End If
					End If
				Case "DISCOUNTRATE", "TAXRATE"
					' Unlike the quote checks, this reports through a message box, clamps the
					' value and returns False.
					If R_objSW.Fields(V_strColumnName).Value < 0 Then
						MsgBox("Rate Must be Greater Than or equal to Zero!", MsgBoxStyle.Exclamation, "Results")
						R_objSW.Fields(V_strColumnName).Value = 0
						R_objSW.Fields(V_strColumnName).Changed = True
						blnReturnValue = False
					ElseIf R_objSW.Fields(V_strColumnName).Value > 100 Then
						MsgBox("Rate Must be Less Than 100!", MsgBoxStyle.Exclamation, "Results")
						R_objSW.Fields(V_strColumnName).Value = 100
						R_objSW.Fields(V_strColumnName).Changed = True
						blnReturnValue = False
					End If
			End Select
		End If

		ValidateSalesOrders = blnReturnValue

	End Function


End Module
