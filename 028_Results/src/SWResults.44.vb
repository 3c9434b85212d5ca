' Refreshes the display state of an order form held in a TorviLin.clsSW object, based on the
' activity passed in ("ADD", "LOAD" or another value) and on data looked up from the database.
' RecalcOrders first handles a new order that arrives with a contact already set. When asked to
' check everything, it then rebuilds the contact, bill-to and ship-to labels, shows or hides the
' e-mail and print buttons, and enables or locks the tax, discount and contact fields. It also
' applies the invoice and payment permission checks to the detail and payment grids. Each field
' that is edited is then flagged with Changed = True.
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Math
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.Compatibility

Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors


Imports SVaultClientLib

Imports VB = Microsoft.VisualBasic

Partial Module SWResults

#Region "Orders"

    ''' <summary>
    ''' v_blnCheckAll controls all work after the first block, so a call with False only runs the
    ''' contact-default step. The caller's form object is updated in place through r_objSW.
    ''' </summary>
    Private Sub RecalcOrders(ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByVal v_strActivity As String)
        Dim strSQL As String
        Dim setOrdersDetail As CommonDBLayer.Arrayset = Nothing
        Dim setParent As CommonDBLayer.Arrayset = Nothing
        Dim setContact As CommonDBLayer.Arrayset = Nothing
        Dim blnIsValidUser As Boolean

        ' Runs only for a new order that already has a contact but no bill-to text yet. Once
        ' DefaultOrders has filled the bill-to label, a later call in the same ADD session skips
        ' this block.
        If (v_strActivity = "ADD" And r_objSW.Fields("ContactID").Value > 0) And (Len(Trim(r_objSW.Fields("Lbl_BillTo_Info").Value)) = 0) Then
            DefaultOrders(r_objSW, False, Nothing)
            'created from an UPSALE/Cross Sell screen - prevent them to change Contact
            r_objSW.Fields("ContactID").Enabled = False
            ' Throughout the routine, each change to a field's Value, Enabled or Visible is
            ' followed by Changed = True on that same field.
            r_objSW.Fields("ContactID").Changed = True
            ' The find-contact button always copies the contact field's Enabled state, so both
            ' lock or unlock together.
            r_objSW.Fields("CMD_FIND_CONTACT").Enabled = r_objSW.Fields("ContactID").Enabled
            r_objSW.Fields("CMD_FIND_CONTACT").Changed = True
        End If

        If v_blnCheckAll Then
            ' Both buttons start hidden and stay hidden unless the contact row is found and has a
            ' form. For example, InvFormID = 3 with the "OPT" module installed shows both;
            ' InvFormID = 0, or no matching row, hides both.
            r_objSW.Fields("CMD_EMailIt").Visible = False
            r_objSW.Fields("CMD_PrintIt").Visible = False
            strSQL = "SELECT InvFormID, EMail FROM Results_Contacts WHERE ContactID = " & r_objSW.Fields("ContactID").Value
            If CommonDB.OpenArraySet(strSQL, setParent) Then
                If Not setParent.IsEmptySet Then
                    r_objSW.Fields("CMD_EMailIt").Visible = (setParent.Fields("InvFormID").Value > 0) And IsModuleInstalled("OPT", False)
                    r_objSW.Fields("CMD_PrintIt").Visible = (setParent.Fields("InvFormID").Value > 0)
                End If
            End If
            r_objSW.Fields("CMD_EMailIt").Changed = True
            r_objSW.Fields("CMD_PrintIt").Changed = True

            ' A contact ID of zero or less means no contact is chosen, and the else branch blanks
            ' the labels.
            If r_objSW.Fields("ContactID").Value > 0 Then
                ' When loading an existing record the contact field keeps its state; any other
                ' activity locks it once a contact is set.
                If v_strActivity <> "LOAD" Then
                    r_objSW.Fields("ContactID").Enabled = False
                    r_objSW.Fields("ContactID").Changed = True
                    r_objSW.Fields("CMD_FIND_CONTACT").Enabled = r_objSW.Fields("ContactID").Enabled
                    r_objSW.Fields("CMD_FIND_CONTACT").Changed = True
                End If

                r_objSW.Fields("CMD_ADD_CONTACT").Enabled = UseContactLinkForInvoices
                r_objSW.Fields("Lbl_Contact_Info").Value = LookupLabelInfo("CONTACT", "NAME_ADDRESS", r_objSW.Fields("ContactID").Value)

                ' The bill-to label uses the first ID that is set, in this order: bill-to
                ' associate, then bill-to contact, then the order's own contact.
                If r_objSW.Fields("BillToAssociateID").Value > 0 Then
                    r_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", r_objSW.Fields("BillToAssociateID").Value)
                ElseIf r_objSW.Fields("BillToContactID").Value > 0 Then 'New Cross Link to Contact instead of Associate
                    r_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", r_objSW.Fields("BillToContactID").Value)
                Else
                    r_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", r_objSW.Fields("ContactID").Value)
                End If

                ' The ship-to label prefers the ship-to associate. Otherwise it uses the linked
                ' contact, but only when UseContactLinkForInvoices is on and that ID is positive,
                ' and falls back to the order's contact.
                If r_objSW.Fields("ShipToAssociateID").Value > 0 Then
                    r_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", r_objSW.Fields("ShipToAssociateID").Value)
                Else
                    If UseContactLinkForInvoices Then
                        If r_objSW.Fields("LinkedContactID").Value > 0 Then
                            r_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", r_objSW.Fields("LinkedContactID").Value)
                        Else
                            r_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", r_objSW.Fields("ContactID").Value)
                        End If
                    Else
                        r_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", r_objSW.Fields("ContactID").Value)
                    End If
                End If
            Else
                ' A single space is written rather than an empty string, which is the same blank
                ' value used for the other labels in this routine.
                r_objSW.Fields("Lbl_ShipTo_Info").Value = " "
                r_objSW.Fields("Lbl_BillTo_Info").Value = " "

                r_objSW.Fields("CMD_ADD_CONTACT").Enabled = True
                r_objSW.Fields("CMD_FIND_CONTACT").Enabled = True
                r_objSW.Fields("Lbl_Contact_Info").Value = " "
            End If
            r_objSW.Fields("Lbl_ShipTo_Info").Changed = True
            r_objSW.Fields("Lbl_BillTo_Info").Changed = True
            r_objSW.Fields("CMD_ADD_CONTACT").Changed = True
            r_objSW.Fields("CMD_FIND_CONTACT").Changed = True
            r_objSW.Fields("Lbl_Contact_Info").Changed = True 'this does not need to be changed but will fix nuance

            If v_strActivity = "ADD" Then
                ' Inside this branch v_strActivity is "ADD", so each of these Or expressions is
                ' True and the three fields are enabled.
                r_objSW.Fields("TaxRate").Enabled = (v_strActivity = "ADD") Or (r_objSW.Fields("InvoiceAmount").Value = 0)
                r_objSW.Fields("discountrate").Enabled = (v_strActivity = "ADD") Or (r_objSW.Fields("InvoiceAmount").Value = 0)
                r_objSW.Fields("ContactID").Enabled = (v_strActivity = "ADD") Or (r_objSW.Fields("InvoiceAmount").Value = 0)
                r_objSW.Fields("ContactID").Changed = True
                r_objSW.Fields("CMD_FIND_CONTACT").Enabled = r_objSW.Fields("ContactID").Enabled
                r_objSW.Fields("CMD_FIND_CONTACT").Changed = True
                ' A new order starts with a total weight of 0, and its converted-from and
                ' QuickBooks labels are cleared.
                r_objSW.Fields("txtTotalWeight").Value = 0
                r_objSW.Fields("txtTotalWeight").Changed = True

                'Clear the info...
                'Modify The Sale Order Label
                r_objSW.Fields("LBL_CONVERTEDFROM").Value = " "
                r_objSW.Fields("LBL_CONVERTEDFROM").Changed = True
                'Modify The QB(R) Label
                r_objSW.Fields("LBL_QBI_INFO").Value = " "
                r_objSW.Fields("LBL_QBI_INFO").Changed = True
            Else
                ' One aggregate query returns both the weight sum and the line count for this
                ' invoice, so it yields a single row.
                strSQL = "SELECT SUM(TotalWeight) AS SumOfTotalWeight, COUNT(*) AS CountOfRecords FROM Results_OrdersDetail WHERE InvoiceID = " & r_objSW.Fields("InvoiceID").Value
                If CommonDB.OpenArraySet(strSQL, setOrdersDetail) Then
                    With setOrdersDetail
                        If Not .IsEmptySet Then
                            ' For example, a sum of 1234.5 shows as "1,234.5", and 12 shows as
                            ' "12.0".
                            r_objSW.Fields("txtTotalWeight").Value = VB6.Format(.Fields("SumOfTotalWeight").Value, "#,##0.0###")
                            r_objSW.Fields("txtTotalWeight").Enabled = False
                            r_objSW.Fields("txtTotalWeight").Changed = True
                        End If
                    End With
                End If

                If Not setOrdersDetail.IsEmptySet Then
                    r_objSW.Fields("TaxRate").Enabled = (setOrdersDetail.Fields("CountOfRecords").Value = 0)
                    r_objSW.Fields("discountrate").Enabled = (setOrdersDetail.Fields("CountOfRecords").Value = 0)
                    r_objSW.Fields("ContactID").Enabled = (setOrdersDetail.Fields("CountOfRecords").Value = 0)
                End If
                r_objSW.Fields("ContactID").Changed = True
                r_objSW.Fields("CMD_FIND_CONTACT").Enabled = r_objSW.Fields("ContactID").Enabled
                r_objSW.Fields("CMD_FIND_CONTACT").Changed = True

                ' A quote ID takes priority over a sales-order ID. If neither is positive, the
                ' label is blanked.
                If r_objSW.Fields("ConvertedFromQuoteID").Value > 0 Then
                    'then this is converted from Quote screen
                    'Modify The Sale Order Label
                    r_objSW.Fields("LBl_CONVERTEDFROM").Value = "Converted From Quote # " & CStr(r_objSW.Fields("ConvertedFromQuoteID").Value)

                ElseIf r_objSW.Fields("ConvertedFromSalesOrderID").Value > 0 Then
                    'then this is converted from Sales Order screen
                    'Modify The Sale Order Label
                    r_objSW.Fields("LBl_CONVERTEDFROM").Value = "Converted From S. O. # " & CStr(r_objSW.Fields("ConvertedFromSalesOrderID").Value)
                Else
                    r_objSW.Fields("LBl_CONVERTEDFROM").Value = " "
                End If
                r_objSW.Fields("LBl_CONVERTEDFROM").Changed = True

                ' A non-blank QuickBooks transaction ID means the invoice is linked. For example,
                ' invoice number 105 with no import date shows "QB Inv# 105  Exp.:" followed by
                ' the export date in the grid date format.
                If Len(Trim(r_objSW.Fields("QBI_TxnID").Value)) > 0 Then
                    r_objSW.Fields("LBl_QBI_INFO").Value = "QB Inv# " & r_objSW.Fields("QBI_QBInvoiceNO").Value
                    'Need to check Import and Export Fields...
                    If IsEmptyDate(r_objSW.Fields("QBI_ImportOn").Value) Then
                        'No Imported On Date...
                        r_objSW.Fields("LBl_QBI_INFO").Value = r_objSW.Fields("LBl_QBI_INFO").Value + "  Exp.:" & VB6.Format(r_objSW.Fields("QBI_ExportOn").Value, Sys.Configuration.GridsFormatDate)
                    Else
                        ' An import date, when present, replaces the export date on the label.
                        r_objSW.Fields("LBl_QBI_INFO").Value = r_objSW.Fields("LBl_QBI_INFO").Value + "  Imp.:" & VB6.Format(r_objSW.Fields("QBI_ImportOn").Value, Sys.Configuration.GridsFormatDate)
                    End If
                Else
                    'rem no QB Info...
                    r_objSW.Fields("LBl_QBI_INFO").Value = " "
                End If
                r_objSW.Fields("LBl_QBI_INFO").Changed = True

            End If
            r_objSW.Fields("TaxRate").Changed = True
            r_objSW.Fields("discountrate").Changed = True

            ' ValidUser reports the permission through blnIsValidUser. ViewOnly is assigned only
            ' when the call itself returns True.
            If Security.ValidUser("&Invoices Management", blnIsValidUser) Then
                r_objSW.ViewOnly = blnIsValidUser
            End If

            ' When the invoice check succeeds and the "PRO" module is installed, a True result
            ' turns off add, replicate, edit and delete on the detail grid. In every other case
            ' the whole grid is disabled.
            If Security.ValidUser("&Invoices Management", blnIsValidUser) And IsModuleInstalled("PRO", False) Then
                If blnIsValidUser Then
                    r_objSW.Fields("ORDERSDETAIL").GridAddEnabled = False
                    r_objSW.Fields("ORDERSDETAIL").GridReplicateEnabled = False
                    r_objSW.Fields("ORDERSDETAIL").GridEditEnabled = False
                    r_objSW.Fields("ORDERSDETAIL").GridDeleteEnabled = False

                    r_objSW.Fields("ORDERSDETAIL").Changed = True
                End If
            Else
                r_objSW.Fields("ORDERSDETAIL").Enabled = False
                r_objSW.Fields("ORDERSDETAIL").Changed = True
            End If

            ' The payments grid follows the same pattern as the detail grid, using the "&Payments
            ' Management" permission instead.
            If Security.ValidUser("&Payments Management", blnIsValidUser) And IsModuleInstalled("PRO", False) Then
                If blnIsValidUser Then
                    r_objSW.Fields("PAYMENTS").GridAddEnabled = False
                    r_objSW.Fields("PAYMENTS").GridReplicateEnabled = False
                    r_objSW.Fields("PAYMENTS").GridEditEnabled = False
                    r_objSW.Fields("PAYMENTS").GridDeleteEnabled = False
                    r_objSW.Fields("PAYMENTS").Changed = True
                End If
            Else
                r_objSW.Fields("PAYMENTS").Enabled = False
                r_objSW.Fields("PAYMENTS").Changed = True
            End If


        End If

    End Sub

#End Region
End Module
