' Fills a purchase-order screen's fields from database lookups. DefaultPurchaseOrders reads
' ContactID and always runs DefaultPurchaseOrdersContact first, which derives the bill-to and
' ship-to IDs from the category code and refreshes their address labels. Then, for a positive
' contact ID, it copies that contact's invoice defaults into the form. DefaultPurchaseOrdersDetail
' seeds a detail line from its parent order and places it after the highest existing print
' sequence. Each assigned field is flagged Changed, so the screen picks up the new value.
Imports System
Imports System.Math
Imports CommonSystem.clsSystem
Imports CommonDBLayer
Imports ScreenWizard.clsSW
Imports ScreenWizard.clsSWField
Imports BelnoRen.Proto

Partial Public Module Lib_SW_Results

    '''	<summary>
    '''	Defaults a new purchase order from its contact: discount rate, tax rate, term, sales rep
    ''' and the contact's label, along with the bill-to and ship-to information.
    '''	</summary>
    Sub DefaultPurchaseOrders(ByVal Sys As CommonSystem.clsSystem, ByVal R_objSW As ScreenWizard.clsSW, ByVal v_lngTableNumber As Long, Optional ByRef r_dfltArrySet As CommonDBLayer.ArraySet = Nothing)
        Dim qyContact As CommonDBLayer.ArraySet = Nothing
        Dim qyContactCompany As CommonDBLayer.ArraySet = Nothing
        Dim strSQL As String
        Dim lngContactID As Integer

        ' ContactID is read before the helper runs. The helper is called without bSetContactID, so
        ' it leaves ContactID untouched and this value still matches the field.
        lngContactID = R_objSW.Fields("ContactID").Value
        DefaultPurchaseOrdersContact(Sys, R_objSW, v_lngTableNumber)

        If lngContactID > 0 Then
            strSQL = "SELECT InvDiscountRate, InvTaxRate, InvBillToAssociateID, InvShipToAssociateID, InvTerm, AssignedTo, ContactSalesRep FROM Results_Contacts " & _
                     "WHERE ContactID = " & lngContactID
            ' On success, the contact row set is handed back through r_dfltArrySet. The caller can
            ' then read the other selected columns, such as InvBillToAssociateID and
            ' InvShipToAssociateID, which are not copied into fields here.
            If Sys.objCommonDB.OpenArraySet(strSQL, qyContact) Then
                r_dfltArrySet = qyContact
                With qyContact
                    R_objSW.Fields("discountrate").Value = .Fields("InvDiscountRate").Value
                    R_objSW.Fields("discountrate").Changed = True

                    R_objSW.Fields("TaxRate").Value = .Fields("InvTaxRate").Value
                    R_objSW.Fields("TaxRate").Changed = True

                    R_objSW.Fields("Term").Value = .Fields("InvTerm").Value
                    R_objSW.Fields("Term").Changed = True

                    ' The sales rep falls back in three steps: the contact's own rep if it is
                    ' non-blank after trimming, else AssignedTo, else the current user's
                    ' ProperUserID. For example, a ContactSalesRep of "  " with a blank AssignedTo
                    ' yields the user ID.
                    If Len(Trim(.Fields("ContactSalesRep").Value)) > 0 Then
                        R_objSW.Fields("SalesRep").Value = .Fields("ContactSalesRep").Value
                    Else
                        R_objSW.Fields("SalesRep").Value = IIf(Len(Trim(.Fields("assignedto").Value)) > 0, .Fields("assignedto").Value, Sys.objSecurity.ProperUserID)
                    End If
                    R_objSW.Fields("SalesRep").Changed = True

                    R_objSW.Fields("Lbl_Contact_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS", R_objSW.Fields("ContactID").Value, "")
                    R_objSW.Fields("Lbl_Contact_Info").Changed = True

                End With
            End If
        End If


    End Sub
    Public Sub DefaultPurchaseOrdersContact(ByVal Sys As clsSystem, ByVal R_objSW As clsSW, ByVal v_lngTableNumber As Long, Optional ByVal bSetContactID As Boolean = False)
        Dim qyCategory As ArraySet = Nothing
        Dim strSQL As String

        ' Linked IDs are re-derived only when a category code is present. Otherwise, the
        ' LinkedContactID and ShipToAssociateID values already on the form are used for the labels
        ' below.
        If Len(Trim(R_objSW.Fields("CategoryCode").Value)) > 0 Then
            ' The code is trimmed and passed through ApostropheConvert before being placed inside
            ' the quoted literal.
            strSQL = "SELECT ContactID, AssociateID FROM Results_Projects WHERE CODE = '" & _
                     ApostropheConvert(Trim(R_objSW.Fields("CategoryCode").Value)) & "'"
            If Sys.objCommonDB.OpenArraySet(strSQL, qyCategory) Then
                R_objSW.Fields("LinkedContactID").Value = qyCategory.Fields("ContactID").Value
                R_objSW.Fields("ShipToAssociateID").Value = qyCategory.Fields("AssociateID").Value

                ' With bSetContactID, the caller also takes the project's contact as the order's
                ' ContactID. Its Changed flag is set through DefField rather than Fields.
                If bSetContactID Then
                    R_objSW.Fields("ContactID").Value = qyCategory.Fields("ContactID").Value
                    R_objSW.DefField("ContactID").Changed = True
                End If
            Else
                ' When no project row opens, both IDs reset to 0, which blanks both labels below.
                R_objSW.Fields("LinkedContactID").Value = 0
                R_objSW.Fields("ShipToAssociateID").Value = 0
            End If
            R_objSW.Fields("LinkedContactID").Changed = True
            R_objSW.Fields("ShipToAssociateID").Changed = True
        End If

        ' A missing ID produces a single-space label rather than an empty string.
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
        ' Both label flags are raised whichever branch ran, so the screen always refreshes them.
        R_objSW.Fields("Lbl_ShipTo_Info").Changed = True
        R_objSW.Fields("Lbl_BillTo_Info").Changed = True
    End Sub
    Private Sub DefaultPurchaseOrdersDetail(ByVal Sys As clsSystem, ByVal R_objSW As clsSW, ByVal v_lngTableNumber As Long)
        Dim qyPurchaseOrders As ArraySet = Nothing
        Dim strSQL As String

        ' Nothing is defaulted unless the detail line already carries a positive parent order ID.
        If R_objSW.Fields("PurchaseOrderID").Value > 0 Then

            strSQL = "SELECT ContactID, DiscountRate, SalesRep, OrderDate, CategoryCode, ClassCode FROM Results_PurchaseOrders " & _
                     "WHERE PurchaseOrderID = " & R_objSW.Fields("PurchaseOrderID").Value
            If Sys.objCommonDB.OpenArraySet(strSQL, qyPurchaseOrders) Then

                With qyPurchaseOrders
                    R_objSW.Fields("ContactID").Value = .Fields("ContactID").Value
                    R_objSW.Fields("ContactID").Changed = True

                    R_objSW.Fields("discountrate").Value = .Fields("discountrate").Value
                    R_objSW.Fields("discountrate").Changed = True

                    R_objSW.Fields("SalesRep").Value = .Fields("SalesRep").Value
                    R_objSW.Fields("SalesRep").Changed = True

                    R_objSW.Fields("ordereddate").Value = .Fields("OrderDate").Value
                    R_objSW.Fields("ordereddate").Changed = True

                    ' On-hand quantity is reset to 0 rather than copied from the order.
                    R_objSW.Fields("Dbl_QtyOnHand").Value = 0
                    R_objSW.Fields("Dbl_QtyOnHand").Changed = True

                    R_objSW.Fields("CategoryCode").Value = .Fields("CategoryCode").Value
                    R_objSW.Fields("CategoryCode").Changed = True

                    R_objSW.Fields("ClassCode").Value = .Fields("ClassCode").Value
                    R_objSW.Fields("ClassCode").Changed = True

                End With
            End If

            ' The same ArraySet variable is reused for the second query. The next print sequence
            ' is the current maximum plus 10, e.g. a maximum of 30 gives 40, which leaves gaps for
            ' lines inserted later.
            strSQL = "SELECT Max(PrintSequence) As MaxPrintSequence FROM Results_PurchaseOrdersDetail Where PurchaseOrderID = " & R_objSW.Fields("PurchaseOrderID").Value
            If Sys.objCommonDB.OpenArraySet(strSQL, qyPurchaseOrders) Then
                ' An empty result leaves PrintSequence at whatever value the form already holds.
                If Not qyPurchaseOrders.IsEmptySet Then
                    R_objSW.Fields("PrintSequence").Value = qyPurchaseOrders.Fields("MaxPrintSequence").Value + 10
                    R_objSW.Fields("PrintSequence").Changed = True
                End If
            End If
        End If
    End Sub
End Module
