Imports CommonDBLayer
Imports CommonSystem
Imports ScreenWizard
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports Telerik.Web.UI
Imports System.Configuration.ConfigurationManager
Imports CommonSystem.cup

Partial Public Module Lib_SW_Results

    '------------------------------------------------------------------------------------
    'sub recalc sales order detail - modifies field values and properties, not passed by ref. but controls passed by ref
    Private Sub RecalcSalesOrdersDetail(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String _
                                , ByRef R_objSW As clsSW, ByVal V_strActivity As String, ByVal v_lngTableNumber As Long _
                                , ByRef l_ContactID As Integer)
        '------------------------------------------------------------------------------------
        Dim l_blnSecure As Boolean
        Dim l_strCountry As String
        Dim l_strSQL As String
        Dim l_blnErr As Boolean
        Dim l_lngSalesOrderID As Long
        Dim Arrset_Results As Arrayset = Nothing
        Dim ArrSet As Arrayset = Nothing

        '20070404  force taxable from int to char field regardless of how it was passed
        If IsNumeric(R_objSW.DefField("Taxable").Value) Then
            ' Numeric values become flags: 0 becomes "N" and any other number becomes "Y". Later
            ' checks compare against the string "Y".
            If R_objSW.DefField("Taxable").Value = 0 Then
                R_objSW.DefField("Taxable").Value = "N"
            Else
                R_objSW.DefField("Taxable").Value = "Y"
            End If
        End If

        If (V_strActivity = "ADD" Or V_strActivity = "COPY" Or V_strActivity = "NEW" Or V_strActivity = "SHOWCOMBO" Or V_strActivity = "NOACT") And V_blnCheckAll = True Then
            ' New rows start with zero baselines, so the QTYORDERED branch treats none of the
            ' stock as already held by this line.
            R_objSW.DefField("Dbl_OldQtyOrdered").Value = 0
            R_objSW.DefField("Dbl_OldQtyOrdered").Changed = True
            R_objSW.DefField("Dbl_OldTotalPrice").Value = 0.0
            R_objSW.DefField("Dbl_OldTotalPrice").Changed = True
            R_objSW.DefField("Str_OldTaxable").Value = "N"
            R_objSW.DefField("Str_OldTaxable").Changed = True
            R_objSW.DefField("Dbl_OldTaxAmount").Value = 0.0
            R_objSW.DefField("Dbl_OldTaxAmount").Changed = True
            R_objSW.DefField("Str_DescChgd").Value = "N"
            R_objSW.DefField("Str_DescChgd").Changed = True
            R_objSW.DefField("Dbl_QtyOnHand").Value = 0
            R_objSW.DefField("Dbl_QtyOnHand").Changed = True
        End If

        ' The baseline helper fields are hidden on every call, whatever the activity or column.
        R_objSW.DefField("Dbl_OldQtyOrdered").Visible = False
        R_objSW.DefField("Dbl_OldQtyOrdered").Changed = True
        R_objSW.DefField("Dbl_OldTotalPrice").Visible = False
        R_objSW.DefField("Dbl_OldTotalPrice").Changed = True
        R_objSW.DefField("Str_OldTaxable").Visible = False
        R_objSW.DefField("Str_OldTaxable").Changed = True
        R_objSW.DefField("Dbl_OldTaxAmount").Visible = False
        R_objSW.DefField("Dbl_OldTaxAmount").Changed = True
        R_objSW.DefField("Str_DescChgd").Visible = False
        R_objSW.DefField("Str_DescChgd").Changed = True

        ' Stock on hand and catalogue price are shown for reference but are never editable here.
        R_objSW.DefField("Dbl_QtyOnhand").Visible = True
        R_objSW.DefField("Dbl_QtyOnhand").Enabled = False
        R_objSW.DefField("Dbl_QtyOnhand").Changed = True

        R_objSW.DefField("Dbl_Weight").Visible = False
        R_objSW.DefField("Dbl_Weight").Changed = True

        R_objSW.DefField("Str_TrackQty").Visible = False
        R_objSW.DefField("Str_TrackQty").Changed = True

        R_objSW.DefField("Dbl_Cost").Visible = False
        R_objSW.DefField("Dbl_Cost").Changed = True

        R_objSW.DefField("Dbl_ProductPrice").Visible = True
        R_objSW.DefField("Dbl_ProductPrice").Enabled = False
        R_objSW.DefField("Dbl_ProductPrice").Changed = True

        'populate Dbl_OldQtyPrice', 'Dbl_OldTotalPrice', 'Str_OldTaxable', 'Dbl_OldTaxAmount', 'Str_DescChgd' with values from database
        'SCR 21518    
        If (V_strActivity = "LOAD" Or V_strActivity = "EDIT") And V_blnCheckAll = True Then
            ' LOAD and EDIT keep the stored quantity as the baseline that the QTYORDERED branch adds
            ' back to on-hand stock, so stock already held by this line counts as available to it.
            R_objSW.DefField("Dbl_OldQtyOrdered").Value = R_objSW.DefField("QtyOrdered").Value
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

        'check to see if the productid is set and change everything to match it
        If Len(R_objSW.DefField("ProductCode").Value) > 0 Then
            l_strSQL = "SELECT ProductDescription, Price, Cost, Weight, QtyOnHand, TrackQtyOnHand  FROM Results_Products WHERE ProductCode = '" & ApConv(R_objSW.DefField("ProductCode").Value) & "'"
            If (Sys.objCommonDB.OpenArraySet(l_strSQL, Arrset_Results) = True) Then
                With Arrset_Results
                    If .IsEmptySet = False Then

                        ' Description counts as changed only when it is non-blank and differs from
                        ' the catalogue text.
                        R_objSW.DefField("Str_DescChgd").Value = IIf(R_objSW.DefField("Description").Value = .DefField("ProductDescription").Value(-1) _
                            Or R_objSW.DefField("Description").Value = "", "N", "Y")

                        R_objSW.DefField("Str_DescChgd").Changed = True

                        R_objSW.DefField("Dbl_ProductPrice").Value = .DefField("Price").Value(-1)
                        R_objSW.DefField("Dbl_ProductPrice").Changed = True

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

        'Enabled Properties
        If V_blnCheckAll = False Then
            ' Just check this column
            Select Case V_strColumnName
                '-----------------------------------------------------------------------
                Case "PRODUCTCODE"
                    '   get the rest of the product fields
                    If Len(Trim(R_objSW.DefField("ProductCode").Value)) > 0 Then

                        l_strSQL = "SELECT ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, QtyOnHand, TrackQtyOnHand, Service, ProductInformation "
                        '   for UK select add the VATCode from the Products table.
                        If Sys.Value("CFG_COUNTRY").ToString.Equals("UK") Then
                            l_strSQL = l_strSQL & ", VATCode "
                        End If
                        l_strSQL = l_strSQL & "FROM Results_Products WHERE ProductCode = '" & ApConv(R_objSW.DefField("ProductCode").Value) & "'"

                        If (Sys.objCommonDB.OpenArraySet(l_strSQL, Arrset_Results) = True) Then
                            With Arrset_Results
                                If .IsEmptySet = False Then
                                    R_objSW.DefField("Description").Value = .DefField("ProductDescription").Value(-1)
                                    R_objSW.DefField("Description").Changed = True
                                    R_objSW.DefField("Str_DescChgd").Value = "N"
                                    R_objSW.DefField("Str_DescChgd").Changed = True

                                    R_objSW.DefField("str_Remarks").Value = .DefField("ProductInformation").Value(-1)
                                    R_objSW.DefField("str_Remarks").Changed = True

                                    ' The new product's price is reduced by the discount rate
                                    ' already on the row, rounded to 4 places. For example, price
                                    ' 20 at 15 gives 17.0000, so changing product keeps the line's
                                    ' discount.
                                    R_objSW.DefField("UnitPrice").Value = Math.Round(.DefField("Price").Value(-1) _
                                                                                  - (.DefField("Price").Value(-1) _
                                                                                     * (R_objSW.DefField("discountrate").Value * 0.01)), 4)
                                    R_objSW.DefField("UnitPrice").Changed = True

                                    R_objSW.DefField("Dbl_ProductPrice").Value = .DefField("Price").Value(-1)
                                    R_objSW.DefField("Dbl_ProductPrice").Changed = True

                                    R_objSW.DefField("Dbl_Cost").Value = .DefField("Cost").Value(-1)
                                    R_objSW.DefField("dbl_Cost").Changed = True
                                    ' CostAtPos is set only on a product change. The lookup that
                                    ' runs on every call updates Dbl_Cost but never this field, so
                                    ' later catalogue cost changes do not alter it.
                                    R_objSW.DefField("CostAtPos").Value = .DefField("Cost").Value(-1)
                                    R_objSW.DefField("CostAtPos").Changed = True

                                    R_objSW.DefField("Taxable").Value = .DefField("Taxable").Value(-1)
                                    R_objSW.DefField("Taxable").Changed = True

                                    R_objSW.DefField("UnitOfMeasure").Value = .DefField("UnitOfMeasure").Value(-1)
                                    R_objSW.DefField("UnitOfMeasure").Changed = True

                                    R_objSW.DefField("Dbl_Weight").Value = .DefField("Weight").Value(-1)
                                    R_objSW.DefField("Dbl_Weight").Changed = True

                                    R_objSW.DefField("Dbl_QtyOnHand").Value = .DefField("QtyOnHand").Value(-1)
                                    R_objSW.DefField("Dbl_QtyOnHand").Changed = True

                                    R_objSW.DefField("Str_TrackQty").Value = .DefField("TrackQtyOnHand").Value(-1)
                                    R_objSW.DefField("str_TrackQty").Changed = True


                                    '                                   Set these fields if the track quantity flag is set
                                    If R_objSW.DefField("Str_TrackQty").Value = "Y" Then

                                        ' Ships what stock allows and back-orders the rest. For
                                        ' example, on hand 4 and ordered 10 give shipped 4 and
                                        ' back-ordered 6. Negative stock gives shipped 0. A
                                        ' negative order of -3 gives shipped Max(-3, 0) = 0 and
                                        ' back-ordered -3.
                                        R_objSW.DefField("QtyShipped").Value = Max(Min(NC(R_objSW.DefField("Dbl_QtyOnHand").Value), R_objSW.DefField("QtyOrdered").Value), 0)
                                        R_objSW.DefField("QtyShipped").Changed = True

                                        R_objSW.DefField("QtyBackOrdered").Value = R_objSW.DefField("QtyOrdered").Value - R_objSW.DefField("QtyShipped").Value
                                        R_objSW.DefField("QtyBackOrdered").Changed = True

                                    Else

                                        ' Without tracking, everything ordered ships. A negative
                                        ' order ships 0.
                                        R_objSW.DefField("QtyShipped").Value = Max(R_objSW.DefField("QtyOrdered").Value, 0)
                                        R_objSW.DefField("QtyShipped").Changed = True

                                        ' Untracked products never back-order.
                                        R_objSW.DefField("QtyBackOrdered").Value = 0        ' SCR# 31759
                                        R_objSW.DefField("QtyBackOrdered").Changed = True

                                    End If
                                End If
                            End With

                        End If
                    End If

                    '-----------------------------------------------------------------------
                Case "DESCRIPTION"
                    ' A hand-edited description is flagged "Y" after the catalogue comparison
                    ' above, so the user's change wins on this call.
                    R_objSW.Fields("Str_DescChgd").Value = "Y"
                    R_objSW.Fields("Str_DescChgd").Changed = True   'SCR 1100
                    '-----------------------------------------------------------------------
                Case "QTYORDERED"
                    ' Set these fields if the Trach Quantity flag is one or the user wants to
                    ' 	return to the default state
                    If R_objSW.Fields("Str_TrackQty").Value = "Y" Then

                        ' Adds back Dbl_OldQtyOrdered because stock this line already held when it
                        ' was loaded counts as available to it again. For example, on hand 5, old
                        ' ordered 3 and ordered 10 give shipped Min(8, 10) = 8 and back-ordered 2.
                        R_objSW.Fields("QtyShipped").Value = Max(Min(NC(R_objSW.Fields("Dbl_QtyOnHand").Value) _
                            + NC(R_objSW.Fields("Dbl_OldQtyOrdered").Value), R_objSW.Fields("QtyOrdered").Value), 0)
                        R_objSW.Fields("QtyShipped").Changed = True

                        R_objSW.Fields("QtyBackOrdered").Value = R_objSW.Fields("QtyOrdered").Value - R_objSW.Fields("QtyShipped").Value
                        R_objSW.Fields("QtyBackOrdered").Changed = True
                    Else

                        R_objSW.Fields("QtyShipped").Value = Max(R_objSW.Fields("QtyOrdered").Value, 0)
                        R_objSW.Fields("QtyShipped").Changed = True

                        R_objSW.Fields("QtyBackOrdered").Value = 0      ' SCR# 31759
                        R_objSW.Fields("QtyBackOrdered").Changed = True

                    End If
                    '-----------------------------------------------------------------------
                Case "QTYSHIPPED"

                    ' Shipped may not pass ordered in the order's own direction. For example,
                    ' ordered 5 and shipped 7 become 5, and ordered -5 and shipped -7 become -5.
                    ' This clamp must run before the sign check below.
                    If R_objSW.Fields("QtyShipped").Value > R_objSW.Fields("QtyOrdered").Value _
                            AndAlso R_objSW.Fields("QtyOrdered").Value > 0 _
                            OrElse R_objSW.Fields("QtyShipped").Value < R_objSW.Fields("QtyOrdered").Value AndAlso R_objSW.Fields("QtyOrdered").Value < 0 Then
                        R_objSW.Fields("QtyShipped").Value = R_objSW.Fields("QtyOrdered").Value
                        R_objSW.Fields("QtyShipped").Changed = True
                    End If

                    'SO Management phase 2
                    If R_objSW.Fields("QtyOrdered").Value > 0 AndAlso R_objSW.Fields("QtyShipped").Value < 0 _
                            OrElse R_objSW.Fields("QtyOrdered").Value < 0 AndAlso R_objSW.Fields("QtyShipped").Value > 0 Then
                        'Logic Error
                        R_objSW.Fields("QtyShipped").Value = 0
                        R_objSW.Fields("QtyShipped").Changed = True
                    End If

                    If R_objSW.Fields("Str_TrackQty").Value = "Y" Then
                        R_objSW.Fields("QtyBackOrdered").Value = R_objSW.Fields("QtyOrdered").Value - R_objSW.Fields("QtyShipped").Value
                        R_objSW.Fields("QtyBackOrdered").Changed = True
                    Else
                        'if tracking isn't turned on then the Backordered amount is already zero
                    End If
                    '-----------------------------------------------------------------------
                Case "QTYBACKORDERED"

                    'SO Management phase 2
                    If R_objSW.Fields("QtyBackOrdered").Value > R_objSW.Fields("QtyOrdered").Value AndAlso R_objSW.Fields("QtyOrdered").Value > 0 _
                            OrElse R_objSW.Fields("QtyBackOrdered").Value < R_objSW.Fields("QtyOrdered").Value AndAlso R_objSW.Fields("QtyOrdered").Value < 0 Then
                        R_objSW.Fields("QtyBackOrdered").Value = R_objSW.Fields("QtyOrdered").Value
                        R_objSW.Fields("QtyBackOrdered").Changed = True
                    End If


                    If R_objSW.Fields("QtyOrdered").Value > 0 And R_objSW.Fields("QtyBackOrdered").Value < 0 OrElse R_objSW.Fields("QtyOrdered").Value < 0 AndAlso R_objSW.Fields("QtyBackOrdered").Value > 0 Then
                        R_objSW.Fields("QtyBackOrdered").Value = 0
                        R_objSW.Fields("QtyBackOrdered").Changed = True
                    End If



                    If R_objSW.Fields("Str_TrackQty").Value = "Y" Then
                        ' Shipped is derived from what is left. For example, ordered 10 and
                        ' back-ordered 3 give shipped 7.
                        R_objSW.Fields("QtyShipped").Value = R_objSW.Fields("QtyOrdered").Value - R_objSW.Fields("QtyBackOrdered").Value
                        R_objSW.Fields("QtyShipped").Changed = True
                    Else
                        'if tracking isn't turned on then the Shipped amount always equals the ordered amount
                    End If
                    '-----------------------------------------------------------------------
                Case "DISCOUNTRATE"

                    ' Reprices from the stored catalogue price, not from the current unit price,
                    ' so repeated discount edits never compound. For example, 20 at 10 then at 15
                    ' gives 17.0000, not 15.3000.
                    R_objSW.Fields("UnitPrice").Value = Math.Round(NC(R_objSW.Fields("Dbl_ProductPrice").Value) _
                                                    - (NC(R_objSW.Fields("Dbl_ProductPrice").Value) _
                                                       * (R_objSW.Fields("discountrate").Value * 0.01)), 4)
                    R_objSW.Fields("UnitPrice").Changed = True
                    '-----------------------------------------------------------------------

                Case "UNITPRICE"

                    ' Works the discount back from the typed unit price, rounded to 2 places. For
                    ' example, price 20 and unit price 17 give 15.00. A unit price above list
                    ' gives a negative rate, so 22 gives -10.00. A zero product price gives 0,
                    ' which avoids dividing by zero.
                    If R_objSW.Fields("UnitPrice").Value = NC(R_objSW.Fields("Dbl_ProductPrice").Value) Or NC(R_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
                        R_objSW.Fields("discountrate").Value = 0
                        R_objSW.Fields("discountrate").Changed = True
                    Else
                        If NC(R_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
                            R_objSW.Fields("discountrate").Value = 0
                        Else
                            R_objSW.Fields("discountrate").Value = Math.Round((NC(R_objSW.Fields("Dbl_ProductPrice").Value) - R_objSW.Fields("UnitPrice").Value) / NC(R_objSW.Fields("Dbl_ProductPrice").Value) * 100, 2)
                        End If
                        R_objSW.Fields("discountrate").Changed = True

                    End If


                    '-----------------------------------------------------------------------
            End Select

            ' This must run after the column branch above so the totals use the unit price and
            ' quantities it has just set.
            Select Case V_strColumnName
                Case "PRODUCTCODE", "UNITPRICE", "DISCOUNTRATE", "QTYORDERED", "QTYSHIPPED", "QTYBACKORDERED"
                    'Calc Total Price
                    R_objSW.Fields("TotalPrice").Value = Math.Round(R_objSW.Fields("UnitPrice").Value * R_objSW.Fields("QtyOrdered").Value, 2)
                    R_objSW.Fields("TotalPrice").Changed = True

                    'Calc Weight
                    R_objSW.Fields("TotalWeight").Value = Math.Round(NC(R_objSW.Fields("Dbl_Weight").Value) * R_objSW.Fields("QtyOrdered").Value, 2)
                    R_objSW.Fields("TotalWeight").Changed = True


            End Select
        End If

        'SCR 21303 - removed QTY SHIPPED and QTY BACKORDERED from condition
        'populate tax amount for all rows before displaying the data by clicking on browseforcontact button
        '  If Check All is set to True then we are loading the data on the screen. SQL query was being executed once 
        'for every row on the sales order when loading from a project - sales order screen. This changes improves 
        'the performance of the screen.
        'Populate taxamount for new row. when newrow is added to sales order , tax amound is not displayed in sales order summary section. This fix is for SCR26192
        '  SQL modified to avoid multiple database hits.
        '  added a check so that we will not make costly database hits if tax doesn't need to be calculated
        If (V_strColumnName = "PRODUCTCODE" OrElse V_strColumnName = "UNITPRICE" OrElse V_strColumnName = "DISCOUNTRATE" OrElse V_strColumnName = "QTYORDERED" OrElse V_strColumnName = "TOTALPRICE") _
                Or V_blnCheckAll = True _
                Or V_strColumnName = "VATCODE" Then

            ' When Taxable is Nothing, TaxAmount is left untouched rather than zeroed.
            If Not R_objSW.Fields("Taxable").Value = Nothing Then
                If R_objSW.Fields("Taxable").Value.ToString.Equals("Y") OrElse l_strCountry > "" Then
                    '*** populate SO header level tax rate field
                    If Long.TryParse(Convert.ToString(R_objSW.Fields("SalesOrderID").Value), l_lngSalesOrderID) Then
                        l_strSQL = "SELECT TaxRate FROM Results_SalesOrders WHERE SalesOrderID = " & l_lngSalesOrderID.ToString()
                        If (Sys.objCommonDB.OpenArraySet(l_strSQL, ArrSet) = True) Then
                            If ArrSet.IsEmptySet = False Then
                                'enter tax based upon rate at SO header level for UK
                                'SCR 27807
                                If l_strCountry = "" OrElse Sys.Value("CFG_Country") <> "UK" Then
                                    ' Tax is the header rate taken as a percent, rounded to 4
                                    ' places. For example, 51.00 at 8.25 gives 4.2075. If
                                    ' SalesOrderID does not parse as a whole number or the header
                                    ' row is not found, TaxAmount keeps its previous value.
                                    R_objSW.Fields("TaxAmount").Value = Math.Round(R_objSW.Fields("TotalPrice").Value * (ArrSet.Fields("TaxRate").Value * 0.01), 4)
                                Else
                                    R_objSW.Fields("TaxAmount").Value = Math.Round(R_objSW.Fields("TotalPrice").Value * GetVATPct(Sys, True, l_strCountry), 4)
                                End If

                                R_objSW.Fields("TaxAmount").Changed = True
                            End If
                        End If
                    End If
                Else
                    ' Lines not marked "Y" carry no tax, so a stale amount never survives a switch
                    ' to non-taxable.
                    R_objSW.Fields("TaxAmount").Value = 0
                    R_objSW.Fields("TaxAmount").Changed = True
                End If
            End If
        End If
        ' End of SCR 21303 for populating tax amount for all rows loaded in sales ordere screen.

        'If Check All is set to True then we are loading the data on the screen. Code to set the enabled of 'Taxable' 'productcode'
        ' 'quantityordered' was being executed once for every row on the sales order summary screen when loading from  
        ' project - sales order screen. This changes improves the performance of the screen. 
        'do some default stuff if we're checking everything, and not a column
        'moved out detail taxamount card.. should be ok but here if we ever need to source field changes from this card 
        'SCR 8999
        If V_blnCheckAll = True Then

            'SCR 23875
            R_objSW.Fields("CostAtPOS").Enabled = False
            R_objSW.Fields("CostAtPOS").Visible = False
            R_objSW.Fields("CostAtPOS").Changed = True

            'SCR 33259
            If Sys.objSecurity.ValidUser("P&roducts && Pricing Management", l_blnSecure) = True Then
                ' The cost field becomes visible and editable only when ValidUser succeeds and
                ' returns l_blnSecure as False. Otherwise it stays hidden as set just above.
                If l_blnSecure = False Then
                    R_objSW.Fields("CostAtPOS").Enabled = True
                    R_objSW.Fields("CostAtPOS").Visible = True
                    R_objSW.Fields("CostAtPOS").Changed = True
                End If
            End If

            'SCR 24174
            If Sys.objSecurity.BackDoorPasswordUsed = True Then
                R_objSW.Fields("TaxAmount").Enabled = True
                R_objSW.Fields("TaxAmount").Changed = True
                R_objSW.Fields("TotalPrice").Enabled = True
                R_objSW.Fields("TotalPrice").Changed = True
            End If


            '---- SCR# 36421 start----
            R_objSW.Fields("chkMyProducts").Enabled = R_objSW.Activity = "ADD"
            R_objSW.Fields("chkMyProducts").Changed = True
            '---- SCR# 36421 ends ----

        End If

        Exit Sub
resume_next:
        l_blnErr = False
        Resume Next

    End Sub


End Module
