' Holds results-module routines that read and change projects, activities, quotes and activity
' product lines by building SQL text and running it through CommonDB.
' RenameAllZalbeVioProjectCodes recomputes project codes and compares project counts while it
' renames. SQLStuff turns a list of values and a string of type letters into a comma-separated
' fragment of a VALUES list. The two Add...ToActivity routines use SQLStuff to copy rows into
' Results_ActivitiesProducts. Both take ByRef counters for rows added and for PrintSequence, and
' add 10 to the sequence before each row. GetLastPrintSequence returns the highest PrintSequence
' stored for one record.
Partial Module SWResults

    ''' <summary>
    ''' Computes a code for every project from its contact, associate and added date, then renames
    ''' each project whose computed code is non-empty and different from its current code. If a
    ''' Button is passed, its caption shows progress; if Nothing is passed, no progress is shown.
    ''' The project count is read before the run, after each rename and at the end.
    ''' </summary>
    Public Sub RenameAllZalbeVioProjectCodes(Optional ByVal cmdDisp As Button = Nothing)
        Dim rsAProjects As DataSet = Nothing
        Dim rowIndex As Integer
        Dim TotalRowsMaybe As Integer
        Dim strNewCode As String
        Dim strSelect As String
        Dim strCode As String
        Dim rsAccurate As DataSet = Nothing
        Dim intRecsLost As Integer
        Dim intIsOkay As Integer

        ' strCode is the count query and is reused after each rename and at the end, and row 0,
        ' column 0 of rsAccurate holds the count.
        strCode = "SELECT COUNT(*) AS RecCount From Results_Projects"
        CommonDB.OpenDataSet(strCode, rsAccurate, "hi")
        Dim intOldRecCount As Integer = rsAccurate.Tables(0).Rows(0)(0)
        Call LogMe("", -721)
        If MsgBox("Are you sure you want to change all " & CStr(intOldRecCount) & " Roll A Shade project codes", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            strSelect = "Select Code, ContactID, AssociateID, AddedOn from Results_Projects"
            CommonDB.OpenDataSet(strSelect, rsAProjects, "hi")
            ' This is the last row index, not the row count, so an empty table gives -1 and the
            ' loop body never runs. With 50 rows, the final progress text reads "49 of 49".
            TotalRowsMaybe = rsAProjects.Tables(0).Rows.Count - 1

            For rowIndex = 0 To TotalRowsMaybe
                With rsAProjects.Tables(0).Rows(rowIndex)
                    strNewCode = GetZalbeVioProjectCode(NullZ(.Item("ContactID")), NullZ(.Item("AssociateID")), .Item("AddedOn"))
                    ' Rows whose code already equals the computed one are skipped, so running this
                    ' again only renames rows that still differ.
                    If strNewCode > "" And strNewCode <> .Item("Code") Then
                        If Not cmdDisp Is Nothing Then
                            cmdDisp.Text = rowIndex & " of " & TotalRowsMaybe & ": " & strNewCode
                            Call MyDoEvents()
                        End If
                        Call LogMe(SQLString(.Item("Code")) & vbTab & strNewCode, 721)
                        ' The result is not used to stop the loop; it is only logged and tested
                        ' together with the loss in the project count.
                        intIsOkay = RenameAProject(.Item("Code"), strNewCode, G_con_intTableProjects, False)
                        ' The count is re-read after every rename so each change in the total can
                        ' be tied to the row just renamed.
                        CommonDB.OpenDataSet(strCode, rsAccurate, "hi")
                        If intRecsLost = intOldRecCount - rsAccurate.Tables(0).Rows(0)(0) Then
                            If intRecsLost > 0 Then
                                Call LogMe("   Lost " & intRecsLost & " Dupe if 1: " & intIsOkay, 721)
                                ' Inside this check, a loss of exactly one record with a rename
                                ' result of 1 is not shown, and any other loss shows a message and
                                ' makes the current count the new baseline.
                                If Not (intRecsLost = 1 And intIsOkay = 1) Then
                                    MsgBox("LOST " & intRecsLost & ":  [" & SQLString(.Item("Code")) & "]  [" & strNewCode & "]")
                                    intOldRecCount = rsAccurate.Tables(0).Rows(0)(0)
                                End If
                            End If
                        End If
                    End If
                End With
            Next rowIndex

        End If
        ' The final count is read and shown whether or not the user confirmed the rename.
        rsAccurate = Nothing
        CommonDB.OpenDataSet(strCode, rsAccurate, "hi")
        MsgBox("Ended with " & rsAccurate.Tables(0).Rows(0)(0) & " projects")
    End Sub

    ''' <summary>
    ''' Checks documents first and products second, both matched on ActivityID. At the first match
    ''' it puts "Documents" or "Products" into the ByRef description and returns True. When it
    ''' returns False, the description is left unchanged.
    ''' </summary>
    Public Function ActivityHasChildRecords(ByVal v_strKey As String, ByRef r_strChildRecDescription As String) As Boolean
        ' check all primary related tables
        Dim strSelect As String

        ActivityHasChildRecords = False

        ' Val reads the leading number of the key, so "12abc" becomes 12 and a non-numeric key
        ' becomes 0. Only a number reaches the SQL.
        strSelect = " = " & Val(v_strKey)
        If HasChildRecord("Results_Documents", " (Results_Documents.ActivityID" & strSelect & ")", "", 0) Then
            r_strChildRecDescription = "Documents"
            ActivityHasChildRecords = True
            ' Stopping at the first match means "Documents" is reported when an activity has both
            ' kinds of child rows.
            GoTo PROC_EXIT
        End If
        If HasChildRecord("Results_ActivitiesProducts", " (Results_ActivitiesProducts.ActivityID" & strSelect & ")", "", 0) Then
            r_strChildRecDescription = "Products"
            ActivityHasChildRecords = True
            GoTo PROC_EXIT
        End If

PROC_EXIT:
        Exit Function
    End Function

    ''' <summary>
    ''' Only when the product's Service flag is "Y" (any case) does the activity change: its price
    ''' is marked overridden, it becomes billable, and the given quantity and unit price are stored.
    ''' Other products leave the activity untouched.
    ''' </summary>
    Public Sub ActivityDurationFixService(ByVal v_strProductCode As String, ByVal v_sngQuantity As Single, ByVal v_sngPrice As Single, ByVal v_intActivityID As Integer)
        Dim strSelect As String
        Dim rsProduct As CommonDBLayer.Arrayset = Nothing

        Call GetProductDescrFromCode(v_strProductCode, ",Service", rsProduct)

        ' Overridden price can't be edited/deleted - Concat into string
        If UCase(rsProduct.Fields("Service").value) = "Y" Then
            strSelect = "Update Results_Activities SET OverrideProductPrice = 'Y', "
            strSelect = strSelect & "BillQuantity = " & v_sngQuantity & ", BillUnitPrice = " & v_sngPrice
            strSelect = strSelect & ", BillableActivity = 'Y' "
            strSelect = strSelect & " WHERE ActivityID = " & v_intActivityID
            CommonDB.ExecuteSQL(strSelect)
        End If
    End Sub

    ''' <summary>
    ''' Deletes every detail line of the quote that has this product code, not just one. It then
    ''' recalculates the quote, and the order matters because the totals must be computed after the
    ''' lines are gone.
    ''' </summary>
    Public Sub RemoveLineItemsFromQuote(ByVal v_intQuoteID As Integer, ByVal v_strProductCode As String)
        ' Quote ID and product code should bring back one record

        Dim strSelect As String

        strSelect = "Delete from " & "Results_QuotesDetail" & " WHERE "
        strSelect = strSelect & "QuoteID = " & v_intQuoteID & " AND ProductCode = " & SQLString(v_strProductCode)
        CommonDB.ExecuteSQL(strSelect)

        Call RecalcAnInvoice(v_intQuoteID, "Quote")
    End Sub

    ''' <summary>
    ''' Example: values {"5", "Bob", "x"} with types "NSD" give MyUnformat("5") &amp; ", " &amp;
    ''' SQLString("Bob") &amp; ", Null, ", because "x" is not a date. The array must have at least
    ''' as many items as there are type letters. An unknown letter adds nothing and its value is
    ''' skipped. The trailing ", " means the caller must append the last value and the closing
    ''' parenthesis itself.
    ''' </summary>
    Public Function SQLStuff(ByVal v_strAry() As String, ByVal v_strDataTypes As String) As String
        ' v_strAry - the values to put into the SQL, one for each char in v_strDataTypes
        ' v_strDataTypes - what the data types are; this is a string, one char for each of the
        '                  values in v_strAry: (N)umber, (D)ate, date and (T)ime, (S)tring
        ' RETURNS: part of a SQL statement: (string, string, date, number, null, etc), each followed by ", "
        Dim strSQL As String
        Dim intIndex As Short

        strSQL = ""
        For intIndex = 1 To Len(v_strDataTypes)
            Select Case Mid(v_strDataTypes, intIndex, 1)
                Case "N"
                    ' Numbers go through MyUnformat and are written unquoted.
                    strSQL = strSQL & MyUnformat(v_strAry(intIndex - 1)) & ", "
                Case "D"
                    If IsDate(v_strAry(intIndex - 1)) Then
                        ' A "D" value is passed with Nothing as its time, while a "T" value passes
                        ' the same text as both date and time.
                        strSQL = strSQL & SWUtilities.SQLDate(Sys.DB_Type, v_strAry(intIndex - 1), Nothing) & ", "
                    Else
                        strSQL = strSQL & "Null, "
                    End If
                Case "T"
                    If IsDate(v_strAry(intIndex - 1)) Then
                        strSQL = strSQL & SWUtilities.SQLDate(Sys.DB_Type, v_strAry(intIndex - 1), v_strAry(intIndex - 1)) & ", "
                    Else
                        strSQL = strSQL & "Null, "
                    End If
                Case "S"
                    strSQL = strSQL & SQLString(v_strAry(intIndex - 1)) & ", "
            End Select
        Next intIndex

        ' return handled-up SQL
        SQLStuff = strSQL
    End Function

    ''' <summary>
    ''' Copies each product line of one activity into another as a new row. The copy gets a fresh
    ''' ID, the target ActivityID, no purchase-order link and reset quantities. If the hashtable is
    ''' given, the ordered quantity is looked up by the source line's trimmed ID. Because both
    ''' counters are ByRef, calls can be chained: a sequence of 30 with two source rows gives rows
    ''' 40 and 50 and leaves 50.
    ''' </summary>
    Public Sub AddActivityProductsToActivity(ByVal v_intIDFrom As Integer, ByVal v_intIDTo As Integer, ByVal v_hashIDQty As Hashtable, ByRef r_intAddedCount As Integer, ByRef r_intLastPrintSequence As Integer)
        Dim strSelect As String
        Dim intOntheFlyID As Integer
        Dim rsProducts As DataSet = Nothing
        Dim intidx As Integer

        On Error GoTo PROC_ERR
        strSelect = "Select * from Results_ActivitiesProducts where ActivityID = " & v_intIDFrom
        CommonDB.OpenDataSet(strSelect, rsProducts, "HI")

        For intidx = 0 To rsProducts.Tables(0).Rows.Count - 1
            r_intLastPrintSequence = r_intLastPrintSequence + 10
            With rsProducts.Tables(0).Rows(intidx)

                ' The in-memory source row is reset before the INSERT reads it back, so the copy
                ' carries no purchase-order data.
                .Item("PurchaseOrderID") = 0
                .Item("PurchaseOrderDetailID") = 0
                .Item("POQtyOrdered") = 0
                .Item("POVendorID") = 0
                .Item("PORemarks") = ""

                If Not (v_hashIDQty Is Nothing) Then
                    ' While the quantity is looked up, errors jump to PROC_ERR_2, which sets
                    ' QtyOrdered to 0 and resumes at the next line. The main handler is then
                    ' restored.
                    On Error GoTo PROC_ERR_2
                    .Item("QtyOrdered") = NullZ(v_hashIDQty.Item(Trim(.Item("ActivitiesProductsID"))))
                    On Error GoTo PROC_ERR

                    .Item("QtyShipped") = 0
                    .Item("QtyBackOrdered") = 0
                Else
                    .Item("QtyOrdered") = 0
                    .Item("QtyShipped") = 0
                    .Item("QtyBackOrdered") = 0
                End If

                ' A new sequence ID is taken for each row before its INSERT is built.
                intOntheFlyID = SWUtilities.NewSeqID(CommonDB, "RESULTS_ActivitiesProducts", "RESULTS_ActivitiesProductsID", "SeqNumbers", "ActivitiesProductsID", True)

                strSelect = "INSERT INTO Results_ActivitiesProducts (" & _
                    "ActivitiesProductsID, InvoiceID, ContactID, ActivityID, " & _
                    " CategoryID, ClassCode, POVendorID, PurchaseOrderID, PurchaseOrderDetailID, POQtyOrdered, " & _
                    "PORemarks, ProductCode, CategoryCode, PrintSequence, OrderedDate, Description, " & _
                    "UnitOfMeasure, TotalWeight, QtyOrdered, QtyShipped, QtyBackOrdered, " & _
                    "DiscountRate, UnitPrice, CostAtPOS, TotalPrice, Taxable, " & _
                    "VATCode, TaxAmount,SalesRep, Remarks, SyncAction, " & _
                    "AddedBy, AddedOn, UpdatedBy, UpdatedOn" & _
                    ") VALUES ("
                ' Values are positional: 31 come from these SQLStuff groups and four audit values
                ' follow, which matches the 35 listed columns. Adding a column needs a value and a
                ' type letter in the same position.
                strSelect = strSelect & SQLStuff(New String() {intOntheFlyID, .Item("InvoiceID"), .Item("ContactID")}, "NNN")
                ' ActivityID is replaced with the target activity's ID.
                strSelect = strSelect & SQLStuff(New String() {v_intIDTo, .Item("CategoryID"), NullB(.Item("ClassCode"))}, "NNS")
                strSelect = strSelect & SQLStuff(New String() {.Item("POVendorID"), .Item("PurchaseOrderID"), .Item("PurchaseOrderDetailID")}, "NNN")
                strSelect = strSelect & SQLStuff(New String() {.Item("POQtyOrdered"), NullB(.Item("PORemarks")), NullB(.Item("ProductCode"))}, "NSS")
                ' PrintSequence uses the advanced counter, not the source row's sequence.
                strSelect = strSelect & SQLStuff(New String() {NullB(.Item("CategoryCode")), r_intLastPrintSequence, .Item("OrderedDate")}, "SND")
                strSelect = strSelect & SQLStuff(New String() {NullB(.Item("Description")), NullB(.Item("UnitOfMeasure")), .Item("TotalWeight")}, "SSN")
                strSelect = strSelect & SQLStuff(New String() {.Item("QtyOrdered"), .Item("QtyShipped"), .Item("QtyBackOrdered")}, "NNN")

                strSelect = strSelect & SQLStuff(New String() {.Item("DiscountRate")}, "N")
                strSelect = strSelect & SQLStuff(New String() {.Item("UnitPrice"), .Item("CostAtPOS"), .Item("TotalPrice")}, "NNN")
                strSelect = strSelect & SQLStuff(New String() {NullB(.Item("Taxable")), NullB(.Item("VATCode")), .Item("TaxAmount")}, "SSN")
                strSelect = strSelect & SQLStuff(New String() {NullB(.Item("SalesRep")), NullB(.Item("Remarks")), NullB(.Item("SyncAction"))}, "SSS")
                ' AddedBy/AddedOn and UpdatedBy/UpdatedOn both get the current user and Now.
                strSelect = strSelect & SQLString(Security.ProperUserID) & ", " & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & ", "
                strSelect = strSelect & SQLString(Security.ProperUserID) & ", " & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & ")"

                CommonDB.ExecuteSQL(strSelect)
                ' The count rises only after ExecuteSQL returns, so it matches the rows inserted.
                r_intAddedCount = r_intAddedCount + 1
            End With
        Next intidx

PROC_EXIT:
        Exit Sub
' Any other error shows a message and exits. Rows already inserted stay, and the sequence counter
' has already been advanced for the row that failed.
PROC_ERR:
        MsgBox("Error adding activities products to another activity: " & Err.Description)
        Resume PROC_EXIT
PROC_ERR_2:
        rsProducts.Tables(0).Rows(intidx).Item("QtyOrdered") = 0
        Resume Next
    End Sub

    ''' <summary>
    ''' Works like the activity copy, but the source is the detail lines of one purchase order.
    ''' InvoiceID and CategoryID are written as 0, the vendor comes from the line's ContactID, and
    ''' the customer comes from CustContactID. QtyBackOrdered is 0 and SyncAction is empty. Without
    ''' a hashtable, the line's own QtyOrdered is kept.
    ''' </summary>
    Public Sub AddPurchaseOrderLineItemsToActivity(ByVal v_intPOIDFrom As Integer, ByVal v_intIDTo As Integer, ByVal v_hashIDQty As Hashtable, ByRef r_intAddedCount As Integer, ByRef r_intLastPrintSequence As Integer)
        Dim strSelect As String
        Dim intOntheFlyID As Integer
        Dim rsProducts As DataSet = Nothing
        Dim intidx As Integer

        On Error GoTo PROC_ERR
        strSelect = "Select * from Results_PurchaseOrdersDetail where PurchaseOrderID = " & v_intPOIDFrom
        CommonDB.OpenDataSet(strSelect, rsProducts, "HI")

        For intidx = 0 To rsProducts.Tables(0).Rows.Count - 1
            r_intLastPrintSequence = r_intLastPrintSequence + 10
            With rsProducts.Tables(0).Rows(intidx)
                If Not (v_hashIDQty Is Nothing) Then
                    On Error GoTo PROC_ERR_2
                    ' Here PROC_ERR_2 resumes without changing anything, so a failed lookup keeps
                    ' the purchase order's own quantity.
                    .Item("QtyOrdered") = NullZ(v_hashIDQty.Item(Trim(.Item("PurchaseOrdersDetailID"))))
                    On Error GoTo PROC_ERR

                End If

                intOntheFlyID = SWUtilities.NewSeqID(CommonDB, "RESULTS_ActivitiesProducts", "RESULTS_ActivitiesProductsID", "SeqNumbers", "ActivitiesProductsID", True)

                strSelect = "INSERT INTO Results_ActivitiesProducts (" & _
                    "ActivitiesProductsID, InvoiceID, ContactID, ActivityID, " & _
                    " CategoryID, ClassCode, POVendorID, PurchaseOrderID, PurchaseOrderDetailID, POQtyOrdered, " & _
                    "PORemarks, ProductCode, CategoryCode, PrintSequence, OrderedDate, Description, " & _
                    "UnitOfMeasure, TotalWeight, QtyOrdered, QtyShipped, QtyBackOrdered, " & _
                    "DiscountRate, UnitPrice, CostAtPOS, TotalPrice, Taxable, " & _
                    "VATCode, TaxAmount,SalesRep, Remarks, SyncAction, " & _
                    "AddedBy, AddedOn, UpdatedBy, UpdatedOn" & _
                    ") VALUES ("
1000:
                ' The numeric labels around these blocks are what Err.Erl reports in the error
                ' message, showing which part of the INSERT was being built when the error
                ' occurred.
                strSelect = strSelect & SQLStuff(New String() {intOntheFlyID, 0, NullZ(.Item("CustContactID"))}, "NNN")
                strSelect = strSelect & SQLStuff(New String() {v_intIDTo, 0, NullB(.Item("ClassCode"))}, "NNS")
                strSelect = strSelect & SQLStuff(New String() {NullZ(.Item("ContactID")), .Item("PurchaseOrderID"), .Item("PurchaseOrdersDetailID")}, "NNN")
                ' The line's QtyOrdered, after any hashtable override, fills both POQtyOrdered and
                ' QtyOrdered.
                strSelect = strSelect & SQLStuff(New String() {NullZ(.Item("QtyOrdered")), NullB(.Item("Remarks")), NullB(.Item("ProductCode"))}, "NSS")
2000:
                strSelect = strSelect & SQLStuff(New String() {NullB(.Item("CategoryCode")), r_intLastPrintSequence, NullD(.Item("OrderedDate"))}, "SND")
                strSelect = strSelect & SQLStuff(New String() {NullB(.Item("Description")), NullB(.Item("UnitOfMeasure")), NullZ(.Item("TotalWeight"))}, "SSN")
                strSelect = strSelect & SQLStuff(New String() {NullZ(.Item("QtyOrdered")), NullZ(.Item("QtyShipped")), 0}, "NNN")
                strSelect = strSelect & SQLStuff(New String() {NullZ(.Item("DiscountRate"))}, "N")
3000:
                strSelect = strSelect & SQLStuff(New String() {NullZ(.Item("UnitPrice")), NullZ(.Item("CostAtPOS")), NullZ(.Item("TotalPrice"))}, "NNN")
                strSelect = strSelect & SQLStuff(New String() {NullB(.Item("Taxable")), NullB(.Item("VATCode")), NullZ(.Item("TaxAmount"))}, "SSN")
                strSelect = strSelect & SQLStuff(New String() {NullB(.Item("SalesRep")), NullB(.Item("Remarks")), ""}, "SSS")
4000:
                strSelect = strSelect & SQLString(Security.ProperUserID) & ", " & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & ", "
                strSelect = strSelect & SQLString(Security.ProperUserID) & ", " & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & ")"

                CommonDB.ExecuteSQL(strSelect)
                r_intAddedCount = r_intAddedCount + 1
            End With
        Next intidx

PROC_EXIT:
        Exit Sub
PROC_ERR:
        MsgBox("Error adding purchase order lines to an activity: " & Err.Description & " " & Err.Erl)
        Resume PROC_EXIT
PROC_ERR_2:
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the highest PrintSequence among rows of the given table whose given field equals the
    ''' ID, passed through NullZ. The table and field names are joined into the SQL as they are, so
    ''' they must be valid identifiers.
    ''' </summary>
    Public Function GetLastPrintSequence(ByVal v_strTable As String, ByVal v_strField As String, ByVal v_intRecID As Integer) As Integer
        ' an ID of zero is OK because it is accepted as -new-

        Dim strSelect As String
        Dim rsMax As CommonDBLayer.Arrayset = Nothing

        strSelect = "Select Max(PrintSequence) from " & v_strTable
        strSelect = strSelect & " WHERE " & v_strField & "=" & v_intRecID
        CommonDB.OpenArraySet(strSelect, rsMax)
        GetLastPrintSequence = NullZ(rsMax.Fields(1).value)
    End Function

End Module
