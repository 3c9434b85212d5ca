' Adds one product line to an existing purchase order or sales order, with both routines running
' the same steps against their own tables. Each reads the order header for contact, category,
' discount, tax rate and sales rep. It then reads the product row for description, price, cost,
' weight, tax flag and VAT code, and in a UK configuration replaces the tax settings with VAT
' values. Next it places the line after the highest existing print sequence, takes a new detail
' ID, prices the line and inserts it. Finally it reads the new row back and hands it to the
' matching save routine in "ADD" mode.
Imports System.Data.Odbc
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Math
Imports System.Net.Mail
Imports Telerik.Web.UI
Imports System.Web
Imports CommonSystem

Public Partial Module Lib_SW_Results
#Region " Declarations "

    Private Const pARRFIELD As Integer = 0
    Private Const pARRVALUE As Integer = 1
    Private Const pARRENABLED As Integer = 2
    Private Const pARRLOOKUP As Integer = 3
    Private Const pARRCHANGED As Integer = 4
    Private Const pARRCOLCOLOR As Integer = 5
    Private Const pARRSETFOCUS As Integer = 6
    Private Const pARRVISIBLE As Integer = 7
    ' Save which ID was last selected
    Public g_intCurrentContactTab As Integer
    Public g_intCurrentProjectTab As Integer
    'Record IDs for Contact and Project tabs
    Public g_intCurrentContactID As Integer
    Public g_intPreviousContactID As Integer
    Public G_dteLastQuoteValidThru As Date
    Public G_IntLastQuoteValidFor As Integer
    Public g_ContactID As Integer
    Public G_strContactFullName As String

#End Region
    ''' <summary>
    ''' As a field of a Module, this flag and the Public fields above are Shared, so every caller in
    ''' the process sees and overwrites the same single value rather than one copy per user or
    ''' session.
    ''' </summary>
    Public g_bchange As Boolean = False


#Region "Purchase Orders Detail"

    ''' <summary>
    ''' Inserts one purchase order detail row priced from the product and the order header, then
    ''' passes it to SavePurchaseOrdersDetail. The quantity defaults to 1 and is turned into a
    ''' Double before pricing. Nothing is returned: if the insert fails, no save happens and the
    ''' caller gets no signal.
    ''' </summary>
    Public Sub AddDetailLineItemToPurchaseOrder(ByRef sys As clsSystem, ByVal v_strProductCode As String, ByVal v_lngPurchaseOrderID As Long, Optional ByVal V_lngBillQuantity As Long = 1)

        Dim v_strDescription As String = String.Empty
        Dim v_strSQL As String
        Dim v_strTaxable As String = String.Empty
        Dim v_dblUnitPrice As Double
        Dim v_dblCostAtPOS As Double
        Dim v_dblTaxRate As Double
        Dim v_dblBillQuantity As Double
        Dim v_dblTotalPrice As Double
        Dim v_dblDiscountRate As Double
        Dim v_lngContactID As Long
        Dim v_lngPrintSequence As Long
        Dim v_lngPurchaseOrdersDetailID As Long
        Dim v_strCategoryCode As String
        Dim v_strUnitOfMeasure As String = String.Empty
        Dim v_strSalesRep As String
        Dim v_strTrackQty As String = String.Empty
        Dim v_dblProductWeight As Double
        Dim v_arrPurchaseOrders As New CommonDBLayer.Arrayset
        Dim v_arrProducts As New CommonDBLayer.Arrayset
        Dim v_arrDetailLineItems As New CommonDBLayer.Arrayset
        Dim v_arrPODetail As New CommonDBLayer.Arrayset
        Dim v_strVATCode As String = String.Empty

        ' These defaults survive if the header query fails outright, leaving contact 0 and a blank
        ' sales rep. That differs from the empty-result branch below, which fills in the current
        ' user.
        v_strCategoryCode = ""
        v_dblDiscountRate = 0
        v_dblTaxRate = 0
        v_strSalesRep = ""

        ' Load the Purchase Order details
        v_strSQL = "SELECT ContactID, CategoryCode, DiscountRate, TaxRate, SalesRep" _
                & " FROM RESULTS_PurchaseOrders WHERE PurchaseOrderID = " & v_lngPurchaseOrderID
        If sys.objCommonDB.OpenArraySet(v_strSQL, v_arrPurchaseOrders) = True Then
            ' A purchase order ID with no header row still produces a line: contact 0, no category
            ' or discount, and the logged-in user as sales rep.
            If v_arrPurchaseOrders.IsEmptySet = True Then
                v_lngContactID = 0
                v_strCategoryCode = ""
                v_dblDiscountRate = 0
                v_dblTaxRate = 0
                v_strSalesRep = sys.objSecurity.ProperUserID
            Else
                v_lngContactID = v_arrPurchaseOrders.DefField("ContactID").Value(-1)
                v_strCategoryCode = v_arrPurchaseOrders.DefField("CategoryCode").Value(-1)
                v_dblDiscountRate = v_arrPurchaseOrders.DefField("discountrate").Value(-1)
                v_dblTaxRate = v_arrPurchaseOrders.DefField("TaxRate").Value(-1)
                v_strSalesRep = v_arrPurchaseOrders.DefField("SalesRep").Value(-1)
            End If
        End If

        ' Load the product details to be billed
        v_strSQL = "SELECT ProductDescription, Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost, VATCode" _
                & " FROM Results_Products WHERE ProductCode = " & Chr(39) & ApConv(v_strProductCode) & Chr(39)
        If sys.objCommonDB.OpenArraySet(v_strSQL, v_arrProducts) = True Then

            ' An unknown product code is still added, with a placeholder description and zero
            ' price, cost and weight. Its total, tax and weight therefore all come out as 0, and
            ' it is marked non-taxable and untracked.
            If v_arrProducts.IsEmptySet = True Then
                v_strDescription = "<Enter Description>"
                v_strTaxable = "N"
                v_dblUnitPrice = 0
                v_dblCostAtPOS = 0
                v_strUnitOfMeasure = ""
                v_dblProductWeight = 0
                v_strTrackQty = "N"
                v_strVATCode = ""
            Else
                v_strDescription = v_arrProducts.DefField("ProductDescription").Value(-1)
                v_strTaxable = v_arrProducts.DefField("Taxable").Value(-1)
                v_dblUnitPrice = NC(v_arrProducts.DefField("Price").Value(-1))
                v_dblCostAtPOS = NC(v_arrProducts.DefField("Cost").Value(-1))
                v_strUnitOfMeasure = "" & "" & v_arrProducts.DefField("UnitOfMeasure").Value(-1).ToString
                v_dblProductWeight = NC(v_arrProducts.DefField("Weight").Value(-1))
                v_strTrackQty = v_arrProducts.DefField("TrackQtyOnHand").Value(-1)
                v_strVATCode = v_arrProducts.DefField("VATCode").Value(-1)
            End If
        End If

        ' In a UK configuration every line is taxable whatever the product says, and the contact
        ' may replace the product's VAT code. GetVATPct's result is multiplied by 100 to match the
        ' percentage scale of the header TaxRate, which the tax calculation later multiplies by
        ' 0.01; for example 0.2 becomes 20.
        If sys.Value("CFG_Country").ToString.Equals("UK") Then
            v_strTaxable = "Y"
            v_strVATCode = ContactVATCodeOverride(sys, v_lngContactID, v_strVATCode)
            v_dblTaxRate = GetVATPct(sys, True, v_strVATCode) * 100
        End If

        ' Get a new print sequence
        v_lngPrintSequence = 0
        ' The highest print sequence is taken only over rows with this contact and this order. If
        ' the query fails or returns no row, the value stays 0.
        v_strSQL = "SELECT Max(PrintSequence) As MaxOfPrintSequence" _
                & " FROM RESULTS_PurchaseOrdersDetail" _
                & " WHERE ContactID = " & v_lngContactID _
                & " AND PurchaseOrderID = " & v_lngPurchaseOrderID
        If sys.objCommonDB.OpenArraySet(v_strSQL, v_arrDetailLineItems) = True Then
            If v_arrDetailLineItems.IsEmptySet = False Then
                v_lngPrintSequence = v_arrDetailLineItems.DefField("MaxOfPrintSequence").Value(-1)
            End If
        End If
        ' Lines step by 10 in print order. If the highest existing sequence is 30 the new line
        ' gets 40, and the first line on an order gets 10.
        v_lngPrintSequence = v_lngPrintSequence + 10

        ' Get a new purchase orders detail id
        v_lngPurchaseOrdersDetailID = NewSeqID(sys.objCommonDB, "RESULTS_PurchaseOrdersDetail", "PurchaseOrdersDetailID", "SeqNumbers", "RESULTS_PurchaseOrdersDetails", True)

        ' Calculate the total price
        v_dblBillQuantity = NC(V_lngBillQuantity)
        ' The discount is a percentage off the unit price before multiplying by quantity. For
        ' example, qty 3, price 20 and discount 10 give 3 × (20 − 2) = 54, rounded to 2 decimals.
        v_dblTotalPrice = Round(v_dblBillQuantity * (v_dblUnitPrice - (v_dblUnitPrice * (v_dblDiscountRate * 0.01))), 2)

        ' Add the detail lineitem
        v_strSQL = "INSERT INTO RESULTS_PurchaseOrdersDetail" _
                & " (PurchaseOrdersDetailID, ContactID, PurchaseOrderID, CategoryCode," _
                & " ProductCode, PrintSequence, OrderedDate, Description, QtyOrdered, QtyShipped, UnitPrice, CostAtPOS," _
                & " DiscountRate, TotalPrice, Taxable, TaxAmount, UnitOfMeasure, TotalWeight," _
                & " SalesRep,  VATCode," _
                & " AddedBy, AddedOn, UpdatedBy, UpdatedOn)" _
                & " VALUES (" & v_lngPurchaseOrdersDetailID _
                & ", " & v_lngContactID _
                & ", " & v_lngPurchaseOrderID _
                & ", " & Chr(39) & ApConv(v_strCategoryCode) & Chr(39) _
                & ", " & Chr(39) & ApConv(v_strProductCode) & Chr(39) _
                & ", " & v_lngPrintSequence _
                & ", " & SQLDate(sys.dbtype, Now, Nothing) _
                & ", " & Chr(39) & ApConv(v_strDescription) & Chr(39) _
                & ", " & v_dblBillQuantity _
                & ", " & v_dblBillQuantity _
                & ", " & v_dblUnitPrice _
                & ", " & v_dblCostAtPOS _
                & ", " & v_dblDiscountRate _
                & ", " & v_dblTotalPrice _
                & ", " & Chr(39) & ApConv(v_strTaxable) & Chr(39) _
                & ", " & IIf(v_strTaxable = "Y", Round(v_dblTotalPrice * (v_dblTaxRate * 0.01), 2), 0) _
                & ", " & Chr(39) & "" & ApConv(v_strUnitOfMeasure) & Chr(39) _
                & ", " & Round(v_dblProductWeight * v_dblBillQuantity, 2) _
                & ", " & Chr(39) & ApConv(v_strSalesRep) & Chr(39) _
                & ", " & Chr(39) & ApConv(v_strVATCode) & Chr(39) _
                & ", " & Chr(39) & ApConv(sys.objSecurity.ProperUserID) & Chr(39) _
                & ", " & SQLDate(sys.dbtype, Now, Nothing) _
                & ", " & Chr(39) & ApConv(sys.objSecurity.ProperUserID) & Chr(39) _
                & ", " & SQLDate(sys.dbtype, Now, Nothing) _
                & ")"

        ' QtyOrdered and QtyShipped are both written with the bill quantity. TaxAmount is
        ' TotalPrice × TaxRate% rounded to 2 decimals only when Taxable is "Y", so 54 at 7.5 gives
        ' 4.05; otherwise it is 0. TotalWeight is the product weight times the quantity.
        ' OrderedDate, AddedOn and UpdatedOn all take the current time, formatted by SQLDate for
        ' sys.dbtype.
        If sys.objCommonDB.ExecuteSQL(v_strSQL) Then
            ' Save the Purchase Orders detail
            v_strSQL = "SELECT PurchaseOrdersDetailID, ContactID, PurchaseOrderID, ProductCode, QtyOrdered, QtyShipped, Taxable, 0 AS Dbl_OldQtyOrdered, 0 AS Dbl_OldQtyShipped, TotalPrice, 0 as Dbl_OldTotalPrice, TaxAmount, 0 AS Dbl_OldTaxAmount, '" & ApConv(v_strTrackQty) & "'" _
                    & " AS Str_TrackQty" _
                    & " FROM RESULTS_PurchaseOrdersDetail" _
                    & " WHERE PurchaseOrdersDetailID = " & v_lngPurchaseOrdersDetailID
            ' The new row is read back with zero "old" quantity, total and tax columns, so
            ' SavePurchaseOrdersDetail receives zero previous values alongside the new ones. The
            ' product's TrackQtyOnHand flag travels as the literal Str_TrackQty column because it
            ' comes from the product, not the detail table.
            If sys.objCommonDB.OpenArraySet(v_strSQL, v_arrPODetail) = True Then
                If v_arrPODetail.IsEmptySet = False Then
                    ' This is reached only when the insert succeeded and the row was found again
                    ' by its new ID.
                    SavePurchaseOrdersDetail(sys, v_arrPODetail, "ADD")
                End If
            End If
        End If
    End Sub

#End Region
#Region "Sales Order Line Items"

    ''' <summary>
    ''' Follows the same steps as AddDetailLineItemToPurchaseOrder but against the sales order
    ''' tables. It also writes ActivityID as 0 and ends by calling SaveSalesOrdersDetail.
    ''' </summary>
    Public Sub AddDetailLineItemToSalesOrder(ByRef sys As clsSystem, ByVal v_strProductCode As String, ByVal v_lngSalesOrderID As Long, Optional ByVal V_lngBillQuantity As Long = 1)

        Dim v_strDescription As String = String.Empty
        Dim v_strSQL As String
        Dim v_strTaxable As String = String.Empty
        Dim v_dblUnitPrice As Double
        Dim v_dblCostAtPOS As Double
        Dim v_dblTaxRate As Double
        Dim v_dblBillQuantity As Double
        Dim v_dblTotalPrice As Double
        Dim v_dblDiscountRate As Double
        Dim v_lngContactID As Long
        Dim v_lngPrintSequence As Long
        Dim v_lngSalesOrdersDetailID As Long
        Dim v_strCategoryCode As String
        Dim v_strUnitOfMeasure As String = String.Empty
        Dim v_strSalesRep As String
        Dim v_strTrackQty As String = String.Empty
        Dim v_dblProductWeight As Double
        Dim v_arrSalesOrders As New CommonDBLayer.Arrayset
        Dim v_arrProducts As New CommonDBLayer.Arrayset
        Dim v_arrDetailLineItems As New CommonDBLayer.Arrayset
        Dim v_arrSODetail As New CommonDBLayer.Arrayset
        Dim v_strVATCode As String = String.Empty

        ' If the header query itself fails these stay in force, with contact left at 0 and an
        ' empty sales rep.
        v_strCategoryCode = ""
        v_dblDiscountRate = 0
        v_dblTaxRate = 0
        v_strSalesRep = ""

        ' Load the Sales Order details
        v_strSQL = "SELECT ContactID, CategoryCode, DiscountRate, TaxRate, SalesRep" _
                & " FROM RESULTS_SalesOrders WHERE SalesOrderID = " & v_lngSalesOrderID
        If sys.objCommonDB.OpenArraySet(v_strSQL, v_arrSalesOrders) = True Then
            ' An empty result for the sales order ID is not treated as an error. The line is
            ' attached to contact 0 with the current user as sales rep.
            If v_arrSalesOrders.IsEmptySet = True Then
                v_lngContactID = 0
                v_strCategoryCode = ""
                v_dblDiscountRate = 0
                v_dblTaxRate = 0
                v_strSalesRep = sys.objSecurity.ProperUserID
            Else
                v_lngContactID = v_arrSalesOrders.DefField("ContactID").Value(-1)
                v_strCategoryCode = v_arrSalesOrders.DefField("CategoryCode").Value(-1)
                v_dblDiscountRate = v_arrSalesOrders.DefField("discountrate").Value(-1)
                v_dblTaxRate = v_arrSalesOrders.DefField("TaxRate").Value(-1)
                v_strSalesRep = v_arrSalesOrders.DefField("SalesRep").Value(-1)
            End If
        End If

        ' Load the product details to be billed
        v_strSQL = "SELECT ProductDescription, Price, Taxable, UnitOfMeasure, Weight, TrackQtyOnHand, Cost, VATCode" _
                & " FROM Results_Products WHERE ProductCode = " & Chr(39) & ApConv(v_strProductCode) & Chr(39)
        If sys.objCommonDB.OpenArraySet(v_strSQL, v_arrProducts) = True Then

            ' When the product code matches nothing, the line gets "<Enter Description>" and zero
            ' money and weight values. It is non-taxable and untracked unless the UK branch below
            ' forces Taxable to "Y".
            If v_arrProducts.IsEmptySet = True Then
                v_strDescription = "<Enter Description>"
                v_strTaxable = "N"
                v_dblUnitPrice = 0
                v_dblCostAtPOS = 0
                v_strUnitOfMeasure = ""
                v_dblProductWeight = 0
                v_strTrackQty = "N"
                v_strVATCode = ""
            Else
                ' Price, cost and weight pass through NC, while description, tax flag, track flag
                ' and VAT code are taken as stored.
                v_strDescription = v_arrProducts.DefField("ProductDescription").Value(-1)
                v_strTaxable = v_arrProducts.DefField("Taxable").Value(-1)
                v_dblUnitPrice = NC(v_arrProducts.DefField("Price").Value(-1))
                v_dblCostAtPOS = NC(v_arrProducts.DefField("Cost").Value(-1))
                v_strUnitOfMeasure = "" & "" & v_arrProducts.DefField("UnitOfMeasure").Value(-1).ToString
                v_dblProductWeight = NC(v_arrProducts.DefField("Weight").Value(-1))
                v_strTrackQty = v_arrProducts.DefField("TrackQtyOnHand").Value(-1)
                v_strVATCode = v_arrProducts.DefField("VATCode").Value(-1)
            End If
        End If

        ' For the UK, Taxable is forced to "Y" and the contact override decides the VAT code. The
        ' header's TaxRate is then replaced by the VAT fraction × 100; for example 0.2 gives 20,
        ' and 20 × 0.01 gives the 20% applied below.
        If sys.Value("CFG_Country").ToString.Equals("UK") Then
            v_strTaxable = "Y"
            v_strVATCode = ContactVATCodeOverride(sys, v_lngContactID, v_strVATCode)
            v_dblTaxRate = GetVATPct(sys, True, v_strVATCode) * 100
        End If

        ' Get a new print sequence
        v_lngPrintSequence = 0
        ' Print order is counted per contact and sales order pair. A line added with contact 0
        ' from a missing header therefore gets its own sequence.
        v_strSQL = "SELECT Max(PrintSequence) As MaxOfPrintSequence" _
                & " FROM RESULTS_SalesOrdersDetail" _
                & " WHERE ContactID = " & v_lngContactID _
                & " AND SalesOrderID = " & v_lngSalesOrderID
        If sys.objCommonDB.OpenArraySet(v_strSQL, v_arrDetailLineItems) = True Then
            If v_arrDetailLineItems.IsEmptySet = False Then
                v_lngPrintSequence = v_arrDetailLineItems.DefField("MaxOfPrintSequence").Value(-1)
            End If
        End If
        ' A maximum of 50 yields 60. When nothing is read back, the sequence starts at 10.
        v_lngPrintSequence = v_lngPrintSequence + 10

        ' Get a new sales orders detail id
        v_lngSalesOrdersDetailID = NewSeqID(sys.objCommonDB, "RESULTS_SalesOrdersDetail", "SalesOrdersDetailID", "SeqNumbers", "RESULTS_SalesOrdersDetails", True)

        ' Calculate the total price
        v_dblBillQuantity = NC(V_lngBillQuantity)
        ' For example, qty 2 at price 15 with discount 20: 15 − 3 = 12, times 2 = 24.00.
        v_dblTotalPrice = Round(v_dblBillQuantity * (v_dblUnitPrice - (v_dblUnitPrice * (v_dblDiscountRate * 0.01))), 2)

        ' Add the detail lineitem
        v_strSQL = "INSERT INTO RESULTS_SalesOrdersDetail" _
                & " (SalesOrdersDetailID, ContactID, SalesOrderID, ActivityID, CategoryCode," _
                & " ProductCode, PrintSequence, OrderedDate, Description, QtyOrdered, QtyShipped, UnitPrice, CostAtPOS," _
                & " DiscountRate, TotalPrice, Taxable, TaxAmount, UnitOfMeasure, TotalWeight," _
                & " SalesRep,  VATCode," _
                & " AddedBy, AddedOn, UpdatedBy, UpdatedOn)" _
                & " VALUES (" & v_lngSalesOrdersDetailID _
                & ", " & v_lngContactID _
                & ", " & v_lngSalesOrderID _
                & ", 0" _
                & ", " & Chr(39) & ApConv(v_strCategoryCode) & Chr(39) _
                & ", " & Chr(39) & ApConv(v_strProductCode) & Chr(39) _
                & ", " & v_lngPrintSequence _
                & ", " & SQLDate(sys.dbtype, Now, Nothing) _
                & ", " & Chr(39) & ApConv(v_strDescription) & Chr(39) _
                & ", " & v_dblBillQuantity _
                & ", " & v_dblBillQuantity _
                & ", " & v_dblUnitPrice _
                & ", " & v_dblCostAtPOS _
                & ", " & v_dblDiscountRate _
                & ", " & v_dblTotalPrice _
                & ", " & Chr(39) & ApConv(v_strTaxable) & Chr(39) _
                & ", " & IIf(v_strTaxable = "Y", Round(v_dblTotalPrice * (v_dblTaxRate * 0.01), 2), 0) _
                & ", " & Chr(39) & "" & ApConv(v_strUnitOfMeasure) & Chr(39) _
                & ", " & Round(v_dblProductWeight * v_dblBillQuantity, 2) _
                & ", " & Chr(39) & ApConv(v_strSalesRep) & Chr(39) _
                & ", " & Chr(39) & ApConv(v_strVATCode) & Chr(39) _
                & ", " & Chr(39) & ApConv(sys.objSecurity.ProperUserID) & Chr(39) _
                & ", " & SQLDate(sys.dbtype, Now, Nothing) _
                & ", " & Chr(39) & ApConv(sys.objSecurity.ProperUserID) & Chr(39) _
                & ", " & SQLDate(sys.dbtype, Now, Nothing) _
                & ")"

        ' The insert writes ActivityID as 0 and the bill quantity to both ordered and shipped. Tax
        ' is charged only when Taxable is "Y", so 24.00 at 20% gives 4.80. The save step that
        ' follows runs only if this statement reports success.
        If sys.objCommonDB.ExecuteSQL(v_strSQL) Then
            ' Save the Sales Orders detail
            v_strSQL = "SELECT SalesOrdersDetailID, ContactID, SalesOrderID, ProductCode, QtyOrdered, QtyShipped, Taxable, 0 AS Dbl_OldQtyOrdered, 0 AS Dbl_OldQtyShipped, TotalPrice, 0 as Dbl_OldTotalPrice, TaxAmount, 0 AS Dbl_OldTaxAmount, '" & ApConv(v_strTrackQty) & "'" _
                    & " AS Str_TrackQty" _
                    & " FROM RESULTS_SalesOrdersDetail" _
                    & " WHERE SalesOrdersDetailID = " & v_lngSalesOrdersDetailID
            ' The new row is re-read with zeroed Dbl_Old columns and the product's TrackQtyOnHand
            ' as Str_TrackQty. SaveSalesOrdersDetail therefore gets previous values of zero and
            ' the product's tracking flag with the new line.
            If sys.objCommonDB.OpenArraySet(v_strSQL, v_arrSODetail) = True Then
                If v_arrSODetail.IsEmptySet = False Then
                    SaveSalesOrdersDetail(sys, v_arrSODetail, "ADD")
                End If
            End If
        End If
    End Sub

#End Region
#Region " Picklists Code"

#End Region
End Module
