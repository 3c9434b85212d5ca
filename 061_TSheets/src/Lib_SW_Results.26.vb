' After a payment is saved, this code records the payment as the contact's latest, moves one unit
' of sales from the old product code to the new one, and rebuilds the paid and billed totals on
' the order and the contact. SQLId turns every numeric ID into text before it goes into SQL.
' SavePayments runs its statements in a fixed order: payment ID, then stock, then order totals,
' then contact totals. It reuses one Arrayset, R_objOrderTotal, for every sum query.
Imports System.Web.HttpContext
Imports System.Web
Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard

Partial Public Module Lib_SW_Results

#Region " ...Private Subs"

    ''' <summary>
    ''' Trims the value and parses it as a whole number in invariant culture. A failed parse leaves
    ''' 0, so " 42 " gives "42" while "abc", an empty value or Nothing gives "0". Only digits and a
    ''' sign can reach the WHERE clause.
    ''' </summary>
    Private Function SQLId(ByVal V_objValue As Object) As String
        Dim R_lngValue As Long = 0
        Long.TryParse(Trim(Convert.ToString(V_objValue)), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, R_lngValue)
        Return R_lngValue.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub SavePayments(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByVal V_strActivity As String)
        '--------------------------------------------------------------------------------------------------------
        ' Procedure:   SavePayments  (Cloned from SaveOrderDetail)
        ' Description: Specific Post-Save Code for Payments..., i.e. updating Order Info
        '--------------------------------------------------------------------------------------------------------
        ' Change history:
        '  Date        Reason
        ' 11/03/2004   this subroutine was cloned from SaveOrderDetail
        '--------------------------------------------------------------------------------------------------------
        Dim R_strSQL As String = ""
        Dim R_strStockCode As String = ""
        ' All four totals start at 0 and keep that value whenever their query returns an empty
        ' set.
        Dim R_dblInvTotalYTDPaid As Double, R_dblInvYTDBilled As Double, R_dblInvTotalYTDBilled As Double, R_dblInvTotalHTDPaid As Double
        R_dblInvTotalYTDPaid = 0 : R_dblInvYTDBilled = 0 : R_dblInvTotalYTDBilled = 0 : R_dblInvTotalHTDPaid = 0

        ' Declare Recordsets
        Dim R_objOrderTotal As New Arrayset

        ' Only new or copied payments set InvLastPaymentAdded; edits of an existing payment leave
        ' it unchanged.
        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then 'Update Payment ID
            R_strSQL = "UPDATE Results_Contacts SET InvLastPaymentAdded = " & SQLId(R_objSW.DefField("Paymentid").Value) _
                & " WHERE ContactID = " & SQLId(R_objSW.DefField("ContactID").Value)
            Sys.objCommonDB.ExecuteSQL(R_strSQL)
        End If
        '++ Update Stock
        If Len(Trim(R_objSW.DefField("ProductCode").Value)) > 0 Or Len(Trim(R_objSW.DefField("Str_OldProductCode").Value)) > 0 Then '++ We have a product code..
            '++ Check if the product code has been changed 
            If Not (Trim(R_objSW.DefField("ProductCode").Value).Equals(Trim(R_objSW.DefField("Str_OldProductCode").Value))) Then
                ' Runs only when the product code differs from Str_OldProductCode. Changing A to B
                ' adds one sale to B and takes one off A. Clearing the code only reverses A.
                ' QtyOnHand changes only when Str_TrackQty is "Y", and the current record's flag
                ' applies to both products.
                If Len(Trim(R_objSW.DefField("ProductCode").Value)) > 0 Then
                    R_strSQL = "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate + 1" _
                        & IIf(R_objSW.DefField("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand - 1", "") _
                        & ", SoldLastDate = " & Utility.SQLDate(Sys.DBType, Now(), Nothing) _
                        & " WHERE ProductCode = '" & Utility.ApConv(R_objSW.DefField("ProductCode").Value) & "'"
                    '++ Update ..
                    Sys.objCommonDB.ExecuteSQL(R_strSQL)
                End If


                '++ Check if the Old Stock Code has been filled
                If Len(Trim(R_objSW.DefField("Str_OldProductCode").Value)) > 0 Then

                    ' The reversal does not touch SoldLastDate, so the old product keeps its last
                    ' sale date.
                    R_strSQL = "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate - 1" _
                            & IIf(R_objSW.DefField("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand + 1", "") _
                            & " WHERE ProductCode = '" & Utility.ApConv(R_objSW.DefField("Str_OldProductCode").Value) & "'"
                    '++ Update ..
                    Sys.objCommonDB.ExecuteSQL(R_strSQL)
                End If
            End If
        End If

        '++ Calculate Invoice Totals
        R_strSQL = "select sum(Paymentamount) as totPay from results_payments where contactID=" & SQLId(R_objSW.DefField("contactID").Value)
        ' This is the contact's all-time paid total, with no year filter; it feeds both INVHTDPAID
        ' and the balance due.
        Sys.objCommonDB.OpenArraySet(R_strSQL, R_objOrderTotal)
        If Not R_objOrderTotal.IsEmptySet Then R_dblInvTotalHTDPaid = R_objOrderTotal.DefField("totPay").Value(-1)

        '++ Update Order total paid
        If R_objSW.DefField("InvoiceID").Value > 0 Then
            ' The order's paid amount is summed again from every payment on the invoice, so it
            ' stays correct after edits. For example, an invoice of 500 with payments of 200 and
            ' 100 gets PaymentAmount 300 and BalanceDueAmount 200, and the database works out the
            ' balance from InvoiceAmount.
            Dim R_dblOrderPaid As Double = 0
            R_strSQL = "select sum(Paymentamount) as totPay from results_payments where invoiceID=" & SQLId(R_objSW.DefField("InvoiceID").Value)
            Sys.objCommonDB.OpenArraySet(R_strSQL, R_objOrderTotal)
            If Not R_objOrderTotal.IsEmptySet Then R_dblOrderPaid = R_objOrderTotal.DefField("totPay").Value(-1)
            R_strSQL = "UPDATE Results_Orders SET PaymentAmount =" & R_dblOrderPaid.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
                & "BalanceDueAmount = Invoiceamount - " & R_dblOrderPaid.ToString(System.Globalization.CultureInfo.InvariantCulture) _
                & " WHERE InvoiceID = " & SQLId(R_objSW.DefField("InvoiceID").Value)
            Sys.objCommonDB.ExecuteSQL(R_strSQL)
        End If

        ' Despite its name, R_dblInvTotalYTDBilled holds the sum over all of the contact's orders,
        ' and it is written to InvHTDBilled.
        R_strSQL = "select sum(Invoiceamount) as InvHTDBilled  from results_orders where contactID=" & SQLId(R_objSW.DefField("contactID").Value)
        Sys.objCommonDB.OpenArraySet(R_strSQL, R_objOrderTotal)
        If Not R_objOrderTotal.IsEmptySet Then R_dblInvTotalYTDBilled = R_objOrderTotal.DefField("InvHtdbilled").Value(-1)
        Dim R_strYear As String
        ' Access accepts Year(Now) directly, while other databases get the ODBC escape {fn Now()}.
        ' The same year expression serves both current-year queries below.
        If Sys.DBType = clsSystem.DBTypeType.DBAccess Then
            R_strYear = "Year(Now)"
        Else
            R_strYear = "Year({fn Now()})"
        End If

        ' Billed total for the contact, limited to invoices dated in the current year.
        R_strSQL = "select sum(Invoiceamount) as InvHtdbilled from results_orders where Year(Invoicedate)=" & R_strYear & " and contactID=" & SQLId(R_objSW.DefField("contactID").Value)
        Sys.objCommonDB.OpenArraySet(R_strSQL, R_objOrderTotal)
        If Not R_objOrderTotal.IsEmptySet Then R_dblInvYTDBilled = R_objOrderTotal.DefField("InvHtdbilled").Value(-1)

        ' Paid total for the contact, limited to payments dated in the current year.
        R_strSQL = "select sum(paymentamount) as totpay  from results_Payments where year(Paymentdate)=" & R_strYear & " and contactID=" & SQLId(R_objSW.DefField("contactID").Value)
        Sys.objCommonDB.OpenArraySet(R_strSQL, R_objOrderTotal)
        If Not R_objOrderTotal.IsEmptySet Then R_dblInvTotalYTDPaid = R_objOrderTotal.DefField("totPay").Value(-1)
        '++ Update Contact Totals
        R_strSQL = "UPDATE Results_Contacts SET InvYTDBilled =" & R_dblInvYTDBilled.ToString(System.Globalization.CultureInfo.InvariantCulture) _
            & ", InvHTDBilled = " & R_dblInvTotalYTDBilled.ToString(System.Globalization.CultureInfo.InvariantCulture) _
            & ", INVYTDPAID=" & R_dblInvTotalYTDPaid.ToString(System.Globalization.CultureInfo.InvariantCulture) _
            & ", INVHTDPAID=" & R_dblInvTotalHTDPaid.ToString(System.Globalization.CultureInfo.InvariantCulture) _
            & ", InvBalanceDue = " & (R_dblInvTotalYTDBilled - R_dblInvTotalHTDPaid).ToString(System.Globalization.CultureInfo.InvariantCulture) _
            & "  WHERE ContactID = " & SQLId(R_objSW.DefField("ContactID").Value)
        ' InvBalanceDue is all-time billed minus all-time paid; billed 1200 and paid 900 give 300.
        ' Invariant culture keeps the decimal point as "." in the SQL text on any server locale.
        Sys.objCommonDB.ExecuteSQL(R_strSQL)

    End Sub

#End Region

End Module
