' Recalculates order header totals and related records after a detail row, activity or invoice is
' saved or deleted. Each routine takes the system object, whose objCommonDB builds no objects but
' runs the SQL, the record being saved, and an activity code where "DEL" marks a deletion. Order
' totals are rebuilt from sums over the detail table. On DEL those sums still include the row
' being removed, so its values are subtracted before the header is written. Activities in a
' recurrence series are kept in step with the saved one, and each product's unbilled quantity is
' adjusted.
Imports CommonSystem
Imports System.Drawing.Imaging
Imports CommonDBLayer
Imports BelnoRen
Imports BelnoRen.Net

Partial Public Module Lib_SW_Results

    Private c As String

    ''' <summary>
    ''' Updates the purchase order header after one detail line is saved or deleted. The line's
    ''' price change is its TotalPrice minus Dbl_OldTotalPrice, with the old price passed through
    ''' Utility.NC. The header tax and taxable amounts are recomputed from the taxable detail rows.
    ''' </summary>
    Public Sub SavePurchaseOrdersDetail(ByRef Sys As clsSystem, ByRef r_arsValues As Object, ByVal V_strActivity As String)
        Dim V_strSQL As String
        Dim varSQLVal As Double
        Dim varTaxSQLVal, varTaxSQLOld As Double
        Dim V_arsTemp As Arrayset

        ' Rounded to cents: a line edited from 40.00 to 55.50 gives 15.50, which is added to the
        ' header total below.
        varSQLVal = Math.Round(r_arsValues.Fields("TotalPrice").Value - Utility.NC(r_arsValues.Fields("Dbl_OldTotalPrice").Value), 2)
        varTaxSQLVal = 0

        ' The sums reflect the rows as currently stored. If no row matches, both sums stay at
        ' zero.
        V_strSQL = "SELECT Sum(TotalPrice) As SumTaxableAmount, " + _
                                "Sum(TaxAmount) as SumTaxAmount FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = " & _
            r_arsValues.Fields("PurchaseOrderID").Value & " AND Taxable = 'Y'"

        If Sys.objCommonDB.OpenArraySet(V_strSQL, V_arsTemp) Then
            If Not V_arsTemp.IsEmptySet Then
                varTaxSQLVal = CDbl(Utility.NC(V_arsTemp.Fields("SumTaxableAmount").Value))
                varTaxSQLOld = CDbl(Utility.NC(V_arsTemp.Fields("SumTaxAmount").Value))
            End If
        End If
        ' For a deletion the row is still stored, and so it is inside the sums above; its taxable
        ' price and tax are taken back out. A non-taxable row matches nothing here and changes
        ' nothing.
        If V_strActivity = "DEL" Then

            V_strSQL = "SELECT TotalPrice As TaxableAmount, TaxAmount FROM Results_PurchaseOrdersDetail WHERE " + _
                                    "OrdersDetailID = " & _
                r_arsValues.Fields("OrdersDetailID").Value & " AND Taxable = 'Y'"

            If Sys.objCommonDB.OpenArraySet(V_strSQL, V_arsTemp) Then
                If Not V_arsTemp.IsEmptySet Then
                    varTaxSQLVal -= V_arsTemp.Fields("TaxableAmount").Value
                    varTaxSQLOld -= V_arsTemp.Fields("TaxAmount").Value
                End If
            End If
        End If
        ' Only the tax is rounded; the taxable amount is written as summed.
        varTaxSQLOld = Math.Round(varTaxSQLOld, 2)


        ' TotalAmount and BalanceDueAmount drop the header's stored TaxAmount and add the line
        ' change plus the new tax. With TaxAmount read as it was before the update, a total of 500
        ' with stored tax 10, a line change of 15.50 and new tax 12 becomes 500 - 10 + 27.50 =
        ' 517.50.
        V_strSQL = "UPDATE Results_PurchaseOrders SET " + _
        "TaxAmount = " & varTaxSQLOld & _
        ", TaxableAmount = " & varTaxSQLVal & _
        ", TotalAmount = TotalAmount - TaxAmount + " & (varSQLVal + varTaxSQLOld) & _
        ", BalanceDueAmount = BalanceDueAmount - TaxAmount + " & (varSQLVal + varTaxSQLOld) & _
        " WHERE PurchaseOrderID = " & r_arsValues.Fields("PurchaseOrderID").Value

        Sys.objCommonDB.ExecuteSQL(V_strSQL)

    End Sub

    ''' <summary>
    ''' Rebuilds the sales order header totals, open flag, weight and audit fields from its detail
    ''' rows after one row is saved or deleted.
    ''' </summary>
    Public Sub SaveSalesOrdersDetail(ByRef Sys As clsSystem, ByRef r_arsValues As Object, ByVal V_strActivity As String)
        Dim V_strSQL As String
        Dim V_arsTemp As Arrayset
        Dim varTotalAmount As Double
        Dim varTotalTaxAmount As Double
        Dim varTotalTaxableAmount As Double
        Dim V_strOSO As String

        ' Counts lines not yet fully invoiced. On DEL the row being removed is left out, so
        ' deleting the last open line sets the order's OpenSalesOrder to N.
        V_strSQL = "Select Count(*) from Results_SalesOrdersDetail where " & _
            " SalesOrderID = " & r_arsValues.Fields("SalesOrderID").Value & " AND " & _
            "QtyOrdered > QtyInvoiced "
        If V_strActivity = "DEL" Then
            V_strSQL = V_strSQL & " AND SalesOrdersDetailID <> " & r_arsValues.Fields("SalesOrdersDetailID").Value
        End If

        V_arsTemp = Nothing
        Sys.objCommonDB.OpenArraySet(V_strSQL, V_arsTemp)
        ' A count of zero gives N; any other count gives Y.
        V_strOSO = IIf(V_arsTemp.Fields.Item(1).value = 0, "N", "Y")

        Dim V_arsValues As New Arrayset
        varTotalAmount = 0
        varTotalTaxAmount = 0
        varTotalTaxableAmount = 0
        ' Only rows flagged Taxable = 'Y' feed the tax and taxable figures.
        V_strSQL = "SELECT Sum(TotalPrice) As TaxableAmount,Sum(TaxAmount) as TaxAmount FROM Results_SalesOrdersDetail WHERE SalesOrderID = " & r_arsValues("SalesOrderID").Value & " AND Taxable = 'Y'"
        If Sys.objCommonDB.OpenArraySet(V_strSQL, V_arsValues) Then
            If Not V_arsValues.IsEmptySet Then
                varTotalTaxableAmount = V_arsValues.DefField("TaxableAmount").Value
                varTotalTaxAmount = V_arsValues.DefField("TaxAmount").Value
            End If
        End If

        ' The total covers every line, taxable or not, plus all tax.
        V_strSQL = "SELECT (Sum(TotalPrice)+Sum(TaxAmount)) As TaxableAmount FROM Results_SalesOrdersDetail WHERE SalesOrderID = " & r_arsValues("SalesOrderID").Value
        If Sys.objCommonDB.OpenArraySet(V_strSQL, V_arsValues) Then
            If (Not V_arsValues.IsEmptySet) Then
                varTotalAmount = V_arsValues.DefField("TaxableAmount").Value
            End If
        End If

        ' As above, the sums still hold the row being deleted. A taxable row is taken out of all
        ' three figures; any other row only out of the total. Example: lines A (taxable, price
        ' 100, tax 8) and B (not taxable, 50) give a total of 158. Deleting B leaves total 108,
        ' taxable 100, tax 8.
        If V_strActivity = "DEL" Then
            V_strSQL = "SELECT TotalPrice As TaxableAmount, TaxAmount as TaxAmount, Taxable FROM Results_SalesOrdersDetail WHERE " & _
                "SalesOrdersDetailID = " & r_arsValues.Fields("SalesOrdersDetailID").Value
            If Sys.objCommonDB.OpenArraySet(V_strSQL, V_arsValues) Then
                If (Not V_arsValues.IsEmptySet) Then
                    If (V_arsValues.DefField("Taxable").Value).Equals("Y") Then
                        varTotalTaxableAmount -= V_arsValues.DefField("TaxableAmount").Value
                        varTotalTaxAmount -= V_arsValues.DefField("TaxAmount").Value
                        varTotalAmount = varTotalAmount - V_arsValues.DefField("TaxableAmount").Value - V_arsValues.DefField("TaxAmount").Value
                    Else
                        varTotalAmount -= V_arsValues.DefField("TaxableAmount").Value
                    End If
                End If
            End If
        End If

        ' The balance is computed in SQL as the new total less the payments already on the header,
        ' e.g. 108 - 20 = 88.
        V_strSQL = "UPDATE Results_SalesOrders SET " & _
        "TaxAmount =" & Convert.ToString(varTotalTaxAmount) & _
        ", TaxableAmount = " & Convert.ToString(varTotalTaxableAmount) & _
        ", TotalAmount = " & Convert.ToString(varTotalAmount) & _
        ", BalanceDueAmount = " & Convert.ToString(varTotalAmount) & " - PaymentAmount " & _
        ", TotalWeight = *TotalWeightCalc* " & _
        ", OpenSalesOrder = '" & V_strOSO & "', " & _
        "UpdatedBy = '" & Utility.ApConv(Sys.objSecurity.ProperUserID) & "', " & _
        "UpdatedOn = " & Utility.SQLDate(Sys.DBType, Now(), Now()) & " WHERE " & _
        "SalesOrderID = " & r_arsValues.Fields("SalesOrderID").Value


        ' The weight placeholder is replaced by a subquery that sums TotalWeight over the order's
        ' detail rows when the update runs.
        V_strSQL = Replace(V_strSQL, "*TotalWeightCalc*", "(select sum(TotalWeight) from Results_SalesOrdersDetail Where SalesOrderID = " & r_arsValues.Fields("SalesOrderID").Value & ") ")
        Sys.objCommonDB.ExecuteSQL(V_strSQL)

    End Sub

#Region " Activities "
    ''' <summary>
    ''' After an activity is saved or deleted, copies its fields to the rest of its recurrence
    ''' series. When it is completed, fires the activity type's automatic event for the other series
    ''' members. It then adjusts the product's unbilled quantity.
    ''' </summary>
    Public Sub SaveActivities(ByRef Sys As clsSystem, ByRef R_objSW As Object, ByVal V_strActivity As String)

        Dim V_strTempSQL As String = ""
        Dim V_arsTemp As New Arrayset
        Dim V_arsTest As Arrayset

        ' A RecurrenceID above zero marks an activity that belongs to a series.
        If R_objSW("RecurrenceID").Value > 0 Then

            ' Access needs the join inside UPDATE; the other branch uses the UPDATE ... FROM form.
            ' Both self-join the table, so the saved row c supplies its values to every other row
            ' o with the same RecurrenceID.
            If Sys.DBType = clsSystem.DBTypeType.DBAccess Then
                V_strTempSQL = "UPDATE Results_Activities c INNER JOIN Results_Activities o ON (c.RecurrenceID = o.RecurrenceID AND c.ActivityID <> o.ActivityID) " & _
                "SET o.ContactID = c.ContactID, o.AssociateID = c.AssociateID, o.ActivityType = c.ActivityType, o.Description = c.Description, " & _
                        "o.Priority = c.Priority, o.ShowInCalendar = c.ShowInCalendar, o.BillableActivity = c.BillableActivity, o.AssignedTo = c.AssignedTo, " & _
                        "o.Private = c.Private, o.AlarmIsSet = c.AlarmIsSet, o.AlarmRemindBefore = c.AlarmRemindBefore, o.Notes = c.Notes, " & _
                        "o.UpdatedBy = c.UpdatedBy, o.UpdatedOn = c.UpdatedOn, o.DocumentID = c.DocumentID, " & _
                        "o.Completed = c.Completed, o.ProductCode = c.ProductCode, o.BillQuantity = c.BillQuantity " & _
                        "WHERE c.RecurrenceID > 0 AND c.ActivityID = " & R_objSW("ActivityID").Value
            Else
                V_strTempSQL = "UPDATE o SET o.ContactID = c.ContactID, o.AssociateID = c.AssociateID, o.ActivityType = c.ActivityType, o.Description = c.Description, " & _
                                "o.Priority = c.Priority, o.ShowInCalendar = c.ShowInCalendar, o.BillableActivity = c.BillableActivity, o.AssignedTo = c.AssignedTo, " & _
                                "o.Private = c.Private, o.AlarmIsSet = c.AlarmIsSet, o.AlarmRemindBefore = c.AlarmRemindBefore, o.Notes = c.Notes, " & _
                                "o.UpdatedBy = c.UpdatedBy, o.UpdatedOn = c.UpdatedOn, o.DocumentID = c.DocumentID, " & _
                                "o.Completed = c.Completed, o.ProductCode = c.ProductCode, o.BillQuantity = c.BillQuantity " & _
                                "FROM Results_Activities c INNER JOIN Results_Activities o ON (c.RecurrenceID = o.RecurrenceID AND c.ActivityID <> o.ActivityID) " & _
                                "WHERE c.RecurrenceID > 0 AND c.ActivityID = " & R_objSW("ActivityID").Value
            End If

            Sys.objCommonDB.ExecuteSQL(V_strTempSQL)

            ' Completion triggers the event configured for the activity type, but only if its
            ' EventID is not zero.
            If R_objSW("Completed").Value = "Y" Then
                V_arsTest = New Arrayset
                V_strTempSQL = "SELECT EventID FROM Lookup_ActivityTypes WHERE Code = '" & Utility.ApConv(R_objSW("ActivityType").Value) & "'"
                If Sys.objCommonDB.OpenArraySet(V_strTempSQL, V_arsTest) Then
                    If Not V_arsTest.IsEmptySet Then
                        If Utility.NC(V_arsTest.DefField("EventID").Value) <> 0 Then
                            Dim V_arsSql As New Arrayset
                            V_strTempSQL = "Select ActivityID From Results_Activities Where RecurrenceID = " & R_objSW("RecurrenceID").Value & " And ActivityID <> " & R_objSW("ActivityID").Value
                            If Sys.objCommonDB.OpenArraySet(V_strTempSQL, V_arsSql) Then
                                If Not V_arsSql.IsEmptySet Then
                                    ' Each call passes the saved activity's contact, notes,
                                    ' document and category, but the sibling's own ActivityID.
                                    While Not V_arsSql.EOF
                                        ExecuteAutoEvent(Sys, V_arsTest.DefField("EventID").Value, R_objSW("ContactID").Value, False, R_objSW("Notes").Value, R_objSW("DocumentID").Value, V_arsSql.DefField("ActivityID").Value, R_objSW("CategoryCode").Value)
                                        V_arsSql.MoveNext()
                                    End While
                                End If
                            End If
                            V_arsSql = Nothing
                        End If
                        V_arsTest = Nothing
                    End If
                End If
            End If

            ' Cleared so the final ExecuteSQL does not run the series update again.
            V_strTempSQL = ""
        End If

        ' When an activity that is not yet billed is deleted, its BillQuantity is subtracted from
        ' the product's QtyUnbilled, and the statement runs at the end. Deleting a billed activity
        ' leaves the product unchanged.
        If V_strActivity = "DEL" Then
            If R_objSW("BilledInvoiceID").Value = 0 Then
                V_strTempSQL = "UPDATE Results_Products SET Results_Products.QtyUnbilled = " & _
                "( Results_Products.QtyUnbilled - " & R_objSW("BillQuantity").Value & ")" & _
                " WHERE ProductCode = '" & Utility.ApConv(R_objSW("ProductCode").Value) & "'"
            End If
        Else
            ' For any other activity code, QtyUnbilled is set to the sum of BillQuantity over all
            ' unbilled activities of the product, rather than adjusted by a difference.
            V_strTempSQL = "SELECT Sum(RA.BillQuantity) As SumOfBill " & _
                            "FROM Results_Activities RA WHERE RA.ProductCode = '" & Utility.ApConv(R_objSW("ProductCode").Value) & "' " & _
                            "AND RA.BilledInvoiceID = 0"
            If Sys.objCommonDB.OpenArraySet(V_strTempSQL, V_arsTemp) Then
                If Not V_arsTemp.IsEmptySet Then
                    V_strTempSQL = "UPDATE Results_Products SET Results_Products.QtyUnbilled = " & V_arsTemp.DefField("SumOfBill").Value & " WHERE " & _
                     "ProductCode = '" & Utility.ApConv(R_objSW("ProductCode").Value) & "'"
                    Sys.objCommonDB.ExecuteSQL(V_strTempSQL)
                End If
            End If
        End If

        ' Runs the statement kept from the branches above, if there is one.
        If V_strTempSQL <> "" Then
            Sys.objCommonDB.ExecuteSQL(V_strTempSQL)
        End If

    End Sub
#End Region

    ''' <summary>
    ''' On ADD or COPY, stores the record's InvoiceID as the contact's InvLastInvoiceAdded; other
    ''' activity codes change nothing.
    ''' </summary>
    Private Sub SaveOrders(ByRef Sys As clsSystem, ByRef R_objSW As Object, ByVal V_strActivity As String)

        Dim V_strSQL As String

        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then
            V_strSQL = "UPDATE Results_Contacts SET " + _
                "InvLastInvoiceAdded = " & R_objSW("InvoiceID").Value & _
                " WHERE ContactID = " & R_objSW("ContactID").Value
            Sys.objCommonDB.ExecuteSQL(V_strSQL)
        End If

    End Sub

End Module
