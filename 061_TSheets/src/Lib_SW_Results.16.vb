' Fills in screen fields on sales order headers and detail lines from rows already stored in the
' database, working on the screen object passed in. DefaultSalesOrders reads the selected
' contact's invoice defaults and copies them onto the header, then fills any still-zero bill-to or
' ship-to associate from the project matching the category code. It ends by building the contact,
' bill-to and ship-to label texts. DefaultSalesOrdersDetail copies header values from the parent
' sales order onto a detail line and places the new line after the existing ones in print order.
' Every field assigned is also flagged Changed.
Imports Microsoft.VisualBasic
Imports System
Imports CommonSystem
Imports CommonDBLayer
Imports WebPlanner
Imports ScreenWizard
Imports System.Reflection
Imports System.Web.UI.WebControls
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Web
Imports System.Web.HttpContext

Public Module Lib_SW_Results
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Defaults sales order header information from the selected contact.
    ''' </summary>
    ''' <remarks></remarks>
    ''' ---------------------------------------------------------------------------------------
    Public Sub DefaultSalesOrders(ByVal Sys As clsSystem, ByVal R_objSW As clsSW, ByVal v_lngTableNumber As Long, Optional ByRef r_dfltArrySet As Arrayset = Nothing)
        Dim l_strSQL As String
        Dim l_dfltArrySet As Arrayset
        Dim l_contactArrSet As Arrayset
        Dim l_lngContactId As Integer

        l_contactArrSet = Nothing
        l_dfltArrySet = Nothing
        ' The contact ID is read before DefaultPurchaseOrdersContact runs, so the contact query
        ' below uses the value the screen held on entry.
        l_lngContactId = R_objSW.Fields("ContactID").Value

        DefaultPurchaseOrdersContact(Sys, R_objSW, v_lngTableNumber, True)

        ' A zero or negative contact ID skips all contact defaults, leaving r_dfltArrySet as the
        ' caller passed it.
        If l_lngContactId > 0 Then

            l_strSQL = "SELECT InvDiscountRate, InvTaxRate, InvBillToAssociateID, InvShipToAssociateID, InvTerm, " & _
                        "AssignedTo, ContactSalesRep, User01 FROM Results_Contacts WHERE ContactID = " & l_lngContactId

            If Sys.objCommonDB.OpenArraySet(l_strSQL, l_contactArrSet) Then
                ' Hands the opened contact row back to the caller, but only when the query
                ' succeeds.
                r_dfltArrySet = l_contactArrSet

                With l_contactArrSet
                    R_objSW.Fields("discountrate").Value = .Fields("InvDiscountRate").Value
                    R_objSW.Fields("discountrate").Changed = True

                    R_objSW.Fields("TaxRate").Value = .Fields("InvTaxRate").Value
                    R_objSW.Fields("TaxRate").Changed = True

                    R_objSW.Fields("BillToAssociateID").Value = .Fields("InvBillToAssociateID").Value
                    R_objSW.Fields("BillToAssociateID").Changed = True

                    ' Unlike bill-to, an existing ship-to associate is kept and is only filled
                    ' from the contact when it is zero.
                    If R_objSW.Fields("ShipToAssociateID").Value = 0 Then
                        R_objSW.Fields("ShipToAssociateID").Value = .Fields("InvShipToAssociateID").Value
                        R_objSW.Fields("ShipToAssociateID").Changed = True
                    End If

                    R_objSW.Fields("Term").Value = .Fields("InvTerm").Value
                    R_objSW.Fields("Term").Changed = True

                    ' Sales rep falls back in order: contact sales rep, then the contact's
                    ' AssignedTo, then the current user's ProperUserID. Blank means empty after
                    ' trimming.
                    If Len(Trim(.Fields("ContactSalesRep").Value)) > 0 Then
                        R_objSW.Fields("SalesRep").Value = .Fields("ContactSalesRep").Value
                    Else
                        R_objSW.Fields("SalesRep").Value = IIf(Len(Trim(.Fields("assignedto").Value)) > 0, .Fields("assignedto").Value, Sys.objSecurity.ProperUserID)
                    End If
                    R_objSW.Fields("SalesRep").Changed = True

                    ''Default AssociateID
                    If Len(Trim(R_objSW.Fields("CategoryCode").Value)) > 0 And (R_objSW.Fields("BillToAssociateID").Value = 0 Or R_objSW.Fields("ShipToAssociateID").Value = 0) Then
                        ' Apostrophes in the code are converted before it is placed in the quoted
                        ' SQL literal.
                        l_strSQL = "SELECT AssociateID FROM Results_Projects WHERE CODE = '" & Utility.ApostropheConvert(Trim(R_objSW.Fields("CategoryCode").Value)) & "'"

                        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_dfltArrySet) Then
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

                    R_objSW.Fields("Lbl_Contact_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS", R_objSW.Fields("ContactID").Value, "")
                    ' A positive associate ID gives the associate's full address. Otherwise the
                    ' label falls back to the contact's full address.
                    If R_objSW.Fields("BillToAssociateID").Value > 0 Then
                        R_objSW.Fields("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("BillToAssociateID").Value, "")
                    Else
                        R_objSW.Fields("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").Value, "")
                    End If
                    If R_objSW.Fields("ShipToAssociateID").Value > 0 Then
                        R_objSW.Fields("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW.Fields("ShipToAssociateID").Value, "")
                    Else
                        R_objSW.Fields("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW.Fields("ContactID").Value, "")
                    End If

                    R_objSW.Fields("Lbl_ShipTo_Info").Changed = True
                    R_objSW.Fields("Lbl_BillTo_Info").Changed = True
                    R_objSW.Fields("Lbl_Contact_Info").Changed = True

                    ''Customer specific sales order default
                    If String.Equals(Sys.Customer, "BelveRia", StringComparison.CurrentCultureIgnoreCase) Then
                        R_objSW.DefField("ShipVia").Value = .Fields("User01").Value
                        R_objSW.DefField("ShipVia").Changed = True
                    End If

                End With
            End If
        End If
    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Defaults detail information with appropriate contact detail.
    ''' </summary>
    ''' <remarks></remarks>
    ''' ---------------------------------------------------------------------------------------
    Private Sub DefaultSalesOrdersDetail(ByVal Sys As clsSystem, ByVal R_objSW As clsSW, ByVal v_lngTableNumber As Long)
        Dim l_strSQL As String
        Dim l_dfltArrySet As Arrayset

        l_dfltArrySet = Nothing

        ' With no parent sales order ID the line gets no defaults at all, including no print
        ' sequence.
        If R_objSW.Fields("SalesOrderID").Value > 0 Then
            l_strSQL = "SELECT ContactID, DiscountRate, SalesRep, OrderDate, CategoryCode, ClassCode, ShipVia FROM Results_SalesOrders WHERE SalesOrderID = " & R_objSW.Fields("SalesOrderID").Value

            If Sys.objCommonDB.OpenArraySet(l_strSQL, l_dfltArrySet) Then
                With l_dfltArrySet
                    R_objSW.Fields("ContactID").Value = .Fields("ContactID").Value
                    R_objSW.Fields("ContactID").Changed = True
                    ' The detail line inherits the header's discount, sales rep, order date and
                    ' category and class codes, so it starts out matching its order.
                    R_objSW.Fields("discountrate").Value = .Fields("discountrate").Value
                    R_objSW.Fields("discountrate").Changed = True
                    R_objSW.Fields("SalesRep").Value = .Fields("SalesRep").Value
                    R_objSW.Fields("SalesRep").Changed = True
                    R_objSW.Fields("ordereddate").Value = .Fields("OrderDate").Value
                    R_objSW.Fields("ordereddate").Changed = True


                    ' Quantity on hand is reset to zero each time the line is defaulted from its
                    ' order.
                    R_objSW.Fields("Dbl_QtyOnHand").Value = 0
                    R_objSW.Fields("Dbl_QtyOnHand").Changed = True
                    R_objSW.Fields("CategoryCode").Value = .Fields("CategoryCode").Value
                    R_objSW.Fields("CategoryCode").Changed = True
                    R_objSW.Fields("ClassCode").Value = .Fields("ClassCode").Value
                    R_objSW.Fields("ClassCode").Changed = True

                    ''Customer specific section
                    If String.Equals(Sys.Customer, "BelveRia", StringComparison.CurrentCultureIgnoreCase) Then
                        ' For the same customer match as the header, the order's ShipVia is copied
                        ' into the line's ProductLocation.
                        R_objSW.Fields("ProductLocation").Value = .Fields("ShipVia").Value
                        R_objSW.Fields("ProductLocation").Changed = True
                    End If

                End With
            End If

            ' The same Arrayset variable is reused here, so the order row read above is replaced
            ' by the aggregate result.
            l_strSQL = "SELECT Max(PrintSequence) As MaxPrintSequence FROM Results_SalesOrdersDetail Where SalesOrderID = " & R_objSW.Fields("SalesOrderID").Value
            If Sys.objCommonDB.OpenArraySet(l_strSQL, l_dfltArrySet) Then
                If Not l_dfltArrySet.IsEmptySet Then
                    R_objSW.Fields("PrintSequence").Value = l_dfltArrySet.Fields("MaxPrintSequence").Value + 10
                    R_objSW.Fields("PrintSequence").Changed = True
                End If
            End If

        End If
    End Sub
End Module
