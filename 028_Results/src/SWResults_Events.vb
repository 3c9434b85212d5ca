' Handles record-level events: filing letters as documents, checking whether queries return rows,
' sending e-mail, building date filters, totalling project amounts, renaming product codes and
' firing automatic events. Each routine builds its SQL as a string and runs it through the shared
' CommonDB connection, reading user and database settings from Security and Sys. CheckAutoActivity
' and CheckAutoEvent both end in ExecuteAutoEvent. Both compare the incoming value with the row
' still stored in the database, so they must be called before the new completed state or contact
' type is saved.
Imports CommonDBLayer
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinExplorerBar
Imports Legacy.Controls
Imports Infragistics.Documents.Excel
Imports ResultsBusinessLogic
Imports Infragistics.Win.UltraWinEditors

Partial Module SWResults

    ''' <summary>
    ''' Only a non-template letter (Template = 0) gets a new Results_Documents row. Its ID comes
    ''' from NewSeqID and its contact from GetContactIDFromRowID(Val(v_strRowID)). The added and
    ''' updated dates are copied from the letter, and the current user is recorded as owner, adder
    ''' and updater. If the letter is missing or the query fails, nothing is written.
    ''' </summary>
    Public Sub AddLetterToDocuments(v_lngTableNumber As Integer, v_lngLetterID As Integer, v_strRowID As String)
        Dim l_strSQL As String
        Dim l_rsLetters As Arrayset
        Dim l_lngDocumentID As Integer

        l_strSQL = "SELECT LetterName, LetterFileName, CreatedDate, LastModifiedDate, Template, DPSCode, SysRow, Private FROM SWLetters WHERE LetterID = " & v_lngLetterID
        If CommonDB.OpenArraySet(l_strSQL, l_rsLetters) Then
            With l_rsLetters
                If Not .IsEmptySet() Then
                    If .Fields("Template").Value = 0 Then
                        l_lngDocumentID = NewSeqID(CommonDB, "Results_Documents", "DocumentID", "SeqNumbers", "Results_Documents", True)
                        ' Private maps 0 to 'N' and any other value to 'Y'. Text values pass
                        ' through ApostropheConvert before being placed inside the quoted
                        ' literals.
                        l_strSQL = "INSERT INTO Results_Documents (DocumentID, ContactID, DocumentType, Description, Location, Owner, AddedBy, AddedOn, UpdatedBy, UpdatedOn, Private) VALUES " & _
                            "(" & l_lngDocumentID & ", '" & GetContactIDFromRowID(Val(v_strRowID)) & "', '" & ApostropheConvert(.Fields("DPSCode").Value & "") & "', '" & ApostropheConvert(.Fields("LetterName").Value) & "', '" & ApostropheConvert(.Fields("LetterFileName").Value & "") & "', '" & ApostropheConvert(Security.ProperUserID) & "', " & _
                            "'" & ApostropheConvert(Security.ProperUserID) & "', " & SQLDate(Sys.DB_Type, .Fields("CreatedDate").Value, .Fields("CreatedDate").Value) & ", '" & ApostropheConvert(Security.ProperUserID) & "', " & SQLDate(Sys.DB_Type, .Fields("LastModifiedDate").Value, .Fields("LastModifiedDate").Value) & ", '" & IIf(.Fields("Private").Value = 0, "N", "Y") & "' )"
                        CommonDB.ExecuteSQL(l_strSQL)
                    End If
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when OpenSQL succeeds and leaves an array in r_varArryReturned. The caller
    ''' gets the rows back through that ByRef argument. A failed open returns False.
    ''' </summary>
    Public Function AtLeastOneRecordFound(r_strSQL As String, Optional ByRef r_varArryReturned As Object = Nothing) As Boolean

        AtLeastOneRecordFound = False
        If CommonDB.OpenSQL(r_strSQL, r_varArryReturned, Nothing, False) Then
            AtLeastOneRecordFound = (IsArray(r_varArryReturned))
        End If

    End Function

    ''' <summary>
    ''' Has two paths chosen by the UseResultsEMailForm setting. "Y" opens EmailOutForm for the user
    ''' to edit and send. Any other value sends through MAPIHelper. On the MAPI path the only
    ''' attachments are those picked through the document selector.
    ''' </summary>
    Public Sub BringUpEMailForm(sendTo As String, subject As String, body As String, contactIDs As String, Optional ByVal defaultAttachments As String = "", Optional ByVal defaultProject As String = "", Optional ByVal selectDocuments As Integer = 0, Optional ByVal parentForm As Form = Nothing, Optional ByVal v_intAssociateID As Integer = 0, Optional ByVal v_strPlainOrHTML As String = "", Optional ByVal v_strCC As String = "", Optional ByVal v_strBCC As String = "", Optional activityID As Integer = 0)
        Dim l_strAttachments As String = ""

        If Sys.Configuration.UseResultsEMailForm = "Y" Then

            ' Address lists are converted only on the form path. For example, "a,b" becomes "a;
            ' b", while the MAPI path receives sendTo, CC and BCC unchanged.
            sendTo = Replace(sendTo, ",", "; ")
            v_strCC = Replace(v_strCC, ",", "; ")
            v_strBCC = Replace(v_strBCC, ",", "; ")

            Using EmailOutForm As New EmailOutForm
                With EmailOutForm
                    .DefaultSubject = subject
                    .DefaultTo = sendTo
                    .DefaultCC = v_strCC
                    .DefaultBCC = v_strBCC
                    .DefaultBody = body
                    .ContactIDs = contactIDs
                    .DefaultAttachments = defaultAttachments
                    .DefaultProjectCode = defaultProject
                    .SelectDocuments = selectDocuments
                    .AssociateID = v_intAssociateID
                    ' The merge check is case-sensitive on the last five characters. "HTMLMERGE"
                    ' sets ItsAMerge and an override of "H", but "htmlmerge" is not treated as a
                    ' merge.
                    .ItsAMerge = (Right(v_strPlainOrHTML, 5) = "MERGE")
                    .ActivityID = activityID
                    If v_strPlainOrHTML <> "" Then
                        .OverridePlainOrHTML = UCase(Left(v_strPlainOrHTML, 1)) 'init with whatever is passed in, if anything
                    End If

                    .sourceForm = parentForm

                    ' When a parent form is given, it becomes the owner of the modal dialog.
                    If parentForm Is Nothing Then
                        .ShowDialog()
                    Else
                        .ShowDialog(parentForm)
                    End If
                End With
            End Using

            ' Leaving here keeps the MAPI send below from running after the form has been shown.
            Exit Sub

        End If

        ' A form is created but never shown; it serves only to run AttachDocuments and read back
        ' the resulting list from txtAList.
        If selectDocuments <> 0 Then
            Using frm As New EmailOutForm
                frm.ContactIDs = contactIDs
                frm.DefaultProjectCode = defaultProject
                frm.SelectDocuments = selectDocuments

                frm.AttachDocuments()
                l_strAttachments = frm.txtAList.Text
            End Using

        End If

        ' If documents were requested but none came back, nothing is sent. When selectDocuments is
        ' 0, the mail goes out with no attachments.
        If selectDocuments <> 0 And l_strAttachments = "" Then

        Else
            MAPIHelper.SendMail(sendTo, subject, body, l_strAttachments, Nothing, False, "", v_strCC, v_strBCC, "", Nothing, Nothing)

        End If


    End Sub

    ''' <summary>
    ''' Appends strict comparisons to v_strWhereCriteria through AddAnd: "field &gt; After" and
    ''' "field &lt; Before". The boundary values themselves are therefore excluded. A value is
    ''' skipped if it is blank, not a date, exactly "12:00:00 AM", or if SQLDate renders it as
    ''' "NULL". With both values valid, two parenthesised conditions are added.
    ''' </summary>
    Public Function BuildDateCondition(v_strWhereCriteria As String, v_strAfter As String, v_strBefore As String, v_strFieldName As String) As String

        Dim l_strTemp As String
        ' Sets the return value first so the original criteria are returned even if nothing is
        ' appended.
        BuildDateCondition = v_strWhereCriteria

        ' Any error makes execution continue at the next statement, so a failing step just leaves
        ' that condition out.
        On Error Resume Next

        l_strTemp = Trim(v_strAfter)
        ' Len is an Integer combined with And. Any non-zero length counts as true, and an empty
        ' string yields 0, which skips the block.
        If Len(l_strTemp) And IsDate(l_strTemp) And l_strTemp <> "12:00:00 AM" Then
            If UCase(SQLDate(Sys.DB_Type, CDate(l_strTemp), Nothing)) <> "NULL" Then
                v_strWhereCriteria = AddAnd(v_strWhereCriteria) & " (" & v_strFieldName & " > " & SQLDate(Sys.DB_Type, CDate(l_strTemp), Nothing) & ")"
            End If
        End If

        l_strTemp = Trim(v_strBefore)
        If Len(l_strTemp) And IsDate(l_strTemp) And l_strTemp <> "12:00:00 AM" Then
            If UCase(SQLDate(Sys.DB_Type, CDate(l_strTemp), Nothing)) <> "NULL" Then
                v_strWhereCriteria = AddAnd(v_strWhereCriteria) & " (" & v_strFieldName & " < " & SQLDate(Sys.DB_Type, CDate(l_strTemp), Nothing) & ")"
            End If
        End If

        BuildDateCondition = v_strWhereCriteria

        On Error GoTo 0

    End Function

    ''' <summary>
    ''' Totals invoices and payments for the project's Code, plus expenses or converted quotes
    ''' depending on isSolreRio, and flags each changed field so it is saved.
    ''' </summary>
    Public Sub CalculateProjectToDateAmounts(ByRef r_objSW As TorviLin.clsSW)

        ' Each total is a grouped SUM with a HAVING filter on the project's Code. An empty result
        ' set means no rows for that code and stores 0. A failed query leaves the field as it was
        ' and does not flag it. Every field that is set is also marked Changed so it gets saved.
        Dim l_strSQL As String
        Dim l_rsResults As Arrayset
        Dim l_blnContinue As Boolean

        ' Only the prompt text depends on isSolreRio. Answering No skips every calculation below.
        If isSolreRio Then
            l_blnContinue = (MsgBox("Do you wish to proceed with Calculating the Amounts for this Project?", MsgBoxStyle.YesNo, "Calculate actual Project Amounts.") = MsgBoxResult.Yes)
        Else
            l_blnContinue = (MsgBox("Do you wish to proceed with Calculating the Actual To-Date Amounts for this Project?", MsgBoxStyle.YesNo, "Calculate actual Project To-Date Amounts.") = MsgBoxResult.Yes)
        End If


        If l_blnContinue Then
            'Actualbilled will be used as the Invoiced Amount
            l_strSQL = "SELECT Results_Orders.CATEGORYCODE, Sum(Results_Orders.INVOICEAMOUNT) AS TotalInvoiceAmount " &
                "FROM Results_Orders " &
                "GROUP BY Results_Orders.CATEGORYCODE " &
                "HAVING Results_Orders.CATEGORYCODE = " & SQLString(r_objSW.Fields("Code").Value)
            If CommonDB.OpenArraySet(l_strSQL, l_rsResults) Then
                If Not l_rsResults.IsEmptySet Then
                    r_objSW.Fields("ACTUALBILLED").Value = l_rsResults.Fields("TotalInvoiceAmount").Value
                    r_objSW.Fields("ACTUALBILLED").Changed = True
                Else
                    r_objSW.Fields("ACTUALBILLED").Value = 0
                    r_objSW.Fields("ACTUALBILLED").Changed = True
                End If
            End If

            'ActualPayments will be used as the Sum of Payments for the Category Number
            l_strSQL = "SELECT Results_Payments.CATEGORYCODE, Sum(Results_Payments.PAYMENTAMOUNT) AS TotalPaymentAmount " &
                "FROM Results_Payments " &
                "GROUP BY Results_Payments.CATEGORYCODE " &
                "HAVING Results_Payments.CATEGORYCODE = " & SQLString(r_objSW.Fields("Code").Value)
            If CommonDB.OpenArraySet(l_strSQL, l_rsResults) Then
                If Not l_rsResults.IsEmptySet Then
                    r_objSW.Fields("ACTUALPAYMENTS").Value = l_rsResults.Fields("TotalPaymentAmount").Value
                    r_objSW.Fields("ACTUALPAYMENTS").Changed = True
                Else
                    r_objSW.Fields("ACTUALPAYMENTS").Value = 0
                    r_objSW.Fields("ACTUALPAYMENTS").Changed = True
                End If
            End If

            ' Expenses are totalled only when not isSolreRio.
            If Not isSolreRio Then
                ' Expenses are skipped when isSolreRio is set, so ACTUALEXPENSES keeps its current
                ' value in that case.
                l_strSQL = "SELECT Results_Expenses.CATEGORYCODE, Sum(Results_Expenses.ExpenseAmount) AS TotalExpenseAmount " &
                    "FROM Results_Expenses " &
                    "GROUP BY Results_Expenses.CATEGORYCODE " &
                    "HAVING Results_Expenses.CATEGORYCODE = " & SQLString(r_objSW.Fields("Code").Value)
                If CommonDB.OpenArraySet(l_strSQL, l_rsResults) Then
                    If Not l_rsResults.IsEmptySet Then
                        r_objSW.Fields("ACTUALEXPENSES").Value = l_rsResults.Fields("TotalExpenseAmount").Value
                        r_objSW.Fields("ACTUALEXPENSES").Changed = True
                    Else
                        r_objSW.Fields("ACTUALEXPENSES").Value = 0
                        r_objSW.Fields("ACTUALEXPENSES").Changed = True
                    End If
                End If
            End If
        End If
        ' Contract and unbilled amounts are recalculated only when the prompt is accepted, using
        ' whatever ACTUALBILLED and ACTUALPAYMENTS hold at this point.
        If l_blnContinue And isSolreRio Then
            'We can get the Contract Amount by doing a Sum on Quotes that were get converted to Sales Orders
            'and reducing the Actual Billed by the Payments.

            l_strSQL = "SELECT Results_Quotes.CATEGORYCODE, Sum(Results_Quotes.QUOTEAMOUNT) AS TotalQuoteAmount " &
                "FROM Results_Quotes " &
                "WHERE (NOT Results_Quotes.ConvertedToSalesOrderBy = '') " &
                "GROUP BY Results_Quotes.CATEGORYCODE " &
                "HAVING Results_Quotes.CATEGORYCODE = " & SQLString(r_objSW.Fields("Code").Value)

            ' Resetting to 0 first means a failed or empty quote query still stores 0. Only quotes
            ' with a non-empty ConvertedToSalesOrderBy are summed; a NULL there fails the NOT test
            ' and is excluded too.
            r_objSW.Fields("CONTRACTAMOUNT").Value = 0
            If CommonDB.OpenArraySet(l_strSQL, l_rsResults) Then
                If Not l_rsResults.IsEmptySet Then
                    r_objSW.Fields("CONTRACTAMOUNT").Value = l_rsResults.Fields("TotalQuoteAmount").Value
                End If
            End If
            ' CONTRACTAMOUNT is flagged even when it stayed 0.
            r_objSW.Fields("CONTRACTAMOUNT").Changed = True

            'Actual Unbilled Amount re-calculated, subtract payments from ActualBilled
            r_objSW.Fields("ACTUALUNBILLED").Value = r_objSW.Fields("ACTUALBILLED").Value - r_objSW.Fields("ACTUALPAYMENTS").Value
            ' ACTUALUNBILLED is billed minus payments: 1500 billed and 400 paid gives 1100. If
            ' either query above failed, the value already held in the object is used.
            r_objSW.Fields("ACTUALUNBILLED").Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Renames a product code by running nine UPDATE statements, each matching rows with the old
    ''' code. Every statement also stamps UpdatedOn and UpdatedBy. The statements run one after
    ''' another through ExecuteSQL. Rows whose code does not match are untouched.
    ''' </summary>
    Public Sub ChangeToProductCode(ByRef v_strOriginalValue As String, ByRef v_strNewValue As String)
        'any fields that need to be updated when changing the productcode
        Dim l_strSuffix As String = ", UpdatedOn=" & SQLDate(Sys.DB_Type, Now(), Now()) & ", UpdatedBy=" & SQLString(Security.ProperUserID) & " "
        Dim l_strTempSQL As String

        ' Here the SET list already has ", " after the new code, so Mid(l_strSuffix, 2) drops the
        ' suffix's leading comma. The other tables append the suffix directly after the new code
        ' value.
        l_strTempSQL = "UPDATE Results_Products SET ProductCode = " & SQLString(v_strNewValue) & ", " & Mid(l_strSuffix, 2) & " WHERE ProductCode = " & SQLString(v_strOriginalValue) & " "
        CommonDB.ExecuteSQL(l_strTempSQL)

        l_strTempSQL = "UPDATE Results_Activities SET ProductCode = " & SQLString(v_strNewValue) & l_strSuffix & " WHERE ProductCode = " & SQLString(v_strOriginalValue) & " "
        CommonDB.ExecuteSQL(l_strTempSQL)

        l_strTempSQL = "UPDATE Results_ActivitiesProducts SET ProductCode = " & SQLString(v_strNewValue) & l_strSuffix & " WHERE ProductCode = " & SQLString(v_strOriginalValue) & " "
        CommonDB.ExecuteSQL(l_strTempSQL)

        l_strTempSQL = "UPDATE Results_OrdersDetail SET ProductCode = " & SQLString(v_strNewValue) & l_strSuffix & " WHERE ProductCode = " & SQLString(v_strOriginalValue) & " "
        CommonDB.ExecuteSQL(l_strTempSQL)

        l_strTempSQL = "UPDATE Results_QuotesDetail SET ProductCode = " & SQLString(v_strNewValue) & l_strSuffix & " WHERE ProductCode = " & SQLString(v_strOriginalValue) & " "
        CommonDB.ExecuteSQL(l_strTempSQL)

        l_strTempSQL = "UPDATE Results_SalesOrdersDetail SET ProductCode = " & SQLString(v_strNewValue) & l_strSuffix & " WHERE ProductCode = " & SQLString(v_strOriginalValue) & " "
        CommonDB.ExecuteSQL(l_strTempSQL)

        l_strTempSQL = "UPDATE Results_PurchaseOrdersDetail SET ProductCode = " & SQLString(v_strNewValue) & l_strSuffix & " WHERE ProductCode = " & SQLString(v_strOriginalValue) & " "
        CommonDB.ExecuteSQL(l_strTempSQL)

        l_strTempSQL = "UPDATE Results_Payments SET ProductCode = " & SQLString(v_strNewValue) & l_strSuffix & " WHERE ProductCode = " & SQLString(v_strOriginalValue) & " "
        CommonDB.ExecuteSQL(l_strTempSQL)

        l_strTempSQL = "UPDATE Results_ProjectResources SET ProductCode = " & SQLString(v_strNewValue) & l_strSuffix & " WHERE ProductCode = " & SQLString(v_strOriginalValue) & " "
        CommonDB.ExecuteSQL(l_strTempSQL)

    End Sub

    ''' <summary>
    ''' Returns True only when ExecuteAutoEvent was called. That needs the activity to be completed
    ''' now but not yet stored as completed, a non-blank activity type, a matching
    ''' Lookup_ActivityTypes row and a non-zero EventID. Every failed query or missing row returns
    ''' False.
    ''' </summary>
    Public Function CheckAutoActivity(v_lngActivityID As Integer, v_strActivityType As String, v_blnCompleted As Boolean, v_lngContactID As Integer, v_strNotes As String, Optional ByRef r_blnRecurExtended As Boolean = False, Optional v_strCategoryCode As String = "", Optional v_strPrivate As String = "") As Boolean

        Dim l_strSQL As String
        Dim l_rsActivityInfo As Arrayset
        Dim l_rsActivityTypes As Arrayset

        CheckAutoActivity = False    'init

        ' A call that is not completing the activity never fires an event.
        If Not v_blnCompleted Then
            Exit Function
        End If

        '15078
        l_strSQL = "SELECT Completed, RecurrenceID FROM Results_Activities WHERE ActivityID = " & v_lngActivityID
        If CommonDB.OpenArraySet(l_strSQL, l_rsActivityInfo) Then
            If Not l_rsActivityInfo.IsEmptySet() Then
                If l_rsActivityInfo.Fields("Completed").Value <> "Y" Then
                    ' CheckIfLastRecurrence runs on every not-yet-completed activity. Its result
                    ' reaches the caller through r_blnRecurExtended even if a later check exits
                    ' without firing an event.
                    Dim l_frmRAS As New RecurringAppointmentsSetup
                    r_blnRecurExtended = l_frmRAS.CheckIfLastRecurrence(l_rsActivityInfo.Fields("RecurrenceID").Value)
                Else
                    'already completed, so the update is not completing it
                    Exit Function
                End If
                If Len(Trim(v_strActivityType)) = 0 Then
                    Exit Function
                Else
                    l_strSQL = "SELECT EventID, DocumentID FROM Lookup_ActivityTypes WHERE Code = '" & ApostropheConvert(v_strActivityType) & "'"
                End If
                If CommonDB.OpenArraySet(l_strSQL, l_rsActivityTypes) Then
                    ' An empty lookup or an EventID of 0 means this activity type has no automatic
                    ' event.
                    If l_rsActivityTypes.IsEmptySet Then
                        Exit Function
                    ElseIf l_rsActivityTypes.Fields("EventID").Value = 0 Then
                        Exit Function
                    End If
                Else
                    Exit Function
                End If
            Else
                Exit Function
            End If
        Else
            Exit Function
        End If
        ' The activity type's DocumentID is passed along with its event, together with the
        ' activity ID, category and private flag.
        ExecuteAutoEvent(l_rsActivityTypes.Fields("EventID").Value, v_lngContactID, False, v_strNotes, l_rsActivityTypes.Fields("DocumentID").Value, v_lngActivityID, v_strCategoryCode, v_strPrivate, False)
        CheckAutoActivity = True

    End Function
    ''' <summary>
    ''' Fires the automatic event of a contact type when a contact's type changes. It does nothing
    ''' if the stored type equals v_strContactType or if the type's EventID is not positive. If the
    ''' contact is not found or the first query fails, the passed type is used as is.
    ''' </summary>
    Public Sub CheckAutoEvent(v_lngContactID As Integer, v_strContactType As String, Optional ByVal v_strNotes As String = "")
        Dim l_strSQL As String
        Dim l_rsContactType As Arrayset
        Dim l_rsContactTypes As Arrayset

        Dim l_blnQuickAdd As Boolean

        ' "QUICK_ADD" is a marker rather than a real type. The stored type replaces it for the
        ' event lookup, and the flag is passed on to ExecuteAutoEvent.
        l_blnQuickAdd = v_strContactType = "QUICK_ADD"

        l_strSQL = "SELECT ContactType FROM Results_Contacts WHERE ContactId = " & v_lngContactID
        If CommonDB.OpenArraySet(l_strSQL, l_rsContactType) Then
            If Not l_rsContactType.IsEmptySet Then
                ' The comparison happens before the substitution, so a contact whose stored type
                ' is literally "QUICK_ADD" exits here. A quick-add call on a contact stored as
                ' type A looks up A's event with the quick-add flag set.
                If l_rsContactType.Fields("ContactType").Value = v_strContactType Then
                    Exit Sub
                End If
                If l_blnQuickAdd Then
                    v_strContactType = l_rsContactType.Fields("ContactType").Value
                End If
            End If
        End If

        l_strSQL = "SELECT EventID FROM Lookup_ContactTypes WHERE Code = '" & ApostropheConvert(v_strContactType) & "'"
        If CommonDB.OpenArraySet(l_strSQL, l_rsContactTypes) Then
            If Not l_rsContactTypes.IsEmptySet Then
                If l_rsContactTypes.Fields("EventID").Value > 0 Then
                    ExecuteAutoEvent(l_rsContactTypes.Fields("EventID").Value, v_lngContactID, l_blnQuickAdd, v_strNotes, 0, 0, "", "", False)
                End If
            End If
        End If
    End Sub

End Module
