' Supports an order or invoice entry screen driven by a ScreenWizard form object, plus a lookup
' that picks a contact's VAT code over a product's. ContactVATCodeOverride reads Results_Contacts.
' RecalcOrders runs in one of two modes. A full refresh sets defaults, address labels, weight
' totals and which fields are editable. A single-column pass reacts only to a changed contact,
' ship-to or bill-to associate. Both modes write into fields fetched through R_objSW.DefField and
' mark them Changed, and the contact-change path hands the new contact ID back through its ByRef
' argument.
Imports Microsoft.VisualBasic
Imports System.Web.HttpContext

Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard

Partial Public Module Lib_SW_Results


    ''' <summary>
    ''' Returns the product VAT code unless the contact row has a non-blank VATCode, which then wins
    ''' after trimming. Because the result is assigned before any check, a non-numeric contact ID or
    ''' a failed query also yields the product code unchanged.
    ''' </summary>
    Public Function ContactVATCodeOverride(ByRef Sys As clsSystem, v_lngContactID As String, v_strProductVatCode As String) As String
        
        Dim rsTmp As Arrayset = Nothing
        Dim l_strSQL As String

        ContactVATCodeOverride = v_strProductVatCode

        ' The contact ID is concatenated straight into the SQL text, so only text that IsNumeric
        ' accepts goes on to the query.
        If Not IsNumeric(v_lngContactID) Then Exit Function

        l_strSQL = "SELECT VATCode FROM Results_Contacts WHERE ContactID = " & v_lngContactID
        If Sys.objCommonDB.OpenArraySet(l_strSQL, rsTmp) Then
            ' A VATCode holding only spaces trims to empty and counts as absent, so the product
            ' code is kept.
            If Trim(rsTmp.DefField("VATCode").Value(-1)) <> "" Then
                ContactVATCodeOverride = Trim(rsTmp.DefField("VATCode").Value(-1))
            End If
        End If

    End Function

    ''' <summary>
    ''' With V_blnCheckAll true, the whole form is refreshed for the given activity (for example
    ''' "ADD", "NEW" or "NOACT"). With it false, only V_strColumnName is handled, and that name must
    ''' be upper case to match a Case. l_ContactID is written only in the CONTACTID case.
    ''' </summary>
    Private Sub RecalcOrders(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, _
                        ByVal V_strColumnName As String, ByRef R_objSW As clsSW, _
                        ByVal V_strActivity As String, ByRef l_ContactID As Integer)
        Dim l_strSQL As String = ""
        Dim rsProjectStaff As New Arrayset
        Dim rsTmp As New Arrayset
        Dim l_Contact_SalesRep As String
        Dim l_CntField As SWField = Nothing


        If (V_blnCheckAll) Then


            ' The load-billable-activities button is enabled only when the activity is exactly
            ' "NOACT".
            R_objSW.DefField("cmd_Load_Billable_Activities").Enabled = (V_strActivity = "NOACT")
            R_objSW.DefField("cmd_Load_Billable_Activities").Changed = True
            ' A blank invoice date defaults to today's date with no time part.
            If Utility.CC(R_objSW.DefField("InvoiceDate").Value).Length = 0 Then
                R_objSW.DefField("InvoiceDate").Value = Now.Date
                R_objSW.DefField("InvoiceDate").Changed = True
            End If
            ' DefaultOrders runs before the labels are built, only for ADD or NEW with an empty
            ' bill-to label, so the label lookups below see whatever field values it leaves.
            If R_objSW.DefField("ContactID").Value > 0 Then
                If ((V_strActivity = "ADD") Or (V_strActivity = "NEW")) And Len(Trim(R_objSW.DefField("Lbl_BillTo_Info").Value)) = 0 Then
                    DefaultOrders(Sys, R_objSW)
                End If
                ' Each address label comes from the associate when its ID is above zero and falls
                ' back to the contact's own address otherwise. For example, BillToAssociateID 0
                ' with ContactID 42 shows contact 42's name and full address.
                If R_objSW.DefField("BillToAssociateID").Value > 0 Then
                    R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys,
                      "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("BillToAssociateID").Value, "")
                Else
                    R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys,
                      "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
                End If
                If R_objSW.DefField("ShipToAssociateID").Value > 0 Then
                    R_objSW.DefField("Lbl_ShipTO_Info").Value = Lookup_Label_Info(Sys,
                      "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("ShipToAssociateID").Value, "")
                Else
                    R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys,
                      "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
                End If
            Else
                ' With no contact selected, both labels are blanked but still flagged as changed
                ' below.
                R_objSW.DefField("Lbl_BillTo_Info").Value = ""
                R_objSW.DefField("Lbl_ShipTo_Info").Value = ""
            End If
            R_objSW.DefField("Lbl_BillTo_Info").Changed = True
            R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
            ' The contact can always be picked on ADD or NEW. On other activities it stays
            ' editable only while no contact (0) is set yet.
            If (V_strActivity = "ADD") Or (V_strActivity = "NEW") Then
                R_objSW.DefField("ContactID").Enabled = True
            Else
                R_objSW.DefField("ContactID").Enabled = (R_objSW.DefField("ContactID").Value = 0)
            End If
            R_objSW.DefField("ContactID").Changed = True
            If (V_strActivity = "ADD") Or (V_strActivity = "NEW") Then
                ' On ADD both rates are always editable. On NEW they are editable only while
                ' InvoiceAmount is 0.
                R_objSW.DefField("TaxRate").Enabled = ((V_strActivity = "ADD") Or (R_objSW.DefField("InvoiceAmount").Value = 0))
                R_objSW.DefField("discountrate").Enabled = ((V_strActivity = "ADD") Or (R_objSW.DefField("InvoiceAmount").Value = 0))
            Else
                ' For existing orders the detail lines are aggregated. The total weight is shown
                ' read-only, and tax and discount rates stay editable only while CountofRecords is
                ' 0, so adding a single detail line locks both rates.
                l_strSQL = "select Sum(TotalWeight) as SumofTotalWeight, Count(*) as CountofRecords " & _
                        "from Results_OrdersDetail where InvoiceID=" & R_objSW.DefField("InvoiceID").Value

                If Sys.objCommonDB.OpenArraySet(l_strSQL, rsTmp) Then
                    With rsTmp
                        If Not (.IsEmptySet) Then
                            ' The format keeps one to four decimals with thousands separators, so
                            ' 1234.56789 shows as "1,234.5679" and 2 shows as "2.0".
                            R_objSW.DefField("txtTotalWeight").Value = Format(.DefField("SumOfTotalWeight").Value(-1), "#,##0.0###")
                            R_objSW.DefField("txtTotalWeight").Enabled = False
                            R_objSW.DefField("txtTotalWeight").Changed = True
                        End If
                    End With
                End If

                'DO NOT CHANGE
                ' ... Rates depend on the status of the Counter set.
                R_objSW.DefField("TaxRate").Enabled = (rsTmp.DefField("CountOfRecords").Value(-1) = 0)
                R_objSW.DefField("discountrate").Enabled = (rsTmp.DefField("CountOfRecords").Value(-1) = 0)
                R_objSW.DefField("TaxRate").Changed = True
                R_objSW.DefField("discountrate").Changed = True
            End If

            ' When BackDoorPasswordUsed is true, the amount fields and InvoiceID are unlocked, and
            ' the import-date lock below is not applied.
            If Sys.objSecurity.BackDoorPasswordUsed
                R_objSW.DefField("BalanceDueAmount").Enabled = True
                R_objSW.DefField("BalanceDueAmount").Changed = True
                R_objSW.DefField("InvoiceAmount").Enabled = True
                R_objSW.DefField("InvoiceAmount").Changed = True
                R_objSW.DefField("InvoiceID").Enabled = True
                R_objSW.DefField("InvoiceID").Changed = True
                R_objSW.DefField("PaymentAmount").Enabled = True
                R_objSW.DefField("PaymentAmount").Changed = True
                R_objSW.DefField("TaxableAmount").Enabled = True
                R_objSW.DefField("TaxableAmount").Changed = True
                R_objSW.DefField("TaxAmount").Enabled = True
                R_objSW.DefField("TaxAmount").Changed = True
            Else
                ' Otherwise the order's QBI_ImportOn value is read, and a non-empty date locks
                ' every header field and the load button so the order can no longer be edited.
                l_strSQL = "SELECT QBI_ImportOn FROM Results_Orders WHERE InvoiceID = " & R_objSW.DefField("InvoiceID").Value
                If Sys.objCommonDB.OpenArraySet(l_strSQL, rsProjectStaff) Then
                    ' AndAlso skips reading QBI_ImportOn when the query returned no rows.
                    If (Not rsProjectStaff.IsEmptySet AndAlso Not IsEmptyDate(rsProjectStaff.DefField("QBI_ImportOn").Value(-1))) Then
                        R_objSW.DefField("BILLTOASSOCIATEID").Enabled = False
                        R_objSW.DefField("BILLTOASSOCIATEID").Changed = True
                        R_objSW.DefField("ContactID").Enabled = False
                        R_objSW.DefField("ContactID").Changed = True
                        R_objSW.DefField("DiscountRate").Enabled = False
                        R_objSW.DefField("DiscountRate").Changed = True
                        R_objSW.DefField("FOB").Enabled = False
                        R_objSW.DefField("FOB").Changed = True
                        R_objSW.DefField("InvoiceDate").Enabled = False
                        R_objSW.DefField("InvoiceDate").Changed = True
                        R_objSW.DefField("PrintedDate").Enabled = False
                        R_objSW.DefField("PrintedDate").Changed = True
                        R_objSW.DefField("PurchaseOrder").Enabled = False
                        R_objSW.DefField("PurchaseOrder").Changed = True
                        R_objSW.DefField("Remarks").Enabled = False
                        R_objSW.DefField("Remarks").Changed = True
                        R_objSW.DefField("SalesRep").Enabled = False
                        R_objSW.DefField("SalesRep").Changed = True
                        R_objSW.DefField("ShipToAssociateID").Enabled = False
                        R_objSW.DefField("ShipToAssociateID").Changed = True
                        R_objSW.DefField("ShipVia").Enabled = False
                        R_objSW.DefField("ShipVia").Changed = True
                        R_objSW.DefField("TaxRate").Enabled = False
                        R_objSW.DefField("TaxRate").Changed = True
                        R_objSW.DefField("Term").Enabled = False
                        R_objSW.DefField("Term").Changed = True
                        R_objSW.DefField("cmd_Load_Billable_Activities").Enabled = False
                        R_objSW.DefField("cmd_Load_Billable_Activities").Changed = True
                    End If
                End If
            End If

        Else
            ' Only the three columns named here react. Any other column name leaves the form
            ' untouched.
            Select Case V_strColumnName
                Case "CONTACTID"
                    ' Passes the newly chosen contact back to the caller through the ByRef
                    ' argument.
                    l_ContactID = R_objSW.DefField("ContactID").Value
                    ' Both associate IDs are reset first, so the zero checks below always let the
                    ' new contact's invoice defaults replace the previous contact's associates.
                    R_objSW.DefField("BillToAssociateID").Value = 0
                    R_objSW.DefField("BillToAssociateID").Changed = True
                    R_objSW.DefField("ShipToAssociateID").Value = 0
                    R_objSW.DefField("ShipToAssociateID").Changed = True
                    If R_objSW.DefField("ContactID").Value > 0 Then
                        Dim rsTemp As New CommonDBLayer.Arrayset


                        ' Reads the contact's invoice defaults (term, rates, bill-to and ship-to
                        ' associates) and the two sales-rep sources.
                        l_strSQL = "SELECT InvTerm, InvDiscountRate, InvTaxRate," & _
                         "InvBillToAssociateID, InvShipToAssociateID,ASSIGNEDTO, ContactSalesRep" & _
                         " FROM Results_Contacts WHERE ContactID = " & R_objSW.DefField("ContactID").Value
                        If Sys.objCommonDB.OpenArraySet(l_strSQL, rsTemp) Then
                            If Not rsTemp.IsEmptySet Then
                                'without sw flags
                                If R_objSW.DefField("BillToAssociateID").Value = 0 Then
                                    R_objSW.DefField("BillToAssociateID").Value = rsTemp.DefField("InvBillToAssociateID").Value(-1)    'QA16806
                                    R_objSW.DefField("BillToAssociateID").Changed = True
                                End If
                                If R_objSW.DefField("ShipToAssociateID").Value = 0 Then
                                    R_objSW.DefField("ShipToAssociateID").Value = rsTemp.DefField("InvShipToAssociateID").Value(-1) 'QA16806
                                    R_objSW.DefField("ShipToAssociateID").Changed = True
                                End If
                                ' Sales rep precedence is ContactSalesRep, then AssignedTo, then
                                ' the logged-in user's ProperUserID. For example, a blank
                                ' ContactSalesRep with AssignedTo "JD" gives "JD", and both blank
                                ' gives the current user.
                                If Len(Trim(rsTemp.DefField("ContactSalesRep").Value(-1))) > 0 Then
                                    R_objSW.DefField("SalesRep").Value = rsTemp.DefField("ContactSalesRep").Value(-1)
                                    R_objSW.DefField("SalesRep").Changed = True
                                Else
                                    R_objSW.DefField("SalesRep").Value = IIf(Len(Trim(rsTemp.DefField("AssignedTo").Value(-1))) > 0, rsTemp.DefField("AssignedTo").Value(-1), Sys.objSecurity.ProperUserID) 'QA 5587
                                    R_objSW.DefField("SalesRep").Changed = True
                                End If

                                ' Term is taken from the contact only when the form's term is
                                ' blank, while the tax and discount rates below are always
                                ' overwritten with the contact's values.
                                If Len(Trim(R_objSW.DefField("Term").Value)) = 0 Then
                                    R_objSW.DefField("Term").Value = rsTemp.DefField("InvTerm").Value(-1)
                                    R_objSW.DefField("Term").Changed = True
                                End If
                                R_objSW.DefField("TaxRate").Value = rsTemp.DefField("InvTaxRate").Value(-1)
                                R_objSW.DefField("TaxRate").Changed = True
                                R_objSW.DefField("discountrate").Value = rsTemp.DefField("InvDiscountRate").Value(-1)
                                R_objSW.DefField("discountrate").Changed = True

                                If Len(Trim(R_objSW.DefField("SalesRep").Value)) = 0 Then
                                    R_objSW.DefField("SalesRep").Value = rsTemp.DefField("ContactSalesRep").Value(-1)
                                    R_objSW.DefField("SalesRep").Changed = True
                                End If
                            End If

                        End If
                        ' Labels are rebuilt after the defaults load so they reflect the associate
                        ' IDs just copied from the contact. If the contact row was missing, both
                        ' labels fall back to the contact address.
                        If R_objSW.DefField("BillToAssociateID").Value > 0 Then
                            R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys,
                              "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("BillToAssociateID").Value, "")
                        Else
                            R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys,
                              "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
                        End If
                        If R_objSW.DefField("ShipToAssociateID").Value > 0 Then
                            R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys,
                              "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("ShipToAssociateID").Value, "")
                        Else
                            R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys,
                              "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
                        End If
                        R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
                        R_objSW.DefField("Lbl_BillTo_Info").Changed = True
                    End If

                ' A ship-to change only refreshes its label. A zero ID falls back to the contact's
                ' address, and the bill-to side is left alone.
                Case "SHIPTOASSOCIATEID"
                    R_objSW.DefField("ShipTOASSOCIATEID").Changed = True
                    If R_objSW.DefField("SHIPTOASSOCIATEID").Value > 0 Then
                        R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys,
                          "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("ShipToAssociateID").Value, "")
                        R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
                    Else
                        R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys,
                          "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
                        R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
                    End If

                ' Mirrors the ship-to case for the bill-to associate and its label, leaving the
                ' ship-to side unchanged.
                Case "BILLTOASSOCIATEID"
                    R_objSW.DefField("BillToAssociateID").Changed = True
                    If R_objSW.DefField("BillToAssociateID").Value > 0 Then
                        R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys,
                          "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("BillToAssociateID").Value, "")
                        R_objSW.DefField("Lbl_BillTo_Info").Changed = True
                    Else
                        R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys,
                          "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
                        R_objSW.DefField("Lbl_BillTo_Info").Changed = True
                    End If
            End Select
        End If
    End Sub

End Module
