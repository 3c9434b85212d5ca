' Recalculates one order-detail line held in the screen wizard's fields. It first turns a numeric
' Taxable value into "Y"/"N". Depending on the activity, it sets up hidden "Old" fields that hold
' a snapshot of the line. Next it sets which fields are visible and refreshes product data from
' Results_Products. When a single column triggered the call, it works out the fields that depend
' on it: quantities, price against discount, and line totals. It then works out the tax from the
' order's TaxRate and, on a full check, sets final field enablement. Most writes are followed by
' Changed = True, which marks the field as modified on the wizard.
Imports CommonDBLayer
Imports CommonSystem
Imports Newtonsoft.Json.Linq
Imports ScreenWizard
Imports System.Net.Mail
Imports System.Web.UI

Partial Public Module Lib_SW_Results
    ''' <summary>
    ''' recalculates the field values for the orders detail table.
    ''' </summary>
    ''' <param name="Sys">the system object.</param>
    ''' <param name="v_lngTableNumber">the number of the table being dealt with.</param>
    ''' <param name="V_blnCheckAll">True = check all fields, False = check only V_strColumnName field.</param>
    ''' <param name="V_strColumnName">the column name triggered off.</param>
    ''' <param name="R_objSW">the screen wizard object.</param>
    Public Sub RecalcOrdersDetail(ByRef Sys As clsSystem, ByVal v_lngTableNumber As System.Int64, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String)

        Dim v_strSQL As String = ""
        Dim V_objArr As New Arrayset
        Dim V_objarrFreightTax As New Arrayset
        Dim V_objArrInvoicesParent As New Arrayset
        Dim v_Arr As Arrayset
        Dim v_Sql As String = String.Empty
        ' Only a numeric Taxable is rewritten: 0 becomes "N" and any other number becomes "Y". A
        ' value that is already text, such as "Y", is left alone. This normalisation runs first so
        ' that every later comparison against "Y" sees the letter form.
        If IsNumeric(R_objSW.DefField("Taxable").Value) Then
            If R_objSW.DefField("Taxable").Value = 0 Then
                R_objSW.DefField("Taxable").Value = "N"
            Else
                R_objSW.DefField("Taxable").Value = "Y"
            End If
        End If


        ' For new, copied or combo-driven records on a full check, the hidden snapshot fields are
        ' reset to neutral defaults: zero quantities and amounts, not taxable, description
        ' unchanged. QtyOnHand is also zeroed until the product lookup below refills it.
        If (V_strActivity = "ADD" Or V_strActivity = "COPY" Or V_strActivity = "NEW" Or V_strActivity = "SHOWCOMBO" Or V_strActivity = "NOACT") And V_blnCheckAll Then
            'this section of code is run if we either 'load' the databuffers
            'with data from the Orders_Detail table or of we have just added
            'a new record to the orders detail table.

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

        ' Field layout is applied on every call, whatever the activity. The snapshot fields,
        ' weight, tracking flag and cost stay hidden. Quantity on hand and the product list price
        ' are shown read-only.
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


        ' LOAD and EDIT fill the snapshot from the line's current values. The old ordered quantity
        ' is the current QtyOrdered only for LOAD; for EDIT it is 0. Total, taxable flag and tax
        ' amount are copied as they stand for both activities.
        If (V_strActivity = "LOAD" Or V_strActivity = "EDIT") And V_blnCheckAll Then
            'V_strActivity = "LOAD" occurs when we have just left the orders_detail
            'table and are going back to it.

            'V_strActivity = "EDIT" occurs when the screen is being prepared for
            'display.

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


        'have they entered any inventory items.
        If Len(R_objSW.DefField("ProductCode").Value) > 0 Then
            ' Refreshes the hidden product fields whenever a product code is present, on every
            ' call. This means later steps see the current price, cost, weight and stock. The code
            ' is embedded in a quoted SQL literal via ApConv.
            v_strSQL = "SELECT ProductDescription, Price, Cost, Weight, QtyOnHand, TrackQtyOnHand " & " FROM Results_Products WHERE ProductCode = '" & ApConv(R_objSW.DefField("ProductCode").Value) & "'"
            If Sys.objCommonDB.OpenArraySet(v_strSQL, V_objArr) Then
                With V_objArr
                    ' An unknown product code gives an empty set, and the hidden product fields
                    ' then keep their previous values.
                    If Not .IsEmptySet Then
                        'If either the description has not been entered or the description
                        'has not been changed from the default item's description then
                        'flag the description as changed.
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

        Dim v_Columnname As String

        ' The single-column path. The trigger name is upper-cased here, so this first Select
        ' matches it in any case.
        If V_blnCheckAll = False Then
            v_Columnname = UCase(V_strColumnName)
            Select Case v_Columnname
                Case "PRODUCTCODE"
                    'this section of code copies the default price and description to
                    'the detail area from the products table.

                    'if the product code has been entered then
                    If Len(Trim(R_objSW.DefField("ProductCode").Value)) > 0 Then
                        v_strSQL = "SELECT ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, QtyOnHand, TrackQtyOnHand, Service, ProductInformation "
                        ' The VAT code column is added to the query only when CFG_COUNTRY is
                        ' exactly "UK".
                        If Sys.Value("CFG_COUNTRY").ToString.Equals("UK") = True Then
                            v_strSQL &= ", VATCode "
                        End If
                        v_strSQL &= " FROM Results_Products WHERE ProductCode = '" & ApConv(R_objSW.DefField("ProductCode").Value) & "'"
                        If Sys.objCommonDB.OpenArraySet(v_strSQL, V_objArr) Then
                            With V_objArr
                                If Not .IsEmptySet Then
                                    ' Choosing a product overwrites the description with the
                                    ' product's own, so the description-changed flag goes back to
                                    ' "N".
                                    R_objSW.DefField("Description").Value = .DefField("ProductDescription").Value(-1)
                                    R_objSW.DefField("Description").Changed = True
                                    R_objSW.DefField("Str_DescChgd").Value = "N"
                                    R_objSW.DefField("Str_DescChgd").Changed = True

                                    ' The unit price is the list price less the line's discount
                                    ' percentage, rounded to 4 decimals. For example, price 20
                                    ' with DiscountRate 15 gives 20 - 20 * 0.15 = 17.
                                    R_objSW.DefField("UnitPrice").Value = Math.Round((.DefField("Price").Value(-1) - (.DefField("Price").Value(-1) * (R_objSW.DefField("DiscountRate").Value * 0.01))), 4)
                                    R_objSW.DefField("UnitPrice").Changed = True
                                    R_objSW.DefField("Dbl_ProductPrice").Value = .DefField("Price").Value(-1)
                                    R_objSW.DefField("Dbl_ProductPrice").Changed = True
                                    R_objSW.DefField("Dbl_Cost").Value = .DefField("Cost").Value(-1)
                                    R_objSW.DefField("Dbl_Cost").Changed = True
                                    ' CostAtPOS takes the product cost at the moment the product
                                    ' is chosen, alongside the hidden Dbl_Cost.
                                    R_objSW.DefField("CostAtPOS").Value = .DefField("Cost").Value(-1)
                                    R_objSW.DefField("CostAtPOS").Changed = True
                                    R_objSW.DefField("Taxable").Value = .DefField("Taxable").Value(-1)
                                    R_objSW.DefField("Taxable").Changed = True
                                    R_objSW.DefField("UnitOfMeasure").Value = .DefField("UnitOfMeasure").Value(-1)
                                    R_objSW.DefField("UnitOfMeasure").Changed = True
                                    R_objSW.DefField("Dbl_Weight").Value = .DefField("Weight").Value(-1)
                                    R_objSW.DefField("Dbl_Weight").Changed = True
                                    R_objSW.DefField("Dbl_QtyOnHand").Value = .DefField("QtyOnHand").Value(-1)
                                    R_objSW.DefField("Dbl_QtyOnHand").Changed = True
                                    R_objSW.DefField("Str_TrackQty").Value = .DefField("TrackQtyOnHand").Value(-1)
                                    R_objSW.DefField("Str_TrackQty").Changed = True

                                    ' This repeats the QTYORDERED split, so changing the product
                                    ' re-applies the stock limits of the new product.
                                    If R_objSW.DefField("Str_TrackQty").Value = "Y" Then
                                        ' With tracking on, the shipped quantity is capped by
                                        ' stock on hand and never goes below 0, and the rest is
                                        ' back ordered. For example, on hand 3 and ordered 5 give
                                        ' shipped 3 and back ordered 2. On hand -2 gives shipped 0
                                        ' and back ordered 5.
                                        R_objSW.DefField("QtyShipped").Value = Max(Min(NC(R_objSW.DefField("Dbl_QtyOnHand").Value), R_objSW.DefField("QtyOrdered").Value), 0)
                                        R_objSW.DefField("QtyShipped").Changed = True
                                        R_objSW.DefField("QtyBackOrdered").Value = R_objSW.DefField("QtyOrdered").Value - R_objSW.DefField("QtyShipped").Value
                                        R_objSW.DefField("QtyBackOrdered").Changed = True
                                    Else
                                        ' Without tracking, the whole positive order ships and
                                        ' nothing is back ordered. A negative ordered quantity
                                        ' ships 0 here.
                                        R_objSW.DefField("QtyShipped").Value = Max(R_objSW.DefField("QtyOrdered").Value, 0)
                                        R_objSW.DefField("QtyShipped").Changed = True
                                        R_objSW.DefField("QtyBackOrdered").Value = 0
                                        R_objSW.DefField("QtyBackOrdered").Changed = True
                                    End If
                                End If
                            End With
                        End If
                    End If

                Case "QTYORDERED"

                    ' Same split as for a product change. With ordered -4 and tracking on, Min
                    ' gives -4, so Max forces shipped to 0 and back ordered becomes -4.
                    If R_objSW.DefField("Str_TrackQty").Value = "Y" Then
                        R_objSW.DefField("QtyShipped").Value = Max(Min(NC(R_objSW.DefField("Dbl_QtyOnHand").Value), R_objSW.DefField("QtyOrdered").Value), 0)
                        R_objSW.DefField("QtyShipped").Changed = True
                        R_objSW.DefField("QtyBackOrdered").Value = R_objSW.DefField("QtyOrdered").Value - R_objSW.DefField("QtyShipped").Value
                        R_objSW.DefField("QtyBackOrdered").Changed = True
                    Else
                        R_objSW.DefField("QtyShipped").Value = Max(R_objSW.DefField("QtyOrdered").Value, 0)
                        R_objSW.DefField("QtyShipped").Changed = True
                        R_objSW.DefField("QtyBackOrdered").Value = 0
                        R_objSW.DefField("QtyBackOrdered").Changed = True
                    End If
                Case "QTYSHIPPED"
                    ' Limits shipped to the size of the ordered quantity, in either sign. Ordered
                    ' 5 with shipped 7 becomes 5, and ordered -5 with shipped -7 becomes -5.
                    If (R_objSW.DefField("QtyShipped").Value > R_objSW.DefField("QtyOrdered").Value And R_objSW.DefField("QtyOrdered").Value > 0) Or (R_objSW.DefField("QtyShipped").Value < R_objSW.DefField("QtyOrdered").Value And R_objSW.DefField("QtyOrdered").Value < 0) Then
                        R_objSW.DefField("QtyShipped").Value = R_objSW.DefField("QtyOrdered").Value
                        R_objSW.DefField("QtyShipped").Changed = True
                    End If
                    ' A shipped quantity whose sign is opposite to ordered is reset to 0. For
                    ' example, ordered 5 with shipped -1 becomes 0.
                    If (R_objSW.DefField("QtyOrdered").Value > 0 And R_objSW.DefField("QtyShipped").Value < 0) Or (R_objSW.DefField("QtyOrdered").Value < 0 And R_objSW.DefField("QtyShipped").Value > 0) Then
                        R_objSW.DefField("QtyShipped").Value = 0
                        R_objSW.DefField("QtyShipped").Changed = True
                    End If


                    ' Back ordered follows the edited shipped quantity only for tracked products.
                    ' Otherwise it is left as it was.
                    If R_objSW.DefField("Str_TrackQty").Value = "Y" Then
                        R_objSW.DefField("QtyBackOrdered").Value = R_objSW.DefField("QtyOrdered").Value - R_objSW.DefField("QtyShipped").Value
                        R_objSW.DefField("QtyBackOrdered").Changed = True
                    End If

                Case "QTYBACKORDERED"
                    ' Same sign and size limits as for shipped, applied to the back ordered
                    ' quantity.
                    If (R_objSW.DefField("QtyBackOrdered").Value > R_objSW.DefField("QtyOrdered").Value And R_objSW.DefField("QtyOrdered").Value > 0) Or (R_objSW.DefField("QtyBackOrdered").Value < R_objSW.DefField("QtyOrdered").Value And R_objSW.DefField("QtyOrdered").Value < 0) Then
                        'the back ordered quantity can not exceed the quantity ordered.

                        R_objSW.DefField("QtyBackOrdered").Value = R_objSW.DefField("QtyOrdered").Value
                        R_objSW.DefField("QtyBackOrdered").Changed = True
                    End If

                    If (R_objSW.DefField("QtyOrdered").Value > 0 And R_objSW.DefField("QtyBackOrdered").Value < 0) Or (R_objSW.DefField("QtyOrdered").Value < 0 And R_objSW.DefField("QtyBackOrdered").Value > 0) Then
                        R_objSW.DefField("QtyBackOrdered").Value = 0
                        R_objSW.DefField("QtyBackOrdered").Changed = True
                    End If

                    ' For tracked products the shipped quantity is the remainder. For example,
                    ' ordered 5 with back ordered 2 gives shipped 3.
                    If R_objSW.DefField("Str_TrackQty").Value = "Y" Then
                        R_objSW.DefField("QtyShipped").Value = R_objSW.DefField("QtyOrdered").Value - R_objSW.DefField("QtyBackOrdered").Value
                        R_objSW.DefField("QtyShipped").Changed = True
                    End If


                Case "DISCOUNTRATE"
                    'works out price for line.
                    R_objSW.DefField("UnitPrice").Value = Math.Round((NC(R_objSW.DefField("Dbl_ProductPrice").Value) - (NC(R_objSW.DefField("Dbl_ProductPrice").Value) * (R_objSW.DefField("DiscountRate").Value * 0.01))), 4)
                    R_objSW.DefField("UnitPrice").Changed = True

                Case "UNITPRICE"
                    'works out discount
                    If (R_objSW.DefField("UnitPrice").Value = NC(R_objSW.DefField("Dbl_ProductPrice").Value)) Or (NC(R_objSW.DefField("Dbl_ProductPrice").Value) = 0) Then
                        R_objSW.DefField("DiscountRate").Value = 0
                        R_objSW.DefField("DiscountRate").Changed = True

                    Else

                        If (NC(R_objSW.DefField("Dbl_ProductPrice").Value)) = 0 Then
                            R_objSW.DefField("DiscountRate").Value = 0

                        Else

                            ' The discount is the percentage reduction from list price, rounded to
                            ' 2 decimals. For example, list 20 and unit 17 give (20 - 17) / 20 *
                            ' 100 = 15.00.
                            R_objSW.DefField("DiscountRate").Value = Math.Round((NC(R_objSW.DefField("Dbl_ProductPrice").Value) - R_objSW.DefField("UnitPrice").Value) / NC(R_objSW.DefField("Dbl_ProductPrice").Value) * 100, 2)

                        End If
                        R_objSW.DefField("DiscountRate").Changed = True
                    End If
            End Select
            ' This Select compares the trigger name as passed, without upper-casing. Totals are
            ' therefore recalculated only when the caller supplies the upper-case name.
            Select Case V_strColumnName
                Case "PRODUCTCODE", "UNITPRICE", "DISCOUNTRATE", "QTYORDERED", "QTYSHIPPED", "QTYBACKORDERED"
                    'Determine line totals.
                    R_objSW.DefField("TotalPrice").Value = Math.Round(R_objSW.DefField("UnitPrice").Value * R_objSW.DefField("QtyOrdered").Value, 2)
                    R_objSW.DefField("TotalPrice").Changed = True
                    'Determine line total Weight.
                    R_objSW.DefField("TotalWeight").Value = Math.Round(NC(R_objSW.DefField("Dbl_Weight").Value) * R_objSW.DefField("QtyOrdered").Value, 2)
                    R_objSW.DefField("TotalWeight").Changed = True
                Case Else

            End Select
        End If


        ' Tax is reworked on a full check or when a price or quantity trigger arrives. This
        ' condition also matches on the name as passed, so it is case-sensitive too.
        If (V_strColumnName = "PRODUCTCODE" Or V_strColumnName = "UNITPRICE" Or V_strColumnName = "DISCOUNTRATE" Or V_strColumnName = "QTYORDERED" Or V_strColumnName = "TOTALPRICE" Or V_blnCheckAll) Then
            'Determine line tax.
            'taxable is true if Freight tax is to be applied or if line is taxed.
            If (R_objSW.DefField("Taxable").Value = "Y" Or v_Sql.Length > 0) Then
                ' The rate comes from the parent order row. The InvoiceID is concatenated with ""
                ' and passed through Val, so an empty value becomes 0. It is then formatted with
                ' the invariant culture so the SQL number is written the same way in every locale.
                v_strSQL = "SELECT TaxRate FROM Results_Orders WHERE InvoiceID = " & Val(R_objSW.DefField("InvoiceID").Value & "").ToString(System.Globalization.CultureInfo.InvariantCulture)
                If Sys.objCommonDB.OpenArraySet(v_strSQL, V_objarrFreightTax) Then
                    ' If no order row is found, TaxAmount keeps its previous value rather than
                    ' being zeroed.
                    If Not V_objarrFreightTax.IsEmptySet Then
                        If v_Sql = "" Or Not Sys.Value("CFG_COUNTRY").ToString.Equals("UK") = True Then
                            ' The tax is the line total times the order's percentage rate, rounded
                            ' to 2 decimals. For example, 51 at 8% gives 4.08.
                            R_objSW.DefField("TaxAmount").Value = Math.Round((R_objSW.DefField("TotalPrice").Value * (V_objarrFreightTax.DefField("TaxRate").Value(-1) * 0.01)), 2)
                        Else
                            R_objSW.DefField("TaxAmount").Value = Math.Round((R_objSW.DefField("TotalPrice").Value * GetVATPct(Sys, True, v_Sql)), 2)
                        End If
                        R_objSW.DefField("TaxAmount").Changed = True
                    End If
                End If
            Else
                'set the total tax value to 0.
                R_objSW.DefField("TaxAmount").Value = 0.0
                R_objSW.DefField("TaxAmount").Changed = True
            End If
        End If

        ' The final enablement step runs only on a full check. CostAtPOS is always hidden and
        ' read-only here. TaxAmount and TotalPrice become editable only when the security object
        ' reports that the back-door password was used.
        If V_blnCheckAll Then
            R_objSW.DefField("CostAtPOS").Enabled = False
            R_objSW.DefField("CostAtPOS").Visible = False
            If Sys.objSecurity.BackDoorPasswordUsed Then
                R_objSW.DefField("TaxAmount").Enabled = True
                R_objSW.DefField("TaxAmount").Changed = True
                R_objSW.DefField("TotalPrice").Enabled = True
                R_objSW.DefField("TotalPrice").Changed = True
            End If
        End If

    End Sub


End Module
