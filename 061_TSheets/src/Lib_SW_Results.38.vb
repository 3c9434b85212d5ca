' Validates and recalculates order invoices and their line items before the screen wizard record
' in R_objSW is saved. ValidateOrdersDetail works out a line's unit price, total, weight and tax
' from the line's fields and the parent invoice's tax rate, and checks the line against the
' contact's credit limit. ValidateOrders works only when V_blnCheckAll is set: it rebuilds the
' invoice totals from the stored detail and payment rows, fills defaults on ADD, requires fields
' on other activities, and keeps the discount and tax rates within 0 to 100. Both functions report
' a failure by assigning Sys.m_strErrors and returning False, and they give warnings that do not
' block the save through Sys.PopupMessage. Every id placed into SQL text goes through IdLiteral.
Option Strict Off
Option Explicit On

Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard
Imports WebPlanner
Imports ScreenWizard.clsSW

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' NC turns the value into a number and CLng makes it a whole Long, so only an integer literal
    ''' reaches the SQL text. CLng uses banker's rounding (12.6 gives "13"), and a value outside the
    ''' Long range throws an OverflowException.
    ''' </summary>
    Private Function IdLiteral(ByVal V_objValue As Object) As String
        Return CStr(CLng(NC(V_objValue)))
    End Function

    ''' <summary>
    ''' Only the suspicious-date check can make this return False. The credit-limit check further
    ''' down sets a popup message and leaves the result True.
    ''' </summary>
    Public Function ValidateOrdersDetail(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String) As Boolean
        Dim l_lngDiff As Long
        Dim l_strSQL As String
        Dim l_rstResults_Orders As ArraySet
        Dim l_rsContact As Arrayset
        Dim l_lngID As Integer

        l_lngDiff = 0
        l_strSQL = ""
        l_rsContact = New CommonDBLayer.Arrayset
        l_lngID = 0

        ValidateOrdersDetail = True

        ' DateDiff("d", invoice, ordered) gives ordered minus invoice in days. For an invoice
        ' dated 10 Mar, an order dated 12 Mar gives 2 and fails. An order dated 100 days earlier
        ' gives -100 and fails. An order exactly 90 days earlier gives -90 and passes.
        If Sys.Value("CFG_WARNOFSUSPICIOUSDATE") = "Y" Then
            l_strSQL = "SELECT InvoiceDate FROM Results_Orders WHERE InvoiceID = " & IdLiteral(R_objSW.DefField("InvoiceID").Value)
            If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsContact) = True Then
                If IsEmptyDate(l_rsContact.DefField("InvoiceDate").Value(-1)) = False _
                AndAlso IsEmptyDate(R_objSW.DefField("OrderedDate").Value) = False Then
                    l_lngDiff = DateDiff("d", l_rsContact.DefField("InvoiceDate").Value(-1), R_objSW.DefField("OrderedDate").Value)
                    If l_lngDiff > 0 Then
                        Sys.m_strErrors = "Ordered Date is later than the Invoice Date!"
                        ValidateOrdersDetail = False
                    ElseIf l_lngDiff < -90 Then
                        Sys.m_strErrors = "Ordered Date is greater than 90 days prior to the Invoice Date!"
                        ValidateOrdersDetail = False
                    End If
                End If
            End If
        End If
        ' UnitPrice is derived only when a positive product price exists; otherwise the UnitPrice
        ' already entered is kept. For example, a price of 200 with a discountRate of 15 gives 200
        ' - 200*0.15 = 170, rounded to 4 decimals.
        If NC(R_objSW.DefField("Dbl_ProductPrice").Value) > 0.0# Then
            R_objSW.DefField("UnitPrice").Value = Math.Round(NC(R_objSW.DefField("Dbl_ProductPrice").Value) - NC(R_objSW.DefField("Dbl_ProductPrice").Value) * (R_objSW.DefField("discountRate").Value * 0.01), 4)
            R_objSW.DefField("UnitPrice").Changed = True
        End If
        ' Math.Round defaults to banker's rounding at the midpoint. A unit price of 170 with a
        ' quantity of 3 gives a TotalPrice of 510. This must run after the UnitPrice step so that
        ' the total uses the discounted price.
        R_objSW.DefField("TotalPrice").Value = Math.Round(R_objSW.DefField("UnitPrice").Value * R_objSW.DefField("QtyOrdered").Value, 2)
        R_objSW.DefField("TotalPrice").Changed = True
        R_objSW.DefField("TotalWeight").Value = Math.Round(NC(R_objSW.DefField("Dbl_Weight").Value) * R_objSW.DefField("QtyOrdered").Value, 2)
        R_objSW.DefField("TotalWeight").Changed = True

        l_rstResults_Orders = Nothing
        ' The tax uses the TaxRate stored on the invoice header, not a rate on the line. If no
        ' header row is found, TaxAmount keeps its previous value. For example, 510 at a rate of 8
        ' gives 40.8.
        If R_objSW.DefField("Taxable").Value = "Y" Then
            l_strSQL = "SELECT TaxRate FROM Results_Orders WHERE InvoiceID = " & IdLiteral(R_objSW.DefField("InvoiceID").Value)
            If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstResults_Orders) = True Then
                If l_rstResults_Orders.IsEmptySet() = False Then
                    R_objSW.DefField("TaxAmount").Value = Math.Round(R_objSW.DefField("TotalPrice").Value * (l_rstResults_Orders.DefField("TaxRate").Value(-1) * 0.01), 2)
                    R_objSW.DefField("TaxAmount").Changed = True
                End If
            End If
        Else
            R_objSW.DefField("TaxAmount").Value = 0.0#
            R_objSW.DefField("TaxAmount").Changed = True
        End If
        l_strSQL = "SELECT InvBalanceDue, InvCreditLimit " _
            & "FROM Results_Contacts Where ContactID = " & IdLiteral(R_objSW.DefField("ContactID").Value)
        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsContact) = True Then
            ' The projected balance is the stored balance plus the change in this line's total and
            ' tax (new minus old). With a balance of 900, a limit of 1000, no old values, and new
            ' values of 510 and 40.8, the result is 1450.8, which is over the limit. A limit of 0
            ' or less turns the check off.
            If (NC(l_rsContact.DefField("INVBalanceDue").Value(-1)) + (R_objSW.DefField("TotalPrice").Value - NC(R_objSW.DefField("Dbl_OldTotalPrice").Value)) + (R_objSW.DefField("TaxAmount").Value - NC(R_objSW.DefField("Dbl_OldTaxAmount").Value)) > NC(l_rsContact.DefField("InvCreditLimit").Value(-1))) And (NC(l_rsContact.DefField("InvCreditLimit").Value(-1)) > 0.0#) Then
                Sys.PopupMessage = "This transaction will cause the Credit Limit of " & NC(l_rsContact.DefField("InvCreditLimit").Value(-1)) & " to be Exceeded!"
            End If
        End If

    End Function


    ''' <summary>
    ''' When V_blnCheckAll is False, nothing below runs and the function returns True without
    ''' touching any field.
    ''' </summary>
    Public Function ValidateOrders(ByRef Sys As clsSystem, ByRef R_blnValid As Boolean, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String) As Boolean
        Dim l_lngResults_OrdersDetail As Long
        Dim l_strSQL As String
        Dim l_rstResults_Orders As Arrayset
        Dim l_rsContact As Arrayset
        Dim l_strCustomTitle As String

        l_lngResults_OrdersDetail = 0
        l_strSQL = ""
        l_strCustomTitle = ""
        l_rstResults_Orders = New CommonDBLayer.Arrayset
        l_rsContact = New CommonDBLayer.Arrayset

        ValidateOrders = True

        If V_blnCheckAll Then

            If V_strActivity = "ADD" Then
                ' This runs before any of the checks below, so the contact update is issued
                ' whatever this function returns.
                l_strSQL = "UPDATE Results_Contacts SET InvLastInvoiceAdded = " & IdLiteral(R_objSW.DefField("InvoiceID").Value) _
                        & " WHERE ContactID = " & IdLiteral(R_objSW.DefField("ContactID").Value)
                Sys.objCommonDB.ExecuteSQL(l_strSQL)
            End If

            Dim l_rsPayments As New Arrayset
            ' Totals are summed over every detail row of the invoice. Taxable lines are summed in
            ' subquery B, and payments are summed per invoice in subquery c. The left joins leave
            ' PaymentAmount null when no payments exist, and grouping by PaymentAmount gives a
            ' single row. For example, lines of 100 (taxable, tax 8) and 50 give InvoiceAmount
            ' 158, TaxAmount 8 and TaxableAmount 100.
            l_strSQL = "SELECT SUM(TotalPrice) + SUM(TaxAmount) As InvoiceAmount, SUM(TaxAmount) As TaxAmount, " _
                & "SUM(TaxableAmount) As TaxableAmount, PaymentAmount " _
                & "FROM (Results_Ordersdetail a LEFT OUTER JOIN (SELECT OrdersDetailID, SUM(TotalPrice) As TaxableAmount " _
                & "FROM Results_Ordersdetail " _
                & "WHERE taxable='Y' and INVOICEID = " & IdLiteral(R_objSW.DefField("InvoiceID").Value) & " " _
                & "GROUP BY OrdersDetailID) B ON a.OrdersDetailID = b.OrdersDetailID) " _
                & "LEFT OUTER JOIN (SELECT InvoiceID, SUM(PaymentAmount) As PaymentAmount FROM Results_Payments WHERE InvoiceID = " & IdLiteral(R_objSW.DefField("InvoiceID").Value) _
                & " GROUP BY InvoiceID) c " _
                & "ON a.InvoiceID = c.InvoiceID  " _
                & "WHERE A.InvoiceID = " & IdLiteral(R_objSW.DefField("InvoiceID").Value) & " " _
                & "GROUP BY PaymentAmount"

            ' An invoice with no detail rows gives an empty set, so the stored totals on the
            ' record are left as they are.
            If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsPayments) Then
                With l_rsPayments
                    If Not .IsEmptySet() Then
                        R_objSW.DefField("InvoiceAmount").Value = Math.Round(l_rsPayments.DefField("InvoiceAmount").Value(-1), 2)
                        R_objSW.DefField("InvoiceAmount").Changed = True
                        ' NC turns the null PaymentAmount from the left join into zero. With 158
                        ' invoiced and 58 paid, BalanceDueAmount is 100.
                        R_objSW.DefField("BalanceDueAmount").Value = Math.Round(l_rsPayments.DefField("InvoiceAmount").Value(-1), 2) - Math.Round(NC(l_rsPayments.DefField("PaymentAmount").Value(-1)), 2)
                        R_objSW.DefField("BalanceDueAmount").Changed = True
                        R_objSW.DefField("TaxAmount").Value = Math.Round(l_rsPayments.DefField("TaxAmount").Value(-1), 2)
                        R_objSW.DefField("TaxAmount").Changed = True
                        R_objSW.DefField("PaymentAmount").Value = Math.Round(NC(l_rsPayments.DefField("PaymentAmount").Value(-1)), 2)
                        R_objSW.DefField("PaymentAmount").Changed = True
                        R_objSW.DefField("TaxableAmount").Value = Math.Round(l_rsPayments.DefField("TaxableAmount").Value(-1), 2)
                        R_objSW.DefField("TaxableAmount").Changed = True
                    End If
                End With
            End If
            ' On any activity other than ADD, this only warns. It fires when the invoice already
            ' has detail rows and the discount rate on screen differs from the stored one. The
            ' return value is not changed.
            If V_strActivity <> "ADD" Then
                l_strSQL = "SELECT DiscountRate, (SELECT Count(*) FROM Results_OrdersDetail " _
                    & "WHERE Results_OrdersDetail.InvoiceID = Results_Orders.InvoiceID) As CountOfDetail " _
                    & "FROM Results_Orders WHERE InvoiceID = " & IdLiteral(R_objSW.DefField("InvoiceID").Value)
                If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstResults_Orders) = True Then
                    If Not l_rstResults_Orders.IsEmptySet() Then
                        If l_rstResults_Orders.DefField("CountOfDetail").Value(-1) > 0 Then
                            If R_objSW.DefField("DiscountRate").Value <> l_rstResults_Orders.DefField("DiscountRate").Value(-1) Then
                                Sys.PopupMessage = "The Unit Price for each of the Order Detail records for this item will have\n" _
                                    & "to be manually changed since this field is for default purposes only. "
                            End If
                        End If
                    End If
                End If
            End If

            ' On ADD, blank fields are filled, never overwritten. InvoiceDate becomes today. Term
            ' comes from the contact's InvTerm, or else CFG_FINANCE_TERM. SalesRep comes from the
            ' contact's ContactSalesRep, or else the current user.
            If V_strActivity = "ADD" Then
                If CC(R_objSW.DefField("InvoiceDate").Value).Length = 0 Then
                    R_objSW.DefField("InvoiceDate").Value = Now.Date
                    R_objSW.DefField("InvoiceDate").Changed = True
                End If

                l_strSQL = "SELECT InvTerm, ContactSalesRep FROM Results_Contacts " _
                        & "WHERE ContactID = " & IdLiteral(R_objSW.DefField("ContactID").Value)
                ' The l_rstResults_Orders set is reused here for a Results_Contacts query. If the
                ' contact is not found, Term and SalesRep stay blank.
                If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstResults_Orders) = True Then
                    If Not l_rstResults_Orders.IsEmptySet() Then
                        If CC(R_objSW.DefField("Term").Value).Length = 0 Then
                            If CC(l_rstResults_Orders.DefField("InvTerm").Value(-1)).Length = 0 Then
                                R_objSW.DefField("Term").Value = Sys.Value("CFG_FINANCE_TERM")
                                R_objSW.DefField("Term").Changed = True
                            Else
                                R_objSW.DefField("Term").Value = l_rstResults_Orders.DefField("InvTerm").Value(-1)
                                R_objSW.DefField("Term").Changed = True
                            End If
                        End If
                        If CC(R_objSW.DefField("SalesRep").Value).Length = 0 Then
                            If CC(l_rstResults_Orders.DefField("ContactSalesRep").Value(-1)).Length = 0 Then
                                R_objSW.DefField("SalesRep").Value = Sys.objSecurity.UserID
                                R_objSW.DefField("SalesRep").Changed = True
                            Else
                                R_objSW.DefField("SalesRep").Value = l_rstResults_Orders.DefField("ContactSalesRep").Value(-1)
                                R_objSW.DefField("SalesRep").Changed = True
                            End If
                        End If
                    End If
                End If
            Else
                ' On other activities, blanks are not filled in but rejected. If both fields are
                ' blank, the SalesRep message is assigned last.
                If CC(R_objSW.DefField("Term").Value).Length = 0 Then
                    Sys.m_strErrors = "Terms cannot be blank!"
                    ValidateOrders = False
                End If

                If CC(R_objSW.DefField("SalesRep").Value).Length = 0 Then
                    Sys.m_strErrors = "Sales Rep cannot be blank!"
                    ValidateOrders = False
                End If
            End If

            ' An out-of-range value is clamped and also fails validation. For example, -5 becomes
            ' 0 and 130 becomes 100, while 0 and 100 themselves pass.
            If R_objSW.DefField("DISCOUNTRATE").Value < 0 Then
                Sys.m_strErrors = "Discount Rate Must be Greater Than 0!"
                R_objSW.DefField("DISCOUNTRATE").Value = 0
                R_objSW.DefField("DISCOUNTRATE").Changed = True
                ValidateOrders = False
            ElseIf R_objSW.DefField("DISCOUNTRATE").Value > 100 Then
                Sys.m_strErrors = "Discount Rate Must be Less Than 100!"
                R_objSW.DefField("DISCOUNTRATE").Value = 100
                R_objSW.DefField("DISCOUNTRATE").Changed = True
                ValidateOrders = False
            End If

            If R_objSW.DefField("TAXRATE").Value < 0 Then
                Sys.m_strErrors = "Tax Rate Must be Greater Than 0!"
                R_objSW.DefField("TAXRATE").Value = 0
                R_objSW.DefField("TAXRATE").Changed = True
                ValidateOrders = False
            ElseIf R_objSW.DefField("TAXRATE").Value > 100 Then
                Sys.m_strErrors = "Tax Rate Must be Less Than 100!"
                R_objSW.DefField("TAXRATE").Value = 100
                R_objSW.DefField("TAXRATE").Changed = True
                ValidateOrders = False
            End If

            ' If the stored invoice's ContactID differs from the one on screen, both associate ids
            ' are reset to 0. If no stored row matches the InvoiceID, nothing is reset.
            l_strSQL = "SELECT ContactID FROM Results_Orders " _
                    & "WHERE InvoiceID = " & IdLiteral(R_objSW.DefField("InvoiceID").Value)
            If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsContact) = True Then
                If l_rsContact.IsEmptySet() = False Then
                    If l_rsContact.DefField("ContactID").Value(-1) <> R_objSW.DefField("ContactID").Value Then
                        R_objSW.DefField("BillToAssociateID").Value = 0
                        R_objSW.DefField("BillToAssociateID").Changed = True
                        R_objSW.DefField("ShipToAssociateID").Value = 0
                        R_objSW.DefField("ShipToAssociateID").Changed = True
                    End If
                End If
            End If

        End If
    End Function

End Module
