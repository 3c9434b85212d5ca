' Loads a contact's billable activity records into a DataSet for an invoicing screen, then turns
' the selected rows into invoice detail lines. GetActivitiesToDisplay takes its filter from
' BuildTBWhereClause and fills the single table that TBDataSet shapes. AddActivitiesToInvoice
' reads that table by column name and, for each row, inserts a priced detail line, marks the
' activity as billed and lowers the product's unbilled quantity. It then hands the new line to
' SaveOrdersDetail and copies any products attached to the activity onto the same invoice. When a
' product code has no Results_Products row, AddMissingProduct creates one with price 0 before
' pricing continues.
Imports CommonDBLayer
Imports CommonSystem

''' <summary>
''' Helpers such as CC, sqlEncode, SQLDate, ApConv, NewSeqID and SaveOrdersDetail are called
''' unqualified, so they come from WebActivities or the imported namespaces.
''' </summary>
Public Class clsTimeBilling
Inherits WebActivities

'*************************************************************************************************************************************
' * Returns activities to the invoicing screen, this way user can optionally choose available
' * labor time that may be billed into an invoice.
' * 
' * Inputs: 		(ByVal) Sys			-.......Reference to the clsSystem object
' *              	(ByVal) ContactID	-.......String type
' *                  (ByVal) StartDate   -.......String type ( sort criteria ) - ex. ('07/01/2005')
' *                  (ByVal) EndDate 	-.......String type (sort criteria) - ex.  ('08/01/2005')
' *                  (ByVal) PrevBilled 	-.......Boolean (sort criteria) 
' * Output: 	        process returns activities
' *
' *************************************************************************************************************************************
Public Function GetActivitiesToDisplay(ByVal Sys As CommonSystem.clsSystem, _
									   ByVal ContactID As String, _
									   ByVal StartDate As String, _
									   ByVal EndDate As String, _
									   ByVal PrevBilled As Boolean, _
									   ByVal CompletedOnly As Boolean) As DataSet
	
	Dim TBCompleted As Boolean = False	' Specifies whether activity is completed or not
	Dim dblDuration As Decimal = 0		' Activity duration
	Dim dblBillQty As Decimal = 0		' Billable quantity -> qty that user chooses to bill the customer for
	Dim billableActivities As Arrayset
	Dim DisplayActivities As DataSet
	Dim strTBSQLQuery As String = ""	' Holds the SQL Query statement
	Dim strWhereClause As String = ""	' Holds the SQL Query Where Clause
	Dim dtStartDate As Date
	Dim dtEndDate As Date

	billableActivities = New Arrayset
	' An empty or blank date string gives Date.MinValue, while a non-empty string that is not a
	' date makes CDate throw before any query runs.
	dtStartDate = If(CC(StartDate).Length > 0, CDate(StartDate), Date.MinValue)
	dtEndDate = If(CC(EndDate).Length > 0, CDate(EndDate), Date.MinValue)
	DisplayActivities = New DataSet
	' The empty DataSet is replaced by the one from TBDataSet, whose column order the row arrays
	' added below rely on.
	DisplayActivities = TBDataSet()
	
	' Duration is worked out in SQL as DurationTotal/60, so a stored 90 comes back as 1.5.
	strTBSQLQuery = "SELECT Completed, ActivityID, ProductCode, BillQuantity, CategoryCode as ProjectCode, StartTime, ProductsCount, StartDate, (DurationTotal/60) as " & _
					" Duration, [Description], AssignedTo, OverrideProductPrice, BillUnitPrice " & _
					" FROM Results_Activities WHERE " & BuildTBWhereClause(Sys, ContactID, StartDate, EndDate, PrevBilled, CompletedOnly)
	
	' If the query fails or finds no rows, the caller still gets the shaped table, just with no
	' rows.
	If Sys.objCommonDB.OpenArraySet(strTBSQLQuery, billableActivities) Then
		If Not billableActivities.IsEmptySet Then
			' Filling DataTable            
			While Not billableActivities.EOF
				
				' Only a stored "Y" counts as completed; any other value gives False.
				TBCompleted = billableActivities.DefField("Completed").Value() = "Y"
				' FormatNumber rounds to two decimals and returns text that is converted back to
				' Decimal, so 1.333 becomes 1.33.
				dblDuration = FormatNumber(billableActivities.DefField("Duration").Value(), 2)
				dblBillQty = FormatNumber(billableActivities.DefField("BillQuantity").Value(), 2)
				
				' Values are added by position, not by name: the third element (hours) lands in
				' the column named DurationTotal, and the Boolean is stored as the text "True" or
				' "False". Reordering this array or the columns in TBDataSet misaligns every
				' field.
				Dim dataCust As String() = New String() {TBCompleted, _
														 billableActivities.DefField("ProductCode").Value, _
														 dblDuration, _
														 dblBillQty, _
														 billableActivities.DefField("ProductsCount").Value, _
														 billableActivities.DefField("StartDate").Value, _
														 billableActivities.DefField("StartTime").Value, _
														 billableActivities.DefField("ProjectCode").Value, _
														 billableActivities.DefField("Description").Value, _
														 billableActivities.DefField("ActivityID").Value, _
														 billableActivities.DefField("AssignedTo").Value, _
														 billableActivities.DefField("OverrideProductPrice").Value, _
														 billableActivities.DefField("BillUnitPrice").Value}
				
				
				DisplayActivities.Tables(0).Rows.Add(dataCust)
				Call billableActivities.MoveNext()
			End While
		End If
	End If
	
	' The result is assigned before the ArraySet is closed; setting the local to Nothing
	' afterwards does not affect the DataSet the caller receives.
	GetActivitiesToDisplay = DisplayActivities
	
	DisplayActivities = Nothing
	billableActivities.CloseArraySet()
	
End Function
'*************************************************************************************************************************************
' * Builds the where clause for the activities display on the take orders page. 
' * Inputs: 		(ByVal) Sys			-.......Reference to the clsSystem object
' *              	(ByVal) ContactID	-.......String type
' *                  (ByVal) StartDate   -.......String type ( sort criteria ) - ex. ('07/01/2005')
' *                  (ByVal) EndDate 	-.......String type (sort criteria) - ex.  ('08/01/2005')
' *                  (ByVal) PrevBilled 	-.......Boolean (sort criteria) 
' * Output: 	        process returns tbWhereClause
' *
' *************************************************************************************************************************************
Private Function BuildTBWhereClause(ByVal Sys As CommonSystem.clsSystem, _
									ByVal ContactID As String, _
									ByVal StartDate As String, _
									ByVal EndDate As String, _
									ByVal PrevBilled As Boolean, _
									ByVal CompletedOnly As Boolean) As String
	
	' Every query is limited to rows flagged BillableActivity = 'Y' for one contact.
	Dim tbWhereClause As String = "Results_Activities.BillableActivity = 'Y' AND Results_Activities.ContactID = " & sqlEncode(ContactID)
	
	' The date range is applied only when both dates are supplied; if only one is given, no date
	' filter is added. Both bounds are inclusive, so 07/01/2005 to 08/01/2005 keeps activities on
	' either day.
	If CC(StartDate).Length > 0 And CC(EndDate).Length > 0 Then
		tbWhereClause = tbWhereClause & " AND (Results_Activities.StartDate >= " & SQLDate(Sys.DBType, CDate(sqlEncode(StartDate))) & _
				" AND Results_Activities.StartDate <= " & SQLDate(Sys.DBType, CDate(EndDate)) & ")"
	End If
	
	' An activity counts as unbilled when BilledInvoiceID is 0 or null; with PrevBilled True,
	' activities already on an invoice are also returned.
	If Not PrevBilled Then ' Results_Activities.BilledInvoiceID
		tbWhereClause = tbWhereClause & " AND (BilledInvoiceID = 0 OR BilledInvoiceID Is Null)"
	End If
			
	If CompletedOnly Then
		tbWhereClause = tbWhereClause & " AND (Completed = 'Y')"
	End If
	
	BuildTBWhereClause = tbWhereClause
	
End Function
'*************************************************************************************************************************************
' * Adds the billable activities into the invoice. 
' * Inputs: 		(ByVal) Sys					-.......Reference to the clsSystem object
' *              	(ByVal) BillableActivity	-.......DataSet of activities
' *                  (ByVal) ContactID		-.......Integer type
' *                  (ByVal) InvoiceID   		-.......Long type
' *                  (ByVal) TaxRate   		-.......Decimal type
' *                  (ByVal) DiscountRate		-.......Decimal type
' * Output: 	        Integer
' *
' *************************************************************************************************************************************
Public Function AddActivitiesToInvoice(ByVal Sys As CommonSystem.clsSystem, _
									   ByVal BillableActivity As DataSet, _
									   ByVal ContactID As Integer, _
									   ByVal InvoiceID As Long, _
									   ByVal TaxRate As Decimal, ByVal DiscountRate As Decimal) As Integer
	
	Dim strSQL As String					' Holds the SQL Statement
	Dim strTaxable As String = "N"			' Holds the Taxable value
	Dim strUnitOfMeasure As String = ""
	Dim dblPrice As Double = 0
	Dim dblAmount As Double 				' Hold Total Price
	Dim dblQuantity As Double 				' Holds Quantity
	Dim dblWeight As Double = 0				' Holds Weight
	Dim dblCost As Double = 0
	Dim lngSeqID As Long
	Dim tbProducts As Arrayset
	Dim activityProducts As Arrayset
	Dim seqNumbers As Arrayset
	Dim TBActProdsSet As Arrayset
	Dim i As Integer = 0
	Dim lngPrintSeq As Long = 0
	Dim strTrackQtyOnHand As String = "N"
	Dim lngActivityID As Long
	
	tbProducts = New Arrayset
	activityProducts = New Arrayset
	seqNumbers = New Arrayset
	TBActProdsSet = New Arrayset

	' The highest PrintSequence already on this invoice is read so that new lines are numbered
	' after existing ones; it stays 0 when the set is empty.
	strSQL = "SELECT Max(PrintSequence) As MaxOfPrintSequence FROM Results_OrdersDetail WHERE ContactID = " & sqlEncode(ContactID) & " AND InvoiceID = " & sqlEncode(InvoiceID.ToString())
	If Sys.objCommonDB.OpenArraySet(strSQL, seqNumbers) Then
		If Not seqNumbers.IsEmptySet Then
			lngPrintSeq = seqNumbers.DefField("MaxOfPrintSequence").Value()
		End If
	End If
	
	' Each row is handled on its own, and a failed insert for one row does not stop the loop.
	For i = 0 To BillableActivity.Tables(0).Rows.Count - 1
		lngActivityID = CLng(BillableActivity.Tables(0).Rows(i).Item("ActivityID"))
		' Per-row product values are reset so that a failed or empty catalog lookup cannot reuse
		' the previous row's price, tax flag or weight.
		strTaxable = "N"
		dblPrice = 0
		dblCost = 0
		strUnitOfMeasure = ""
		dblWeight = 0
		strTrackQtyOnHand = "N"
	
		strSQL = "SELECT Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost FROM Results_Products WHERE ProductCode = '" & ApConv(BillableActivity.Tables(0).Rows(i).Item("ProductCode")) & "'"
		If Sys.objCommonDB.OpenArraySet(strSQL, tbProducts) Then
			' For an unknown product code, AddMissingProduct inserts a catalog row and Refresh
			' re-reads it, so pricing proceeds with price 0 and Taxable 'N' from that new row.
			If tbProducts.IsEmptySet() Then
				
				If AddMissingProduct(BillableActivity.Tables(0).Rows(i).Item("ProductCode"), _
					BillableActivity.Tables(0).Rows(i).Item("Description")) Then
					
					tbProducts.Refresh()
				End If
			End If
			
			If Not tbProducts.IsEmptySet Then
				strTaxable = tbProducts.DefField("Taxable").Value()
				' An activity flagged OverrideProductPrice = "Y" is billed at its own
				' BillUnitPrice; otherwise the catalog Price is used. Cost always comes from the
				' catalog.
				If BillableActivity.Tables(0).Rows(i).Item("OverrideProductPrice") = "Y" Then
					dblPrice = DC(BillableActivity.Tables(0).Rows(i).Item("BillUnitPrice"))
				Else
					dblPrice = DC(tbProducts.DefField("Price").Value())
				End If
				dblCost = DC(tbProducts.DefField("Cost").Value())
				strUnitOfMeasure = "" & tbProducts.DefField("UnitOfMeasure").Value()
				dblWeight = NC(tbProducts.DefField("Weight").Value())
				strTrackQtyOnHand = tbProducts.DefField("TrackQtyOnHand").Value()
			End If
		End If
		
		' Activity lines advance in steps of 10: with an existing maximum of 30, the first
		' activity gets 40 and the next gets 50. Copied product lines keep their own stored
		' PrintSequence instead.
		lngPrintSeq = lngPrintSeq + 10
		' OrderDetailID Field in Results_OrdersDetail is being used to generate the Seq for invoice detail because unique ID is generated
		' based on it and if invoice is updated, unique ID is generated based on the Results_ActivitiesProducts table.
		lngSeqID = NewSeqID(Sys.objCommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", True)
		dblQuantity = NC(BillableActivity.Tables(0).Rows(i).Item("BillQuantity"))
		' The discount is a percentage off the unit price: 2.5 hours at 80 with a 10 rate gives
		' 2.5 × (80 − 8) = 180.00.
		dblAmount = FormatNumber(dblQuantity * (dblPrice - (dblPrice * ((CDbl(DiscountRate) * 0.01)))), 2)
		
		' QtyOrdered and QtyShipped both take the bill quantity. Tax is charged only when Taxable
		' is "Y" (180.00 at a TaxRate of 7.5 gives 13.50). Weight is unit weight times quantity.
		' TriState.False turns off digit grouping, so values such as 1,234.00 never put a comma
		' into the VALUES list.
		strSQL = "INSERT INTO Results_OrdersDetail (OrdersDetailID, ContactID, InvoiceID, ActivityID, " & _
				"CategoryCode, ProductCode, PrintSequence, OrderedDate, Description, QtyOrdered, " & _
				"QtyShipped, UnitPrice, CostAtPOS, DiscountRate, TotalPrice, Taxable, TaxAmount, " & _
				"UnitOfMeasure, TotalWeight, SalesRep, AddedBy, AddedOn, UpdatedBy, UpdatedOn) " & _
				"VALUES (" & lngSeqID & ", " & ContactID & ", " & InvoiceID & ", " & CStr(lngActivityID) & _
				", '" & ApConv(BillableActivity.Tables(0).Rows(i).Item("ProjectCode")) & "', '" & ApConv(BillableActivity.Tables(0).Rows(i).Item("ProductCode")) & _
				"', " & lngPrintSeq & ", " & _
				SQLDate(Sys.DBType, BillableActivity.Tables(0).Rows(i).Item("StartDate")) & ", '" & ApConv(BillableActivity.Tables(0).Rows(i).Item("Description")) & _
				"', " & dblQuantity & ", " & dblQuantity & ", " & CStr(dblPrice) & ", " & CStr(dblCost) & _
				", " & sqlEncode(DiscountRate.ToString) & ", " & CStr(dblAmount) & ", '" & strTaxable & "', " & _
				IIf(strTaxable = "Y", FormatNumber(dblAmount * ((CDbl(TaxRate) * 0.01)), 2, , , TriState.False), 0) & _
				", '" & strUnitOfMeasure & "', " & _
				FormatNumber(dblWeight * dblQuantity, 2, , , TriState.False) & ", '" & ApConv(BillableActivity.Tables(0).Rows(i).Item("AssignedTo")) & "', '" & ApConv(Sys.objSecurity.ProperUserID) & "', " & _
				SQLDate(Sys.DBType, Now()) & ", '" & ApConv(Sys.objSecurity.ProperUserID) & "', " & SQLDate(Sys.DBType, Now()) & ")"
		
		' The follow-up updates run only after the detail line is inserted, and their own results
		' are not checked.
		If Sys.objCommonDB.ExecuteSQL(strSQL) Then
			' Setting BilledInvoiceID removes the activity from later GetActivitiesToDisplay
			' results whenever PrevBilled is False.
			strSQL = "UPDATE Results_Activities SET BilledInvoiceID = " & CStr(InvoiceID) & " WHERE ActivityID = " & CStr(lngActivityID)
			Call Sys.objCommonDB.ExecuteSQL(strSQL)
			' The product's QtyUnbilled is lowered by the billed quantity, for example from 10 to
			' 7.5 after billing 2.5.
			strSQL = "UPDATE Results_Products SET QtyUnbilled = ( QtyUnbilled - " & dblQuantity & ") WHERE ProductCode = '" & ApConv(BillableActivity.Tables(0).Rows(i).Item("ProductCode")) & "'"
			Call Sys.objCommonDB.ExecuteSQL(strSQL)
			
			' The new line is read back with the old-value columns fixed at 0 and the
			' TrackQtyOnHand flag as a literal, giving SaveOrdersDetail the row shape it takes in
			' "ADD" mode.
			strSQL = "SELECT OrdersDetailID, ContactID, InvoiceID, ProductCode, QtyOrdered, QtyShipped, Taxable, 0 AS Dbl_OldQtyOrdered, 0 AS Dbl_OldQtyShipped, TotalPrice, 0 as Dbl_OldTotalPrice, TaxAmount, 0 AS Dbl_OldTaxAmount, '" & strTrackQtyOnHand & "' AS Str_TrackQty FROM Results_OrdersDetail WHERE OrdersDetailID = " & CStr(lngSeqID)
			If Sys.objCommonDB.OpenArraySet(strSQL, activityProducts) Then
				If Not activityProducts.IsEmptySet Then
					Call SaveOrdersDetail(Sys, activityProducts, "ADD")
				End If
			End If
			
			' Products recorded against the activity become their own detail lines. Quantities,
			' prices, tax and print sequence are copied as stored; only UnitOfMeasure comes from
			' the catalog, and SalesRep comes from the activity row.
			strSQL = "SELECT * FROM Results_ActivitiesProducts WHERE ActivityID = " & CStr(lngActivityID)
			If Sys.objCommonDB.OpenArraySet(strSQL, TBActProdsSet) Then
				If Not TBActProdsSet.IsEmptySet Then
					TBActProdsSet.MoveFirst()
					While Not TBActProdsSet.EOF
						strUnitOfMeasure = ""
						strTrackQtyOnHand = "N"
						strSQL = "SELECT Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost FROM Results_Products WHERE ProductCode = '" & ApConv(TBActProdsSet.DefField("ProductCode").Value()) & "'"
						If Sys.objCommonDB.OpenArraySet(strSQL, tbProducts) Then
							' A missing product code is handled the same way as for the activity
							' line, though here only its unit of measure and tracking flag are
							' used.
							If tbProducts.IsEmptySet Then
								
								If AddMissingProduct(TBActProdsSet.DefField("ProductCode").Value, TBActProdsSet.DefField("Description").Value) Then
									tbProducts.Refresh()
								End If
								
							End If
							
							If Not tbProducts.IsEmptySet Then
								strUnitOfMeasure = "" & tbProducts.DefField("UnitOfMeasure").Value()
								strTrackQtyOnHand = tbProducts.DefField("TrackQtyOnHand").Value()
							End If
						End If
						
						' Each copied product line gets its own new OrdersDetailID from the same
						' sequence as the activity lines.
						lngSeqID = NewSeqID(Sys.objCommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", True)
						
						strSQL = "INSERT INTO Results_OrdersDetail (OrdersDetailID, ContactID, InvoiceID, ActivityID, " & _
								"CategoryCode, ProductCode, PrintSequence, OrderedDate, Description, QtyOrdered, " & _
								"QtyShipped, UnitPrice, CostAtPOS, DiscountRate, TotalPrice, Taxable, TaxAmount, " & _
								"UnitOfMeasure, TotalWeight, SalesRep, AddedBy, AddedOn, UpdatedBy, UpdatedOn) " & _
								"VALUES (" & lngSeqID & ", " & ContactID & ", " & InvoiceID & ", " & TBActProdsSet.DefField("ActivityID").Value() & _
								", '" & ApConv(TBActProdsSet.DefField("CategoryCode").Value()) & "', '" & ApConv(TBActProdsSet.DefField("ProductCode").Value()) & _
								"', " & TBActProdsSet.DefField("PrintSequence").Value() & ", " & _
								SQLDate(Sys.DBType, TBActProdsSet.DefField("ordereddate").Value()) & ", '" & _
								ApConv(TBActProdsSet.DefField("Description").Value()) & _
								"', " & TBActProdsSet.DefField("QtyOrdered").Value() & ", " & TBActProdsSet.DefField("QtyShipped").Value() & ", " & _
								TBActProdsSet.DefField("UnitPrice").Value() & ", " & TBActProdsSet.DefField("CostAtPOS").Value() & _
								", " & TBActProdsSet.DefField("discountrate").Value() & ", " & _
								TBActProdsSet.DefField("TotalPrice").Value() & ", '" & TBActProdsSet.DefField("Taxable").Value() & _
								"', " & TBActProdsSet.DefField("TaxAmount").Value() & ", '" & strUnitOfMeasure & "', " & TBActProdsSet.DefField("TotalWeight").Value() & _
								", '" & ApConv(BillableActivity.Tables(0).Rows(i).Item("AssignedTo")) & "', '" & ApConv(Sys.objSecurity.ProperUserID) & "', " & _
								SQLDate(Sys.DBType, Now()) & ", '" & ApConv(Sys.objSecurity.ProperUserID) & "', " & SQLDate(Sys.DBType, Now()) & ")"
						
						' The activity product is tagged with the invoice only after its detail
						' line is inserted. If the insert fails, the read-back below finds no row,
						' so SaveOrdersDetail is skipped.
						If Sys.objCommonDB.ExecuteSQL(strSQL) Then
						
						strSQL = "UPDATE Results_ActivitiesProducts SET InvoiceID = " & CStr(InvoiceID) & " WHERE ActivitiesProductsID = " & TBActProdsSet.DefField("ActivitiesProductsID").Value()
						Call Sys.objCommonDB.ExecuteSQL(strSQL)
						End If
						
						strSQL = "SELECT OrdersDetailID, ContactID, InvoiceID, ProductCode, QtyOrdered, QtyShipped, Taxable, 0 AS Dbl_OldQtyOrdered, 0 AS Dbl_OldQtyShipped, TotalPrice, 0 as Dbl_OldTotalPrice, TaxAmount, 0 AS Dbl_OldTaxAmount, '" & strTrackQtyOnHand & "' AS Str_TrackQty FROM Results_OrdersDetail WHERE OrdersDetailID = " & CStr(lngSeqID)
						If Sys.objCommonDB.OpenArraySet(strSQL, activityProducts) Then
							If Not activityProducts.IsEmptySet Then
								Call SaveOrdersDetail(Sys, activityProducts, "ADD")
							End If
						End If
						' The cursor must advance on every pass, including failed inserts, or the
						' loop would never end.
						TBActProdsSet.MoveNext()
					End While
				End If
			End If
		End If
		
	Next
	
End Function
'************************************************************************************************************
' * 
' * Inputs:		(ByVal) v_strProductCode	.... product code
' * 
' * Output:		 True	-.....	Success
' *              False	-.....	Failure
' * 
' ************************************************************************************************************
Private Function AddMissingProduct(ByVal v_strProductCode As String, _
									ByVal v_strDefaultDesc As String) As Boolean
		
	' The description passed in is used only when Lookup_ActivityTypes has no entry whose Code
	' matches the product code.
	Dim SQL As String = ""
	Dim data As New Arrayset
	
	SQL = "SELECT Description FROM Lookup_ActivityTypes WHERE Code = '" & ApConv(v_strProductCode) & "'"
	If Sys.objCommonDB.OpenArraySet(SQL, data) AndAlso Not data.IsEmptySet Then
		v_strDefaultDesc = data.DefField("Description").Value()
	End If
	
	' The new product is created with price 0 and Taxable 'N'. The Boolean result is the
	' ExecuteSQL outcome, which callers use to decide whether to refresh their lookup.
	SQL = "INSERT INTO Results_Products (ProductCode, ProductDescription, " & _
		"Price, Taxable, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES ('" & _
		ApConv(v_strProductCode) & "', '" & _
		ApConv(v_strDefaultDesc) & "', 0, 'N', '" & ApConv(Sys.objSecurity.ProperUserID) & "', " & _
		SQLDate(Sys.DBType, Now()) & ", '" & ApConv(Sys.objSecurity.ProperUserID) & "', " & _
		SQLDate(Sys.DBType, Now) & ")"
	
	AddMissingProduct = Sys.objCommonDB.ExecuteSQL(SQL)
	
End Function
'************************************************************************************************************
' * Defines and returns the set of properties of the class 'clsTimeBilling' 
' *
' * Inputs:		none
' * 
' * Output:		.... Collection type
' * 
' ************************************************************************************************************
Public Function GetProperties() As Microsoft.VisualBasic.Collection
	
	' The collection holds one property name, "ScreenWidth".
	Dim tmpCalendarProperty As New Microsoft.VisualBasic.Collection
	
	Call tmpCalendarProperty.Add("ScreenWidth")
	GetProperties = tmpCalendarProperty
	
End Function
'****************************************************************************************************
' * Sets DataTable for DataSet in which Activities will be fetched
' * 
' * 
' * Output:		dataSet 	-.....	DataSet
' * 
' *****************************************************************************************************
Public Function TBDataSet() As DataSet
	
	' Columns are added by name only, so each is a String column. Their order must match the
	' positional array built in GetActivitiesToDisplay.
	Dim dataSet As New DataSet
	
	dataSet.Tables.Add()
	dataSet.Tables(0).Columns.Add("Completed")
	dataSet.Tables(0).Columns.Add("ProductCode")
	dataSet.Tables(0).Columns.Add("DurationTotal")
	dataSet.Tables(0).Columns.Add("BillQuantity")
	dataSet.Tables(0).Columns.Add("ProductsCount")
	dataSet.Tables(0).Columns.Add("StartDate")
	dataSet.Tables(0).Columns.Add("StartTime")
	dataSet.Tables(0).Columns.Add("ProjectCode")
	dataSet.Tables(0).Columns.Add("Description")
	dataSet.Tables(0).Columns.Add("ActivityID")
	dataSet.Tables(0).Columns.Add("AssignedTo")
	dataSet.Tables(0).Columns.Add("OverrideProductPrice")
	dataSet.Tables(0).Columns.Add("BillUnitPrice")
		
	Return dataSet
	
End Function

End Class
