' The record-screen rules for orders, sales orders, quotes, purchase orders and payments: their
' defaults, saves and recalculations. The web site's Lib_SW_Results holds the same rules; here they
' take the desktop's record (clsSW or Arrayset) and its Program.CommonDB and Program.Security.
Partial Module SWResults

    Public Sub DefaultOrders(ByRef R_objSW As clsSW, Optional ByVal r_blnSimple As Boolean = False, Optional ByRef r_dfltArrySet As Arrayset = Nothing)
        ' The simple form starts from a bare record (mass invoicing), so the fields set below are added first.
        If r_blnSimple Then
            For Each strField As String In {"ContactID", "CategoryCode", "DiscountRate", "TaxRate", "BillToAssociateID", "ShipToAssociateID", "Term", "SalesRep", "ShipVia", "PurchaseOrder"}
                If Not R_objSW.Fields.Contains(strField) Then QBIGlobals.AddSWField(R_objSW, IIf(strField.EndsWith("ID") OrElse strField.EndsWith("Rate"), 0, ""), strField)
            Next
        End If
        '-----------------------------------------------------------------
        ' Description: Screen Wizard Value (Discount, Tax, Shipping, Terms, bill-to, Ship-to and Sales Rep
        '-----------------------------------------------------------------

        Dim strSQL As String = ""
        Dim objConRec As New CommonDBLayer.Arrayset
        Dim objProjectRec As New CommonDBLayer.Arrayset

        ' default from client or client/associate
        ' READ FROM Results_Contacts which returns 1 record
        If R_objSW.Fields("ContactID").Value > 0 Then
            strSQL = "SELECT InvDiscountRate, InvTaxRate, InvBillToAssociateID, InvShipToAssociateID, InvTerm, AssignedTo, ContactSalesRep, User01 FROM Results_Contacts WHERE ContactID = " & R_objSW.Fields("ContactID").Value
            If Program.CommonDB.OpenArraySet(strSQL, objConRec) Then
                r_dfltArrySet = objConRec
                With objConRec
                    'DISCOUNT RATE-----------------------
                    R_objSW.Fields("DiscountRate").Value = .Fields("InvDiscountRate").Value(-1)
                    R_objSW.Fields("DiscountRate").Changed = True
                    'TAX RATE----------------------------
                    R_objSW.Fields("TaxRate").Value = .Fields("InvTaxRate").Value(-1)
                    R_objSW.Fields("TaxRate").Changed = True
                    'BillTo------------------------------
                    ' Del 02 420 Allow for different BillTo for each project
                    If R_objSW.Fields("BillToAssociateID").Value = 0 Then
                        R_objSW.Fields("BillToAssociateID").Value = .Fields("InvBillToAssociateID").Value(-1)
                        R_objSW.Fields("BillToAssociateID").Changed = True
                    End If
                    'ShipTo
                    ' Del 02 420 Allow for different ShipTo for each project
                    If R_objSW.Fields("ShipToAssociateID").Value = 0 Then
                        R_objSW.Fields("ShipToAssociateID").Value = .Fields("InvShipToAssociateID").Value(-1)
                        R_objSW.Fields("ShipToAssociateID").Changed = True
                    End If
                    'TERMS------------------------
                    R_objSW.Fields("Term").Value = .Fields("InvTerm").Value(-1)
                    R_objSW.Fields("Term").Changed = True
                    'SalesRep----------------------
                    If Len(Trim(.Fields("ContactSalesRep").Value(-1))) > 0 Then
                        R_objSW.Fields("SalesRep").Value = .Fields("ContactSalesRep").Value(-1)
                        R_objSW.Fields("SalesRep").Changed = True
                    Else
                        R_objSW.Fields("SalesRep").Value = IIf(Len(Trim(.Fields("AssignedTo").Value(-1))) > 0, .Fields("AssignedTo").Value(-1), Program.Security.ProperUserID)
                        R_objSW.Fields("SalesRep").Changed = True
                    End If
                    ' For this one customer setting only, ShipVia is taken from the client's
                    ' User01 column.
                    If Program.isBelveRia Then
                        R_objSW.Fields("ShipVia").Value = objConRec.Fields("User01").Value
                        R_objSW.Fields("ShipVia").Changed = True
                    End If
                End With
            End If
        End If

        ' The project step runs only when a CategoryCode is present and either ship-to or contact
        ' is still 0. A ContactID filled in from the project below does not bring in the client
        ' defaults, because those were read earlier in this call.
        If Len(Trim(R_objSW.Fields("CategoryCode").Value)) > 0 And _
            (R_objSW.Fields("ShipToAssociateID").Value = 0 Or _
            R_objSW.Fields("ContactID").Value = 0) Then
            strSQL = "Select ContactID,PurchaseOrder,AssociateID,SALESREP from Results_Projects where Code='" & SWUtilities.ApostropheConvert(Trim(R_objSW.Fields("CategoryCode").Value)) & "'"

            If Program.CommonDB.OpenArraySet(strSQL, objProjectRec) Then
                If Not objProjectRec.IsEmptySet() Then
                    'ShipTo
                    If R_objSW.Fields("ShipToAssociateID").Value = 0 Then
                        R_objSW.Fields("ShipToAssociateID").Value = objProjectRec.Fields("AssociateID").Value(-1)
                        R_objSW.Fields("ShipToAssociateID").Changed = True
                    End If
                    'Contact
                    If R_objSW.Fields("ContactID").Value = 0 Then
                        R_objSW.Fields("ContactID").Value = objProjectRec.Fields("ContactID").Value(-1)
                        R_objSW.Fields("ContactID").Changed = True
                    End If
                    'SalesRep
                    If (R_objSW.Fields("SALESREP").Value Is Nothing) Then
                        R_objSW.Fields("SalesRep").Value = objProjectRec.Fields("SalesRep").Value(-1)
                        R_objSW.Fields("SalesRep").Changed = True
                    Else
                        If Trim(R_objSW.Fields("SalesRep").Value.ToString()).Length = 0 Then
                            R_objSW.Fields("SalesRep").Value = objProjectRec.Fields("SalesRep").Value(-1)
                            R_objSW.Fields("SalesRep").Changed = True
                        End If
                    End If
                    ' Same rule as the sales rep: the project's purchase order fills the field
                    ' only when it is Nothing or blank.
                    If (R_objSW.Fields("PurchaseOrder").Value Is Nothing) Then
                        R_objSW.Fields("PurchaseOrder").Value = objProjectRec.Fields("PurchaseOrder").Value(-1)
                        R_objSW.Fields("PurchaseOrder").Changed = True
                    Else
                        If Trim(R_objSW.Fields("PurchaseOrder").Value.ToString()).Length = 0 Then
                            R_objSW.Fields("PurchaseOrder").Value = objProjectRec.Fields("PurchaseOrder").Value(-1)
                            R_objSW.Fields("PurchaseOrder").Changed = True
                        End If
                    End If


                End If
            End If

        End If

    End Sub

    Private Sub DefaultOrdersDetail(ByRef R_objSW As clsSW, Optional ByVal v_lngTableNumber As Integer = 0)
        ' Fills a new detail line from its invoice header and its activity, then places the line
        ' after the existing lines.
        Dim v_strSql As String = ""
        Dim v_objActivitiesRowset As New CommonDBLayer.Arrayset
        Dim v_objRowset As New CommonDBLayer.Arrayset

        ' Header values are copied only when the line already belongs to an invoice.
        If R_objSW.Fields("InvoiceID").Value > 0 Then

            v_strSql = "SELECT ContactID, DiscountRate, SalesRep, InvoiceDate, ClassCode, ShipVia FROM Results_Orders " & _
                       "WHERE InvoiceID = " & SWUtilities.NumericCheck(R_objSW.Fields("InvoiceID").Value)
            If Program.CommonDB.OpenArraySet(v_strSql, v_objRowset) Then
                With v_objRowset
                    R_objSW.Fields("ContactID").Value = .Fields("ContactID").Value
                    R_objSW.Fields("ContactID").Changed = True

                    R_objSW.Fields("DiscountRate").Value = .Fields("DiscountRate").Value
                    R_objSW.Fields("DiscountRate").Changed = True

                    R_objSW.Fields("SalesRep").Value = .Fields("SalesRep").Value
                    R_objSW.Fields("SalesRep").Changed = True

                    R_objSW.Fields("OrderedDate").Value = .Fields("InvoiceDate").Value
                    R_objSW.Fields("OrderedDate").Changed = True
                    R_objSW.Fields("Dbl_QtyOnHand").Value = 0
                    R_objSW.Fields("Dbl_QtyOnHand").Changed = True

                    R_objSW.Fields("ClassCode").Value = .Fields("ClassCode").Value
                    R_objSW.Fields("ClassCode").Changed = True

                    ' Ship-via is copied into ProductLocation only for one customer setting. The
                    ' match ignores case.
                    If Program.isBelveRia Then
                        R_objSW.Fields("ProductLocation").Value = .Fields("ShipVia").Value
                        R_objSW.Fields("ProductLocation").Changed = True
                    End If

                End With
                v_objRowset.CloseArraySet()
            End If
        End If

        ' This runs after the invoice lookup, so when both IDs are positive the activity's contact
        ' replaces the invoice's contact.
        If R_objSW.Fields("ActivityID").Value > 0 Then
            v_strSql = "SELECT ContactID FROM Results_Activities " & _
                       "WHERE ActivityID = " & SWUtilities.NumericCheck(R_objSW.Fields("ActivityID").Value)
            If Program.CommonDB.OpenArraySet(v_strSql, v_objActivitiesRowset) Then
                With v_objActivitiesRowset
                    R_objSW.Fields("ContactID").Value = .Fields("ContactID").Value
                    R_objSW.Fields("ContactID").Changed = True

                End With
                v_objActivitiesRowset.CloseArraySet()
            End If
        End If

        ' The next print sequence is the highest on the invoice plus 10. For example, a maximum of
        ' 30 gives 40.
        v_strSql = "SELECT Max(PrintSequence) As MaxPrintSequence " & _
                   "FROM Results_OrdersDetail " & _
                   "Where InvoiceID = " & SWUtilities.NumericCheck(R_objSW.Fields("InvoiceID").Value)

        If (Program.CommonDB.OpenArraySet(v_strSql, v_objRowset)) Then
            If Not v_objRowset.IsEmptySet Then
                R_objSW.Fields("PrintSequence").Value = v_objRowset.Fields("MaxPrintSequence").Value + 10
                R_objSW.Fields("PrintSequence").Changed = True
            End If
        End If

    End Sub

    Public Sub DefaultSalesOrders(ByVal R_objSW As clsSW, Optional ByVal r_blnSimple As Boolean = False, Optional ByRef r_dfltArrySet As Arrayset = Nothing)
        Dim l_strSQL As String
        Dim l_dfltArrySet As Arrayset
        Dim l_contactArrSet As Arrayset
        Dim l_lngContactId As Integer

        l_contactArrSet = Nothing
        l_dfltArrySet = Nothing
        ' Read before the purchase order defaulting below runs, so the contact lookup uses the ID
        ' that was on the screen when this was called.
        l_lngContactId = R_objSW.Fields("ContactID").Value

        ' Runs first, so the values set below replace anything this call puts in the same fields.
        DefaultPurchaseOrdersContact(R_objSW)

        If l_lngContactId > 0 Then

            l_strSQL = "SELECT InvDiscountRate, InvTaxRate, InvBillToAssociateID, InvShipToAssociateID, InvTerm, " & _
                        "AssignedTo, ContactSalesRep, User01 FROM Results_Contacts WHERE ContactID = " & l_lngContactId

            If Program.CommonDB.OpenArraySet(l_strSQL, l_contactArrSet) Then
                ' Set only when the contact query succeeds. Otherwise the caller's set is left
                ' unchanged. The caller can then read columns not copied here, such as AssignedTo
                ' and User01.
                r_dfltArrySet = l_contactArrSet

                With l_contactArrSet
                    R_objSW.Fields("discountrate").Value = .Fields("InvDiscountRate").Value
                    R_objSW.Fields("discountrate").Changed = True

                    R_objSW.Fields("TaxRate").Value = .Fields("InvTaxRate").Value
                    R_objSW.Fields("TaxRate").Changed = True

                    R_objSW.Fields("BillToAssociateID").Value = .Fields("InvBillToAssociateID").Value
                    R_objSW.Fields("BillToAssociateID").Changed = True

                    ' Unlike the bill-to party, a ship-to party already on the order is kept. The
                    ' contact's ship-to is used only when the field is 0.
                    If R_objSW.Fields("ShipToAssociateID").Value = 0 Then
                        R_objSW.Fields("ShipToAssociateID").Value = .Fields("InvShipToAssociateID").Value
                        R_objSW.Fields("ShipToAssociateID").Changed = True
                    End If

                    R_objSW.Fields("Term").Value = .Fields("InvTerm").Value
                    R_objSW.Fields("Term").Changed = True

                    ' Sales rep precedence is the contact's sales rep, then the contact's assigned
                    ' user, then the current user. Blank or all-space values are skipped.
                    If Len(Trim(.Fields("ContactSalesRep").Value)) > 0 Then
                        R_objSW.Fields("SalesRep").Value = .Fields("ContactSalesRep").Value
                    Else
                        R_objSW.Fields("SalesRep").Value = IIf(Len(Trim(.Fields("assignedto").Value)) > 0, .Fields("assignedto").Value, Program.Security.ProperUserID)
                    End If
                    R_objSW.Fields("SalesRep").Changed = True

                    ''Default AssociateID
                    If Len(Trim(R_objSW.Fields("CategoryCode").Value)) > 0 And (R_objSW.Fields("BillToAssociateID").Value = 0 Or R_objSW.Fields("ShipToAssociateID").Value = 0) Then
                        ' Reached only when a category code is set and a party is still 0 after
                        ' the contact defaults. The category's project associate fills only the
                        ' parties that are still 0.
                        l_strSQL = "SELECT AssociateID FROM Results_Projects WHERE CODE = '" & SWUtilities.ApostropheConvert(Trim(R_objSW.Fields("CategoryCode").Value)) & "'"

                        If Program.CommonDB.OpenArraySet(l_strSQL, l_dfltArrySet) Then
                            If R_objSW.Fields("BillToAssociateID").Value = 0 Then
                                R_objSW.Fields("BillToAssociateID").Value = l_dfltArrySet.Fields("AssociateID").Value
                                R_objSW.Fields("BillToAssociateID").Changed = True
                            End If
                            If R_objSW.Fields("ShipToAssociateID").Value = 0 Then
                                R_objSW.Fields("ShipToAssociateID").Value = l_dfltArrySet.Fields("AssociateID").Value
                                R_objSW.Fields("ShipToAssociateID").Changed = True
                            End If
                        End If
                    End If

                    R_objSW.Fields("Lbl_Contact_Info").Value = LookupLabelInfo("CONTACT", "NAME_ADDRESS", R_objSW.Fields("ContactID").Value)
                    ' With no bill-to associate, the label shows the contact's full address
                    ' instead.
                    If R_objSW.Fields("BillToAssociateID").Value > 0 Then
                        R_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("BillToAssociateID").Value)
                    Else
                        R_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").Value)
                    End If
                    ' Same fallback as bill-to: with no ship-to associate, the contact's full
                    ' address is shown.
                    If R_objSW.Fields("ShipToAssociateID").Value > 0 Then
                        R_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("ShipToAssociateID").Value)
                    Else
                        R_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").Value)
                    End If

                    R_objSW.Fields("Lbl_ShipTo_Info").Changed = True
                    R_objSW.Fields("Lbl_BillTo_Info").Changed = True
                    R_objSW.Fields("Lbl_Contact_Info").Changed = True

                    ''Customer specific sales order default
                    If Program.isBelveRia Then
                        R_objSW.Fields("ShipVia").Value = .Fields("User01").Value
                        R_objSW.Fields("ShipVia").Changed = True
                    End If

                End With
            End If
        End If
    End Sub

    Private Sub DefaultSalesOrdersDetail(ByVal R_objSW As clsSW, ByVal v_lngTableNumber As Integer)
        Dim l_strSQL As String
        Dim l_dfltArrySet As Arrayset

        l_dfltArrySet = Nothing

        ' A line with no saved order (ID 0 or less) gets no defaults at all.
        If R_objSW.Fields("SalesOrderID").Value > 0 Then
            l_strSQL = "SELECT ContactID, DiscountRate, SalesRep, OrderDate, CategoryCode, ClassCode, ShipVia FROM Results_SalesOrders WHERE SalesOrderID = " & R_objSW.Fields("SalesOrderID").Value

            If Program.CommonDB.OpenArraySet(l_strSQL, l_dfltArrySet) Then
                With l_dfltArrySet
                    R_objSW.Fields("ContactID").Value = .Fields("ContactID").Value
                    R_objSW.Fields("ContactID").Changed = True
                    ' Copies the order's values, not the contact's, so a line matches any changes
                    ' made on the order header.
                    R_objSW.Fields("discountrate").Value = .Fields("discountrate").Value
                    R_objSW.Fields("discountrate").Changed = True
                    R_objSW.Fields("SalesRep").Value = .Fields("SalesRep").Value
                    R_objSW.Fields("SalesRep").Changed = True
                    R_objSW.Fields("ordereddate").Value = .Fields("OrderDate").Value
                    R_objSW.Fields("ordereddate").Changed = True


                    ' Cleared so a quantity from a previously chosen product is not shown on the
                    ' new line.
                    R_objSW.Fields("Dbl_QtyOnHand").Value = 0
                    R_objSW.Fields("Dbl_QtyOnHand").Changed = True
                    R_objSW.Fields("CategoryCode").Value = .Fields("CategoryCode").Value
                    R_objSW.Fields("CategoryCode").Changed = True
                    R_objSW.Fields("ClassCode").Value = .Fields("ClassCode").Value
                    R_objSW.Fields("ClassCode").Changed = True

                    ''Customer specific section
                    If Program.isBelveRia Then
                        R_objSW.Fields("ProductLocation").Value = .Fields("ShipVia").Value
                        R_objSW.Fields("ProductLocation").Changed = True
                    End If

                End With
            End If

            ' Runs even when the order header query above fails. The array set is reused for this
            ' query.
            l_strSQL = "SELECT Max(PrintSequence) As MaxPrintSequence FROM Results_SalesOrdersDetail Where SalesOrderID = " & R_objSW.Fields("SalesOrderID").Value
            If Program.CommonDB.OpenArraySet(l_strSQL, l_dfltArrySet) Then
                If Not l_dfltArrySet.IsEmptySet Then
                    ' Places the new line after the highest existing line on the order. For
                    ' example, lines at 10, 20 and 30 give 40. With no row returned, the sequence
                    ' is left as it was.
                    R_objSW.Fields("PrintSequence").Value = l_dfltArrySet.Fields("MaxPrintSequence").Value + 10
                    R_objSW.Fields("PrintSequence").Changed = True
                End If
            End If

        End If
    End Sub

    Private Sub DefaultQuotesDetail(ByVal R_objSW As clsSW, ByVal v_lngTableNumber As Integer)

        Dim arsDefault As New Arrayset

        ' A QuoteID of zero or less gets no header defaults and no print sequence.
        If R_objSW.Fields("QuoteID").Value > 0 Then

            If Program.CommonDB.OpenArraySet("SELECT ContactID, DiscountRate, SalesRep, QuoteDate, CategoryCode, ClassCode, Remarks FROM Results_Quotes WHERE QuoteID = " & CDbl(R_objSW.Fields("QuoteID").Value), arsDefault) Then

                With arsDefault
                    R_objSW.Fields("ContactID").Value = .Fields("ContactID").Value(-1)
                    R_objSW.Fields("ContactID").Changed = True

                    R_objSW.Fields("discountrate").Value = .Fields("discountrate").Value(-1)
                    R_objSW.Fields("discountrate").Changed = True

                    R_objSW.Fields("SalesRep").Value = .Fields("SalesRep").Value(-1)
                    R_objSW.Fields("SalesRep").Changed = True

                    R_objSW.Fields("ordereddate").Value = .Fields("QuoteDate").Value(-1)
                    R_objSW.Fields("ordereddate").Changed = True

                    R_objSW.Fields("Dbl_QtyOnHand").Value = 0
                    R_objSW.Fields("Dbl_QtyOnHand").Changed = True

                    R_objSW.Fields("CategoryCode").Value = .Fields("CategoryCode").Value(-1)
                    R_objSW.Fields("CategoryCode").Changed = True

                    R_objSW.Fields("ClassCode").Value = .Fields("ClassCode").Value
                    R_objSW.Fields("ClassCode").Changed = True

                    ' Remarks is padded with 20 spaces and cut to 20 characters, so short or empty
                    ' remarks still compare. Only remarks starting exactly with "Converted to
                    ' Invoice" raise the warning.
                    If Left$(.Fields("Remarks").Value(-1) & Space(20), 20) = "Converted to Invoice" Then
                        ' This only sets a message and replaces any earlier one. The header
                        ' defaults above are copied either way.
                        MsgBox("Any Product that is added to this Quote will NOT be automatically added to that invoice." & "Quote has been Converted to an Invoice.")
                    End If
                End With

            End If

            If Program.CommonDB.OpenArraySet("SELECT Max(PrintSequence) As MaxPrintSequence FROM Results_QuotesDetail Where QuoteID = " & CDbl(R_objSW.Fields("QuoteID").Value), arsDefault) Then
                If Not arsDefault.IsEmptySet Then

                    ' The next sequence is the quote's highest PrintSequence plus 10, so 30
                    ' becomes 40. An empty result leaves PrintSequence unchanged.
                    R_objSW.Fields("PrintSequence").Value = arsDefault.Fields("MaxPrintSequence").Value(-1) + 10
                    R_objSW.Fields("PrintSequence").Changed = True

                End If
            End If

        End If

    End Sub

    Private Sub DefaultPurchaseOrdersDetail(ByVal R_objSW As clsSW, ByVal v_lngTableNumber As Integer)
        Dim qyPurchaseOrders As ArraySet = Nothing
        Dim strSQL As String

        ' A line with no saved order gets none of these defaults.
        If R_objSW.Fields("PurchaseOrderID").Value > 0 Then

            strSQL = "SELECT ContactID, DiscountRate, SalesRep, OrderDate, CategoryCode, ClassCode FROM Results_PurchaseOrders " & _
                     "WHERE PurchaseOrderID = " & R_objSW.Fields("PurchaseOrderID").Value
            If Program.CommonDB.OpenArraySet(strSQL, qyPurchaseOrders) Then

                With qyPurchaseOrders
                    R_objSW.Fields("ContactID").Value = .Fields("ContactID").Value
                    R_objSW.Fields("ContactID").Changed = True

                    R_objSW.Fields("discountrate").Value = .Fields("discountrate").Value
                    R_objSW.Fields("discountrate").Changed = True

                    R_objSW.Fields("SalesRep").Value = .Fields("SalesRep").Value
                    R_objSW.Fields("SalesRep").Changed = True

                    R_objSW.Fields("ordereddate").Value = .Fields("OrderDate").Value
                    R_objSW.Fields("ordereddate").Changed = True

                    ' Quantity on hand is reset to zero rather than taken from the header.
                    R_objSW.Fields("Dbl_QtyOnHand").Value = 0
                    R_objSW.Fields("Dbl_QtyOnHand").Changed = True

                    R_objSW.Fields("CategoryCode").Value = .Fields("CategoryCode").Value
                    R_objSW.Fields("CategoryCode").Changed = True

                    R_objSW.Fields("ClassCode").Value = .Fields("ClassCode").Value
                    R_objSW.Fields("ClassCode").Changed = True

                End With
            End If

            strSQL = "SELECT Max(PrintSequence) As MaxPrintSequence FROM Results_PurchaseOrdersDetail Where PurchaseOrderID = " & R_objSW.Fields("PurchaseOrderID").Value
            If Program.CommonDB.OpenArraySet(strSQL, qyPurchaseOrders) Then
                If Not qyPurchaseOrders.IsEmptySet Then
                    ' Each new line is numbered 10 past the highest existing PrintSequence on the
                    ' order, for example 30 becomes 40. When the set comes back empty the field
                    ' keeps its current value.
                    R_objSW.Fields("PrintSequence").Value = qyPurchaseOrders.Fields("MaxPrintSequence").Value + 10
                    R_objSW.Fields("PrintSequence").Changed = True
                End If
            End If
        End If
    End Sub

    Public Sub SaveOrders(ByRef R_objSW As Object, Optional ByVal V_strActivity As String = "ADD")

        Dim V_strSQL As String

        ' Only a new or copied invoice becomes the contact's latest one; edits leave it unchanged.
        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then
            V_strSQL = "UPDATE Results_Contacts SET " + _
                "InvLastInvoiceAdded = " & R_objSW("InvoiceID").Value & _
                " WHERE ContactID = " & R_objSW("ContactID").Value
            Program.CommonDB.ExecuteSQL(V_strSQL)
        End If

    End Sub

    Public Sub SaveOrdersDetail(ByRef r_arsValues As Object, Optional ByVal V_strActivity As String = "ADD")
        ''----------------------------------------------------------------------------------------------------
        ''   FUNCTION: Used to update the totals on the Orders table

        Dim Str_SQL As String = ""

        'New Chg
        Dim Dbl_ClientYTDBilled As Double = 0.0
        Dim Dbl_ClientYTDPay As Double = 0.0
        Dim Dbl_ClientHTDPay As Double = 0.0

        Dim Dbl_ClientHTDBilled As Double = 0.0
        Dim ars_TotalOrders As New CommonDBLayer.Arrayset
        Dim Dbl_TaxableTotal As Double = 0.0
        Dim Dbl_TaxTotal As Double = 0.0
        Dim Dbl_InvoiceTotal As Double = 0.0
        Dim Dbl_PaymentTotal As Double = 0.0
        Dim Str_year As String

        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then
            'INV-28061 - Contact last activity update
            Str_SQL = "UPDATE Results_Contacts SET InvLastDetailAdded = " & CLng(r_arsValues("OrdersDetailID").Value) & " WHERE ContactID = " & CLng(r_arsValues("ContactID").Value)
            Program.CommonDB.ExecuteSQL(Str_SQL)
        End If

        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then
            ''Date the first sale on the Product table
            Str_SQL = "UPDATE Results_Products SET SoldLastDate = " & SQLDate(Program.Sys.DB_Type, Now) & _
                " WHERE ProductCode = '" & SWUtilities.ApostropheConvert(r_arsValues("ProductCode").Value) & "'"
            Program.CommonDB.ExecuteSQL(Str_SQL)
        End If

        ' Only ADD moves SoldQtyToDate and stock. COPY just stamps the last detail and the sale
        ' date.
        If V_strActivity = "ADD" Then
            ' QtyOnHand falls by the shipped quantity only when Str_TrackQty is "Y", while
            ' sold-to-date counts the ordered quantity.
            Str_SQL = "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate + " & CDbl(r_arsValues("QtyOrdered").Value) & _
                        IIf(r_arsValues("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand - " & CDbl(r_arsValues("QtyShipped").Value), "") & _
                        " WHERE ProductCode = '" & SWUtilities.ApostropheConvert(r_arsValues("ProductCode").Value) & "'"
            Program.CommonDB.ExecuteSQL(Str_SQL)
        ElseIf V_strActivity = "DEL" Then
            ' The line is read back from Results_OrdersDetail, so on DEL this must run while the
            ' row still exists, before it is removed from the table.
            Str_SQL = "SELECT QtyOrdered,QtyShipped FROM Results_OrdersDetail WHERE OrdersDetailID = " & CLng(r_arsValues("OrdersDetailID").Value)
            Program.CommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)

            Str_SQL = "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate - " & ars_TotalOrders.Fields("QtyOrdered").Value & _
                        IIf(r_arsValues("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand + " & ars_TotalOrders.Fields("QtyShipped").Value, "") & _
                        " WHERE ProductCode = '" & SWUtilities.ApostropheConvert(r_arsValues("ProductCode").Value) & "'"
            Program.CommonDB.ExecuteSQL(Str_SQL)
        ElseIf V_strActivity = "EDIT" Then

            ' Obtain the previous values if the order was edited, otherwise
            ' the SoldQtyToDate value might be wrong
            Str_SQL = "Select QtyOrdered,QtyShipped from SessionVariables where userID='" & SWUtilities.ApostropheConvert(Program.Security.UserID) & "'"

            ' EDIT takes the line's previous quantities from this user's SessionVariables row,
            ' which must already hold them. With old QtyOrdered 5 and new 8, SoldQtyToDate rises
            ' by 3. With old QtyShipped 5 and new 2, QtyOnHand rises by 3.
            Program.CommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)

            Str_SQL = "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate + " & r_arsValues("QtyOrdered").Value - ars_TotalOrders.Fields("QtyOrdered").Value & _
                        IIf(r_arsValues("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand + " & ars_TotalOrders.Fields("QtyShipped").Value - r_arsValues("QtyShipped").Value, "") & _
                        " WHERE ProductCode = '" & SWUtilities.ApostropheConvert(r_arsValues("ProductCode").Value) & "'"
            Program.CommonDB.ExecuteSQL(Str_SQL)

        End If
        'To update the Taxamount & Taxable Amount in results_order table
        Dbl_TaxableTotal = 0.0
        Dbl_TaxTotal = 0.0
        ' Only lines with taxable='Y' count toward the taxable and tax totals. These stay 0 when
        ' the query fails or returns nothing.
        Str_SQL = "SELECT Sum(TotalPrice) As TaxableAmount,Sum(TaxAmount) as TaxAmount FROM Results_OrdersDetail WHERE InvoiceID = " & CLng(r_arsValues("InvoiceID").Value) & " and taxable='Y'"

        If Program.CommonDB.OpenArraySet(Str_SQL, ars_TotalOrders) Then
            If Not ars_TotalOrders.IsEmptySet Then
                Dbl_TaxableTotal = ars_TotalOrders.Fields("TaxableAmount").Value
                Dbl_TaxTotal = ars_TotalOrders.Fields("TaxAmount").Value
            End If
        End If

        'to update the InvoiceAmount in results_orders table
        Str_SQL = "Select (SUM(TotalPrice)+Sum(TaxAmount))  As InvoiceAmount from Results_ordersDetail  where InvoiceID=" & CLng(r_arsValues("InvoiceID").Value)
        If Program.CommonDB.OpenArraySet(Str_SQL, ars_TotalOrders) Then
            Dbl_InvoiceTotal = ars_TotalOrders.Fields("InvoiceAmount").Value
        End If
        'To update the paymentamount in results_orders table which is used for updating the BalanceDueAmount 
        Str_SQL = "Select PaymentAmount from Results_orders  where InvoiceID=" & CLng(r_arsValues("InvoiceID").Value)
        If Program.CommonDB.OpenArraySet(Str_SQL, ars_TotalOrders) Then
            Dbl_PaymentTotal = ars_TotalOrders.Fields("PaymentAmount").Value
        End If

        ' If the User deletes records from Search, we get them here
        If V_strActivity = "DEL" Then
            ' The sums above still include the line being deleted, so its amounts are taken off
            ' here. Taxable lines lower the tax, taxable and invoice totals. Other lines lower
            ' only the invoice total.
            Str_SQL = "SELECT TotalPrice As TaxableAmount,TaxAmount as TaxAmount, Taxable  FROM Results_OrdersDetail WHERE OrdersDetailID = " & CLng(r_arsValues("OrdersDetailID").Value)
            If Program.CommonDB.OpenArraySet(Str_SQL, ars_TotalOrders) Then
                If Not ars_TotalOrders.IsEmptySet Then
                    If ars_TotalOrders.Fields("Taxable").Value.Equals("Y") Then
                        Dbl_TaxableTotal -= ars_TotalOrders.Fields("TaxableAmount").Value
                        Dbl_TaxTotal -= ars_TotalOrders.Fields("TaxAmount").Value
                        Dbl_InvoiceTotal = Dbl_InvoiceTotal - ars_TotalOrders.Fields("TaxableAmount").Value - ars_TotalOrders.Fields("TaxAmount").Value

                    Else
                        Dbl_InvoiceTotal -= ars_TotalOrders.Fields("TaxableAmount").Value
                    End If
                End If
            End If
        End If
        ' The balance due is the invoice total less payments already on the invoice, e.g. 100 - 40
        ' = 60.
        Str_SQL = "UPDATE Results_Orders SET TaxAmount = " & Dbl_TaxTotal & ", TaxableAmount = " & Dbl_TaxableTotal & ", InvoiceAmount = " & Dbl_InvoiceTotal & ", BalanceDueAmount = " & Dbl_InvoiceTotal - Dbl_PaymentTotal & " WHERE InvoiceID = " & CLng(r_arsValues("InvoiceID").Value)
        Program.CommonDB.ExecuteSQL(Str_SQL)
        ' END To update the Taxamount & Taxable Amount inresults_order table
        ' New Chg
        Str_SQL = "select sum(Invoiceamount) as InvHTDBilled  from results_orders where contactID=" & CLng(r_arsValues("contactID").value)
        Program.CommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)
        ' The arrayset is reused for each query, so an empty result leaves that figure at 0.
        If Not ars_TotalOrders.IsEmptySet Then
            Dbl_ClientHTDBilled = ars_TotalOrders.Fields("InvHtdbilled").Value
        End If
        'Update the HTDPaid Amount In Contact
        Str_SQL = "select sum(Paymentamount) as totPay from results_payments where contactID=" & CLng(r_arsValues("contactID").value)
        Program.CommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)
        If Not ars_TotalOrders.IsEmptySet Then
            Dbl_ClientHTDPay = ars_TotalOrders.Fields("totPay").Value
        End If
        'End for HTD
        ' Set Client Year
        If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            Str_year = "Year(Now)"
        Else
            Str_year = "Year({fn Now()})"
        End If
        Str_SQL = "select sum(Invoiceamount) as InvHtdbilled from results_orders where Year(Invoicedate)=" & Str_year & " and contactID=" & CLng(r_arsValues("contactID").value)
        Program.CommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)
        If Not ars_TotalOrders.IsEmptySet Then
            Dbl_ClientYTDBilled = ars_TotalOrders.Fields("InvHtdbilled").Value
        End If
        ' end for YTD
        'Update the Payment for YTD checkin

        Str_SQL = "select sum(paymentamount) as totpay  from results_Payments where year(Paymentdate)=" & Str_year & " and contactID=" & CLng(r_arsValues("contactID").value)
        Program.CommonDB.OpenArraySet(Str_SQL, ars_TotalOrders)
        If Not ars_TotalOrders.IsEmptySet Then
            Dbl_ClientYTDPay = ars_TotalOrders.Fields("totPay").Value
        End If
        ' END to update the Payment Start for HTD,YTD   in contact 

        Str_SQL = "UPDATE Results_Contacts SET InvYTDBilled =" & Dbl_ClientYTDBilled.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", InvHTDBilled = " & Dbl_ClientHTDBilled.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", INVYTDPAID=" & Dbl_ClientYTDPay.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", INVHTDPAID=" & Dbl_ClientHTDPay.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", InvBalanceDue = " & (Dbl_ClientHTDBilled - Dbl_ClientHTDPay).ToString(System.Globalization.CultureInfo.InvariantCulture) & "  WHERE ContactID = " & CLng(r_arsValues("ContactID").Value) ''New Chg
        ' InvBalanceDue is all-time billed less all-time paid. The year-to-date figures do not
        ' affect it.
        Program.CommonDB.ExecuteSQL(Str_SQL)
        'SOP-31015:This fragment is added for creating the link b/w the Sales order created in offline order module and the Invoice
        Dim InvoiceId As Object
        Dim SalesOrderID As Integer
        InvoiceId = Nothing

        If r_arsValues.fields.Contains("FromSalesOrdersDetailID") Then
            If r_arsValues.fields("FromSalesOrdersDetailID").value > 0 Then
                ''SOP-31015:This fradular added for updating the Sales Order when creating the Invoice based on the offline order
                Str_SQL = "UPDATE Results_SalesOrdersDetail SET QtyInvoiced = QtyInvoiced + " & CDbl(r_arsValues.fields("QtyOrdered").value - SWUtilities.NumericCheck(r_arsValues.fields("Dbl_OldQtyOrdered").value))
                Str_SQL = Str_SQL & " WHERE SalesOrdersDetailID = " & CLng(r_arsValues.fields("FromSalesOrdersDetailID").value)
                Program.CommonDB.ExecuteSQL(Str_SQL)
                Str_SQL = "Select SalesOrderID from Results_SalesOrdersDetail "
                Str_SQL = Str_SQL & " WHERE SalesOrdersDetailID = " & CLng(r_arsValues.fields("FromSalesOrdersDetailID").value)
                Program.CommonDB.OpenSQL(Str_SQL, InvoiceId)
                If IsArray(InvoiceId) Then
                    ' InvoiceId is reused to hold the query results: first the sales order ID,
                    ' then the count of open lines.
                    SalesOrderID = InvoiceId(0, 0)
                    ' Lines still invoiced below their ordered quantity keep the order open. A
                    ' count of zero sets OpenSalesOrder to "N", any other count to "Y".
                    Str_SQL = "Select Count(*) from Results_SalesOrdersDetail Where SalesOrderID = " & SalesOrderID
                    Str_SQL = Str_SQL & " AND QtyInvoiced < QtyOrdered "
                    Program.CommonDB.OpenSQL(Str_SQL, InvoiceId)
                    Str_SQL = "Update Results_SalesOrders Set OpenSalesOrder = " & WinAPIUtilities.SQLString(IIf(InvoiceId(0, 0) = 0, "N", "Y"))
                    Str_SQL = Str_SQL & " Where SalesOrderID = " & SalesOrderID
                    Program.CommonDB.ExecuteSQL(Str_SQL)
                End If
            End If
        End If

        ''   END:     SOP-31015
    End Sub

    Public Sub SaveQuotesDetail(ByRef r_arsValues As Object, ByVal V_strActivity As String, Optional ByVal blnIsMobile As Boolean = False)

        ' This recalculates the quote header's TaxAmount, TaxableAmount and QuoteAmount from all
        ' of its lines.
        Dim v_strSQLString As String
        Dim v_dblOldTotalPrice As Double = 0
        Dim v_dblOldTaxAmount As Double = 0
        Dim v_arrAux As New Arrayset

        If Not blnIsMobile Then
            v_dblOldTotalPrice = System.Math.Round(CDbl(r_arsValues("TotalPrice").value - SWUtilities.NumericCheck(r_arsValues("Dbl_OldTotalPrice").value)), 2)
            v_dblOldTaxAmount = System.Math.Round(CDbl(r_arsValues("TaxAmount").value - SWUtilities.NumericCheck(r_arsValues("Dbl_OldTaxAmount").value)), 2)
        End If

        Dim v_dblTaxableAmount As Double = 0
        Dim v_dblTaxAmount As Double = 0
        Dim v_dblQuoteAmount As Double = 0

        ' These sums already include the line being saved, because AddDetailLineItemToQuote
        ' inserts the row before calling this. Only lines with Taxable = 'Y' count towards
        ' TaxableAmount and TaxAmount.
        v_strSQLString = "SELECT Sum(TotalPrice) As TaxableAmount,Sum(TaxAmount) as TaxAmount FROM Results_QuotesDetail WHERE QuoteID = " & CLng(r_arsValues("QuoteID").Value) & " AND Taxable = 'Y'"
        If (Program.CommonDB.OpenArraySet(v_strSQLString, v_arrAux)) Then
            If (Not v_arrAux.IsEmptySet) Then
                v_dblTaxableAmount = CDbl(v_arrAux.Fields("TaxableAmount").Value)
                v_dblTaxAmount = CDbl(v_arrAux.Fields("TaxAmount").Value)
            End If
        End If

        ' QuoteAmount covers every line, taxable or not, as TotalPrice plus TaxAmount.
        v_strSQLString = "SELECT (Sum(TotalPrice)+Sum(TaxAmount)) As TaxableAmount FROM Results_QuotesDetail WHERE QuoteID = " & CLng(r_arsValues("QuoteID").Value)
        If (Program.CommonDB.OpenArraySet(v_strSQLString, v_arrAux)) Then
            If (Not v_arrAux.IsEmptySet) Then
                v_dblQuoteAmount = CDbl(v_arrAux.Fields("TaxableAmount").Value)
            End If
        End If

        ' if line removed is taxable..
        If (V_strActivity = "DEL") Then
            v_strSQLString = "SELECT TotalPrice As TaxableAmount,TaxAmount as TaxAmount,Taxable FROM Results_QuotesDetail WHERE QuotesDetailID = " & CLng(r_arsValues("QuotesDetailID").Value)
            If (Program.CommonDB.OpenArraySet(v_strSQLString, v_arrAux)) Then
                If (Not v_arrAux.IsEmptySet) Then
                    If (v_arrAux.Fields("Taxable").Value).Equals("Y") Then
                        v_dblTaxableAmount = v_dblTaxableAmount - CDbl(v_arrAux.Fields("TaxableAmount").Value)
                        v_dblTaxAmount = v_dblTaxAmount - CDbl(v_arrAux.Fields("TaxAmount").Value)
                        v_dblQuoteAmount = v_dblQuoteAmount - CDbl(v_arrAux.Fields("TaxableAmount").Value) - CDbl(v_arrAux.Fields("TaxAmount").Value)
                    Else
                        v_dblQuoteAmount = v_dblQuoteAmount - CDbl(v_arrAux.Fields("TaxableAmount").Value)
                    End If
                End If
            End If
        End If

        ' The header totals are overwritten from the recalculated sums rather than adjusted. The
        ' result of ExecuteSQL is not checked.
        v_strSQLString = "UPDATE Results_Quotes SET TaxAmount =" & v_dblTaxAmount & ", TaxableAmount = " & v_dblTaxableAmount & ", QuoteAmount =" & v_dblQuoteAmount & " WHERE QuoteID = " & CLng(r_arsValues("QuoteID").value)
        Program.CommonDB.ExecuteSQL(v_strSQLString)

    End Sub

    Public Sub SaveSalesOrdersDetail(ByRef r_arsValues As Object, ByVal V_strActivity As String)
        Dim V_strSQL As String
        Dim V_arsTemp As Arrayset
        Dim varTotalAmount As Double
        Dim varTotalTaxAmount As Double
        Dim varTotalTaxableAmount As Double
        Dim V_strOSO As String

        V_strSQL = "Select Count(*) from Results_SalesOrdersDetail where " & _
            " SalesOrderID = " & r_arsValues.Fields("SalesOrderID").Value & " AND " & _
            "QtyOrdered > QtyInvoiced "
        If V_strActivity = "DEL" Then
            ' A line being deleted must not keep the order open, so it is left out of the count of
            ' lines with quantity still to invoice.
            V_strSQL = V_strSQL & " AND SalesOrdersDetailID <> " & r_arsValues.Fields("SalesOrdersDetailID").Value
        End If

        V_arsTemp = Nothing
        Program.CommonDB.OpenArraySet(V_strSQL, V_arsTemp)
        ' OpenSalesOrder is 'Y' while at least one remaining line has QtyOrdered greater than
        ' QtyInvoiced.
        V_strOSO = IIf(V_arsTemp.Fields.Item(1).value = 0, "N", "Y")

        Dim V_arsValues As New Arrayset
        varTotalAmount = 0
        varTotalTaxAmount = 0
        varTotalTaxableAmount = 0
        V_strSQL = "SELECT Sum(TotalPrice) As TaxableAmount,Sum(TaxAmount) as TaxAmount FROM Results_SalesOrdersDetail WHERE SalesOrderID = " & r_arsValues("SalesOrderID").Value & " AND Taxable = 'Y'"
        If Program.CommonDB.OpenArraySet(V_strSQL, V_arsValues) Then
            If Not V_arsValues.IsEmptySet Then
                varTotalTaxableAmount = V_arsValues.Fields("TaxableAmount").Value
                varTotalTaxAmount = V_arsValues.Fields("TaxAmount").Value
            End If
        End If

        ' The total covers every line, taxable or not, e.g. a taxable 100.00 line with 8.00 tax
        ' plus a non-taxable 50.00 line gives 158.00.
        V_strSQL = "SELECT (Sum(TotalPrice)+Sum(TaxAmount)) As TaxableAmount FROM Results_SalesOrdersDetail WHERE SalesOrderID = " & r_arsValues("SalesOrderID").Value
        If Program.CommonDB.OpenArraySet(V_strSQL, V_arsValues) Then
            If (Not V_arsValues.IsEmptySet) Then
                varTotalAmount = V_arsValues.Fields("TaxableAmount").Value
            End If
        End If

        If V_strActivity = "DEL" Then
            V_strSQL = "SELECT TotalPrice As TaxableAmount, TaxAmount as TaxAmount, Taxable FROM Results_SalesOrdersDetail WHERE " & _
                "SalesOrdersDetailID = " & r_arsValues.Fields("SalesOrdersDetailID").Value
            If Program.CommonDB.OpenArraySet(V_strSQL, V_arsValues) Then
                If (Not V_arsValues.IsEmptySet) Then
                    If (V_arsValues.Fields("Taxable").Value).Equals("Y") Then
                        varTotalTaxableAmount -= V_arsValues.Fields("TaxableAmount").Value
                        varTotalTaxAmount -= V_arsValues.Fields("TaxAmount").Value
                        ' A deleted taxable line removes both its price and its tax from the
                        ' total; a non-taxable line removes only its price.
                        varTotalAmount = varTotalAmount - V_arsValues.Fields("TaxableAmount").Value - V_arsValues.Fields("TaxAmount").Value
                    Else
                        varTotalAmount -= V_arsValues.Fields("TaxableAmount").Value
                    End If
                End If
            End If
        End If

        V_strSQL = "UPDATE Results_SalesOrders SET " & _
        "TaxAmount =" & Convert.ToString(varTotalTaxAmount) & _
        ", TaxableAmount = " & Convert.ToString(varTotalTaxableAmount) & _
        ", TotalAmount = " & Convert.ToString(varTotalAmount) & _
        ", BalanceDueAmount = " & Convert.ToString(varTotalAmount) & " - PaymentAmount " & _
        ", TotalWeight = *TotalWeightCalc* " & _
        ", OpenSalesOrder = '" & V_strOSO & "', " & _
        "UpdatedBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & _
        "UpdatedOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now(), Now()) & " WHERE " & _
        "SalesOrderID = " & r_arsValues.Fields("SalesOrderID").Value


        ' The weight is summed by the database inside the same UPDATE rather than read in a
        ' separate query first.
        V_strSQL = Replace(V_strSQL, "*TotalWeightCalc*", "(select sum(TotalWeight) from Results_SalesOrdersDetail Where SalesOrderID = " & r_arsValues.Fields("SalesOrderID").Value & ") ")
        Program.CommonDB.ExecuteSQL(V_strSQL)

    End Sub

    Public Sub SavePurchaseOrdersDetail(ByRef r_arsValues As Object, ByVal V_strActivity As String)
        Dim V_strSQL As String
        Dim varSQLVal As Double
        Dim varTaxSQLVal, varTaxSQLOld As Double
        Dim V_arsTemp As Arrayset

        ' This is the change in this line's price, e.g. new 120.00 against old 100.00 gives 20.00,
        ' which is added to the order total.
        varSQLVal = Math.Round(r_arsValues.Fields("TotalPrice").Value - SWUtilities.NumericCheck(r_arsValues.Fields("Dbl_OldTotalPrice").Value), 2)
        varTaxSQLVal = 0

        V_strSQL = "SELECT Sum(TotalPrice) As SumTaxableAmount, " + _
                                "Sum(TaxAmount) as SumTaxAmount FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = " & _
            r_arsValues.Fields("PurchaseOrderID").Value & " AND Taxable = 'Y'"

        If Program.CommonDB.OpenArraySet(V_strSQL, V_arsTemp) Then
            If Not V_arsTemp.IsEmptySet Then
                varTaxSQLVal = CDbl(SWUtilities.NumericCheck(V_arsTemp.Fields("SumTaxableAmount").Value))
                varTaxSQLOld = CDbl(SWUtilities.NumericCheck(V_arsTemp.Fields("SumTaxAmount").Value))
            End If
        End If
        ' On delete the line is still in the table, so it is included in the sums above; its price
        ' and tax are taken off so the header reflects the order without it.
        If V_strActivity = "DEL" Then

            V_strSQL = "SELECT TotalPrice As TaxableAmount, TaxAmount FROM Results_PurchaseOrdersDetail WHERE " + _
                                    "OrdersDetailID = " & _
                r_arsValues.Fields("OrdersDetailID").Value & " AND Taxable = 'Y'"

            If Program.CommonDB.OpenArraySet(V_strSQL, V_arsTemp) Then
                If Not V_arsTemp.IsEmptySet Then
                    varTaxSQLVal -= V_arsTemp.Fields("TaxableAmount").Value
                    varTaxSQLOld -= V_arsTemp.Fields("TaxAmount").Value
                End If
            End If
        End If
        ' Tax is rounded to cents before it is written into the SQL text.
        varTaxSQLOld = Math.Round(varTaxSQLOld, 2)


        V_strSQL = "UPDATE Results_PurchaseOrders SET " + _
        "TaxAmount = " & varTaxSQLOld & _
        ", TaxableAmount = " & varTaxSQLVal & _
        ", TotalAmount = TotalAmount - TaxAmount + " & (varSQLVal + varTaxSQLOld) & _
        ", BalanceDueAmount = BalanceDueAmount - TaxAmount + " & (varSQLVal + varTaxSQLOld) & _
        " WHERE PurchaseOrderID = " & r_arsValues.Fields("PurchaseOrderID").Value

        Program.CommonDB.ExecuteSQL(V_strSQL)

    End Sub

    Public Sub SavePayments(ByRef R_objSW As Object, ByVal V_strActivity As String)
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
        ' R_dblInvTotalYTDBilled holds the total billed across all years, not just this year. It
        ' is later used for InvHTDBilled and the balance due.
        Dim R_dblInvTotalYTDPaid As Double, R_dblInvYTDBilled As Double, R_dblInvTotalYTDBilled As Double, R_dblInvTotalHTDPaid As Double
        R_dblInvTotalYTDPaid = 0 : R_dblInvYTDBilled = 0 : R_dblInvTotalYTDBilled = 0 : R_dblInvTotalHTDPaid = 0

        ' Declare Recordsets
        Dim R_objOrderTotal As New Arrayset

        ' Only new or copied payments become the contact's last payment; edits leave it as it is.
        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then 'Update Payment ID
            R_strSQL = "UPDATE Results_Contacts SET InvLastPaymentAdded = " & SQLId(R_objSW.Fields("Paymentid").Value) _
                & " WHERE ContactID = " & SQLId(R_objSW.Fields("ContactID").Value)
            Program.CommonDB.ExecuteSQL(R_strSQL)
        End If
        '++ Update Stock
        If Len(Trim(R_objSW.Fields("ProductCode").Value)) > 0 Or Len(Trim(R_objSW.Fields("Str_OldProductCode").Value)) > 0 Then '++ We have a product code..
            '++ Check if the product code has been changed 
            If Not (Trim(R_objSW.Fields("ProductCode").Value).Equals(Trim(R_objSW.Fields("Str_OldProductCode").Value))) Then
                ' Each payment counts as one unit sold. QtyOnHand changes only when the product
                ' tracks quantity ("Y").
                If Len(Trim(R_objSW.Fields("ProductCode").Value)) > 0 Then
                    R_strSQL = "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate + 1" _
                        & IIf(R_objSW.Fields("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand - 1", "") _
                        & ", SoldLastDate = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now(), Nothing) _
                        & " WHERE ProductCode = '" & SWUtilities.ApostropheConvert(R_objSW.Fields("ProductCode").Value) & "'"
                    '++ Update ..
                    Program.CommonDB.ExecuteSQL(R_strSQL)
                End If


                '++ Check if the Old Stock Code has been filled
                If Len(Trim(R_objSW.Fields("Str_OldProductCode").Value)) > 0 Then

                    ' This reverses the unit counted against the previous product, so moving a
                    ' payment between products keeps both counts right.
                    R_strSQL = "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate - 1" _
                            & IIf(R_objSW.Fields("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand + 1", "") _
                            & " WHERE ProductCode = '" & SWUtilities.ApostropheConvert(R_objSW.Fields("Str_OldProductCode").Value) & "'"
                    '++ Update ..
                    Program.CommonDB.ExecuteSQL(R_strSQL)
                End If
            End If
        End If

        '++ Calculate Invoice Totals
        R_strSQL = "select sum(Paymentamount) as totPay from results_payments where contactID=" & SQLId(R_objSW.Fields("contactID").Value)
        Program.CommonDB.OpenArraySet(R_strSQL, R_objOrderTotal)
        ' If no rows come back, the total stays 0.
        If Not R_objOrderTotal.IsEmptySet Then R_dblInvTotalHTDPaid = R_objOrderTotal.Fields("totPay").Value(-1)

        '++ Update Order total paid
        If R_objSW.Fields("InvoiceID").Value > 0 Then
            ' The paid amount is summed again from all of the invoice's payments rather than
            ' adjusted, so repeated saves stay correct. For example, an invoice of 500 with
            ' payments of 200 and 100 gives PaymentAmount 300 and BalanceDueAmount 200.
            Dim R_dblOrderPaid As Double = 0
            R_strSQL = "select sum(Paymentamount) as totPay from results_payments where invoiceID=" & SQLId(R_objSW.Fields("InvoiceID").Value)
            Program.CommonDB.OpenArraySet(R_strSQL, R_objOrderTotal)
            If Not R_objOrderTotal.IsEmptySet Then R_dblOrderPaid = R_objOrderTotal.Fields("totPay").Value(-1)
            R_strSQL = "UPDATE Results_Orders SET PaymentAmount =" & R_dblOrderPaid.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " _
                & "BalanceDueAmount = Invoiceamount - " & R_dblOrderPaid.ToString(System.Globalization.CultureInfo.InvariantCulture) _
                & " WHERE InvoiceID = " & SQLId(R_objSW.Fields("InvoiceID").Value)
            Program.CommonDB.ExecuteSQL(R_strSQL)
        End If

        R_strSQL = "select sum(Invoiceamount) as InvHTDBilled  from results_orders where contactID=" & SQLId(R_objSW.Fields("contactID").Value)
        Program.CommonDB.OpenArraySet(R_strSQL, R_objOrderTotal)
        If Not R_objOrderTotal.IsEmptySet Then R_dblInvTotalYTDBilled = R_objOrderTotal.Fields("InvHtdbilled").Value(-1)
        Dim R_strYear As String
        ' Access takes Now directly, while other databases need the ODBC escape. Either way, the
        ' year comes from the database's clock.
        If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            R_strYear = "Year(Now)"
        Else
            R_strYear = "Year({fn Now()})"
        End If

        R_strSQL = "select sum(Invoiceamount) as InvHtdbilled from results_orders where Year(Invoicedate)=" & R_strYear & " and contactID=" & SQLId(R_objSW.Fields("contactID").Value)
        Program.CommonDB.OpenArraySet(R_strSQL, R_objOrderTotal)
        If Not R_objOrderTotal.IsEmptySet Then R_dblInvYTDBilled = R_objOrderTotal.Fields("InvHtdbilled").Value(-1)

        R_strSQL = "select sum(paymentamount) as totpay  from results_Payments where year(Paymentdate)=" & R_strYear & " and contactID=" & SQLId(R_objSW.Fields("contactID").Value)
        Program.CommonDB.OpenArraySet(R_strSQL, R_objOrderTotal)
        If Not R_objOrderTotal.IsEmptySet Then R_dblInvTotalYTDPaid = R_objOrderTotal.Fields("totPay").Value(-1)
        '++ Update Contact Totals
        R_strSQL = "UPDATE Results_Contacts SET InvYTDBilled =" & R_dblInvYTDBilled.ToString(System.Globalization.CultureInfo.InvariantCulture) _
            & ", InvHTDBilled = " & R_dblInvTotalYTDBilled.ToString(System.Globalization.CultureInfo.InvariantCulture) _
            & ", INVYTDPAID=" & R_dblInvTotalYTDPaid.ToString(System.Globalization.CultureInfo.InvariantCulture) _
            & ", INVHTDPAID=" & R_dblInvTotalHTDPaid.ToString(System.Globalization.CultureInfo.InvariantCulture) _
            & ", InvBalanceDue = " & (R_dblInvTotalYTDBilled - R_dblInvTotalHTDPaid).ToString(System.Globalization.CultureInfo.InvariantCulture) _
            & "  WHERE ContactID = " & SQLId(R_objSW.Fields("ContactID").Value)
        Program.CommonDB.ExecuteSQL(R_strSQL)

    End Sub

    Public Sub SaveActivities(ByRef R_objSW As Object, ByVal V_strActivity As String, Optional ByVal v_intTableNumber As Short = 0)

        Dim V_strTempSQL As String = ""
        Dim V_arsTemp As New Arrayset
        Dim V_arsTest As Arrayset

        If R_objSW("RecurrenceID").Value > 0 Then

            ' Access needs the UPDATE ... INNER JOIN ... SET form; other engines take UPDATE ...
            ' FROM. Both copy the saved activity (c) onto every other occurrence (o) of the same
            ' recurrence and leave c itself unchanged.
            If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                V_strTempSQL = "UPDATE Results_Activities c INNER JOIN Results_Activities o ON (c.RecurrenceID = o.RecurrenceID AND c.ActivityID <> o.ActivityID) " & _
                "SET o.ContactID = c.ContactID, o.AssociateID = c.AssociateID, o.ActivityType = c.ActivityType, o.Description = c.Description, " & _
                        "o.Priority = c.Priority, o.ShowInCalendar = c.ShowInCalendar, o.BillableActivity = c.BillableActivity, o.AssignedTo = c.AssignedTo, " & _
                        "o.Private = c.Private, o.AlarmIsSet = c.AlarmIsSet, o.AlarmRemindBefore = c.AlarmRemindBefore, o.Notes = c.Notes, " & _
                        "o.UpdatedBy = c.UpdatedBy, o.UpdatedOn = c.UpdatedOn, o.DocumentID = c.DocumentID, " & _
                        "o.Completed = c.Completed, o.ProductCode = c.ProductCode, o.BillQuantity = c.BillQuantity " & _
                        "WHERE c.RecurrenceID > 0 AND c.ActivityID = " & R_objSW("ActivityID").Value
            Else
                V_strTempSQL = "UPDATE o SET o.ContactID = c.ContactID, o.AssociateID = c.AssociateID, o.ActivityType = c.ActivityType, o.Description = c.Description, " & _
                                "o.Priority = c.Priority, o.ShowInCalendar = c.ShowInCalendar, o.BillableActivity = c.BillableActivity, o.AssignedTo = c.AssignedTo, " & _
                                "o.Private = c.Private, o.AlarmIsSet = c.AlarmIsSet, o.AlarmRemindBefore = c.AlarmRemindBefore, o.Notes = c.Notes, " & _
                                "o.UpdatedBy = c.UpdatedBy, o.UpdatedOn = c.UpdatedOn, o.DocumentID = c.DocumentID, " & _
                                "o.Completed = c.Completed, o.ProductCode = c.ProductCode, o.BillQuantity = c.BillQuantity " & _
                                "FROM Results_Activities c INNER JOIN Results_Activities o ON (c.RecurrenceID = o.RecurrenceID AND c.ActivityID <> o.ActivityID) " & _
                                "WHERE c.RecurrenceID > 0 AND c.ActivityID = " & R_objSW("ActivityID").Value
            End If

            Program.CommonDB.ExecuteSQL(V_strTempSQL)

            If R_objSW("Completed").Value = "Y" Then
                V_arsTest = New Arrayset
                V_strTempSQL = "SELECT EventID FROM Lookup_ActivityTypes WHERE Code = '" & SWUtilities.ApostropheConvert(R_objSW("ActivityType").Value) & "'"
                If Program.CommonDB.OpenArraySet(V_strTempSQL, V_arsTest) Then
                    If Not V_arsTest.IsEmptySet Then
                        ' An EventID of 0 means the activity type has no follow-up event.
                        If SWUtilities.NumericCheck(V_arsTest.Fields("EventID").Value) <> 0 Then
                            Dim V_arsSql As New Arrayset
                            V_strTempSQL = "Select ActivityID From Results_Activities Where RecurrenceID = " & R_objSW("RecurrenceID").Value & " And ActivityID <> " & R_objSW("ActivityID").Value
                            If Program.CommonDB.OpenArraySet(V_strTempSQL, V_arsSql) Then
                                If Not V_arsSql.IsEmptySet Then
                                    While Not V_arsSql.EOF
                                        ' Each other occurrence gets the event with its own
                                        ' ActivityID but with the saved activity's contact, notes,
                                        ' document and category. The saved activity itself is not
                                        ' in this list.
                                        ExecuteAutoEvent(V_arsTest.Fields("EventID").Value, R_objSW("ContactID").Value, False, R_objSW("Notes").Value, R_objSW("DocumentID").Value, V_arsSql.Fields("ActivityID").Value, R_objSW("CategoryCode").Value)
                                        V_arsSql.MoveNext()
                                    End While
                                End If
                            End If
                            V_arsSql = Nothing
                        End If
                        V_arsTest = Nothing
                    End If
                End If
            End If

            ' Cleared so the final ExecuteSQL below does not run the recurrence update a second
            ' time when the delete branch builds no statement, which happens when the activity is
            ' already billed.
            V_strTempSQL = ""
        End If

        ' On delete of an unbilled activity, only its own quantity is subtracted. Every other save
        ' recomputes QtyUnbilled as the sum over all unbilled activities for the product.
        If V_strActivity = "DEL" Then
            If R_objSW("BilledInvoiceID").Value = 0 Then
                V_strTempSQL = "UPDATE Results_Products SET Results_Products.QtyUnbilled = " & _
                "( Results_Products.QtyUnbilled - " & R_objSW("BillQuantity").Value & ")" & _
                " WHERE ProductCode = '" & SWUtilities.ApostropheConvert(R_objSW("ProductCode").Value) & "'"
            End If
        Else
            V_strTempSQL = "SELECT Sum(RA.BillQuantity) As SumOfBill " & _
                            "FROM Results_Activities RA WHERE RA.ProductCode = '" & SWUtilities.ApostropheConvert(R_objSW("ProductCode").Value) & "' " & _
                            "AND RA.BilledInvoiceID = 0"
            If Program.CommonDB.OpenArraySet(V_strTempSQL, V_arsTemp) Then
                If Not V_arsTemp.IsEmptySet Then
                    V_strTempSQL = "UPDATE Results_Products SET Results_Products.QtyUnbilled = " & V_arsTemp.Fields("SumOfBill").Value & " WHERE " & _
                     "ProductCode = '" & SWUtilities.ApostropheConvert(R_objSW("ProductCode").Value) & "'"
                    Program.CommonDB.ExecuteSQL(V_strTempSQL)
                End If
            End If
        End If

        If V_strTempSQL <> "" Then
            Program.CommonDB.ExecuteSQL(V_strTempSQL)
        End If

    End Sub

    Private Function SQLId(ByVal V_objValue As Object) As String
        Dim R_lngValue As Integer = 0
        Long.TryParse(Trim(Convert.ToString(V_objValue)), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, R_lngValue)
        Return R_lngValue.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub RecalcQuotes(ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String, Optional ByVal v_lngTableNumber As Integer = 0, Optional ByRef l_ContactID As Integer = 0)
        ' Recalculates the quote screen. A full check refreshes the address labels, lock state and
        ' invoice-conversion note, while a single-column change only touches the fields tied to
        ' that column.
        Dim rsContact As CommonDBLayer.Arrayset
        Dim strSQL As String = ""

        rsContact = Nothing

        If V_blnCheckAll Then
            If R_objSW.Fields("ContactID").Value > 0 Then
                ' The bill-to and ship-to associates are cleared before BeforeNewQuote runs. They
                ' are cleared only when the contact changed on a new quote, so the labels below
                ' fall back to that contact's address.
                If (V_strActivity = "ADD" Or V_strActivity = "NEW") And R_objSW.Fields("ContactID").Changed Then
                    R_objSW.Fields("BillToAssociateID").Value = 0
                    R_objSW.Fields("BillToAssociateID").Changed = True
                    R_objSW.Fields("ShipToAssociateID").Value = 0
                    R_objSW.Fields("ShipToAssociateID").Changed = True
                    BeforeNewQuote(v_lngTableNumber, R_objSW, False)
                End If

                ' With no associate chosen, both address labels show the contact's own full
                ' address.
                If R_objSW.Fields("BillToAssociateID").Value > 0 Then
                    R_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("BillToAssociateID").Value)
                Else
                    R_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").Value)
                End If

                If R_objSW.Fields("ShipToAssociateID").Value > 0 Then
                    R_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("ShipToAssociateID").Value)
                Else
                    R_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").Value)
                End If
            Else
                R_objSW.Fields("Lbl_ShipTo_Info").Value = " "
                R_objSW.Fields("Lbl_BillTo_Info").Value = " "
            End If
            R_objSW.Fields("Lbl_ShipTo_Info").Changed = True
            R_objSW.Fields("Lbl_BillTo_Info").Changed = True

            If V_strActivity = "ADD" Or V_strActivity = "NEW" Then
                ' On ADD or NEW the contact stays editable even when one is already set, unlike on
                ' other activities.
                R_objSW.Fields("ContactID").Enabled = True
            Else
                R_objSW.Fields("ContactID").Enabled = (R_objSW.Fields("ContactID").Value = 0)
            End If
            R_objSW.Fields("ContactID").Changed = True

            If R_objSW.Fields("ConvertedToInvoiceID").Value > 0 Then
                R_objSW.Fields("LBL_CONVERTEDTOINVOICE").Value = "Converted To Invoice # " & CStr(R_objSW.Fields("ConvertedToInvoiceID").Value) & vbCrLf & "On: " & R_objSW.Fields("ConvertedToInvoiceOn").Value & "  By: " & R_objSW.Fields("ConvertedToInvoiceBy").Value
            Else
                R_objSW.Fields("LBL_CONVERTEDTOINVOICE").Value = " "
            End If
            R_objSW.Fields("LBL_CONVERTEDTOINVOICE").Changed = True
        Else
            Select Case V_strColumnName
                Case "CONTACTID"
                    ' l_ContactID is ByRef, so the newly chosen contact goes back to the caller.
                    ' CInt throws if the value is outside the Integer range.
                    l_ContactID = CInt(R_objSW.Fields("ContactID").Value)
                    R_objSW.Fields("BillToAssociateID").Value = 0
                    R_objSW.Fields("BillToAssociateID").Changed = True
                    R_objSW.Fields("ShipToAssociateID").Value = 0
                    R_objSW.Fields("ShipToAssociateID").Changed = True

                    If R_objSW.Fields("ContactID").Value > 0 Then
                        strSQL = "SELECT InvTerm, InvDiscountRate, InvTaxRate, ContactSalesRep FROM Results_Contacts WHERE ContactID = " & CLng(R_objSW.Fields("ContactID").Value)
                        If Program.CommonDB.OpenArraySet(strSQL, rsContact) AndAlso Not rsContact.IsEmptySet() Then
                            If Len(Trim(R_objSW.Fields("Term").Value)) = 0 Then
                                R_objSW.Fields("Term").Value = rsContact.Fields("InvTerm").Value(-1)
                                R_objSW.Fields("Term").Changed = True
                            End If
                            ' Tax and discount rates are always overwritten from the contact. Term
                            ' and SalesRep are filled only when blank, so values already entered
                            ' are kept.
                            R_objSW.Fields("TaxRate").Value = rsContact.Fields("InvTaxRate").Value(-1)
                            R_objSW.Fields("TaxRate").Changed = True
                            R_objSW.Fields("discountrate").Value = rsContact.Fields("InvDiscountRate").Value(-1)
                            R_objSW.Fields("discountrate").Changed = True
                            If Len(Trim(R_objSW.Fields("SalesRep").Value)) = 0 Then
                                R_objSW.Fields("SalesRep").Value = rsContact.Fields("ContactSalesRep").Value(-1)
                                R_objSW.Fields("SalesRep").Changed = True
                            End If
                        End If
                    End If

                Case "SHIPTOASSOCIATEID"
                    R_objSW.Fields("ShipTOASSOCIATEID").Changed = True
                    If R_objSW.Fields("SHIPTOASSOCIATEID").Value > 0 Then
                        R_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("ShipToAssociateID").Value)
                        R_objSW.Fields("Lbl_ShipTo_Info").Changed = True
                    Else
                        R_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").Value)
                        R_objSW.Fields("Lbl_ShipTo_Info").Changed = True
                    End If

                Case "BILLTOASSOCIATEID"
                    R_objSW.Fields("BillToAssociateID").Changed = True
                    If R_objSW.Fields("BillToAssociateID").Value > 0 Then
                        R_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("BillToAssociateID").Value)
                        R_objSW.Fields("Lbl_BillTo_Info").Changed = True
                    Else
                        R_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").Value)
                        R_objSW.Fields("Lbl_BillTo_Info").Changed = True
                    End If
            End Select
        End If

        ' This runs on every full check as well as when VALIDFOR itself changes.
        If V_blnCheckAll Or V_strColumnName = "VALIDFOR" Then
            ' VALIDTHRU is QUOTEDATE plus VALIDFOR whole days, keeping the time of day. For
            ' example, a VALIDFOR of 30 gives the date 30 days after the quote date, and a
            ' negative VALIDFOR gives an earlier date. A blank or non-numeric VALIDFOR, or an
            ' unparsable QUOTEDATE, makes the Convert calls throw.
            R_objSW.Fields("VALIDTHRU").Value = Convert.ToDateTime(R_objSW.Fields("QUOTEDATE").Value).AddDays(Convert.ToInt32(R_objSW.Fields("VALIDFOR").Value))
            R_objSW.Fields("VALIDTHRU").Changed = True
        End If
    End Sub

    Private Sub RecalcSalesOrders(ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String, Optional ByVal v_lngTableNumber As Integer = 0, Optional ByRef l_ContactID As Integer = 0)

        Dim strContactTerm As String = ""
        Dim rsInfo As New Arrayset
        Dim rsContactInfo As New Arrayset
        Dim rsContacts As Arrayset = Nothing

        If V_blnCheckAll Then
            If R_objSW.Fields("ContactID").value > 0 Then
                If (V_strActivity = "ADD" Or V_strActivity = "NEW") And R_objSW.Fields("ContactID").Changed Then
                    R_objSW.Fields("BillToAssociateID").value = 0
                    R_objSW.Fields("BillToAssociateID").Changed = True
                    R_objSW.Fields("ShipToAssociateID").value = 0
                    R_objSW.Fields("ShipToAssociateID").Changed = True
                End If
                If R_objSW.Fields("BillToAssociateID").value > 0 Then
                    R_objSW.Fields("Lbl_BillTo_Info").value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("BillToAssociateID").value)
                Else
                    R_objSW.Fields("Lbl_BillTo_Info").value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").value)
                End If
                If R_objSW.Fields("ShipToAssociateID").value > 0 Then
                    R_objSW.Fields("Lbl_ShipTo_Info").value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("ShipToAssociateID").value)
                Else
                    R_objSW.Fields("Lbl_ShipTo_Info").value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").value)
                End If
            Else
                R_objSW.Fields("Lbl_ShipTo_Info").value = " "
                R_objSW.Fields("Lbl_BillTo_Info").value = " "
            End If
            R_objSW.Fields("Lbl_ShipTo_Info").Changed = True
            R_objSW.Fields("Lbl_BillTo_Info").Changed = True

            If V_strActivity = "ADD" Or V_strActivity = "NEW" Then
                R_objSW.Fields("ContactID").Enabled = True
            Else
                R_objSW.Fields("ContactID").Enabled = (R_objSW.Fields("ContactID").value = 0)
            End If

            R_objSW.Fields("ContactID").Changed = True
        Else
            Select Case V_strColumnName
                Case "CONTACTID"
                    l_ContactID = CInt(R_objSW.Fields("ContactID").value)

                    'When changing contactid must change bill/shippto
                    'since those are associated with contactid
                    R_objSW.Fields("BillToAssociateID").value = 0
                    R_objSW.Fields("BillToAssociateID").Changed = True
                    R_objSW.Fields("ShipToAssociateID").value = 0
                    R_objSW.Fields("ShipToAssociateID").Changed = True

                    If R_objSW.Fields("ContactID").value > 0 Then
                        '   look up default tax rate & invoice term
                        strContactTerm = "SELECT InvTerm, " &
                                         "InvDiscountRate, " &
                                         "InvTaxRate, " &
                                         "ContactSalesRep " &
                                         "FROM Results_Contacts " &
                                         "WHERE ContactID = " & R_objSW.Fields("ContactID").value
                        If Program.CommonDB.OpenArraySet(strContactTerm, rsContacts) Then
                            If Not rsContacts.IsEmptySet Then
                                If Len(Trim(R_objSW.Fields("Term").value)) = 0 Then
                                    R_objSW.Fields("Term").value = rsContacts.Fields("InvTerm").Value(-1)
                                    R_objSW.Fields("Term").Changed = True
                                End If
                                R_objSW.Fields("TaxRate").value = rsContacts.Fields("InvTaxRate").Value(-1)
                                R_objSW.Fields("TaxRate").Changed = True
                                R_objSW.Fields("discountrate").value = rsContacts.Fields("InvDiscountRate").Value(-1)
                                R_objSW.Fields("discountrate").Changed = True
                                If Len(Trim(R_objSW.Fields("SalesRep").value)) = 0 Then
                                    R_objSW.Fields("SalesRep").value = rsContacts.Fields("ContactSalesRep").Value(-1)
                                    R_objSW.Fields("SalesRep").Changed = True
                                End If
                            End If
                        End If
                    End If

                Case "SHIPTOASSOCIATEID"
                    R_objSW.Fields("ShipTOASSOCIATEID").Changed = True
                    If R_objSW.Fields("SHIPTOASSOCIATEID").value > 0 Then
                        R_objSW.Fields("Lbl_ShipTo_Info").value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("ShipToAssociateID").value)
                        R_objSW.Fields("Lbl_ShipTo_Info").Changed = True
                    Else
                        R_objSW.Fields("Lbl_ShipTo_Info").value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").value)
                        R_objSW.Fields("Lbl_ShipTo_Info").Changed = True
                    End If

                Case "BILLTOASSOCIATEID"
                    R_objSW.Fields("BillToAssociateID").Changed = True
                    If R_objSW.Fields("BillToAssociateID").value > 0 Then
                        R_objSW.Fields("Lbl_BillTo_Info").value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("BillToAssociateID").value)
                        R_objSW.Fields("Lbl_BillTo_Info").Changed = True
                    Else
                        R_objSW.Fields("Lbl_BillTo_Info").value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").value)
                        R_objSW.Fields("Lbl_BillTo_Info").Changed = True
                    End If

            End Select
        End If
    End Sub


    Public Sub RecalcOrdersDetail(ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String, ByVal v_lngTableNumber As Integer)

        Dim v_strSQL As String = ""
        Dim V_objArr As New Arrayset
        Dim V_objarrFreightTax As New Arrayset
        Dim V_objArrInvoicesParent As New Arrayset
        Dim v_Arr As Arrayset
        Dim v_Sql As String = String.Empty
        ' Taxable can arrive as a number. Here 0 becomes "N" and any other number becomes "Y", so
        ' the "Y" tests below work. Non-numeric values are left as they are.
        If IsNumeric(R_objSW.Fields("Taxable").Value) Then
            If R_objSW.Fields("Taxable").Value = 0 Then
                R_objSW.Fields("Taxable").Value = "N"
            Else
                R_objSW.Fields("Taxable").Value = "Y"
            End If
        End If


        If (V_strActivity = "ADD" Or V_strActivity = "COPY" Or V_strActivity = "NEW" Or V_strActivity = "SHOWCOMBO" Or V_strActivity = "NOACT") And V_blnCheckAll Then
            'this section of code is run if we either 'load' the databuffers
            'with data from the Orders_Detail table or of we have just added
            'a new record to the orders detail table.

            R_objSW.Fields("Dbl_OldQtyOrdered").Value = 0
            ' On a new or freshly loaded line the old-value helper fields start from zero and "N".
            R_objSW.Fields("Dbl_OldQtyOrdered").Changed = True
            R_objSW.Fields("Dbl_OldTotalPrice").Value = 0.0
            R_objSW.Fields("Dbl_OldTotalPrice").Changed = True
            R_objSW.Fields("Str_OldTaxable").Value = "N"
            R_objSW.Fields("Str_OldTaxable").Changed = True
            R_objSW.Fields("Dbl_OldTaxAmount").Value = 0.0
            R_objSW.Fields("Dbl_OldTaxAmount").Changed = True
            R_objSW.Fields("Str_DescChgd").Value = "N"
            R_objSW.Fields("Str_DescChgd").Changed = True
            R_objSW.Fields("Dbl_QtyOnHand").Value = 0
            R_objSW.Fields("Dbl_QtyOnHand").Changed = True
        End If

        R_objSW.Fields("Dbl_OldQtyOrdered").Visible = False
        R_objSW.Fields("Dbl_OldQtyOrdered").Changed = True
        R_objSW.Fields("Dbl_OldTotalPrice").Visible = False
        R_objSW.Fields("Dbl_OldTotalPrice").Changed = True
        R_objSW.Fields("Str_OldTaxable").Visible = False
        R_objSW.Fields("Str_OldTaxable").Changed = True
        R_objSW.Fields("Dbl_OldTaxAmount").Visible = False
        R_objSW.Fields("Dbl_OldTaxAmount").Changed = True
        R_objSW.Fields("Str_DescChgd").Visible = False
        R_objSW.Fields("Str_DescChgd").Changed = True
        R_objSW.Fields("Dbl_QtyOnhand").Visible = True
        R_objSW.Fields("Dbl_QtyOnhand").Enabled = False
        R_objSW.Fields("Dbl_QtyOnhand").Changed = True
        R_objSW.Fields("Dbl_Weight").Visible = False
        R_objSW.Fields("Dbl_Weight").Changed = True
        R_objSW.Fields("Str_TrackQty").Visible = False
        R_objSW.Fields("Str_TrackQty").Changed = True
        R_objSW.Fields("Dbl_Cost").Visible = False
        R_objSW.Fields("Dbl_Cost").Changed = True
        R_objSW.Fields("Dbl_ProductPrice").Visible = True
        R_objSW.Fields("Dbl_ProductPrice").Enabled = False
        R_objSW.Fields("Dbl_ProductPrice").Changed = True


        If (V_strActivity = "LOAD" Or V_strActivity = "EDIT") And V_blnCheckAll Then
            'V_strActivity = "LOAD" occurs when we have just left the orders_detail
            'table and are going back to it.

            'V_strActivity = "EDIT" occurs when the screen is being prepared for
            'display.

            R_objSW.Fields("Dbl_OldQtyOrdered").Value = IIf(V_strActivity = "LOAD", R_objSW.Fields("QtyOrdered").Value, 0)
            R_objSW.Fields("Dbl_OldQtyOrdered").Changed = True
            R_objSW.Fields("Dbl_OldTotalPrice").Value = R_objSW.Fields("TotalPrice").Value
            R_objSW.Fields("Dbl_OldTotalPrice").Changed = True
            R_objSW.Fields("Str_OldTaxable").Value = R_objSW.Fields("Taxable").Value
            R_objSW.Fields("Str_OldTaxable").Changed = True
            R_objSW.Fields("Dbl_OldTaxAmount").Value = R_objSW.Fields("TaxAmount").Value
            R_objSW.Fields("Dbl_OldTaxAmount").Changed = True
            R_objSW.Fields("Str_DescChgd").Value = "N"
            R_objSW.Fields("Str_DescChgd").Changed = True
        End If


        'have they entered any inventory items.
        If Len(R_objSW.Fields("ProductCode").Value) > 0 Then
            ' Product helper values are refreshed on every call. Description and price are not
            ' overwritten here; only the description-changed flag is worked out.
            v_strSQL = "SELECT ProductDescription, Price, Cost, Weight, QtyOnHand, TrackQtyOnHand " & " FROM Results_Products WHERE ProductCode = '" & SWUtilities.ApostropheConvert(R_objSW.Fields("ProductCode").Value) & "'"
            If Program.CommonDB.OpenArraySet(v_strSQL, V_objArr) Then
                With V_objArr
                    ' An unknown product code leaves every field on the line as it was.
                    If Not .IsEmptySet Then
                        'If either the description has not been entered or the description
                        'has not been changed from the default item's description then
                        'flag the description as changed.
                        R_objSW.Fields("Str_DescChgd").Value = IIf(R_objSW.Fields("Description").Value = .Fields("ProductDescription").Value(-1) Or R_objSW.Fields("Description").Value = "", "N", "Y")
                        R_objSW.Fields("Str_DescChgd").Changed = True
                        R_objSW.Fields("Dbl_ProductPrice").Value = .Fields("Price").Value(-1)
                        R_objSW.Fields("Dbl_ProductPrice").Changed = True
                        R_objSW.Fields("Dbl_Cost").Value = .Fields("Cost").Value(-1)
                        R_objSW.Fields("Dbl_Cost").Changed = True
                        R_objSW.Fields("Dbl_Weight").Value = .Fields("Weight").Value(-1)
                        R_objSW.Fields("Dbl_Weight").Changed = True
                        R_objSW.Fields("Dbl_QtyOnHand").Value = .Fields("QtyOnHand").Value(-1)
                        R_objSW.Fields("Dbl_QtyOnHand").Changed = True
                        R_objSW.Fields("Str_TrackQty").Value = .Fields("TrackQtyOnHand").Value(-1)
                        R_objSW.Fields("Str_TrackQty").Changed = True
                    End If
                End With
            End If
        End If

        Dim v_Columnname As String

        If V_blnCheckAll = False Then
            ' The column name is upper cased so the cases below match whatever case the caller
            ' used.
            v_Columnname = UCase(V_strColumnName)
            Select Case v_Columnname
                Case "PRODUCTCODE"
                    'this section of code copies the default price and description to
                    'the detail area from the products table.

                    'if the product code has been entered then
                    If Len(Trim(R_objSW.Fields("ProductCode").Value)) > 0 Then
                        v_strSQL = "SELECT ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, QtyOnHand, TrackQtyOnHand, Service, ProductInformation "
                        ' The VATCode column is selected only when CFG_COUNTRY is "UK".
                        If Program.Sys.Value("CFG_COUNTRY").ToString.Equals("UK") = True Then
                            v_strSQL &= ", VATCode "
                        End If
                        v_strSQL &= " FROM Results_Products WHERE ProductCode = '" & SWUtilities.ApostropheConvert(R_objSW.Fields("ProductCode").Value) & "'"
                        If Program.CommonDB.OpenArraySet(v_strSQL, V_objArr) Then
                            With V_objArr
                                If Not .IsEmptySet Then
                                    R_objSW.Fields("Description").Value = .Fields("ProductDescription").Value(-1)
                                    R_objSW.Fields("Description").Changed = True

                                    ' The discount already on the line is applied to the new
                                    ' product's price, rounded to 4 places. With a price of 20 and
                                    ' a rate of 12.5 the unit price is 17.5.
                                    R_objSW.Fields("UnitPrice").Value = Math.Round((.Fields("Price").Value(-1) - (.Fields("Price").Value(-1) * (R_objSW.Fields("DiscountRate").Value * 0.01))), 4)
                                    R_objSW.Fields("UnitPrice").Changed = True
                                    R_objSW.Fields("Dbl_ProductPrice").Value = .Fields("Price").Value(-1)
                                    R_objSW.Fields("Dbl_ProductPrice").Changed = True
                                    R_objSW.Fields("Dbl_Cost").Value = .Fields("Cost").Value(-1)
                                    R_objSW.Fields("Dbl_Cost").Changed = True
                                    ' CostAtPOS holds the product cost as it was when the product
                                    ' was chosen. It is hidden and disabled on every full check.
                                    R_objSW.Fields("CostAtPOS").Value = .Fields("Cost").Value(-1)
                                    R_objSW.Fields("CostAtPOS").Changed = True
                                    R_objSW.Fields("Taxable").Value = .Fields("Taxable").Value(-1)
                                    R_objSW.Fields("Taxable").Changed = True
                                    R_objSW.Fields("UnitOfMeasure").Value = .Fields("UnitOfMeasure").Value(-1)
                                    R_objSW.Fields("UnitOfMeasure").Changed = True
                                    R_objSW.Fields("Dbl_Weight").Value = .Fields("Weight").Value(-1)
                                    R_objSW.Fields("Dbl_Weight").Changed = True
                                    R_objSW.Fields("Dbl_QtyOnHand").Value = .Fields("QtyOnHand").Value(-1)
                                    R_objSW.Fields("Dbl_QtyOnHand").Changed = True
                                    R_objSW.Fields("Str_TrackQty").Value = .Fields("TrackQtyOnHand").Value(-1)
                                    R_objSW.Fields("Str_TrackQty").Changed = True

                                    ' Shipped and back ordered quantities are split differently
                                    ' depending on the product's track-quantity setting.
                                    If R_objSW.Fields("Str_TrackQty").Value = "Y" Then
                                        ' For tracked stock, ship what is on hand up to the
                                        ' ordered quantity and never below zero, and back order
                                        ' the rest. With 3 on hand and 5 ordered, 3 ship and 2 are
                                        ' back ordered; with -2 on hand, 0 ship and 5 are back
                                        ' ordered.
                                        R_objSW.Fields("QtyShipped").Value = Max(Min(SWUtilities.NumericCheck(R_objSW.Fields("Dbl_QtyOnHand").Value), R_objSW.Fields("QtyOrdered").Value), 0)
                                        R_objSW.Fields("QtyShipped").Changed = True
                                        R_objSW.Fields("QtyBackOrdered").Value = R_objSW.Fields("QtyOrdered").Value - R_objSW.Fields("QtyShipped").Value
                                        R_objSW.Fields("QtyBackOrdered").Changed = True
                                    Else
                                        ' For untracked stock the whole order ships and nothing is
                                        ' back ordered. A negative (return) quantity ships 0.
                                        R_objSW.Fields("QtyShipped").Value = Max(R_objSW.Fields("QtyOrdered").Value, 0)
                                        R_objSW.Fields("QtyShipped").Changed = True
                                        R_objSW.Fields("QtyBackOrdered").Value = 0
                                        R_objSW.Fields("QtyBackOrdered").Changed = True
                                    End If
                                End If
                            End With
                        End If
                    End If

                Case "QTYORDERED"

                    If R_objSW.Fields("Str_TrackQty").Value = "Y" Then
                        R_objSW.Fields("QtyShipped").Value = R_objSW.Fields("QtyOrdered").Value
                        R_objSW.Fields("QtyShipped").Changed = True
                        R_objSW.Fields("QtyBackOrdered").Value = R_objSW.Fields("QtyOrdered").Value
                        R_objSW.Fields("QtyBackOrdered").Changed = True
                    Else
                        R_objSW.Fields("QtyShipped").Value = Max(R_objSW.Fields("QtyOrdered").Value, 0)
                        R_objSW.Fields("QtyShipped").Changed = True
                        R_objSW.Fields("QtyBackOrdered").Value = R_objSW.Fields("QtyOrdered").Value
                        R_objSW.Fields("QtyBackOrdered").Changed = True
                    End If
                Case "QTYSHIPPED"
                    ' Shipped quantity may not exceed the ordered quantity in size, whichever sign
                    ' the order has. With -4 ordered, a shipped value of -6 becomes -4.
                    If (R_objSW.Fields("QtyShipped").Value > R_objSW.Fields("QtyOrdered").Value And R_objSW.Fields("QtyOrdered").Value > 0) Or (R_objSW.Fields("QtyShipped").Value < R_objSW.Fields("QtyOrdered").Value And R_objSW.Fields("QtyOrdered").Value < 0) Then
                        R_objSW.Fields("QtyShipped").Value = R_objSW.Fields("QtyOrdered").Value
                        R_objSW.Fields("QtyShipped").Changed = True
                    End If
                    ' A shipped quantity of the opposite sign to the order is reset to 0. With -4
                    ' ordered, a shipped value of 2 becomes 0.
                    If (R_objSW.Fields("QtyOrdered").Value > 0 And R_objSW.Fields("QtyShipped").Value < 0) Or (R_objSW.Fields("QtyOrdered").Value < 0 And R_objSW.Fields("QtyShipped").Value > 0) Then
                        R_objSW.Fields("QtyShipped").Value = 0
                        R_objSW.Fields("QtyShipped").Changed = True
                    End If


                    ' Only tracked items keep back ordered equal to ordered less shipped.
                    ' Untracked items leave the back ordered value as entered.
                    If R_objSW.Fields("Str_TrackQty").Value = "Y" Then
                        R_objSW.Fields("QtyBackOrdered").Value = R_objSW.Fields("QtyOrdered").Value - R_objSW.Fields("QtyShipped").Value
                        R_objSW.Fields("QtyBackOrdered").Changed = True
                    End If

                Case "QTYBACKORDERED"
                    ' Same clamping as for shipped quantity: back ordered must keep the order's
                    ' sign and may not be larger than the order.
                    If (R_objSW.Fields("QtyBackOrdered").Value > R_objSW.Fields("QtyOrdered").Value And R_objSW.Fields("QtyOrdered").Value > 0) Or (R_objSW.Fields("QtyBackOrdered").Value < R_objSW.Fields("QtyOrdered").Value And R_objSW.Fields("QtyOrdered").Value < 0) Then
                        'the back ordered quantity can not exceed the quantity ordered.

                        R_objSW.Fields("QtyBackOrdered").Value = R_objSW.Fields("QtyOrdered").Value
                        R_objSW.Fields("QtyBackOrdered").Changed = True
                    End If

                    If (R_objSW.Fields("QtyOrdered").Value > 0 And R_objSW.Fields("QtyBackOrdered").Value < 0) Or (R_objSW.Fields("QtyOrdered").Value < 0 And R_objSW.Fields("QtyBackOrdered").Value > 0) Then
                        R_objSW.Fields("QtyBackOrdered").Value = 0
                        R_objSW.Fields("QtyBackOrdered").Changed = True
                    End If

                    ' For tracked items the shipped quantity follows from the corrected back
                    ' order. With 5 ordered and 2 back ordered, 3 ship.
                    If R_objSW.Fields("Str_TrackQty").Value = "Y" Then
                        R_objSW.Fields("QtyShipped").Value = R_objSW.Fields("QtyOrdered").Value - R_objSW.Fields("QtyBackOrdered").Value
                        R_objSW.Fields("QtyShipped").Changed = True
                    End If


                Case "DISCOUNTRATE"
                    'works out price for line.
                    R_objSW.Fields("UnitPrice").Value = Math.Round((SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) - (SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) * (R_objSW.Fields("DiscountRate").Value * 0.01))), 4)
                    R_objSW.Fields("UnitPrice").Changed = True

                Case "UNITPRICE"
                    'works out discount
                    If (R_objSW.Fields("UnitPrice").Value = SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value)) Or (SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) = 0) Then
                        R_objSW.Fields("DiscountRate").Value = 0
                        R_objSW.Fields("DiscountRate").Changed = True

                    Else

                        If (SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value)) = 0 Then
                            R_objSW.Fields("DiscountRate").Value = 0

                        Else

                            ' Discount is worked back from the unit price as a percentage of the
                            ' product price, to 2 places. With a price of 20 and a unit price of
                            ' 17 the rate is 15. The zero price check above keeps this from
                            ' dividing by zero.
                            R_objSW.Fields("DiscountRate").Value = Math.Round((SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) - R_objSW.Fields("UnitPrice").Value) / SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) * 100, 2)

                        End If
                        R_objSW.Fields("DiscountRate").Changed = True
                    End If
            End Select
            ' Unlike the switch above, this one compares the name exactly as passed, so a lower or
            ' mixed case column name updates the fields above but not the line totals.
            Select Case V_strColumnName
                Case "PRODUCTCODE", "UNITPRICE", "DISCOUNTRATE", "QTYORDERED", "QTYSHIPPED", "QTYBACKORDERED"
                    'Determine line totals.
                    R_objSW.Fields("TotalPrice").Value = Math.Round(R_objSW.Fields("UnitPrice").Value * R_objSW.Fields("QtyOrdered").Value, 2)
                    R_objSW.Fields("TotalPrice").Changed = True
                    'Determine line total Weight.
                    R_objSW.Fields("TotalWeight").Value = Math.Round(SWUtilities.NumericCheck(R_objSW.Fields("Dbl_Weight").Value) * R_objSW.Fields("QtyOrdered").Value, 2)
                    R_objSW.Fields("TotalWeight").Changed = True
                Case Else

            End Select
        End If


        ' Tax is recalculated after any change that can move the line total, including a direct
        ' edit of TotalPrice, and on every full check.
        If (V_strColumnName = "PRODUCTCODE" Or V_strColumnName = "UNITPRICE" Or V_strColumnName = "DISCOUNTRATE" Or V_strColumnName = "QTYORDERED" Or V_strColumnName = "TOTALPRICE" Or V_blnCheckAll) Then
            'Determine line tax.
            'taxable is true if Freight tax is to be applied or if line is taxed.
            If (R_objSW.Fields("Taxable").Value = "Y" Or v_Sql.Length > 0) Then
                ' The invoice ID goes through Val and the invariant culture, so the SQL always
                ' gets a plain number with a "." decimal point. A blank ID becomes 0.
                v_strSQL = "SELECT TaxRate FROM Results_Orders WHERE InvoiceID = " & Val(R_objSW.Fields("InvoiceID").Value & "").ToString(System.Globalization.CultureInfo.InvariantCulture)
                If Program.CommonDB.OpenArraySet(v_strSQL, V_objarrFreightTax) Then
                    ' If the order row can't be read, TaxAmount keeps its previous value instead
                    ' of being set to 0.
                    If Not V_objarrFreightTax.IsEmptySet Then
                        If v_Sql = "" Or Not Program.Sys.Value("CFG_COUNTRY").ToString.Equals("UK") = True Then
                            ' Tax is the line total times the order's tax rate percent, rounded to
                            ' 2 places. 52.5 at 8 gives 4.2.
                            R_objSW.Fields("TaxAmount").Value = Math.Round((R_objSW.Fields("TotalPrice").Value * (V_objarrFreightTax.Fields("TaxRate").Value(-1) * 0.01)), 2)
                        Else
                            R_objSW.Fields("TaxAmount").Value = Math.Round((R_objSW.Fields("TotalPrice").Value * GetVATPct(True, v_Sql)), 2)
                        End If
                        R_objSW.Fields("TaxAmount").Changed = True
                    End If
                End If
            Else
                'set the total tax value to 0.
                R_objSW.Fields("TaxAmount").Value = 0.0
                R_objSW.Fields("TaxAmount").Changed = True
            End If
        End If

        If V_blnCheckAll Then
            R_objSW.Fields("CostAtPOS").Enabled = False
            R_objSW.Fields("CostAtPOS").Visible = False
            ' Only when the back door password was used are tax and line total opened for manual
            ' editing.
            If Program.Security.BackDoorPasswordUsed Then
                R_objSW.Fields("TaxAmount").Enabled = True
                R_objSW.Fields("TaxAmount").Changed = True
                R_objSW.Fields("TotalPrice").Enabled = True
                R_objSW.Fields("TotalPrice").Changed = True
            End If
        End If

    End Sub

    Private Sub RecalcSalesOrdersDetail(ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String _
                                , ByRef R_objSW As clsSW, ByVal V_strActivity As String, ByVal v_lngTableNumber As Integer _
                                , Optional ByRef l_ContactID As Integer = 0)
        '------------------------------------------------------------------------------------
        Dim l_blnSecure As Boolean
        Dim l_strCountry As String
        Dim l_strSQL As String
        Dim l_blnErr As Boolean
        Dim l_lngSalesOrderID As Integer
        Dim Arrset_Results As Arrayset = Nothing
        Dim ArrSet As Arrayset = Nothing

        '20070404  force taxable from int to char field regardless of how it was passed
        If IsNumeric(R_objSW.Fields("Taxable").Value) Then
            ' Numeric values become flags: 0 becomes "N" and any other number becomes "Y". Later
            ' checks compare against the string "Y".
            If R_objSW.Fields("Taxable").Value = 0 Then
                R_objSW.Fields("Taxable").Value = "N"
            Else
                R_objSW.Fields("Taxable").Value = "Y"
            End If
        End If

        If (V_strActivity = "ADD" Or V_strActivity = "COPY" Or V_strActivity = "NEW" Or V_strActivity = "SHOWCOMBO" Or V_strActivity = "NOACT") And V_blnCheckAll = True Then
            ' New rows start with zero baselines, so the QTYORDERED branch treats none of the
            ' stock as already held by this line.
            R_objSW.Fields("Dbl_OldQtyOrdered").Value = 0
            R_objSW.Fields("Dbl_OldQtyOrdered").Changed = True
            R_objSW.Fields("Dbl_OldTotalPrice").Value = 0.0
            R_objSW.Fields("Dbl_OldTotalPrice").Changed = True
            R_objSW.Fields("Str_OldTaxable").Value = "N"
            R_objSW.Fields("Str_OldTaxable").Changed = True
            R_objSW.Fields("Dbl_OldTaxAmount").Value = 0.0
            R_objSW.Fields("Dbl_OldTaxAmount").Changed = True
            R_objSW.Fields("Str_DescChgd").Value = "N"
            R_objSW.Fields("Str_DescChgd").Changed = True
            R_objSW.Fields("Dbl_QtyOnHand").Value = 0
            R_objSW.Fields("Dbl_QtyOnHand").Changed = True
        End If

        ' The baseline helper fields are hidden on every call, whatever the activity or column.
        R_objSW.Fields("Dbl_OldQtyOrdered").Visible = False
        R_objSW.Fields("Dbl_OldQtyOrdered").Changed = True
        R_objSW.Fields("Dbl_OldTotalPrice").Visible = False
        R_objSW.Fields("Dbl_OldTotalPrice").Changed = True
        R_objSW.Fields("Str_OldTaxable").Visible = False
        R_objSW.Fields("Str_OldTaxable").Changed = True
        R_objSW.Fields("Dbl_OldTaxAmount").Visible = False
        R_objSW.Fields("Dbl_OldTaxAmount").Changed = True
        R_objSW.Fields("Str_DescChgd").Visible = False
        R_objSW.Fields("Str_DescChgd").Changed = True

        ' Stock on hand and catalogue price are shown for reference but are never editable here.
        R_objSW.Fields("Dbl_QtyOnhand").Visible = True
        R_objSW.Fields("Dbl_QtyOnhand").Enabled = False
        R_objSW.Fields("Dbl_QtyOnhand").Changed = True

        R_objSW.Fields("Dbl_Weight").Visible = False
        R_objSW.Fields("Dbl_Weight").Changed = True

        R_objSW.Fields("Str_TrackQty").Visible = False
        R_objSW.Fields("Str_TrackQty").Changed = True

        R_objSW.Fields("Dbl_Cost").Visible = False
        R_objSW.Fields("Dbl_Cost").Changed = True

        R_objSW.Fields("Dbl_ProductPrice").Visible = True
        R_objSW.Fields("Dbl_ProductPrice").Enabled = False
        R_objSW.Fields("Dbl_ProductPrice").Changed = True

        'populate Dbl_OldQtyPrice', 'Dbl_OldTotalPrice', 'Str_OldTaxable', 'Dbl_OldTaxAmount', 'Str_DescChgd' with values from database
        'SCR 21518    
        If (V_strActivity = "LOAD" Or V_strActivity = "EDIT") And V_blnCheckAll = True Then
            ' Only LOAD keeps the stored quantity as the baseline that the QTYORDERED branch adds
            ' back to on-hand stock. EDIT starts from 0, so no stock is treated as already held by
            ' this line.
            R_objSW.Fields("Dbl_OldQtyOrdered").Value = IIf(V_strActivity = "LOAD", R_objSW.Fields("QtyOrdered").Value, 0)
            R_objSW.Fields("Dbl_OldQtyOrdered").Changed = True
            R_objSW.Fields("Dbl_OldTotalPrice").Value = R_objSW.Fields("TotalPrice").Value
            R_objSW.Fields("Dbl_OldTotalPrice").Changed = True
            R_objSW.Fields("Str_OldTaxable").Value = R_objSW.Fields("Taxable").Value
            R_objSW.Fields("Str_OldTaxable").Changed = True
            R_objSW.Fields("Dbl_OldTaxAmount").Value = R_objSW.Fields("TaxAmount").Value
            R_objSW.Fields("Dbl_OldTaxAmount").Changed = True
            R_objSW.Fields("Str_DescChgd").Value = "N"
            R_objSW.Fields("Str_DescChgd").Changed = True

        End If

        'check to see if the productid is set and change everything to match it
        If Len(R_objSW.Fields("ProductCode").Value) > 0 Then
            l_strSQL = "SELECT ProductDescription, Price, Cost, Weight, QtyOnHand, TrackQtyOnHand  FROM Results_Products WHERE ProductCode = '" & SWUtilities.ApostropheConvert(R_objSW.Fields("ProductCode").Value) & "'"
            If (Program.CommonDB.OpenArraySet(l_strSQL, Arrset_Results) = True) Then
                With Arrset_Results
                    If .IsEmptySet = False Then

                        ' Description counts as changed only when it is non-blank and differs from
                        ' the catalogue text.
                        R_objSW.Fields("Str_DescChgd").Value = IIf(R_objSW.Fields("Description").Value = .Fields("ProductDescription").Value(-1) _
                            Or R_objSW.Fields("Description").Value = "", "N", "Y")

                        R_objSW.Fields("Str_DescChgd").Changed = True

                        R_objSW.Fields("Dbl_ProductPrice").Value = .Fields("Price").Value(-1)
                        R_objSW.Fields("Dbl_ProductPrice").Changed = True

                        R_objSW.Fields("Dbl_Cost").Value = .Fields("Cost").Value(-1)
                        R_objSW.Fields("Dbl_Cost").Changed = True

                        R_objSW.Fields("Dbl_Weight").Value = .Fields("Weight").Value(-1)
                        R_objSW.Fields("Dbl_Weight").Changed = True

                        R_objSW.Fields("Dbl_QtyOnHand").Value = .Fields("QtyOnHand").Value(-1)
                        R_objSW.Fields("Dbl_QtyOnHand").Changed = True

                        R_objSW.Fields("Str_TrackQty").Value = .Fields("TrackQtyOnHand").Value(-1)
                        R_objSW.Fields("Str_TrackQty").Changed = True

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
                    If Len(Trim(R_objSW.Fields("ProductCode").Value)) > 0 Then

                        l_strSQL = "SELECT ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, QtyOnHand, TrackQtyOnHand, Service, ProductInformation "
                        '   for UK select add the VATCode from the Products table.
                        If Program.Sys.Value("CFG_COUNTRY").ToString.Equals("UK") Then
                            l_strSQL = l_strSQL & ", VATCode "
                        End If
                        l_strSQL = l_strSQL & "FROM Results_Products WHERE ProductCode = '" & SWUtilities.ApostropheConvert(R_objSW.Fields("ProductCode").Value) & "'"

                        If (Program.CommonDB.OpenArraySet(l_strSQL, Arrset_Results) = True) Then
                            With Arrset_Results
                                If .IsEmptySet = False Then
                                    R_objSW.Fields("Description").Value = .Fields("ProductDescription").Value(-1)
                                    R_objSW.Fields("Description").Changed = True

                                    R_objSW.Fields("str_Remarks").Value = .Fields("ProductInformation").Value(-1)
                                    R_objSW.Fields("str_Remarks").Changed = True

                                    ' The new product's price is reduced by the discount rate
                                    ' already on the row, rounded to 4 places. For example, price
                                    ' 20 at 15 gives 17.0000, so changing product keeps the line's
                                    ' discount.
                                    R_objSW.Fields("UnitPrice").Value = Math.Round(.Fields("Price").Value(-1) _
                                                                                  - (.Fields("Price").Value(-1) _
                                                                                     * (R_objSW.Fields("discountrate").Value * 0.01)), 4)
                                    R_objSW.Fields("UnitPrice").Changed = True

                                    R_objSW.Fields("Dbl_ProductPrice").Value = .Fields("Price").Value(-1)
                                    R_objSW.Fields("Dbl_ProductPrice").Changed = True

                                    R_objSW.Fields("Dbl_Cost").Value = .Fields("Cost").Value(-1)
                                    R_objSW.Fields("dbl_Cost").Changed = True
                                    ' CostAtPos is set only on a product change. The lookup that
                                    ' runs on every call updates Dbl_Cost but never this field, so
                                    ' later catalogue cost changes do not alter it.
                                    R_objSW.Fields("CostAtPos").Value = .Fields("Cost").Value(-1)
                                    R_objSW.Fields("CostAtPos").Changed = True

                                    R_objSW.Fields("Taxable").Value = .Fields("Taxable").Value(-1)
                                    R_objSW.Fields("Taxable").Changed = True

                                    R_objSW.Fields("UnitOfMeasure").Value = .Fields("UnitOfMeasure").Value(-1)
                                    R_objSW.Fields("UnitOfMeasure").Changed = True

                                    R_objSW.Fields("Dbl_Weight").Value = .Fields("Weight").Value(-1)
                                    R_objSW.Fields("Dbl_Weight").Changed = True

                                    R_objSW.Fields("Dbl_QtyOnHand").Value = .Fields("QtyOnHand").Value(-1)
                                    R_objSW.Fields("Dbl_QtyOnHand").Changed = True

                                    R_objSW.Fields("Str_TrackQty").Value = .Fields("TrackQtyOnHand").Value(-1)
                                    R_objSW.Fields("str_TrackQty").Changed = True


                                    '                                   Set these fields if the track quantity flag is set
                                    If R_objSW.Fields("Str_TrackQty").Value = "Y" Then

                                        ' Ships what stock allows and back-orders the rest. For
                                        ' example, on hand 4 and ordered 10 give shipped 4 and
                                        ' back-ordered 6. Negative stock gives shipped 0. A
                                        ' negative order of -3 gives shipped Max(-3, 0) = 0 and
                                        ' back-ordered -3.
                                        R_objSW.Fields("QtyShipped").Value = Max(Min(SWUtilities.NumericCheck(R_objSW.Fields("Dbl_QtyOnHand").Value), R_objSW.Fields("QtyOrdered").Value), 0)
                                        R_objSW.Fields("QtyShipped").Changed = True

                                        R_objSW.Fields("QtyBackOrdered").Value = R_objSW.Fields("QtyOrdered").Value - R_objSW.Fields("QtyShipped").Value
                                        R_objSW.Fields("QtyBackOrdered").Changed = True

                                    Else

                                        ' Without tracking, everything ordered ships. A negative
                                        ' order ships 0.
                                        R_objSW.Fields("QtyShipped").Value = Max(R_objSW.Fields("QtyOrdered").Value, 0)
                                        R_objSW.Fields("QtyShipped").Changed = True

                                        ' Untracked products never back-order.
                                        R_objSW.Fields("QtyBackOrdered").Value = 0        ' SCR# 31759
                                        R_objSW.Fields("QtyBackOrdered").Changed = True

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
                        R_objSW.Fields("QtyShipped").Value = Max(Min(SWUtilities.NumericCheck(R_objSW.Fields("Dbl_QtyOnHand").Value) _
                            + SWUtilities.NumericCheck(R_objSW.Fields("Dbl_OldQtyOrdered").Value), R_objSW.Fields("QtyOrdered").Value), 0)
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
                    R_objSW.Fields("UnitPrice").Value = Math.Round(SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) _
                                                    - (SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) _
                                                       * (R_objSW.Fields("discountrate").Value * 0.01)), 4)
                    R_objSW.Fields("UnitPrice").Changed = True
                    '-----------------------------------------------------------------------

                Case "UNITPRICE"

                    ' Works the discount back from the typed unit price, rounded to 2 places. For
                    ' example, price 20 and unit price 17 give 15.00. A unit price above list
                    ' gives a negative rate, so 22 gives -10.00. A zero product price gives 0,
                    ' which avoids dividing by zero.
                    If R_objSW.Fields("UnitPrice").Value = SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) Or SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
                        R_objSW.Fields("discountrate").Value = 0
                        R_objSW.Fields("discountrate").Changed = True
                    Else
                        If SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
                            R_objSW.Fields("discountrate").Value = 0
                        Else
                            R_objSW.Fields("discountrate").Value = Math.Round((SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) - R_objSW.Fields("UnitPrice").Value) / SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) * 100, 2)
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
                    R_objSW.Fields("TotalWeight").Value = Math.Round(SWUtilities.NumericCheck(R_objSW.Fields("Dbl_Weight").Value) * R_objSW.Fields("QtyOrdered").Value, 2)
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
                        If (Program.CommonDB.OpenArraySet(l_strSQL, ArrSet) = True) Then
                            If ArrSet.IsEmptySet = False Then
                                'enter tax based upon rate at SO header level for UK
                                'SCR 27807
                                If l_strCountry = "" OrElse Program.Sys.Value("CFG_Country") <> "UK" Then
                                    ' Tax is the header rate taken as a percent, rounded to 4
                                    ' places. For example, 51.00 at 8.25 gives 4.2075. If
                                    ' SalesOrderID does not parse as a whole number or the header
                                    ' row is not found, TaxAmount keeps its previous value.
                                    R_objSW.Fields("TaxAmount").Value = Math.Round(R_objSW.Fields("TotalPrice").Value * (ArrSet.Fields("TaxRate").Value * 0.01), 4)
                                Else
                                    R_objSW.Fields("TaxAmount").Value = Math.Round(R_objSW.Fields("TotalPrice").Value * GetVATPct(True, l_strCountry), 4)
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
            If Program.Security.ValidUser("P&roducts && Pricing Management", l_blnSecure) = True Then
                ' The cost field becomes visible and editable only when ValidUser succeeds and
                ' returns l_blnSecure as False. Otherwise it stays hidden as set just above.
                If l_blnSecure = False Then
                    R_objSW.Fields("CostAtPOS").Enabled = True
                    R_objSW.Fields("CostAtPOS").Visible = True
                    R_objSW.Fields("CostAtPOS").Changed = True
                End If
            End If

            'SCR 24174
            If Program.Security.BackDoorPasswordUsed = True Then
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

	Private Sub RecalcPurchaseOrdersDetail(ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String, ByVal v_lngTableNumber As Integer, Optional ByRef l_ContactID As Integer = 0)
		Dim L_strSQL As String
		Dim l_rsTemp As CommonDBLayer.Arrayset
		Dim l_rsPO As CommonDBLayer.Arrayset
		Dim AX3 As Boolean

		' 4.2.0 - UK VAT Changes
		Dim VatCode As String

		' The code below tests Taxable against "Y", so a numeric flag is turned into Y/N first:
		' zero becomes "N" and any other number becomes "Y".
		If IsNumeric(R_objSW.Fields("Taxable").Value) = True Then
			If R_objSW.Fields("Taxable").Value = 0 Then
				R_objSW.Fields("Taxable").Value = "N"
			Else
				R_objSW.Fields("Taxable").Value = "Y"
			End If
		End If

		' Reset the OldQty fields as well as the OldTotalPrice field to prevent the
		' field from showing errors because it is recalculated every time this function is called
		If (V_strActivity = "ADD" Or V_strActivity = "COPY" Or V_strActivity = "NEW" Or V_strActivity = "SHOWCOMBO" Or V_strActivity = "NOACT") And V_blnCheckAll = True Then
			' New lines start with zeroed old values, so the whole line counts as a change against
			' nothing stored.
			R_objSW.Fields("Dbl_OldQtyOrdered").Value = 0
			R_objSW.Fields("Dbl_OldQtyOrdered").Changed = True
			R_objSW.Fields("Dbl_OldTotalPrice").Value = 0
			R_objSW.Fields("Dbl_OldTotalPrice").Changed = True
			R_objSW.Fields("Str_OldTaxable").Value = "N"
			R_objSW.Fields("Str_OldTaxable").Changed = True
			R_objSW.Fields("Dbl_OldTaxAmount").Value = 0
			R_objSW.Fields("Dbl_OldTaxAmount").Changed = True
			R_objSW.Fields("Str_DescChgd").Value = "N"
			R_objSW.Fields("Str_DescChgd").Changed = True
		End If

		' These helper fields hold old values and product data for the calculations below. They
		' are hidden on every call, whatever the activity.
		R_objSW.Fields("Dbl_OldQtyOrdered").Visible = False
		R_objSW.Fields("Dbl_oldQtyOrdered").Changed = True
		R_objSW.Fields("Dbl_oldTotalPrice").Visible = False
		R_objSW.Fields("Dbl_oldTotalPrice").Changed = True
		R_objSW.Fields("Str_OldTaxable").Visible = False
		R_objSW.Fields("Str_OldTaxable").Changed = True
		R_objSW.Fields("Dbl_OldTaxAmount").Visible = False
		R_objSW.Fields("Dbl_OldTaxAmount").Changed = True

		R_objSW.Fields("str_descChgd").Visible = False
		R_objSW.Fields("str_descChgd").Changed = True
		R_objSW.Fields("Dbl_QtyOnhand").Visible = True
		R_objSW.Fields("Dbl_QtyOnhand").Enabled = False
		R_objSW.Fields("Dbl_QtyOnhand").Changed = True
		R_objSW.Fields("Dbl_Weight").Visible = False
		R_objSW.Fields("Dbl_Weight").Changed = True
		R_objSW.Fields("Str_TrackQty").Visible = False
		R_objSW.Fields("Str_TrackQty").Changed = True
		R_objSW.Fields("Dbl_Cost").Visible = False
		R_objSW.Fields("Dbl_Cost").Changed = True


		' Add in tweak for WP-237
		R_objSW.Fields("Dbl_ProductPrice").Visible = True
		R_objSW.Fields("Dbl_ProductPrice").Enabled = False
		R_objSW.Fields("Dbl_ProductPrice").Changed = True
		' End tweak

		' Reset the OldQty fields as well as the OldTotalPrice field to prevent the
		' field from showing errors because it is recalculated every time this function is called
		If (V_strActivity = "LOAD" Or V_strActivity = "EDIT") And V_blnCheckAll = True Then
			' On LOAD the stored quantity becomes the baseline. On EDIT the old quantity starts at
			' zero while the old price, tax flag and tax come from the line.
			R_objSW.Fields("Dbl_OldQtyOrdered").Value = IIf(V_strActivity = "LOAD", R_objSW.Fields("QtyOrdered").Value, 0)
			R_objSW.Fields("Dbl_OldQtyOrdered").Changed = True
			R_objSW.Fields("Dbl_OldTotalPrice").Value = R_objSW.Fields("TotalPrice").Value
			R_objSW.Fields("Dbl_OldTotalPrice").Changed = True
			R_objSW.Fields("Str_OldTaxable").Value = R_objSW.Fields("Taxable").Value
			R_objSW.Fields("Str_OldTaxable").Changed = True
			R_objSW.Fields("Dbl_OldTaxAmount").Value = R_objSW.Fields("TaxAmount").Value
			R_objSW.Fields("Dbl_OldTaxAmount").Changed = True
			R_objSW.Fields("Str_DescChgd").Value = "N"
			R_objSW.Fields("Str_DescChgd").Changed = True
		End If

		' A non-empty product code refreshes the list price, cost, weight and stock from the
		' product. DISCOUNTRATE and UNITPRICE then work from the current list price.
		If Len(R_objSW.Fields("ProductCode").Value) > 0 Then
			L_strSQL = "SELECT ProductDescription, Price, Cost, Weight, QtyOnHand, TrackQtyOnHand " _
			 & "FROM Results_Products WHERE ProductCode = " _
			 & "'" & SWUtilities.ApostropheConvert(R_objSW.Fields("ProductCode").Value) & "'"
			If Program.CommonDB.OpenArraySet(L_strSQL, l_rsTemp) Then
				With l_rsTemp
					If .IsEmptySet = False Then
						' Add in check for description to WP-240
						R_objSW.Fields("Str_DescChgd").Value = IIf(R_objSW.Fields("Description").Value = .Fields("ProductDescription").Value(-1) Or R_objSW.Fields("Description").Value = "", "N", "Y")
						R_objSW.Fields("Str_DescChgd").Changed = True
						' End tweak
						' Add in tweak for WP-237.
						R_objSW.Fields("Dbl_ProductPrice").Value = .Fields("Price").Value(-1)
						R_objSW.Fields("Dbl_ProductPrice").Changed = True
						' End tweak

						R_objSW.Fields("Dbl_Cost").Value = .Fields("Cost").Value(-1)
						R_objSW.Fields("Dbl_Cost").Changed = True
						R_objSW.Fields("Dbl_Weight").Value = .Fields("Weight").Value(-1)
						R_objSW.Fields("Dbl_Weight").Changed = True
						R_objSW.Fields("Dbl_QtyOnHand").Value = .Fields("QtyOnHand").Value(-1)
						R_objSW.Fields("Dbl_QtyOnHand").Changed = True
						R_objSW.Fields("Str_TrackQty").Value = .Fields("TrackQtyOnHand").Value(-1)
						R_objSW.Fields("Str_TrackQty").Changed = True
					End If
				End With
			End If
		End If
		If V_blnCheckAll = False Then
			' Pick up new information from the database when the product code has been changed
			Select Case UCase(V_strColumnName)
				Case "PRODUCTCODE"
					If Len(Trim(R_objSW.Fields("ProductCode").Value)) > 0 Then
						L_strSQL = "SELECT ProductDescription, Price, Cost, Taxable, UnitOfMeasure, Weight, QtyOnHand, TrackQtyOnHand, Service, ProductInformation "

						' 4.2.0 - UK VAT Changes
						If Program.Sys.Value("CFG_COUNTRY").ToString().Equals("UK") Then
							L_strSQL = L_strSQL & ", VATCode "
						End If

						L_strSQL = L_strSQL & "FROM Results_Products WHERE ProductCode = '" & SWUtilities.ApostropheConvert(R_objSW.Fields("ProductCode").Value) & "'"
						If Program.CommonDB.OpenArraySet(L_strSQL, l_rsTemp) Then
							With l_rsTemp
								If .IsEmptySet = False Then
									R_objSW.Fields("Description").Value = .Fields("ProductDescription").Value(-1)
									R_objSW.Fields("Description").Changed = True
									R_objSW.Fields("str_Remarks").Value = .Fields("ProductInformation").Value(-1)
									R_objSW.Fields("str_Remarks").Changed = True
									' Unit price is list price less the discount percent, rounded
									' to 4 places. For example, 20.00 at 12.5 gives 20 - 2.5 =
									' 17.5.
									R_objSW.Fields("UnitPrice").Value = System.Math.Round(.Fields("Price").Value(-1) - (.Fields("Price").Value(-1) * (R_objSW.Fields("discountrate").Value * 0.01)), 4)
									R_objSW.Fields("UnitPrice").Changed = True
									' Add in for WP-237
									R_objSW.Fields("Dbl_ProductPrice").Value = .Fields("Price").Value(-1)
									R_objSW.Fields("Dbl_ProductPrice").Changed = True
									' End tweak
									R_objSW.Fields("Dbl_Cost").Value = .Fields("Cost").Value(-1)
									R_objSW.Fields("dbl_Cost").Changed = True
									R_objSW.Fields("Taxable").Value = .Fields("Taxable").Value(-1)
									R_objSW.Fields("Taxable").Changed = True
									' 4.2.0 - UK VAT Changes
									If Program.Sys.Value("CFG_COUNTRY").ToString().Equals("UK") Then
										VatCode = .Fields("VATCode").Value(-1) & ""
									End If
									R_objSW.Fields("UnitOfMeasure").Value = .Fields("UnitOfMeasure").Value(-1)
									R_objSW.Fields("UnitOfMeasure").Changed = True
									R_objSW.Fields("Dbl_Weight").Value = .Fields("Weight").Value(-1)
									R_objSW.Fields("Dbl_Weight").Changed = True
									R_objSW.Fields("Dbl_QtyOnHand").Value = .Fields("QtyOnHand").Value(-1)
									R_objSW.Fields("Dbl_QtyOnHand").Changed = True
									R_objSW.Fields("Str_TrackQty").Value = .Fields("TrackQtyOnHand").Value(-1)
									R_objSW.Fields("str_TrackQty").Changed = True
								End If
							End With
						End If
					End If

				Case "DESCRIPTION"
					R_objSW.Fields("Str_DescChgd").Value = "Y"
					R_objSW.Fields("Str_DescChgd").Changed = True

				Case "DISCOUNTRATE"
					' This uses the same formula against the list price kept in Dbl_ProductPrice.
					' It is not read again from the product table.
					R_objSW.Fields("UnitPrice").Value = System.Math.Round(SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) - (SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) * (R_objSW.Fields("discountrate").Value * 0.01)), 4)
					R_objSW.Fields("UnitPrice").Changed = True

				Case "UNITPRICE"
					' A unit price equal to the list price, or a zero list price, sets the
					' discount to 0. A zero list price therefore never reaches the division below.
					If R_objSW.Fields("UnitPrice").Value = (SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value)) Or (SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) = 0) Then
						R_objSW.Fields("discountrate").Value = 0
						R_objSW.Fields("discountrate").Changed = True
					Else
						If SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
							R_objSW.Fields("discountrate").Value = 0
						Else
							' The discount is worked back from the unit price and rounded to 2
							' places. For example, list 80 and unit 60 give (80 - 60) / 80 * 100 =
							' 25. A unit price above list gives a negative discount, e.g. 100
							' gives -25.
							R_objSW.Fields("discountrate").Value = System.Math.Round((((SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value)) - R_objSW.Fields("UnitPrice").Value) / SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value)) * 100, 2)
						End If
						R_objSW.Fields("discountrate").Changed = True
					End If
			End Select

			' Recalculate fields whose values affect other fields when changed
			Select Case V_strColumnName
				Case "PRODUCTCODE", "UNITPRICE", "DISCOUNTRATE", "QTYORDERED", "QTYSHIPPED", "QTYBACKORDERED"
					' Line total is unit price times quantity ordered, rounded to 2 places. For
					' example, 17.5 * 3 = 52.50. Weight is worked the same way from Dbl_Weight.
					R_objSW.Fields("TotalPrice").Value = System.Math.Round(R_objSW.Fields("UnitPrice").Value * R_objSW.Fields("QtyOrdered").Value, 2)
					R_objSW.Fields("TotalPrice").Changed = True
					R_objSW.Fields("TotalWeight").Value = System.Math.Round(SWUtilities.NumericCheck(R_objSW.Fields("Dbl_Weight").Value) * R_objSW.Fields("QtyOrdered").Value, 2)
					R_objSW.Fields("TotalWeight").Changed = True
			End Select

		End If ' V_blnCheckAll = False
		' Tax is recalculated after any price or quantity change and on every full check. A line
		' that is not taxable gets a tax of 0.
		If V_strColumnName = "PRODUCTCODE" Or V_strColumnName = "UNITPRICE" Or V_strColumnName = "DISCOUNTRATE" Or V_strColumnName = "QTYORDERED" Or
		  V_strColumnName = "TOTALPRICE" Or V_blnCheckAll = True Or V_strColumnName = "VATCODE" Then
			If R_objSW.Fields("Taxable").Value.ToString().Equals("Y") OrElse Len(VatCode) > 0 Then
				L_strSQL = "SELECT TaxRate FROM Results_PurchaseOrders WHERE PurchaseOrderID = " & CStr(R_objSW.Fields("PurchaseOrderID").Value)
				If Program.CommonDB.OpenArraySet(L_strSQL, l_rsPO) Then
					' If the purchase order is not found, the existing tax amount is left as it
					' is.
					If l_rsPO.IsEmptySet = True Then
						' Do nothing
					Else
						' 4.2.0 - UK VAT Changes
						'If the environment is UK then get the vat percentage based on the country and VATCode
						If Len(VatCode) = 0 OrElse Program.Sys.Value("CFG_Country") <> "UK" Then
							' Tax is the line total times the order's percent rate, rounded to 4
							' places. For example, 52.50 at 20 gives 10.5.
							R_objSW.Fields("TaxAmount").Value = System.Math.Round((R_objSW.Fields("TotalPrice").Value * (l_rsPO.Fields("TaxRate").Value * 0.01)), 4)
						Else
							R_objSW.Fields("TaxAmount").Value = System.Math.Round((R_objSW.Fields("TotalPrice").Value * GetVATPct(True, VatCode)), 4)
						End If

						R_objSW.Fields("TaxAmount").Changed = True
					End If
				End If
			Else
				R_objSW.Fields("TaxAmount").Value = 0
				R_objSW.Fields("TaxAmount").Changed = True
			End If
		End If
		' These fields are calculated fields
		' Only enable them when the back door password has been used
		If V_blnCheckAll = True Then
			' Total price and tax are normally calculated. They become editable only when the back
			' door password is in use.
			If Program.Security.BackDoorPasswordUsed = True Then
				R_objSW.Fields("TaxAmount").Enabled = True
				R_objSW.Fields("TaxAmount").Changed = True
				R_objSW.Fields("TotalPrice").Enabled = True
				R_objSW.Fields("TotalPrice").Changed = True
			End If

		End If
		Exit Sub
		AX3 = False
		Resume Next
	End Sub

    Public Function ValidateOrdersDetail(ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String, Optional ByVal v_lngTableNumber As Integer = 0) As Boolean
        Dim l_lngDiff As Integer
        Dim l_strSQL As String
        Dim l_rstResults_Orders As ArraySet
        Dim l_rsContact As Arrayset
        Dim l_lngID As Integer

        l_lngDiff = 0
        l_strSQL = ""
        l_rsContact = New CommonDBLayer.Arrayset
        l_lngID = 0

        ' Only the date check below can make this return False. The credit limit warning goes to
        ' PopupMessage and never fails validation.
        ValidateOrdersDetail = True

        ' The date check runs only when this setting is "Y". A failure sets the error, but the
        ' price, weight and tax calculations below still run.
        If Program.Sys.Value("CFG_WARNOFSUSPICIOUSDATE") = "Y" Then
            l_strSQL = "SELECT InvoiceDate FROM Results_Orders WHERE InvoiceID = " & IdLiteral(R_objSW.Fields("InvoiceID").Value)
            If Program.CommonDB.OpenArraySet(l_strSQL, l_rsContact) = True Then
                If IsEmptyDate(l_rsContact.Fields("InvoiceDate").Value(-1)) = False _
                AndAlso IsEmptyDate(R_objSW.Fields("OrderedDate").Value) = False Then
                    ' The result is positive when the ordered date is after the invoice date. An
                    ' order 90 days before the invoice gives -90 and passes, while 95 days before
                    ' gives -95 and fails.
                    l_lngDiff = DateDiff("d", l_rsContact.Fields("InvoiceDate").Value(-1), R_objSW.Fields("OrderedDate").Value)
                    If l_lngDiff > 0 Then
                        MsgBox("Ordered Date is later than the Invoice Date!")
                        ValidateOrdersDetail = False
                    ElseIf l_lngDiff < -90 Then
                        MsgBox("Ordered Date is greater than 90 days prior to the Invoice Date!")
                        ValidateOrdersDetail = False
                    End If
                End If
            End If
        End If
        ' The unit price is recalculated only when there is a positive product price; otherwise
        ' the keyed UnitPrice stays. For example, price 20 with discountRate 15 gives 20 - 20 *
        ' 0.15 = 17.0000, rounded to 4 places.
        If SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) > 0.0# Then
            R_objSW.Fields("UnitPrice").Value = Math.Round(SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) - SWUtilities.NumericCheck(R_objSW.Fields("Dbl_ProductPrice").Value) * (R_objSW.Fields("discountRate").Value * 0.01), 4)
            R_objSW.Fields("UnitPrice").Changed = True
        End If
        ' This uses the discounted UnitPrice, so it must run after the step above. For example, 17
        ' x 3 = 51.00.
        R_objSW.Fields("TotalPrice").Value = Math.Round(R_objSW.Fields("UnitPrice").Value * R_objSW.Fields("QtyOrdered").Value, 2)
        R_objSW.Fields("TotalPrice").Changed = True
        R_objSW.Fields("TotalWeight").Value = Math.Round(SWUtilities.NumericCheck(R_objSW.Fields("Dbl_Weight").Value) * R_objSW.Fields("QtyOrdered").Value, 2)
        R_objSW.Fields("TotalWeight").Changed = True

        ' If the tax query fails or returns no row, TaxAmount keeps its previous value.
        l_rstResults_Orders = Nothing
        If R_objSW.Fields("Taxable").Value = "Y" Then
            l_strSQL = "SELECT TaxRate FROM Results_Orders WHERE InvoiceID = " & IdLiteral(R_objSW.Fields("InvoiceID").Value)
            If Program.CommonDB.OpenArraySet(l_strSQL, l_rstResults_Orders) = True Then
                If l_rstResults_Orders.IsEmptySet() = False Then
                    ' TaxRate is a percentage from the invoice header. For example, 51.00 at 8.25
                    ' gives 4.2075, which rounds to 4.21.
                    R_objSW.Fields("TaxAmount").Value = Math.Round(R_objSW.Fields("TotalPrice").Value * (l_rstResults_Orders.Fields("TaxRate").Value(-1) * 0.01), 2)
                    R_objSW.Fields("TaxAmount").Changed = True
                End If
            End If
        Else
            R_objSW.Fields("TaxAmount").Value = 0.0#
            R_objSW.Fields("TaxAmount").Changed = True
        End If
        l_strSQL = "SELECT InvBalanceDue, InvCreditLimit " _
            & "FROM Results_Contacts Where ContactID = " & IdLiteral(R_objSW.Fields("ContactID").Value)
        If Program.CommonDB.OpenArraySet(l_strSQL, l_rsContact) = True Then
            ' Only the change on this line is added: the new total and tax minus the old ones, so
            ' an edited line is not counted twice. For example, with a balance of 900 and a limit
            ' of 1000, a line going from 50 to 120 at equal tax gives 970, so there is no warning.
            ' A limit of 0 or less never warns.
            If (SWUtilities.NumericCheck(l_rsContact.Fields("INVBalanceDue").Value(-1)) + (R_objSW.Fields("TotalPrice").Value - SWUtilities.NumericCheck(R_objSW.Fields("Dbl_OldTotalPrice").Value)) + (R_objSW.Fields("TaxAmount").Value - SWUtilities.NumericCheck(R_objSW.Fields("Dbl_OldTaxAmount").Value)) > SWUtilities.NumericCheck(l_rsContact.Fields("InvCreditLimit").Value(-1))) And (SWUtilities.NumericCheck(l_rsContact.Fields("InvCreditLimit").Value(-1)) > 0.0#) Then
                MsgBox("This transaction will cause the Credit Limit of " & SWUtilities.NumericCheck(l_rsContact.Fields("InvCreditLimit").Value(-1)) & " to be Exceeded!")
            End If
        End If

    End Function

    Private Function IdLiteral(ByVal V_objValue As Object) As String
        Return CStr(CLng(SWUtilities.NumericCheck(V_objValue)))
    End Function

    Private Function ValidateContacts(ByRef R_objSW As Object, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByVal V_strActivity As String, ByVal v_lngTableNumber As Integer) As Boolean
        Dim l_strSQL As String


        'GAP-41 : - Check against the constraints defined for the different fields.
        ValidateContacts = True
        ' Runs on every call, whatever column triggered it.
        If Sys.LIC_OptionsPack = True Then
            ZipValidate(R_objSW)
        End If

        'SYS2281 - Don't make this autoformat unless Screenwizard is the one calling
        ' ValidateContacts.  If EmailDB or others are calling it, we don't want to
        ' autoupdate - might be overwriting non-standard data.
        If V_blnCheckAll Or (InStr(1, "PREFIX|SUFFIX|FIRSTNAME|LASTNAME|MIDDLENAME|COMPANYNAME", V_strColumnName, vbTextCompare) > 0) Then
            'Check Firstname
            If Left(R_objSW("firstname").Value, 1) = " " Then
                ' Without Changed the object does not save the trimmed value.
                R_objSW("firstname").Value = LTrim(R_objSW("firstname").Value)
                'MAKE SURE THE OBJECT UPDATES
                R_objSW("firstname").Changed = True
            End If
            'now check Lastname
            If Left(R_objSW("lastname").Value, 1) = " " Then
                R_objSW("lastname").Value = LTrim(R_objSW("lastname").Value)
                'MAKE SURE THE OBJECT UPDATES
                R_objSW("lastname").Changed = True
            End If
            'now check Companyname
            If Left(R_objSW("companyname").Value, 1) = " " Then
                R_objSW("companyname").Value = LTrim(R_objSW("companyname").Value)
                'MAKE SURE THE OBJECT UPDATES
                R_objSW("companyname").Changed = True
            End If
            'Need to handle display name
            Call IsResultsDisplayName(R_objSW, False)
        End If

        ' Unlike the name-field check, these column names match exactly and case-sensitively.
        If V_blnCheckAll Or V_strColumnName = "FULLNAME" Or V_strColumnName = "SALUTATION" Or V_strColumnName = "DISPLAYNAME" Then
            If Left(R_objSW("DisplayName").Value, 1) = " " Then
                R_objSW("DisplayName").Value = LTrim(R_objSW("DisplayName").Value)
                'MAKE SURE THE OBJECT UPDATES
                R_objSW("DisplayName").Changed = True
            End If
            If Left(R_objSW("Salutation").Value, 1) = " " Then
                R_objSW("Salutation").Value = LTrim(R_objSW("Salutation").Value)
                'MAKE SURE THE OBJECT UPDATES
                R_objSW("Salutation").Changed = True
            End If
            ' Runs after trimming so blank checks see the cleaned values.
            UpdateAnyBlankNames(R_objSW, True)
        End If

        If V_blnCheckAll Then
            'Check for required fields
            'Checks for Contact Name right now.  To add new required fields, add checks here
            If Len(Trim(R_objSW("DisplayName").Value)) = 0 Then
                RuleErrorMessage = "The Display Name cannot be blank.  Please enter an Individual and/or Company name in The Display Name."
                ValidateContacts = False
            End If
            ' A ContactID of 0 marks a new record. It gets a fresh sequence number and is counted
            ' once, since the ID is then nonzero.
            If R_objSW("ContactID").Value = 0 Then
                R_objSW("ContactID").Value = NewSeqID(Program.CommonDB, "Results_Contacts", "ContactID", "SeqNumbers", "Results_Contacts", False)
                'UPDATE THE OBJECT
                R_objSW("ContactID").Changed = True
                Sys.CountContactRecords = Sys.CountContactRecords + 1
            End If

            ' Update city state zip and phone fields
            R_objSW("CityStateZip").Value = SetCityStateZip(R_objSW)
            R_objSW("CityStateZip").Changed = True
            R_objSW("AllPhoneNumbers").Value = SetAllPhoneNumbers(R_objSW)
            R_objSW("AllPhoneNumbers").Changed = True

            'UPDATE THE SECUSER TABLE WITH THE LAST CONTACTID AS A SHORTCUT
            'IF WE HAVE DROPPED OUT OF THE CONTACTS TAB BEFORE THE TAB VALIDATE KICKS IN
            l_strSQL = "UPDATE SecUsers SET LastContactID = " & R_objSW("ContactID").Value & " " & "WHERE Field4 = '" & Replace(xx_crypt(UCase(Program.Security.UserID)), "'", "''") & "'"
            ' Single quotes in the encoded user ID are doubled so the value stays inside the SQL
            ' literal.
            Call Program.CommonDB.ExecuteSQL(l_strSQL)
            ' Keeps the in-memory value in step with the SecUsers row just written.
            Program.Security.LastContactID = R_objSW("ContactID").Value
            'call the script for this form

            Call IsResultsDisplayName(R_objSW, True)

            '''''''''''''''''''''''''''''''''
            ' Special Case:
            ' if this is not available in the Contacts Tab, then we need to validate the fields manually
            If v_lngTableNumber = 64 Then

                If Program.Sys.Value("CFG_SourceReq") = "Y" And Len(Trim(R_objSW("ContactSource").Value)) = 0 Then
                    ' m_strErrors is overwritten, so only the last failing check's message
                    ' survives, while the result stays False.
                    RuleErrorMessage = "The Source cannot be blank.  Please enter a Source in the Summary Tab."
                    ValidateContacts = False
                End If

                If Program.Sys.Value("CFG_TerritoryReq") = "Y" And Len(Trim(R_objSW("Territory").Value)) = 0 Then
                    RuleErrorMessage = "The Territory cannot be blank.   Please enter a Territory in the Summary Tab."
                    ValidateContacts = False
                End If

                ' Also false when the display name check failed, so no auto event fires for an
                ' invalid record.
                If ValidateContacts Then
                    'AutoEvent
                    Call CheckAutoEvent(R_objSW("ContactID").Value, R_objSW("ContactType").Value)
                End If

            End If
            '''''''''''''''''''''''''''''''''''''

        End If

    End Function


    ''' <summary>
    ''' A rule's message to the user; the web screens collect it for the page, here it shows at once.
    ''' </summary>
    Private WriteOnly Property RuleErrorMessage As String
        Set(value As String)
            MsgBox(Replace(value, "<br>", vbCrLf), MsgBoxStyle.Exclamation)
        End Set
    End Property

  Public Function ConvertSalesOrder2Invoice(ByVal v_lngSOId As Integer, Optional ByVal v_strOpenSalesOrder As String = "Y") As Integer
    Dim arrSODetail(2, 1) As String
    Dim strSODetailIDList As String
    strSODetailIDList = ""
    Dim arrRSSODetails As CommonDBLayer.Arrayset = Nothing
    Dim strSQL As String = ""
    Dim arrRSSO As Object = Nothing
    Dim v_intInvoiceId As Integer
    Dim lngInvoiceAmount As Decimal
    Dim v_sodId As Integer
    Dim v_qtyToInvoice As Single
    Dim i As Integer, p As Integer
    Dim v_intSalesOrderId As Integer

    ' The desktop converts whole orders only, and only open ones (OpenSalesOrder "Y").
    If v_strOpenSalesOrder = "N" Then
      MsgBox("Sales Order " & v_lngSOId & " is closed and cannot be converted to an Invoice.", MsgBoxStyle.Exclamation)
      Return 0
    Else
      'Get salesOrderDetailID/Qty to invoice 
      strSQL = "SELECT  SalesOrdersDetailID, (QtyOrdered - QtyInvoiced) AS ToInv From Results_SalesOrdersDetail where SalesOrderID = " & v_lngSOId
      Program.CommonDB.OpenArraySet(strSQL, arrRSSODetails)
      ' Without lines, this throws before any invoice header is created.
      If arrRSSODetails.EOF Then
        strSODetailIDList = ""
        Throw New Exception("There are no Line Items found.  No Invoice to Create.")
      End If
      Do Until arrRSSODetails.EOF
        ' Every detail line is listed, including those whose remaining quantity is zero or
        ' negative.
        strSODetailIDList = strSODetailIDList & arrRSSODetails.Fields("SalesOrdersDetailId").Value & Chr(255) & arrRSSODetails.Fields("ToInv").Value & Chr(255)
        arrRSSODetails.MoveNext()
      Loop
    End If

    If Not strSODetailIDList = "" Then
      'A Sales Order is Selected.  Create the Order Header, and set the detail Accordingly
      v_intInvoiceId = CreateInvoiceHeaderFromSalesOrder(v_lngSOId)
      GetInvoiceInfo(v_intInvoiceId, 0, 0, "", "", 0, "", arrRSSO, "Invoice", "")
      lngInvoiceAmount = Val(arrRSSO(0, 7))                                                       'getting the invoice amount from the last invoice detail line
      ' Each pass takes one ID and one quantity off the front of the list. A remainder of one
      ' character or less ends the loop.
      Do While Len(strSODetailIDList) > 1
        p = InStr(strSODetailIDList & Chr(255), Chr(255))
        v_sodId = Val(Left(strSODetailIDList, p - 1))
        strSODetailIDList = Mid(strSODetailIDList, p + 1)
        p = InStr(strSODetailIDList & Chr(255), Chr(255))
        ' Val reads only the leading number. The quantity is rounded to 4 decimals before it is
        ' copied.
        v_qtyToInvoice = Math.Round(Val(Left(strSODetailIDList, p - 1)), 4)
        strSODetailIDList = Mid(strSODetailIDList, p + 1)
        SODetailLineToInvoice(v_intInvoiceId, v_sodId, v_qtyToInvoice, CType(lngInvoiceAmount, Single))
      Loop
      'update the docs available for portal so that they bind with the invoice also
      strSQL = "Update Results_Documents set InvoiceID = " & v_intInvoiceId & " WHERE "
      strSQL = strSQL & "SalesOrderID = " & v_lngSOId
      ' Only documents not yet tied to an invoice are linked, so existing links are kept.
      strSQL = strSQL & " AND (InvoiceID = 0 or InvoiceID is NULL)"
      Program.CommonDB.ExecuteSQL(strSQL)
      Return v_intInvoiceId
    Else
      Throw New ArgumentException("There are no Line Items found.  No Invoice to Create.")
    End If
  End Function

  Public Function CreateInvoiceHeaderFromSalesOrder(ByVal v_lngSOId As Integer) As Integer
    Dim arrRS_SO As CommonDBLayer.Arrayset = Nothing
    Dim strSQL As String
    Dim v_NewInvoiceId As Integer
    Dim v_Today As String

    ' Audit and conversion timestamps use Now, while InvoiceDate below uses Today.
    v_Today = SWUtilities.SQLDate(Program.Sys.DB_Type, Now(), Now())
    strSQL = "Select * from Results_SalesOrders where SalesOrderID = " & v_lngSOId
    Program.CommonDB.OpenArraySet(strSQL, arrRS_SO)

    'create a new invoice record based on the sales order values
    v_NewInvoiceId = SWUtilities.NewSeqID(Program.CommonDB, "Results_Orders", "InvoiceID", "SeqNumbers", "Results_Orders", False)
    ' The five amount columns start at 0.
    strSQL = "INSERT INTO Results_Orders (InvoiceID, ContactID, ClassCode, InvoiceDate, CategoryCode, SalesRep, PurchaseOrder, Term, ShipVia, FOB, TaxRate, DiscountRate, InvoiceAmount, TaxableAmount, TaxAmount, PaymentAmount, BalanceDueAmount, ShipTrackingNumber, Remarks, Notes, BillToAssociateID, ShipToAssociateID, LinkedContactID, AddedBy, AddedOn, UpdatedBy, UpdatedOn, ConvertedFromSalesOrderID, ConvertedFromSalesOrderOn, ConvertedFromSalesOrderBy, BillToContactID ) VALUES (" _
              & v_NewInvoiceId & ", " _
              & arrRS_SO.Fields("ContactID").Value & ", " _
              & WinAPIUtilities.SQLString(arrRS_SO.Fields("ClassCode").Value) & ", " _
              & SWUtilities.SQLDate(Program.Sys.DB_Type, Today(), Nothing) & ", " _
              & WinAPIUtilities.SQLString(arrRS_SO.Fields("CategoryCode").Value) & ", " _
              & WinAPIUtilities.SQLString(arrRS_SO.Fields("SalesRep").Value) & ", " _
              & WinAPIUtilities.SQLString(arrRS_SO.Fields("PurchaseOrder").Value) & ", " _
              & WinAPIUtilities.SQLString(arrRS_SO.Fields("Term").Value) & ", " _
              & WinAPIUtilities.SQLString(arrRS_SO.Fields("ShipVia").Value) & ", " _
              & WinAPIUtilities.SQLString(arrRS_SO.Fields("FOB").Value) & ", " _
              & arrRS_SO.Fields("TaxRate").Value & ", " _
              & arrRS_SO.Fields("discountrate").Value & ", " _
              & "0, 0, 0, 0, 0, " _
              & WinAPIUtilities.SQLString(arrRS_SO.Fields("ShipTrackingNumber").Value) & ", " _
              & WinAPIUtilities.SQLString(arrRS_SO.Fields("Remarks").Value) & ", " _
              & WinAPIUtilities.SQLString(arrRS_SO.Fields("Notes").Value) & ", " _
              & arrRS_SO.Fields("BillToAssociateID").Value & ", " _
              & arrRS_SO.Fields("ShipToAssociateID").Value & ", " _
              & arrRS_SO.Fields("LinkedContactID").Value & ", " _
              & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " _
              & v_Today & ", " _
              & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " _
              & v_Today & ", " _
              & arrRS_SO.Fields("SalesOrderID").Value & ", " _
              & v_Today & ", " _
              & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & "," _
              & arrRS_SO.Fields("BillToContactID").Value & ")"

    ' The ID reserved by NewSeqID is returned only if the insert succeeds; otherwise an exception
    ' is thrown.
    If Program.CommonDB.ExecuteSQL(strSQL) Then                                                                        'creates a new invoice record
      Return v_NewInvoiceId
    Else
      CreateInvoiceHeaderFromSalesOrder = 0
      Throw New Exception("The Invoice was not Created Successfully.")
    End If
  End Function

    Public Sub SODetailLineToInvoice(ByVal v_lngInvoiceID As Integer, ByVal v_lngSODetailID As Integer, ByVal v_sngQtyOrdered As Single, ByVal v_sngTaxRate As Single)

        'Moves a single detail line item from a sales order over to an invoice
        Dim lngNewOrderDetailID As Integer

        Dim blnReturn As Boolean
        Dim lAS_Order As CommonDBLayer.Arrayset
        Dim str_SQL As String
        Dim sngQty1 As Single
        Dim sngQty2 As Single
        Dim lAS_Prod As CommonDBLayer.Arrayset = Nothing
        Dim dblTotalPrice As Double
        Dim dblTaxAmount As Double

        lAS_Order = Nothing
        str_SQL = "SELECT * from Results_SalesOrdersDetail where SalesOrdersDetailID = " & v_lngSODetailID

        Program.CommonDB.OpenArraySet(str_SQL, lAS_Order)

        sngQty1 = v_sngQtyOrdered
        sngQty2 = 0
        str_SQL = "SELECT TrackQtyOnHand, QtyOnHand FROM Results_Products WHERE ProductCode = " & WinAPIUtilities.SQLString(lAS_Order.Fields("ProductCode").Value)
        blnReturn = Program.CommonDB.OpenArraySet(str_SQL, lAS_Prod)
        ' Only tracked products with less on hand than ordered are split. The shipped part is the
        ' stock on hand and the rest is back-ordered. Ordering 10 with 4 on hand ships 4 and
        ' back-orders 6.
        If blnReturn AndAlso lAS_Prod.Fields("TrackQtyOnHand").Value = "Y" AndAlso lAS_Prod.Fields("QtyOnHand").Value < v_sngQtyOrdered Then ' SID 2558 - QtyOnHand can be negative
            ' Negative stock is floored at zero before both quantities are taken from it, so
            ' ordering 10 with -3 on hand ships 0 and back-orders all 10.
            lAS_Prod.Fields("QtyOnHand").Value = IIf(lAS_Prod.Fields("QtyOnHand").Value < 0, 0, lAS_Prod.Fields("QtyOnHand").Value)
            sngQty1 = lAS_Prod.Fields("QtyOnHand").Value
            sngQty2 = v_sngQtyOrdered - lAS_Prod.Fields("QtyOnHand").Value
        End If

        ' The new line's ID is taken before the insert because the INSERT names it explicitly and
        ' the read-back below looks the row up by it.
        lngNewOrderDetailID = SWUtilities.NewSeqID(Program.CommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", False)

        ' The total is priced on the full quantity ordered, not on the quantity shipped, and is
        ' rounded to cents. For example, 10 × 2.495 = 24.95.
        dblTotalPrice = System.Math.Round(v_sngQtyOrdered * lAS_Order.Fields("UnitPrice").Value, 2)
        ' The tax rate is a percentage and tax is kept to four places. For example, 24.95 at 8.25
        ' gives 2.058375, stored as 2.0584. Lines not marked taxable carry 0.
        dblTaxAmount = IIf(lAS_Order.Fields("Taxable").Value = "Y", System.Math.Round(dblTotalPrice * (v_sngTaxRate * 0.01), 4), 0)
        str_SQL = "INSERT INTO Results_OrdersDetail (" & _
                            "OrdersDetailID" & _
                            ", InvoiceID" & _
                            ", ContactID" & _
                            ", ClassCode" & _
                            ", ActivityID" & _
                            ", CategoryCode" & _
                            ", PrintSequence" & _
                            ", ProductCode" & _
                            ", OrderedDate" & _
                            ", Description" & _
                            ", UnitOfMeasure" & _
                            ", TotalWeight" & _
                            ", QtyOrdered" & _
                            ", QtyShipped" & _
                            ", QtyBackOrdered" & _
                            ", DiscountRate" & _
                            ", UnitPrice" & _
                            ", CostAtPOS" & _
                            ", TotalPrice" & _
                            ", Taxable" & _
                            ", AddedBy" & _
                            ", AddedOn" & _
                            ", UpdatedBy" & _
                            ", UpdatedOn" & _
                            ", TaxAmount" & _
                            ", FromSalesOrdersDetailID" & _
                            ", FromSalesOrderID" & _
                            ", SalesRep" & _
                            ") VALUES (" & _
                            lngNewOrderDetailID & _
                            ", " & v_lngInvoiceID & _
                            ", " & lAS_Order.Fields("ContactID").Value & _
                            ", " & WinAPIUtilities.SQLString(lAS_Order.Fields("ClassCode").Value) & _
                            ", " & lAS_Order.Fields("ActivityID").Value & _
                            ", " & WinAPIUtilities.SQLString(lAS_Order.Fields("CategoryCode").Value) & _
                            ", " & lAS_Order.Fields("PrintSequence").Value & _
                            ", " & WinAPIUtilities.SQLString(lAS_Order.Fields("ProductCode").Value) & _
                            ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Nothing) & _
                            ", " & WinAPIUtilities.SQLString(lAS_Order.Fields("Description").Value) & _
                            ", " & WinAPIUtilities.SQLString(lAS_Order.Fields("UnitOfMeasure").Value) & _
                            ", " & lAS_Order.Fields("TotalWeight").Value & _
                            ", " & v_sngQtyOrdered & _
                            ", " & sngQty1 & _
                            ", " & sngQty2 & _
                            ", " & lAS_Order.Fields("discountrate").Value & _
                            ", " & lAS_Order.Fields("UnitPrice").Value & _
                            ", " & lAS_Order.Fields("CostAtPOS").Value & _
                            ", " & dblTotalPrice & _
                            ", " & WinAPIUtilities.SQLString(lAS_Order.Fields("Taxable").Value) & _
                            ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & _
                            ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & _
                            ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & _
                            ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & _
                            ", " & dblTaxAmount & _
                            ", " & v_lngSODetailID & _
                            ", " & lAS_Order.Fields("SalesOrderID").Value & _
                            ", " & WinAPIUtilities.SQLString(lAS_Order.Fields("SalesRep").Value) & _
                            ")"
        Program.CommonDB.ExecuteSQL(str_SQL)


        ' Read the new line back from Results_OrdersDetail and save it through SaveOrdersDetail:

        str_SQL = "SELECT *, 0 As Dbl_OldQtyOrdered, 0 As Dbl_OldQtyShipped, 0 As Dbl_OldTotalPrice, 0 As Dbl_OldTaxAmount, 'N' As Dbl_OldTaxable, 'N' As str_TrackQty " & _
                  "FROM Results_OrdersDetail WHERE OrdersDetailID = " & lngNewOrderDetailID

        Dim lAS_OrdRec As Arrayset = Nothing

        ' The zero and 'N' columns fill the old-value fields of the row passed to SaveOrdersDetail
        ' with "ADD".
        If Program.CommonDB.OpenArraySet(str_SQL, lAS_OrdRec) Then
            ' blnReturn still holds the product lookup result. SaveOrdersDetail runs only when
            ' that product row was found. Otherwise the inserted line is left as written above.
            If blnReturn AndAlso Not lAS_Prod.IsEmptySet Then
                lAS_OrdRec.Fields("Str_TrackQty").Value = lAS_Prod.Fields("TrackQtyOnHand").Value
                SaveOrdersDetail(lAS_OrdRec, "ADD")
            End If
        End If


    End Sub

End Module
