' Refreshes a payment entry screen held in R_objSW, a set of named fields that each carry Value,
' Visible, Enabled, DefWhereClause and a Changed flag. RecalcPayments either handles every field
' (V_blnCheckAll) or only the column just edited, and V_strActivity (ADD, COPY, LOAD, EDIT)
' decides which defaults and database lookups run. It fills the display labels through
' Lookup_Label_Info, reads contact and price data from Results_Orders and Results_Products, and
' keeps hidden copies of the key values. Last, it locks the editable fields once the stored
' payment row has an import or export date. Every assignment also sets Changed to True.
Partial Module Lib_SW_Results
    ''' <summary>
    ''' V_strColumnName is compared against upper-case names such as "CONTACTID", so a name in any
    ''' other case runs no column branch unless V_blnCheckAll is set.
    ''' </summary>
    Private Sub RecalcPayments(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As Object, ByVal V_strActivity As String)
        Dim L_strSQL As String = ""
        Dim L_rec1 As New CommonDBLayer.Arrayset

        ' On a full pass for a new or copied record, the track-quantity flag starts at "N" until a
        ' product lookup sets it.
        If (V_strActivity = "ADD" Or V_strActivity = "COPY") And V_blnCheckAll Then
            R_objSW("Str_TrackQty").Value = "N"
            R_objSW("Str_TrackQty").Changed = True
        End If
        ' A blank payment date is set to today on every call, whatever the activity.
        If CC(R_objSW("PaymentDate").Value).Length = 0 Then
            R_objSW("PaymentDate").Value = Today.Date
            R_objSW("PaymentDate").Changed = True
        End If

        ' These hidden fields hold the contact, invoice, product and amount as they stood when the
        ' page was opened.
        R_objSW("Dbl_oldPaymentAmount").Visible = False
        R_objSW("Dbl_oldPaymentAmount").Changed = True
        R_objSW("Str_OldProductCode").Visible = False
        R_objSW("Str_OldProductCode").Changed = True
        R_objSW("Lng_oldContactID").Visible = False
        R_objSW("Lng_oldContactID").Changed = True
        R_objSW("Lng_oldInvoiceID").Visible = False
        R_objSW("Lng_oldInvoiceID").Changed = True

        R_objSW("STR_TRACKQTY").Visible = False
        R_objSW("STR_TRACKQTY").Changed = True
        'Only if they are adding then we clear out the stuff
        If (V_strActivity = "ADD" Or V_strActivity = "COPY") And V_blnCheckAll Then
            ' A new or copied record has no earlier values, so the hidden copies are zeroed or
            ' blanked.
            R_objSW("Lng_OldContactID").Value = 0
            R_objSW("Lng_OldContactID").Changed = True
            R_objSW("lng_OldInvoiceID").Value = 0
            R_objSW("lng_OldInvoiceID").Changed = True
            R_objSW("Str_OldProductCode").Value = " "
            R_objSW("Str_OldProductCode").Changed = True
            R_objSW("Dbl_oldPaymentAmount").Value = 0.0
            R_objSW("Dbl_oldPaymentAmount").Changed = True
        End If
        ' IF they opened up the page then save everything...
        If V_strActivity = "LOAD" And V_blnCheckAll Then
            ' On LOAD, the current values are copied into the hidden fields, so the values read at
            ' load stay available after the user edits the visible ones.
            R_objSW("Lng_OldContactID").Value = R_objSW("ContactID").Value
            R_objSW("Lng_OldContactID").Changed = True
            R_objSW("lng_OldInvoiceID").Value = R_objSW("InvoiceID").Value
            R_objSW("lng_OldInvoiceID").Changed = True
            R_objSW("Str_OldProductCode").Value = R_objSW("ProductCode").Value
            R_objSW("Str_OldProductCode").Changed = True
            R_objSW("Dbl_oldPaymentAmount").Value = R_objSW("PaymentAmount").Value
            R_objSW("Dbl_oldPaymentAmount").Changed = True
        End If
        If V_blnCheckAll Or V_strColumnName = "CONTACTID" Then
            If R_objSW("ContactID").Value > 0 Then
                R_objSW("Lbl_Contact_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_PHONE", R_objSW("ContactID").Value)
                R_objSW("Lbl_Contact_Info").Changed = True
                ' Limits invoice choices to this contact's orders. For example, ContactID 42 gives
                ' "Results_Orders.ContactID=42".
                R_objSW("InvoiceID").DefWhereClause = "Results_Orders.ContactID=" & Val(CC(R_objSW("ContactID").Value))
                R_objSW("InvoiceID").Changed = True
            Else
                R_objSW("Lbl_Contact_Info").Value = " "
                R_objSW("Lbl_Contact_Info").Changed = True
            End If
            ' When only the contact was edited, the chosen invoice and its label are cleared,
            ' because the old invoice may belong to another contact.
            If Not V_blnCheckAll Then
                R_objSW("InvoiceID").Value = 0
                R_objSW("InvoiceID").Changed = True
                R_objSW("Lbl_Invoice_Info").Value = " "
                R_objSW("Lbl_Invoice_Info").Changed = True
            End If
        End If
        ' On a full pass the contact block above has already run, so this block sees the contact
        ' that is now set.
        If V_blnCheckAll Or V_strColumnName = "INVOICEID" Then
            If R_objSW("InvoiceID").Value > 0 Then
                R_objSW("Lbl_Invoice_Info").Value = Lookup_Label_Info(Sys, "INVOICE", "INVOICE", R_objSW("InvoiceID").Value)
                R_objSW("Lbl_Invoice_Info").Changed = True
                ' On ADD or EDIT, picking an invoice replaces ContactID with the order's contact
                ' and refreshes its label. The invoice filter set above is not rebuilt here.
                If V_strActivity = "ADD" Or V_strActivity = "EDIT" Then
                    L_strSQL = "SELECT ContactID, BalanceDueAmount FROM Results_Orders WHERE InvoiceID = " & Val(CC(R_objSW("InvoiceID").Value))
                    If Sys.objCommonDB.OpenArraySet(L_strSQL, L_rec1) Then
                        With L_rec1
                            R_objSW("ContactID").Value = .DefField("ContactID").Value(0)
                            R_objSW("ContactID").Changed = True
                            R_objSW("Lbl_Contact_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_PHONE", R_objSW("ContactID").Value)
                            R_objSW("Lbl_Contact_Info").Changed = True
                        End With
                    End If
                End If
            Else
                R_objSW("Lbl_Invoice_Info").Value = " "
                R_objSW("Lbl_Invoice_Info").Changed = True
            End If
        End If
        If V_blnCheckAll Or V_strColumnName = "PRODUCTCODE" Then
            If Len(Trim(R_objSW("ProductCode").Value)) > 0 Then
                R_objSW("Lbl_Product_Info").Value = Lookup_Label_Info(Sys, "PRODUCT", "PRODUCT", R_objSW("ProductCode").Value)
                R_objSW("Lbl_Product_Info").Changed = True
                ' This runs only when the product itself is edited on a new record. It copies the
                ' product's price and track flag, replacing any amount already entered. A full
                ' pass skips it, so a loaded amount is kept.
                If V_strActivity = "ADD" And V_blnCheckAll = False Then
                    L_strSQL = "SELECT Price, TrackQtyOnHand FROM Results_Products WHERE ProductCode = '" & ApConv(R_objSW("ProductCode").Value) & "'"
                    If Sys.objCommonDB.OpenArraySet(L_strSQL, L_rec1) AndAlso Not L_rec1.IsEmptySet Then
                        With L_rec1
                            R_objSW("PaymentAmount").Value = .DefField("Price").Value(0)
                            R_objSW("PaymentAmount").Changed = True
                            R_objSW("Str_TrackQty").Value = .DefField("TrackQtyOnHand").Value(0)
                            R_objSW("Str_TrackQty").Changed = True
                        End With
                    End If
                End If
            Else
                R_objSW("Lbl_Product_Info").Value = " "
                R_objSW("Lbl_Product_Info").Changed = True
            End If
        End If

        ' This check runs on every call, whichever column changed. If either QBI date on the
        ' stored payment is not empty, the editable fields are disabled. Nothing in this method
        ' enables them again.
        L_strSQL = "SELECT QBI_ImportOn, QBI_ExportOn FROM Results_Payments WHERE PaymentID = " & Val(CC(R_objSW("PaymentID").Value))
        If Sys.objCommonDB.OpenArraySet(L_strSQL, L_rec1) AndAlso Not L_rec1.IsEmptySet Then
            If Not Utility.IsEmptyDate(L_rec1.DefField("QBI_ImportOn").Value(0)) Or Not Utility.IsEmptyDate(L_rec1.DefField("QBI_ExportOn").Value(0)) Then
                R_objSW("BatchNumber").Enabled = False
                R_objSW("BatchNumber").Changed = True
                R_objSW("CCAuthorization").Enabled = False
                R_objSW("CCAuthorization").Changed = True
                R_objSW("CCExpiration").Enabled = False
                R_objSW("CCExpiration").Changed = True
                R_objSW("ContactID").Enabled = False
                R_objSW("ContactID").Changed = True
                R_objSW("InvoiceID").Enabled = False
                R_objSW("InvoiceID").Changed = True
                R_objSW("PaymentAmount").Enabled = False
                R_objSW("PaymentAmount").Changed = True
                R_objSW("PaymentDate").Enabled = False
                R_objSW("PaymentDate").Changed = True
                R_objSW("PaymentDescription").Enabled = False
                R_objSW("PaymentDescription").Changed = True
                R_objSW("PaymentReference").Enabled = False
                R_objSW("PaymentReference").Changed = True
                R_objSW("PaymentType").Enabled = False
                R_objSW("PaymentType").Changed = True
                R_objSW("ProductCode").Enabled = False
                R_objSW("ProductCode").Changed = True
            End If
        End If

    End Sub
End Module
