' Fills default field values into a screen-wizard record for order headers and order detail lines.
' Each routine reads related rows from the Results tables, using the first row of each result. It
' writes each value into R_objSW by field name and sets that field's Changed flag alongside it.
' DefaultOrdersDetail copies header data from the parent invoice and works out the next print
' position. OrdersNew zeroes the money totals for a new order. DefaultOrders copies invoicing
' defaults from the chosen contact.
Imports System.Web
Imports System.Web.UI
Imports Microsoft.VisualBasic
Imports CrystalDecisions
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.Math
Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard
Imports pinToolbar.clsToolbar
Imports System.Web.UI.WebControls


Partial Module Lib_SW_Results
    Private Sub DefaultOrdersDetail(ByRef Sys As clsSystem, ByRef R_objSW As Object)
        Dim V_strSQLQuery As String = ""
        Dim V_objRecordSet1 As CommonDBLayer.ArraySet = New CommonDBLayer.ArraySet
        Dim V_objRecordSet2 As CommonDBLayer.ArraySet = New CommonDBLayer.ArraySet

        ' Header lookup runs only when the line already belongs to an invoice. It copies that
        ' invoice's contact, discount, sales rep and invoice date, the date landing in
        ' OrderedDate, and resets quantity on hand to zero.
        If R_objSW("InvoiceID").Value > 0 Then
            V_strSQLQuery = "SELECT ContactID, DiscountRate, SalesRep, InvoiceDate " & _
                            "FROM Results_Orders WHERE InvoiceID = " & R_objSW("InvoiceID").Value
            If Sys.objCommonDB.OpenArraySet(V_strSQLQuery, V_objRecordSet1) Then
                With V_objRecordSet1
                    R_objSW("ContactID").Value = .DefField("ContactID").Value(0)
                    R_objSW("ContactID").Changed = True
                    R_objSW("DiscountRate").Value = .DefField("DiscountRate").Value(0)
                    R_objSW("DiscountRate").Changed = True
                    R_objSW("SalesRep").Value = .DefField("SalesRep").Value(0)
                    R_objSW("SalesRep").Changed = True
                    R_objSW("OrderedDate").Value = .DefField("InvoiceDate").Value(0)
                    R_objSW("OrderedDate").Changed = True
                    R_objSW("Dbl_QtyOnHand").Value = 0
                    R_objSW("Dbl_QtyOnHand").Changed = True
                End With
                V_objRecordSet1.CloseArraySet()
            End If
        End If

        ' This lookup runs after the invoice lookup, so when both IDs are set, the activity's
        ' contact overwrites the contact taken from the invoice.
        If R_objSW("ActivityID").Value > 0 Then
            V_strSQLQuery = "SELECT ContactID FROM Results_Activities WHERE ActivityID = " & R_objSW("ActivityID").Value
            If Sys.objCommonDB.OpenArraySet(V_strSQLQuery, V_objRecordSet2) Then
                With V_objRecordSet2
                    R_objSW("ContactID").Value = .DefField("ContactID").Value(0)
                    R_objSW("ContactID").Changed = True
                End With
                V_objRecordSet2.CloseArraySet()
            End If
        End If

        ' The first record set was closed above, so it is reused here. This query runs whatever
        ' the InvoiceID value is.
        V_strSQLQuery = "SELECT Max(PrintSequence) As MaxPrintSequence FROM Results_OrdersDetail " & _
                        "Where InvoiceID = " & R_objSW("InvoiceID").Value
        If Sys.objCommonDB.OpenArraySet(V_strSQLQuery, V_objRecordSet1) Then
            If Not V_objRecordSet1.IsEmptySet Then
                R_objSW("PrintSequence").Value = V_objRecordSet1.DefField("MaxPrintSequence").Value(0) + 10
                R_objSW("PrintSequence").Changed = True
            End If
            V_objRecordSet1.CloseArraySet()
        End If

    End Sub

    Private Sub OrdersNew(ByRef Sys As clsSystem, ByRef R_objSW As Object, ByVal V_blnReplicate As Boolean)
        Dim V_strSQLQuery As String = ""
        Dim V_objRecordSet As CommonDBLayer.ArraySet = New CommonDBLayer.ArraySet
        Dim V_datDate As Date = Nothing
        ' A new order starts with every money total at zero and flagged as changed, so no amounts
        ' carry over from the record it started from.
        R_objSW("PaymentAmount").Value = 0.0
        R_objSW("PaymentAmount").Changed = True
        R_objSW("InvoiceAmount").Value = 0.0
        R_objSW("InvoiceAmount").Changed = True
        R_objSW("TaxableAmount").Value = 0.0
        R_objSW("TaxableAmount").Changed = True
        R_objSW("TaxAmount").Value = 0.0
        R_objSW("TaxAmount").Changed = True
        R_objSW("BalanceDueAmount").Value = 0.0
        R_objSW("BalanceDueAmount").Changed = True
        ' When the order is replicated from another one, the copy takes the current date and time
        ' rather than the source order's invoice date.
        If V_blnReplicate Then
            R_objSW("InvoiceDate").Value = Now
            R_objSW("InvoiceDate").Changed = True
        End If
    End Sub

    Private Sub DefaultOrders(ByRef Sys As clsSystem, ByRef R_objSW As Object)
        Dim V_strSQLQuery As String = ""
        Dim V_objRecordSet As CommonDBLayer.ArraySet = New CommonDBLayer.ArraySet

        ' Contact defaults are applied only once a contact is chosen. With no contact, the
        ' discount, tax, bill-to, ship-to, term and sales rep fields keep their values.
        If R_objSW("ContactID").Value > 0 Then
            V_strSQLQuery = "SELECT InvDiscountRate, InvTaxRate, InvBillToAssociateID, " & _
                            "InvShipToAssociateID, InvTerm, AssignedTo FROM " & _
                            "Results_Contacts WHERE ContactID = " & R_objSW("ContactID").Value
            If Sys.objCommonDB.OpenArraySet(V_strSQLQuery, V_objRecordSet) Then
                With V_objRecordSet
                    R_objSW("DiscountRate").Value = .DefField("InvDiscountRate").Value(0)
                    R_objSW("DiscountRate").Changed = True
                    R_objSW("TaxRate").Value = .DefField("InvTaxRate").Value(0)
                    R_objSW("TaxRate").Changed = True
                    R_objSW("BillToAssociateID").Value = .DefField("InvBillToAssociateID").Value(0)
                    R_objSW("BillToAssociateID").Changed = True
                    R_objSW("ShipToAssociateID").Value = .DefField("InvShipToAssociateID").Value(0)
                    R_objSW("ShipToAssociateID").Changed = True
                    R_objSW("Term").Value = .DefField("InvTerm").Value(0)
                    R_objSW("Term").Changed = True
                    ' The sales rep is the contact's AssignedTo value unless that is blank after
                    ' trimming. In that case the current user's ID is used, so an AssignedTo of "
                    ' " falls back to the user.
                    R_objSW("SalesRep").Value = IIf(Len(Trim(.DefField("AssignedTo").Value(0))) > 0, .DefField("AssignedTo").Value(0), Sys.objSecurity.ProperUserID)
                    R_objSW("SalesRep").Changed = True
                End With
                V_objRecordSet.CloseArraySet()
            End If
        End If

    End Sub

End Module
