' Runs the follow-up database updates after a record is saved. SWJustAfterSave picks a handler by
' table number, and each handler builds SQL text from the saved record's field values and runs it
' through Sys.objCommonDB. This keeps running totals on contacts, products and orders in step with
' the change. The handlers read old-value fields such as Dbl_OldQtyOrdered, so most totals move by
' the difference between the new and old values rather than being rebuilt. ConvertToCS and
' ConvertToWeb translate table numbers between two numbering schemes, and each undoes the other
' for every listed pair.
Option Strict Off
Option Explicit On

Imports CommonSystem.clsSystem
Imports CommonDBLayer
Imports CommonSystem
Imports ElriVia.clsParent

Partial Module Lib_SW_Results


    ''' <summary>
    ''' Maps nine listed table numbers to their counterparts and returns any other number unchanged;
    ''' for example, 64 gives 27 and 63 gives 63.
    ''' </summary>
    Public Function ConvertToCS(ByVal v_intTableNumber As Integer) As Integer

        Select Case v_intTableNumber
            Case 64
                ConvertToCS = 27
            Case 57
                ConvertToCS = 30
            Case 65
                ConvertToCS = 31
            Case 66
                ConvertToCS = 32
            Case 61
                ConvertToCS = 34
            Case 59
                ConvertToCS = 42
            Case 62
                ConvertToCS = 43
            Case 60
                ConvertToCS = 44
            Case 81
                ConvertToCS = 76
            Case Else
                ConvertToCS = v_intTableNumber
        End Select
    End Function
    ''' <summary>
    ''' Reverses ConvertToCS for the same nine pairs, so ConvertToWeb(ConvertToCS(64)) is 64;
    ''' numbers not listed pass through unchanged.
    ''' </summary>
    Public Function ConvertToWeb(ByVal v_intTableNumber As Integer) As Integer
        Select Case v_intTableNumber
            Case 27
                ConvertToWeb = 64
            Case 30
                ConvertToWeb = 57
            Case 31
                ConvertToWeb = 65
            Case 32
                ConvertToWeb = 66
            Case 34
                ConvertToWeb = 61
            Case 42
                ConvertToWeb = 59
            Case 43
                ConvertToWeb = 62
            Case 44
                ConvertToWeb = 60
            Case 76
                ConvertToWeb = 81
            Case Else
                ConvertToWeb = v_intTableNumber
        End Select

    End Function

    ''' <summary>
    ''' Routes a just-saved record to the handler for its table: 57 to SaveActivities, 63 to
    ''' SaveOrdersDetail, 61 to SavePayments and 62 to SaveOrders. Any other number does nothing.
    ''' 57, 61 and 62 are values that ConvertToWeb returns, not ConvertToCS.
    ''' </summary>
    Sub SWJustAfterSave(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByRef R_objSW As Object, ByVal strActivity As String)

        Select Case lngTableNumber
            Case 57
                SaveActivities(Sys, R_objSW, strActivity)
            Case 63
                SaveOrdersDetail(Sys, R_objSW, strActivity)
            Case 61
                SavePayments(Sys, R_objSW, strActivity)
            Case 62
                SaveOrders(Sys, R_objSW, strActivity)
        End Select

    End Sub

    ''' <summary>
    ''' Applies one order line's add, copy, edit or delete to the product, the contact and the
    ''' parent invoice, reading current fields alongside their Dbl_Old counterparts.
    ''' </summary>
    Sub SaveOrdersDetail(ByRef Sys As clsSystem, ByRef r_arsValues As Object, ByVal V_strActivity As String)

        Dim strx As String = ""
        Dim DblTotalPriceDif As Double = 0
        Dim DblTaxAmountDif As Double = 0
        Dim arsInv As Arrayset = New Arrayset
        Dim DblTaxablAmount As Double = 0


        ' Only ADD and COPY update the contact's last-added detail and the product's last sale
        ' date; edits and deletes leave them as they are.
        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then
            strx = "UPDATE Results_Contacts SET InvLastDetailAdded = " & r_arsValues("OrdersDetailID").Value & " WHERE ContactID = " & r_arsValues("ContactID").Value
            Sys.objCommonDB.ExecuteSQL(strx)
        End If
        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then
            strx = "UPDATE Results_Products SET SoldLastDate = " & SQLDate(Sys.DBType, Now, Nothing) & " WHERE ProductCode = '" & ApConv(CType(r_arsValues("ProductCode").Value, String)) & "'"
            Sys.objCommonDB.ExecuteSQL(strx)
        End If
        ' In VB, - binds tighter than &, so the quantity delta is computed before it is joined
        ' into the SQL. For example, QtyOrdered 5 with Dbl_OldQtyOrdered 3 adds 2 to
        ' SoldQtyToDate. QtyOnHand changes only when Str_TrackQty is "Y", and its delta is
        ' QtyShipped minus the old ordered quantity.
        strx = "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate + " & r_arsValues("QtyOrdered").Value - NC(r_arsValues("Dbl_OldQtyOrdered").Value) & IIf(r_arsValues("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand - " & r_arsValues("QtyShipped").Value - NC(r_arsValues("Dbl_OldQtyOrdered").Value), "") & " WHERE ProductCode = '" & ApConv(CType(r_arsValues("ProductCode").Value, String)) & "'"
        Sys.objCommonDB.ExecuteSQL(strx)
        ' These are deltas, not totals. An edit that raises TotalPrice from 100 to 120 and
        ' TaxAmount from 10 to 12 adds 22 to each contact balance below.
        DblTotalPriceDif = (r_arsValues("TotalPrice").Value - NC(r_arsValues("Dbl_OldTotalPrice").Value))
        DblTaxAmountDif = (r_arsValues("TaxAmount").Value - NC(r_arsValues("Dbl_OldTaxAmount").Value))

        ' + is evaluated before &, so the sum of both deltas goes into the SQL as one number for
        ' all three contact columns.
        strx = "UPDATE Results_Contacts SET InvYTDBilled = InvYTDBilled + " & DblTotalPriceDif + DblTaxAmountDif & ", InvHTDBilled = InvHTDBilled + " & DblTotalPriceDif + DblTaxAmountDif & ", InvBalanceDue = InvBalanceDue + " & DblTotalPriceDif + DblTaxAmountDif & " WHERE ContactID = " & r_arsValues("ContactID").Value
        Sys.objCommonDB.ExecuteSQL(strx)

        DblTaxablAmount = 0
        ' TaxableAmount is recomputed from every taxable line on the invoice rather than adjusted
        ' by a delta. It stays 0 if the query fails or returns no row.
        strx = "SELECT Sum(TotalPrice) As TaxableAmount FROM Results_OrdersDetail WHERE InvoiceID = " & r_arsValues("InvoiceID").Value & " AND Taxable = 'Y'"
        If Sys.objCommonDB.OpenArraySet(strx, arsInv) Then
            If Not arsInv.IsEmptySet() Then
                DblTaxablAmount = CDbl(NC(arsInv.DefField("TaxableAmount").Value(0)))
            End If
        End If
        ' On DEL, the line's own taxable total is subtracted, so the invoice figure leaves out a
        ' line that the first query still counts while its row exists.
        If V_strActivity = "DEL" Then
            strx = "SELECT Sum(TotalPrice) As TaxableAmount FROM Results_OrdersDetail WHERE OrdersDetailID = " & r_arsValues("OrdersDetailID").Value & " AND Taxable = 'Y'"
            If Sys.objCommonDB.OpenArraySet(strx, arsInv) Then
                If Not arsInv.IsEmptySet() Then
                    DblTaxablAmount = DblTaxablAmount - CDbl(NC(arsInv.DefField("TaxableAmount").Value(0)))
                End If
            End If
        End If
        ' Mixes both styles: TaxAmount, InvoiceAmount and BalanceDueAmount move by deltas, while
        ' TaxableAmount is overwritten with the recomputed figure.
        strx = "UPDATE Results_Orders SET TaxAmount = TaxAmount + " & DblTaxAmountDif & ", TaxableAmount = " & DblTaxablAmount & ", InvoiceAmount = InvoiceAmount + " & DblTotalPriceDif + DblTaxAmountDif & ", BalanceDueAmount = BalanceDueAmount + " & DblTotalPriceDif + DblTaxAmountDif & " WHERE InvoiceID = " & r_arsValues("InvoiceID").Value
        Sys.objCommonDB.ExecuteSQL(strx)

    End Sub

    ''' <summary>
    ''' Copies the saved occurrence onto the rest of its recurring series and fires the activity
    ''' type's auto event for the other occurrences once it is completed. It then adjusts the
    ''' product's unbilled quantity.
    ''' </summary>
    Sub SaveActivities(ByRef Sys As clsSystem, ByRef R_objSW As Object, ByVal V_strActivity As String)

        Dim strx As String = ""
        Dim arsEv As New Arrayset
        Dim arsAtypes As Arrayset
        Dim arsRecurrences As Arrayset

        ' A RecurrenceID of 0 or less skips the series copy and the auto events.
        If R_objSW("RecurrenceID").Value > 0 Then

            ' Access needs the join inside UPDATE, while other database types use UPDATE alias ...
            ' FROM. Both copy the listed columns from the saved row c onto every other row o
            ' sharing its RecurrenceID. Columns not named, such as ActivityID and RecurrenceID,
            ' are left as they are.
            If Sys.DBType = DBTypeType.ClDBAccess Then

                strx = "UPDATE Results_Activities c INNER JOIN Results_Activities o ON (c.RecurrenceID = o.RecurrenceID AND c.ActivityID <> o.ActivityID) SET" &
                 " o.ContactID = c.ContactID, o.AssociateID = c.AssociateID, o.ActivityType = c.ActivityType, o.Description = c.Description, o.Priority = c.Priority," &
                 " o.ShowInCalendar = c.ShowInCalendar, o.BillableActivity = c.BillableActivity, o.AssignedTo = c.AssignedTo, o.Private = c.Private," &
                 " o.AlarmIsSet = c.AlarmIsSet, o.AlarmRemindBefore = c.AlarmRemindBefore, o.Notes = c.Notes, o.UpdatedBy = c.UpdatedBy, o.UpdatedOn = c.UpdatedOn," &
                 " o.DocumentID = c.DocumentID, o.Completed = c.Completed, o.ProductCode = c.ProductCode, o.BillQuantity = c.BillQuantity" &
                 " WHERE c.RecurrenceID > 0 AND c.ActivityID = " & R_objSW("ActivityID").Value
            Else

                strx = "UPDATE o SET o.ContactID = c.ContactID, o.AssociateID = c.AssociateID, o.ActivityType = c.ActivityType, o.Description = c.Description, o.Priority = c.Priority," &
                 " o.ShowInCalendar = c.ShowInCalendar, o.BillableActivity = c.BillableActivity, o.AssignedTo = c.AssignedTo, o.Private = c.Private," &
                 " o.AlarmIsSet = c.AlarmIsSet, o.AlarmRemindBefore = c.AlarmRemindBefore, o.Notes = c.Notes, o.UpdatedBy = c.UpdatedBy, o.UpdatedOn = c.UpdatedOn," &
                 " o.DocumentID = c.DocumentID, o.Completed = c.Completed, o.ProductCode = c.ProductCode, o.BillQuantity = c.BillQuantity" &
                 " FROM Results_Activities c INNER JOIN Results_Activities o ON" &
                 " (c.RecurrenceID = o.RecurrenceID AND c.ActivityID <> o.ActivityID) WHERE c.RecurrenceID > 0 AND c.ActivityID = " & R_objSW("ActivityID").Value

            End If

            Sys.objCommonDB.ExecuteSQL(strx)

            ' Auto events run only for completed activities whose type has a nonzero EventID in
            ' Lookup_ActivityTypes.
            If R_objSW("Completed").Value = "Y" Then
                arsAtypes = New Arrayset
                strx = "SELECT EventID FROM Lookup_ActivityTypes WHERE Code = '" & ApConv(CType(R_objSW("ActivityType").Value, String)) & "'"
                If Sys.objCommonDB.OpenArraySet(strx, arsAtypes) AndAlso Not arsAtypes.IsEmptySet() Then
                    If NC(arsAtypes.DefField("EventID").Value(0)) <> 0 Then
                        arsRecurrences = New Arrayset
                        strx = "Select ActivityID From Results_Activities Where RecurrenceID = " & R_objSW("RecurrenceID").Value & " And ActivityID <> " & R_objSW("ActivityID").Value
                        If Sys.objCommonDB.OpenArraySet(strx, arsRecurrences) AndAlso Not arsRecurrences.IsEmptySet() Then
                            Do While Not arsRecurrences.EOF
                                ' Runs once per other occurrence. Each call passes the saved
                                ' activity's contact, notes, document and category, but the
                                ' sibling's own ActivityID.
                                ExecuteAutoEvent(Sys, CLng(arsAtypes.DefField("EventID").Value(0)), R_objSW("ContactID").Value, False, R_objSW("Notes").Value, R_objSW("DocumentID").Value, arsRecurrences.DefField("ActivityID").Value(0), R_objSW("CategoryCode").Value)
                                arsRecurrences.MoveNext()
                            Loop
                        End If
                        arsRecurrences = Nothing
                    End If
                    arsAtypes = Nothing
                End If
            End If
            strx = ""
        End If

        ' On DEL, an unbilled activity (BilledInvoiceID 0) takes its BillQuantity off the
        ' product's QtyUnbilled; a billed one leaves QtyUnbilled unchanged.
        If V_strActivity = "DEL" Then
            If R_objSW("BilledInvoiceID").Value = 0 Then
                strx = "UPDATE Results_Products SET Results_Products.QtyUnbilled = ( Results_Products.QtyUnbilled - " & R_objSW("BillQuantity").Value & ")" & " WHERE ProductCode = '" & ApConv(CType(R_objSW("ProductCode").Value, String)) & "'"
                Sys.objCommonDB.ExecuteSQL(strx)
            End If
        Else
            ' For any other activity, QtyUnbilled is rebuilt as the sum of BillQuantity over all
            ' unbilled activities with this ProductCode, so no old quantity is needed. For
            ' example, unbilled rows of 2 and 3 set it to 5.
            strx = "SELECT Sum(RA.BillQuantity) As SumOfBill FROM Results_Activities RA WHERE RA.ProductCode = '" & ApConv(CType(R_objSW("ProductCode").Value, String)) & "' AND RA.BilledInvoiceID = 0"

            If Sys.objCommonDB.OpenArraySet(strx, arsEv) Then
                If Not arsEv.IsEmptySet() Then
                    strx = "UPDATE Results_Products SET Results_Products.QtyUnbilled = " & NC(arsEv.DefField("SumOfBill").Value(0)) & " WHERE ProductCode = '" & ApConv(CType(R_objSW("ProductCode").Value, String)) & "'"
                    Sys.objCommonDB.ExecuteSQL(strx)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' On ADD or COPY, records the new invoice as the contact's InvLastInvoiceAdded; edits and
    ''' deletes change nothing here.
    ''' </summary>
    Private Sub SaveOrders(ByRef Sys As clsSystem, ByRef R_objSW As Object, ByVal V_strActivity As String)
        Dim strx As String
        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then
            strx = "UPDATE Results_Contacts SET InvLastInvoiceAdded = " & CStr(R_objSW("InvoiceID").Value) & " WHERE ContactID = " & CStr(R_objSW("ContactID").Value)
            Sys.objCommonDB.ExecuteSQL(strx)
        End If
    End Sub
End Module
