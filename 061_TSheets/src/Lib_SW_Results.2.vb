' Adds one product line either to an activity (Results_ActivitiesProducts) or to an order
' (Results_OrdersDetail) and returns the new line's ID. Both functions follow the same path: read
' the product from Results_Products, apply the UK VAT override when configured, take the parent's
' highest PrintSequence plus 10, draw an ID from NewSeqID, compute the discounted unit price, line
' total, tax and weight, then run a single INSERT. The order version first reads contact,
' discount, tax rate, sales rep and class from Results_Orders. After its insert it rereads the row
' and hands it to SaveOrdersDetail with "ADD". All SQL is concatenated text, with strings passed
' through ApConv and timestamps through SQLDate for sys.DBType.
Option Strict Off
Option Explicit On

Imports CommonSystem
Imports CommonDBLayer

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' Adds a line to an activity for the given contact. Discount rate and category code stay at 0
    ''' and empty here, so the unit price stored is the catalogue price rounded to two places. The
    ''' bill quantity defaults to 1.
    ''' </summary>
    Public Function AddDetailLineItemToActivity(ByRef sys As clsSystem, ByVal v_strProductCode As String, ByVal v_lngActivityID As Long, ByVal l_lngContactID As Long, Optional ByVal V_lngBillQuantity As Long = 1) As Integer
        Dim ods_ProductDetails As New Arrayset
        Dim ods_MaxSeq As New Arrayset
        Dim strSQL As String
        Dim lngDetailID As Long
        Dim lngPrintSequence As Long

        Dim strDescription As String = String.Empty
        Dim u_ProposalPrices As Double
        Dim u_ProposalCosts As Double
        Dim strTaxable As String = String.Empty
        Dim dblDiscountRate As Double
        Dim dblLineTotal As Double
        Dim dblBillQuantity As Double
        Dim strProductUOM As String = String.Empty
        Dim strTotalWeight As Double
        Dim strTrackQty As String = String.Empty
        Dim strCategoryCode As String = String.Empty
        Dim strVATCode As String = String.Empty
        Dim ods_Language As New Arrayset
        Dim strSalesRep As String = String.Empty
        Dim dblVATRate As Double

        ' Each Arrayset is initialised before OpenArraySet fills it.
        Call ods_Language.CreateArraySet()
        Call ods_ProductDetails.CreateArraySet()
        Call ods_MaxSeq.CreateArraySet()
        strCategoryCode = ""
        dblDiscountRate = 0
        dblVATRate = 0


        ' The line is credited to the current user, since an activity carries no sales rep of its
        ' own.
        strSalesRep = sys.objSecurity.ProperUserID

        ' The product code is passed through ApConv before being placed between single quotes.
        ' Only the first row returned is read through DefField.
        strSQL = "SELECT ProductDescription, Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost, VATCode  FROM Results_Products " & _
           "WHERE ProductCode = '" & ApConv(v_strProductCode) & "'"

        If sys.objCommonDB.OpenArraySet(strSQL, ods_ProductDetails) = True Then
            ' An unknown product code still gets a line, with a placeholder description, zero
            ' price and cost, not taxable and not tracked. Its total and tax therefore come out as
            ' 0. If the query itself fails, every value keeps its declared default.
            If ods_ProductDetails.IsEmptySet = True Then
                strDescription = "<Enter Description>"
                strTaxable = "N"
                u_ProposalPrices = 0.0
                u_ProposalCosts = 0.0
                strProductUOM = ""
                strTotalWeight = 0.0
                strTrackQty = "N"
                strVATCode = ""
            Else
                strDescription = ods_ProductDetails.DefField("ProductDescription").Value
                strTaxable = ods_ProductDetails.DefField("Taxable").Value
                u_ProposalPrices = NC(ods_ProductDetails.DefField("Price").Value)
                u_ProposalCosts = NC(ods_ProductDetails.DefField("Cost").Value)
                strProductUOM = "" & ods_ProductDetails.DefField("UnitOfMeasure").Value
                strTotalWeight = NC(ods_ProductDetails.DefField("Weight").Value)
                strTrackQty = ods_ProductDetails.DefField("TrackQtyOnHand").Value
                strVATCode = ods_ProductDetails.DefField("VATCode").Value
            End If
        End If

        ' Override if its UK
        If sys.Value("CFG_Country").ToString().Equals("UK") Then
            ' With CFG_Country "UK", every line is taxable regardless of the product flag. The VAT
            ' code may be replaced per contact, and GetVATPct's result is multiplied by 100 so it
            ' matches the percent form later scaled by 0.01.
            strTaxable = "Y"
            strVATCode = ContactVATCodeOverride(sys, l_lngContactID, strVATCode)
            dblVATRate = GetVATPct(sys, True, strVATCode) * 100
        End If

        lngPrintSequence = 0
        ' Sequences are scoped to both contact and activity. If the query fails or returns no row,
        ' the value stays 0, so the first line gets 10.
        strSQL = "SELECT Max(PrintSequence) As MaxOfPrintSequence FROM Results_ActivitiesProducts " & _
         "WHERE ContactID = " & l_lngContactID & " AND ActivityID = " & v_lngActivityID

        If sys.objCommonDB.OpenArraySet(strSQL, ods_MaxSeq) = True Then
            If ods_MaxSeq.IsEmptySet() = False Then
                lngPrintSequence = SQLNum(ods_MaxSeq.DefField("MaxOfPrintSequence").Value)
            End If
        End If

        'Increment by 10.
        lngPrintSequence = lngPrintSequence + 10

        ' The new line ID comes from the SeqNumbers counter rather than from the database, so it
        ' is known before the INSERT and can be returned.
        lngDetailID = NewSeqID(sys.objCommonDB, "Results_ActivitiesProducts", "ActivitiesProductsID", "SeqNumbers", "ActivitiesProductsID")

        ' The Long quantity is widened to Double so the price, tax and weight arithmetic below
        ' runs in floating point.
        dblBillQuantity = NC(V_lngBillQuantity)

        ' Worked example: price 20, discount 10, quantity 3 gives 3 × (20 − 2) = 54.00. The next
        ' line then overwrites the price with the discounted unit price, 18.00, so this total must
        ' be computed first.
        dblLineTotal = System.Math.Round(dblBillQuantity * (u_ProposalPrices - u_ProposalPrices * (dblDiscountRate * 0.01)), 2)
        u_ProposalPrices = System.Math.Round(u_ProposalPrices - u_ProposalPrices * (dblDiscountRate * 0.01), 2)

        ' QtyOrdered and QtyShipped both receive the bill quantity, and InvoiceID is 0 because the
        ' line belongs to the activity. Tax is written only when Taxable is "Y": at a 20 percent
        ' rate, 54.00 × 0.20 = 10.80. TotalWeight is the unit weight times quantity, rounded to
        ' two places. OrderedDate, AddedOn and UpdatedOn all take the same Now() call format.
        strSQL = "INSERT INTO Results_ActivitiesProducts (" & _
        "ActivitiesProductsID, " & _
        "ContactID, " & _
        "ActivityID, " & _
        "InvoiceID, " & _
        "CategoryCode, " & _
        "ProductCode, " & _
        "PrintSequence, " & _
        "OrderedDate, " & _
        "Description, " & _
        "QtyOrdered, " & _
        "QtyShipped, " & _
        "UnitPrice, " & _
        "CostAtPOS, " & _
        "DiscountRate, " & _
        "TotalPrice, " & _
        "Taxable, " & _
        "TaxAmount, " & _
        "UnitOfMeasure, " & _
        "TotalWeight, " & _
        "SalesRep, " & _
        "AddedBy, " & _
        "AddedOn, " & _
        "UpdatedBy, " & _
        "UpdatedOn" & _
        ") VALUES (" & _
            lngDetailID & ", " & _
            l_lngContactID & ", " & _
            v_lngActivityID & ", " & _
            "0, " & _
            "'" & ApConv(strCategoryCode) & "', " & _
            "'" & ApConv(v_strProductCode) & "', " & _
            lngPrintSequence & ", " & _
            SQLDate(sys.DBType, Now()) & ", " & _
            "'" & ApConv(strDescription) & "', " & _
            dblBillQuantity & ", " & _
            dblBillQuantity & ", " & _
            u_ProposalPrices & ", " & _
            u_ProposalCosts & ", " & _
            dblDiscountRate & ", " & _
            dblLineTotal & ", " & _
            "'" & strTaxable & "', " & _
            IIf(strTaxable = "Y", System.Math.Round(dblLineTotal * (dblVATRate * 0.01), 2), 0) & ", " & _
            "'" & ApConv(strProductUOM) & "', " & _
            System.Math.Round(strTotalWeight * dblBillQuantity, 2) & ", " & _
            "'" & ApConv(strSalesRep) & "', " & _
            "'" & ApConv(sys.objSecurity.ProperUserID) & "', " & _
            SQLDate(sys.DBType, Now()) & ", " & _
            "'" & ApConv(sys.objSecurity.ProperUserID) & "', " & _
            SQLDate(sys.DBType, Now()) & _
            ")"

        ' The insert's success is checked, but the function returns lngDetailID either way.
        If sys.objCommonDB.ExecuteSQL(strSQL) = True Then

            strSQL = "SELECT ActivitiesProductsID, " & _
            "ContactID, " & _
            "ActivityID, " & _
            "ProductCode, " & _
            "QtyOrdered, " & _
            "QtyShipped, " & _
            "Taxable, " & _
            "0 AS Dbl_OldQtyOrdered, " & _
            "0 AS Dbl_OldQtyShipped, " & _
            "TotalPrice, " & _
            "0 as Dbl_OldTotalPrice, " & _
            "TaxAmount, " & _
            "0 AS Dbl_OldTaxAmount, " & _
            "'" & strTrackQty & "' AS Str_TrackQty " & _
            "FROM Results_ActivitiesProducts " & _
            "WHERE ActivitiesProductsID = " & lngDetailID
        End If

        ' The Long ID is assigned to an Integer return value.
        AddDetailLineItemToActivity = lngDetailID
    End Function


    ''' <summary>
    ''' Adds a line to an order identified by InvoiceID. Unlike the activity version, the contact,
    ''' discount and tax rate come from the order header, and after insertion the line is pushed
    ''' through SaveOrdersDetail.
    ''' </summary>
    Public Function AddDetailLineItemToInvoice(ByRef sys As clsSystem, ByVal v_strProductCode As String, ByVal v_lngInvoiceID As Long, Optional ByVal V_lngBillQuantity As Long = 1) As Integer
        Dim ods_InvoiceDetails As New Arrayset
        Dim ods_ProductDetails As New Arrayset
        Dim ods_MaxSeq As New Arrayset
        Dim strSQL As String
        Dim lngDetailID As Long
        Dim lngPrintSequence As Long
        Dim objItemOld As New Arrayset

        Dim strDescription As String = String.Empty
        Dim strTaxable As String = String.Empty
        Dim u_ProposalPrices As Double
        Dim u_ProposalCosts As Double
        Dim dblDiscountRate As Double
        Dim dblTaxRate As Double
        Dim dblLineTotal As Double
        Dim dblBillQuantity As Double
        Dim lngContactID As Long
        Dim strCategoryCode As String = String.Empty
        Dim strClassCode As String = String.Empty
        Dim strSalesRep As String = String.Empty
        Dim strProductUOM As String = String.Empty
        Dim strTotalWeight As Double
        Dim strTrackQty As String = String.Empty
        Dim strShipVia As String = String.Empty
        Dim strVATCode As String = String.Empty
        Call ods_InvoiceDetails.CreateArraySet()
        Call ods_ProductDetails.CreateArraySet()
        Call ods_MaxSeq.CreateArraySet()

        ' This header row supplies the values stamped onto the line. Because of this, the contact
        ' ID is not a parameter here.
        strSQL = "SELECT ContactID, CategoryCode, DiscountRate, TaxRate, SalesRep, ClassCode, ShipVia FROM Results_Orders " & _
                    "WHERE InvoiceID = " & v_lngInvoiceID

        If sys.objCommonDB.OpenArraySet(strSQL, ods_InvoiceDetails) = True Then
            ' With no header row, the line is written with contact 0, no discount or tax, and the
            ' current user as sales rep.
            If ods_InvoiceDetails.IsEmptySet = True Then
                lngContactID = 0
                strCategoryCode = ""
                dblDiscountRate = 0.0
                dblTaxRate = 0.0
                strSalesRep = sys.objSecurity.ProperUserID
            Else
                ' Option Strict Off lets these field values convert implicitly to Long, Double and
                ' String.
                lngContactID = ods_InvoiceDetails.DefField("ContactID").Value
                strCategoryCode = ods_InvoiceDetails.DefField("CategoryCode").Value
                dblDiscountRate = ods_InvoiceDetails.DefField("discountrate").Value
                dblTaxRate = ods_InvoiceDetails.DefField("TaxRate").Value
                strSalesRep = ods_InvoiceDetails.DefField("SalesRep").Value()
                strClassCode = ods_InvoiceDetails.DefField("ClassCode").Value()
                'Only this customer uses the shipper functionality; others are left unaffected
                If (String.Equals(sys.Customer, "BelveRia", StringComparison.CurrentCultureIgnoreCase)) Then
                    ' The ShipVia value is read only when sys.Customer matches one specific name,
                    ' ignoring case. For every other customer it stays empty and the
                    ' ProductLocation column receives an empty string.
                    strShipVia = ods_InvoiceDetails.DefField("ShipVia").Value()
                End If
            End If
        End If

        ' The product lookup and its empty-row defaults are the same as in
        ' AddDetailLineItemToActivity.
        strSQL = "SELECT ProductDescription, Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost, VATCode  FROM Results_Products " & _
           "WHERE ProductCode = '" & ApConv(v_strProductCode) & "'"

        If sys.objCommonDB.OpenArraySet(strSQL, ods_ProductDetails) = True Then
            If ods_ProductDetails.IsEmptySet = True Then
                strDescription = "<Enter Description>"
                strTaxable = "N"
                u_ProposalPrices = 0.0
                u_ProposalCosts = 0.0
                strProductUOM = ""
                strTotalWeight = 0.0
                strTrackQty = "N"
                strVATCode = ""
            Else
                strDescription = ods_ProductDetails.DefField("ProductDescription").Value
                strTaxable = ods_ProductDetails.DefField("Taxable").Value
                u_ProposalPrices = NC(ods_ProductDetails.DefField("Price").Value)
                u_ProposalCosts = NC(ods_ProductDetails.DefField("Cost").Value)
                strProductUOM = "" & ods_ProductDetails.DefField("UnitOfMeasure").Value
                strTotalWeight = NC(ods_ProductDetails.DefField("Weight").Value)
                strTrackQty = ods_ProductDetails.DefField("TrackQtyOnHand").Value
                strVATCode = ods_ProductDetails.DefField("VATCode").Value
            End If
        End If

        ' Override if its UK
        If sys.Value("CFG_Country").ToString().Equals("UK") Then
            ' Under the UK setting, the VAT rate replaces the header TaxRate. Otherwise, tax uses
            ' the order's own TaxRate, and the line is taxed only if the product's Taxable flag is
            ' "Y".
            strTaxable = "Y"
            strVATCode = ContactVATCodeOverride(sys, lngContactID, strVATCode)
            dblTaxRate = GetVATPct(sys, True, strVATCode) * 100
        End If

        ' Sequences are scoped to contact and invoice. When the header was missing, the lookup
        ' uses ContactID 0.
        lngPrintSequence = 0
        strSQL = "SELECT Max(PrintSequence) As MaxOfPrintSequence FROM Results_OrdersDetail " & _
         "WHERE ContactID = " & lngContactID & " AND InvoiceID = " & v_lngInvoiceID

        If sys.objCommonDB.OpenArraySet(strSQL, ods_MaxSeq) = True Then
            If ods_MaxSeq.IsEmptySet() = False Then
                lngPrintSequence = SQLNum(ods_MaxSeq.DefField("MaxOfPrintSequence").Value)
            End If
        End If

        'Increment by 10.
        lngPrintSequence = lngPrintSequence + 10

        ' The NewSeqID call differs from the activity version only in its table, column and final
        ' key argument.
        lngDetailID = NewSeqID(sys.objCommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails")

        dblBillQuantity = NC(V_lngBillQuantity)

        ' The order header's discount applies here. Example: price 50, discount 5, quantity 2
        ' gives a unit price of 47.50 and a total of 95.00.
        dblLineTotal = System.Math.Round(dblBillQuantity * (u_ProposalPrices - u_ProposalPrices * (dblDiscountRate * 0.01)), 2)
        u_ProposalPrices = System.Math.Round(u_ProposalPrices - u_ProposalPrices * (dblDiscountRate * 0.01), 2)

        ' Compared with the activity insert, this also stores VATCode, ClassCode and
        ' ProductLocation, and it writes ActivityID 0 instead of InvoiceID 0.
        strSQL = "INSERT INTO Results_OrdersDetail (" & _
        "OrdersDetailID, " & _
        "ContactID, " & _
        "InvoiceID, " & _
        "ActivityID, " & _
        "CategoryCode, " & _
        "ProductCode, " & _
        "PrintSequence, " & _
        "OrderedDate, " & _
        "Description, " & _
        "QtyOrdered, " & _
        "QtyShipped, " & _
        "UnitPrice, " & _
        "CostAtPOS, " & _
        "DiscountRate, " & _
        "TotalPrice, " & _
        "Taxable, " & _
        "TaxAmount, " & _
        "UnitOfMeasure, " & _
        "TotalWeight, " & _
        "SalesRep," & _
        "VATCode, " & _
        "ClassCode, " & _
        "AddedBy, " & _
        "AddedOn, " & _
        "UpdatedBy, " & _
        "UpdatedOn, ProductLocation" & _
        ") VALUES (" & _
            lngDetailID & ", " & _
            lngContactID & ", " & _
            v_lngInvoiceID & ", " & _
            "0, " & _
            "'" & ApConv(strCategoryCode) & "', " & _
            "'" & ApConv(v_strProductCode) & "', " & _
            lngPrintSequence & ", " & _
            SQLDate(sys.DBType, Now()) & ", " & _
            "'" & ApConv(strDescription) & "', " & _
            dblBillQuantity & ", " & _
            dblBillQuantity & ", " & _
            u_ProposalPrices & ", " & _
            u_ProposalCosts & ", " & _
            dblDiscountRate & ", " & _
            dblLineTotal & ", " & _
            "'" & strTaxable & "', " & _
            IIf(strTaxable = "Y", System.Math.Round(dblLineTotal * (dblTaxRate * 0.01), 2), 0) & ", " & _
            "'" & ApConv(strProductUOM) & "', " & _
            System.Math.Round(strTotalWeight * dblBillQuantity, 2) & ", " & _
            "'" & ApConv(strSalesRep) & "', " & _
            "'" & ApConv(strVATCode) & "', " & _
            "'" & ApConv(strClassCode) & "', " & _
            "'" & ApConv(sys.objSecurity.ProperUserID) & "', " & _
            SQLDate(sys.DBType, Now()) & ", " & _
            "'" & ApConv(sys.objSecurity.ProperUserID) & "', " & _
            SQLDate(sys.DBType, Now()) & ", " & _
            "'" & ApConv(strShipVia) & "'" & _
            ")"

        If sys.objCommonDB.ExecuteSQL(strSQL) = True Then
            ' The new row is reread with zero "Old" quantity, total and tax columns and the
            ' product's TrackQtyOnHand flag. SaveOrdersDetail then receives the full new amounts
            ' against a zero prior state.
            strSQL = "SELECT OrdersDetailID, " & _
            "ContactID, " & _
            "InvoiceID, " & _
            "ProductCode, " & _
            "QtyOrdered, " & _
            "QtyShipped, " & _
            "Taxable, " & _
            "0 AS Dbl_OldQtyOrdered, " & _
            "0 AS Dbl_OldQtyShipped, " & _
            "TotalPrice, " & _
            "0 as Dbl_OldTotalPrice, " & _
            "TaxAmount, " & _
            "0 AS Dbl_OldTaxAmount, " & _
            "'" & strTrackQty & "' AS Str_TrackQty " & _
            "FROM Results_OrdersDetail " & _
            "WHERE OrdersDetailID = " & lngDetailID

            If sys.objCommonDB.OpenArraySet(strSQL, objItemOld) = True Then
                If objItemOld.IsEmptySet = False Then
                    ' This runs only when the insert succeeded and the reread found the row.
                    SaveOrdersDetail(sys, objItemOld, "ADD")
                End If
            End If
        End If

        ' The new line's ID is returned whether or not the INSERT or the follow-up save succeeded.
        AddDetailLineItemToInvoice = lngDetailID
    End Function


End Module
