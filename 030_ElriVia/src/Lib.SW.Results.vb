' Recalculates and checks an order (invoice) record held in R_objSW, whose fields are looked up by
' name and carry a Value and a Changed flag. ValidateOrders does work only when V_blnCheckAll is
' set. It totals the invoice's detail lines and payments from the database into the record and
' fills default terms and sales rep on ADD, or requires them on other activities. It also clamps
' discount and tax rates to 0–100 and clears the bill-to and ship-to associates when the contact
' changes. Every ID placed into SQL text passes through SqlIdLiteral, so only integer text reaches
' the statements.
Imports System
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Strings
Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap


Partial Module Lib_SW_Results
	''' <summary>
	''' Returns True unless a required field is blank or a rate is out of range. Each failure
	''' overwrites Sys.m_strErrors, so only the last message survives. When V_blnCheckAll is False
	''' nothing is read or written and True is returned.
	''' </summary>
	Private Function ValidateOrders(ByRef Sys As CommonSystem.clsSystem, ByRef R_blnValid As Boolean, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As Object, ByVal V_strActivity As String) As Boolean
		'----------------------------------------------------------------------------------------------------------------------------------------
		'   Summary:  Used to validate entries in the Order screens for the web particularly on the Order and Payments tabs.
		'----------------------------------------------------------------------------------------------------------------------------------------
		Dim intResults As Long = 0
		Dim strSQL As String = ""
		Dim strMailFrom As String = ""
		' arsResult is reused for the discount-rate lookup and the contact-defaults lookup, which
		' run in exclusive ADD and non-ADD branches.
		Dim arsResult As New CommonDBLayer.Arrayset
		Dim arsContact As New CommonDBLayer.Arrayset
		Dim arsOrderDetail As CommonDBLayer.Arrayset
		Dim arsContacts As CommonDBLayer.Arrayset
		Dim strBody As String
		Dim strSendToEmail As String
		Dim blnValid As Boolean = True

        If V_blnCheckAll Then
            'Update last Invoice Added
            If V_strActivity = "ADD" Then
                ' On ADD the contact row records this invoice as its last one added. This runs
                ' before any check, so it is written even when later checks fail.
                strSQL = "UPDATE Results_Contacts SET InvLastInvoiceAdded = " & SqlIdLiteral(R_objSW("InvoiceID").Value) & _
                    " WHERE ContactID = " & SqlIdLiteral(R_objSW("ContactID").Value)
                Sys.objCommonDB.ExecuteSQL(strSQL)
            End If

            arsOrderDetail = New CommonDBLayer.Arrayset

            ' The outer query sums TotalPrice and TaxAmount over all detail lines. Derived table B
            ' adds TotalPrice only for taxable='Y' lines, and derived table C sums this invoice's
            ' payments. C yields one value per invoice, so grouping by PaymentAmount gives a
            ' single row. Example: a taxable line of 100 with tax 8, a non-taxable line of 50 with
            ' tax 0, and payments of 30 give InvoiceAmount 158, TaxAmount 8, TaxableAmount 100 and
            ' PaymentAmount 30.
            strSQL = "SELECT SUM(TotalPrice) + SUM(TaxAmount) As InvoiceAmount, SUM(TaxAmount) As TaxAmount, SUM(TaxableAmount) As TaxableAmount, PaymentAmount" & _
                " FROM (Results_Ordersdetail a LEFT OUTER JOIN (SELECT OrdersDetailID, SUM(TotalPrice) As TaxableAmount FROM Results_Ordersdetail" & _
                " WHERE taxable='Y' and INVOICEID = " & SqlIdLiteral(R_objSW("InvoiceID").Value) & " GROUP BY OrdersDetailID) B ON a.OrdersDetailID = b.OrdersDetailID)" & _
                " LEFT OUTER JOIN (SELECT InvoiceID, SUM(PaymentAmount) As PaymentAmount FROM Results_Payments WHERE " & _
                "InvoiceID = " & SqlIdLiteral(R_objSW("InvoiceID").Value) & " GROUP BY InvoiceID) c ON a.InvoiceID = c.InvoiceID " & _
                " WHERE A.InvoiceID = " & SqlIdLiteral(R_objSW("InvoiceID").Value) & " GROUP BY PaymentAmount"

            ' With no detail rows the set is empty and the invoice totals keep their previous
            ' values.
            If Sys.objCommonDB.OpenArraySet(strSQL, arsOrderDetail) Then
                With arsOrderDetail
                    If Not .IsEmptySet Then
                        ' Each total is rounded to two places and flagged Changed. Balance due is
                        ' rounded invoice minus rounded payments, so the example above gives 158 -
                        ' 30 = 128.
                        R_objSW("InvoiceAmount").Value = Math.Round(arsOrderDetail.DefField("InvoiceAmount").Value, 2)
                        R_objSW("InvoiceAmount").Changed = True
                        R_objSW("BalanceDueAmount").Value = Math.Round(arsOrderDetail.DefField("InvoiceAmount").Value, 2) - Math.Round(arsOrderDetail.DefField("PaymentAmount").Value, 2)
                        R_objSW("BalanceDueAmount").Changed = True
                        R_objSW("TaxAmount").Value = Math.Round(arsOrderDetail.DefField("TaxAmount").Value, 2)
                        R_objSW("TaxAmount").Changed = True
                        R_objSW("PaymentAmount").Value = Math.Round(arsOrderDetail.DefField("PaymentAmount").Value, 2)
                        R_objSW("PaymentAmount").Changed = True
                        R_objSW("TaxableAmount").Value = Math.Round(arsOrderDetail.DefField("TaxableAmount").Value, 2)
                        R_objSW("TaxableAmount").Changed = True
                    End If
                End With
            End If

            'DE11660
            If V_strActivity <> "ADD" Then
                ' On edits, a discount rate that differs from the saved one only raises a popup,
                ' because detail unit prices are not recalculated here.
                strSQL = "SELECT DiscountRate FROM Results_Orders WHERE InvoiceID = " & SqlIdLiteral(R_objSW("InvoiceID").Value)
                If Sys.objCommonDB.OpenArraySet(strSQL, arsResult) Then
                    If Not arsResult.IsEmptySet Then
                        If R_objSW("DiscountRate").Value <> arsResult.DefField("DiscountRate").Value Then
                            Sys.PopupMessage = "The Unit Price for each of the Order Detail records for this item will have " & _
                                "<br>to be manually changed since this field is for default purposes only. "
                        End If
                    End If
                End If

            End If

            If V_strActivity = "ADD" Then

                ' A blank invoice date defaults to today's date, without the time.
                If Utility.CC(R_objSW("InvoiceDate").Value).Length = 0 Then
                    R_objSW("InvoiceDate").Value = Now.Date
                    R_objSW("InvoiceDate").Changed = True
                End If

                ' Term and sales rep keep any entered value. Otherwise they take the contact's
                ' InvTerm or ContactSalesRep, and failing that the CFG_FINANCE_TERM setting or the
                ' current user's ID. If the contact row is not found, both stay as they are with
                ' no error.
                strSQL = "SELECT InvTerm, ContactSalesRep FROM Results_Contacts WHERE ContactID = " & SqlIdLiteral(R_objSW("ContactID").Value)
                If Sys.objCommonDB.OpenArraySet(strSQL, arsResult) Then
                    If Not arsResult.IsEmptySet Then

                        If Utility.CC(R_objSW("Term").Value).Length = 0 Then
                            If Utility.CC(arsResult.DefField("InvTerm").Value).Length = 0 Then
                                R_objSW("Term").Value = Sys.Value("CFG_FINANCE_TERM")
                                R_objSW("Term").Changed = True
                            Else
                                R_objSW("Term").Value = arsResult.DefField("InvTerm").Value
                                R_objSW("Term").Changed = True
                            End If
                        End If

                        If Utility.CC(R_objSW("SalesRep").Value).Length = 0 Then
                            If Utility.CC(arsResult.DefField("ContactSalesRep").Value).Length = 0 Then
                                R_objSW("SalesRep").Value = Sys.objSecurity.UserID
                                R_objSW("SalesRep").Changed = True
                            Else
                                R_objSW("SalesRep").Value = arsResult.DefField("ContactSalesRep").Value
                                R_objSW("SalesRep").Changed = True
                            End If
                        End If
                    End If
                End If
            Else
                ' Outside ADD, blank term or sales rep makes the record invalid. If both are
                ' blank, the message names only the sales rep, since it is assigned second.
                If Utility.CC(R_objSW("Term").Value).Length = 0 Then
                    Sys.m_strErrors = "Terms cannot be blank!"
                    blnValid = False
                End If
                If Utility.CC(R_objSW("SalesRep").Value).Length = 0 Then
                    Sys.m_strErrors = "Sales Rep cannot be blank!"
                    blnValid = False
                End If
            End If

            ' Rates outside 0–100 are pulled to the nearest bound, flagged Changed, and fail the
            ' check. For example, -5 becomes 0 and 120 becomes 100, while exactly 0 or 100 passes.
            If R_objSW("DISCOUNTRATE").Value < 0 Then
                Sys.m_strErrors = "Discount Rate Must be Greater Than 0!"
                R_objSW("DISCOUNTRATE").Value = 0
                R_objSW("DISCOUNTRATE").Changed = True
                blnValid = False
            ElseIf R_objSW("DISCOUNTRATE").Value > 100 Then
                Sys.m_strErrors = "Discount Rate Must be Less Than 100!"
                R_objSW("DISCOUNTRATE").Value = 100
                R_objSW("DISCOUNTRATE").Changed = True
                blnValid = False
            End If

            If R_objSW("TAXRATE").Value < 0 Then
                Sys.m_strErrors = "Tax Rate Must be Greater Than 0!"
                R_objSW("TAXRATE").Value = 0
                R_objSW("TAXRATE").Changed = True
                blnValid = False
            ElseIf R_objSW("TAXRATE").Value > 100 Then
                Sys.m_strErrors = "Tax Rate Must be Less Than 100!"
                R_objSW("TAXRATE").Value = 100
                R_objSW("TAXRATE").Changed = True
                blnValid = False
            End If

            ' Compares the contact saved on the order with the submitted one. If they differ, both
            ' associate IDs are reset to 0, so that choices made for the old contact are cleared.
            ' If no saved order row is found, nothing is reset.
            strSQL = "SELECT ContactID FROM Results_Orders WHERE InvoiceID = " & SqlIdLiteral(R_objSW("InvoiceID").Value)
            If Sys.objCommonDB.OpenArraySet(strSQL, arsContact) Then
                If Not arsContact.IsEmptySet Then
                    If CObj(arsContact.DefField("ContactID").Value) <> CObj(R_objSW("ContactID").Value) Then
                        R_objSW("BillToAssociateID").Value = 0
                        R_objSW("BillToAssociateID").Changed = True
                        R_objSW("ShipToAssociateID").Value = 0
                        R_objSW("ShipToAssociateID").Changed = True
                    End If

                End If
            End If

        End If 'V_blnCheckAll

        Return blnValid

    End Function

    ''' <summary>
    ''' Converts the value to text and parses it as a Long with invariant culture. Integer style
    ''' allows surrounding whitespace and a leading sign. For example, " 42 " returns "42", while
    ''' "12.5", "abc" or Nothing return "NULL". A comparison with NULL matches no rows, so lookups
    ''' come back empty and the UPDATE changes nothing.
    ''' </summary>
    Private Function SqlIdLiteral(ByVal V_objValue As Object) As String
        Dim lngValue As Long
        If Long.TryParse(Convert.ToString(V_objValue), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, lngValue) Then
            Return lngValue.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

End Module
