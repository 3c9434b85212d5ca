' Converts a stored quote into an invoice and keeps a sales order screen's contact-dependent
' fields in step. Convert2Invoice loads the quote row into a clsSW field collection, inserts a
' Results_Orders header with zeroed totals and stamps both records' Remarks. It then copies each
' Results_QuotesDetail line into Results_OrdersDetail, hands each copied line whose product is
' found to SaveOrdersDetail, and can finally turn the matching project from an opportunity into a
' contract. RecalcSalesOrders either refreshes every bill-to and ship-to label at once or reacts
' to one changed column, and both routines mark each field they edit as Changed.
Imports ScreenWizard
Imports CommonDBLayer
Imports CommonSystem

Partial Public Module Lib_SW_Results
    ''' <summary>
    ''' Run the Convert to Invoice screen, creating invoice info from the given quote
    ''' </summary>
    Public Function Convert2Invoice(ByRef Sys As clsSystem, ByVal quoteID As Integer, ByVal L_blnConvertSalesOppToProject As Boolean) As Long

        ' Stays -1 and is returned as such when the quote's Activity reads NEW, because then no
        ' header is inserted.
        Dim invoiceID As Long = -1
        Dim lngInvDetailID As Long
        Dim rsFromQ As New Arrayset
        Dim rsToInv As New Arrayset
        Dim rsToInvDtl As New Arrayset
        Dim rsQDetail As New Arrayset
        Dim objField As SWField
        Dim strSQL As String

        Dim lngSeq As Integer
        Dim lngFields As Integer = 0
        Dim L_objChild As New clsSW

        Dim rsProducts As New Arrayset

        Dim str_CategoryCode As String
        Dim str_SQL As String

        'This function will create new invoice, copy info from given quote to
        'the newly created invoice and add line items to created invoice based on quotes detail.

        '     convert quote to invoice
        str_SQL = "SELECT * FROM Results_Quotes WHERE QuoteID = " & quoteID
        ' A failed query throws a DataException rather than returning -1, so callers only see -1
        ' for the NEW case.
        If Not Sys.objCommonDB.OpenArraySet(str_SQL, rsFromQ) Then
            Throw New DataException("Validation Data Access Error - Convert to Invoice")
        End If

        ' Each quote column becomes an SWField keyed by its own column name, so every later
        ' DefField lookup on L_objChild uses the Results_Quotes column names.
        If Not IsNothing(rsFromQ) Then
            lngFields = rsFromQ.Fields.Count
            ' Fields are indexed from 1 to Count here, so the loop covers each column exactly
            ' once.
            For lngSeq = 1 To lngFields
                objField = New SWField()
                objField.Name = CStr(rsFromQ.Fields(lngSeq).Name)
                objField.Value = rsFromQ.Fields(lngSeq).Value
                objField.FieldType = rsFromQ.Fields(lngSeq).FType
                'we then "fake" the population of the child object...no need to deal with the database here
                L_objChild.Fields.Add(objField, objField.Name)

            Next lngSeq
            ' The quote set is closed once its values have been copied into L_objChild; from here
            ' on only the child's fields are read.
            rsFromQ.CloseArraySet()
        Else
            Throw New DataException("Validation Data Access Error - Convert to Invoice")
        End If

        ' The compare upper-cases Activity first, so "new" and "New" also skip the conversion; any
        ' other value runs the header, remarks and detail steps below.
        If Not UCase(L_objChild.Activity).Equals("NEW") Then

            ' get next sequential # Results_Orders and then create record in Results_Orders
            ' based on given QuoteID
            invoiceID = NewSeqID(Sys.objCommonDB, "Results_Orders", "InvoiceID", "SeqNumbers", "Results_Orders", False)

            ' The header takes contact, category, rep, terms, rates and associates from the quote
            ' and sets InvoiceAmount, TaxableAmount, TaxAmount, PaymentAmount and BalanceDueAmount
            ' to 0. Remarks is the "Converted from Quote #" note followed by the quote's remarks,
            ' padded with 254 spaces, cut to 100 characters and trimmed, so a long quote remark is
            ' truncated from its end.
            str_SQL = "INSERT INTO Results_Orders " &
                      "(InvoiceID, ContactID, InvoiceDate, CategoryCode, " &
                      "SalesRep, PurchaseOrder, Term, ShipVia, " &
                      "FOB, TaxRate, DiscountRate, InvoiceAmount, " &
                      "TaxableAmount, TaxAmount, PaymentAmount, " &
                      "BalanceDueAmount, BillToAssociateID, ShipToAssociateID, " &
                      "AddedBy, AddedOn, UpdatedBy, UpdatedOn, " &
                      "Remarks ) " &
                      "VALUES (" & invoiceID &
                      ", " & L_objChild.DefField("ContactID").value &
                      ", " & SQLDate(Sys.DBType, Now(), Nothing) &
                      ", '" & ApConv(CStr(L_objChild.DefField("CategoryCode").value)) &
                      "', '" & ApConv(CStr(L_objChild.DefField("SalesRep").value)) &
                      "', '" & ApConv(CStr(L_objChild.DefField("PurchaseOrder").value)) &
                      "', '" & ApConv(CStr(L_objChild.DefField("Term").value)) &
                      "', '" & ApConv(CStr(L_objChild.DefField("ShipVia").value)) &
                      "', '" & ApConv(CStr(L_objChild.DefField("FOB").value)) &
                      "', " & L_objChild.DefField("TaxRate").value &
                      ", " & L_objChild.DefField("discountrate").value &
                      ", " & "0, " &
                      "0, " & "0, " &
                      "0, " & "0, " &
                      L_objChild.DefField("BillToAssociateID").value &
                      ", " & L_objChild.DefField("ShipToAssociateID").value &
                      ", '" & ApConv(Sys.objSecurity.ProperUserID) & "'" &
                      ", " & SQLDate(Sys.DBType, Now(), Now()) &
                      ", '" & ApConv(Sys.objSecurity.ProperUserID) & "'" &
                      ", " & SQLDate(Sys.DBType, Now(), Now()) &
                      ", '" & ApConv(Trim(Left("Converted from Quote # " & L_objChild.DefField("QuoteID").value &
                         " by " & Sys.objSecurity.ProperUserID & " on " & Now() & "; " &
                         CStr(L_objChild.DefField("Remarks").value) & Space(254), 100))) & "'" &
                      " )"

            ' The header must exist before the detail lines are inserted, since each line carries
            ' this invoiceID.
            Sys.objCommonDB.ExecuteSQL(str_SQL)

            ' get copy of record just created!!!
            strSQL = "SELECT * FROM Results_Orders WHERE InvoiceID = " & invoiceID
            ' A false return here is not acted on; the detail copy below does not depend on
            ' rsToInv.
            If Sys.objCommonDB.OpenArraySet(strSQL, rsToInv) Then
                'populated rsToInv with the newly-created Invoice
            End If


            ' Padding with 253 spaces before Left(…, 253) makes the new quote remark exactly 253
            ' characters. For example, a 40-character note followed by empty old remarks keeps 213
            ' trailing spaces, and because the prefix comes first, old remarks are the part that
            ' gets cut.
            L_objChild.DefField("Remarks").value = Left("Converted to Invoice # " & invoiceID &
                         " by " & Sys.objSecurity.ProperUserID & " on " & Now() & "; " &
                         L_objChild.DefField("Remarks").value & Space(253), 253)
            ' The flag is set on the in-memory field, but the quote itself is changed by the
            ' direct UPDATE that follows.
            L_objChild.DefField("Remarks").Changed = True
            Sys.objCommonDB.ExecuteSQL("UPDATE Results_Quotes SET Remarks = '" &
                         ApConv(CStr(L_objChild.DefField("Remarks").value)) & "' " &
                         "WHERE QuoteID = " & quoteID)

            ' Lines are read by the quote ID held in the child fields and handled in PrintSequence
            ' order.
            strSQL = "SELECT * FROM Results_QuotesDetail " &
                     "WHERE QuoteID = " & L_objChild.DefField("QuoteID").value &
                     " ORDER BY PrintSequence"
            If Sys.objCommonDB.OpenArraySet(strSQL, rsQDetail) Then
                ' An empty detail set leaves an invoice header with no lines and all totals at
                ' zero.
                If Not rsQDetail.IsEmptySet Then
                    While Not rsQDetail.EOF
                        ' loop thru the lines in this quote

                        ' Code to make sure InvoiceDetailID is UNIQUE !!!

                        lngInvDetailID = NewSeqID(Sys.objCommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", False)

                        ' Each detail row copies the quote line column for column, reading each
                        ' value with Value(-1). OrderedDate and both audit dates are set to the
                        ' current time and both audit users to the current user; Taxable is
                        ' written as a quoted string, and text columns go through ApConv.
                        strSQL = "INSERT INTO Results_OrdersDetail " &
                                 "(OrdersDetailID, InvoiceID, " &
                                 "ContactID, ActivityID, " &
                                 "CategoryCode, PrintSequence, " &
                                 "ProductCode, OrderedDate, " &
                                 "Description, UnitOfMeasure, " &
                                 "TotalWeight, QtyOrdered, " &
                                 "QtyShipped, QtyBackOrdered, " &
                                 "DiscountRate, UnitPrice, " &
                                 "CostAtPOS, TotalPrice, " &
                                 "Taxable, AddedBy, " &
                                 "AddedOn, UpdatedBy, " &
                                 "UpdatedOn, TaxAmount) " &
                                 "VALUES (" & lngInvDetailID.ToString & ", " &
                                 invoiceID.ToString & ", " &
                                 rsQDetail.DefField("ContactID").Value(-1).ToString & ", " &
                                 rsQDetail.DefField("ActivityID").Value(-1).ToString & ", '" &
                                 Utility.ApConv(CStr(rsQDetail.DefField("CategoryCode").Value(-1))) & "', " &
                                 rsQDetail.DefField("PrintSequence").Value(-1).ToString & ", '" &
                                 Utility.ApConv(CStr(rsQDetail.DefField("ProductCode").Value(-1))) & "', " &
                                 Utility.SQLDate(Sys.DBType, Now(), Nothing) & ", '" &
                                 Utility.ApConv(CStr(rsQDetail.DefField("Description").Value(-1))) & "', '" &
                                 Utility.ApConv(rsQDetail.DefField("UnitOfMeasure").Value(-1).ToString) & "', " &
                                 rsQDetail.DefField("TotalWeight").Value(-1).ToString & ", " &
                                 rsQDetail.DefField("QtyOrdered").Value(-1).ToString & ", " &
                                 rsQDetail.DefField("QtyShipped").Value(-1).ToString & ", " &
                                 rsQDetail.DefField("QtyBackOrdered").Value(-1).ToString & ", " &
                                 rsQDetail.DefField("discountrate").Value(-1).ToString & ", " &
                                 rsQDetail.DefField("UnitPrice").Value(-1).ToString & ", " &
                                 rsQDetail.DefField("CostAtPOS").Value(-1).ToString & ", " &
                                 rsQDetail.DefField("TotalPrice").Value(-1).ToString & ", '" &
                                 rsQDetail.DefField("Taxable").Value(-1) & "', '" &
                                 ApConv(Sys.objSecurity.ProperUserID) & "', " &
                                 SQLDate(Sys.DBType, Now(), Now()) & ", '" &
                                 ApConv(Sys.objSecurity.ProperUserID) & "', " &
                                 SQLDate(Sys.DBType, Now(), Now()) & ", " &
                                 rsQDetail.DefField("TaxAmount").Value(-1).ToString & ")"

                        ' The row is written directly first, and SaveOrdersDetail then receives a
                        ' fresh copy of it below.
                        Sys.objCommonDB.ExecuteSQL(strSQL)

                        ' get copy of record just created!!!
                        strSQL = "SELECT *, 0 As Dbl_OldQtyOrdered, " &
                                    "0 As Dbl_OldQtyShipped, " &
                                    "0 As Dbl_OldTotalPrice, " &
                                    "0 As Dbl_OldTaxAmount, " &
                                    "'N' As Dbl_OldTaxable, " &
                                    "'N' As str_TrackQty " &
                                 "FROM Results_OrdersDetail " &
                                 "WHERE OrdersDetailID = " & lngInvDetailID.ToString
                        ' The re-read adds constant columns: four Dbl_Old* fields set to 0 and
                        ' 'N', and str_TrackQty set to 'N'. These give the copied row the extra
                        ' fields that the ADD call below is handed, with str_TrackQty overwritten
                        ' once the product is found.
                        If Sys.objCommonDB.OpenArraySet(strSQL, rsToInvDtl) Then
                            ' The product code comes from the row just written, so it matches what
                            ' the quote line held.
                            strSQL = "SELECT TrackQtyOnHand " &
                                      "FROM Results_Products " &
                                      "WHERE ProductCode = '" & ApConv(CStr(rsToInvDtl.DefField("ProductCode").Value(-1))) & "'"

                            If Sys.objCommonDB.OpenArraySet(strSQL, rsProducts) Then
                                ' When no Results_Products row matches, SaveOrdersDetail is not
                                ' called for that line, although the detail row already exists.
                                If Not rsProducts.IsEmptySet Then
                                    ' The str_TrackQty default of 'N' is replaced by the product's
                                    ' own TrackQtyOnHand value before the save.
                                    rsToInvDtl.DefField("Str_TrackQty").Value(-1) =
                                        rsProducts.DefField("TrackQtyOnHand").Value(-1)

                                    Call SaveOrdersDetail(Sys, rsToInvDtl, "ADD")
                                End If
                            End If
                        End If
                        ' MoveNext sits outside the inner Ifs, so a failed re-read or a missing
                        ' product skips only that line's save and the loop still advances.
                        rsQDetail.MoveNext()
                    End While
                End If
            End If
        End If

        ' Read through Fields directly and outside the Activity check, so the project update below
        ' can run even when no invoice was created.
        str_CategoryCode = L_objChild.Fields("CategoryCode").Value

        If L_blnConvertSalesOppToProject Then
            ' A blank or all-space category code means there is no project to update.
            If Len(Trim(str_CategoryCode)) > 0 Then
                ' Marks the project whose CODE equals the quote's category code as no longer an
                ' opportunity and copies its Opp_Amount into ContractAmount, stamping the current
                ' user and time.
                str_SQL = "UPDATE Results_Projects " &
                          "SET IsOpportunity = 'N', " &
                          "ContractAmount = Opp_Amount, " &
                          "UpdatedBy = '" & ApostropheConvert(Sys.objsecurity.ProperUserID) & "', " &
                          "UpdatedOn = " & SQLDate(Sys.DBType, Now(), Now()) & " " &
                          "WHERE CODE = '" & ApostropheConvert(str_CategoryCode) & "'"

                Sys.objCommonDB.ExecuteSQL(str_SQL)

            End If
        End If

        ' This is the new InvoiceID, or -1 when the conversion was skipped.
        Convert2Invoice = invoiceID
    End Function
    ''' <summary>
    ''' Recomputes the sales order fields that depend on the contact and its associates, working on
    ''' R_objSW in place and setting Changed on every field it edits. l_ContactID is written back to
    ''' the caller only in the CONTACTID branch.
    ''' </summary>
    Private Sub RecalcSalesOrders(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String, ByVal v_lngTableNumber As Long, ByRef l_ContactID As Integer)

        Dim strContactTerm As String = ""
        Dim rsInfo As New Arrayset
        Dim rsContactInfo As New Arrayset
        Dim rsContacts As Arrayset = Nothing

        ' The CheckAll path refreshes both address labels and the ContactID field's enabled state
        ' in one pass.
        If V_blnCheckAll Then
            If R_objSW.DefField("ContactID").value > 0 Then
                ' On a new record whose contact was just changed, the old bill-to and ship-to
                ' associates are cleared, so the labels below fall back to the contact's address.
                If (V_strActivity = "ADD" Or V_strActivity = "NEW") And R_objSW.DefField("ContactID").Changed Then
                    R_objSW.DefField("BillToAssociateID").value = 0
                    R_objSW.DefField("BillToAssociateID").Changed = True
                    R_objSW.DefField("ShipToAssociateID").value = 0
                    R_objSW.DefField("ShipToAssociateID").Changed = True
                End If
                ' An associate ID above 0 shows that associate's address; otherwise the contact's
                ' own address is shown.
                If R_objSW.DefField("BillToAssociateID").value > 0 Then
                    R_objSW.DefField("Lbl_BillTo_Info").value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("BillToAssociateID").value, "")
                Else
                    R_objSW.DefField("Lbl_BillTo_Info").value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").value, "")
                End If
                If R_objSW.DefField("ShipToAssociateID").value > 0 Then
                    R_objSW.DefField("Lbl_ShipTo_Info").value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("ShipToAssociateID").value, "")
                Else
                    R_objSW.DefField("Lbl_ShipTo_Info").value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").value, "")
                End If
            Else
                ' With no contact (ID 0 or less), both labels are set to a single space instead of
                ' being looked up.
                R_objSW.DefField("Lbl_ShipTo_Info").value = " "
                R_objSW.DefField("Lbl_BillTo_Info").value = " "
            End If
            R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
            R_objSW.DefField("Lbl_BillTo_Info").Changed = True

            ' ContactID stays editable on ADD and NEW; on other activities it is editable only
            ' while it is still 0. For example, a saved order with contact 57 gets Enabled =
            ' False.
            If V_strActivity = "ADD" Or V_strActivity = "NEW" Then
                R_objSW.DefField("ContactID").Enabled = True
            Else
                R_objSW.DefField("ContactID").Enabled = (R_objSW.DefField("ContactID").value = 0)
            End If

            R_objSW.DefField("ContactID").Changed = True
        Else
            ' Only the three upper-case column names below are handled; any other column name
            ' leaves R_objSW unchanged.
            Select Case V_strColumnName
                Case "CONTACTID"
                    ' Hands the new contact back through the ByRef argument before any lookups
                    ' run.
                    l_ContactID = CInt(R_objSW.DefField("ContactID").value)

                    'When changing contactid must change bill/shippto
                    'since those are associated with contactid
                    R_objSW.DefField("BillToAssociateID").value = 0
                    R_objSW.DefField("BillToAssociateID").Changed = True
                    R_objSW.DefField("ShipToAssociateID").value = 0
                    R_objSW.DefField("ShipToAssociateID").Changed = True

                    ' For a positive contact, defaults are read from Results_Contacts; a contact
                    ' of 0 or less only clears the associates.
                    If R_objSW.DefField("ContactID").value > 0 Then
                        '   look up default tax rate & invoice term
                        strContactTerm = "SELECT InvTerm, " &
                                         "InvDiscountRate, " &
                                         "InvTaxRate, " &
                                         "ContactSalesRep " &
                                         "FROM Results_Contacts " &
                                         "WHERE ContactID = " & R_objSW.DefField("ContactID").value
                        If Sys.objCommonDB.OpenArraySet(strContactTerm, rsContacts) Then
                            If Not rsContacts.IsEmptySet Then
                                ' Term and SalesRep are filled only when they are blank after
                                ' trimming, so values the user has already entered are kept.
                                If Len(Trim(R_objSW.DefField("Term").value)) = 0 Then
                                    R_objSW.DefField("Term").value = rsContacts.DefField("InvTerm").Value(-1)
                                    R_objSW.DefField("Term").Changed = True
                                End If
                                ' Unlike Term and SalesRep, TaxRate and discountrate are always
                                ' overwritten with the contact's invoice defaults.
                                R_objSW.DefField("TaxRate").value = rsContacts.DefField("InvTaxRate").Value(-1)
                                R_objSW.DefField("TaxRate").Changed = True
                                R_objSW.DefField("discountrate").value = rsContacts.DefField("InvDiscountRate").Value(-1)
                                R_objSW.DefField("discountrate").Changed = True
                                If Len(Trim(R_objSW.DefField("SalesRep").value)) = 0 Then
                                    R_objSW.DefField("SalesRep").value = rsContacts.DefField("ContactSalesRep").Value(-1)
                                    R_objSW.DefField("SalesRep").Changed = True
                                End If
                            End If
                        End If
                    End If

                ' The ship-to and bill-to branches mirror each other: a positive associate shows
                ' that associate's address, otherwise the contact's address is shown.
                Case "SHIPTOASSOCIATEID"
                    R_objSW.DefField("ShipTOASSOCIATEID").Changed = True
                    If R_objSW.DefField("SHIPTOASSOCIATEID").value > 0 Then
                        R_objSW.DefField("Lbl_ShipTo_Info").value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("ShipToAssociateID").value, "")
                        R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
                    Else
                        R_objSW.DefField("Lbl_ShipTo_Info").value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").value, "")
                        R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
                    End If

                Case "BILLTOASSOCIATEID"
                    R_objSW.DefField("BillToAssociateID").Changed = True
                    If R_objSW.DefField("BillToAssociateID").value > 0 Then
                        R_objSW.DefField("Lbl_BillTo_Info").value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("BillToAssociateID").value, "")
                        R_objSW.DefField("Lbl_BillTo_Info").Changed = True
                    Else
                        R_objSW.DefField("Lbl_BillTo_Info").value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").value, "")
                        R_objSW.DefField("Lbl_BillTo_Info").Changed = True
                    End If

            End Select
        End If
    End Sub

End Module
