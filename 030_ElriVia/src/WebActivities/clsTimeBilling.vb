' Lists a contact's billable activities and turns chosen ones into invoice detail lines.
' GetActivitiesToDisplay builds its filter with BuildTBWhereClause, reads Results_Activities, and
' fills the thirteen-column table made by TBDataSet. AddActivitiesToInvoice takes a DataSet of
' that shape and, for each row, looks up the product and inserts a Results_OrdersDetail line. It
' then marks the activity billed and repeats the insert for each product attached to that
' activity. Products missing from Results_Products are created first through AddMissingProduct,
' and every new detail line is re-read and passed to SaveOrdersDetail with "ADD".
Imports CommonSystem

Namespace WebActivities
Public Class clsTimeBilling
	Inherits WebActivities

	Friend Function GetActivitiesToDisplay(ByVal Sys As clsSystem, ByVal ContactID As String, ByVal StartDate As String, ByVal EndDate As String, ByVal PrevBilled As Boolean, ByVal CompletedOnly As Boolean) As DataSet

		Dim oArraySet As New CommonDBLayer.Arrayset
		Dim strSql As String = ""
		Dim strCurrentSql As String = ""
		Dim dtStartDate As Date = If(CC(StartDate).Length > 0, CDate(StartDate), Date.MinValue)
		Dim dtEndDate As Date = If(CC(EndDate).Length > 0, CDate(EndDate), Date.MinValue)
		Dim MyDataset As DataSet
		Dim bIsCompleted As Boolean = False
		Dim dcDuration As Decimal = DC(0)
		Dim dcBillQty As Decimal = DC(0)

		' TBDataSet replaces this instance on the next line, so the rows land in a table whose
		' column order is fixed there.
		MyDataset = New DataSet
		MyDataset = TBDataSet()

		' DurationTotal is divided by 60 in SQL and exposed as Duration. The rest of the filter,
		' including the contact, billed and completed tests, comes from BuildTBWhereClause.
		strSql = "SELECT Completed, ActivityID, ProductCode, BillQuantity, CategoryCode as ProjectCode, StartTime, " & _
				"ProductsCount, StartDate, (DurationTotal/60) as  Duration, [Description], AssignedTo, OverrideProductPrice, BillUnitPrice  " & _
				"FROM Results_Activities WHERE " & BuildTBWhereClause(Sys, ContactID, StartDate, EndDate, PrevBilled, CompletedOnly)

		' A failed query or an empty result returns the empty TBDataSet table rather than Nothing.
		If Sys.objCommonDB.OpenArraySet(strSql, oArraySet) AndAlso Not oArraySet.IsEmptySet Then
			While Not oArraySet.EOF
				' Completed is stored as the text of a Boolean, so "Y" gives "True" and anything
				' else, including a blank, gives "False".
				bIsCompleted = oArraySet.DefField("Completed").Value(0) = "Y"

				' FormatNumber rounds to two places before the text is converted back to Decimal,
				' so a Duration of 1.6667 is stored as 1.67.
				dcDuration = FormatNumber(oArraySet.DefField("Duration").Value(0), 2)
				dcBillQty = FormatNumber(oArraySet.DefField("BillQuantity").Value(0), 2)

                ' Rows.Add fills columns by position, so this array must follow TBDataSet's column
                ' order. Duration therefore lands in the column named DurationTotal, and
                ' ProjectCode holds the CategoryCode alias.
                Dim fields() As String = {CStr(bIsCompleted), CStr(oArraySet.DefField("ProductCode").Value(0)), CStr(dcDuration), _
                 CStr(dcBillQty), CStr(oArraySet.DefField("ProductsCount").Value(0)), CStr(oArraySet.DefField("StartDate").Value(0)), _
                 CStr(oArraySet.DefField("StartTime").Value(0)), CStr(oArraySet.DefField("ProjectCode").Value(0)), _
                 CStr(oArraySet.DefField("Description").Value(0)), CStr(oArraySet.DefField("ActivityID").Value(0)), _
                 CStr(oArraySet.DefField("AssignedTo").Value(0)), CStr(oArraySet.DefField("OverrideProductPrice").Value(0)), _
                 CStr(oArraySet.DefField("BillUnitPrice").Value(0))}

                MyDataset.Tables(0).Rows.Add(fields)

                oArraySet.MoveNext()
            End While
        End If

        ' The result is set before the local is cleared, so clearing MyDataset does not affect
        ' what the caller receives.
        GetActivitiesToDisplay = MyDataset

        MyDataset = Nothing

        ' The array set is closed on every path, including when the query failed or returned
        ' nothing.
        oArraySet.CloseArraySet()

    End Function

    ''' <summary>
    ''' Every clause requires BillableActivity = 'Y' and the given contact. The other flags only
    ''' narrow the result further.
    ''' </summary>
    Private Function BuildTBWhereClause(ByVal Sys As clsSystem, ByVal ContactID As String, ByVal StartDate As String, ByVal EndDate As String, ByVal PrevBilled As Boolean, ByVal CompletedOnly As Boolean) As String

        BuildTBWhereClause = "Results_Activities.BillableActivity = 'Y' AND Results_Activities.ContactID = " & sqlEncode(ContactID)

        ' The date range is applied only when both dates are given; a single date is ignored and
        ' all dates are returned.
        If CC(StartDate).Length > 0 And CC(EndDate).Length > 0 Then

            ' Both bounds are inclusive and formatted for the current database type by SQLDate.
            BuildTBWhereClause += " AND (Results_Activities.StartDate >= " & SQLDate(Sys.DBType, CDate(sqlEncode(StartDate))) & _
            " AND Results_Activities.StartDate <= " & SQLDate(Sys.DBType, CDate(EndDate)) & ")"

        End If

        ' Leaving out previously billed activities means keeping rows whose BilledInvoiceID is 0
        ' or Null. The billing UPDATE in AddActivitiesToInvoice sets this field, so billed
        ' activities drop out of later listings.
        If Not PrevBilled Then
            BuildTBWhereClause = BuildTBWhereClause + " AND (BilledInvoiceID = 0 OR BilledInvoiceID Is Null)"
        End If

        If CompletedOnly Then
            BuildTBWhereClause = BuildTBWhereClause + " AND (Completed = 'Y')"
        End If

    End Function

    ''' <summary>
    ''' Reads the rows by column name (ActivityID, ProductCode, BillQuantity, OverrideProductPrice,
    ''' BillUnitPrice, ProjectCode, StartDate, Description, AssignedTo), as produced by
    ''' GetActivitiesToDisplay. TaxRate and DiscountRate are percentages.
    ''' </summary>
    Public Function AddActivitiesToInvoice(ByVal Sys As clsSystem, ByVal BillableActivity As DataSet, ByVal ContactID As Integer, ByVal InvoiceID As Long, ByVal TaxRate As Decimal, ByVal DiscountRate As Decimal) As Integer

        Dim oArraySet As New CommonDBLayer.Arrayset
        Dim oArraySet_OrderDetail As New CommonDBLayer.Arrayset
        Dim oArraySet_OrderMax As New CommonDBLayer.Arrayset
        Dim oArraySet_ActivitiesProducts As New CommonDBLayer.Arrayset
        Dim ix As Integer = 0
        Dim strSql As String = ""
        Dim strTaxable As String = "N"
        Dim dblUnitPrice As Double = 0
        Dim dblCost As Double = 0
        Dim dblNetPrice As Double = 0
        Dim strUnitOfMeasure As String = ""
        Dim dblWeight As Double = 0
        Dim dblQty As Double = 0
        Dim strTrackQty As String = "N"
        Dim OrderMaxSequence As Long = 0
        Dim nNewOrderID As Long = 0
        Dim lngActivityID As Long = 0

        ' New activity lines continue after the highest PrintSequence already on this invoice for
        ' this contact.
        strSql = "SELECT Max(PrintSequence) As MaxOfPrintSequence FROM Results_OrdersDetail " &
                "WHERE ContactID = " & sqlEncode(ContactID) & " AND InvoiceID = " & sqlEncode(InvoiceID.ToString)

        If Sys.objCommonDB.OpenArraySet(strSql, oArraySet_OrderMax) Then
            If Not oArraySet_OrderMax.IsEmptySet Then
                OrderMaxSequence = NC(oArraySet_OrderMax.DefField("MaxOfPrintSequence").Value(0))
            End If
        End If

        For ix = 0 To BillableActivity.Tables(0).Rows.Count - 1

            ' Product fields are reset for each row, so a product that cannot be found or created
            ' leaves the line untaxed, priced at 0 and with no unit of measure.
            lngActivityID = CLng(BillableActivity.Tables(0).Rows(ix).Item("ActivityID"))
            strTaxable = "N"
            dblUnitPrice = 0
            dblCost = 0
            strUnitOfMeasure = ""
            dblWeight = 0
            strTrackQty = "N"

            strSql = "SELECT Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost " &
                    "FROM Results_Products WHERE ProductCode = '" & Utility.ApConv(CStr(BillableActivity.Tables(0).Rows(ix).Item("ProductCode"))) & "'"

            If Sys.objCommonDB.OpenArraySet(strSql, oArraySet) Then
                ' When the product is missing it is created, and the same query is refreshed so
                ' the new product's values are read below.
                If oArraySet.IsEmptySet Then
                    If AddMissingProduct(CStr(BillableActivity.Tables(0).Rows(ix).Item("ProductCode")), _
                     CStr(BillableActivity.Tables(0).Rows(ix).Item("Description"))) Then
                        oArraySet.Refresh()
                    End If
                End If
                If Not oArraySet.IsEmptySet Then
                    strTaxable = CStr(oArraySet.DefField("Taxable").Value(0))
                    ' An activity flagged "Y" keeps its own BillUnitPrice; otherwise the product's
                    ' list Price is used.
                    If BillableActivity.Tables(0).Rows(ix).Item("OverrideProductPrice") = "Y" Then
                        dblUnitPrice = DC(BillableActivity.Tables(0).Rows(ix).Item("BillUnitPrice"))
                    Else
                        dblUnitPrice = DC(oArraySet.DefField("Price").Value(0))
                    End If
                    dblCost = DC(oArraySet.DefField("Cost").Value(0))
                    strUnitOfMeasure = "" & (oArraySet.DefField("UnitOfMeasure").Value(0))
                    dblWeight = NC(oArraySet.DefField("Weight").Value(0))
                    strTrackQty = CStr(oArraySet.DefField("TrackQtyOnHand").Value(0))

                End If
            End If

            ' Sequence numbers advance by 10 per activity. If the invoice's highest is 30, the
            ' first activity gets 40 and the next gets 50. Attached-product lines below keep their
            ' own stored PrintSequence.
            OrderMaxSequence = OrderMaxSequence + 10

            nNewOrderID = NewSeqID(Sys.objCommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", True)
            dblQty = NC(BillableActivity.Tables(0).Rows(ix).Item("BillQuantity"))
            ' The discount is taken off the unit price, then multiplied by the quantity and
            ' rounded. For example, quantity 2, price 50 and discount 10 give 2 × (50 − 5) =
            ' 90.00.
            dblNetPrice = FormatNumber(dblQty * (dblUnitPrice - (dblUnitPrice * (DiscountRate * 0.01))), 2)

            ' The quantity fills both QtyOrdered and QtyShipped. Tax applies only to taxable
            ' products, so 90.00 at a TaxRate of 8 gives 7.20. TriState.False keeps group
            ' separators out of the numbers written into the SQL. TotalWeight is the product
            ' weight times the quantity.
            strSql = "INSERT INTO Results_OrdersDetail (OrdersDetailID, ContactID, InvoiceID, ActivityID, CategoryCode, " &
                    "ProductCode, PrintSequence, OrderedDate, Description, QtyOrdered, QtyShipped, UnitPrice, CostAtPOS, " &
                    "DiscountRate, TotalPrice, Taxable, TaxAmount, UnitOfMeasure, TotalWeight, SalesRep, AddedBy, AddedOn, UpdatedBy, UpdatedOn) " &
                    "VALUES (" & nNewOrderID & ", " & ContactID & ", " & InvoiceID & ", " & lngActivityID & _
                    ", " & "'" & Utility.ApConv("" & BillableActivity.Tables(0).Rows(ix).Item("ProjectCode")) & "', " & "'" & _
                    Utility.ApConv("" & BillableActivity.Tables(0).Rows(ix).Item("ProductCode")) & "', " & OrderMaxSequence & ", " & _
                    SQLDate(Sys.DBType, CDate(BillableActivity.Tables(0).Rows(ix).Item("StartDate"))) & ", " & _
                    "'" & Utility.ApConv((CStr(BillableActivity.Tables(0).Rows(ix).Item("Description")))) & "', " & dblQty & ", " & _
                    dblQty & ", " & dblUnitPrice & ", " & dblCost & ", " & sqlEncode(DiscountRate.ToString) & ", " & dblNetPrice & _
                    ", '" & strTaxable & "', " & IIf(strTaxable = "Y", FormatNumber(dblNetPrice * (TaxRate * 0.01), 2, , , TriState.False), 0) & _
                    ", '" & Utility.ApConv(strUnitOfMeasure) & "', " & FormatNumber(dblWeight * dblQty, 2, , , TriState.False) & ", " & "'" & _
                    Utility.ApConv("" & BillableActivity.Tables(0).Rows(ix).Item("AssignedTo")) & "', " & "'" & Sys.objSecurity.ProperUserID & "', " & _
                    SQLDate(Sys.DBType, Now) & ", " & "'" & Sys.objSecurity.ProperUserID & "', " & _
                    SQLDate(Sys.DBType, Now) & ")"

            ' The follow-up updates and the attached-product lines run only when the activity's
            ' own detail line was inserted.
            If Sys.objCommonDB.ExecuteSQL(strSql) Then
                strSql = "UPDATE Results_Activities SET BilledInvoiceID = " & InvoiceID & " WHERE ActivityID = " & lngActivityID

                Sys.objCommonDB.ExecuteSQL(strSql)

                ' The product's QtyUnbilled is reduced by the quantity just billed.
                strSql = "UPDATE Results_Products SET QtyUnbilled = ( QtyUnbilled - " & dblQty & _
                        ") WHERE ProductCode = '" & Utility.ApConv(CStr(BillableActivity.Tables(0).Rows(ix).Item("ProductCode"))) & "'"
                Sys.objCommonDB.ExecuteSQL(strSql)

                ' The new row is read back with the Dbl_Old columns fixed at 0 and the product's
                ' TrackQtyOnHand flag as Str_TrackQty. This gives SaveOrdersDetail the row layout
                ' it receives together with "ADD".
                strSql = "SELECT OrdersDetailID, ContactID, InvoiceID, ProductCode, QtyOrdered, QtyShipped, Taxable, 0 AS Dbl_OldQtyOrdered, " &
                            "0 AS Dbl_OldQtyShipped, TotalPrice, 0 as Dbl_OldTotalPrice, TaxAmount, 0 AS Dbl_OldTaxAmount, '" & strTrackQty & "' AS Str_TrackQty " &
                            "FROM Results_OrdersDetail WHERE OrdersDetailID = " & nNewOrderID

                If Sys.objCommonDB.OpenArraySet(strSql, oArraySet_OrderDetail) Then
                    If Not oArraySet_OrderDetail.IsEmptySet Then

                        SaveOrdersDetail(Sys, oArraySet_OrderDetail, "ADD")
                    End If
                End If

                ' Products attached to the activity become extra lines on the same invoice.
                strSql = "SELECT * FROM Results_ActivitiesProducts WHERE ActivityID = " & lngActivityID

                If Sys.objCommonDB.OpenArraySet(strSql, oArraySet_ActivitiesProducts) Then
                    If Not oArraySet_ActivitiesProducts.IsEmptySet Then
                        oArraySet_ActivitiesProducts.MoveFirst()
                        While Not oArraySet_ActivitiesProducts.EOF
                            strUnitOfMeasure = ""
                            strTrackQty = "N"
                            ' For attached products the catalogue supplies only the unit of
                            ' measure and the track flag. Price, quantity, tax and weight are
                            ' copied from the attached-product row.
                            strSql = "SELECT Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost " &
                                    "FROM Results_Products WHERE ProductCode = '" & Utility.ApConv(oArraySet_ActivitiesProducts.DefField("ProductCode").Value(0)) & "'"


                            If Sys.objCommonDB.OpenArraySet(strSql, oArraySet) Then
                                If oArraySet.IsEmptySet Then
                                    If AddMissingProduct(CStr(oArraySet_ActivitiesProducts.DefField("ProductCode").Value(0)), _
                                     CStr(oArraySet_ActivitiesProducts.DefField("Description").Value(0))) Then
                                        oArraySet.Refresh()
                                    End If
                                End If
                                If Not oArraySet.IsEmptySet Then
                                    strUnitOfMeasure = "" & (oArraySet.DefField("UnitOfMeasure").Value(0))
                                    strTrackQty = CStr(oArraySet.DefField("TrackQtyOnHand").Value(0))


                                End If
                            End If

                            ' Each attached product gets its own OrdersDetailID. SalesRep is taken
                            ' from the parent activity's AssignedTo.
                            nNewOrderID = NewSeqID(Sys.objCommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", True)

                            strSql = "INSERT INTO Results_OrdersDetail (OrdersDetailID, ContactID, InvoiceID, ActivityID, CategoryCode, " &
                                    "ProductCode, PrintSequence, OrderedDate, Description, QtyOrdered, QtyShipped, UnitPrice, CostAtPOS, " &
                                    "DiscountRate, TotalPrice, Taxable, TaxAmount, UnitOfMeasure, TotalWeight, SalesRep, AddedBy, AddedOn, UpdatedBy, UpdatedOn) " &
                                    "VALUES (" & nNewOrderID & ", " & ContactID & ", " & InvoiceID & ", " & oArraySet_ActivitiesProducts.DefField("ActivityID").Value(0) & _
                                    ", " & "'" & Utility.ApConv("" & oArraySet_ActivitiesProducts.DefField("CategoryCode").Value(0)) & "', " & "'" & _
                                    Utility.ApConv("" & oArraySet_ActivitiesProducts.DefField("ProductCode").Value(0)) & "', " & oArraySet_ActivitiesProducts.DefField("PrintSequence").Value(0) & ", " & _
                                    SQLDate(Sys.DBType, CDate(oArraySet_ActivitiesProducts.DefField("ordereddate").Value(0))) & ", " & _
                                    "'" & Utility.ApConv((CStr(oArraySet_ActivitiesProducts.DefField("Description").Value(0)))) & "', " & oArraySet_ActivitiesProducts.DefField("QtyOrdered").Value(0) & ", " & _
                                    oArraySet_ActivitiesProducts.DefField("QtyShipped").Value(0) & ", " & oArraySet_ActivitiesProducts.DefField("UnitPrice").Value(0) & ", " & _
                                    oArraySet_ActivitiesProducts.DefField("CostAtPOS").Value(0) & ", " & oArraySet_ActivitiesProducts.DefField("discountrate").Value(0) & ", " & _
                                    oArraySet_ActivitiesProducts.DefField("TotalPrice").Value(0) & ", " & _
                                    "'" & oArraySet_ActivitiesProducts.DefField("Taxable").Value(0) & "', " & oArraySet_ActivitiesProducts.DefField("TaxAmount").Value(0) & _
                                    ", " & "'" & Utility.ApConv(strUnitOfMeasure) & "', " & oArraySet_ActivitiesProducts.DefField("TotalWeight").Value(0) & ", " & "'" & _
                                    Utility.ApConv("" & BillableActivity.Tables(0).Rows(ix).Item("AssignedTo")) & "', " & "'" & Sys.objSecurity.ProperUserID & "', " & _
                                    SQLDate(Sys.DBType, Now) & ", " & "'" & Sys.objSecurity.ProperUserID & "', " & _
                                    SQLDate(Sys.DBType, Now) & ")"

                            If Sys.objCommonDB.ExecuteSQL(strSql) Then

                            ' Setting InvoiceID on the attached-product row records which invoice
                            ' it was billed to.
                            strSql = "UPDATE Results_ActivitiesProducts SET InvoiceID = " & InvoiceID & " WHERE ActivitiesProductsID = " & oArraySet_ActivitiesProducts.DefField("ActivitiesProductsID").Value(0)

                            Sys.objCommonDB.ExecuteSQL(strSql)
                            End If

                            ' The read-back runs whether or not the insert succeeded. If no row
                            ' matches the new ID, the IsEmptySet check skips SaveOrdersDetail.
                            strSql = "SELECT OrdersDetailID, ContactID, InvoiceID, ProductCode, QtyOrdered, QtyShipped, Taxable, 0 AS Dbl_OldQtyOrdered, " &
                                        "0 AS Dbl_OldQtyShipped, TotalPrice, 0 as Dbl_OldTotalPrice, TaxAmount, 0 AS Dbl_OldTaxAmount, '" & strTrackQty & "' AS Str_TrackQty " &
                                        "FROM Results_OrdersDetail WHERE OrdersDetailID = " & nNewOrderID

                            If Sys.objCommonDB.OpenArraySet(strSql, oArraySet_OrderDetail) Then
                                If Not oArraySet_OrderDetail.IsEmptySet Then

                                    SaveOrdersDetail(Sys, oArraySet_OrderDetail, "ADD")
                                End If
                            End If

                            oArraySet_ActivitiesProducts.MoveNext()

                        End While

                    End If
                End If

            End If
        Next

        Return 0

    End Function

    ''' <summary>
    ''' If Lookup_ActivityTypes has a description for this code, it replaces the caller's default
    ''' description. The product is then inserted with a price of 0 and marked not taxable.
    ''' </summary>
    Private Function AddMissingProduct(ByVal v_strProductCode As String, ByVal v_strDefaultDesc As String) As Boolean

        Dim oSet As New CommonDBLayer.Arrayset
        Dim strSql As String = ""

        strSql = "SELECT Description FROM Lookup_ActivityTypes WHERE Code = '" & Utility.ApConv(v_strProductCode) & "'"

        If Sys.objCommonDB.OpenArraySet(strSql, oSet) Then
            If Not oSet.IsEmptySet Then
                v_strDefaultDesc = CStr(oSet.DefField("Description").Value(0))
            End If
        End If

        strSql = "INSERT INTO Results_Products (ProductCode, ProductDescription, Price, Taxable, AddedBy, AddedOn, UpdatedBy, UpdatedOn) " & _
                "VALUES ('" & Utility.ApConv(v_strProductCode) & "', '" & Utility.ApConv(v_strDefaultDesc) & "', 0, 'N', '" & _
                Sys.objSecurity.ProperUserID & "', " & Utility.SQLDate(Sys.DBType, Now) & ", '" & _
                Sys.objSecurity.ProperUserID & "', " & Utility.SQLDate(Sys.DBType, Now) & ")"

        ' The INSERT's result is returned, so the caller refreshes its product query only when the
        ' row was added.
        Return Sys.objCommonDB.ExecuteSQL(strSql)

    End Function

    ''' <summary>
    ''' The returned collection has one entry, "ScreenWidth".
    ''' </summary>
    Public Function GetProperties() As Collection

        Dim colParams As New Collection

        colParams.Add("ScreenWidth")

        Return colParams

    End Function

    ''' <summary>
    ''' Builds one table with thirteen columns, each added without a type.
    ''' </summary>
    Public Function TBDataSet() As DataSet
        Dim MyDataset As New DataSet
        MyDataset.Tables.Add()

        MyDataset.Tables(0).Columns.Add("Completed")
        MyDataset.Tables(0).Columns.Add("ProductCode")
        MyDataset.Tables(0).Columns.Add("DurationTotal")
        MyDataset.Tables(0).Columns.Add("BillQuantity")
        MyDataset.Tables(0).Columns.Add("ProductsCount")
        MyDataset.Tables(0).Columns.Add("StartDate")
        MyDataset.Tables(0).Columns.Add("StartTime")
        MyDataset.Tables(0).Columns.Add("ProjectCode")
        MyDataset.Tables(0).Columns.Add("Description")
        MyDataset.Tables(0).Columns.Add("ActivityID")
        MyDataset.Tables(0).Columns.Add("AssignedTo")
        MyDataset.Tables(0).Columns.Add("OverrideProductPrice")
        MyDataset.Tables(0).Columns.Add("BillUnitPrice")

        Return MyDataset

    End Function

End Class

End Namespace
