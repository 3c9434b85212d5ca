' Validates one order detail line for a screen wizard form and corrects some of its field values
' in place. It checks pricing against cost, ordered date against invoice date, shipped quantity
' against stock, and the contact's credit limit. Failures are reported through the shared Sys
' object's m_strErrors, and a Boolean result tells the caller whether the line passed.
Imports System
Imports System.DateTime
Imports System.Timespan
Imports VB = Microsoft.VisualBasic
Imports System.data
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Web

Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard
Imports ScreenWizard.clsLib_SW

Partial Module Lib_SW_Results

#Region " Code "

#Region "Orders Validations"

    ''' <summary>
    ''' Returns False if any check fails. It writes corrected values and Changed flags back onto
    ''' R_objSW's fields. V_blnCheckAll, V_strColumnName and V_strActivity are not read here.
    ''' </summary>
    Private Function ValidateOrdersDetail(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, _
      ByRef R_objSW As Object, ByVal V_strActivity As String) As Boolean
        '++
        '19/12/05 Added new validations for empty invoice date or ordered date
        '++

        Dim V_lngDateDiff As Long = 0
        Dim V_strSQL As String = ""
        Dim V_clsArraySet As New Arrayset
        Dim V_intOrderQty As Integer = 0
        Dim V_lngInvoiceID As Long = 0
        Dim V_lngContactID As Long = 0

        ' Every check runs, even after an earlier one fails. Each failure overwrites
        ' Sys.m_strErrors, so the caller sees only the last failing check's message.
        ValidateOrdersDetail = True

        ' Cost checks run only when cost is positive and unit price is not negative. Example:
        ' UnitPrice 100 with DiscountRate 10 gives 90, which is below a cost of 95 and fails.
        If NC(R_objSW!UnitPrice.Value) >= 0 And NC(R_objSW!Dbl_Cost.Value) > 0 Then
            If R_objSW!UnitPrice.Value - R_objSW!UnitPrice.Value * (R_objSW!DiscountRate.Value * 0.01) < NC(R_objSW!Dbl_Cost.Value) Then
                Sys.m_strErrors = "Discounted amount is below cost!"
                ValidateOrdersDetail = False
                If ValidateOrdersDetail = False Then
                    ' When the unit price equals the product price, or there is no product price,
                    ' the discount is cleared. Otherwise it is recomputed from the two prices.
                    ' Example: product price 120 and unit price 100 give (120-100)/120*100 =
                    ' 16.67.
                    If R_objSW!UnitPrice.Value = NC(R_objSW!Dbl_ProductPrice.Value) Or NC(R_objSW!Dbl_ProductPrice.Value) = 0 Then
                        R_objSW!DiscountRate.Value = 0
                        R_objSW!DiscountRate.Changed = True
                    Else
                        If NC(R_objSW!Dbl_ProductPrice.Value) = 0 Then
                            R_objSW!DiscountRate.Value = 0
                        Else
                            R_objSW!DiscountRate.Value = Math.Round((NC(R_objSW!Dbl_ProductPrice.Value) - R_objSW!UnitPrice.Value) / NC(R_objSW!Dbl_ProductPrice.Value) * 100, 2)
                        End If
                        R_objSW!DiscountRate.Changed = True
                    End If
                End If
            End If

            ' The corrected unit price is the product price less DiscountRate. That rate may
            ' already have been reset by the discount check above.
            If R_objSW!UnitPrice.Value < NC(R_objSW!Dbl_Cost.Value) Then
                Sys.m_strErrors = "Unit Amount is below cost!"
                ValidateOrdersDetail = False
                If ValidateOrdersDetail = False Then
                    R_objSW!UnitPrice.Value = Math.Round(NC(R_objSW!Dbl_ProductPrice.Value) - NC(R_objSW!Dbl_ProductPrice.Value) * (R_objSW!DiscountRate.Value * 0.01), 4)
                    R_objSW!UnitPrice.Changed = True
                End If
            End If
        End If

        ' Runs only when the config flag is "Y" and InvoiceID parses as a whole number. The parsed
        ' number is what goes into the SQL.
        If Sys.Value("CFG_WARNOFSUSPICIOUSDATE") = "Y" AndAlso Long.TryParse(Convert.ToString(R_objSW!InvoiceID.Value), V_lngInvoiceID) Then
            V_strSQL = "SELECT InvoiceDate FROM Results_Orders" & " WHERE InvoiceID = " & V_lngInvoiceID.ToString(System.Globalization.CultureInfo.InvariantCulture)
            If Sys.objCommonDB.OpenArraySet(V_strSQL, V_clsArraySet) Then
                If Not IsEmptyDate(V_clsArraySet.DefField("InvoiceDate").Value(0)) AndAlso Not IsEmptyDate(R_objSW!OrderedDate.Value) Then
                    ' Gives days from invoice date to ordered date. Example: ordered 5 days after
                    ' the invoice gives 5 and fails; ordered 100 days before gives -100, which is
                    ' below -90 and fails.
                    V_lngDateDiff = DateDiff("d", V_clsArraySet.DefField("InvoiceDate").Value(0), R_objSW!OrderedDate.Value)
                    If V_lngDateDiff > 0 Then
                        Sys.m_strErrors = "Ordered Date is later than the Invoice Date!"
                        ValidateOrdersDetail = False
                    ElseIf V_lngDateDiff < -90 Then
                        Sys.m_strErrors = "Ordered Date is greater than 90 days prior to the Invoice Date!"
                        ValidateOrdersDetail = False
                    End If
                End If
            End If
        End If

        ' Only the increase over the previously saved quantity is checked against stock. Example:
        ' QtyShipped 10 with an old quantity of 4 needs 6 on hand. Tracked items with a zero or
        ' negative increase always pass.
        V_intOrderQty = CInt(R_objSW!QtyShipped.Value - StringToDBL(R_objSW!Dbl_OldQtyOrdered.Value))
        If R_objSW!Str_TrackQty.Value = "Y" _
        And NC(R_objSW!Dbl_QtyOnHand.Value) < V_intOrderQty _
        And V_intOrderQty > 0 Then
            Sys.m_strErrors = "Quantity Shipped exceeds Quantity On-Hand!"
            ValidateOrdersDetail = False
        End If

        If Long.TryParse(Convert.ToString(R_objSW!ContactID.Value), V_lngContactID) Then
            V_strSQL = "SELECT InvBalanceDue, InvCreditLimit FROM Results_Contacts" & " Where ContactID = " & V_lngContactID.ToString(System.Globalization.CultureInfo.InvariantCulture)
            If Sys.objCommonDB.OpenArraySet(V_strSQL, V_clsArraySet) Then
                ' Adds this edit's change in total and tax to the stored balance. Example: balance
                ' 900 plus a 150 increase is 1050, which exceeds a limit of 1000. A limit of zero
                ' or less is not enforced.
                If NC(V_clsArraySet.DefField("INVBalanceDue").Value(0)) + _
                  (R_objSW!TotalPrice.Value - NC(R_objSW!Dbl_OldTotalPrice.Value)) + _
                  (R_objSW!TaxAmount.Value - NC(R_objSW!Dbl_OldTaxAmount.Value)) > NC(V_clsArraySet.DefField("InvCreditLimit").Value(0)) _
                And NC(V_clsArraySet.DefField("InvCreditLimit").Value(0)) > 0 Then
                    Sys.m_strErrors = "This transaction will cause the Credit Limit of " & NC(V_clsArraySet.DefField("InvCreditLimit").Value(0)) & " to be Exceeded!"
                    ValidateOrdersDetail = False
                End If
            End If
        End If

        'To avoid floating errors

        'Update the total Price
        R_objSW!TotalPrice.Value = Math.Round(R_objSW!TotalPrice.Value, 4)
        ' The rounding and Changed flags are applied whether or not the validation passed.
        R_objSW!TotalPrice.Changed = True
        'Update the unit price
        R_objSW!UnitPrice.Value = Math.Round(R_objSW!UnitPrice.Value, 4)
        R_objSW!UnitPrice.Changed = True
        'Update the Tax Amount
        R_objSW!TaxAmount.Value = Math.Round(R_objSW!TaxAmount.Value, 4)
        R_objSW!TaxAmount.Changed = True

    End Function

#End Region
#End Region

End Module
