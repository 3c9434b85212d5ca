' Refreshes the derived display labels and tracking snapshot fields of a payment record held in a
' clsSW object, either for every section on a full pass or for the one column just edited. The
' activity string (LOAD, ADD, COPY or EDIT) chooses which extra steps run. Contact, invoice and
' product sections run in that order. A later section can overwrite what an earlier one set, since
' the invoice section may replace ContactID. One Arrayset variable serves both database queries.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports CefSharp
Imports CommonDBLayer
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinSchedule
Imports Legacy
Imports Legacy.Lookup
Imports Results.ResultsBusinessLogic
Imports Results.SWM
Imports ResultsFramework
Imports TorviLin

Partial Module SWResults

    ''' <summary>
    ''' v_blnCheckAll True runs every section; otherwise only the section whose upper-case name
    ''' equals v_strColumnName runs. Activity and column names are compared as exact, case-sensitive
    ''' strings.
    ''' </summary>
    Private Sub RecalcPayments(v_blnCheckAll As Boolean, v_strColumnName As String, ByRef r_objSW As clsSW, v_strActivity As String)

        Dim l_strSQL As String
        Dim rstPayment As Arrayset = Nothing

        'Make the Tracking Qty back to N if in Add mode
        If (v_strActivity = "ADD" OrElse v_strActivity = "COPY") AndAlso (v_blnCheckAll OrElse v_strColumnName = "PRODUCTCODE") Then
            ' This runs on an ADD or COPY full refresh or product change, so TrackQty stays N unless
            ' the product lookup below sets it.
            r_objSW.Fields("Str_TrackQty").Value = "N"
            r_objSW.Fields("Str_TrackQty").Changed = True
        End If

        ' On a full ADD or COPY pass the Old* snapshot fields are cleared to 0 or a single space,
        ' so a copied payment carries none of its source's prior values.
        If (v_strActivity = "ADD" OrElse v_strActivity = "COPY") AndAlso v_blnCheckAll Then
            'reset
            r_objSW.Fields("Lng_OldContactID").Value = 0
            r_objSW.Fields("Lng_OldContactID").Changed = True
            r_objSW.Fields("lng_OldInvoiceID").Value = 0
            r_objSW.Fields("lng_OldInvoiceID").Changed = True
            r_objSW.Fields("Str_OldProductCode").Value = " "
            r_objSW.Fields("Str_OldProductCode").Changed = True
            r_objSW.Fields("Dbl_oldPaymentAmount").Value = 0
            r_objSW.Fields("Dbl_oldPaymentAmount").Changed = True
        End If

        ' Boolean despite its prefix, and passed to ValidUser. ViewOnly is assigned from it only
        ' when ValidUser returns True; otherwise ViewOnly keeps its current value.
        Dim l_intRo As Boolean
        If v_strActivity = "LOAD" AndAlso v_blnCheckAll Then
            ' On a full LOAD the current values are copied into the Old* fields. For example, a
            ' loaded ContactID of 42 makes Lng_OldContactID 42, giving later edits a value to
            ' compare against.
            r_objSW.Fields("Lng_OldContactID").Value = r_objSW.Fields("ContactID").Value
            r_objSW.Fields("Lng_OldContactID").Changed = True
            r_objSW.Fields("lng_OldInvoiceID").Value = r_objSW.Fields("InvoiceID").Value
            r_objSW.Fields("lng_OldInvoiceID").Changed = True
            r_objSW.Fields("Str_OldProductCode").Value = r_objSW.Fields("ProductCode").Value 'To track if code gets changed
            r_objSW.Fields("Str_OldProductCode").Changed = True
            r_objSW.Fields("Dbl_oldPaymentAmount").Value = r_objSW.Fields("PaymentAmount").Value
            r_objSW.Fields("Dbl_oldPaymentAmount").Changed = True

            If Program.Security.ValidUser("&Payments Management", l_intRo) Then
                r_objSW.ViewOnly = l_intRo
            End If
        End If

        'ContactID
        If v_blnCheckAll OrElse v_strColumnName = "CONTACTID" Then
            ' A ContactID of zero or below gets a single-space label rather than a lookup.
            If r_objSW.Fields("ContactID").Value > 0 Then
                r_objSW.Fields("Lbl_Contact_Info").Value = LookupLabelInfo("CONTACT", "NAME_PHONE", r_objSW.Fields("ContactID").Value)
                r_objSW.Fields("Lbl_Contact_Info").Changed = True
            Else
                r_objSW.Fields("Lbl_Contact_Info").Value = " "
                r_objSW.Fields("Lbl_Contact_Info").Changed = True
            End If

            ' Only a single CONTACTID change clears the invoice, since the old invoice may belong
            ' to another contact. On a full pass the invoice is kept. Changing contact 5 to 7 sets
            ' InvoiceID to 0, and the invoice section is then skipped.
            If Not v_blnCheckAll Then
                'Must reset Invoice if ContactID changed AND Not ALL key fields are checked
                r_objSW.Fields("InvoiceID").Value = 0
                r_objSW.Fields("InvoiceID").Changed = True
                r_objSW.Fields("Lbl_Invoice_Info").Value = " "
                r_objSW.Fields("Lbl_Invoice_Info").Changed = True
            End If

        End If

        'InvoiceID
        If v_blnCheckAll OrElse v_strColumnName = "INVOICEID" Then
            If r_objSW.Fields("InvoiceID").Value > 0 Then
                r_objSW.Fields("Lbl_Invoice_Info").Value = LookupLabelInfo("INVOICE", "INVOICE", r_objSW.Fields("InvoiceID").Value)
                r_objSW.Fields("Lbl_Invoice_Info").Changed = True

                'Set the Contact associatied with this order on the Payment
                If v_strActivity = "ADD" OrElse v_strActivity = "EDIT" Then 'Stop copy from setting contact from order's

                    ' InvoiceID is concatenated into the SQL as a number, and only the first
                    ' returned row's fields are read.
                    l_strSQL = "SELECT ContactID, BalanceDueAmount FROM Results_Orders WHERE InvoiceID = " & r_objSW.Fields("InvoiceID").Value

                    If Program.CommonDB.OpenArraySet(l_strSQL, rstPayment) Then

                        With rstPayment
                            ' ContactID is replaced by the order's contact, and its label is
                            ' recomputed, because the contact section above ran with the old
                            ' value.
                            r_objSW.Fields("ContactID").Value = .Fields("ContactID").Value
                            r_objSW.Fields("ContactID").Changed = True
                            r_objSW.Fields("Lbl_Contact_Info").Value = LookupLabelInfo("CONTACT", "NAME_PHONE", r_objSW.Fields("ContactID").Value)
                            r_objSW.Fields("Lbl_Contact_Info").Changed = True
                        End With
                    End If
                End If

            Else
                r_objSW.Fields("Lbl_Invoice_Info").Value = " "
                r_objSW.Fields("Lbl_Invoice_Info").Changed = True
            End If
            'If CategoryCode exists, set ProjectInfo
            r_objSW.Fields("Lbl_Project_Info").Value = IIf(r_objSW.Fields("CategoryCode").Value = "", " ", LookupLabelInfo("PROJECT", "PROJECT_INFO_NO_CODE", r_objSW.Fields("CategoryCode").Value))
            r_objSW.Fields("Lbl_Project_Info").Changed = True
            'Show QB Payment is imported message if it has been imported
            If Len(Trim(r_objSW.Fields("QBI_TxnID").Value)) > 0 Then
                If Not SWUtilities.IsEmptyDate(r_objSW.Fields("QBI_ImportOn").Value) Then
                    r_objSW.Fields("LBl_QBI_INFO").Value = "This Payment was Imported from QB on: " & VB6.Format(r_objSW.Fields("QBI_ImportOn").Value, Program.Sys.Configuration.GridsFormatDate)
                Else
                    r_objSW.Fields("LBl_QBI_INFO").Value = "This Payment was Exported to QB on: " & VB6.Format(r_objSW.Fields("QBI_ExportOn").Value, Program.Sys.Configuration.GridsFormatDate)
                End If
            Else
                r_objSW.Fields("LBl_QBI_INFO").Value = " "
            End If
            r_objSW.Fields("LBl_QBI_INFO").Changed = True
        End If

        'ProductCode
        If v_blnCheckAll OrElse v_strColumnName = "PRODUCTCODE" Then
            If Len(Trim(r_objSW.Fields("ProductCode").Value)) > 0 Then
                r_objSW.Fields("Lbl_Product_Info").Value = LookupLabelInfo("PRODUCT", "PRODUCT", r_objSW.Fields("ProductCode").Value)
                r_objSW.Fields("Lbl_Product_Info").Changed = True

                'Set the Amount to the Price for the Product and Contact
                If v_strActivity = "ADD" AndAlso Not v_blnCheckAll Then
                    ' ApostropheConvert is applied to the product code before it is wrapped in
                    ' quotes.
                    l_strSQL = "SELECT Price, TrackQtyOnHand FROM Results_Products WHERE ProductCode = '" & SWUtilities.ApostropheConvert(r_objSW.Fields("ProductCode").Value) & "'"

                    If Program.CommonDB.OpenArraySet(l_strSQL, rstPayment) Then

                        With rstPayment
                            'Get Contact specific product price
                            Dim l_dblOrgItemPrice As Decimal = QBIDAO.GetPrice(CInt(r_objSW.Fields("ContactID").Value), r_objSW.Fields("ProductCode").Value, CDec(.Fields("Price").Value))
                            If l_dblOrgItemPrice <> 0 Then
                                r_objSW.Fields("PaymentAmount").Value = l_dblOrgItemPrice
                                r_objSW.Fields("PaymentAmount").Changed = True
                            End If

                            ' The product's TrackQtyOnHand value replaces the "N" set at the start
                            ' of this method.
                            r_objSW.Fields("Str_TrackQty").Value = .Fields("TrackQtyOnHand").Value
                            r_objSW.Fields("Str_TrackQty").Changed = True
                        End With
                    End If
                End If
            Else
                r_objSW.Fields("Lbl_Product_Info").Value = " "
                r_objSW.Fields("Lbl_Product_Info").Changed = True
            End If
        End If

    End Sub

End Module
