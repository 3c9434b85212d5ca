Partial Module Lib_SW_Results

	
	'******************************************************************
	'* The following subs / functions should reside in this library   *
	'*****************************************************************
	' ValidatePayments
	' BeforeNewPayments
	
	Private Function ValidatePayments(ByRef Sys As CommonSystem.clsSystem, V_blnCheckAll As Boolean, V_strColumnName As String, ByRef R_objSW As Object, V_strActivity As String) As Boolean
		'---------------------------------------------------------------------------------------------------
		' Description:	Validate the Payments tab data. When a value in the column is changed the enabling 
		'				'Validate All' will only validate that specific cloumn. 
		' Parameters:	passed in are:
		'					Sys - CommonSystem
		'					V_blnCheckAll - Boolean 
		'					V-strColumnName - Text - column name from the tab being saved
		'Create Date:	06 Nov 2006
		'Return:		True if valid
		'---------------------------------------------------------------------------------------------------
		Dim V_strSelect As String
		Dim V_arySet As CommonDBLayer.Arrayset
		Dim V_blnValid As Boolean
		
		V_strSelect = ""
		V_arySet = New CommonDBLayer.Arrayset
		V_blnValid = True
		
		' the following is used only to compare the 2 old values for changes.
		If V_strActivity = "EDIT" Then
			' Val turns an empty or non-numeric PaymentID into 0.
			V_strSelect = "SELECT PaymentAmount, ProductCode, InvoiceID, ContactID " & "FROM Results_Payments WHERE PaymentID = " & Val(R_objSW("PaymentID").Value & "")
			If Sys.objCommonDB.OpenArraySet(V_strSelect, V_arySet) = True AndAlso V_arySet.IsEmptySet() = False Then
				' The old values are kept on the record so the overpayment check below can
				' subtract the previous amount.
				R_objSw("Dbl_oldPaymentAmount").Value = V_arySet.DefField("PaymentAmount").Value(0)
				R_objSw("Dbl_oldPaymentAmount").Changed = True
				R_objSw("Str_OldProductCode").Value = V_arySet.DefField("ProductCode").Value(0)
				R_objSw("Str_OldProductCode").Changed = True
				R_objSw("Lng_oldContactID").Value = V_arySet.DefField("ContactID").Value(0)
				R_objSw("Lng_oldContactID").Changed = True
				R_objSw("Lng_oldInvoiceID").Value = V_arySet.DefField("InvoiceID").Value(0)
				R_objSw("Lng_oldInvoiceID").Changed = True
			End If
		End If
		
		' When a single column is validated, none of the checks below run and the result stays
		' True.
		If V_blnCheckAll = False Then
			' of only one cloumn is being validated then no need to revalidate the same thing
		Else
			' A payment must name exactly one of an invoice or a product.
			If R_objSW("InvoiceID").Value = 0 And Len(Trim(R_objSW("ProductCode").Value)) = 0 Then
				Sys.m_strErrors = "The Invoice & Product fields cannot both be empty.  A payment has to be applied to one of the two."
				V_blnValid = False
				
			ElseIf R_objSW("InvoiceID").Value > 0 And Len(Trim(R_objSW("ProductCode").Value)) > 0 Then 
				Sys.m_strErrors = "The Invoice & Product fields cannot both be specified at the same time.  A payment has to be applied to either one of the two."
				V_blnValid = False
				
			Else
				'To give a warning if amount exceeds BalanceDueAmount OR PaymentDate is earlier than the Invoice Date
				If R_objSW("InvoiceID").Value > 0 Then
					V_strSelect = "SELECT BalanceDueAmount,InvoiceDate FROM Results_Orders WHERE InvoiceID = " & CStr(Val(CStr(R_objSW("InvoiceID").Value)))
					If Sys.objCommonDB.OpenArraySet(V_strSelect, V_arySet) = True Then
						' On edit the old amount is already counted in the balance, so only the
						' increase is compared: balance 50, old 100, new 140 gives 40, which
						' raises no warning.
						If V_arySet.DefField("BalanceDueAmount").Value(0) < R_objSW("PaymentAmount").Value - Utility.NC(R_objSW("Dbl_oldPaymentAmount").Value) Then
							Sys.PopupMessage = "Payment Amount exceeds Invoice Balance Due! <br> Record will be saved."
						End If
						'User Story#577
						If Sys.Value("CFG_WARNOFSUSPICIOUSDATE") = "Y" And R_objSW("PaymentDate").Value < V_arySet.DefField("InvoiceDate").Value(0) Then
							Sys.PopupMessage = "Payment Date is earlier than the Invoice Date! <br> Record will be saved."
						End If
					End If
				End If
				
				' This warns for a tracked item with zero or negative quantity on hand.
				If R_objSW("Str_TrackQty").Value = "Y" And Utility.NC(R_objSW("Dbl_QtyOnHand").Value) < 1 Then
					Sys.PopupMessage = "Quantity Shipped exceeds Quantity On-Hand! <br> Record will be saved."
				End If
				
				' Math.Round rounds midpoints to even by default, so 2.125 becomes 2.12.
				R_objSW("PaymentAmount").Value = Math.Round(R_objSW("PaymentAmount").Value, 2)
				R_objSw("PaymentAmount").Changed = True
			End If
		End If
		
		' Only the invoice and product rule can return False. The other checks set warnings and
		' the record still saves.
		ValidatePayments = V_blnValid
	End Function

	
	Private Sub BeforeNewPayments(Sys As CommonSystem.clsSystem, v_lngTableNumber As Long, ByRef R_objSw As Object)
		'---------------------------------------------------------------------------------------------------
		' Description:	Perform changes applicable to the Payments tab before the creation of a new record 
		'				in the table. Flexible file to Record file conversion.
		' Parameters:   passed in are:
		'					v_lngTableNumber - Long - the tab number id.
		'					R_objSw - Object - the object of tab data.
		'Updated:      	06 Nov 2006
		'---------------------------------------------------------------------------------------------------
		Dim V_strSelect As String
		Dim V_arySet As CommonDBLayer.Arrayset
		
		V_strSelect = ""
		V_arySet = New CommonDBLayer.Arrayset
		
		' A new payment never keeps a card authorization.
		R_objSW("CCAuthorization").Value = ""
		R_objSw("CCAuthorization").Changed = True
		
		V_strSelect = "SELECT ContactID, BalanceDueAmount FROM Results_Orders WHERE InvoiceID = " & CStr(Val(CStr(R_objSW("InvoiceID").Value)))
		
		If Sys.objCommonDB.OpenArraySet(V_strSelect, V_arySet) = True Then
			If V_arySet.IsEmptySet = False Then
				' A new payment defaults to the invoice's full outstanding balance. If no order
				' matches, the amount is left unchanged.
				R_objSW("PaymentAmount").Value = V_arySet.DefField("BalanceDueAmount").Value(0)
				R_objSw("PaymentAmount").Changed = True
			End If
		End If
		
	End Sub

End Module
