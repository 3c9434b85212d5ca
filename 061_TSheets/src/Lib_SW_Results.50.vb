' Copies a sales order detail line onto an invoice, reads header totals for invoices, sales
' orders, purchase orders or quotes, and writes field-change log rows. SODetailLineToInvoice reads
' the source line and the product's stock. It then inserts a new Results_OrdersDetail row, reads
' that row back and passes it to SaveOrdersDetail in "ADD" mode. WriteFieldChangeLogEntry calls
' fnModuleName to turn a table number into the module label it stores. SQL is built as strings,
' with text values passed through SQLString or with single quotes doubled.
Imports CommonDBLayer
Imports CommonSystem
Imports Telerik.Web.UI
Imports System.Data.SqlClient
Imports System.Web

Partial Public Module Lib_SW_Results

#Region " History/Log functions "

    ''' <summary>
    ''' The caller supplies the quantity and the tax rate as a percentage. Everything else about the
    ''' line comes from the sales order detail row.
    ''' </summary>
    Public Sub SODetailLineToInvoice(ByVal Sys As clsSystem, ByVal v_lngInvoiceID As Integer, ByVal v_lngSODetailID As Integer, ByVal v_sngQtyOrdered As Single, ByVal v_sngTaxRate As Single)

        'Moves a single detail line item from a sales order over to an invoice
        Dim lngNewOrderDetailID As Integer

        Dim blnReturn As Boolean
        Dim lAS_Order As CommonDBLayer.Arrayset
        Dim str_SQL As String
        Dim sngQty1 As Single
        Dim sngQty2 As Single
        Dim lAS_Prod As CommonDBLayer.Arrayset = Nothing
        Dim dblTotalPrice As Double
        Dim dblTaxAmount As Double

        lAS_Order = Nothing
        ' Every column copied into the invoice line below is read from this one sales order detail
        ' row.
        str_SQL = "SELECT * from Results_SalesOrdersDetail where SalesOrdersDetailID = " & v_lngSODetailID

        Sys.objCommonDB.OpenArraySet(str_SQL, lAS_Order)

        ' By default the whole quantity counts as shipped and nothing as back-ordered.
        sngQty1 = v_sngQtyOrdered
        sngQty2 = 0
        str_SQL = "SELECT TrackQtyOnHand, QtyOnHand FROM Results_Products WHERE ProductCode = " & Events_Utility.SQLString(lAS_Order.Fields("ProductCode").Value)
        blnReturn = Sys.objCommonDB.OpenArraySet(str_SQL, lAS_Prod)
        ' The quantity is split only when the product tracks stock and has less on hand than
        ' ordered. With 10 ordered and 4 on hand, 4 ship and 6 are back-ordered. An on-hand value
        ' of -3 is first raised to 0, so 0 ship and 10 are back-ordered. The clamp changes only
        ' the in-memory product record.
        If blnReturn AndAlso lAS_Prod.Fields("TrackQtyOnHand").Value = "Y" AndAlso lAS_Prod.Fields("QtyOnHand").Value < v_sngQtyOrdered Then ' SID 2558 - QtyOnHand can be negative
            lAS_Prod.Fields("QtyOnHand").Value = IIf(lAS_Prod.Fields("QtyOnHand").Value < 0, 0, lAS_Prod.Fields("QtyOnHand").Value)
            sngQty1 = lAS_Prod.Fields("QtyOnHand").Value
            sngQty2 = v_sngQtyOrdered - lAS_Prod.Fields("QtyOnHand").Value
        End If

        ' The key is taken before the insert so the same value can be used to read the new row
        ' back afterwards.
        lngNewOrderDetailID = UtilityDB.NewSeqID(Sys.objCommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", False)

        ' TotalPrice is quantity times unit price, rounded to 2 places. Tax is that total times
        ' rate/100, rounded to 4 places, and applies only when the line's Taxable flag is "Y". For
        ' example, 3 × 12.50 = 37.50, and at rate 10 the tax is 3.75.
        dblTotalPrice = System.Math.Round(v_sngQtyOrdered * lAS_Order.Fields("UnitPrice").Value, 2)
        dblTaxAmount = IIf(lAS_Order.Fields("Taxable").Value = "Y", System.Math.Round(dblTotalPrice * (v_sngTaxRate * 0.01), 4), 0)
        ' OrderedDate, AddedOn and UpdatedOn are stamped with the current time. QtyShipped and
        ' QtyBackOrdered take the split computed above. FromSalesOrdersDetailID and
        ' FromSalesOrderID link the new line back to its source.
        str_SQL = "INSERT INTO Results_OrdersDetail (" & _
                            "OrdersDetailID" & _
                            ", InvoiceID" & _
                            ", ContactID" & _
                            ", ClassCode" & _
                            ", ActivityID" & _
                            ", CategoryCode" & _
                            ", PrintSequence" & _
                            ", ProductCode" & _
                            ", OrderedDate" & _
                            ", Description" & _
                            ", UnitOfMeasure" & _
                            ", TotalWeight" & _
                            ", QtyOrdered" & _
                            ", QtyShipped" & _
                            ", QtyBackOrdered" & _
                            ", DiscountRate" & _
                            ", UnitPrice" & _
                            ", CostAtPOS" & _
                            ", TotalPrice" & _
                            ", Taxable" & _
                            ", AddedBy" & _
                            ", AddedOn" & _
                            ", UpdatedBy" & _
                            ", UpdatedOn" & _
                            ", TaxAmount" & _
                            ", FromSalesOrdersDetailID" & _
                            ", FromSalesOrderID" & _
                            ", SalesRep" & _
                            ") VALUES (" & _
                            lngNewOrderDetailID & _
                            ", " & v_lngInvoiceID & _
                            ", " & lAS_Order.Fields("ContactID").Value & _
                            ", " & Events_Utility.SQLString(lAS_Order.Fields("ClassCode").Value) & _
                            ", " & lAS_Order.Fields("ActivityID").Value & _
                            ", " & Events_Utility.SQLString(lAS_Order.Fields("CategoryCode").Value) & _
                            ", " & lAS_Order.Fields("PrintSequence").Value & _
                            ", " & Events_Utility.SQLString(lAS_Order.Fields("ProductCode").Value) & _
                            ", " & Utility.SQLDate(Sys.DBType, Now, Nothing) & _
                            ", " & Events_Utility.SQLString(lAS_Order.Fields("Description").Value) & _
                            ", " & Events_Utility.SQLString(lAS_Order.Fields("UnitOfMeasure").Value) & _
                            ", " & lAS_Order.Fields("TotalWeight").Value & _
                            ", " & v_sngQtyOrdered & _
                            ", " & sngQty1 & _
                            ", " & sngQty2 & _
                            ", " & lAS_Order.Fields("discountrate").Value & _
                            ", " & lAS_Order.Fields("UnitPrice").Value & _
                            ", " & lAS_Order.Fields("CostAtPOS").Value & _
                            ", " & dblTotalPrice & _
                            ", " & Events_Utility.SQLString(lAS_Order.Fields("Taxable").Value) & _
                            ", " & Events_Utility.SQLString(Sys.objSecurity.ProperUserID) & _
                            ", " & Utility.SQLDate(Sys.DBType, Now, Now) & _
                            ", " & Events_Utility.SQLString(Sys.objSecurity.ProperUserID) & _
                            ", " & Utility.SQLDate(Sys.DBType, Now, Now) & _
                            ", " & dblTaxAmount & _
                            ", " & v_lngSODetailID & _
                            ", " & lAS_Order.Fields("SalesOrderID").Value & _
                            ", " & Events_Utility.SQLString(lAS_Order.Fields("SalesRep").Value) & _
                            ")"
        Sys.objCommonDB.ExecuteSQL(str_SQL)


        ' Read the new line back from Results_OrdersDetail and save it through SaveOrdersDetail:

        str_SQL = "SELECT *, 0 As Dbl_OldQtyOrdered, 0 As Dbl_OldQtyShipped, 0 As Dbl_OldTotalPrice, 0 As Dbl_OldTaxAmount, 'N' As Dbl_OldTaxable, 'N' As str_TrackQty " & _
                  "FROM Results_OrdersDetail WHERE OrdersDetailID = " & lngNewOrderDetailID

        Dim lAS_OrdRec As Arrayset = Nothing

        ' The read-back adds zeroed Dbl_Old columns and a Str_TrackQty column, so the record
        ' passed to SaveOrdersDetail carries those fields.
        If Sys.objCommonDB.OpenArraySet(str_SQL, lAS_OrdRec) Then
            ' SaveOrdersDetail runs only when the product query succeeded and returned a row. That
            ' row's TrackQtyOnHand flag replaces the "N" placeholder. Without a product row, the
            ' inserted line stays but is not saved further.
            If blnReturn AndAlso Not lAS_Prod.IsEmptySet Then
                lAS_OrdRec.Fields("Str_TrackQty").Value = lAS_Prod.Fields("TrackQtyOnHand").Value
                SaveOrdersDetail(Sys, lAS_OrdRec, "ADD")
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns the header amount and fills the ByRef values from the first row found. l_ArryOut
    ''' exposes the whole result, so callers can also read TaxRate (column 7), ClassCode (column 8)
    ''' and any columns added through v_strOtherFields.
    ''' </summary>
    Private Function GetInvoiceInfo(ByVal Sys As clsSystem, ByVal l_lngInvoiceID As Integer, ByRef r_curInvoiceTax As Decimal, ByRef r_curBalDue As Decimal, ByRef r_strJobName As String _
                                    , ByRef r_strSalesRep As String, ByRef r_lngContactID As Int32, Optional ByRef r_strQBIListID As String = "" _
                                    , Optional ByRef l_ArryOut As Object = Nothing _
                                    , Optional ByVal v_strDoingWhat As String = "Invoice" _
                                    , Optional ByVal v_strOtherFields As String = "") As Decimal

        Dim qry As String
        Dim arry_InvInfo As Object = Nothing

        l_ArryOut = arry_InvInfo
        qry = "Select InvoiceAmount, TaxAmount, BalanceDueAmount, CategoryCode as JobName, SalesRep, ContactID, QBI_TxnID, TaxRate, ClassCode " _
                & v_strOtherFields & " "
        qry = qry & " From Results_Orders "
        qry = qry & "Where InvoiceID = " & l_lngInvoiceID
        ' Matching is a case-insensitive substring test, tried in order: SalesOrd, PurchaseOrd,
        ' then Quote. Any other value, including the default "Invoice", keeps Results_Orders. For
        ' example, "SalesOrder" yields Results_SalesOrders keyed by SalesOrderID, with TotalAmount
        ' in place of InvoiceAmount. The replacements run over the whole query, so they also
        ' change matching text in v_strOtherFields.
        If Not v_strDoingWhat = "" And InStr(v_strDoingWhat.ToUpper, "SALESORD") > 0 Then
            qry = Replace(qry, "_Orders", "_SalesOrders")
            qry = Replace(qry, "InvoiceID", "SalesOrderID")
            qry = Replace(qry, "InvoiceAmount", "TotalAmount")
        ElseIf Not v_strDoingWhat = "" And InStr(v_strDoingWhat.ToUpper, "PURCHASEORD") > 0 Then
            qry = Replace(qry, "_Orders", "_PurchaseOrders")
            qry = Replace(qry, "InvoiceID", "PurchaseOrderID")
            qry = Replace(qry, "InvoiceAmount", "TotalAmount")
        ElseIf Not v_strDoingWhat = "" And InStr(v_strDoingWhat.ToUpper, "QUOTE") > 0 Then
            qry = Replace(qry, "_Orders", "_Quotes")
            qry = Replace(qry, "InvoiceID", "QuoteID")
            qry = Replace(qry, "InvoiceAmount", "QuoteAmount")
        End If

        ' Columns are read by position in SELECT order. Val turns non-numeric values into 0. If
        ' the query fails, the ByRef values keep what the caller passed in and the function
        ' returns 0.
        If Sys.objCommonDB.OpenSQL(qry, arry_InvInfo, Nothing, False) AndAlso IsArray(arry_InvInfo) Then
            GetInvoiceInfo = Val(arry_InvInfo(0, 0))
            r_curInvoiceTax = Val(arry_InvInfo(0, 1))
            r_curBalDue = Val(arry_InvInfo(0, 2))
            r_strJobName = arry_InvInfo(0, 3)
            r_strSalesRep = arry_InvInfo(0, 4)
            r_lngContactID = Val(arry_InvInfo(0, 5))
            r_strQBIListID = arry_InvInfo(0, 6)
        End If

        ' Callers receive the raw result array, or Nothing when OpenSQL left it unset.
        l_ArryOut = arry_InvInfo
    End Function

    ''' <summary>
    ''' Single quotes in the text values are doubled before they are placed into the format string.
    ''' The strEditOrDelete character and the Now timestamp are inserted as given, with Now written
    ''' in its default string form.
    ''' </summary>
    Public Sub WriteFieldChangeLogEntry(ByVal Sys As clsSystem, ByVal intTableNumber As Integer, ByVal strRecordID As String, ByVal strScreenLabel As String, ByVal strEditOrDelete As Char, ByVal strOldValue As String, ByVal strNewValue As String)
        Dim strSQL As String
        Dim strInsertSQL As String = "Insert into Results_SystemFieldChangeLog (ModuleName, RecordID, ChangedBy, ChangedOn, ScreenLabel, EditOrDelete, OldValue, NewValue) Values ('{0}','{1}','{2}','{3}','{4}','{5}','{6}','{7}')"

        strSQL = String.Format(strInsertSQL, fnModuleName(intTableNumber), Replace(strRecordID, "'", "''"), Replace(Sys.objSecurity.ProperUserID, "'", "''"), Now,
                         Replace(strScreenLabel, "'", "''"), strEditOrDelete, Replace(strOldValue, "'", "''"), Replace(strNewValue, "'", "''"))
        Sys.objCommonDB.ExecuteSQL(strSQL)
    End Sub


    ''' <summary>
    ''' Gives the label stored in the log's ModuleName column. 57 yields "Activity" and 112 yields
    ''' "Service Order". Any other number, such as 40, yields "*Unknown Module* 40".
    ''' </summary>
    Public Function fnModuleName(ByVal v_lngTableNumber As Integer) As String
        Select Case v_lngTableNumber
            Case 57
                fnModuleName = "Activity"
            Case 112
                fnModuleName = "Service Order"
            Case Else
                fnModuleName = "*Unknown Module* " & v_lngTableNumber
        End Select
    End Function


#End Region

End Module
