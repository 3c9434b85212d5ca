' Adds one line item to an existing invoice's detail table, Results_OrdersDetail. It first reads
' the invoice header for contact, category, discount, tax rate, sales rep and class code, then
' reads the product's defaults and applies any caller overrides and UK VAT handling. Next it picks
' a print sequence, allocates a new detail ID, computes the discounted price, total, tax and
' weight, and inserts the row. For product lines only, it then re-reads the new row with zeroed
' "old" columns and passes it to SaveOrdersDetail in "ADD" mode.
Imports System.Math
Imports System.Drawing.Printing
Imports LorraTia.Results.Framework.OrderingQuotes.BusinessLogic


Partial Module SWResults

#Region "Shared Functions"

    '---------------------------------------------
    '   Add A New Product Line Item To Invoice
    '---------------------------------------------
    Public Sub AddDetailLineItemToInvoice(productCode As String, invoiceID As Integer, Optional ByVal billQuantity As Double = 1.0, Optional ByVal orderDate As Date = #12:00:00 AM#, Optional includeProductNotes As Boolean = False, Optional ByVal v_strDescription As String = "", Optional ByVal v_strDescrOverride As String = "*/", Optional ByVal v_dblPriceOverride As Double = -0.125, Optional ByVal v_strUnitsOverride As String = "*/", Optional ByVal v_intProductGroupID As Integer = 0)

        ' These defaults reach the insert unchanged when no product code is given or the product
        ' query fails.
        Dim strBillingDesc As String = ""
        Dim strTaxable As String = ""
        Dim dblPrice As Double = 0
        Dim dblCost As Double = 0
        Dim strUnitsMeasure As String = ""
        Dim dblWeight As Double = 0
        Dim strTrackQtyOnHand As String = "N"

        ' Header values keep these defaults if the header query fails, which also leaves the sales
        ' rep empty.
        Dim intContactID As Integer = 0
        Dim strCategoryCode As String = ""
        Dim dblDiscountRate As Double = 0
        Dim dblTaxRate As Double = 0
        Dim strSalesRep As String = ""
        Dim intMaxOfPrintSequence As Integer
        Dim intOrderDetailID As Integer
        Dim dblQtyOrdered As Double
        Dim dblTotalPrice As Double
        Dim strClassCode As String = ""
        Dim arsTemp As CommonDBLayer.Arrayset = Nothing
        Dim arsTemp_2 As CommonDBLayer.Arrayset = Nothing
        Dim arsTemp_3 As CommonDBLayer.Arrayset = Nothing
        Dim arsTemp_5 As CommonDBLayer.Arrayset = Nothing
        Dim strVATCode As String = ""

        Dim strOrderDetailNotes As String = ""
        Dim strSQL As String

        '---------------------------------
        '   Retrieve Invoice Information
        '---------------------------------
        strSQL = "SELECT ContactID, CategoryCode, DiscountRate, TaxRate, SalesRep, ClassCode FROM Results_Orders " _
            & "WHERE InvoiceID = " & invoiceID
        If Program.CommonDB.OpenArraySet(strSQL, arsTemp) = True Then
            ' An invoice with no header row still gets a line, with contact 0, no discount or tax,
            ' and the current user as sales rep.
            If arsTemp.IsEmptySet() = True Then
                intContactID = 0
                strCategoryCode = ""
                dblDiscountRate = 0
                dblTaxRate = 0
                strSalesRep = Program.Security.ProperUserID
                strClassCode = ""
            Else
                ' Val yields 0 for a blank or non-numeric field, so the numeric header values
                ' never fail to convert.
                intContactID = Val(arsTemp.Fields("ContactID").value)
                strCategoryCode = arsTemp.Fields("CategoryCode").value
                dblDiscountRate = Val(arsTemp.Fields("discountrate").value)
                dblTaxRate = Val(arsTemp.Fields("TaxRate").value)
                strSalesRep = arsTemp.Fields("SalesRep").value

                'TA-109'
                strClassCode = arsTemp.Fields("ClassCode").value
            End If
        End If

        '----------------------------------------------------
        '   Retrieve Product Line Item Information if The ProductCode is Not Blank
        '----------------------------------------------------
        If productCode <> "" Then
            ' ApostropheConvert is applied because the product code is placed inside a quoted SQL
            ' literal.
            strSQL = "SELECT ProductDescription, Price, Taxable, UnitOfMeasure, " _
                & "Weight, TrackQtyOnHand, Cost, VATCode, Notes FROM Results_Products " _
                & "WHERE ProductCode = '" & SWUtilities.ApostropheConvert(productCode) & "'"
            If Program.CommonDB.OpenArraySet(strSQL, arsTemp_2) = True Then
                ' An unknown product code still produces a line, with a placeholder description
                ' and zero price and cost.
                If arsTemp_2.IsEmptySet() = True Then
                    strBillingDesc = "<Enter Description>"
                    strTaxable = "N"
                    dblPrice = 0.0
                    dblCost = 0.0
                    strUnitsMeasure = ""
                    dblWeight = 0.0
                    strTrackQtyOnHand = "N"
                    strVATCode = ""
                    strOrderDetailNotes = ""
                Else
                    strBillingDesc = arsTemp_2.Fields("ProductDescription").value
                    strTaxable = arsTemp_2.Fields("Taxable").value

                    ' The price comes from QBIDAO.GetPrice, given the contact, product code and
                    ' catalogue price, rather than from the catalogue price directly.
                    dblPrice = SWUtilities.NumericCheck(QBIDAO.GetPrice(intContactID, productCode, Val(arsTemp_2.Fields("Price").value)))

                    dblCost = SWUtilities.NumericCheck(Val(arsTemp_2.Fields("Cost").value))
                    strUnitsMeasure = "" & arsTemp_2.Fields("UnitOfMeasure").value
                    dblWeight = SWUtilities.NumericCheck(Val(arsTemp_2.Fields("Weight").value))
                    strTrackQtyOnHand = arsTemp_2.Fields("TrackQtyOnHand").value
                    strVATCode = arsTemp_2.Fields("VATCode").value
                    'Whether to bring the Product notes inot Transactional notes or not

                    'TA-28
                    strOrderDetailNotes = IIf(includeProductNotes, SWUtilities.ApostropheConvert(arsTemp_2.Fields("Notes").value), "")

                    ' AJG-862: Converts the qutoe to Order Success
                    If v_strDescription <> "" Then strBillingDesc = v_strDescription
                End If


                If v_strDescrOverride <> "*/" Then
                    strBillingDesc = v_strDescrOverride
                End If

                ' AJG-862: Converts the qutoe to Order Success
                If v_strUnitsOverride <> "*/" Then
                    strUnitsMeasure = v_strUnitsOverride
                End If
                ' -0.125 is the default meaning "no price override", so a caller can pass 0 to
                ' make the line free. As with the other overrides, this runs only when the product
                ' query succeeded.
                If v_dblPriceOverride <> -0.125 Then
                    dblPrice = v_dblPriceOverride
                End If

                'AJG-769: Product Import, put UK Vat codes on imports
                If Program.Sys.Configuration.Country = "UK" And productCode <> "" Then
                    ' UK lines are always taxable. The VAT code may be swapped for a
                    ' contact-specific one, and the header tax rate is replaced by the VAT
                    ' percentage times 100, which keeps it in percent units for the later 0.01
                    ' scaling.
                    strTaxable = "Y"

                    strVATCode = ContactVATCodeOverride(intContactID, strVATCode)
                    dblTaxRate = QBIGlobals.GetVATPct(True, strVATCode) * 100
                End If

            End If
        Else
            ' A free-text line with no product code gets no overrides and no product lookup, so
            ' its price, cost, units and weight stay at their defaults.
            strBillingDesc = v_strDescription
            strTaxable = "N"
            strTrackQtyOnHand = "N"
            strVATCode = ""
        End If

        ' Lines are spaced 10 apart: with an existing maximum of 30 the new line gets 40, and if
        ' the query fails or returns no row the line gets 10.
        intMaxOfPrintSequence = 0
        strSQL = "SELECT MAX(PrintSequence) AS MaxOfPrintSequence FROM Results_OrdersDetail " _
            & "WHERE ContactID = " & intContactID _
            & " AND InvoiceID = " & invoiceID
        If Program.CommonDB.OpenArraySet(strSQL, arsTemp_3) = True Then
            If arsTemp_3.IsEmptySet() = False Then
                intMaxOfPrintSequence = arsTemp_3.Fields("MaxOfPrintSequence").Value
            End If
        End If
        intMaxOfPrintSequence = intMaxOfPrintSequence + 10
        ' The new detail ID is allocated through the sequence table before the insert, because the
        ' follow-up query finds the row by this ID.
        intOrderDetailID = SWUtilities.NewSeqID(Program.CommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", True)

        dblQtyOrdered = SWUtilities.NumericCheck(billQuantity)

        ' The discount is folded into the stored UnitPrice, while the rate is also stored
        ' separately; TotalPrice is computed from the discounted price.
        dblPrice = CalculateDiscountedPrice(dblPrice, dblDiscountRate)

        'AJG-1565 Fixed round issues.
        dblTotalPrice = SWUtilities.Round(dblQtyOrdered * dblPrice, 2)

        '--------------------------------
        '   Add New Detail Line Item
        '--------------------------------
        strSQL = "INSERT INTO Results_OrdersDetail " _
            & "(OrdersDetailID, ContactID, InvoiceID, ActivityID, " _
            & "CategoryCode, ProductCode, ProductGroupID, PrintSequence, " _
            & "OrderedDate, " _
            & "Description, QtyOrdered, QtyShipped, UnitPrice, CostAtPOS, DiscountRate, " _
            & "TotalPrice, Taxable, TaxAmount, " _
            & "UnitOfMeasure, TotalWeight, SalesRep, " _
            & "VATCode, Remarks, ClassCode, " _
            & "AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES (" _
            & intOrderDetailID & ", " _
            & intContactID & ", " _
            & invoiceID & ", " _
            & "0, " _
            & WinAPIUtilities.SQLString(strCategoryCode) & ", " _
            & WinAPIUtilities.SQLString(productCode) & "," _
            & v_intProductGroupID & ", " _
            & intMaxOfPrintSequence & ", " _
            & SWUtilities.SQLDate(Program.Sys.DB_Type, orderDate, Nothing) & ", " _
            & WinAPIUtilities.SQLString(strBillingDesc) & ", " _
            & dblQtyOrdered & ", " _
            & dblQtyOrdered & ", " _
            & dblPrice & ", " _
            & dblCost & ", " _
            & dblDiscountRate & ", " _
            & dblTotalPrice & ", " _
            & WinAPIUtilities.SQLString(strTaxable) & ", " _
            & IIf(strTaxable = "Y", SWUtilities.Round((dblTotalPrice * (dblTaxRate * 0.01)), 4), 0) & ", " _
            & WinAPIUtilities.SQLString(strUnitsMeasure) & ", " _
            & SWUtilities.Round((dblWeight * dblQtyOrdered), 2) & ", " _
            & WinAPIUtilities.SQLString(strSalesRep) & ", " _
            & WinAPIUtilities.SQLString(strVATCode) & ", " _
            & WinAPIUtilities.SQLString(strOrderDetailNotes) & ", " _
            & WinAPIUtilities.SQLString(strClassCode) & ", " _
            & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " _
            & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Nothing) & ", " _
            & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " _
            & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Nothing) & ")"

        ' The follow-up processing runs only for product lines whose insert succeeded, so
        ' free-text lines are never passed to SaveOrdersDetail.
        If Program.CommonDB.ExecuteSQL(strSQL) = True And productCode <> "" Then


            ' The old quantity, total and tax columns are returned as 0, and the track-quantity
            ' flag as a literal column. SaveOrdersDetail therefore sees a new line with no
            ' previous values, and knows whether stock is tracked without another product query.
            strSQL = "SELECT FromSalesOrdersDetailID, OrdersDetailID, ContactID, InvoiceID, " _
                & "ProductCode, QtyOrdered, QtyShipped, Taxable, " _
                & "0 AS Dbl_OldQtyOrdered, 0 AS Dbl_OldQtyShipped, " _
                & "TotalPrice, 0 as Dbl_OldTotalPrice, TaxAmount, " _
                & "0 AS Dbl_OldTaxAmount, " _
                & "'" & strTrackQtyOnHand & "' AS Str_TrackQty FROM Results_OrdersDetail " _
                & "WHERE OrdersDetailID = " & intOrderDetailID
            If Program.CommonDB.OpenArraySet(strSQL, arsTemp_5) = True Then
                If arsTemp_5.IsEmptySet() = False Then
                    ' "ADD" tells SaveOrdersDetail to treat this as a new line, not an edit of an
                    ' existing one.
                    SaveOrdersDetail(arsTemp_5, "ADD")
                End If
            End If
        End If
    End Sub


#End Region

End Module
