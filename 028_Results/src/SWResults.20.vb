' SWJustBeforeDelete is a gate that runs before a record is removed. The caller passes a table
' number, the key field name, the key value and a ByRef flag. A restricted user is stopped first,
' except on four detail tables. Then one Select Case branch runs for the table. Parent records are
' refused while any dependent row exists, and the first match shows a message, clears the flag and
' exits. Detail lines and activities are instead sent through their Save routine in "DEL" mode so
' the figures they feed are reversed. If the flag is still set at the end, certain activity
' deletions are logged. Apart from the activity branch, the flag is only ever cleared here, so the
' caller must set it to True before calling.
Option Strict Off
Option Explicit On

Imports CommonDBLayer

Imports System.Data.SqlClient
Imports AxFlexCell
Imports FlexCell
Imports FlexCell.Grid
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Security.Cryptography
Imports System.ServiceModel

Partial Module SWResults


    ''' <summary>
    ''' v_strFieldKey is concatenated straight into several WHERE clauses, so it must be a column
    ''' name the queried tables accept. v_strKey is quoted in the Product, Project, User and Group
    ''' branches and inserted raw elsewhere, so it must be numeric in those other branches.
    ''' bolOK2Delete is read at the end to decide on logging, so its incoming value matters for
    ''' every table not handled below.
    ''' </summary>
    Sub SWJustBeforeDelete(ByVal v_lngTableNumber As Long, ByVal v_strFieldKey As Object, ByVal v_strKey As String, ByRef bolOK2Delete As Boolean)
        Dim strSQL As String
        Dim rsLocal As CommonDBLayer.Arrayset
        Dim rsLocal2 As CommonDBLayer.Arrayset
        Dim rsTemp As CommonDBLayer.Arrayset
        Dim rsTemp2 As CommonDBLayer.Arrayset
        Dim rsTemp4 As CommonDBLayer.Arrayset
        Dim strSQLWhere As String
        Dim strKey As String

        ' Only the Product, Contact and Project branches build strKey; the other branches leave it
        ' empty.
        strKey = ""

        ' The four exempted numbers are Orders Detail, Quotes Detail, Sales Orders Detail and
        ' Purchase Orders Detail, as the Case comments below show. A user with deletion disabled
        ' can therefore still remove line items but no parent records. The comparison is exact, so
        ' only an uppercase "Y" blocks. Because plain And is used, all five conditions are
        ' evaluated every time.
        If DisableRecordDeletionForUser = "Y" And
                Not v_lngTableNumber = 45 And
                Not v_lngTableNumber = 97 And
                Not v_lngTableNumber = 123 And
                Not v_lngTableNumber = 125 Then
            MsgBox("You do not have access rights to Delete Main Records." & vbCrLf & vbCrLf & "Please contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights to Delete Main Records")
            bolOK2Delete = False
            Exit Sub
        End If


        ' A table number with no matching Case falls through with bolOK2Delete unchanged, so the
        ' delete goes ahead and reaches the logging check at the end.
        Select Case v_lngTableNumber
            Case 44 'Products
                'Stop deletion if this Product has invoices, quotes, purchase orders, sales orders, activity products, activities, product groups
                strKey = " = " & SQLString(v_strKey) & ") "
                strSQLWhere = " (Results_OrdersDetail.ProductCode" & strKey
                ' The checks run in a fixed order and the first table with a match ends the sub. A
                ' product used on both invoices and quotes therefore reports only the invoices
                ' until those are cleared.
                If HasChildRecord("Results_OrdersDetail", strSQLWhere, "", 0) Then
                    MsgBox("The Product " & v_strKey & " has Invoices associated with it. It cannot be deleted until these are deleted or modified.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_QuotesDetail.ProductCode" & strKey
                If HasChildRecord("Results_QuotesDetail", strSQLWhere, "", 0) Then
                    MsgBox("The Product " & v_strKey & " has Quotes associated with it. It cannot be deleted until these are deleted or modified.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_PurchaseOrdersDetail.ProductCode" & strKey
                If HasChildRecord("Results_PurchaseOrdersDetail", strSQLWhere, "", 0) Then
                    MsgBox("The Product " & v_strKey & " has Purchase Orders associated with it. It cannot be deleted until these are deleted or modified.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_SalesOrdersDetail.ProductCode" & strKey
                If HasChildRecord("Results_SalesOrdersDetail", strSQLWhere, "", 0) Then
                    MsgBox("The Product " & v_strKey & " has Sales Orders associated with it. It cannot be deleted until these are deleted or modified.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_ActivitiesProducts.ProductCode" & strKey
                If HasChildRecord("Results_ActivitiesProducts", strSQLWhere, "", 0) Then
                    MsgBox("The Product " & v_strKey & " has Activity Products associated with it. It cannot be deleted until these are deleted or modified.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Activities.ProductCode" & strKey
                If HasChildRecord("Results_Activities", strSQLWhere, "", 0) Then
                    MsgBox("The Product " & v_strKey & " has Activities associated with it. It cannot be deleted until these are deleted or modified.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_ProductGroupsDetail.ProductCode" & strKey
                If HasChildRecord("Results_ProductGroupsDetail", strSQLWhere, "", 0) Then
                    MsgBox("The Product " & v_strKey & " has Product Group associated with it. It cannot be deleted until these are deleted or modified.")
                    bolOK2Delete = False
                    Exit Sub
                End If
            ' Three table numbers share the contact checks because every child table here is
            ' linked through ContactID. The same numeric ID is used whichever table started the
            ' delete.
            Case G_con_intTableContacts, 130, 127 'Contact fields
                'Stop deletion if there are documents, groups, activities, contact associates, quotes, sales orders, invoices, payments
                If UCase(v_strFieldKey) = "ROWID" Then
                    ' When the key is a RowID it is turned into the ContactID the child tables
                    ' use. Val keeps only the leading number, so "12x" gives 12 and a non-numeric
                    ' key gives 0. CInt throws if the value is beyond the Integer range.
                    strKey = " = " & GetContactIDFromRowID(CInt(Val(v_strKey))) & ") "
                Else
                    ' Here the key is inserted without quotes, so it must already be a numeric
                    ' ContactID for the WHERE to be valid SQL.
                    strKey = " = " & v_strKey & ") "
                End If
                strSQLWhere = " (Results_Activities.ContactID" & strKey
                ' Results_Activities is checked twice, split on ActivityGroup, so service orders
                ' and other activities get separate messages. A row whose ActivityGroup is NULL
                ' satisfies neither <> nor =, so neither check counts it.
                If HasChildRecord("Results_Activities", strSQLWhere & " AND (Results_Activities.ActivityGroup <> 'Services' ) ", "", 0) Then
                    MsgBox("This Contact record has Activity records associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                ' strSQLWhere is deliberately not rebuilt here. The ContactID clause from the
                ' previous step is reused with the opposite ActivityGroup filter.
                If HasChildRecord("Results_Activities", strSQLWhere & " AND (Results_Activities.ActivityGroup = 'Services' ) ", "", 0) Then
                    MsgBox("This Contact record has Service Orders records associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Documents.ContactID" & strKey
                If HasChildRecord("Results_Documents", strSQLWhere, "", 0) Then
                    MsgBox("This Contact record has Document records associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_ContactCategories.ContactID" & strKey
                If HasChildRecord("Results_ContactCategories", strSQLWhere, "", 0) Then
                    MsgBox("This Contact record has Group records associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_ContactAssociates.ContactID" & strKey
                If HasChildRecord("Results_ContactAssociates", strSQLWhere, "", 0) Then
                    MsgBox("This Contact record has Contact Associate records linked to it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Quotes.ContactID" & strKey
                If HasChildRecord("Results_Quotes", strSQLWhere, "", 0) Then
                    MsgBox("This Contact record has Quote records associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Projects.ContactID" & strKey
                ' Results_Projects holds both sales opportunities and projects, told apart by
                ' IsOpportunity. This check covers 'Y' and a later one covers 'N'. Rows with any
                ' other value, including NULL, are not counted by either.
                If HasChildRecord("Results_Projects", strSQLWhere & " AND (Results_Projects.IsOpportunity = 'Y' ) ", "", 0) Then
                    MsgBox("This Contact record has Sales Opportunity records associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_SalesOrders.ContactID" & strKey
                If HasChildRecord("Results_SalesOrders", strSQLWhere, "", 0) Then
                    MsgBox("This Contact record has Sales Orders records associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_PurchaseOrders.ContactID" & strKey
                If HasChildRecord("Results_PurchaseOrders", strSQLWhere, "", 0) Then
                    MsgBox("This Contact record has Purchase Orders records associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Projects.ContactID" & strKey
                ' This is the second half of the IsOpportunity split begun for sales opportunities
                ' above. strSQLWhere is rebuilt identically because other tables were queried in
                ' between.
                If HasChildRecord("Results_Projects", strSQLWhere & " AND (Results_Projects.IsOpportunity = 'N' ) ", "", 0) Then
                    MsgBox("This Contact record has Project records associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Orders.ContactID" & strKey
                If HasChildRecord("Results_Orders", strSQLWhere, "", 0) Then
                    MsgBox("This Contact record has Invoices associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Payments.ContactID" & strKey
                If HasChildRecord("Results_Payments", strSQLWhere, "", 0) Then
                    MsgBox("This Contact record has Payments associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Products.ContactID" & strKey
                If HasChildRecord("Results_Products", strSQLWhere, "", 0) Then
                    MsgBox("This Contact record has Poducts associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Expenses.ContactID" & strKey
                If HasChildRecord("Results_Expenses", strSQLWhere, "", 0) Then
                    MsgBox("This Contact record has Expenses associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
            ' Activities do not run the per-table checks inline. ActivityHasChildRecords decides
            ' whether anything blocks the delete, and the message shows whatever text tablesClause
            ' holds after that call. No confirmation is asked here.
            Case G_con_intTableActivities, 131, 90, G_con_intTableActivityServices
                '##### Do not do the soft delete - instead ask user to confirm then proceed with cascading deletes

                'Stop deletion if there are child records
                'We no longer need to ask Are You Sure? from here because it's now been asked in PrepareForDelete
                Dim tablesClause As String = ""
                If ActivityHasChildRecords(v_strKey, tablesClause) Then
                    MsgBox("Activity ID " & v_strKey & " has " & tablesClause & " associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If

                ' The activity rows matching the key are loaded and handed to SaveActivities in
                ' "DEL" mode along with the table number. If OpenArraySet returns False, this save
                ' step is skipped silently and the code carries on.
                strSQL = "SELECT * FROM Results_Activities" _
                      & " WHERE " & v_strFieldKey & " = " & v_strKey
                If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                    Call SaveActivities(rsLocal, "DEL", v_lngTableNumber)
                End If

                ' CInt requires a numeric key within the Integer range. The global is set before
                ' RecurrenceDelete is called, so that routine, or anything reading the global
                ' afterwards, sees this activity's ID.
                G_lngCalendarActivityID = CInt(v_strKey)
                ' This is the only branch that assigns bolOK2Delete from a result rather than just
                ' clearing it. The caller's value is replaced by RecurrenceDelete's answer, and
                ' that answer also decides whether the final logging runs. SaveActivities has
                ' already been called by this point whatever the answer is.
                bolOK2Delete = RecurrenceDelete(CLng(v_strKey))
            ' Here the key is a text code, quoted through ApostropheConvert. Every child table is
            ' matched on CategoryCode, including the detail tables of quotes, sales orders,
            ' invoices and purchase orders.
            Case G_con_intTableProjects, 89 'Sales Operty and Project fields
                'Stop deletion if there are resources, activities, documents,
                'quotes, orders, invoices, payments, products, expenses
                strKey = " = '" & ApostropheConvert(v_strKey) & "' ) "
                strSQLWhere = " (Results_ProjectResources.CategoryCode" & strKey
                If HasChildRecord("Results_ProjectResources", strSQLWhere, "", 0) Then
                    MsgBox("This record has Resources associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Activities.CategoryCode" & strKey
                ' As with contacts, activities are split into service orders and other activities
                ' on ActivityGroup. Rows with a NULL ActivityGroup are counted by neither check.
                If HasChildRecord("Results_Activities", strSQLWhere & " AND (Results_Activities.ActivityGroup <> 'Services' ) ", "", 0) Then
                    MsgBox("This record has Activity records associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                If HasChildRecord("Results_Activities", strSQLWhere & " AND (Results_Activities.ActivityGroup = 'Services' ) ", "", 0) Then
                    MsgBox("This record has Service Orders records associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Documents.CategoryCode" & strKey
                If HasChildRecord("Results_Documents", strSQLWhere, "", 0) Then
                    MsgBox("This record has Document records associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Quotes.CategoryCode" & strKey
                If HasChildRecord("Results_Quotes", strSQLWhere, "", 0) Then
                    MsgBox("This record has Quote records associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_QuotesDetail.CategoryCode" & strKey
                If HasChildRecord("Results_QuotesDetail", strSQLWhere, "", 0) Then
                    MsgBox("This record has Quote Line Items associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_SalesOrders.CategoryCode" & strKey
                If HasChildRecord("Results_SalesOrders", strSQLWhere, "", 0) Then
                    MsgBox("This record has Sales Orders Records associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_SalesOrdersDetail.CategoryCode" & strKey
                If HasChildRecord("Results_SalesOrdersDetail", strSQLWhere, "", 0) Then
                    MsgBox("This record has Sales Orders Line Items associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_PurchaseOrders.CategoryCode" & strKey
                If HasChildRecord("Results_PurchaseOrders", strSQLWhere, "", 0) Then
                    MsgBox("This Contact record has Purchase Orders records associated with it. It cannot be deleted until these are deleted or moved to another Contact record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Orders.CategoryCode" & strKey
                If HasChildRecord("Results_Orders", strSQLWhere, "", 0) Then
                    MsgBox("This record has Invoices associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_OrdersDetail.CategoryCode" & strKey
                If HasChildRecord("Results_OrdersDetail", strSQLWhere, "", 0) Then
                    MsgBox("This record has Invoices Line Items associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Payments.CategoryCode" & strKey
                If HasChildRecord("Results_Payments", strSQLWhere, "", 0) Then
                    MsgBox("This record has Payments associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Products.CategoryCode" & strKey
                If HasChildRecord("Results_Products", strSQLWhere, "", 0) Then
                    MsgBox("This record has Poducts associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_Expenses.CategoryCode" & strKey
                If HasChildRecord("Results_Expenses", strSQLWhere, "", 0) Then
                    MsgBox("This record has Expenses associated with it. It cannot be deleted until these are deleted or moved to another record.")
                    bolOK2Delete = False
                    Exit Sub
                End If
                strSQLWhere = " (Results_PurchaseOrdersDetail.CategoryCode" & strKey
                If HasChildRecord("Results_PurchaseOrdersDetail", strSQLWhere, "", 0) Then
                    MsgBox("This record has Purchase Orders associated with it. It cannot be deleted until these are deleted.")
                    bolOK2Delete = False
                    Exit Sub
                End If

            Case 45 'Orders Detail
                ' make sure to remove inventory in case order detail was removed
                strSQL = "SELECT d.InvoiceID, d.OrdersDetailID, d.ProductCode, " _
                        & "d.FromSalesOrdersDetailID, d.FromSalesOrderID, " _
                        & "0 AS QtyOrdered, d.QtyOrdered AS Dbl_OldQtyOrdered, " _
                        & "0 AS QtyShipped, d.QtyShipped AS Dbl_OldQtyShipped, " _
                        & "0 AS TotalPrice, d.TotalPrice AS Dbl_OldTotalPrice, " _
                        & "d.ContactID, 'N' AS Taxable, d.Taxable AS Str_OldTaxable, " _
                        & "0 AS TaxAmount, d.TaxAmount AS Dbl_OldTaxAmount, " _
                        & "p.TrackQtyOnHand AS Str_TrackQty " _
                        & "FROM Results_OrdersDetail d " _
                        & "INNER JOIN Results_Products p " _
                        & " ON d.ProductCode = p.ProductCode " _
                        & "WHERE " & v_strFieldKey & " = " & v_strKey

                ' Because of the INNER JOIN, a line whose ProductCode has no Results_Products row
                ' is not returned and so never reaches SaveOrdersDetail. Both d and p are in
                ' scope, so v_strFieldKey must name a column that is unambiguous across the two
                ' tables. If the query fails, the delete still proceeds with the flag untouched.
                If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                    Call SaveOrdersDetail(rsLocal, "DEL")
                End If
            ' The InvoiceID is read first because the detail and payment tables are linked by
            ' InvoiceID rather than by whatever field the caller passed. QBI_ImportOn is selected
            ' but not read in this branch.
            Case 43 'Orders
                strSQL = "SELECT InvoiceID, QBI_ImportOn FROM Results_Orders" _
                        & " WHERE " & v_strFieldKey & " = " & v_strKey
                If CommonDB.OpenArraySet(strSQL, rsLocal2) Then
                    ' Only the first returned row's InvoiceID is checked. If no order matches the
                    ' key, or the lookup fails, nothing blocks and the delete proceeds.
                    If Not rsLocal2.IsEmptySet Then
                        strSQL = "SELECT Count(*) As CountOfInvoices FROM Results_OrdersDetail" _
                            & " WHERE InvoiceID = " & rsLocal2.Fields("InvoiceID").Value
                        ' A COUNT(*) query returns one row even when nothing matches, so the
                        ' emptiness check passes normally. The decision rests on whether the count
                        ' is above zero.
                        If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                            If Not rsLocal.IsEmptySet Then
                                If rsLocal.Fields("CountOfInvoices").Value > 0 Then
                                    MsgBox("Unable to delete this Order!  Orders Detail record(s) were found for this invoice!", MsgBoxStyle.OkCancel, "Deletion Error")
                                    bolOK2Delete = False
                                    Exit Sub
                                End If
                            End If
                        End If
                        ' rsLocal is reopened for a second count, now against payments. The order
                        ' is blocked if it has line items or payments, and line items are reported
                        ' first.
                        strSQL = "SELECT Count(*) As CountOfInvoices FROM Results_Payments" _
                            & " WHERE InvoiceID = " & rsLocal2.Fields("InvoiceID").Value
                        If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                            If Not rsLocal.IsEmptySet Then
                                If rsLocal.Fields("CountOfInvoices").Value > 0 Then
                                    MsgBox("Unable to delete this Order!  Payment(s) were found for this invoice!", MsgBoxStyle.OkCancel, "Deletion Error")
                                    bolOK2Delete = False
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            ' Like orders, the quote's own ID is fetched first so that its line items can be
            ' counted by QuoteID. If any exist, the quote is refused.
            Case G_con_intTableQuotes
                strSQL = "SELECT QuoteID FROM Results_Quotes" _
                        & " WHERE " & v_strFieldKey & " = " & v_strKey
                If CommonDB.OpenArraySet(strSQL, rsTemp) Then
                    If Not rsTemp.IsEmptySet Then
                        strSQL = "SELECT COUNT(*) As CountOfQuotes FROM Results_QuotesDetail" _
                            & " WHERE QuoteID = " & rsTemp.Fields("QuoteID").Value
                        If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                            If Not rsLocal.IsEmptySet Then
                                If rsLocal.Fields("CountOfQuotes").Value > 0 Then
                                    MsgBox("Unable to delete this Quote! Quotes Detail record(s) were found for this Quote!", MsgBoxStyle.OkCancel, "Deletion Error")
                                    bolOK2Delete = False
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            ' This follows the same before/after pattern as Orders Detail: current columns are
            ' forced to zero or 'N' and the old values are carried alongside. It differs in having
            ' no FromSalesOrder columns and in passing the rows to SaveQuotesDetail.
            Case 97 'Quotes Detail
                ' make sure to remove inventory in case order detail was removed
                strSQL = "SELECT d.QuoteID, d.QuotesDetailID, d.ProductCode, " _
                        & "0 AS QtyOrdered, d.QtyOrdered AS Dbl_OldQtyOrdered, " _
                        & "0 AS QtyShipped, d.QtyShipped AS Dbl_OldQtyShipped, " _
                        & "0 AS TotalPrice, d.TotalPrice AS Dbl_OldTotalPrice, " _
                        & "d.ContactID, 'N' AS Taxable, d.Taxable AS Str_OldTaxable, " _
                        & "0 AS TaxAmount, d.TaxAmount AS Dbl_OldTaxAmount, " _
                        & "p.TrackQtyOnHand AS Str_TrackQty " _
                        & "FROM Results_QuotesDetail d " _
                        & "INNER JOIN Results_Products p " _
                        & " ON d.ProductCode = p.ProductCode " _
                        & "WHERE " & v_strFieldKey & " = " & v_strKey

                If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                    Call SaveQuotesDetail(rsLocal, "DEL")
                End If
            ' This is the same zeroed before/after row as the other detail branches, keyed by
            ' SalesOrderID and SalesOrdersDetailID. The INNER JOIN again drops lines whose product
            ' row is missing.
            Case 123 'Sales Orders Detail
                ' make sure to remove inventory in case order detail was removed
                strSQL = "SELECT d.SalesOrderID, d.SalesOrdersDetailID, d.ProductCode, " _
                        & "0 AS QtyOrdered, d.QtyOrdered AS Dbl_OldQtyOrdered, " _
                        & "0 AS QtyShipped, d.QtyShipped AS Dbl_OldQtyShipped, " _
                        & "0 AS TotalPrice, d.TotalPrice AS Dbl_OldTotalPrice, " _
                        & "d.ContactID, 'N' AS Taxable, d.Taxable AS Str_OldTaxable, " _
                        & "0 AS TaxAmount, d.TaxAmount AS Dbl_OldTaxAmount, " _
                        & "p.TrackQtyOnHand AS Str_TrackQty " _
                        & "FROM Results_SalesOrdersDetail d " _
                        & "INNER JOIN Results_Products p " _
                        & " ON d.ProductCode = p.ProductCode " _
                        & "WHERE " & v_strFieldKey & " = " & v_strKey

                If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                    Call SaveSalesOrdersDetail(rsLocal, "DEL")
                End If
            ' The sales order is refused while any Results_SalesOrdersDetail row carries its
            ' SalesOrderID. A missing or failed lookup lets the delete through.
            Case 124 'Sales Orders
                strSQL = "SELECT SalesOrderID FROM Results_SalesOrders" _
                        & " WHERE " & v_strFieldKey & " = " & v_strKey
                If CommonDB.OpenArraySet(strSQL, rsTemp2) Then
                    If Not rsTemp2.IsEmptySet Then
                        strSQL = "SELECT COUNT(*) As CountOfSalesOrders FROM Results_SalesOrdersDetail" _
                            & " WHERE SalesOrderID = " & rsTemp2.Fields("SalesOrderID").Value
                        If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                            If Not rsLocal.IsEmptySet Then
                                If rsLocal.Fields("CountOfSalesOrders").Value > 0 Then
                                    MsgBox("Unable to delete this Sales Order!  Line Items Detail record(s) were found for this Sales Order!", MsgBoxStyle.OkCancel, "Deletion Error")
                                    bolOK2Delete = False
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            ' Purchase orders follow the same two-step lookup, fetching the PurchaseOrderID and
            ' then counting its detail lines. Any positive count blocks the delete.
            Case 126 'Purchase Orders
                strSQL = "SELECT PurchaseOrderID FROM Results_PurchaseOrders" _
                        & " WHERE " & v_strFieldKey & " = " & v_strKey
                If CommonDB.OpenArraySet(strSQL, rsTemp4) Then
                    If Not rsTemp4.IsEmptySet Then
                        strSQL = "SELECT COUNT(*) As CountOfPurchaseOrders FROM Results_PurchaseOrdersDetail" _
                            & " WHERE PurchaseOrderID = " & rsTemp4.Fields("PurchaseOrderID").Value
                        If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                            If Not rsLocal.IsEmptySet Then
                                If rsLocal.Fields("CountOfPurchaseOrders").Value > 0 Then
                                    MsgBox("Unable to delete this Purchase Order!  Line Items Detail record(s) were found for this Purchase Order!", MsgBoxStyle.OkCancel, "Deletion Error")
                                    bolOK2Delete = False
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            ' Purchase order lines get the zeroed before/after row and go through
            ' SavePurchaseOrdersDetail in "DEL" mode. The delete itself is not blocked here.
            Case 125 'Purchase Orders Detail
                ' make sure to remove inventory in case order detail was removed
                strSQL = "SELECT d.PurchaseOrderID, d.PurchaseOrdersDetailID, d.ProductCode, " _
                        & "0 AS QtyOrdered, d.QtyOrdered AS Dbl_OldQtyOrdered, " _
                        & "0 AS QtyShipped, d.QtyShipped AS Dbl_OldQtyShipped, " _
                        & "0 AS TotalPrice, d.TotalPrice AS Dbl_OldTotalPrice, " _
                        & "d.ContactID, 'N' AS Taxable, d.Taxable AS Str_OldTaxable, " _
                        & "0 AS TaxAmount, d.TaxAmount AS Dbl_OldTaxAmount, " _
                        & "p.TrackQtyOnHand AS Str_TrackQty " _
                        & "FROM Results_PurchaseOrdersDetail d " _
                        & "INNER JOIN Results_Products p " _
                        & " ON d.ProductCode = p.ProductCode " _
                        & "WHERE " & v_strFieldKey & " = " & v_strKey

                If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                    Call SavePurchaseOrdersDetail(rsLocal, "DEL")
                End If
            ' Payments are refused unconditionally, with no query. Because there is no Exit Sub,
            ' control reaches the logging check with the flag False, so nothing is logged.
            Case G_con_intTablePayments
                MsgBox("For proper Audit trail, Payment records cannot be deleted.  Instead, you can change the Payment amount to Zero -- effectively doing the same thing but keeping the audit trail.", MsgBoxStyle.OkOnly, "Cannot delete a payment.")
                bolOK2Delete = False
            ' The User key is quoted as text. The stored UserID is uppercased before comparing, so
            ' "admin", "Admin" and "ADMIN" are all protected.
            Case 2 'Users
                'Administrator account cannot be deleted.
                strSQL = "SELECT UserID FROM SecUsers" _
                        & " WHERE " & v_strFieldKey & " = '" _
                        & ApostropheConvert(v_strKey) & "'"
                If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                    If Not rsLocal.IsEmptySet Then
                        If UCase(rsLocal.Fields("UserID").Value) = "ADMIN" Then
                            MsgBox("Unable to delete the standard 'Admin' User record!", MsgBoxStyle.OkOnly, "Standard Admin Account")
                            bolOK2Delete = False
                        End If
                    End If
                End If
            ' Field2 is passed through xx_uncrypt before comparing, so the stored value is never
            ' compared directly. Both names are matched case-insensitively after uppercasing.
            Case 1 'Groups
                'Administrator account cannot be deleted.
                strSQL = "SELECT Field2 FROM SecGroups" _
                        & " WHERE " & v_strFieldKey & " = '" _
                        & ApostropheConvert(v_strKey) & "'"
                If CommonDB.OpenArraySet(strSQL, rsLocal) Then
                    If Not rsLocal.IsEmptySet Then
                        If (UCase(xx_uncrypt(rsLocal.Fields("Field2").Value)) = "ADMINISTRATORS") _
                            OrElse (UCase(xx_uncrypt(rsLocal.Fields("Field2").Value)) = "ALL_USERS") Then
                            MsgBox("Unable to delete the 'Administrators' Group or 'All_Users' Group!" & vbCr & vbCr & "These are standard Security Groups!", MsgBoxStyle.OkOnly, "Standard Security Group")
                            bolOK2Delete = False
                        End If
                    End If
                End If

        End Select

        'log the deletion if the record is ok to delete
        If bolOK2Delete Then
            ' Logging happens only when no branch cleared the flag, isA1Guaranteed holds, and the
            ' table is 30 or 91. The entry is always recorded against Results_Activities and
            ' ActivityID with the raw key, whatever table started the delete. Every blocked path
            ' either exits early or leaves the flag False, so refused deletions are never logged.
            If isA1Guaranteed Then
                If v_lngTableNumber = 30 Or v_lngTableNumber = 91 Then
                    Call LogChanges(CInt(v_lngTableNumber), Nothing, "DELETE", "Results_Activities", "ActivityID", "N", v_strKey)
                End If
            End If
        End If
    End Sub


End Module
