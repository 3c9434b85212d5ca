' Refreshes an invoice screen held in a ScreenWizard object. It decides which fields are enabled,
' fills the contact, bill-to and ship-to labels, defaults the invoice date and shows the total
' weight of the detail rows. It locks the order once it carries a QuickBooks import date. Every
' field touched is flagged Changed after its Enabled or Value is set, so the screen refreshes it.
' Steps run in a fixed order and later ones override earlier ones: the import lock runs last and
' disables fields that earlier steps may have enabled.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.Mail
Imports System.Web.UI.WebControls.ListItemCollection
Imports System.Web.UI
Imports System.Security.Cryptography
Imports CrystalDecisions.CrystalReports.Engine

Imports ScreenWizard
Imports ElriVia.CrystalReportsConfig
Imports CommonSystem.clsStatusBar

Partial Module Lib_SW_Results

    ''' <summary>
    ''' R_objSW is late bound and indexed by field name. V_strActivity steers the enable rules
    ''' through the values "NOACT", "ADD" and "NEW". Nothing happens unless V_blnCheckAll is True.
    ''' </summary>
    Private Sub RecalcOrders(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As Object, _
                                        ByVal V_strActivity As String)
        Dim V_strSQL As String = ""
        Dim ASet As New CommonDBLayer.Arrayset
        Dim ASetOrders As New CommonDBLayer.Arrayset
        Dim objSWField As ScreenWizard.SWField = Nothing

        If V_blnCheckAll = True Then
            'disable activities, set the as changed
            R_objSW("cmd_Load_Billable_Activities").Enabled = (V_strActivity = "NOACT")
            R_objSW("cmd_Load_Billable_Activities").Changed = True
            ' An invoice date that is empty after CC defaults to today's date with no time part.
            If CC(R_objSW("InvoiceDate").Value).Length = 0 Then
                R_objSW("InvoiceDate").Value = Now.Date
                R_objSW("InvoiceDate").Changed = True
            End If

            ' The labels are looked up only for a positive contact id. Otherwise, in the Else
            ' branch, all three are set to a single space.
            If R_objSW("ContactID").Value > 0 Then
                'get contact info
                R_objSW("Lbl_Contact_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS", R_objSW("ContactID").Value)

                ' Bill-to falls back to the contact's own full address when no associate id above
                ' zero is chosen. Ship-to below uses the same fallback.
                If R_objSW("BillToAssociateID").Value > 0 Then
                    'get associate address
                    R_objSW("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW("BillToAssociateID").Value)
                Else
                    'get contact address
                    R_objSW("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW("ContactID").Value)
                End If
                If R_objSW("ShipToAssociateID").Value > 0 Then
                    'ship to associate
                    R_objSW("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_FULL_ADDRESS", R_objSW("ShipToAssociateID").Value)
                Else
                    'get contact info
                    R_objSW("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_FULL_ADDRESS", R_objSW("ContactID").Value)
                End If

            Else
                R_objSW("Lbl_ShipTo_Info").Value = " "
                R_objSW("Lbl_BillTo_Info").Value = " "
                R_objSW("Lbl_Contact_Info").Value = " "
            End If
            R_objSW("Lbl_ShipTo_Info").Changed = True
            R_objSW("Lbl_BillTo_Info").Changed = True
            R_objSW("Lbl_Contact_Info").Changed = True

            'enable fields
            R_objSW("ContactID").Enabled = (V_strActivity = "ADD" Or V_strActivity = "NEW") And R_objSW("ContactID").Value = 0
            R_objSW("ContactID").Changed = True

            ' The comparisons bind tighter than Or, so TaxRate is editable when the activity is
            ' "ADD" or the invoice amount is 0. For example, "EDIT" with an amount of 150 gives
            ' False.
            R_objSW("TaxRate").Enabled = V_strActivity = "ADD" Or R_objSW("InvoiceAmount").Value = 0
            R_objSW("TaxRate").Changed = True


            'calculate the invoice total weight

            V_strSQL = "SELECT Sum(TotalWeight) As SumOfTotalWeight, Count(*) As CountOfRecords FROM Results_OrdersDetail WHERE InvoiceID = " & Val(CC(R_objSW("InvoiceID").Value))
            ' Val turns a blank InvoiceID into 0, so the query still runs. The sum is shown with
            ' grouping and one to four decimals: 1234.5 becomes "1,234.5" and 2 becomes "2.0". The
            ' weight box is read-only because its value is derived.
            If Sys.objCommonDB.OpenArraySet(V_strSQL, ASet) Then
                With ASet
                    If Not .IsEmptySet() Then
                        R_objSW("txtTotalWeight").Value = VB.Format(.DefField("SumOfTotalWeight").Value(0), "#,##0.0###")
                        R_objSW("txtTotalWeight").Enabled = False
                        R_objSW("txtTotalWeight").Changed = True
                    End If
                End With
            End If
            ' When BackDoorPasswordUsed is True, the totals and InvoiceID become editable.
            ' Otherwise this step leaves their Enabled state as it was.
            If Sys.objSecurity.BackDoorPasswordUsed Then
                R_objSW("BalanceDueAmount").Enabled = True
                R_objSW("BalanceDueAmount").Changed = True
                R_objSW("InvoiceAmount").Enabled = True
                R_objSW("InvoiceAmount").Changed = True
                R_objSW("InvoiceID").Enabled = True
                R_objSW("InvoiceID").Changed = True
                R_objSW("PaymentAmount").Enabled = True
                R_objSW("PaymentAmount").Changed = True
                R_objSW("TaxableAmount").Enabled = True
                R_objSW("TaxableAmount").Changed = True
                R_objSW("TaxAmount").Enabled = True
                R_objSW("TaxAmount").Changed = True
            End If

            'the customer's addresses can be changed afterwards

            R_objSW("BillToAssociateID").Enabled = False
            ' The bill-to list is limited through DefWhereClause to the chosen contact's
            ' associates, and enabled only for a positive contact id. Otherwise it stays disabled,
            ' and its earlier where-clause is left in place.
            If R_objSW("ContactID").Value > 0 Then
                R_objSW("BillToAssociateID").DefWhereClause = "Results_ContactAssociates.ContactID=" & R_objSW("ContactID").Value
                R_objSW("BillToAssociateID").Enabled = True
            End If
            R_objSW("BillToAssociateID").Changed = True

            R_objSW("ShipToAssociateID").Enabled = False
            ' The ship-to list gets the same contact filter and the same enable rule as bill-to.
            If R_objSW("ContactID").Value > 0 Then
                R_objSW("ShipToAssociateID").DefWhereClause = "Results_ContactAssociates.ContactID=" & R_objSW("ContactID").Value
                R_objSW("ShipToAssociateID").Enabled = True
            End If
            R_objSW("ShipToAssociateID").Changed = True

            'lock the order once it has been imported into quickbooks
            V_strSQL = "SELECT QBI_ImportOn FROM Results_Orders WHERE InvoiceID = " & Val(CC(R_objSW("InvoiceID").Value))
            ' A second query reads the import date for this invoice, again using InvoiceID 0 when
            ' the id is blank.
            If Sys.objCommonDB.OpenArraySet(V_strSQL, ASetOrders) Then
                If Not ASetOrders.IsEmptySet() Then

                    ' A non-empty QBI_ImportOn date disables every header field, the detail and
                    ' payment grids and the load button. Because this comes last, it overrides the
                    ' earlier enables of ContactID, TaxRate and both associate lists.
                    If Not IsEmptyDate(ASetOrders.DefField("QBI_ImportOn").Value(0)) Then
                        R_objSW("BILLTOASSOCIATEID").Enabled = False
                        R_objSW("BILLTOASSOCIATEID").Changed = True
                        R_objSW("ContactID").Enabled = False
                        R_objSW("ContactID").Changed = True
                        R_objSW("DiscountRate").Enabled = False
                        R_objSW("DiscountRate").Changed = True
                        R_objSW("FOB").Enabled = False
                        R_objSW("FOB").Changed = True
                        R_objSW("InvoiceDate").Enabled = False
                        R_objSW("InvoiceDate").Changed = True
                        R_objSW("PrintedDate").Enabled = False
                        R_objSW("PrintedDate").Changed = True
                        R_objSW("PurchaseOrder").Enabled = False
                        R_objSW("PurchaseOrder").Changed = True
                        R_objSW("Remarks").Enabled = False
                        R_objSW("Remarks").Changed = True
                        R_objSW("SalesRep").Enabled = False
                        R_objSW("SalesRep").Changed = True
                        R_objSW("ShipToAssociateID").Enabled = False
                        R_objSW("ShipToAssociateID").Changed = True
                        R_objSW("ShipVia").Enabled = False
                        R_objSW("ShipVia").Changed = True
                        R_objSW("TaxRate").Enabled = False
                        R_objSW("TaxRate").Changed = True
                        R_objSW("Term").Enabled = False
                        R_objSW("Term").Changed = True
                        R_objSW("cmd_Load_Billable_Activities").Enabled = False
                        R_objSW("cmd_Load_Billable_Activities").Changed = True
                        R_objSW("OrdersDetail").Enabled = False
                        R_objSW("OrdersDetail").Changed = True
                        R_objSW("Payments").Enabled = False
                        R_objSW("Payments").Changed = True
                    End If
                End If
            End If
        End If

    End Sub

End Module
