' Prepares a quote or sales order record before it is shown as new, writing through the
' TorviLin.clsSW passed in and setting Changed = True on each field it assigns. When replicating,
' it first blanks the record key and the QBI_ fields so the copy does not keep the source record's
' values. It then zeroes the amount fields and fills defaults from the Results_Projects row whose
' Code matches CategoryCode. For quotes, a second pass reads Results_Contacts and fills only
' fields that are still blank or 0. Last, it builds the three label fields. BeforeNewQuote also
' records its validity period in the two module-level variables below.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports ResultsFramework.Common.Screens.ScreenWizard.Output
Imports TorviLin.VB6ToVBNetCorrections
Imports CommonDBLayer
Imports ResultsFramework.Common.Screens.ScreenWizard.InputOutput
Imports ResultsFramework.Common.Screens.ScreenWizard.Integration


Partial Module SWResults
    ''' <summary>
    ''' Validity period in days last given to a new quote; BeforeNewQuote always sets it to 30.
    ''' </summary>
    Public G_IntLastQuoteValidFor As Short
    ''' <summary>
    ''' Current date and time plus G_IntLastQuoteValidFor days, computed in BeforeNewQuote.
    ''' </summary>
    Public G_dteLastQuoteValidThru As Date
    ''' <summary>
    ''' v_blnReplicate True means the record is a copy of an existing quote, so its QuoteID and QBI_
    ''' values must be reset before the defaults below are applied.
    ''' </summary>
    Private Sub BeforeNewQuote(ByVal v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, ByVal v_blnReplicate As Boolean)
        Dim lstrSql As String
        Dim lclsArraySet As Arrayset
        If v_blnReplicate Then
            r_objSW.Fields("QuoteID").Value = 0
            r_objSW.Fields("QuoteID").Changed = True
            r_objSW.Fields("QBI_TxnID").Value = " "
            r_objSW.Fields("QBI_TxnID").Changed = True
            r_objSW.Fields("QBI_QBEstimateNo").Value = " "
            r_objSW.Fields("QBI_QBEstimateNo").Changed = True
            r_objSW.Fields("QBI_ImportBy").Value = " "
            r_objSW.Fields("QBI_ImportBy").Changed = True
            ' ldatDate is never assigned, so it holds the Date default value and is used to blank
            ' the QBI_ date fields.
            Dim ldatDate As Date
            r_objSW.Fields("QBI_ImportOn").Value = ldatDate
            r_objSW.Fields("QBI_ImportOn").Changed = True
            r_objSW.Fields("QBI_ExportBy").Value = " "
            r_objSW.Fields("QBI_ExportBy").Changed = True
            r_objSW.Fields("QBI_ExportOn").Value = ldatDate
            r_objSW.Fields("QBI_ExportOn").Changed = True
            r_objSW.Fields("QBI_Match").Value = ldatDate
            r_objSW.Fields("QBI_Match").Changed = True
            ClearConvertedFields(r_objSW)
        End If
        ' Runs for both fresh and replicated quotes, so a copy starts with zero amounts instead of
        ' the source's totals.
        r_objSW.Fields("PaymentAmount").Value = 0
        r_objSW.Fields("PaymentAmount").Changed = True
        r_objSW.Fields("QuoteAmount").Value = 0
        r_objSW.Fields("QuoteAmount").Changed = True
        r_objSW.Fields("TaxableAmount").Value = 0
        r_objSW.Fields("TaxableAmount").Changed = True
        r_objSW.Fields("TaxAmount").Value = 0
        r_objSW.Fields("TaxAmount").Changed = True
        ' Validity is fixed at 30 days from now, keeping the current time of day: a quote created
        ' on day D gets ValidFor = 30 and ValidThru = D + 30.
        G_IntLastQuoteValidFor = 30
        G_dteLastQuoteValidThru = VB.DateAdd(DateInterval.Day, G_IntLastQuoteValidFor, VB.Now)
        r_objSW.Fields("ValidFor").Value = G_IntLastQuoteValidFor
        r_objSW.Fields("ValidFor").Changed = True
        r_objSW.Fields("ValidThru").Value = G_dteLastQuoteValidThru
        r_objSW.Fields("ValidThru").Changed = True
        'Default all fields based on project Code (Category Code)
        If VB.Len(r_objSW.Fields("CategoryCode").Value) > 0 And r_objSW.Fields("ContactID").Value = 0 Then
            ' Project defaults apply only when CategoryCode is non-empty and no contact is chosen
            ' yet; a CategoryCode of only spaces still counts as set here because it is not
            ' trimmed. Because And does not short-circuit, both tests are evaluated.
            lstrSql = "SELECT ContactID, AssociateID, SalesRep, PurchaseOrder FROM Results_Projects" & " WHERE Code = " & SQLString(r_objSW.Fields("CategoryCode").Value)
            ' If the query fails or returns no row, no project values are copied and ContactID may
            ' stay 0, which skips every later step.
            If Program.CommonDB.OpenArraySet(lstrSql, lclsArraySet) Then
                If Not lclsArraySet.IsEmptySet() Then
                    r_objSW.Fields("ContactID").Value = lclsArraySet.Fields("ContactID").Value
                    r_objSW.Fields("ContactID").Changed = True
                    'Sales Rep from Scope
                    r_objSW.Fields("SalesRep").Value = lclsArraySet.Fields("SalesRep").Value
                    r_objSW.Fields("SalesRep").Changed = True
                    'PO from Scope
                    r_objSW.Fields("PurchaseOrder").Value = lclsArraySet.Fields("PurchaseOrder").Value
                    r_objSW.Fields("PurchaseOrder").Changed = True
                    ' The project's AssociateID overwrites ShipToAssociateID. The contact pass
                    ' below fills it only when it is 0, so the project's value wins unless it is
                    ' itself 0.
                    r_objSW.Fields("ShipToAssociateID").Value = lclsArraySet.Fields("AssociateID").Value
                    r_objSW.Fields("ShipToAssociateID").Changed = True
                End If
            End If
        End If
        'Default undefined fields from Contacts
        If r_objSW.Fields("ContactID").Value > 0 Then
            ' Uses either a ContactID that was already on the record or the one just copied from
            ' the project. The numeric ID is concatenated straight into the SQL.
            lstrSql = "SELECT InvTerm, InvDiscountRate, InvTaxRate, ContactSalesRep, InvBillToAssociateID, InvShipToAssociateID FROM Results_Contacts" & " WHERE ContactID = " & r_objSW.Fields("ContactID").Value
            If Program.CommonDB.OpenArraySet(lstrSql, lclsArraySet) Then
                If Not lclsArraySet.IsEmptySet() Then
                    ' Term, TaxRate and discountrate are defaulted together, and only when Term is
                    ' blank. A quote that already has a Term keeps its own TaxRate and
                    ' discountrate even if those are empty.
                    If VB.Len(Trim(r_objSW.Fields("Term").Value)) = 0 Then
                        r_objSW.Fields("Term").Value = lclsArraySet.Fields("InvTerm").Value
                        r_objSW.Fields("Term").Changed = True
                        r_objSW.Fields("TaxRate").Value = lclsArraySet.Fields("InvTaxRate").Value
                        r_objSW.Fields("TaxRate").Changed = True
                        r_objSW.Fields("discountrate").Value = lclsArraySet.Fields("InvDiscountRate").Value
                        r_objSW.Fields("discountrate").Changed = True
                    End If
                    If VB.Len(Trim(r_objSW.Fields("SalesRep").Value)) = 0 Then
                        r_objSW.Fields("SalesRep").Value = lclsArraySet.Fields("ContactSalesRep").Value
                        r_objSW.Fields("SalesRep").Changed = True
                    End If
                    ' A value of 0 means no bill-to associate is chosen, so the contact's default
                    ' is used.
                    If r_objSW.Fields("BillToAssociateID").Value = 0 Then
                        r_objSW.Fields("BillToAssociateID").Value = lclsArraySet.Fields("InvBillToAssociateID").Value
                        r_objSW.Fields("BillToAssociateID").Changed = True
                    End If
                    If r_objSW.Fields("ShipToAssociateID").Value = 0 Then
                        r_objSW.Fields("ShipToAssociateID").Value = lclsArraySet.Fields("InvShipToAssociateID").Value
                        r_objSW.Fields("ShipToAssociateID").Changed = True
                    End If
                End If
            End If
        End If
        If r_objSW.Fields("ContactID").Value > 0 Then
            ' The labels are rebuilt on every call that has a contact. The contact label uses
            ' NAME_ADDRESS, while bill-to and ship-to use NAME_FULL_ADDRESS.
            r_objSW.Fields("Lbl_Contact_Info").Value = LookupLabelInfo("CONTACT", "NAME_ADDRESS", r_objSW.Fields("ContactID").Value)
            'use Contact address if no specific BillTo address is selected
            If r_objSW.Fields("BillToAssociateID").Value > 0 Then
                r_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", r_objSW.Fields("BillToAssociateID").Value)
            Else
                r_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", r_objSW.Fields("ContactID").Value)
            End If
            'use Contact address if no specific ShipTo address is selected
            If r_objSW.Fields("ShipToAssociateID").Value > 0 Then
                r_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", r_objSW.Fields("ShipToAssociateID").Value)
            Else
                r_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", r_objSW.Fields("ContactID").Value)
            End If

            ' The Changed flags are set only in this branch. With no contact, the label fields are
            ' neither assigned nor flagged.
            r_objSW.Fields("Lbl_ShipTo_Info").Changed = True
            r_objSW.Fields("Lbl_BillTo_Info").Changed = True
            r_objSW.Fields("Lbl_Contact_Info").Changed = True
        End If
    End Sub
    ''' <summary>
    ''' Sales-order counterpart of BeforeNewQuote. It sets no validity dates and has no contact
    ''' pass; project defaults are its only lookup.
    ''' </summary>
    Private Sub BeforeNewSalesOrders(ByRef r_objSW As TorviLin.clsSW, ByVal v_blnReplicate As Boolean)
        ' Left unassigned so it holds the Date default used to blank the QBI_ date fields.
        Dim ldatDate As Date
        Dim lstrSql As String
        Dim lclsArraySet As Arrayset
        If v_blnReplicate Then
            r_objSW.Fields("SalesOrderID").Value = 0
            r_objSW.Fields("SalesOrderID").Changed = True
            r_objSW.Fields("QBI_TxnID").Value = " "
            r_objSW.Fields("QBI_TxnID").Changed = True
            r_objSW.Fields("QBI_QBOrderNo").Value = " "
            r_objSW.Fields("QBI_QBOrderNo").Changed = True
            r_objSW.Fields("QBI_ImportBy").Value = " "
            r_objSW.Fields("QBI_ImportBy").Changed = True
            r_objSW.Fields("QBI_ImportOn").Value = ldatDate
            r_objSW.Fields("QBI_ImportOn").Changed = True
            r_objSW.Fields("QBI_ExportBy").Value = " "
            r_objSW.Fields("QBI_ExportBy").Changed = True
            r_objSW.Fields("QBI_ExportOn").Value = ldatDate
            r_objSW.Fields("QBI_ExportOn").Changed = True
            ClearConvertedFields(r_objSW)
        End If
        ' Totals are zeroed whether or not the order is replicated.
        r_objSW.Fields("TotalAmount").Value = 0
        r_objSW.Fields("TotalAmount").Changed = True
        r_objSW.Fields("TaxableAmount").Value = 0
        r_objSW.Fields("TaxableAmount").Changed = True
        r_objSW.Fields("TaxAmount").Value = 0
        r_objSW.Fields("TaxAmount").Changed = True
        'Default  fields based on project Code (Category Code)
        If Not Program.isWelleTra Then
            If VB.Len(Trim(r_objSW.Fields("CategoryCode").Value)) > 0 Then
                lstrSql = "SELECT ContactID, ContractExpectedDate, PurchaseOrder FROM Results_Projects" & " WHERE Code = " & SQLString(r_objSW.Fields("CategoryCode").Value)
                If Program.CommonDB.OpenArraySet(lstrSql, lclsArraySet) Then
                    If Not lclsArraySet.IsEmptySet() Then
                        ' A project whose ContactID is 0 changes nothing: its PurchaseOrder is not
                        ' copied either, and the record keeps its existing contact.
                        If lclsArraySet.Fields("ContactID").Value > 0 Then
                            r_objSW.Fields("ContactID").Value = lclsArraySet.Fields("ContactID").Value
                            r_objSW.Fields("ContactID").Changed = True

                            ' ShipDate is replaced from the project only when isZALBEVIO is set.
                            If Program.isZALBEVIO Then
                                'change the Default Ship Date with Contract's ContractExpectedDate date
                                r_objSW.Fields("ShipDate").Value = lclsArraySet.Fields("ContractExpectedDate").Value
                                r_objSW.Fields("ShipDate").Changed = True
                            End If
                            'Copy PO from Project
                            r_objSW.Fields("PurchaseOrder").Value = lclsArraySet.Fields("PurchaseOrder").Value
                            r_objSW.Fields("PurchaseOrder").Changed = True
                        End If
                    End If
                End If
            End If
        End If

    End Sub
End Module
