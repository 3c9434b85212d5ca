' Recalculates one quote line item held in a ScreenWizard form whenever the line is loaded, added
' or edited. The routine first normalises the Taxable flag, then snapshots or zeroes the hidden
' "Old" fields depending on the activity, and sets which helper fields are shown. It then
' refreshes catalog values from Results_Products. When a single column was edited, it recomputes
' the fields that depend on that column and then the line totals. Finally it derives TaxAmount
' from the quote's TaxRate, and on a full check it adjusts the state of CostAtPos, TaxAmount and
' TotalPrice.
Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' V_blnCheckAll True asks for a full pass over the row, and False means only the column named
    ''' in V_strColumnName was edited. V_strActivity decides whether the Old* snapshot is zeroed
    ''' (new rows) or copied from the current values (LOAD, EDIT).
    ''' </summary>
    Private Sub RecalcQuotesDetail(ByRef sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As ScreenWizard.clsSW, ByVal V_strActivity As String, Optional ByVal v_lngTableNumber As Long = 0)
        Dim rsTemp As Arrayset = New Arrayset
        Dim rsTaxInfo As Arrayset = New Arrayset
        Dim rsProdDesc As Arrayset = New Arrayset
        Dim strSqlString As String
        Dim strCountry As String = String.Empty

        ' A numeric Taxable is turned into a flag: 0 becomes "N" and any other number, such as 1
        ' or -1, becomes "Y". Later tests compare Taxable against "Y", so this must run before the
        ' tax step.
        If IsNumeric(R_objSW.DefField("Taxable").Value) Then
            If R_objSW.DefField("Taxable").Value = 0 Then
                R_objSW.DefField("Taxable").Value = "N"
            Else
                R_objSW.DefField("Taxable").Value = "Y"
            End If
        End If
        ' For a new or copied row under a full check there is no prior saved state, so the
        ' snapshot starts at zero quantity, zero price, zero tax, not taxable and description
        ' unchanged.
        If (V_strActivity = "ADD" Or V_strActivity = "COPY" Or V_strActivity = "NEW" Or V_strActivity = "SHOWCOMBO" Or V_strActivity = "NOACT") And V_blnCheckAll Then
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

        ' The snapshot fields are hidden on every call, whatever the activity or column. Each
        ' property change is paired with Changed = True.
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

        ' Quantity on hand and the catalog price are shown but read-only. Weight, the tracking
        ' flag and cost stay hidden and are only used as inputs for the calculations below.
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

        ' LOAD copies the stored quantity into the snapshot, while EDIT records 0 for it. Both
        ' copy the current total, taxable flag and tax amount as they are.
        If (V_strActivity = "LOAD" Or V_strActivity = "EDIT") And V_blnCheckAll Then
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

        ' Whenever a product code is present, the helper fields are refreshed from the catalog on
        ' every call, before the column-specific block runs. This keeps Dbl_ProductPrice current
        ' for the DISCOUNTRATE and UNITPRICE cases. If no catalog row matches, the helpers keep
        ' whatever values they already had.
        If Len(R_objSW.DefField("ProductCode").Value) > 0 Then
            ' The product code goes through ApConv before being placed inside the quoted SQL
            ' literal.
            strSqlString = "SELECT ProductDescription, Price, Cost, Weight, QtyOnHand, TrackQtyOnHand FROM Results_Products WHERE ProductCode = '" &
                                       ApConv(R_objSW.DefField("ProductCode").Value) & "'"
            If sys.objCommonDB.OpenArraySet(strSqlString, rsTemp) Then
                With rsTemp
                    If Not .IsEmptySet Then
                        ' The description is flagged as changed only when it is non-blank and
                        ' differs from the catalog text.
                        R_objSW.DefField("Str_DescChgd").Value = IIf(R_objSW.DefField("Description").Value = .DefField("ProductDescription").Value(-1) Or R_objSW.DefField("Description").Value = "", "N", "Y")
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

        ' Everything in this block reacts to a single edited column. Column names are upper-cased,
        ' so "ProductCode" and "PRODUCTCODE" both match.
        If Not V_blnCheckAll Then
            Select Case UCase(V_strColumnName)
                ' Picking a product overwrites description, remarks, prices, cost, taxable flag,
                ' unit of measure and stock data with the catalog row. Any hand edits to those
                ' fields are replaced.
                Case "PRODUCTCODE"
                    If Len(Trim(R_objSW.DefField("ProductCode").Value)) > 0 Then
                        strSqlString = "SELECT ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, QtyOnHand, TrackQtyOnHand, Service, ProductInformation "
                        If sys.Value("CFG_COUNTRY").ToString.Equals("UK") Then strSqlString += ", VATCode "
                        strSqlString += "FROM Results_Products WHERE ProductCode = '" &
                                               ApConv(R_objSW.DefField("ProductCode").Value) & "'"
                        If sys.objCommonDB.OpenArraySet(strSqlString, rsTemp) Then
                            With rsTemp
                                If Not .IsEmptySet Then
                                    R_objSW.DefField("Description").Value = .DefField("ProductDescription").Value(-1)
                                    R_objSW.DefField("Description").Changed = True
                                    ' The description was just taken from the catalog, so it is
                                    ' marked as unchanged.
                                    R_objSW.DefField("Str_DescChgd").Value = "N"
                                    R_objSW.DefField("Str_DescChgd").Changed = True
                                    R_objSW.DefField("str_Remarks").Value = .DefField("ProductInformation").Value(-1)
                                    R_objSW.DefField("str_Remarks").Changed = True
                                    ' UnitPrice is the list price less the line's discount rate,
                                    ' rounded to 4 places. For example, a price of 100 with a
                                    ' discountrate of 15 gives 100 - 100 * 0.15 = 85.
                                    R_objSW.DefField("UnitPrice").Value = Math.Round(.DefField("Price").Value(-1) - (.DefField("Price").Value(-1) * (R_objSW.DefField("discountrate").Value * 0.01)), 4)
                                    R_objSW.DefField("UnitPrice").Changed = True
                                    R_objSW.DefField("Dbl_ProductPrice").Value = .DefField("Price").Value(-1)
                                    R_objSW.DefField("Dbl_ProductPrice").Changed = True
                                    R_objSW.DefField("Dbl_Cost").Value = .DefField("Cost").Value(-1)
                                    R_objSW.DefField("dbl_Cost").Changed = True
                                    ' CostAtPos takes the catalog cost only here, when the product
                                    ' changes. Other edits leave it alone.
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
                                    ' For a tracked item, the shipped quantity is capped by stock
                                    ' on hand and never goes below 0, and the rest is
                                    ' back-ordered. For example, 3 on hand with 5 ordered ships 3
                                    ' and back-orders 2, while -2 on hand ships 0 and back-orders
                                    ' 5.
                                    If R_objSW.DefField("Str_TrackQty").Value = "Y" Then
                                        R_objSW.DefField("QtyShipped").Value = Max(Min(NC(R_objSW.DefField("Dbl_QtyOnHand").Value), R_objSW.DefField("QtyOrdered").Value), 0)
                                        R_objSW.DefField("QtyShipped").Changed = True
                                        R_objSW.DefField("QtyBackOrdered").Value = R_objSW.DefField("QtyOrdered").Value - R_objSW.DefField("QtyShipped").Value
                                        R_objSW.DefField("QtyBackOrdered").Changed = True
                                    Else
                                        ' An untracked item ships the whole order, with a negative
                                        ' order shipping 0, and nothing is back-ordered.
                                        R_objSW.DefField("QtyShipped").Value = Max(R_objSW.DefField("QtyOrdered").Value, 0)
                                        R_objSW.DefField("QtyShipped").Changed = True
                                        R_objSW.DefField("QtyBackOrdered").Value = 0
                                        R_objSW.DefField("QtyBackOrdered").Changed = True
                                    End If
                                End If
                            End With
                        End If
                    End If
                ' Changing the ordered quantity resets shipping to the full amount with no
                ' backorder, whether or not the item is tracked.
                Case "QTYORDERED"
                    R_objSW.DefField("QtyShipped").Value = Max(R_objSW.DefField("QtyOrdered").Value, 0)
                    R_objSW.DefField("QtyShipped").Changed = True
                    R_objSW.DefField("QtyBackOrdered").Value = 0
                    R_objSW.DefField("QtyBackOrdered").Changed = True
                Case "QTYSHIPPED"
                    ' The shipped quantity may not exceed the ordered quantity in the ordered
                    ' quantity's own direction. For example, 7 shipped on an order of 5 becomes 5,
                    ' and -7 shipped on an order of -5 becomes -5.
                    If (R_objSW.DefField("QtyShipped").Value > R_objSW.DefField("QtyOrdered").Value And R_objSW.DefField("QtyOrdered").Value > 0) Or _
                       (R_objSW.DefField("QtyShipped").Value < R_objSW.DefField("QtyOrdered").Value And R_objSW.DefField("QtyOrdered").Value < 0) Then
                        R_objSW.DefField("QtyShipped").Value = R_objSW.DefField("QtyOrdered").Value
                        R_objSW.DefField("QtyShipped").Changed = True
                    End If
                    ' A shipped quantity with the opposite sign to the order is reset to 0. For
                    ' example, -1 shipped against an order of 5 becomes 0.
                    If (R_objSW.DefField("QtyOrdered").Value > 0 And R_objSW.DefField("QtyShipped").Value < 0) Or _
                       (R_objSW.DefField("QtyOrdered").Value < 0 And R_objSW.DefField("QtyShipped").Value > 0) Then
                        R_objSW.DefField("QtyShipped").Value = 0
                        R_objSW.DefField("QtyShipped").Changed = True
                    End If
                    ' Only tracked items derive the backorder as ordered minus shipped. For
                    ' untracked items QtyBackOrdered keeps its current value.
                    If R_objSW.DefField("Str_TrackQty").Value = "Y" Then
                        R_objSW.DefField("QtyBackOrdered").Value = R_objSW.DefField("QtyOrdered").Value - R_objSW.DefField("QtyShipped").Value
                        R_objSW.DefField("QtyBackOrdered").Changed = True
                    End If
                ' This mirrors the QTYSHIPPED case with the two fields swapped: the backorder is
                ' clamped to the order's size and sign, and then a tracked item's shipped quantity
                ' is derived from it.
                Case "QTYBACKORDERED"
                    If (R_objSW.DefField("QtyBackOrdered").Value > R_objSW.DefField("QtyOrdered").Value And R_objSW.DefField("QtyOrdered").Value > 0) Or _
                       (R_objSW.DefField("QtyBackOrdered").Value < R_objSW.DefField("QtyOrdered").Value And R_objSW.DefField("QtyOrdered").Value < 0) Then
                        R_objSW.DefField("QtyBackOrdered").Value = R_objSW.DefField("QtyOrdered").Value
                        R_objSW.DefField("QtyBackOrdered").Changed = True
                    End If
                    If (R_objSW.DefField("QtyOrdered").Value > 0 And R_objSW.DefField("QtyBackOrdered").Value < 0) Or _
                       (R_objSW.DefField("QtyOrdered").Value < 0 And R_objSW.DefField("QtyBackOrdered").Value > 0) Then
                        R_objSW.DefField("QtyBackOrdered").Value = 0
                        R_objSW.DefField("QtyBackOrdered").Changed = True
                    End If
                    If R_objSW.DefField("Str_TrackQty").Value = "Y" Then
                        R_objSW.DefField("QtyShipped").Value = R_objSW.DefField("QtyOrdered").Value - R_objSW.DefField("QtyBackOrdered").Value
                        R_objSW.DefField("QtyShipped").Changed = True
                    End If
                Case "DISCOUNTRATE"
                    ' The discount is applied to Dbl_ProductPrice, the catalog price already held
                    ' on the form, so no database read is needed. The result is rounded to 4
                    ' places, as on product selection.
                    R_objSW.DefField("UnitPrice").Value = Math.Round(NC(R_objSW.DefField("Dbl_ProductPrice").Value) - (NC(R_objSW.DefField("Dbl_ProductPrice").Value) * (R_objSW.DefField("discountRate").Value * 0.01)), 4)
                    R_objSW.DefField("UnitPrice").Changed = True
                Case "UNITPRICE"
                    ' A unit price equal to the list price, or a list price of 0, gives a 0%
                    ' discount. This also keeps the division below from dividing by zero.
                    If R_objSW.DefField("UnitPrice").Value = (NC(R_objSW.DefField("Dbl_ProductPrice").Value)) Or NC(R_objSW.DefField("Dbl_ProductPrice").Value) = 0 Then
                        R_objSW.DefField("DiscountRate").Value = 0
                        R_objSW.DefField("DiscountRate").Changed = True
                    Else
                        If NC(R_objSW.DefField("Dbl_ProductPrice").Value) = 0 Then
                            R_objSW.DefField("DiscountRate").Value = 0
                        Else
                            ' The discount is worked back from the price the user typed. For
                            ' example, a list price of 80 with a unit price of 60 gives (80 - 60)
                            ' / 80 * 100 = 25.
                            R_objSW.DefField("DiscountRate").Value = Math.Round((((NC(R_objSW.DefField("Dbl_ProductPrice").Value) - R_objSW.DefField("UnitPrice").Value) / (NC(R_objSW.DefField("Dbl_ProductPrice").Value))) * 100), 2)
                        End If
                        R_objSW.DefField("DiscountRate").Changed = True
                    End If
            End Select

            ' Any of these six edits changes price or quantity, so both line totals are recomputed
            ' from the values settled above.
            Select Case UCase(V_strColumnName)
                Case "PRODUCTCODE", "UNITPRICE", "DISCOUNTRATE", "QTYORDERED", "QTYSHIPPED", "QTYBACKORDERED"
                    ' For example, a unit price of 85 with 3 ordered gives a TotalPrice of 255.00.
                    ' The total uses the ordered quantity, not the shipped quantity.
                    R_objSW.DefField("TotalPrice").Value = Math.Round(R_objSW.DefField("UnitPrice").Value * R_objSW.DefField("QtyOrdered").Value, 2)
                    R_objSW.DefField("TotalPrice").Changed = True

                    ' The weight comes from the hidden catalog weight. For example, 2.5 per unit
                    ' times 3 ordered gives 7.50.
                    R_objSW.DefField("TotalWeight").Value = Math.Round(NC(R_objSW.DefField("Dbl_Weight").Value) * R_objSW.DefField("QtyOrdered").Value, 2)
                    R_objSW.DefField("TotalWeight").Changed = True
            End Select
        End If
        ' Here the column name is matched exactly, case included. Tax follows TotalPrice, so
        ' QTYSHIPPED and QTYBACKORDERED edits leave TaxAmount as it was.
        If V_strColumnName = "PRODUCTCODE" Or V_strColumnName = "UNITPRICE" Or V_strColumnName = "DISCOUNTRATE" Or V_strColumnName = "QTYORDERED" Or V_strColumnName = "TOTALPRICE" Or V_blnCheckAll Then
            If R_objSW.DefField("Taxable").Value = "Y" Then
                ' QuoteID passes through Val and CLng, so a blank or non-numeric value becomes 0
                ' in the query.
                strSqlString = "Select TaxRate from Results_Quotes where QuoteID=" & CLng(Val(R_objSW.DefField("QuoteID").Value))
                If sys.objCommonDB.OpenArraySet(strSqlString, rsTaxInfo) Then
                    ' If the quote row is not found, TaxAmount keeps its previous value instead of
                    ' being zeroed.
                    If Not rsTaxInfo.IsEmptySet Then
                        If strCountry = "" Or Not sys.Value("CFG_COUNTRY").ToString.Equals("UK") Then
                            ' The TaxRate is a percentage. For example, a TotalPrice of 255 at a
                            ' rate of 8 gives 20.40.
                            R_objSW.DefField("TaxAmount").Value = Math.Round((R_objSW.DefField("TotalPrice").Value * (rsTaxInfo.DefField("TaxRate").Value(-1) * 0.01)), 2)
                        Else
                            R_objSW.DefField("TaxAmount").Value = Math.Round(R_objSW.DefField("TotalPrice").Value * GetVATPct(sys, True, strCountry), 2)
                        End If
                        R_objSW.DefField("TaxAmount").Changed = True
                    End If
                End If
            Else
                ' A line that is not taxable always carries zero tax.
                R_objSW.DefField("TaxAmount").Value = 0
                R_objSW.DefField("TaxAmount").Changed = True
            End If
        End If
        ' A full check disables and hides CostAtPos. On single-column calls its state is left
        ' unchanged.
        If V_blnCheckAll Then
            R_objSW.DefField("CostAtPos").Enabled = False
            R_objSW.DefField("CostAtPos").Visible = False
            ' TaxAmount and TotalPrice are made editable only when the security object reports
            ' BackDoorPasswordUsed. In all other cases their Enabled state is not touched here.
            If sys.objSecurity.BackDoorPasswordUsed Then
                R_objSW.DefField("TaxAmount").Enabled = True
                R_objSW.DefField("Taxamount").Changed = True
                R_objSW.DefField("Totalprice").Enabled = True
                R_objSW.DefField("TotalPrice").Changed = True
            End If
        End If
    End Sub

End Module
