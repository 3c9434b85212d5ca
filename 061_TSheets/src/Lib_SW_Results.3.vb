' Adds a product line to a quote, recomputes the quote header's totals and validates grid edits to
' quote detail lines. AddDetailLineItemToQuote reads the quote header and the product row, and
' when CFG_Country is "UK" it applies the VAT rule. It then inserts the line with the next print
' sequence and a new sequence ID, reloads it and passes it to SaveQuotesDetail,
' SaveSalesOrdersDetail or SavePurchaseOrdersDetail according to v_strAddWhat. SaveQuotesDetail
' sums the stored lines of a quote into TaxAmount, TaxableAmount and QuoteAmount on
' Results_Quotes, taking out the line being deleted for "DEL". ValidateQuotesDetail checks the
' project code and keeps edited prices at or above cost, or on a full check recomputes the line's
' price, totals, weight and tax on the screen record.
Imports System.Web
Imports CommonDBLayer
Imports CommonSystem
Imports ScreenWizard
Imports BelnoRen.Proto
Imports Newtonsoft.Json
Imports BelnoRen.Rest
Imports CommonDBLayer.clsCommonDB
Imports System.Web.HttpRuntime


Partial Public Module Lib_SW_Results


#Region "UK Localisation module"

    ''' <summary>
    ''' Dinamically adds a detail line to a results record using default data
    ''' only UK localisation version
    ''' </summary>
    ''' <param name="sys"></param>
    ''' <param name="v_strProductCode"></param>
    ''' <param name="v_lngQuoteID"></param>
    ''' <param name="V_lngBillQuantity"></param>
    ''' <param name="v_strAddWhat">Quote, SalesOrder, PurchaseOrder (case insensitive)</param>
    ''' <returns>newly generated QuotesDetailID, 0 if failed</returns>
    ''' <remarks></remarks>
    Public Function AddDetailLineItemToQuote(ByRef sys As clsSystem, _
                                             ByVal v_strProductCode As String, _
                                             ByVal v_lngQuoteID As Long, _
                                             Optional ByVal V_lngBillQuantity As Long = 1, _
                                             Optional ByVal v_strAddWhat As String = "Quote") As Integer
        ' The one SQL string variable is reused for every query and statement below, so each query
        ' is built just before it is run.
        Dim v_strSQLString As String = String.Empty
        Dim v_strDescription As String = String.Empty
        Dim v_strTaxable As String = String.Empty
        Dim v_strTrackQty As String = String.Empty
        Dim v_dblTaxRate As Double
        Dim v_arrCompany As New Arrayset
        Dim v_arrProduct As New Arrayset
        Dim v_arrAux As New Arrayset
        Dim v_dblUnitPrice As Double
        Dim v_dblCost As Double
        Dim v_dblLNAVirtualPrice As Double
        Dim v_dblOQ As Double
        Dim v_dblCalcTotalPrice As Double
        Dim v_arrQuotesDetail As New Arrayset
        Dim v_lngContactID As Long
        Dim v_strCategoryCode As String
        Dim v_dblDiscountRate As Double
        Dim v_strSalesRep As String
        Dim v_lngPrintSequence As Long
        Dim v_lngQuotesDetailID As Long
        Dim v_dblSpWeight As Double
        Dim v_strUOM As String
        Dim v_strVATCode As String = String.Empty
        Dim v_strClassCode As String = String.Empty

        v_strCategoryCode = String.Empty
        v_strSalesRep = String.Empty
        v_strUOM = String.Empty
        v_strTrackQty = String.Empty
        ' get the contact base values for the quote
        v_strSQLString = "SELECT ContactID, CategoryCode, DiscountRate, TaxRate, SalesRep, ClassCode FROM RESULTS_Quotes" _
                         & " WHERE QuoteID = " & v_lngQuoteID
        ' If the header query fails or does not yield an Arrayset, the function returns 0 with
        ' nothing inserted. An unknown QuoteID, which gives an empty set, still adds a line:
        ' contact 0, no category, zero discount and tax rate, and the current user as sales rep.
        If (sys.objCommonDB.OpenArraySet(v_strSQLString, v_arrCompany)) Then
            If (TypeOf (v_arrCompany) Is Arrayset) Then
                If (v_arrCompany.IsEmptySet) Then
                    v_lngContactID = 0
                    v_strCategoryCode = ""
                    v_dblDiscountRate = 0
                    v_dblTaxRate = 0
                    v_strSalesRep = sys.objSecurity.ProperUserID
                Else
                    v_lngContactID = CLng(v_arrCompany.DefField("ContactID").Value)
                    v_strCategoryCode = CStr(v_arrCompany.DefField("CategoryCode").Value)
                    v_dblDiscountRate = CDbl(v_arrCompany.DefField("discountrate").Value)
                    v_dblTaxRate = CDbl(v_arrCompany.DefField("TaxRate").Value)
                    v_strSalesRep = CStr(v_arrCompany.DefField("SalesRep").Value)
                    ' ClassCode is read only here, so a quote with no header row leaves it empty
                    ' in the inserted line.
                    v_strClassCode = CStr(v_arrCompany.DefField("ClassCode").Value)
                End If
            Else
                Exit Function
            End If
        Else
            Exit Function
        End If

        ' get base values for the order
        v_strSQLString = "SELECT ProductDescription, Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost, VATCode FROM Results_Products" _
         & " WHERE ProductCode = '" & ApConv(v_strProductCode) & "'"
        ' Unlike the header lookup, a failed or empty product query does not stop the add. An
        ' unknown product code still gets a line with the placeholder description, zero price,
        ' cost and weight, non-taxable and untracked.
        If (sys.objCommonDB.OpenArraySet(v_strSQLString, v_arrProduct)) Then
            If (TypeOf (v_arrProduct) Is Arrayset) Then
                If (v_arrProduct.IsEmptySet) Then
                    v_strDescription = "<Enter Description>"
                    v_strTaxable = "N"
                    v_dblUnitPrice = 0
                    v_dblCost = 0
                    v_strUOM = ""
                    v_dblSpWeight = 0
                    v_strTrackQty = "N"
                    v_strVATCode = ""
                Else
                    v_strDescription = CStr(v_arrProduct.DefField("ProductDescription").Value)
                    v_strTaxable = CStr(v_arrProduct.DefField("Taxable").Value)
                    v_dblUnitPrice = NC(v_arrProduct.DefField("Price").Value)
                    v_dblCost = NC(v_arrProduct.DefField("Cost").Value)
                    v_strUOM = "" & v_arrProduct.DefField("UnitOfMeasure").Value.ToString
                    v_dblSpWeight = NC(v_arrProduct.DefField("Weight").Value)
                    v_strTrackQty = CStr(v_arrProduct.DefField("TrackQtyOnHand").Value)
                    v_strVATCode = CStr(v_arrProduct.DefField("VATCode").Value)
                End If
            End If
        End If

        ' VAT pricing on buy in pricing but only for UK BelnoRen
        If (sys.Value("CFG_Country").ToString.Equals("UK")) Then
            v_strTaxable = "Y"
            v_strVATCode = ContactVATCodeOverride(sys, v_lngContactID, v_strVATCode)
            v_dblTaxRate = GetVATPct(sys, True, v_strVATCode) * 100
        End If

        'Get last print sequnece
        v_lngPrintSequence = 0
        ' The highest sequence is taken over this contact's lines on this quote. With no lines the
        ' sequence starts at 10, otherwise the new line goes 10 past the highest, so 30 gives 40,
        ' which leaves gaps for lines placed in between.
        v_strSQLString = "SELECT Max(PrintSequence) As MaxOfPrintSequence FROM RESULTS_QuotesDetail" & " WHERE ContactID = " & v_lngContactID & " AND QuoteID = " & v_lngQuoteID
        If (sys.objCommonDB.OpenArraySet(v_strSQLString, v_arrAux)) Then
            If (Not v_arrAux.IsEmptySet) Then
                v_lngPrintSequence = CLng(NC(v_arrAux.DefField("MaxOfPrintSequence").Value))
            End If
        End If
        v_lngPrintSequence = v_lngPrintSequence + 10

        ' Only the two early exits above return 0. Once this ID is drawn, it is returned whatever
        ' the outcome of the INSERT and the save step that follows.
        v_lngQuotesDetailID = NewSeqID(sys.objCommonDB, "RESULTS_QuotesDetail", "QuotesDetailID", "SeqNumbers", "RESULTS_QuotesDetail", True)

        ' calculated fields
        v_dblOQ = NC(V_lngBillQuantity)
        ' The net unit price is the list price less the header discount, rounded to 2 places. For
        ' example, a price of 50 with a 10 discount gives 50 - 5 = 45.00.
        v_dblLNAVirtualPrice = System.Math.Round((v_dblUnitPrice - (v_dblUnitPrice * (v_dblDiscountRate * 0.01))), 2)
        ' The total uses the unrounded net price times the quantity and is then rounded, so it can
        ' differ from UnitPrice × Qty. With price 3.333, no discount and quantity 3, the unit
        ' price is 3.33 but the total is round(9.999) = 10.00.
        v_dblCalcTotalPrice = System.Math.Round((v_dblOQ * (v_dblUnitPrice - (v_dblUnitPrice * (v_dblDiscountRate * 0.01)))), 2)

        ' create a new record
        v_strSQLString = "INSERT INTO RESULTS_QuotesDetail" _
                 & " (" _
                 & "QuotesDetailID" _
                 & ", ContactID" _
                 & ", QuoteID" _
                 & ", ActivityID" _
                 & ", CategoryCode" _
                 & ", ProductCode" _
                 & ", PrintSequence" _
                 & ", OrderedDate" _
                 & ", Description" _
                 & ", QtyOrdered" _
                 & ", QtyShipped" _
                 & ", UnitPrice" _
                 & ", CostAtPOS" _
                 & ", DiscountRate" _
                 & ", TotalPrice" _
                 & ", Taxable" _
                 & ", TaxAmount" _
                 & ", UnitOfMeasure" _
                 & ", TotalWeight" _
                 & ", SalesRep" _
                 & ",  VATCode" _
                 & ", ClassCode" _
                 & ", AddedBy" _
                 & ", AddedOn" _
                 & ", UpdatedBy" _
                 & ", UpdatedOn" _
                 & ") VALUES (" _
                 & v_lngQuotesDetailID _
                 & ", " & v_lngContactID _
                 & ", " & v_lngQuoteID _
                 & ", " & "0" _
                 & ", " & "'" & ApConv(v_strCategoryCode) & "'" _
                 & ", " & "'" & ApConv(v_strProductCode) & "'" _
                 & ", " & v_lngPrintSequence _
                 & ", " & SQLDate(sys.DBType, Now(), Nothing) _
                 & ", " & "'" & ApConv(v_strDescription) & "'" _
                 & ", " & v_dblOQ _
                 & ", " & v_dblOQ _
                 & ", " & v_dblLNAVirtualPrice _
                 & ", " & v_dblCost _
                 & ", " & v_dblDiscountRate _
                 & ", " & v_dblCalcTotalPrice _
                 & ", " & "'" & ApConv(v_strTaxable) & "'" _
                 & ", " & IIf(v_strTaxable = "Y", System.Math.Round(v_dblCalcTotalPrice * (v_dblTaxRate * 0.01), 2), 0) _
                 & ", " & "'" & ApConv(v_strUOM) & "'" _
                 & ", " & System.Math.Round(v_dblSpWeight * v_dblOQ, 2) _
                 & ", " & "'" & ApConv(v_strSalesRep) & "'" _
                 & ", " & "'" & ApConv(v_strVATCode) & "'" _
                 & ", " & "'" & ApConv(v_strClassCode) & "'" _
                 & ", " & "'" & ApConv(sys.objSecurity.ProperUserID) & "'" _
                 & ", " & SQLDate(sys.DBType, Now, Nothing) _
                 & ", " & "'" & ApConv(sys.objSecurity.ProperUserID) & "'" _
                 & ", " & SQLDate(sys.DBType, Now, Nothing) _
                 & ")"
        ' The row is written with QtyShipped equal to QtyOrdered and ActivityID 0. UnitPrice holds
        ' the discounted price while DiscountRate still records the discount. TaxAmount is
        ' round(total × rate / 100) only when Taxable is "Y": 45.00 × 3 at 20 gives 27.00. If
        ' ExecuteSQL reports failure, no save routine is called.
        If (sys.objCommonDB.ExecuteSQL(v_strSQLString)) Then
            ' The reload shapes the record the save routines read. The Dbl_Old columns are 0, so
            ' the whole new line counts as change, and Str_TrackQty carries the product's
            ' TrackQtyOnHand flag in as a literal column.
            v_strSQLString = "SELECT QuotesDetailID, ContactID, QuoteID, ProductCode, QtyOrdered, QtyShipped, Taxable, 0 AS Dbl_OldQtyOrdered, 0 AS Dbl_OldQtyShipped, TotalPrice, 0 as Dbl_OldTotalPrice, TaxAmount, 0 AS Dbl_OldTaxAmount, '" & ApConv(v_strTrackQty) & "' AS Str_TrackQty FROM RESULTS_QuotesDetail" & " WHERE QuotesDetailID = " & v_lngQuotesDetailID
            If (sys.objCommonDB.OpenArraySet(v_strSQLString, v_arrQuotesDetail)) Then
                If (Not v_arrQuotesDetail.IsEmptySet) Then
                    ' v_strAddWhat is upper-cased before comparing, so any casing matches. Any
                    ' other value skips the save step but keeps the inserted row.
                    If (v_strAddWhat.ToUpper = "QUOTE") Then
                        SaveQuotesDetail(sys, v_arrQuotesDetail, "ADD")
                    ElseIf (v_strAddWhat.ToUpper = "SALESORDER") Then
                        SaveSalesOrdersDetail(sys, v_arrQuotesDetail, "ADD")
                    ElseIf (v_strAddWhat.ToUpper = "PURCHASEORDER") Then
                        SavePurchaseOrdersDetail(sys, v_arrQuotesDetail, "ADD")
                    End If
                End If
            End If
        End If
        Return v_lngQuotesDetailID
    End Function
#End Region

#Region "Amend QuotesDetail on save - UK Localisationm module"
    ''' <summary>
    ''' Saves the data on the grid
    ''' </summary>
    ''' <param name="r_arsValues"></param>
    ''' <remarks></remarks>

    Public Sub SaveQuotesDetail(ByRef sys As clsSystem, ByRef r_arsValues As Object, ByVal V_strActivity As String, Optional ByVal blnIsMobile As Boolean = False)

        Dim v_strSQLString As String
        Dim v_dblOldTotalPrice As Double = 0
        Dim v_dblOldTaxAmount As Double = 0
        Dim v_arrAux As New Arrayset

        ' The Dbl_Old columns are read only when blnIsMobile is False, so a mobile record need not
        ' carry them.
        If Not blnIsMobile Then
            v_dblOldTotalPrice = System.Math.Round(CDbl(r_arsValues("TotalPrice").value - NC(r_arsValues("Dbl_OldTotalPrice").value)), 2)
            v_dblOldTaxAmount = System.Math.Round(CDbl(r_arsValues("TaxAmount").value - NC(r_arsValues("Dbl_OldTaxAmount").value)), 2)
        End If

        Dim v_dblTaxableAmount As Double = 0
        Dim v_dblTaxAmount As Double = 0
        Dim v_dblQuoteAmount As Double = 0

        ' The totals come from rows already stored, so the line being saved must already be
        ' written; AddDetailLineItemToQuote calls this only after its INSERT. TaxableAmount and
        ' TaxAmount count only lines marked "Y".
        v_strSQLString = "SELECT Sum(TotalPrice) As TaxableAmount,Sum(TaxAmount) as TaxAmount FROM Results_QuotesDetail WHERE QuoteID = " & CLng(r_arsValues("QuoteID").Value) & " AND Taxable = 'Y'"
        If (sys.objCommonDB.OpenArraySet(v_strSQLString, v_arrAux)) Then
            If (Not v_arrAux.IsEmptySet) Then
                v_dblTaxableAmount = CDbl(NC(v_arrAux.DefField("TaxableAmount").Value))
                v_dblTaxAmount = CDbl(NC(v_arrAux.DefField("TaxAmount").Value))
            End If
        End If

        ' QuoteAmount is net plus tax over every line of the quote, taxable or not, so it includes
        ' lines that the taxable sums above leave out.
        v_strSQLString = "SELECT (Sum(TotalPrice)+Sum(TaxAmount)) As TaxableAmount FROM Results_QuotesDetail WHERE QuoteID = " & CLng(r_arsValues("QuoteID").Value)
        If (sys.objCommonDB.OpenArraySet(v_strSQLString, v_arrAux)) Then
            If (Not v_arrAux.IsEmptySet) Then
                v_dblQuoteAmount = CDbl(v_arrAux.DefField("TaxableAmount").Value)
            End If
        End If

        ' if line removed is taxable..
        If (V_strActivity = "DEL") Then
            v_strSQLString = "SELECT TotalPrice As TaxableAmount,TaxAmount as TaxAmount,Taxable FROM Results_QuotesDetail WHERE QuotesDetailID = " & CLng(r_arsValues("QuotesDetailID").Value)
            If (sys.objCommonDB.OpenArraySet(v_strSQLString, v_arrAux)) Then
                If (Not v_arrAux.IsEmptySet) Then
                    ' The stored Taxable value is compared with "Y" exactly, so any other value,
                    ' lower case included, is treated as non-taxable here.
                    If (v_arrAux.DefField("Taxable").Value).Equals("Y") Then
                        v_dblTaxableAmount = v_dblTaxableAmount - CDbl(v_arrAux.DefField("TaxableAmount").Value)
                        v_dblTaxAmount = v_dblTaxAmount - CDbl(v_arrAux.DefField("TaxAmount").Value)
                        v_dblQuoteAmount = v_dblQuoteAmount - CDbl(v_arrAux.DefField("TaxableAmount").Value) - CDbl(v_arrAux.DefField("TaxAmount").Value)
                    Else
                        v_dblQuoteAmount = v_dblQuoteAmount - CDbl(v_arrAux.DefField("TaxableAmount").Value)
                    End If
                End If
            End If
        End If

        ' The header totals are overwritten with the recomputed values rather than adjusted by
        ' deltas, and the result of ExecuteSQL is not checked.
        v_strSQLString = "UPDATE Results_Quotes SET TaxAmount =" & v_dblTaxAmount & ", TaxableAmount = " & v_dblTaxableAmount & ", QuoteAmount =" & v_dblQuoteAmount & " WHERE QuoteID = " & CLng(r_arsValues("QuoteID").value)
        sys.objCommonDB.ExecuteSQL(v_strSQLString)

    End Sub

#End Region

#Region "Screen specfic Validation module - domestic"
    ''' <summary>
    ''' Discount Rate Recalculations
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ValidateQuotesDetail(ByRef sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String, ByVal v_lngTableNumber As Long) As Boolean

        ' Validity starts True, and only the project-code check and the below-cost checks change
        ' it.
        Dim v_blnIsValid As Boolean = True

        'Check project code
        If (V_blnCheckAll) Or (V_strColumnName = "CATEGORYCODE") Then
            ' This check runs on a full check or when CATEGORYCODE is edited. In both cases the
            ' branches that follow never set the result back to True.
            v_blnIsValid = IsThisProjectCodeValid(sys, R_objSW.DefField("CategoryCode").Value)
        End If

        ' In single-column mode only DISCOUNTRATE and UNITPRICE edits are checked against cost;
        ' any other column passes unchanged.
        If Not V_blnCheckAll Then
            Select Case V_strColumnName
                Case "DISCOUNTRATE"
                    ' If the net price (UnitPrice less the discount percentage) falls below
                    ' Dbl_Cost, the edit is rejected and the discount is corrected. When the unit
                    ' price still equals the list price (Dbl_ProductPrice), or there is no list
                    ' price, the discount goes back to 0. Otherwise it becomes the discount
                    ' implied by the manual unit price: list 100 with unit price 80 gives 20.00.
                    If (R_objSW.DefField("UnitPrice").Value - (R_objSW.DefField("UnitPrice").Value * (R_objSW.DefField("discountrate").Value * 0.01))) < NC(R_objSW.DefField("Dbl_Cost").Value) Then
                        v_blnIsValid = False
                        If Not v_blnIsValid Then
                            If (R_objSW.DefField("UnitPrice").Value = NC(R_objSW.DefField("Dbl_ProductPrice").Value) Or NC(R_objSW.DefField("Dbl_ProductPrice").Value) = 0) Then
                                R_objSW.DefField("discountrate").Value = 0
                                R_objSW.DefField("discountrate").Changed = True
                            Else
                                If NC(R_objSW.DefField("Dbl_ProductPrice").Value) = 0 Then
                                    R_objSW.DefField("discountrate").Value = 0
                                Else
                                    R_objSW.DefField("discountrate").Value = System.Math.Round((NC(R_objSW.DefField("Dbl_ProductPrice").Value) - R_objSW.DefField("UnitPrice").Value) / NC(R_objSW.DefField("Dbl_ProductPrice").Value) * 100, 2)
                                End If
                                R_objSW.DefField("discountrate").Changed = True
                            End If
                        End If
                    End If

                ' A unit price below Dbl_Cost is rejected, and the price is reset to the list
                ' price less the current discount, rounded to 4 places. List 100 with a 15
                ' discount gives 85.0000. The restored price is not itself checked against cost.
                Case "UNITPRICE"
                    If (R_objSW.DefField("UnitPrice").Value) < NC(R_objSW.DefField("Dbl_Cost").Value) Then
                        v_blnIsValid = False

                        If Not v_blnIsValid Then
                            R_objSW.DefField("UnitPrice").Value = System.Math.Round((NC(R_objSW.DefField("Dbl_ProductPrice").Value) - (NC(R_objSW.DefField("Dbl_ProductPrice").Value) * (R_objSW.DefField("discountrate").Value * 0.01))), 4)
                            R_objSW.DefField("UnitPrice").Changed = True
                        End If

                    End If
            End Select
        Else
            ' On a full check the unit price is rebuilt from the list price only when one is
            ' positive, so a manually priced line with no list price keeps its own price. Totals
            ' then use the resulting price: 85 × 2 gives 170.00, and weight is Dbl_Weight per unit
            ' times the quantity.
            If (NC(R_objSW.DefField("Dbl_ProductPrice").Value) > 0) Then
                R_objSW.DefField("UnitPrice").Value = System.Math.Round((NC(R_objSW.DefField("Dbl_ProductPrice").Value) - (NC(R_objSW.DefField("Dbl_ProductPrice").Value) * (R_objSW.DefField("discountRate").Value * 0.01))), 4)
                R_objSW.DefField("UnitPrice").Changed = True
            End If
            R_objSW.DefField("TotalPrice").Value = System.Math.Round(R_objSW.DefField("UnitPrice").Value * R_objSW.DefField("QtyOrdered").Value, 2)
            R_objSW.DefField("TotalPrice").Changed = True
            R_objSW.DefField("TotalWeight").Value = System.Math.Round(NC(R_objSW.DefField("Dbl_Weight").Value) * R_objSW.DefField("QtyOrdered").Value, 2)
            R_objSW.DefField("TotalWeight").Changed = True
            Dim v_ArsValues As Arrayset = Nothing
            Dim v_strSQL As String = ""
            ' Tax uses the quote header's current TaxRate, which in UK configuration can differ
            ' from the VAT-derived rate used when the line was added; 170.00 at 20 gives 34.00. If
            ' Taxable is Nothing, or the header row is missing, TaxAmount is left as it was.
            If (R_objSW.DefField("Taxable").Value IsNot Nothing) Then
                If ((R_objSW.DefField("Taxable").Value.ToString).Equals("Y")) Then
                    v_strSQL = "Select TaxRate from Results_Quotes where QuoteID=" & CLng(R_objSW.DefField("QuoteID").Value)

                    If (sys.objCommonDB.OpenArraySet(v_strSQL, v_ArsValues)) Then
                        If Not v_ArsValues.IsEmptySet Then
                            R_objSW.DefField("TaxAmount").Value = System.Math.Round((R_objSW.DefField("TotalPrice").Value * (v_ArsValues.DefField("TaxRate").Value * 0.01)), 2)
                            R_objSW.DefField("TaxAmount").Changed = True
                        End If
                    End If

                Else
                    R_objSW.DefField("TaxAmount").Value = 0
                    R_objSW.DefField("TaxAmount").Changed = True
                End If
            End If
        End If


        ' The result reflects only the project-code check and the below-cost checks; the
        ' recalculations in the full check never make it False.
        Return v_blnIsValid
    End Function


#End Region


End Module
