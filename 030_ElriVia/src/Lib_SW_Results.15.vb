Imports System.Web
Imports CommonSystem
Imports CommonDBLayer

Module Lib_SW_Results
#Region " RecalcOrdersDetail"
	'************************************************************************************************
	'*Routine	    : RecalcOrdersDetail
	'*Description	: GIven the Passed parameters, perform the performance enhancement evaluations for each
	'*                Field on Screenwizard.
	'*Parameters 	: Sys , Table Number
	'*Returns	    : 
	'************************************************************************************************
	Private Sub RecalcOrdersDetail(ByRef Sys As clsSystem, _
								   ByVal v_lngTableNumber As Long, _
								   ByVal V_blnCheckAll As Boolean, _
								   ByVal V_strColumnName As String, _
								   ByRef R_objSW As Object, _
								   ByVal V_strActivity As String)

		Dim v_strSQL As String = "" 'holds the sql string.
		Dim v_ASTemp As New CommonDBLayer.Arrayset
		Dim v_ASTax As New CommonDBLayer.Arrayset
		Dim V_ASTemp2 As New CommonDBLayer.Arrayset

		'initialize Discount% on ADD, NEW, COPY 
		R_objSW("DiscountRate").Enabled = False                'discount rate

		' 02/20/2007: discount rate is classified as Numeric.
		' When entering the discount rate ".50", sw only records the integer portion that is entered in.
		' The only solution is to pass this value as % in Javascript , ie: 0.5, then multiply it by 100 
		' and set it to Textbox.  The problem is that for some values, it returns 49.9999999 instead of 50.
		' Why? because in Javascript conversion from 0.5 to %, it does something with floating point, or Binary code
		' incorrectly. In vbScript conversion from 0.5 to % does not have any problem, thus the result is 
		' what we want: 50.  Thus when submitting the form, the vbScript rounds this value to integer(50).
		' Here we set a flag to determine if we clicked on Discount% (which is between 0 and 1), if 
		' so let vbScript recalc this field.
		R_objSW("DiscountRate").Changed = True

		' 02/07/2007: Always set O.K. this decision was made earlier than results was implemented.
		' Thus, if it is numeric, but not allowed to be set to o.k., 
		' Force the Issue to never allow that to happen here.
		If IsNumeric(R_objSW("Taxable").Value) Then
			' A numeric Taxable becomes "N" for 0 and "Y" for anything else. Later steps test only
			' for "Y".
			If (R_objSW("Taxable").Value = 0) Then
				R_objSW("Taxable").Value = "N"                 ' taxable
			Else
				R_objSW("Taxable").Value = "Y"                 ' taxable
			End If
		End If

		'ADD, COPY and NEW: When AutoGenerate AutoAssigns vars
		If (V_strActivity = "ADD" Or _
			V_strActivity = "COPY" Or _
			V_strActivity = "NEW" Or _
			V_strActivity = "SHOWCOMBO" Or _
			V_strActivity = "NOACT") And _
           V_blnCheckAll Then

			' A new line starts with no old quantity, so the shipped calculation adds nothing back
			' to the stock on hand.
			R_objSW("Dbl_OldQtyOrdered").Value = 0                   'qty ordered old
			R_objSW("Dbl_OldTotalPrice").Value = 0.0                   'Price
			R_objSW("Str_OldTaxable").Value = "N"                   'taxable old
			R_objSW("Dbl_OldTaxAmount").Value = 0.0                   'taxamount old
			R_objSW("Str_DescChgd").Value = "N"                   'description changed
			R_objSW("Dbl_QtyOnHand").Value = 0                   'qtyonhand

		End If

		'everytime:	 
		R_objSW("Dbl_OldQtyOrdered").Visible = False               'qtyordered old hidden 
		R_objSW("Dbl_OldQtyOrdered").Changed = True                'qtyordered old
		R_objSW("Dbl_OldTotalPrice").Visible = False               'Price old
		R_objSW("Dbl_OldTotalPrice").Changed = True                'Price old
		R_objSW("Str_OldTaxable").Visible = False                 'taxable old
		R_objSW("Str_OldTaxable").Changed = True                 'taxable old
		R_objSW("Dbl_OldTaxAmount").Visible = False                 'taxamount old
		R_objSW("Dbl_OldTaxAmount").Changed = True                 'taxamount old
		R_objSW("Str_DescChgd").Visible = False                 'description changed
		R_objSW("Str_DescChgd").Changed = True                 'description changed
		R_objSW("Dbl_QtyOnhand").Visible = False                 'Qtyonhand 
		R_objSW("Dbl_QtyOnhand").Changed = True                 'qtyonhand
		R_objSW("Dbl_Weight").Visible = False                 'Weight
		R_objSW("Dbl_Weight").Changed = True                 'Weight
		R_objSW("Str_TrackQty").Visible = False                 'trackqty
		R_objSW("Str_TrackQty").Changed = True                 'trackqty
		R_objSW("Dbl_Cost").Visible = False                 'Cost
		R_objSW("Dbl_Cost").Changed = True                 'Cost
		R_objSW("Dbl_ProductPrice").Visible = False                 'ProductPrice
		R_objSW("Dbl_ProductPrice").Changed = True                 'ProductPrice

		If (V_strActivity = "LOAD" Or _
			V_strActivity = "EDIT") And _
			V_blnCheckAll Then
			'LOAD and EDIT: When AutoGenerate AutoAssigns vars

			R_objSW("Dbl_OldQtyOrdered").Value = IIf(V_strActivity = "LOAD", R_objSW("QtyOrdered").Value, 0)                   'qty ordered old
			R_objSW("Dbl_OldQtyOrdered").Changed = True                'qtyordered old

			R_objSW("Dbl_OldTotalPrice").Value = R_objSW("TotalPrice").Value
			R_objSW("Dbl_OldTotalPrice").Changed = True                'Price old

			R_objSW("Str_OldTaxable").Value = R_objSW("Taxable").Value
			R_objSW("Str_OldTaxable").Changed = True                 'taxable old

			R_objSW("Dbl_OldTaxAmount").Value = R_objSW("TaxAmount").Value
			R_objSW("Dbl_OldTaxAmount").Changed = True                 'taxamount old

			R_objSW("Str_DescChgd").Value = "N"
			R_objSW("Str_DescChgd").Changed = True

		End If

		If V_strActivity = "LOAD" And V_blnCheckAll Then
			'LOAD: Get the Values from Products and fill them into the Orders_Detail records for the 
			'History of that Record (we don't care what happens to the record in the Product file after that).

			v_strSQL = "SELECT ProductDescription, Price, Cost, Weight, QtyOnHand, TrackQtyOnHand " & _
					   "FROM Results_Products " & _
					   "WHERE ProductCode = " & "'" & Utility.ApConv(R_objSW("ProductCode").Value) & "'"

			If Sys.objCommonDB.OpenArraySet(v_strSQL, v_ASTemp) Then

				With v_ASTemp
					If Not .IsEmptySet Then
						' "N" when the description matches the product's or is blank. After the
						' product lookup, other passes set Str_DescChgd to "Y".
						R_objSW("Str_DescChgd").Value = IIf(R_objSW("Description").Value = .DefField("ProductDescription").Value(0) _
								 Or R_objSW("Description").Value = "", "N", "Y") 'Product Description
						R_objSW("Str_DescChgd").Changed = True
						R_objSW("Dbl_ProductPrice").Value = .DefField("Price").Value(0)                 'Product Price
						R_objSW("Dbl_ProductPrice").Changed = True
						R_objSW("Dbl_Cost").Value = .DefField("Cost").Value(0)                 'Product Cost
						R_objSW("Dbl_Cost").Changed = True
						R_objSW("Dbl_Weight").Value = .DefField("Weight").Value(0)                 'Product Weight
						R_objSW("Dbl_Weight").Changed = True
						R_objSW("Dbl_QtyOnHand").Value = .DefField("QtyOnHand").Value(0)                 'create Qty Onhand from Product
						R_objSW("Dbl_QtyOnHand").Changed = True
						R_objSW("Str_TrackQty").Value = .DefField("TrackQtyOnHand").Value(0)                 'Track QtyOnHand from Product
						R_objSW("Str_TrackQty").Changed = True
					End If
				End With

			End If

		End If

		'anytime: if we have a ProductCode: 
		If Len(Trim(R_objSW("ProductCode").Value)) > 0 Then

            v_strSQL = "SELECT ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, " & _
                        "QtyOnHand, TrackQtyOnHand, Service, ProductInformation " & _
                        "FROM Results_Products " & _
                        "WHERE ProductCode = '" & Utility.ApConv(R_objSW("ProductCode").Value) & "'"

			If Sys.objCommonDB.OpenArraySet(v_strSQL, v_ASTemp) Then

				With v_ASTemp
					If Not .IsEmptySet Then

                        ' 07/02/2006: POS updates to allow the user to change the price, descriptiona also.
						'TableNumber 63 = Invoice_Items, a POS table (Parent TableNumber 1  = Invoice )
						If Utility.CC(UtilityWeb.GetCgiValue(Sys, "TableNumber")) = 63 Then
                            R_objSW("Str_ProdDesc").Value = .DefField("ProductDescription").Value(0)
                            R_objSW("Str_ProdDesc").Changed = True

                            R_objSW("Str_Remarks").Value = .DefField("ProductInformation").Value(0)
							R_objSW("Str_Remarks").Changed = True
						End If

						'every time 
						If R_objSW("Description").Value.Length = 0 Then
							R_objSW("Description").Value = .DefField("ProductDescription").Value(0)                 'Product Description
						Else
							R_objSW("Description").Enabled = True
						End If
						R_objSW("Description").Changed = True                 'Product Description

						'Price
						If v_lngTableNumber = 63 Then 'INVOICE_ITEMS
							'Only take the price from the Product file if the line is new or its ProductCode changed
							v_strSQL = "SELECT ProductCode " & _
									   "FROM Results_OrdersDetail " & _
									   "WHERE OrdersDetailID = " & Val(R_objSW("OrdersDetailID").Value)

							If Sys.objCommonDB.OpenArraySet(v_strSQL, V_ASTemp2) Then

								' OrElse stops before DefField is read from an empty set.
								If V_ASTemp2.IsEmptySet OrElse _
									V_ASTemp2.DefField("ProductCode").Value(0) <> R_objSW("ProductCode").Value Then

									' Product price less the discount, rounded to 4 places. For
									' example, price 19.99 at 10% gives 17.991. This runs only
									' when no row has this OrdersDetailID or its stored
									' ProductCode differs. An unchanged line keeps its own price.
									R_objSW("UnitPrice").Value = System.Math.Round(.DefField("Price").Value(0) - _
																		(.DefField("Price").Value(0) * (R_objSW("DiscountRate").Value * 0.01)), 4)
									R_objSW("UnitPrice").Changed = True
								End If
							End If
						End If

						R_objSW("Dbl_ProductPrice").Value = .DefField("Price").Value(0)
                        R_objSW("Dbl_ProductPrice").Changed = True

                        R_objSW("Dbl_Cost").Value = .DefField("Cost").Value(0)                 'Product Cost
                        R_objSW("Dbl_Cost").Changed = True

                        R_objSW("CostAtPOS").Value = .DefField("Cost").Value(0)                 'Product Cost
                        R_objSW("CostAtPOS").Changed = True

						'Weight
						If Utility.NC(R_objSW("TotalWeight").Value) = 0 Then
							R_objSW("Dbl_Weight").Value = .DefField("Weight").Value(0)
							R_objSW("Dbl_Weight").Changed = True
						End If

						'Taxable
						If Utility.CC(R_objSW("Taxable").Value).Length = 0 Then
							R_objSW("Taxable").Value = .DefField("Taxable").Value(0)
							R_objSW("Taxable").Changed = True
						End If

						'Unit of measure
						If R_objSW("UnitOfMeasure").Value.Length = 0 Then
							R_objSW("UnitOfMeasure").Value = .DefField("UnitOfMeasure").Value(0)
							R_objSW("UnitOfMeasure").Changed = True
						End If

						'Qty Onhand "Dbl_QtyOnHand"
						R_objSW("Dbl_QtyOnHand").Value = .DefField("QtyOnHand").Value(0)
						R_objSW("Dbl_QtyOnHand").Changed = True

						'Track QtyOnHand
						R_objSW("Str_TrackQty").Value = .DefField("TrackQtyOnHand").Value(0)
						R_objSW("Str_TrackQty").Changed = True

						'if we have a PRODUCTCODE and Track QtyOnHand = Y
						If R_objSW("Str_TrackQty").Value = "Y" Then
							'If we aren't selling something totally unavailable, we are selling from the 
							'QtyOnHand the maximum that can be sold either up until the Qty or 0
							R_objSW("QtyShipped").Value = Utility.Max(Utility.Min(Utility.NC(R_objSW("Dbl_QtyOnHand").Value), _
																						R_objSW("QtyOrdered").Value), 0)
							R_objSW("QtyShipped").Changed = True

							'We Must back-order the rest 
							R_objSW("QtyBackOrdered").Value = _
								 R_objSW("QtyOrdered").Value - R_objSW("QtyShipped").Value
							R_objSW("QtyBackOrdered").Changed = True
						Else
							'anytime
							R_objSW("QtyShipped").Value = Utility.Max(R_objSW("QtyOrdered").Value, 0)  'QtyShipped
							R_objSW("QtyShipped").Changed = True

							'anytime
							R_objSW("QtyBackOrdered").Value = 0  'Qty Backordered
							R_objSW("QtyBackOrdered").Changed = True
						End If
					End If
				End With

			End If

		End If

		'anytime
		If Not (V_strActivity = "LOAD" And V_blnCheckAll) Then
			R_objSW("Str_DescChgd").Value = "Y"
		End If
		R_objSW("Str_DescChgd").Changed = True

		'if we DO track QtyOnHand
		If R_objSW("Str_TrackQty").Value = "Y" Then
			'(SoldQty - QtyReturned) QtyShipped shouldn't exceed Qty Ordered
			R_objSW("QtyShipped").Value = Utility.Max(Utility.Min(Utility.NC(R_objSW("Dbl_QtyOnHand").Value) + _
															R_objSW("Dbl_OldQtyOrdered").Value, _
															R_objSW("QtyOrdered").Value), 0)
			R_objSW("QtyShipped").Changed = True

			'Order back any we can't supply
			R_objSW("QtyBackOrdered").Value = R_objSW("QtyOrdered").Value - _
											 R_objSW("QtyShipped").Value
			R_objSW("QtyBackOrdered").Changed = True
		Else
			'anytime
			R_objSW("QtyShipped").Value = Utility.Max(R_objSW("QtyOrdered").Value, 0)  'QtyShipped
			R_objSW("QtyShipped").Changed = True

			'anytime
			R_objSW("QtyBackOrdered").Value = 0  'Qty Backordered
			R_objSW("QtyBackOrdered").Changed = True
		End If

		'anytime
        If R_objSW("QtyShipped").Value > R_objSW("QtyOrdered").Value And R_objSW("QtyOrdered").Value > 0 Or _
        R_objSW("QtyShipped").Value < R_objSW("QtyOrdered").Value And R_objSW("QtyOrdered").Value < 0 Then
			R_objSW("QtyShipped").Value = R_objSW("QtyOrdered").Value
			R_objSW("QtyShipped").Changed = True
		End If

		'QtyShipped must be on the same side of 0 as QtyOrdered
		If R_objSW("QtyOrdered").Value > 0 And R_objSW("QtyShipped").Value < 0 Or _
			R_objSW("QtyOrdered").Value < 0 And R_objSW("QtyShipped").Value > 0 Then
			R_objSW("QtyShipped").Value = 0
			R_objSW("QtyShipped").Changed = True
		End If

		'if we DO track QtyOnHand
		If R_objSW("Str_TrackQty").Value = "Y" Then
			R_objSW("QtyBackOrdered").Value = R_objSW("QtyOrdered").Value - R_objSW("QtyShipped").Value
			R_objSW("QtyBackOrdered").Changed = True
		End If

        If R_objSW("QtyBackOrdered").Value > R_objSW("QtyOrdered").Value And _
            R_objSW("QtyOrdered").Value > 0 Or R_objSW("QtyBackOrdered").Value < _
        R_objSW("QtyOrdered").Value And R_objSW("QtyOrdered").Value < 0 Then
            R_objSW("QtyBackOrdered").Value = R_objSW("QtyOrdered").Value
            R_objSW("QtyBackOrdered").Changed = True
        End If

		'QtyBackOrdered must be on the same side of 0 as QtyOrdered
		If R_objSW("QtyOrdered").Value > 0 And R_objSW("QtyBackOrdered").Value < 0 Or _
			R_objSW("QtyOrdered").Value < 0 And R_objSW("QtyBackOrdered").Value > 0 Then
			R_objSW("QtyBackOrdered").Value = 0
			R_objSW("QtyBackOrdered").Changed = True
		End If

		'if we DO track QtyOnHand
		If R_objSW("Str_TrackQty").Value = "Y" Then
			' When tracking, this runs after both clamps so QtyShipped + QtyBackOrdered =
			' QtyOrdered. For example, ordered 10 with back-ordered 2 gives 8 shipped.
			R_objSW("QtyShipped").Value = R_objSW("QtyOrdered").Value - R_objSW("QtyBackOrdered").Value
			R_objSW("QtyShipped").Changed = True
		End If

		'anytime
		If Utility.NC(R_objSW("UnitPrice").Value) = 0 Then
			R_objSW("UnitPrice").Value = Math.Round(Utility.NC(R_objSW("Dbl_ProductPrice").Value) - _
													(Utility.NC(R_objSW("Dbl_ProductPrice").Value) * _
													(R_objSW("DiscountRate").Value * 0.01)), 4)
			R_objSW("UnitPrice").Changed = True
		End If

		If R_objSW("UnitPrice").Value = Utility.NC(R_objSW("Dbl_ProductPrice").Value) Or _
			Utility.NC(R_objSW("Dbl_ProductPrice").Value) = 0 Then
			'anytime
			R_objSW("DiscountRate").Value = 0
			R_objSW("DiscountRate").Changed = True
		Else
			If Utility.NC(R_objSW("Dbl_ProductPrice").Value) = 0 Then
				R_objSW("DiscountRate").Value = 0
			Else
				'LOAD: if pProduct has a price
				R_objSW("DiscountRate").Value = Math.Round((Utility.NC(R_objSW("Dbl_ProductPrice").Value) - _
						   R_objSW("UnitPrice").Value) / Utility.NC(R_objSW("Dbl_ProductPrice").Value) * 100, 2)
			End If
			R_objSW("DiscountRate").Changed = True
		End If

		'anytime
		R_objSW("TotalPrice").Value = Math.Round(R_objSW("UnitPrice").Value * R_objSW("QtyOrdered").Value, 2)
		R_objSW("TotalPrice").Changed = True

        'anytime
        If R_objSW("TotalWeight").Value = 0 Then
            ' This is filled only while TotalWeight is 0, so an entered weight stays. For example,
            ' 1.25 * 3 = 3.75.
            R_objSW("TotalWeight").Value = Math.Round(Utility.NC(R_objSW("Dbl_Weight").Value) * R_objSW("QtyOrdered").Value, 2)
            R_objSW("TotalWeight").Changed = True
        End If

        ' This compares against "Y", which is why a numeric Taxable is turned into "Y" or "N" at
        ' the top.
        If R_objSW("Taxable").Value = "Y" Then
			'anytime
			v_strSQL = "SELECT TaxRate " & _
					   "FROM Results_Orders " & _
					   "WHERE InvoiceID = " & Val(R_objSW("InvoiceID").Value)

			If Sys.objCommonDB.OpenArraySet(v_strSQL, v_ASTax) Then

				If Not v_ASTax.IsEmptySet Then
					' The rate is a percentage from the parent order. For example, 53.97 at 8.25
					' gives 4.452525, which rounds to 4.45. If the order row is missing, TaxAmount
					' keeps its previous value.
					R_objSW("TaxAmount").Value = Math.Round(R_objSW("TotalPrice").Value * _
													(v_ASTax.DefField("TaxRate").Value(0) * 0.01), 2)
					R_objSW("TaxAmount").Changed = True
				End If

			End If
		Else
			'if taxable is N or empty
			R_objSW("TaxAmount").Value = 0.00
			R_objSW("TaxAmount").Changed = True
		End If

        ' 04/05/2007 - If QBI_ImportOn is not empty (i.e. * Imported CheckNum Num *), disable the field so that it cannot be changed by the user.
        ' Note: this change was dictated and specified by the client.
        v_strSQL = "SELECT QBI_ImportOn FROM Results_Orders WHERE InvoiceID = " & Val(R_objSW("InvoiceID").Value)
        ' v_ASTax is reused here; the tax rate has already been read from it.
        If Sys.objCommonDB.OpenArraySet(v_strSQL, v_ASTax) AndAlso Not v_ASTax.IsEmptySet() Then
            ' Once the order has an import date, the editable line fields are disabled. TaxAmount
            ' and TotalPrice are not in this list.
            If Not Utility.IsEmptyDate(v_ASTax.DefField("QBI_ImportOn").Value(0)) Then
                R_objSW("Remarks").Enabled = False
                R_objSW("Remarks").Changed = True

                R_objSW("Description").Enabled = False
                R_objSW("Description").Changed = True

                R_objSW("OrderedDate").Enabled = False
                R_objSW("OrderedDate").Changed = True

                R_objSW("QtyOrdered").Enabled = False
                R_objSW("QtyOrdered").Changed = True

                R_objSW("QtyShipped").Enabled = False
                R_objSW("QtyShipped").Changed = True

                R_objSW("QtyBackOrdered").Enabled = False
                R_objSW("QtyBackOrdered").Changed = True

                R_objSW("DiscountRate").Enabled = False
                R_objSW("DiscountRate").Changed = True

                R_objSW("UnitPrice").Enabled = False
                R_objSW("UnitPrice").Changed = True

                R_objSW("SalesRep").Enabled = False
                R_objSW("SalesRep").Changed = True

                R_objSW("UnitofMeasure").Enabled = False
                R_objSW("UnitofMeasure").Changed = True

                R_objSW("TotalWeight").Enabled = False
                R_objSW("TotalWeight").Changed = True

                R_objSW("Taxable").Enabled = False
                R_objSW("Taxable").Changed = True

                R_objSW("PrintSequence").Enabled = False
                R_objSW("PrintSequence").Changed = True
            End If
        End If

        If V_blnCheckAll Then
			' Only on a full check with BackDoorPasswordUsed are tax and total re-enabled, after
			' the import lock has run.
			If Sys.objSecurity.BackDoorPasswordUsed Then
				R_objSW("TaxAmount").Enabled = True
				R_objSW("TaxAmount").Changed = True
				R_objSW("TotalPrice").Enabled = True
				R_objSW("TotalPrice").Changed = True
			End If
		End If

	End Sub

#End Region

End Module
