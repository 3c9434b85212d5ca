' Supports the payment entry screen, working on a clsSW record whose fields mirror
' Results_Payments. BeforeNewPayments prefills a new payment from its invoice, or from its project
' when no contact is set. RecalcPayments refreshes hidden "old" fields, display labels and field
' enabling, either for the whole record or for the one column just changed. ValidatePayments
' enforces the invoice-or-product rule and raises warnings. The hidden old fields carry state
' between these methods, and the balance check reads them. Field writes are paired with setting
' Changed to True.
Imports CommonDBLayer
Imports CommonSystem
Imports ScreenWizard
Imports System.Data.SqlClient
Imports WebPlanner
Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Smtp
Imports System.Web.UI
Imports System.Web
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI


Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' Returns False only when the invoice/product rule fails, and then puts the message in
    ''' Sys.m_strErrors. Balance, date and stock problems go to Sys.PopupMessage and still return
    ''' True, so the record saves.
    ''' </summary>
    Private Function ValidatePayments(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String) As Boolean
        Dim l_strSQL As String = ""
        Dim l_rstTemp As New CommonDBLayer.Arrayset

        ' Defaults to success. Only the two exclusivity branches below set it to False.
        ValidatePayments = True

        ' On EDIT, the old fields are reloaded from the stored row so the balance check compares
        ' against what is saved. If the query fails or finds no row, they keep the values
        ' RecalcPayments gave them.
        If V_strActivity = "EDIT" Then
            l_strSQL = "SELECT PaymentAmount, ProductCode, InvoiceID, ContactID FROM Results_Payments WHERE PaymentID = " & CStr(Utility.NC(R_objSW.DefField("PaymentID").Value))
            If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstTemp) Then
                If Not l_rstTemp.IsEmptySet Then
                    R_objSW.DefField("Dbl_oldPaymentAmount").Value = l_rstTemp.DefField("PaymentAmount").Value
                    R_objSW.DefField("Dbl_oldPaymentAmount").Changed = True
                    R_objSW.DefField("Str_OldProductCode").Value = l_rstTemp.DefField("ProductCode").Value
                    R_objSW.DefField("Str_OldProductCode").Changed = True
                    R_objSW.DefField("Lng_oldContactID").Value = l_rstTemp.DefField("ContactID").Value
                    R_objSW.DefField("Lng_oldContactID").Changed = True
                    R_objSW.DefField("Lng_oldInvoiceID").Value = l_rstTemp.DefField("InvoiceID").Value
                    R_objSW.DefField("Lng_oldInvoiceID").Changed = True
                End If
            End If
        End If

        ' Without V_blnCheckAll, nothing is validated and the result stays True.
        If V_blnCheckAll Then

            ' Exactly one target is allowed: InvoiceID above 0 or a non-blank ProductCode. Trim
            ' makes a code of only spaces count as empty, so a code of " " plus invoice 0 fails
            ' here.
            If R_objSW.DefField("InvoiceID").Value = 0 And Len(Trim(R_objSW.DefField("ProductCode").Value)) = 0 Then
                Sys.m_strErrors = "The Invoice & Product fields cannot both be empty.  A payment has to be applied to one of the two."
                ValidatePayments = False
            ElseIf R_objSW.DefField("InvoiceID").Value > 0 And Len(Trim(R_objSW.DefField("ProductCode").Value)) > 0 Then
                Sys.m_strErrors = "The Invoice & Product fields cannot both be specified at the same time.  A payment has to be applied to either one of the two."
                ValidatePayments = False
            Else

                If R_objSW.DefField("InvoiceID").Value > 0 Then
                    l_strSQL = "SELECT BalanceDueAmount,InvoiceDate FROM Results_Orders WHERE InvoiceID = " & CStr(R_objSW.DefField("InvoiceID").Value)
                    If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstTemp) Then
                        ' The previously saved amount is added back only when the payment stays on
                        ' the same invoice. Example: balance due 30 after an old payment of 80 on
                        ' this invoice. A new amount of 100 gives 100 - 80 = 20, and 30 < 20 is
                        ' false, so there is no warning. An amount of 120 gives 40, which exceeds
                        ' 30 and warns. On a different invoice, the full amount is compared.
                        If l_rstTemp.DefField("BalanceDueAmount").Value < R_objSW.DefField("PaymentAmount").Value - IIf(Utility.NC(R_objSW.DefField("Lng_oldInvoiceID").Value) = R_objSW.DefField("InvoiceID").Value, Utility.NC(R_objSW.DefField("Dbl_oldPaymentAmount").Value), 0) Then
                            Sys.PopupMessage = "Payment Amount exceeds Invoice Balance Due! <br> Record will be saved."
                        End If
                        ' PopupMessage is assigned, not appended. When several warnings apply, the
                        ' one set last wins: quantity over date over balance.
                        If Sys.Value("CFG_WARNOFSUSPICIOUSDATE") = "Y" And R_objSW.DefField("PaymentDate").Value < l_rstTemp.DefField("InvoiceDate").Value Then
                            Sys.PopupMessage = "Payment Date is earlier than the Invoice Date! <br> Record will be saved."
                        End If
                    End If
                End If

                ' Warns when the product tracks quantity and on-hand is below 1, for example 0 or
                ' 0.5. Str_TrackQty is "N" for new records until a product change loads it.
                If R_objSW.DefField("Str_TrackQty").Value = "Y" And Utility.NC(R_objSW.DefField("Dbl_QtyOnHand").Value) < 1 Then
                    Sys.PopupMessage = "Quantity Shipped exceeds Quantity On-Hand! <br> Record will be saved."
                End If

                ' Math.Round uses banker's rounding by default, so 2.125 becomes 2.12, not 2.13.
                ' This runs only when the invoice/product rule passed.
                R_objSW.DefField("PaymentAmount").Value = Math.Round(R_objSW.DefField("PaymentAmount").Value, 2)
                R_objSW.DefField("PaymentAmount").Changed = True

            End If

        End If

    End Function

    ''' <summary>
    ''' Prefills a new payment. The authorization is always cleared. Invoice data is copied first,
    ''' so a category taken from the invoice can drive the project lookup below.
    ''' </summary>
    Private Sub BeforeNewPayments(Sys As clsSystem, ByVal v_lngTableNumber As Long, ByRef R_objSW As clsSW)
        Dim l_strSQL As String
        Dim l_rstTemp As CommonDBLayer.Arrayset = Nothing
        Dim l_rstCateg As CommonDBLayer.Arrayset = Nothing

        R_objSW.DefField("CCAuthorization").Value = ""
        R_objSW.DefField("CCAuthorization").Changed = True

        ' A preset invoice makes the payment default to the full balance due and supplies the
        ' contact and category. InvoiceID is rewritten from the row it was looked up by.
        If R_objSW.DefField("InvoiceID").Value > 0 Then
            l_strSQL = "SELECT InvoiceID,ContactID, BalanceDueAmount, CategoryCode FROM Results_Orders WHERE InvoiceID = " & CStr(R_objSW.DefField("InvoiceID").Value)
            If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstTemp) Then
                If Not l_rstTemp.IsEmptySet Then
                    R_objSW.DefField("PaymentAmount").Value = l_rstTemp.DefField("BalanceDueAmount").Value
                    R_objSW.DefField("PaymentAmount").Changed = True
                    R_objSW.DefField("ContactID").Value = l_rstTemp.DefField("ContactID").Value
                    R_objSW.DefField("ContactID").Changed = True
                    R_objSW.DefField("CategoryCode").Value = l_rstTemp.DefField("CategoryCode").Value
                    R_objSW.DefField("CategoryCode").Changed = True
                    R_objSW.DefField("InvoiceID").Value = l_rstTemp.DefField("InvoiceID").Value
                    R_objSW.DefField("InvoiceID").Changed = True
                End If
            End If
        End If

        ' Runs only with a category and no contact. The contact then comes from the project whose
        ' Code matches the category.
        If Len(R_objSW.DefField("CategoryCode").Value) > 0 And R_objSW.DefField("ContactID").Value = 0 Then
            l_strSQL = "SELECT ContactID FROM Results_Projects WHERE Code = '" & Utility.ApConv(R_objSW.DefField("CategoryCode").Value) & "'"

            If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstCateg) Then
                If Not l_rstCateg.IsEmptySet Then
                    R_objSW.DefField("ContactID").Value = l_rstCateg.DefField("ContactID").Value
                    R_objSW.DefField("ContactID").Changed = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the screen state. l_ContactID is written only when the changed column is
    ''' CONTACTID; other paths leave the caller's value alone.
    ''' </summary>
    Private Sub RecalcPayments(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String, ByRef l_ContactID As Integer)
        Dim l_strSQL As String = ""
        Dim l_rstTemp As New CommonDBLayer.Arrayset

        ' New, added or copied records start with tracking off, so the on-hand warning in
        ' ValidatePayments cannot fire until a product is chosen.
        If (V_strActivity = "ADD" Or V_strActivity = "COPY" Or V_strActivity = "NEW") And V_blnCheckAll Then
            R_objSW.DefField("Str_TrackQty").Value = "N"
            R_objSW.DefField("Str_TrackQty").Changed = True
        End If

        ' A blank payment date defaults to today.
        If Utility.CC(R_objSW.DefField("PaymentDate").Value).Length = 0 Then
            R_objSW.DefField("PaymentDate").Value = Today.Date
            R_objSW.DefField("PaymentDate").Changed = True
        End If

        ' These old-value fields and the tracking flag are hidden. They exist only to carry state
        ' into ValidatePayments.
        R_objSW.DefField("Dbl_oldPaymentAmount").Visible = False
        R_objSW.DefField("Dbl_oldPaymentAmount").Changed = True
        R_objSW.DefField("Str_OldProductCode").Visible = False
        R_objSW.DefField("Str_OldProductCode").Changed = True
        R_objSW.DefField("Lng_oldContactID").Visible = False
        R_objSW.DefField("Lng_oldContactID").Changed = True
        R_objSW.DefField("Lng_oldInvoiceID").Visible = False
        R_objSW.DefField("Lng_oldInvoiceID").Changed = True
        R_objSW.DefField("STR_TRACKQTY").Visible = False
        R_objSW.DefField("STR_TRACKQTY").Changed = True

        ' A new record has no saved payment, so the baseline is zero amount and invoice 0. With
        ' that baseline, the balance check subtracts nothing whenever an invoice is chosen.
        If (V_strActivity = "ADD" Or V_strActivity = "COPY" Or V_strActivity = "NEW") And V_blnCheckAll Then
            'Insert the original values here so they don't appear as blank if the user entered invalid data
            R_objSW.DefField("Lng_OldContactID").Value = 0
            R_objSW.DefField("Lng_OldContactID").Changed = True
            R_objSW.DefField("lng_OldInvoiceID").Value = 0
            R_objSW.DefField("lng_OldInvoiceID").Changed = True
            R_objSW.DefField("Str_OldProductCode").Value = " "
            R_objSW.DefField("Str_OldProductCode").Changed = True
            R_objSW.DefField("Dbl_oldPaymentAmount").Value = 0.0
            R_objSW.DefField("Dbl_oldPaymentAmount").Changed = True
        End If

        ' On EDIT, the baseline is taken from the current form values. ValidatePayments later
        ' replaces it from the stored row when it can read that row.
        If V_strActivity = "EDIT" And V_blnCheckAll Then

            'Insert the original values here so they don't appear as blank if the user entered invalid data
            R_objSW.DefField("Lng_OldContactID").Value = R_objSW.DefField("ContactID").Value
            R_objSW.DefField("Lng_OldContactID").Changed = True
            R_objSW.DefField("lng_OldInvoiceID").Value = R_objSW.DefField("InvoiceID").Value
            R_objSW.DefField("lng_OldInvoiceID").Changed = True
            R_objSW.DefField("Str_OldProductCode").Value = R_objSW.DefField("ProductCode").Value
            R_objSW.DefField("Str_OldProductCode").Changed = True
            R_objSW.DefField("Dbl_oldPaymentAmount").Value = R_objSW.DefField("PaymentAmount").Value
            R_objSW.DefField("Dbl_oldPaymentAmount").Changed = True

        End If

        If V_blnCheckAll Then

            ' Invoice and category depend on the contact. Without a contact they are cleared along
            ' with their labels. With a contact, all three labels are rebuilt. IIf evaluates both
            ' branches, so the project lookup is called even when CategoryCode is "".
            If R_objSW.DefField("ContactID").Value > 0 Then
                R_objSW.DefField("Lbl_Contact_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_ONLY", R_objSW.DefField("ContactID").Value, "")
                R_objSW.DefField("Lbl_Contact_Info").Changed = True
                R_objSW.DefField("Lbl_Invoice_Info").Value = Lookup_Label_Info(Sys, "INVOICE", "INVOICE", R_objSW.DefField("InvoiceID").Value, "")
                R_objSW.DefField("Lbl_Invoice_Info").Changed = True
                R_objSW.DefField("Lbl_Project_Info").Value = IIf(R_objSW.DefField("CategoryCode").Value = "", " ", Lookup_Label_Info(Sys, "PROJECT", "PROJECT_INFO_NO_CODE", R_objSW.DefField("CategoryCode").Value, ""))
                R_objSW.DefField("Lbl_Project_Info").Changed = True
            Else
                R_objSW.DefField("InvoiceID").Value = 0
                R_objSW.DefField("InvoiceID").Changed = True
                R_objSW.DefField("Lbl_Contact_Info").Value = " "
                R_objSW.DefField("Lbl_Contact_Info").Changed = True
                R_objSW.DefField("Lbl_Invoice_Info").Value = ""
                R_objSW.DefField("Lbl_Invoice_Info").Changed = True
                R_objSW.DefField("CATEGORYCODE").Value = ""
                R_objSW.DefField("CATEGORYCODE").Changed = True
                R_objSW.DefField("Lbl_Project_Info").Value = ""
                R_objSW.DefField("Lbl_Project_Info").Changed = True
            End If

            ' Trim here means a code of spaces gets the blank label " " instead of a lookup.
            If Len(Trim(R_objSW.DefField("ProductCode").Value)) > 0 Then
                R_objSW.DefField("Lbl_Product_Info").Value = Lookup_Label_Info(Sys, "PRODUCT", "PRODUCT", R_objSW.DefField("ProductCode").Value, "")
                R_objSW.DefField("Lbl_Product_Info").Changed = True
            Else
                R_objSW.DefField("Lbl_Product_Info").Value = " "
                R_objSW.DefField("Lbl_Product_Info").Changed = True
            End If

        Else    'Not V_blnCheckAll

            ' Single-column mode refreshes only what depends on the changed column.
            Select Case V_strColumnName
                Case "PRODUCTCODE"
                    If Len(R_objSW.DefField("ProductCode").Value) > 0 Then
                        R_objSW.DefField("Lbl_Product_Info").Value = Lookup_Label_Info(Sys, "PRODUCT", "PRODUCT", R_objSW.DefField("ProductCode").Value, "")
                        R_objSW.DefField("Lbl_Product_Info").Changed = True

                        ' Choosing a product prices the payment at the product's Price and loads
                        ' its TrackQtyOnHand flag. Any amount typed earlier is overwritten.
                        l_strSQL = "SELECT Price, TrackQtyOnHand FROM Results_Products WHERE ProductCode = '" & Utility.ApConv(R_objSW.DefField("ProductCode").Value) & "'"

                        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstTemp) Then

                            R_objSW.DefField("PaymentAmount").Value = l_rstTemp.DefField("Price").Value
                            R_objSW.DefField("PaymentAmount").Changed = True

                            R_objSW.DefField("Str_TrackQty").Value = l_rstTemp.DefField("TrackQtyOnHand").Value
                            R_objSW.DefField("Str_TrackQty").Changed = True

                        End If
                    Else
                        R_objSW.DefField("Lbl_Product_Info").Value = " "
                        R_objSW.DefField("Lbl_Product_Info").Changed = True
                    End If

                Case "CONTACTID"

                    ' A contact change hands the new contact back to the caller. It also clears
                    ' the invoice and category, because they belonged to the previous contact.
                    l_ContactID = R_objSW.DefField("ContactID").Value
                    R_objSW.DefField("InvoiceID").Value = 0
                    R_objSW.DefField("InvoiceID").Changed = True
                    R_objSW.DefField("Lbl_Invoice_Info").Value = ""
                    R_objSW.DefField("Lbl_Invoice_Info").Changed = True
                    R_objSW.DefField("CATEGORYCODE").Value = ""
                    R_objSW.DefField("CATEGORYCODE").Changed = True
                    R_objSW.DefField("Lbl_Project_Info").Value = ""
                    R_objSW.DefField("Lbl_Project_Info").Changed = True

                    If R_objSW.DefField("ContactID").Value > 0 Then
                        R_objSW.DefField("Lbl_Contact_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_ONLY", R_objSW.DefField("ContactID").Value, "")
                        R_objSW.DefField("Lbl_Contact_Info").Changed = True
                    Else
                        R_objSW.DefField("Lbl_Contact_Info").Value = " "
                        R_objSW.DefField("Lbl_Contact_Info").Changed = True
                    End If

                Case "INVOICEID"

                    ' An invoice of 0 or less gets an empty label with no lookup.
                    If R_objSW.DefField("InvoiceID").Value > 0 Then
                        R_objSW.DefField("Lbl_Invoice_Info").Value = Lookup_Label_Info(Sys, "INVOICE", "INVOICE", R_objSW.DefField("InvoiceID").Value, "")
                        R_objSW.DefField("Lbl_Invoice_Info").Changed = True
                    Else
                        R_objSW.DefField("Lbl_Invoice_Info").Value = ""
                        R_objSW.DefField("Lbl_Invoice_Info").Changed = True
                    End If

                Case "CATEGORYCODE"

                    ' An empty category clears the project label instead of looking it up.
                    If Len(R_objSW.DefField("CATEGORYCODE").Value) > 0 Then
                        R_objSW.DefField("Lbl_Project_Info").Value = Lookup_Label_Info(Sys, "PROJECT", "PROJECT_INFO_NO_CODE", R_objSW.DefField("CategoryCode").Value, "")
                        R_objSW.DefField("Lbl_Project_Info").Changed = True
                    Else
                        R_objSW.DefField("Lbl_Project_Info").Value = ""
                        R_objSW.DefField("Lbl_Project_Info").Changed = True
                    End If
            End Select
        End If


        ' Runs in both modes. If the stored payment has a QBI_ImportOn or QBI_ExportOn date, the
        ' listed input fields are disabled. If no row matches, nothing is disabled.
        l_strSQL = "SELECT QBI_ImportOn, QBI_ExportOn FROM Results_Payments WHERE PaymentID = " & CStr(Utility.NC(R_objSW.DefField("PaymentID").Value))

        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rstTemp) Then
            ' AndAlso keeps the date fields from being read on an empty set. Either date alone is
            ' enough to lock the fields.
            If Not l_rstTemp.IsEmptySet AndAlso (Not Utility.IsEmptyDate(l_rstTemp.DefField("QBI_ImportOn").Value) Or Not Utility.IsEmptyDate(l_rstTemp.DefField("QBI_ExportOn").Value)) Then
                R_objSW.DefField("BatchNumber").Enabled = False
                R_objSW.DefField("BatchNumber").Changed = True
                R_objSW.DefField("CCAuthorization").Enabled = False
                R_objSW.DefField("CCAuthorization").Changed = True
                R_objSW.DefField("CCExpiration").Enabled = False
                R_objSW.DefField("CCExpiration").Changed = True
                R_objSW.DefField("ContactID").Enabled = False
                R_objSW.DefField("ContactID").Changed = True
                R_objSW.DefField("InvoiceID").Enabled = False
                R_objSW.DefField("InvoiceID").Changed = True
                R_objSW.DefField("PaymentAmount").Enabled = False
                R_objSW.DefField("PaymentAmount").Changed = True
                R_objSW.DefField("PaymentDate").Enabled = False
                R_objSW.DefField("PaymentDate").Changed = True
                R_objSW.DefField("PaymentDescription").Enabled = False
                R_objSW.DefField("PaymentDescription").Changed = True
                R_objSW.DefField("PaymentReference").Enabled = False
                R_objSW.DefField("PaymentReference").Changed = True
                R_objSW.DefField("PaymentType").Enabled = False
                R_objSW.DefField("PaymentType").Changed = True
                R_objSW.DefField("ProductCode").Enabled = False
                R_objSW.DefField("ProductCode").Changed = True
            End If
        End If

    End Sub

End Module
