' Recalculates the hidden and derived fields of a purchase order line on a screen wizard form,
' either for a whole-record check or after one column changes. It first turns a numeric taxable
' flag into "Y"/"N", then resets or saves the hidden "old" values depending on the activity, and
' refreshes product reference data from Results_Products when a product code is present. When a
' single column changed, it reprices the line from the stored product price and the discount, then
' recomputes total price and weight. Tax is worked out last, so it uses the new total.
Imports CommonSystem.LineItemConstants
Imports BelnoRen.Rest.Extensions
Imports BelnoRen.Rest

Partial Public Module Lib_SW_Results

	''' <summary>
	''' V_blnCheckAll True means the whole record is being recalculated for an activity such as LOAD
	''' or ADD. False means only V_strColumnName changed, and only that column's dependants are
	''' recomputed.
	''' </summary>
	Private Sub RecalcPurchaseOrdersDetail(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As ScreenWizard.clsSW, ByVal V_strActivity As String, ByVal v_lngTableNumber As Long, ByRef l_ContactID As Integer)
		Dim L_strSQL As String
		Dim l_rsTemp As CommonDBLayer.Arrayset
		Dim l_rsPO As CommonDBLayer.Arrayset
		Dim AX3 As Boolean

		' 4.2.0 - UK VAT Changes
		Dim VatCode As String

		' Taxable can arrive as a number; 0 becomes "N" and any other number, such as 1, becomes
		' "Y". A value that is already "Y" or "N" is not numeric and is left as it is, so the
		' later Equals("Y") test sees a letter flag.
		If IsNumeric(R_objSW.DefField("Taxable").Value) = True Then
			If R_objSW.DefField("Taxable").Value = 0 Then
				R_objSW.DefField("Taxable").Value = "N"
			Else
				R_objSW.DefField("Taxable").Value = "Y"
			End If
		End If

		' Reset the OldQty fields as well as the OldTotalPrice field to prevent the
		' field from showing errors because it is recalculated every time this function is called
		If (V_strActivity = "ADD" Or V_strActivity = "COPY" Or V_strActivity = "NEW" Or V_strActivity = "SHOWCOMBO" Or V_strActivity = "NOACT") And V_blnCheckAll = True Then
			' New lines have no earlier saved state, so the snapshot fields start at zero or "N".
			' Each value is paired with Changed = True, the pattern used for every field this
			' routine touches.
			R_objSW.DefField("Dbl_OldQtyOrdered").Value = 0
			R_objSW.DefField("Dbl_OldQtyOrdered").Changed = True
			R_objSW.DefField("Dbl_OldTotalPrice").Value = 0
			R_objSW.DefField("Dbl_OldTotalPrice").Changed = True
			R_objSW.DefField("Str_OldTaxable").Value = "N"
			R_objSW.DefField("Str_OldTaxable").Changed = True
			R_objSW.DefField("Dbl_OldTaxAmount").Value = 0
			R_objSW.DefField("Dbl_OldTaxAmount").Changed = True
			R_objSW.DefField("Str_DescChgd").Value = "N"
			R_objSW.DefField("Str_DescChgd").Changed = True
		End If

		' These bookkeeping fields are hidden on every call whatever the activity. Quantity on
		' hand and product price stay visible but read-only.
		R_objSW.DefField("Dbl_OldQtyOrdered").Visible = False
		R_objSW.DefField("Dbl_oldQtyOrdered").Changed = True
		R_objSW.DefField("Dbl_oldTotalPrice").Visible = False
		R_objSW.DefField("Dbl_oldTotalPrice").Changed = True
		R_objSW.DefField("Str_OldTaxable").Visible = False
		R_objSW.DefField("Str_OldTaxable").Changed = True
		R_objSW.DefField("Dbl_OldTaxAmount").Visible = False
		R_objSW.DefField("Dbl_OldTaxAmount").Changed = True

		R_objSW.DefField("str_descChgd").Visible = False
		R_objSW.DefField("str_descChgd").Changed = True
		R_objSW.DefField("Dbl_QtyOnhand").Visible = True
		R_objSW.DefField("Dbl_QtyOnhand").Enabled = False
		R_objSW.DefField("Dbl_QtyOnhand").Changed = True
		R_objSW.DefField("Dbl_Weight").Visible = False
		R_objSW.DefField("Dbl_Weight").Changed = True
		R_objSW.DefField("Str_TrackQty").Visible = False
		R_objSW.DefField("Str_TrackQty").Changed = True
		R_objSW.DefField("Dbl_Cost").Visible = False
		R_objSW.DefField("Dbl_Cost").Changed = True


		' Add in tweak for WP-237
		R_objSW.DefField("Dbl_ProductPrice").Visible = True
		R_objSW.DefField("Dbl_ProductPrice").Enabled = False
		R_objSW.DefField("Dbl_ProductPrice").Changed = True
		' End tweak

		' Reset the OldQty fields as well as the OldTotalPrice field to prevent the
		' field from showing errors because it is recalculated every time this function is called
		If (V_strActivity = "LOAD" Or V_strActivity = "EDIT") And V_blnCheckAll = True Then
			' For LOAD the old quantity is the quantity stored on the line; for EDIT it is zero.
			' The old total, taxable flag and tax amount are copied from the current values in
			' both cases.
			R_objSW.DefField("Dbl_OldQtyOrdered").Value = IIf(V_strActivity = "LOAD", R_objSW.DefField("QtyOrdered").Value, 0)
			R_objSW.DefField("Dbl_OldQtyOrdered").Changed = True
			R_objSW.DefField("Dbl_OldTotalPrice").Value = R_objSW.DefField("TotalPrice").Value
			R_objSW.DefField("Dbl_OldTotalPrice").Changed = True
			R_objSW.DefField("Str_OldTaxable").Value = R_objSW.DefField("Taxable").Value
			R_objSW.DefField("Str_OldTaxable").Changed = True
			R_objSW.DefField("Dbl_OldTaxAmount").Value = R_objSW.DefField("TaxAmount").Value
			R_objSW.DefField("Dbl_OldTaxAmount").Changed = True
			R_objSW.DefField("Str_DescChgd").Value = "N"
			R_objSW.DefField("Str_DescChgd").Changed = True
		End If

		' Runs on every call that has a product code and refreshes only reference data such as
		' price, cost, weight and stock. Description and UnitPrice are not overwritten here, so
		' user edits survive a full recheck.
		If Len(R_objSW.DefField("ProductCode").Value) > 0 Then
			L_strSQL = "SELECT ProductDescription, Price, Cost, Weight, QtyOnHand, TrackQtyOnHand " _
			 & "FROM Results_Products WHERE ProductCode = " _
			 & "'" & Utility.ApConv(R_objSW.DefField("ProductCode").Value) & "'"
			If Sys.objCommonDB.OpenArraySet(L_strSQL, l_rsTemp) Then
				With l_rsTemp
					If .IsEmptySet = False Then
						' Add in check for description to WP-240
						R_objSW.DefField("Str_DescChgd").Value = IIf(R_objSW.DefField("Description").Value = .DefField("ProductDescription").Value(-1) Or R_objSW.DefField("Description").Value = "", "N", "Y")
						R_objSW.DefField("Str_DescChgd").Changed = True
						' End tweak
						' Add in tweak for WP-237.
						R_objSW.DefField("Dbl_ProductPrice").Value = .DefField("Price").Value(-1)
						R_objSW.DefField("Dbl_ProductPrice").Changed = True
						' End tweak

						R_objSW.DefField("Dbl_Cost").Value = .DefField("Cost").Value(-1)
						R_objSW.DefField("Dbl_Cost").Changed = True
						R_objSW.DefField("Dbl_Weight").Value = .DefField("Weight").Value(-1)
						R_objSW.DefField("Dbl_Weight").Changed = True
						R_objSW.DefField("Dbl_QtyOnHand").Value = .DefField("QtyOnHand").Value(-1)
						R_objSW.DefField("Dbl_QtyOnHand").Changed = True
						R_objSW.DefField("Str_TrackQty").Value = .DefField("TrackQtyOnHand").Value(-1)
						R_objSW.DefField("Str_TrackQty").Changed = True
					End If
				End With
			End If
		End If
		If V_blnCheckAll = False Then
			' Pick up new information from the database when the product code has been changed
			Select Case UCase(V_strColumnName)
				Case "PRODUCTCODE"
					If Len(Trim(R_objSW.DefField("ProductCode").Value)) > 0 Then
						L_strSQL = "SELECT ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, QtyOnHand, TrackQtyOnHand, Service, ProductInformation "

						' 4.2.0 - UK VAT Changes
						If Sys.Value("CFG_COUNTRY").ToString().Equals("UK") Then
							L_strSQL = L_strSQL & ", VATCode "
						End If

						L_strSQL = L_strSQL & "FROM Results_Products WHERE ProductCode = '" & Utility.ApConv(R_objSW.DefField("ProductCode").Value) & "'"
						If Sys.objCommonDB.OpenArraySet(L_strSQL, l_rsTemp) Then
							With l_rsTemp
								If .IsEmptySet = False Then
									R_objSW.DefField("Description").Value = .DefField("ProductDescription").Value(-1)
									R_objSW.DefField("Description").Changed = True
									R_objSW.DefField("Str_DescChgd").Value = "N"
									R_objSW.DefField("Str_DescChgd").Changed = True
									R_objSW.DefField("str_Remarks").Value = .DefField("ProductInformation").Value(-1)
									R_objSW.DefField("str_Remarks").Changed = True
									' UnitPrice is the catalogue price less the discount
									' percentage, rounded to 4 places. For example, price 50 with
									' discountrate 10 gives 50 - 50 × 0.10 = 45.0000.
									R_objSW.DefField("UnitPrice").Value = System.Math.Round(.DefField("Price").Value(-1) - (.DefField("Price").Value(-1) * (R_objSW.DefField("discountrate").Value * 0.01)), 4)
									R_objSW.DefField("UnitPrice").Changed = True
									' Add in for WP-237
									R_objSW.DefField("Dbl_ProductPrice").Value = .DefField("Price").Value(-1)
									R_objSW.DefField("Dbl_ProductPrice").Changed = True
									' End tweak
									R_objSW.DefField("Dbl_Cost").Value = .DefField("Cost").Value(-1)
									R_objSW.DefField("dbl_Cost").Changed = True
									R_objSW.DefField("Taxable").Value = .DefField("Taxable").Value(-1)
									R_objSW.DefField("Taxable").Changed = True
									' 4.2.0 - UK VAT Changes
									If Sys.Value("CFG_COUNTRY").ToString().Equals("UK") Then
										' VatCode is local and set only here, when the product
										' code changed in this call. On every other call it stays
										' empty, so the order's TaxRate is used below.
										VatCode = .DefField("VATCode").Value(-1) & ""
									End If
									R_objSW.DefField("UnitOfMeasure").Value = .DefField("UnitOfMeasure").Value(-1)
									R_objSW.DefField("UnitOfMeasure").Changed = True
									R_objSW.DefField("Dbl_Weight").Value = .DefField("Weight").Value(-1)
									R_objSW.DefField("Dbl_Weight").Changed = True
									R_objSW.DefField("Dbl_QtyOnHand").Value = .DefField("QtyOnHand").Value(-1)
									R_objSW.DefField("Dbl_QtyOnHand").Changed = True
									R_objSW.DefField("Str_TrackQty").Value = .DefField("TrackQtyOnHand").Value(-1)
									R_objSW.DefField("str_TrackQty").Changed = True
								End If
							End With
						End If
					End If

				Case "DESCRIPTION"
					' A manual description edit marks the line's description as changed from the
					' catalogue.
					R_objSW.Fields("Str_DescChgd").Value = "Y"
					R_objSW.Fields("Str_DescChgd").Changed = True

				Case "DISCOUNTRATE"
					' Reprices from the stored Dbl_ProductPrice rather than the current UnitPrice,
					' so changing the discount twice does not compound. For example, product price
					' 80 with discount 25 gives 60.0000.
					R_objSW.Fields("UnitPrice").Value = System.Math.Round(Utility.nc(R_objSW.Fields("Dbl_ProductPrice").Value) - (Utility.nc(R_objSW.Fields("Dbl_ProductPrice").Value) * (R_objSW.Fields("discountrate").Value * 0.01)), 4)
					R_objSW.Fields("UnitPrice").Changed = True

				Case "UNITPRICE"
					' If the unit price equals the product price, or the product price is zero,
					' the discount is set to 0, which also avoids dividing by zero. Otherwise it
					' is (product − unit) / product × 100, rounded to 2 places: 80 and 60 give
					' 25.00. A unit price above the product price gives a negative rate, so 80 and
					' 100 give −25.00.
					If R_objSW.Fields("UnitPrice").Value = (Utility.nc(R_objSW.Fields("Dbl_ProductPrice").Value)) Or (Utility.nc(R_objSW.Fields("Dbl_ProductPrice").Value) = 0) Then
						R_objSW.Fields("discountrate").Value = 0
						R_objSW.Fields("discountrate").Changed = True
					Else
						If Utility.nc(R_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
							R_objSW.Fields("discountrate").Value = 0
						Else
							R_objSW.Fields("discountrate").Value = System.Math.Round((((Utility.nc(R_objSW.Fields("Dbl_ProductPrice").Value)) - R_objSW.Fields("UnitPrice").Value) / Utility.nc(R_objSW.Fields("Dbl_ProductPrice").Value)) * 100, 2)
						End If
						R_objSW.Fields("discountrate").Changed = True
					End If
			End Select

			' Recalculate fields whose values affect other fields when changed
			Select Case V_strColumnName
				' This Select compares V_strColumnName without UCase, so only upper-case column
				' names reach it. Total price and total weight are quantity ordered times unit
				' price or weight, rounded to 2 places; for example, 45.0000 × 3 gives 135.00.
				Case "PRODUCTCODE", "UNITPRICE", "DISCOUNTRATE", "QTYORDERED", "QTYSHIPPED", "QTYBACKORDERED"
					R_objSW.Fields("TotalPrice").Value = System.Math.Round(R_objSW.Fields("UnitPrice").Value * R_objSW.Fields("QtyOrdered").Value, 2)
					R_objSW.Fields("TotalPrice").Changed = True
					R_objSW.Fields("TotalWeight").Value = System.Math.Round(Utility.nc(R_objSW.Fields("Dbl_Weight").Value) * R_objSW.Fields("QtyOrdered").Value, 2)
					R_objSW.Fields("TotalWeight").Changed = True
			End Select

		End If ' V_blnCheckAll = False
		' Placed after the totals so tax uses the freshly computed TotalPrice. It also runs for
		' full checks and for TOTALPRICE and VATCODE edits.
		If V_strColumnName = "PRODUCTCODE" Or V_strColumnName = "UNITPRICE" Or V_strColumnName = "DISCOUNTRATE" Or V_strColumnName = "QTYORDERED" Or
		  V_strColumnName = "TOTALPRICE" Or V_blnCheckAll = True Or V_strColumnName = "VATCODE" Then
			' Tax is calculated when the line is taxable or a VAT code was just loaded; otherwise
			' TaxAmount is forced to 0.
			If R_objSW.Fields("Taxable").Value.ToString().Equals("Y") OrElse Len(VatCode) > 0 Then
				L_strSQL = "SELECT TaxRate FROM Results_PurchaseOrders WHERE PurchaseOrderID = " & CStr(R_objSW.Fields("PurchaseOrderID").Value)
				If Sys.objCommonDB.OpenArraySet(L_strSQL, l_rsPO) Then
					' With no matching purchase order row, TaxAmount keeps its previous value.
					If l_rsPO.IsEmptySet = True Then
						' Do nothing
					Else
						' 4.2.0 - UK VAT Changes
						'If the environment is UK then get the vat percentage based on the country and VATCode
						If Len(VatCode) = 0 OrElse Sys.Value("CFG_Country") <> "UK" Then
							' TaxRate is a percentage, so 135.00 at rate 8 gives 135 × 0.08 =
							' 10.8000.
							R_objSW.Fields("TaxAmount").Value = System.Math.Round((R_objSW.Fields("TotalPrice").Value * (l_rsPO.Fields("TaxRate").Value * 0.01)), 4)
						Else
							' GetVATPct's result is multiplied in directly, without the 0.01
							' scaling applied to TaxRate.
							R_objSW.Fields("TaxAmount").Value = System.Math.Round((R_objSW.Fields("TotalPrice").Value * GetVATPct(Sys, True, VatCode)), 4)
						End If

						R_objSW.Fields("TaxAmount").Changed = True
					End If
				End If
			Else
				R_objSW.Fields("TaxAmount").Value = 0
				R_objSW.Fields("TaxAmount").Changed = True
			End If
		End If
		' These fields are calculated fields
		' Only enable them when the back door password has been used
		If V_blnCheckAll = True Then
			' The computed totals become editable only during a full check with the back door
			' password in use. Otherwise their enabled state is not changed here.
			If Sys.objSecurity.BackDoorPasswordUsed = True Then
				R_objSW.Fields("TaxAmount").Enabled = True
				R_objSW.Fields("TaxAmount").Changed = True
				R_objSW.Fields("TotalPrice").Enabled = True
				R_objSW.Fields("TotalPrice").Changed = True
			End If

		End If
		Exit Sub
		AX3 = False
		Resume Next
	End Sub

End Module
