' Adds product lines to quote, sales order, purchase order or activity records, and opens
' data-entry forms for records chosen by table number or data-center name.
' AddDetailLineItemToQuote gathers its values in a fixed order: the parent's contact, discount and
' tax, then the product's price and cost, then caller overrides, UK VAT, the next print sequence
' and a new detail ID. It then inserts the row and, for non-activity lines, rereads it into the
' matching save routine. Both AddEditRecord overloads end in AddEditSWForm, which hands off to
' OpenDataEntryForm.
Partial Module SWResults

    Public Sub AddDetailLineItemToQuote(v_strProductCode As String, _
                                       v_lngQuoteID As Integer, _
                                       Optional ByVal v_lngBillQuantity As Double = 1, _
                                       Optional ByVal v_strAddWhat As String = "Quote", _
                                       Optional ByVal v_intVendorID As Integer = 0, _
                                       Optional ByVal v_strDescrOverride As String = "*/", _
                                       Optional ByVal v_dblPriceOverride As Double = -0.125, _
                                       Optional v_strUnitsOverride As String = "*/", _
                                       Optional v_intProductGroupID As Integer = 0)
        'DO NOT FORMAT THE SQL BELOW - WE PARSE IT


        'Local variable(s) to hold property value(s)
        Dim l_strSQL As String
        Dim l_strDescription As String
        Dim l_strProductTaxable As String

        Dim l_strCategoryCode As String
        Dim l_lngContactID As Integer
        Dim l_dblDiscount As Double
        Dim l_strNewSQL As String
        Dim l_lngDetailID As Integer
        Dim l_strUnitsOfMeasure As String

        Dim l_snpPrice As Double
        Dim l_snpCost As Double
        Dim l_snpWeight As Double
        Dim l_snpMaxSequence As Integer
        Dim rstTemp As CommonDBLayer.Arrayset
        Dim rstGetClassData As CommonDBLayer.Arrayset
        Dim rstGetInventoryData As CommonDBLayer.Arrayset
        Dim rstSeq As CommonDBLayer.Arrayset
        Dim l_snpBillQuantity As Double
        Dim l_dblProductTaxrate As Double
        Dim l_dblContactTaxRate As Double
        Dim l_dblTotalPrice As Double
        Dim l_strSalesRep As String
        Dim l_strClassCode As String
        Dim l_strTrackQtyOnHand As String
        Dim l_strVATCode As String

        l_strClassCode = ""
        l_strTrackQtyOnHand = ""

        ' Any error shows a message and leaves the sub without adding the line.
        On Error GoTo Service_Err1

        ' With v_strAddWhat "Quote" this reads Results_Quotes WHERE QuoteID = v_lngQuoteID, so the
        ' argument must be the singular stem of both the table and its key.
        l_strSQL = "SELECT ContactID, CategoryCode, DiscountRate, TaxRate, SalesRep, ClassCode" &
        " FROM Results_" & v_strAddWhat & "s WHERE " & v_strAddWhat & "ID = " & v_lngQuoteID
        If v_strAddWhat = "ActivitiesProduct" Then
            ' Activities have no discount, tax, sales rep or class columns, so the query returns
            ' constants and the rest of the method can read the same field names.
            l_strSQL = "SELECT ContactID, CategoryCode, 0 as DiscountRate, 0 as TaxRate, '' as SalesRep, '' as ClassCode" &
            " FROM Results_Activities WHERE ActivityID = " & v_lngQuoteID
        End If
        'DO NOT format the sql


        If CommonDB.OpenArraySet(l_strSQL, rstGetClassData) = True Then
            If rstGetClassData.IsEmptySet Then
                l_lngContactID = 0
                l_strCategoryCode = ""
                l_dblDiscount = 0
                l_dblProductTaxrate = 0
                ' With no parent row, the line gets contact 0, no discount or tax, and the current
                ' user as sales rep.
                l_strSalesRep = Security.ProperUserID
                l_strClassCode = ""
            Else
                l_lngContactID = rstGetClassData.Fields("ContactID").Value
                l_strCategoryCode = rstGetClassData.Fields("CategoryCode").Value
                l_dblDiscount = rstGetClassData.Fields("DiscountRate").Value
                l_strSalesRep = rstGetClassData.Fields("SalesRep").Value
                ' For activities the tax rate and class code are skipped, so they stay at 0 and
                ' "".
                If v_strAddWhat <> "ActivitiesProduct" Then
                    l_dblProductTaxrate = rstGetClassData.Fields("TaxRate").Value
                    l_strClassCode = QBIGlobals.NullB(rstGetClassData.Fields("ClassCode").Value)
                End If

            End If
        End If

        l_strSQL = "SELECT ProductDescription, Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost, VATCode" &
        " FROM Results_Products WHERE ProductCode = '" & ApostropheConvert(v_strProductCode) & "'"

        If CommonDB.OpenArraySet(l_strSQL, rstGetInventoryData) = True Then
            If rstGetInventoryData.IsEmptySet Then
                ' An unknown product code still produces a line, with a placeholder description,
                ' no price, cost or weight, and a non-taxable flag.
                l_strDescription = "<Enter Description>"
                l_strProductTaxable = "N"
                l_snpPrice = 0
                l_snpCost = 0
                l_strUnitsOfMeasure = ""
                l_snpWeight = 0
                l_strTrackQtyOnHand = "N"
                l_strVATCode = ""
            Else
                l_strDescription = rstGetInventoryData.Fields("ProductDescription").Value
                l_strProductTaxable = rstGetInventoryData.Fields("Taxable").Value

                ' The list price goes through GetPrice for this contact, so contact 0 (no parent
                ' row) is priced with contact 0.
                l_snpPrice = NumericCheck(GetPrice(l_lngContactID, v_strProductCode, rstGetInventoryData.Fields("Price").Value))

                l_snpCost = NumericCheck(rstGetInventoryData.Fields("Cost").Value)
                ' Purchase orders use the product cost instead of the selling price only when the
                ' configuration value is "C".
                If v_strAddWhat = "PurchaseOrder" And Sys.Configuration.PurchaseOrderPriceVsCost = "C" Then
                    l_snpPrice = l_snpCost
                End If
                ' Concatenating with "" turns the value into a String before it is stored, which
                ' the neighbouring direct assignments do not do.
                l_strUnitsOfMeasure = "" & rstGetInventoryData.Fields("UnitOfMeasure").Value
                l_snpWeight = NumericCheck(rstGetInventoryData.Fields("Weight").Value)

                l_strTrackQtyOnHand = rstGetInventoryData.Fields("TrackQtyOnHand").Value

                l_strVATCode = rstGetInventoryData.Fields("VATCode").Value
            End If
        End If


        ' Overrides are applied after both lookups, so they also win for unknown products. An
        ' overridden price is still discounted at the CalculateDiscountedPrice step below.
        If v_strDescrOverride <> "*/" Then l_strDescription = v_strDescrOverride
        If v_strUnitsOverride <> "*/" Then l_strUnitsOfMeasure = v_strUnitsOverride
        If v_dblPriceOverride <> -0.125 Then l_snpPrice = v_dblPriceOverride


        'Determine tax status for UK
        If Sys.Configuration.Country = "UK" Then
            ' In UK mode every line is taxable, and the rate comes from the VAT code rather than
            ' the parent row.
            l_strProductTaxable = "Y"
            l_strVATCode = ContactVATCodeOverride(l_lngContactID, l_strVATCode)
            ' The flag is False only for purchase orders. Multiplying by 100 puts the result on
            ' the same percent scale as TaxRate, which the insert multiplies by 0.01.
            l_dblProductTaxrate = QBIGlobals.GetVATPct(v_strAddWhat.ToUpper <> "PURCHASEORDER", l_strVATCode) * 100
        End If


        l_snpMaxSequence = 0

        ' Activity lines are numbered per activity. Other lines are numbered within the parent
        ' record and its contact.
        If v_strAddWhat = "ActivitiesProduct" Then
            l_strSQL = "SELECT MAX(PrintSequence) AS MaxOfPrintSequence" &
            " FROM RESULTS_" & v_strAddWhat & "s" &
            " WHERE ActivityID = " & v_lngQuoteID
        Else
            l_strSQL = "SELECT MAX(PrintSequence) AS MaxOfPrintSequence" &
            " FROM RESULTS_" & v_strAddWhat & "sDetail" &
            " WHERE ContactID = " & l_lngContactID &
            " AND " & v_strAddWhat & "ID = " & v_lngQuoteID
        End If
        If CommonDB.OpenArraySet(l_strSQL, rstSeq) = True Then
            If rstSeq.IsEmptySet Then
            ElseIf Not IsDBNull(rstSeq.Fields("MaxOfPrintSequence").Value) Then
                l_snpMaxSequence = rstSeq.Fields("MaxOfPrintSequence").Value
            End If
        End If

        ' New lines go after the current last line in steps of 10. For example, an existing
        ' maximum of 30 gives 40, and no lines or a NULL maximum gives 10.
        l_snpMaxSequence = l_snpMaxSequence + 10


        '--- Get next seq number for detail table


        If v_strAddWhat = "Quote" Then
            ' The Quote branch and the final Else differ only in the last NewSeqID argument
            ' ("…sDetail" versus "…sDetails"). Activity lines use their own table and key names.
            l_lngDetailID = NewSeqID(CommonDB, "RESULTS_" & v_strAddWhat & "sDetail", v_strAddWhat & "sDetailID", "SeqNumbers", "RESULTS_" & v_strAddWhat & "sDetail", True)
        Else
            If v_strAddWhat = "ActivitiesProduct" Then
                l_lngDetailID = NewSeqID(CommonDB, "RESULTS_ActivitiesProducts", "RESULTS_ActivitiesProductsID", "SeqNumbers", "ActivitiesProductsID", True)
            Else
                l_lngDetailID = NewSeqID(CommonDB, "RESULTS_" & v_strAddWhat & "sDetail", v_strAddWhat & "sDetailID", "SeqNumbers", "RESULTS_" & v_strAddWhat & "sDetails", True)
            End If
        End If
        ' The same checked quantity is written to both QtyOrdered and QtyShipped.
        l_snpBillQuantity = NumericCheck(v_lngBillQuantity)

        ' No separate contact rate is looked up; the parent or VAT rate is used as it stands.
        l_dblContactTaxRate = l_dblProductTaxrate

        l_snpPrice = CalculateDiscountedPrice(l_snpPrice, l_dblDiscount)

        ' The total is the rounded quantity times the discounted unit price. For example, 3 ×
        ' 19.99 gives 59.97.
        l_dblTotalPrice = Round((l_snpBillQuantity * l_snpPrice), 2)

        If v_strAddWhat = "ActivitiesProduct" Then
            ' The tax amount is TotalPrice × rate × 0.01 rounded to 4 places, and 0 when the line
            ' is not taxable. For example, 59.97 at 8 gives 4.7976. Weight is the unit weight
            ' times the quantity, rounded to 2 places.
            l_strNewSQL = "INSERT INTO Results_ActivitiesProducts (ActivitiesProductsID, ContactID, ActivityID, " &
                " CategoryCode, ProductCode, PrintSequence, OrderedDate, Description, QtyOrdered, QtyShipped," &
                " UnitPrice, CostAtPOS, DiscountRate, TotalPrice," &
                " Taxable, TaxAmount, UnitOfMeasure, TotalWeight, SalesRep, POVendorID, AddedBy, AddedOn, UpdatedBy, UpdatedOn)" &
                " VALUES (" & l_lngDetailID & ", " & l_lngContactID & ", " & v_lngQuoteID & ", " &
                SQLString(l_strCategoryCode) & ", " & SQLString(v_strProductCode) & ", " & l_snpMaxSequence & ", " & SQLDate(Sys.DB_Type, Now, Nothing) & ", " &
                SQLString(l_strDescription) & ", " & l_snpBillQuantity & ", " & l_snpBillQuantity & ", " &
                l_snpPrice & ", " & l_snpCost & ", " & l_dblDiscount & ", " & l_dblTotalPrice & ", " &
                SQLString(l_strProductTaxable) & ", " & IIf(l_strProductTaxable = "Y", Round(l_dblTotalPrice * (l_dblContactTaxRate * 0.01), 4), 0) & ", " &
                SQLString(l_strUnitsOfMeasure) & ", " & Round(l_snpWeight * l_snpBillQuantity, 2) & ", " & SQLString(l_strSalesRep) & ", " & v_intVendorID & ", " &
                SQLString(Security.ProperUserID) & ", " & SQLDate(Sys.DB_Type, Now, Nothing) & ", " & SQLString(Security.ProperUserID) & ", " & SQLDate(Sys.DB_Type, Now, Nothing) & ")"
        Else
            ' The column list and the VALUES list must stay in the same order. ProductGroupID,
            ' VATCode and ClassCode appear only in this branch.
            l_strNewSQL = "INSERT INTO Results_" & v_strAddWhat & "sDetail (" &
                v_strAddWhat & "sDetailID, ContactID, " & v_strAddWhat & "ID, " &
                " CategoryCode, ProductCode, ProductGroupID, PrintSequence, OrderedDate, Description, QtyOrdered, QtyShipped," &
                " UnitPrice, CostAtPOS, DiscountRate, TotalPrice," &
                " Taxable, TaxAmount, UnitOfMeasure, TotalWeight, SalesRep, VATCode, ClassCode, AddedBy, AddedOn, UpdatedBy, UpdatedOn)" &
                " VALUES (" & l_lngDetailID & ", " & l_lngContactID & ", " & v_lngQuoteID & ", " &
                SQLString(l_strCategoryCode) & ", " & SQLString(v_strProductCode) & ", " & v_intProductGroupID & "," & l_snpMaxSequence & ", " & SQLDate(Sys.DB_Type, Now, Nothing) & ", " &
                SQLString(l_strDescription) & ", " & l_snpBillQuantity & ", " & l_snpBillQuantity & ", " &
                l_snpPrice & ", " & l_snpCost & ", " & l_dblDiscount & ", " & l_dblTotalPrice & ", " &
                SQLString(l_strProductTaxable) & ", " & IIf(l_strProductTaxable = "Y", Round(l_dblTotalPrice * (l_dblContactTaxRate * 0.01), 4), 0) & ", " &
                SQLString(l_strUnitsOfMeasure) & ", " & Round(l_snpWeight * l_snpBillQuantity, 2) & ", " & SQLString(l_strSalesRep) & ", " & SQLString(l_strVATCode) & ", " &
                SQLString(l_strClassCode) & ", " &
                SQLString(Security.ProperUserID) & ", " & SQLDate(Sys.DB_Type, Now, Nothing) & ", " & SQLString(Security.ProperUserID) & ", " & SQLDate(Sys.DB_Type, Now, Nothing) & ")"
        End If

        ' Nothing more happens when ExecuteSQL reports failure. Activity lines end after the
        ' insert.
        If CommonDB.ExecuteSQL(l_strNewSQL) Then
            If v_strAddWhat <> "ActivitiesProduct" Then
                ' The new row is reread with zero "old" quantity, total and tax columns, since the
                ' line had no earlier values, plus the product's track-quantity flag as a literal
                ' column for the save routine.
                l_strSQL = "SELECT " & v_strAddWhat & "sDetailID, ContactID, " & v_strAddWhat & "ID, ProductCode, QtyOrdered, QtyShipped, Taxable," &
                    " 0 AS Dbl_OldQtyOrdered, 0 AS Dbl_OldQtyShipped, TotalPrice, 0 as Dbl_OldTotalPrice, TaxAmount, 0 AS Dbl_OldTaxAmount, " &
                    "'" & ApostropheConvert(l_strTrackQtyOnHand) & "' AS Str_TrackQty" &
                    " FROM RESULTS_" & v_strAddWhat & "sDetail" &
                    " WHERE " & v_strAddWhat & "sDetailID = " & l_lngDetailID


                If CommonDB.OpenArraySet(l_strSQL, rstTemp) = True Then
                    If rstTemp.IsEmptySet = False Then

                        ' Only these three kinds reach a save routine. Any other v_strAddWhat
                        ' value is inserted but not passed on.
                        If v_strAddWhat.ToUpper = "QUOTE" Then
                            SaveQuotesDetail(rstTemp, "ADD")
                        ElseIf v_strAddWhat.ToUpper = "SALESORDER" Then
                            SaveSalesOrdersDetail(rstTemp, "ADD")
                        ElseIf v_strAddWhat.ToUpper = "PURCHASEORDER" Then
                            SavePurchaseOrdersDetail(rstTemp, "ADD")
                        End If

                    End If
                End If
            End If
        End If
        Exit Sub

Service_Err1:
        ' Work already done is not undone. For example, if the follow-up save raises an error, the
        ' inserted row stays.
        MsgBox("Please report error: " & Err.Description)
        Exit Sub

    End Sub

   ''' <summary>
   ''' Takes an explicit table number and passes every argument unchanged to AddEditSWForm.
   ''' </summary>
   Public Sub AddEditRecord(parentForm As Windows.Forms.Form,
								  tableNumber As Integer,
								  dataCenter As String,
								  Optional byPassSecurity As Boolean = False,
                                  Optional recordToShowID As Object = "",
						   Optional fromNonModalForm As Boolean = True,
						   Optional allowTableSwap As Boolean = True)

		AddEditSWForm(parentForm, tableNumber, dataCenter, byPassSecurity, recordToShowID, fromNonModalForm, allowTableSwap)
	End Sub

	''' <summary>
	''' Maps a data-center name to a table number and calls the table-number overload with table
	''' swapping always on. An unmatched name leaves the number at 0.
	''' </summary>
	Public Sub AddEditRecord(parentForm As Windows.Forms.Form,
								  dataCenter As String,
								  Optional byPassSecurity As Boolean = False,
                                  Optional recordToShowID As Object = "",
           Optional fromNonModalForm As Boolean = True)

		Dim lngTableNumber As Integer

		Select Case dataCenter
			Case "Activities" : lngTableNumber = SwapTableNumbers(G_con_intTableActivities)
			Case "Service Orders" : lngTableNumber = SwapTableNumbers(G_con_intTableActivityServices)
			Case "Documents" : lngTableNumber = SwapTableNumbers(G_con_intTableDocuments)
			' Fixed numbers such as this one bypass SwapTableNumbers, as do Payments, Sales
			' Orders, Invoices and Expenses.
			Case "Groups" : lngTableNumber = 26 ' TableID from Results_Tables table
			Case "Associates" : lngTableNumber = SwapTableNumbers(G_con_intTableContactAssociates)
			Case "Quotes" : lngTableNumber = SwapTableNumbers(G_con_intTableQuotes)
			Case "Sales Opportunities" : lngTableNumber = 89 'This needs to go by tableid in Results_Tables not SwapTable
			Case "Sales Orders" : lngTableNumber = 124
			Case "Projects" : lngTableNumber = SwapTableNumbers(G_con_intTableProjects)
			Case "Invoices" : lngTableNumber = 43
			Case "Payments" : lngTableNumber = G_con_intTablePayments
			Case "Products" : lngTableNumber = SwapTableNumbers(44)
			Case "Expenses" : lngTableNumber = 42
		End Select

        AddEditRecord(parentForm, lngTableNumber, dataCenter, byPassSecurity, recordToShowID, fromNonModalForm, True)
    End Sub

    ''' <summary>
    ''' Last step of the AddEditRecord chain. It passes empty strings for two OpenDataEntryForm
    ''' arguments and Nothing for the last one, and uses recordToShowID both as the record to show
    ''' and, through its string form, as the new-record test.
    ''' </summary>
    Public Sub AddEditSWForm(parentForm As Windows.Forms.Form,
                                   tableNumber As Integer,
                                   dataCenter As String,
                                   Optional byPassSecurity As Boolean = False,
                                   Optional recordToShowID As Object = "",
                            Optional fromNonModalForm As Boolean = True,
                            Optional allowTableSwap As Boolean = True)

        ' Opens a single form unless OpenMultipleFormsFromRENVAREL is "Y". An empty recordToShowID
        ' opens the form for a new record.
        OpenDataEntryForm(parentForm, tableNumber, dataCenter, "", "", byPassSecurity,
                          Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y", True, recordToShowID.ToString() = "",
                          recordToShowID, allowTableSwap, Nothing)
    End Sub
End Module
