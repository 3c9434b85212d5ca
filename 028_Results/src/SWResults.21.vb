' Handles screen engine event callbacks for the Results module: before a letter merge, before a
' record is locked for editing, before a key value is merged or replaced, and when a screen loads.
' The letter merge handler asks the user through AddActivityForm, resolves a contact, and logs the
' letter or e-mail as an activity. The lock handler allows editing only when the record's date,
' and for payments the linked invoice's date, is outside a closed period. The merge and replace
' handlers confirm with the user and then push a changed code into related tables. SWLoad narrows
' the where clause, picks the table number, and reads the two tab fields below to set a new-record
' default.
Imports Legacy.CommonDBLayer
Imports Legacy.DBFunctions
Imports Legacy.Global_Startup
Imports Legacy.LegacyGlobal
Imports Legacy.SWUtilities
Imports Legacy.SystemNamesTableGlobals
Imports TorviLin

Partial Module SWResults
    ''' <summary>
    ''' Contact screen tab index; when it is 2, SWLoad defaults new activity records to ISEMAIL =
    ''' "Y".
    ''' </summary>
    Public G_intCurrentContactTab As Short
    ''' <summary>
    ''' Project screen tab index; when it is 2, SWLoad also sets the ISEMAIL default.
    ''' </summary>
    Public G_intCurrentProjectTab As Short

#Region "Events from The Screen Wizard Engine"

    ''' <summary>
    ''' Runs before a letter is merged and logs it as an activity. rowID is a string converted with
    ''' Val, so "12abc" becomes 12 and non-numeric text becomes 0. When isFirstTime is False the
    ''' dialog is not shown, and the form's values are read without user input.
    ''' </summary>
    Public Sub SWJustBeforeLetterMerge(ByVal tableNumber As Integer, ByVal letterID As Integer, ByVal rowID As String,
                                       ByVal letterSubject As String, ByVal letterBody As String, ByVal sendEMail As Boolean,
                                       ByVal sendToPrinter As Boolean, Optional ByVal isFirstTime As Boolean = True)
        ' We will be attempting to auto generate an entry into the Activities Log 
        ' if the current form is a CONTACTS form.

        Dim intContactID As Integer
        ' Stays 0 for contact rows and is passed to LoadActivityRecord.
        Dim intAssociateID As Integer
        Dim strSQL As String

        Dim objTemp As Arrayset = Nothing

        ''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Only process if we are looking at a ContactID...
        If (Not (tableNumber = G_con_intTableContacts) And Not (tableNumber = G_con_intTableContactAssociates)) Then
            Exit Sub
        End If

        Dim strContactCategoryCode As String = ""
        Dim strActivityCode As String
        ' The Using block disposes of the form. Its values are copied to locals first because they
        ' are needed after the block ends.
        Using objForm = New AddActivityForm()
            If isFirstTime Then
                If sendEMail Then
                    ' If both sendEMail and sendToPrinter are True, e-mail wins, matching the
                    ' insert choice at the end.
                    objForm.ActivityType = Sys.Configuration.DefaultEMailOut
                ElseIf sendToPrinter Then
                    objForm.ActivityType = Sys.Configuration.DefaultLetterOut
                End If
                ' The dialog sets OK2Merge, CopyLetterToActivity, ContactCategoryCode and
                ' ActivityType, which are read below.
                objForm.ShowDialog()
            End If

            ' A cancelled dialog ends the handler before anything is resolved or written.
            If Not objForm.OK2Merge Then
                Exit Sub
            End If

            ' maybe you don't want to stick a Copy of the
            ' letter in the activities log. 
            If Not objForm.CopyLetterToActivity Then
                ' The activity is still logged with its subject, but its body is empty.
                letterBody = ""
            End If
            strContactCategoryCode = objForm.ContactCategoryCode
            strActivityCode = objForm.ActivityType
        End Using

        ' Resolves the owning contact. Contacts map through GetContactIDFromRowID, and associates
        ' are looked up by AssociateID.
        Select Case tableNumber
            Case G_con_intTableContacts
                intContactID = GetContactIDFromRowID(CInt(Val(rowID)))
                intAssociateID = 0

            Case G_con_intTableContactAssociates
                intContactID = 0
                ' An associate row keeps its own ID so the activity records both the contact and
                ' the associate.
                intAssociateID = CInt(Val(rowID))
                strSQL = "SELECT ContactID FROM Results_ContactAssociates WHERE AssociateID = " & CStr(intAssociateID)
                ' If the query fails or returns no row, intContactID stays 0 and the error below
                ' stops the handler.
                If CommonDB.OpenArraySet(strSQL, objTemp) Then
                    If Not objTemp.IsEmptySet Then
                        intContactID = CInt(objTemp.Fields("ContactID").Value)
                    End If
                End If
            Case G_con_intTableActivities, 90, G_con_intTableActivityServices
                intContactID = GetContactIDFromRowID(CInt(Val(rowID)))
            Case Else
                Exit Sub
        End Select
        ''''''''''''''''''''''''''''''''''''''''''''''''''

        If intContactID = 0 Then
            ' No activity is written unless a non-zero contact was resolved.
            MsgBox("ContactID Does not Exist!", MsgBoxStyle.Exclamation, "Results Error")
            Exit Sub
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''
        'Add the Transmittal
        If sendEMail Then
            ' The action string picks the kind of activity inserted. If neither flag is set, the
            ' dialog may still have been shown, but nothing is logged.
            LoadActivityRecord("INSERT_EMAIL_OUT", 0, Nothing, "", NullSafeValues.Date_DefaultNull, intContactID, letterSubject, letterBody, tableNumber, intAssociateID, "", strContactCategoryCode, strActivityCode)
        ElseIf sendToPrinter Then
            LoadActivityRecord("INSERT_DOC_LTR_OUT", 0, Nothing, "", NullSafeValues.Date_DefaultNull, intContactID, letterSubject, letterBody, tableNumber, intAssociateID, "", strContactCategoryCode, strActivityCode)
        End If

    End Sub 'END End of SWJustBeforeLetterMerge SWResults Partial


    ''' <summary>
    ''' r_blnLock is in/out and True means the record may be locked for editing. Only the tables
    ''' listed below change it; any other table keeps the caller's value. For each date check, a
    ''' date inside a closed period gives False, so the record cannot be edited.
    ''' </summary>
    Public Sub SWJustBeforeLock(ByVal lngTableNumber As Integer, ByRef r_objSW As clsSW, ByVal strActivity As String,
                                ByRef r_blnLock As Boolean)

        'Don't lock anything that is user creatable/relatable here.  Create a custom006
        'field and use those general purpose fields for whatever isn't already user created
        Select Case lngTableNumber
            Case Products.G_con_intTableProducts
                ' That's it, no restrictions.  
            Case G_con_intTableOrders
                ' For an order, the InvoiceDate field decides the lock.
                r_blnLock = Not QBIGlobals.IsTransacInClosedPeriod(r_objSW.Fields("InvoiceDate").Value, False,
                                                                   QBIGlobals.PeriodLockLevel_Enum.Invoices_AR)

                ' With this combination the order opens view-only and is never locked, whatever
                ' its period.
                If (isAVI And Security.LimitToAssigned) Then
                    r_objSW.ViewOnly = True
                    r_blnLock = False
                End If

            Case G_con_intTablePayments
                Dim blnClosedPeriod As Boolean
                blnClosedPeriod = QBIGlobals.IsTransacInClosedPeriod(r_objSW.Fields("PaymentDate").Value, False,
                                                                     QBIGlobals.PeriodLockLevel_Enum.Invoices_AR)

                ' A payment in an open period is also blocked when its linked invoice (InvoiceId >
                ' 0) falls in a closed period. The invoice check is skipped once the payment
                ' itself is closed.
                If Not blnClosedPeriod And r_objSW.Fields("InvoiceId").value > 0 Then
                    ' The Payment being edited is not in a closed period, so check whether the invoice is.
                    Dim varInvoiceInfo As Object = Nothing
                    ' The invoice details come back in varInvoiceInfo as a two-dimensional array.
                    QBIGlobals.GetInvoiceInfo(r_objSW.Fields("InvoiceId").value,
                                              0, 0, "", "", 0, "", varInvoiceInfo, "Invoice", ",InvoiceDate")

                    If IsArray(varInvoiceInfo) Then
                        ' Row 0, column 9 of the returned array is checked only when it holds a
                        ' valid date. A missing or non-date value leaves the payment's own result
                        ' in place.
                        If IsDate(varInvoiceInfo(0, 9)) Then
                            blnClosedPeriod = QBIGlobals.IsTransacInClosedPeriod(varInvoiceInfo(0, 9),
                                                                                 True, QBIGlobals.PeriodLockLevel_Enum.Invoices_AR)
                        End If
                    End If
                End If

                ' Example: the payment date is open, but the invoice date is in a closed period,
                ' so blnClosedPeriod is True and r_blnLock becomes False.
                r_blnLock = Not blnClosedPeriod

                ' This is where we issue a warning. This is done not based on the current closed state,
                ' but instead on whether or not it was "canned" from a prior import. Tricky.
                If Not blnClosedPeriod And Not SWUtilities.IsEmptyDate(r_objSW.Fields("QBI_ImportOn").Value) Then
                    MsgBox("Warning: This Payment was Imported from QuickBooks on " & r_objSW.Fields("QBI_ImportOn").Value & "!" & vbNewLine & vbNewLine &
                           "The Payment is considered Owned by QuickBooks and should NOT be changed in Results." & vbNewLine & vbNewLine &
                           "The QBI Synchronization will not update manually edited payments that are owned by QuickBooks.  Accordingly, the data will be out of Sync, if you proceed with any edits.",
                           MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Invoice was Imported from QuickBooks.")
                End If

            ' Each numbered table below uses its own order-date field for the same closed-period
            ' test.
            Case 45
                r_blnLock = Not QBIGlobals.IsTransacInClosedPeriod(r_objSW.Fields("OrderedDate").Value, False, QBIGlobals.PeriodLockLevel_Enum.Invoices_AR)

            ' These two tables read the OrderDate field.
            Case 124, 126
                r_blnLock = Not QBIGlobals.IsTransacInClosedPeriod(r_objSW.Fields("OrderDate").Value, False, QBIGlobals.PeriodLockLevel_Enum.Invoices_AR)

            ' These two tables read the OrderedDate field.
            Case 123, 125
                r_blnLock = Not QBIGlobals.IsTransacInClosedPeriod(r_objSW.Fields("OrderedDate").Value, False, QBIGlobals.PeriodLockLevel_Enum.Invoices_AR)
        End Select
    End Sub ' END End of SWJustBeforeLock SWResults Partial

    ''' <summary>
    ''' OK2Merge is in/out. Only the products table prompts the user and rewrites data; for any
    ''' other table the caller's value is kept and nothing is updated. strFieldKey and strKey are
    ''' not read.
    ''' </summary>
    Public Sub SWJustBeforeMerge(ByVal lngTableNumber As Integer, ByVal strFieldKey As Object, ByVal strKey As String,
                                 ByVal OriginalValue As Object, ByVal NewValue As Object, ByRef OK2Merge As Boolean)
        'Every instance of a Results Product Code in the database must replicate this update. 
        'Services and Contact Credits are unaffected (for now)

        Dim strMsg2Display As String
        Dim strUpdateSQL As String

        Select Case lngTableNumber
            Case Products.G_con_intTableProducts

                strMsg2Display = "WARNING!  " & vbCr & vbCr &
                                 "The On-Hand and Sold-to-Date information are NOT consolidated or preserved by the Merge feature." & vbCr &
                                 "If you need these counts and information to be tracked, please note these values BEFORE" & vbCr &
                                 "performing the Merge and manually update the record being merged into." & vbCr & vbCr &
                                 "Do you wish to continue with the Merge / Replace procedure?"
                ' Only a Yes answer lets the merge go ahead. The warning tells the user that
                ' on-hand and sold-to-date counts are not carried over.
                OK2Merge = (MsgBox(strMsg2Display, MsgBoxStyle.YesNo, "Replace / Merge Product Code") = MsgBoxResult.Yes)
        End Select

        ' On approval, the old ProductCode is replaced by the new one in eight tables, one UPDATE
        ' each, in the order shown. Both values pass through ApostropheConvert before being placed
        ' inside quoted SQL literals.
        If OK2Merge And lngTableNumber = Products.G_con_intTableProducts Then
            strUpdateSQL = "UPDATE Results_Activities SET ProductCode = '" & ApostropheConvert(CStr(NewValue)) &
                           "' WHERE ProductCode = '" & ApostropheConvert(CStr(OriginalValue)) & "' "
            CommonDB.ExecuteSQL(strUpdateSQL)
            strUpdateSQL = "UPDATE Results_ActivitiesProducts SET ProductCode = '" & ApostropheConvert(CStr(NewValue)) &
                           "' WHERE ProductCode = '" & ApostropheConvert(CStr(OriginalValue)) & "' "
            CommonDB.ExecuteSQL(strUpdateSQL)
            strUpdateSQL = "UPDATE Results_OrdersDetail SET ProductCode = '" & ApostropheConvert(CStr(NewValue)) &
                           "' WHERE ProductCode = '" & ApostropheConvert(CStr(OriginalValue)) & "' "
            CommonDB.ExecuteSQL(strUpdateSQL)
            strUpdateSQL = "UPDATE Results_QuotesDetail SET ProductCode = '" & ApostropheConvert(CStr(NewValue)) &
                           "' WHERE ProductCode = '" & ApostropheConvert(CStr(OriginalValue)) & "' "
            CommonDB.ExecuteSQL(strUpdateSQL)
            strUpdateSQL = "UPDATE Results_SalesOrdersDetail SET ProductCode = '" & ApostropheConvert(CStr(NewValue)) &
                           "' WHERE ProductCode = '" & ApostropheConvert(CStr(OriginalValue)) & "' "
            CommonDB.ExecuteSQL(strUpdateSQL)
            strUpdateSQL = "UPDATE Results_PurchaseOrdersDetail SET ProductCode = '" & ApostropheConvert(CStr(NewValue)) &
                           "' WHERE ProductCode = '" & ApostropheConvert(CStr(OriginalValue)) & "' "
            CommonDB.ExecuteSQL(strUpdateSQL)
            strUpdateSQL = "UPDATE Results_Payments SET ProductCode = '" & ApostropheConvert(CStr(NewValue)) &
                           "' WHERE ProductCode = '" & ApostropheConvert(CStr(OriginalValue)) & "' "
            CommonDB.ExecuteSQL(strUpdateSQL)
            strUpdateSQL = "UPDATE Results_ProjectResources SET ProductCode = '" & ApostropheConvert(CStr(NewValue)) &
                           "' WHERE ProductCode = '" & ApostropheConvert(CStr(OriginalValue)) & "' "
            CommonDB.ExecuteSQL(strUpdateSQL)
            ' Other tables not need changed by this 
            ' ContactCreditsDeductions, ContactCreditsPayments, Services, ProjectTimesheetCosts
        End If
    End Sub

    ''' <summary>
    ''' Starts by resetting OK2Merge to False, so only a Yes answer or an explicit approval lets the
    ''' replace proceed. Approved project, projects-wizard and sales opportunity replacements then
    ''' call RenameAProject to rename the code in related tables. Products are approved without a
    ''' prompt and go to ChangeToProductCode. Any other table is approved and returns at once.
    ''' </summary>
    Public Sub SWJustBeforeReplace(ByVal intTableNumber As Integer, ByVal strFieldKey As Object, ByVal strKey As String,
                                   ByVal OriginalValue As Object, ByVal NewValue As Object, ByRef OK2Merge As Boolean)

        Dim strMsg2Display As String
        OK2Merge = False

        ' A No answer leaves OK2Merge False, so no rename runs.
        Select Case intTableNumber
            Case G_con_intTableProjectsWizard, G_con_intTableProjects
                strMsg2Display = "WARNING!  " & vbCr & vbCr &
                                 "Changing the Project Code will be reflected in this table as well as any other Results Table that uses this Project Code." & vbCr & vbCr &
                                 "Depending on the number of records in each related table, this operation can take some time to complete." & vbCr & vbCr &
                                 "Do you wish to continue with Replacing the Project Code?"
                OK2Merge = (MsgBox(strMsg2Display, MsgBoxStyle.YesNo, "Replace / Merge Project Code") = MsgBoxResult.Yes)

            Case G_con_intTableSalesOpportunity
                strMsg2Display = "WARNING!  " & vbCr & vbCr &
                                 "Changing the Sales Opportunity Code will be reflected in this table as well as any other Results Table that uses this Code." & vbCr & vbCr &
                                 "Depending on the number of records in each related table, this operation can take some time to complete." & vbCr & vbCr &
                                 "Do you wish to continue with Replacing the Sales Opportunity  Code?"
                OK2Merge = (MsgBox(strMsg2Display, MsgBoxStyle.YesNo, "Replace / Merge Sales Opportunity  Code") = MsgBoxResult.Yes)

            Case Products.G_con_intTableProducts
                OK2Merge = True
                ' The product change runs here, so products skip the rename step that follows the
                ' Select.
                ChangeToProductCode(CStr(OriginalValue), CStr(NewValue))

            Case Else
                OK2Merge = True
                ' Exit Sub makes sure unlisted tables never reach the rename step.
                Exit Sub
        End Select

        ' This is where we actually fire off the mass replacement of the ProjectCode
        If OK2Merge And (intTableNumber = G_con_intTableProjectsWizard Or intTableNumber = G_con_intTableProjects Or intTableNumber = G_con_intTableSalesOpportunity) Then
            ' need to rename the project in all related tables
            RenameAProject(CStr(OriginalValue), CStr(NewValue), intTableNumber, False)
        End If

    End Sub

    ''' <summary>
    ''' Prepares a screen before it opens. r_lngTableNumber is ByRef and may come back as a
    ''' different table number. The where clause in r_objSWInit is narrowed, and r_objNewDefaults
    ''' may gain an ISEMAIL default.
    ''' </summary>
    Public Sub SWLoad(ByRef r_lngTableNumber As Long, ByRef r_objNewDefaults As DefFields, ByRef r_Title As String,
                      ByRef r_objSWInit As clsSWInit, ByRef r_colCustomMergeFields As Collection,
                      ByRef MainWhere As MainWhereType, ByRef R_blnDefault2New As Boolean)
        ' The record restrictions are applied before any other filter is added.
        r_colCustomMergeFields = SWGetCustomMergeFields(CInt(r_lngTableNumber))
        ' Add table Restrictions- 
        r_objSWInit.WhereClause = GetRecordRestrictions(CInt(r_lngTableNumber), r_objSWInit.WhereClause)

        ' For projects and sales opportunities, the MainWhere filter is ANDed on only when a where
        ' clause already exists. With an empty where clause, the MainWhere text is dropped.
        If (r_lngTableNumber = G_con_intTableProjects) OrElse (r_lngTableNumber = G_con_intTableSalesOpportunity) Then
            Dim strMainWhere As String
            strMainWhere = MainWhereSQL(MainWhere)

            If (Len(Trim(r_objSWInit.WhereClause)) > 0) AndAlso
               (Len(Trim(strMainWhere)) > 0) Then

                r_objSWInit.WhereClause = r_objSWInit.WhereClause &
                                          " AND (" & strMainWhere & ")"

            End If
        End If

        'OK So to recap, So, now we have an SWInit attached to the "dummy 0x0 screen" here
        'Now what format will the UDS come in IN PREPEARED EDIT?  

        Dim strSQL As String
        Dim objTemp As Arrayset = Nothing

        ' This branch covers a form-only screen opened on existing rows of an activity table. The
        ' stored ActivityGroup chooses the screen. Example: a where clause of "ActivityID = 5"
        ' runs "SELECT ActivityGroup FROM Results_Activities WHERE ActivityID = 5".
        If (Not R_blnDefault2New) AndAlso
           (r_objSWInit.FormOnly) AndAlso
           (Len(Trim(r_objSWInit.WhereClause)) > 0) AndAlso
           ((r_lngTableNumber = G_con_intTableActivities OrElse r_lngTableNumber = 131) OrElse
            r_lngTableNumber = G_con_intTableActivityServices) Then
            ' This allows us to have virtual source screens for services and standard activities
            strSQL = "SELECT ActivityGroup FROM Results_Activities WHERE " & r_objSWInit.WhereClause
            ' If the query fails or returns no rows, the table number is left unchanged.
            If CommonDB.OpenArraySet(strSQL, objTemp) Then
                If Not objTemp.IsEmptySet Then
                    ' The comparison ignores case, so "Services" also selects the services table.
                    If UCase(objTemp.Fields("ActivityGroup").Value) = "SERVICES" Then
                        r_lngTableNumber = G_con_intTableActivityServices
                    Else
                        r_lngTableNumber = SwapTableNumbers(G_con_intTableActivities)
                    End If
                End If
            End If
        Else
            ' New records, and screens that are not form-only, always map activity table numbers
            ' through SwapTableNumbers.
            If r_lngTableNumber = G_con_intTableActivities OrElse r_lngTableNumber = 131 Then
                r_lngTableNumber = SwapTableNumbers(G_con_intTableActivities)
            End If
        End If

        ' Only the swapped activities table picks up the e-mail default, and only when either tab
        ' index is 2.
        If r_lngTableNumber = SwapTableNumbers(G_con_intTableActivities) AndAlso (G_intCurrentContactTab = 2 OrElse G_intCurrentProjectTab = 2) Then
            r_objNewDefaults.Add("ISEMAIL", "Y")
        End If

        ' SwapTableNumbers is applied on every path, including to numbers that were already
        ' swapped above.
        r_lngTableNumber = SwapTableNumbers(CInt(r_lngTableNumber))
    End Sub ' END End of SWLoad SWResults Partial

#End Region
End Module
