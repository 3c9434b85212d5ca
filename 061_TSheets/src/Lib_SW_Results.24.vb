' Keeps stored totals in line after an invoice detail line is added, copied, edited or deleted,
' with V_strActivity choosing the branch and r_arsValues carrying the line's values. The work runs
' in a fixed order: product sold and on-hand counters first, then the invoice's tax, total and
' balance, then the contact's billed and paid figures, and last any sales order the line was
' invoiced from. Each step rereads sums from the database, so it sees the rows as they stand when
' the call is made. DEL expects the detail row to still exist, and EDIT reads the earlier
' quantities from the current user's SessionVariables row.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports Telerik.Web.UI

Imports CommonSystem.clsSystem
Imports CommonDBLayer.clsCommonDBLayer

Partial Public Module Lib_SW_Results

    ''----------------------------------------------------------------------------------------------------
    Public Sub SaveOrdersDetail(ByRef Sys As CommonSystem.clsSystem, ByRef r_arsValues As Object, ByVal V_strActivity As String)
        ''----------------------------------------------------------------------------------------------------
        ''   FUNCTION: Used to update the totals on the Orders table

        Dim Str_SQL As String = ""

        'New Chg
        Dim Dbl_ClientYTDBilled As Double = 0.0
        ' HTD figures sum every invoice or payment of the contact, while YTD figures keep only
        ' those dated in the current year.
        Dim Dbl_ClientYTDPay As Double = 0.0
        Dim Dbl_ClientHTDPay As Double = 0.0

        Dim Dbl_ClientHTDBilled As Double = 0.0
        ' This one arrayset is reused by every query below, and each OpenArraySet replaces its
        ' contents, so each value is read before the next query runs.
        Dim ars_TotalOrders As New CommonDBLayer.Arrayset
        Dim Dbl_TaxableTotal As Double = 0.0
        Dim Dbl_TaxTotal As Double = 0.0
        Dim Dbl_InvoiceTotal As Double = 0.0
        Dim Dbl_PaymentTotal As Double = 0.0
        Dim Str_year As String

        ' ADD and COPY both record the new detail ID on the contact. EDIT and DEL leave it
        ' unchanged.
        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then
            'INV-28061 - Contact last activity update
            Str_SQL = "UPDATE Results_Contacts SET InvLastDetailAdded = " & CLng(r_arsValues("OrdersDetailID").Value) & " WHERE ContactID = " & CLng(r_arsValues("ContactID").Value)
            Sys.objCommonDB.ExecuteSQL(Str_SQL)
        End If

        ' The date is set to the current time on every ADD or COPY, whether or not the product has
        ' been sold before.
        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then
            ''Date the first sale on the Product table
            Str_SQL = "UPDATE Results_Products SET SoldLastDate = " & SQLDate(Sys.DBType, Now) & _
                " WHERE ProductCode = '" & ApConv(r_arsValues("ProductCode").Value) & "'"
            Sys.objCommonDB.ExecuteSQL(Str_SQL)
        End If

        ' Only ADD moves quantities, and COPY does not. For example, QtyOrdered 5 and QtyShipped 3
        ' with tracking "Y" raise SoldQtyToDate by 5 and lower QtyOnHand by 3.
        If V_strActivity = "ADD" Then
            Str_SQL = "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate + " & CDbl(r_arsValues("QtyOrdered").Value) & _
                        IIf(r_arsValues("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand - " & CDbl(r_arsValues("QtyShipped").Value), "") & _
                        " WHERE ProductCode = '" & ApConv(r_arsValues("ProductCode").Value) & "'"
            Sys.objCommonDB.ExecuteSQL(Str_SQL)
        ElseIf V_strActivity = "DEL" Then
            ' The stored quantities are read from the detail row, not from the passed values, so
            ' the row must still be in the table. This branch reverses what ADD applied.
            Str_SQL = "SELECT QtyOrdered,QtyShipped FROM Results_OrdersDetail WHERE OrdersDetailID = " & CLng(r_arsValues("OrdersDetailID").Value)
            Sys.objCommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)

            Str_SQL = "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate - " & ars_TotalOrders.DefField("QtyOrdered").Value & _
                        IIf(r_arsValues("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand + " & ars_TotalOrders.DefField("QtyShipped").Value, "") & _
                        " WHERE ProductCode = '" & ApConv(r_arsValues("ProductCode").Value) & "'"
            Sys.objCommonDB.ExecuteSQL(Str_SQL)
        ElseIf V_strActivity = "EDIT" Then

            ' Obtain the previous values if the order was edited, otherwise
            ' the SoldQtyToDate value might be wrong
            Str_SQL = "Select QtyOrdered,QtyShipped from SessionVariables where userID='" & ApConv(Sys.objSecurity.UserID) & "'"

            ' The previous quantities come from the SessionVariables row for this user, which must
            ' hold the line's values from before the edit.
            Sys.objCommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)

            ' Only the change is applied. Going from 5 ordered to 8 adds 3 to SoldQtyToDate, and
            ' going from 3 shipped to 2 adds 1 back to QtyOnHand.
            Str_SQL = "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate + " & r_arsValues("QtyOrdered").Value - ars_TotalOrders.DefField("QtyOrdered").Value & _
                        IIf(r_arsValues("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand + " & ars_TotalOrders.DefField("QtyShipped").Value - r_arsValues("QtyShipped").Value, "") & _
                        " WHERE ProductCode = '" & ApConv(r_arsValues("ProductCode").Value) & "'"
            Sys.objCommonDB.ExecuteSQL(Str_SQL)

        End If
        'To update the Taxamount & Taxable Amount in results_order table
        Dbl_TaxableTotal = 0.0
        Dbl_TaxTotal = 0.0
        ' Only lines flagged taxable count toward TaxableAmount and TaxAmount. If the query fails
        ' or returns no row, both stay at zero.
        Str_SQL = "SELECT Sum(TotalPrice) As TaxableAmount,Sum(TaxAmount) as TaxAmount FROM Results_OrdersDetail WHERE InvoiceID = " & CLng(r_arsValues("InvoiceID").Value) & " and taxable='Y'"

        If Sys.objCommonDB.OpenArraySet(Str_SQL, ars_TotalOrders) Then
            If Not ars_TotalOrders.IsEmptySet Then
                Dbl_TaxableTotal = ars_TotalOrders.DefField("TaxableAmount").Value
                Dbl_TaxTotal = ars_TotalOrders.DefField("TaxAmount").Value
            End If
        End If

        'to update the InvoiceAmount in results_orders table
        Str_SQL = "Select (SUM(TotalPrice)+Sum(TaxAmount))  As InvoiceAmount from Results_ordersDetail  where InvoiceID=" & CLng(r_arsValues("InvoiceID").Value)
        ' InvoiceAmount sums price plus tax over all lines of the invoice, taxable or not.
        If Sys.objCommonDB.OpenArraySet(Str_SQL, ars_TotalOrders) Then
            Dbl_InvoiceTotal = ars_TotalOrders.DefField("InvoiceAmount").Value
        End If
        'To update the paymentamount in results_orders table which is used for updating the BalanceDueAmount 
        Str_SQL = "Select PaymentAmount from Results_orders  where InvoiceID=" & CLng(r_arsValues("InvoiceID").Value)
        ' The stored payment total is read only so the balance due can be derived below.
        If Sys.objCommonDB.OpenArraySet(Str_SQL, ars_TotalOrders) Then
            Dbl_PaymentTotal = ars_TotalOrders.DefField("PaymentAmount").Value
        End If

        ' If the User deletes records from Search, we get them here
        If V_strActivity = "DEL" Then
            ' On DEL the row is still present, so the sums above include it and its amounts are
            ' taken back out here. With totals of 100 taxable, 8 tax and 150 invoice, deleting a
            ' taxable line of 20 with 1.6 tax gives 80, 6.4 and 128.4. A non-taxable line of 20
            ' changes only the invoice, to 130.
            Str_SQL = "SELECT TotalPrice As TaxableAmount,TaxAmount as TaxAmount, Taxable  FROM Results_OrdersDetail WHERE OrdersDetailID = " & CLng(r_arsValues("OrdersDetailID").Value)
            If Sys.objCommonDB.OpenArraySet(Str_SQL, ars_TotalOrders) Then
                If Not ars_TotalOrders.IsEmptySet Then
                    If ars_TotalOrders.DefField("Taxable").Value.Equals("Y") Then
                        Dbl_TaxableTotal -= ars_TotalOrders.DefField("TaxableAmount").Value
                        Dbl_TaxTotal -= ars_TotalOrders.DefField("TaxAmount").Value
                        Dbl_InvoiceTotal = Dbl_InvoiceTotal - ars_TotalOrders.DefField("TaxableAmount").Value - ars_TotalOrders.DefField("TaxAmount").Value

                    Else
                        Dbl_InvoiceTotal -= ars_TotalOrders.DefField("TaxableAmount").Value
                    End If
                End If
            End If
        End If
        ' The balance due is the invoice total minus payments, so 128.4 invoiced with 50 paid
        ' stores 78.4.
        Str_SQL = "UPDATE Results_Orders SET TaxAmount = " & Dbl_TaxTotal & ", TaxableAmount = " & Dbl_TaxableTotal & ", InvoiceAmount = " & Dbl_InvoiceTotal & ", BalanceDueAmount = " & Dbl_InvoiceTotal - Dbl_PaymentTotal & " WHERE InvoiceID = " & CLng(r_arsValues("InvoiceID").Value)
        Sys.objCommonDB.ExecuteSQL(Str_SQL)
        ' END To update the Taxamount & Taxable Amount inresults_order table
        ' New Chg
        Str_SQL = "select sum(Invoiceamount) as InvHTDBilled  from results_orders where contactID=" & CLng(r_arsValues("contactID").value)
        Sys.objCommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)
        If Not ars_TotalOrders.IsEmptySet Then
            Dbl_ClientHTDBilled = ars_TotalOrders.DefField("InvHtdbilled").Value
        End If
        'Update the HTDPaid Amount In Contact
        Str_SQL = "select sum(Paymentamount) as totPay from results_payments where contactID=" & CLng(r_arsValues("contactID").value)
        ' The paid totals come from the payments table, not from PaymentAmount on the orders.
        Sys.objCommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)
        If Not ars_TotalOrders.IsEmptySet Then
            Dbl_ClientHTDPay = ars_TotalOrders.DefField("totPay").Value
        End If
        'End for HTD
        ' Set Client Year
        If Sys.DBType = CommonSystem.clsSystem.DBTypeType.DBAccess Then
            Str_year = "Year(Now)"
        Else
            Str_year = "Year({fn Now()})"
        End If
        ' This is the same sum as the HTD one, limited to invoices dated in the current year.
        Str_SQL = "select sum(Invoiceamount) as InvHtdbilled from results_orders where Year(Invoicedate)=" & Str_year & " and contactID=" & CLng(r_arsValues("contactID").value)
        Sys.objCommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)
        If Not ars_TotalOrders.IsEmptySet Then
            Dbl_ClientYTDBilled = ars_TotalOrders.DefField("InvHtdbilled").Value
        End If
        ' end for YTD
        'Update the Payment for YTD checkin

        Str_SQL = "select sum(paymentamount) as totpay  from results_Payments where year(Paymentdate)=" & Str_year & " and contactID=" & CLng(r_arsValues("contactID").value)
        Sys.objCommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)
        If Not ars_TotalOrders.IsEmptySet Then
            Dbl_ClientYTDPay = ars_TotalOrders.DefField("totPay").Value
        End If
        ' END to update the Payment Start for HTD,YTD   in contact 

        Str_SQL = "UPDATE Results_Contacts SET InvYTDBilled =" & Dbl_ClientYTDBilled.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", InvHTDBilled = " & Dbl_ClientHTDBilled.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", INVYTDPAID=" & Dbl_ClientYTDPay.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", INVHTDPAID=" & Dbl_ClientHTDPay.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", InvBalanceDue = " & (Dbl_ClientHTDBilled - Dbl_ClientHTDPay).ToString(System.Globalization.CultureInfo.InvariantCulture) & "  WHERE ContactID = " & CLng(r_arsValues("ContactID").Value) ''New Chg
        Sys.objCommonDB.ExecuteSQL(Str_SQL)
        'SOP-31015:This fragment is added for creating the link b/w the Sales order created in offline order module and the Invoice
        Dim InvoiceId As Object
        Dim SalesOrderID As Integer
        InvoiceId = Nothing

        ' This applies only when the line carries a FromSalesOrdersDetailID field with a positive
        ' value, meaning it was invoiced from a sales order line.
        If r_arsValues.fields.Contains("FromSalesOrdersDetailID") Then
            If r_arsValues.fields("FromSalesOrdersDetailID").value > 0 Then
                ''SOP-31015:This fradular added for updating the Sales Order when creating the Invoice based on the offline order
                Str_SQL = "UPDATE Results_SalesOrdersDetail SET QtyInvoiced = QtyInvoiced + " & CDbl(r_arsValues.fields("QtyOrdered").value - Utility.NC(r_arsValues.fields("Dbl_OldQtyOrdered").value))
                Str_SQL = Str_SQL & " WHERE SalesOrdersDetailID = " & CLng(r_arsValues.fields("FromSalesOrdersDetailID").value)
                Sys.objCommonDB.ExecuteSQL(Str_SQL)
                Str_SQL = "Select SalesOrderID from Results_SalesOrdersDetail "
                Str_SQL = Str_SQL & " WHERE SalesOrdersDetailID = " & CLng(r_arsValues.fields("FromSalesOrdersDetailID").value)
                ' OpenSQL fills InvoiceId with a two-dimensional array. If no row comes back, it
                ' is not an array and the sales order is left alone.
                Sys.objCommonDB.OpenSQL(Str_SQL, InvoiceId)
                If IsArray(InvoiceId) Then
                    SalesOrderID = InvoiceId(0, 0)
                    ' This counts the lines of the parent sales order that are still not fully
                    ' invoiced.
                    Str_SQL = "Select Count(*) from Results_SalesOrdersDetail Where SalesOrderID = " & SalesOrderID
                    Str_SQL = Str_SQL & " AND QtyInvoiced < QtyOrdered "
                    Sys.objCommonDB.OpenSQL(Str_SQL, InvoiceId)
                    ' The sales order is marked "N" (closed) when no such lines remain, otherwise
                    ' "Y".
                    Str_SQL = "Update Results_SalesOrders Set OpenSalesOrder = " & Events_Utility.SQLString(IIf(InvoiceId(0, 0) = 0, "N", "Y"))
                    Str_SQL = Str_SQL & " Where SalesOrderID = " & SalesOrderID
                    Sys.objCommonDB.ExecuteSQL(Str_SQL)
                End If
            End If
        End If

        ''   END:     SOP-31015
    End Sub

End Module
