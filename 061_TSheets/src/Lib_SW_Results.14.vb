' Recalculates dependent fields on the purchase order and quote screens after other fields change.
' Each routine writes into the screen's field collection and sets Changed = True on every field it
' touches. When the CheckAll flag is set, the routine rebuilds address labels and enabled states
' from the stored IDs. Otherwise, the quote routine reacts only to the single column named by the
' caller. Address text comes from Lookup_Label_Info, and database reads go through
' Sys.objCommonDB.OpenArraySet into an Arrayset.
Imports System
Imports System.Data.SqlClient
Imports System.Web
Imports System.Math
Imports ModGlobals

Imports CommonSystem.clsSystem
Imports ScreenWizard.clsSW
Imports ScreenWizard.clsFLD
Imports CommonDBLayer.Arrayset

Imports BelnoRen.Rest.Domain
Imports SmartInterface = BelnoRen.Rest.Domain


Partial Public Module Lib_SW_Results

#Region "SCREENWIZARD FUNCTIONS"

    ' Functions Starting With "RecalcXXX"
    '-------------------------------------------------------------------------------------
    '   Update Appropriate Fields Based on Other Fields Changing.
    '
    '   604 Quote Screen
    '   401 PO screen
    '-------------------------------------------------------------------------------------

    Private Sub RecalcPurchaseOrders(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As ScreenWizard.clsSW, ByVal V_strActivity As String, ByVal v_lngTableNumber As Long, ByRef l_ContactID As Integer)
        Dim rsData As CommonDBLayer.Arrayset = Nothing
        Dim strSQL As String

        ' Defaults run on an ADD only while the bill-to label is blank. A label of " " still trims
        ' to length zero, so a CheckAll pass that found no LinkedContactID leaves this branch able
        ' to fire again on the next call.
        If V_strActivity = "ADD" AndAlso R_objSW.Fields("ContactID").Value > 0 AndAlso Len(Trim(R_objSW.Fields("Lbl_BillTo_Info").Value)) = 0 Then
            DefaultPurchaseOrders(Sys, R_objSW, 0, Nothing)
            R_objSW.Fields("ContactID").Enabled = False
            R_objSW.Fields("ContactID").Changed = True
            ' The find-contact button copies the contact field's Enabled state, so it must be set
            ' after the contact field is locked.
            R_objSW.Fields("CMD_FIND_CONTACT").Enabled = R_objSW.Fields("ContactID").Enabled
            R_objSW.Fields("CMD_FIND_CONTACT").Changed = True
            R_objSW.Fields("txtTotalWeight").Value = 0
            R_objSW.Fields("txtTotalWeight").Changed = True
        Else
            ' Adds up the weights of the detail rows for this order. The ID is joined straight
            ' into the SQL text, so it is only run when it passes the IsNumeric check on the next
            ' line.
            strSQL = "SELECT SUM(TotalWeight) AS SumOfTotalWeight, COUNT(*) AS CountOfRecords FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = " & R_objSW.Fields("PurchaseOrderID").Value
            ' AndAlso short-circuits, so a non-numeric purchase order ID never reaches the
            ' database and leaves the weight field untouched.
            If IsNumeric(R_objSW.Fields("PurchaseOrderID").Value) AndAlso Sys.objCommonDB.OpenArraySet(strSQL, rsData) Then
                With rsData
                    If Not .IsEmptySet() Then
                        ' The format keeps at least one decimal and at most four, with thousands
                        ' separators. For example, 1234.5 becomes "1,234.5" and 2 becomes "2.0".
                        R_objSW.Fields("txtTotalWeight").Value = Format(.Fields("SumOfTotalWeight").Value, "#,##0.0###")
                        ' Once the weight is derived from the detail rows it is made read-only.
                        R_objSW.Fields("txtTotalWeight").Enabled = False
                        R_objSW.Fields("txtTotalWeight").Changed = True
                    End If
                End With
            End If
        End If

        If V_blnCheckAll Then
            If R_objSW.Fields("ContactID").Value > 0 Then
                ' The contact label uses the NAME_ADDRESS format, while the bill-to and ship-to
                ' labels below use NAME_FULL_ADDRESS.
                R_objSW.Fields("Lbl_Contact_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS", R_objSW.Fields("ContactID").Value, "")
            Else
                R_objSW.Fields("Lbl_Contact_Info").Value = " "
            End If
            R_objSW.Fields("Lbl_Contact_Info").Changed = True

            ' On purchase orders, bill-to is looked up as a CONTACT from LinkedContactID, and
            ' ship-to is looked up as an ASSOCIATE.
            If R_objSW.Fields("LinkedContactID").Value > 0 Then
                R_objSW.Fields("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("LinkedContactID").Value, "")
            Else
                R_objSW.Fields("Lbl_BillTo_Info").Value = " "
            End If

            If R_objSW.Fields("ShipToAssociateID").Value > 0 Then
                R_objSW.Fields("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("ShipToAssociateID").Value, "")
            Else
                R_objSW.Fields("Lbl_ShipTo_Info").Value = " "
            End If
            R_objSW.Fields("Lbl_ShipTo_Info").Changed = True
            R_objSW.Fields("Lbl_BillTo_Info").Changed = True

            ' The contact and both contact buttons stay usable only while no contact is chosen.
            ' After the ADD branch above, ContactID is greater than 0, so this agrees with the
            ' lock set there.
            R_objSW.Fields("ContactID").Enabled = (R_objSW.Fields("ContactID").Value = 0)
            R_objSW.Fields("ContactID").Changed = True
            R_objSW.Fields("CMD_FIND_CONTACT").Enabled = R_objSW.Fields("ContactID").Enabled
            R_objSW.Fields("CMD_FIND_CONTACT").Changed = True
            R_objSW.Fields("CMD_ADD_CONTACT").Enabled = (R_objSW.Fields("ContactID").Value = 0)
            R_objSW.Fields("CMD_ADD_CONTACT").Changed = True
        End If
    End Sub

    ''' <summary>
    ''' With CheckAll set, rebuilds every label and lock. Otherwise it handles one changed column.
    ''' In both paths, VALIDTHRU is recomputed from QUOTEDATE and VALIDFOR at the end.
    ''' </summary>
    Private Sub RecalcQuotes(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As ScreenWizard.clsSW, ByVal V_strActivity As String, ByVal v_lngTableNumber As Long, ByRef l_ContactID As Integer)
        Dim rsContact As CommonDBLayer.Arrayset
        Dim strSQL As String = ""

        rsContact = Nothing

        If V_blnCheckAll Then
            If R_objSW.DefField("ContactID").Value > 0 Then
                ' A new quote whose contact was just changed drops any previous associates before
                ' BeforeNewQuote runs. The two labels below then fall back to the contact's own
                ' address.
                If (V_strActivity = "ADD" Or V_strActivity = "NEW") And R_objSW.DefField("ContactID").Changed Then
                    R_objSW.DefField("BillToAssociateID").Value = 0
                    R_objSW.DefField("BillToAssociateID").Changed = True
                    R_objSW.DefField("ShipToAssociateID").Value = 0
                    R_objSW.DefField("ShipToAssociateID").Changed = True
                    BeforeNewQuote(Sys, R_objSW, v_lngTableNumber)
                End If

                ' With no associate chosen, bill-to and ship-to both show the contact's full
                ' address.
                If R_objSW.DefField("BillToAssociateID").Value > 0 Then
                    R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("BillToAssociateID").Value, "")
                Else
                    R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
                End If

                If R_objSW.DefField("ShipToAssociateID").Value > 0 Then
                    R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("ShipToAssociateID").Value, "")
                Else
                    R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
                End If
            Else
                R_objSW.DefField("Lbl_ShipTo_Info").Value = " "
                R_objSW.DefField("Lbl_BillTo_Info").Value = " "
            End If
            R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
            R_objSW.DefField("Lbl_BillTo_Info").Changed = True

            ' A quote being added keeps its contact editable, but a saved quote locks the contact
            ' once one is set.
            If V_strActivity = "ADD" Or V_strActivity = "NEW" Then
                R_objSW.DefField("ContactID").Enabled = True
            Else
                R_objSW.DefField("ContactID").Enabled = (R_objSW.DefField("ContactID").Value = 0)
            End If
            R_objSW.DefField("ContactID").Changed = True

            If R_objSW.DefField("ConvertedToInvoiceID").Value > 0 Then
                ' For example, invoice ID 512 gives "Converted To Invoice # 512", followed by a
                ' line with the stored date and user.
                R_objSW.DefField("LBL_CONVERTEDTOINVOICE").Value = "Converted To Invoice # " & CStr(R_objSW.DefField("ConvertedToInvoiceID").Value) & vbCrLf & "On: " & R_objSW.DefField("ConvertedToInvoiceOn").Value & "  By: " & R_objSW.DefField("ConvertedToInvoiceBy").Value
            Else
                R_objSW.DefField("LBL_CONVERTEDTOINVOICE").Value = " "
            End If
            R_objSW.DefField("LBL_CONVERTEDTOINVOICE").Changed = True
        Else
            ' Column names are matched against these upper-case literals.
            Select Case V_strColumnName
                Case "CONTACTID"
                    ' The new contact is handed back to the caller through the ByRef parameter.
                    l_ContactID = CInt(R_objSW.DefField("ContactID").Value)
                    ' A new contact clears both associates, but this branch leaves the address
                    ' labels as they were.
                    R_objSW.DefField("BillToAssociateID").Value = 0
                    R_objSW.DefField("BillToAssociateID").Changed = True
                    R_objSW.DefField("ShipToAssociateID").Value = 0
                    R_objSW.DefField("ShipToAssociateID").Changed = True

                    If R_objSW.DefField("ContactID").Value > 0 Then
                        ' Reads the contact's invoice defaults. CLng keeps the value numeric
                        ' before it is joined into the SQL text.
                        strSQL = "SELECT InvTerm, InvDiscountRate, InvTaxRate, ContactSalesRep FROM Results_Contacts WHERE ContactID = " & CLng(R_objSW.DefField("ContactID").Value)
                        If Sys.objCommonDB.OpenArraySet(strSQL, rsContact) AndAlso Not rsContact.IsEmptySet() Then
                            ' Term and SalesRep are filled only when blank, so values the user
                            ' already typed survive a contact change. Tax and discount rates are
                            ' always overwritten.
                            If Len(Trim(R_objSW.DefField("Term").Value)) = 0 Then
                                R_objSW.DefField("Term").Value = rsContact.DefField("InvTerm").Value(-1)
                                R_objSW.DefField("Term").Changed = True
                            End If
                            R_objSW.DefField("TaxRate").Value = rsContact.DefField("InvTaxRate").Value(-1)
                            R_objSW.DefField("TaxRate").Changed = True
                            R_objSW.DefField("discountrate").Value = rsContact.DefField("InvDiscountRate").Value(-1)
                            R_objSW.DefField("discountrate").Changed = True
                            If Len(Trim(R_objSW.DefField("SalesRep").Value)) = 0 Then
                                R_objSW.DefField("SalesRep").Value = rsContact.DefField("ContactSalesRep").Value(-1)
                                R_objSW.DefField("SalesRep").Changed = True
                            End If
                        End If
                    End If

                Case "SHIPTOASSOCIATEID"
                    ' The lookup below reads the field under two different spellings of its name,
                    ' and the ship-to label falls back to the contact address when the ID is zero.
                    R_objSW.DefField("ShipTOASSOCIATEID").Changed = True
                    If R_objSW.DefField("SHIPTOASSOCIATEID").Value > 0 Then
                        R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("ShipToAssociateID").Value, "")
                        R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
                    Else
                        R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
                        R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
                    End If

                Case "BILLTOASSOCIATEID"
                    R_objSW.DefField("BillToAssociateID").Changed = True
                    If R_objSW.DefField("BillToAssociateID").Value > 0 Then
                        R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.DefField("BillToAssociateID").Value, "")
                        R_objSW.DefField("Lbl_BillTo_Info").Changed = True
                    Else
                        R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.DefField("ContactID").Value, "")
                        R_objSW.DefField("Lbl_BillTo_Info").Changed = True
                    End If
            End Select
        End If

        ' Runs on every CheckAll pass, not only when VALIDFOR itself changes, so the expiry date
        ' stays in step with QUOTEDATE.
        If V_blnCheckAll Or V_strColumnName = "VALIDFOR" Then
            ' For example, VALIDFOR of 30 sets VALIDTHRU 30 days after QUOTEDATE.
            ' Convert.ToDateTime and Convert.ToInt32 throw if either value cannot be converted.
            R_objSW.DefField("VALIDTHRU").Value = Convert.ToDateTime(R_objSW.DefField("QUOTEDATE").Value).AddDays(Convert.ToInt32(R_objSW.DefField("VALIDFOR").Value))
            R_objSW.DefField("VALIDTHRU").Changed = True
        End If
    End Sub

#End Region

End Module
