' Validates a record held in a clsSW object before it is saved, sending each table number either
' to its own rules here or to a separate validator, and reports problems through message boxes.
' Callers either pass v_blnCheckAll to check the whole record or name one column to check a single
' field. The outcome is written to r_blnValid and also returned. When a full check passes, some
' tables get their Private flag cleared, and every table gets UpdatedOn and UpdatedBy stamped.
' When a full check passes with no column name during ADD or EDIT, SWJustBeforeSave runs last for
' pre-save work and change logging.
Imports System.Windows.Forms
Imports CommonDBLayer
Imports TorviLin

Partial Module SWResults

#Region "SWValidInput"
    ''' <summary>
    ''' r_blnValid is not reset here, so any table or branch that never assigns it leaves the
    ''' caller's incoming value as the result.
    ''' </summary>
    Public Function SWValidInput(ByVal v_lngTableNumber As Int32, ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As clsSW, ByRef r_blnValid As Boolean, ByVal v_strActivity As String) As Boolean
        ' *************************************************************************************************
        ' * PARAMETERS
        ' * v_lngTableNumber - table number for SW
        ' * v_blnCheckAll - check all fields (true), check specified field (false)
        ' * v_strColumnName - column name to check (when v_blnCheckAll is false)
        ' * r_objSW - the SW object
        ' * r_blnValid - reference for the valid flag
        ' * v_strActivity - current activity (Add, Edit)
        ' *
        ' * RETURNS
        ' * True/False indicating the validity of the input
        ' *************************************************************************************************
        Dim l_blnReturn As Boolean = True
        Dim l_lngContactID As Integer
        Dim l_strCodeToCheck As String
        Dim l_strSQL As String
        Dim l_rsProjects As Arrayset = Nothing

        ' Tables not listed in any Case skip validation but still get the trailing Private and
        ' UpdatedOn handling when r_blnValid is already True on a full check.
        Select Case v_lngTableNumber

            ' Contact-type tables are handled entirely by ValidateContacts. The Assigned
            ' To/Private rule at the end also covers these numbers, except
            ' G_con_intTableContactAssociates.
            Case G_con_intTableContacts, G_con_intTableContactAssociates, 130, 127, 1027

                r_blnValid = ValidateContacts(r_objSW, v_blnCheckAll, v_strColumnName, v_strActivity, v_lngTableNumber)

            Case G_con_intTableActivities, 90, G_con_intTableActivityServices

                r_blnValid = ValidateActivities(r_objSW, v_blnCheckAll, v_strColumnName, v_strActivity, v_lngTableNumber)

            Case 137    ' Contact Relationship

                If v_blnCheckAll OrElse v_strColumnName = "RELATIONWITH" Then
                    ' Column names are compared with upper-case literals, so single-field calls
                    ' must pass names such as "RELATIONWITH" in that form.
                    r_blnValid = IsThisIDValid(r_objSW.Fields("RelationWith").Value, "Contact ID", "ContactID", "Results_Contacts")
                End If

                If v_blnCheckAll OrElse v_strColumnName = "RELATIONWITHASSOCIATE" Then
                    ' On a full check, the associate result is ANDed with the contact result, so
                    ' an earlier failure stays False. On a single-column check, only the associate
                    ' result counts.
                    r_blnValid = IsThisIDValid(r_objSW.Fields("RelationWithAssociate").Value, "Associate ID", "AssociateID", "Results_ContactAssociates") AndAlso (r_blnValid OrElse Not v_blnCheckAll)
                End If

                ' 11584 - Expiration date can't be less than effective date, for Contact's Relations screen.
                If Not SWUtilities.IsEmptyDate(r_objSW.Fields("EffectiveDate").Value) AndAlso Not SWUtilities.IsEmptyDate(r_objSW.Fields("ExpirationDate").Value) AndAlso r_objSW.Fields("ExpirationDate").Value < r_objSW.Fields("EffectiveDate").Value Then
                    ' The date order check runs on every call for this table, whatever column was
                    ' named, and only when both dates are filled. Equal dates pass.
                    MsgBox("The Expiration Date cannot be less than the Effective Date.", vbExclamation, "Invalid Expiration Date.")
                    r_blnValid = False
                End If

            Case G_con_intTableProjects, 89
                If v_blnCheckAll OrElse v_strColumnName = "CONTACTID" Then
                    r_blnValid = IsThisIDValid(r_objSW.Fields("ContactID").Value, "Contact ID", "ContactID", "Results_Contacts")
                End If
                If v_blnCheckAll OrElse v_strColumnName = "PERCENTCOMPLETE" Then
                    ' The range is inclusive: 0 and 100 pass, while -1 or 100.5 fail.
                    If (r_objSW.Fields("PercentComplete").Value < 0) OrElse (r_objSW.Fields("PercentComplete").Value > 100) Then
                        MsgBox("Percent Complete should be between 0% and 100%!", vbExclamation, "Percent Complete is not valid.")
                        r_blnValid = False
                    End If
                End If
                ' Only table 89 carries OPP_PROBABILITY, so the check is limited to that table
                ' number.
                If v_lngTableNumber = 89 AndAlso (v_blnCheckAll OrElse v_strColumnName = "OPP_PROBABILITY") Then
                    If (r_objSW.Fields("OPP_PROBABILITY").Value < 0) OrElse (r_objSW.Fields("OPP_PROBABILITY").Value > 100) Then
                        MsgBox("Percent Probability should be between 0% and 100%!", vbExclamation, "Percent Probability is not valid.")
                        r_blnValid = False
                    End If
                End If

                If r_blnValid And (v_blnCheckAll Or v_strColumnName = "CONTACTID" Or v_strColumnName = "CMD_LINK_CONTACT") Then
                    If GetIniCheckboxBoolean("ImportJobsAsProjects", False) Then
                        ' Runs only when the ini checkbox ImportJobsAsProjects is on. The last
                        ' argument labels the record "Project" for G_con_intTableProjects and
                        ' "Opportunity" for table 89. Its result replaces the current validity.
                        r_blnValid = QBI_IsContactCorrectQBList(r_objSW.Fields("ContactID").value, "C", "Customer", "CustVend", IIf(v_lngTableNumber = G_con_intTableProjects, "Project", "Opportunity"))
                    End If
                End If

                ' We only do this for the ADD case. For EDIT it could be done on purpose so that the projects match the contact.
                ' Check if a project of same number already exists for this contact
                If r_blnValid And v_blnCheckAll And v_strActivity = "ADD" Then
                    l_lngContactID = r_objSW.Fields("ContactID").Value
                    ' A missing or zero ContactID skips the duplicate-code search entirely.
                    If l_lngContactID > 0 Then
                        l_strCodeToCheck = r_objSW.Fields("Code").value
                        ' Keeps the code up to and including its first " |". For example, "ABC |X"
                        ' becomes "ABC |", and "ABC" plus the appended " |" also becomes "ABC |".
                        ' Codes sharing that prefix therefore collide.
                        l_strCodeToCheck = Left(l_strCodeToCheck & " |", InStr(l_strCodeToCheck & " |", " |") + 1)

                        l_strSQL = "select Code, IsOpportunity from Results_Projects"
                        ' The prefix is quoted by SQLString, and the wildcard for the current
                        ' database type is appended so LIKE matches any code starting with it,
                        ' limited to the same contact.
                        l_strSQL = l_strSQL & " where Code Like " & SQLString(l_strCodeToCheck & SWUtilities.SQLWildCard(Sys.DB_Type, False))
                        l_strSQL = l_strSQL & " AND ContactID = " & CStr(l_lngContactID)

                        If CommonDB.OpenArraySet(l_strSQL, l_rsProjects) Then
                            ' Only the first matching row is read, and its IsOpportunity flag
                            ' decides whether the message says Sales Opportunity or Project.
                            If Not l_rsProjects.EOF Then
                                Dim str As String = IIf(UCase(l_rsProjects.Fields("IsOpportunity").value) = "Y", "Sales Opportunity", "Project")
                                MsgBox("A " & str & " already exists whose Code begins with """ & _
                                        l_strCodeToCheck & """ for contact ID " & CStr(l_lngContactID) & _
                                        ".  Please enter a different Project/Opportunity code")
                                r_blnValid = False
                            End If
                        End If

                    End If
                End If
                If r_blnValid And v_blnCheckAll Then
                    If isZALBEVIO Or isDradaVio Then
                        ' BeforeSaveProject runs only after every earlier check passed on a full
                        ' check, and its answer becomes the final validity.
                        l_blnReturn = BeforeSaveProject(v_strActivity, r_objSW)
                        r_blnValid = l_blnReturn
                    End If

                End If
            Case 71
                '12132005 - Contact Category
                ValidateTELTELINContactCategory(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)

            Case G_con_intTableDocuments

                '20070814-pass in category code even though its combo box has a display value
                If v_blnCheckAll OrElse v_strColumnName = "CATEGORYCODE" Then
                    r_blnValid = IsThisProjectCodeValid(r_objSW.Fields("CategoryCode").Value)
                End If

            Case 43

                ' Header validators such as ValidateOrders receive the current r_blnValid, while
                ' detail validators receive the table number instead, so one function serves both
                ' 45 and 74.
                r_blnValid = ValidateOrders(r_blnValid, v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)

            Case 45, 74

                r_blnValid = ValidateOrdersDetail(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity, v_lngTableNumber)

            Case G_con_intTableQuotes

                r_blnValid = ValidateQuotes(r_blnValid, v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)

            Case 97

                r_blnValid = ValidateQuotesDetail(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity, v_lngTableNumber)

            Case 124

                r_blnValid = ValidateSalesOrders(r_blnValid, v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)

            Case 123

                r_blnValid = ValidateSalesOrdersDetail(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity, v_lngTableNumber)

            Case 126

                r_blnValid = ValidatePurchaseOrders(r_blnValid, v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)

            Case 125

                r_blnValid = ValidatePurchaseOrdersDetail(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity, v_lngTableNumber)

            Case G_con_intTablePayments

                r_blnValid = ValidatePayments(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)

            Case 44

                '18767 - Allow entry of # in Cost on expenses grid
                If v_strColumnName = "COST" Then
                    ' Entering the Cost column flags the field as changed so the edited value is
                    ' written on save.
                    r_objSW.Fields("Cost").PasswordChar = "*"
                    r_objSW.Fields("Cost").Changed = True
                End If

                If v_blnCheckAll Then
                    ' Cost is rounded to 2 decimals and Price to 4, for example 12.345678 becomes
                    ' 12.35 and 12.3457. Both are flagged changed so the rounded values are saved.
                    r_objSW.Fields("Cost").Value = SWUtilities.Round(r_objSW.Fields("Cost").Value, 2)
                    r_objSW.Fields("Cost").Changed = True
                    r_objSW.Fields("Price").Value = SWUtilities.Round(r_objSW.Fields("Price").Value, 4)
                    r_objSW.Fields("Price").Changed = True
                End If

            Case 42

                If v_blnCheckAll Then
                    ' Round "Expense Amount" for < #:#### > because table really only wants the rounded figure
                    r_objSW.Fields("ExpenseAmount").Value = SWUtilities.Round(r_objSW.Fields("ExpenseAmount").Value, 2)
                    ' Flagged changed so the rounded amount, not the typed one, reaches the table.
                    r_objSW.Fields("ExpenseAmount").Changed = True
                End If

            Case 2

                r_blnValid = ValidateUsers(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)

            Case 1

                r_blnValid = ValidateGroup(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)

            Case 83     ' Project Processes screen
                ' On save check Process number for the project cannot be zero
                If v_blnCheckAll OrElse v_strColumnName = "PRINTSEQUENCE" Then
                    ' Only exactly zero is rejected; negative step numbers are not checked here.
                    If r_objSW.Fields("PrintSequence").Value = 0 Then
                        MsgBox("The Step Number cannot be zero.  Enter a step number for this Process.", vbExclamation, "Invalid Step Number.")
                        r_blnValid = False
                    End If
                End If

            Case 26 ' Value table. Effective Date and Expiration Date can't be empty or zero (1/1/1800) or Expiration Date can't be less than the Effective Date.
                ' Same rule as for table 137: skipped unless both dates are present, and equal
                ' dates pass.
                If Not SWUtilities.IsEmptyDate(r_objSW.Fields("EffectiveDate").Value) AndAlso Not SWUtilities.IsEmptyDate(r_objSW.Fields("ExpirationDate").Value) AndAlso r_objSW.Fields("ExpirationDate").Value < r_objSW.Fields("EffectiveDate").Value Then
                    MsgBox("The Expiration Date cannot be less than the Effective Date.", vbExclamation, "Invalid Expiration Date.")
                    r_blnValid = False
                End If

            Case 101    ' End Date cannot be less than Start Date for Transaction Workflow screen.
                ' Checked on every call for this table, whatever column was named, and only when
                ' both dates are filled.
                If Not SWUtilities.IsEmptyDate(r_objSW.Fields("StartDate").Value) AndAlso Not SWUtilities.IsEmptyDate(r_objSW.Fields("enddate").Value) AndAlso r_objSW.Fields("enddate").Value < r_objSW.Fields("StartDate").Value Then
                    MsgBox("The End Date cannot be less than the Start Date.", vbExclamation, "Invalid End Date.")
                    r_blnValid = False
                End If

        End Select

        If r_blnValid AndAlso v_blnCheckAll Then
            ' The record is not rejected here. Private is forced to "N" after the warning and
            ' validity stays True, so the save goes ahead as non-private.
            If v_lngTableNumber = G_con_intTableContacts Or v_lngTableNumber = 130 Or v_lngTableNumber = 127 Or v_lngTableNumber = 1027 Or v_lngTableNumber = G_con_intTableActivities Or v_lngTableNumber = 90 Or v_lngTableNumber = G_con_intTableActivityServices Then
                If Len(Trim(r_objSW.Fields("assignedto").Value)) = 0 And r_objSW.Fields("Private").Value = "Y" Then
                    MsgBox("An 'Assigned To' needs to be selected, for the record to be marked as 'Private'.", vbExclamation, "An 'Assigned To' is not selected.")
                    r_objSW.Fields("Private").Value = "N"
                    r_objSW.Fields("Private").Changed = True
                End If
            End If

            If v_lngTableNumber = G_con_intTableDocuments Then
                'This checks to see if the owner field is left blank, then the Private checkbox
                'is forced to be unchecked
                If Len(Trim(r_objSW.Fields("Owner").Value)) = 0 Then
                    r_objSW.Fields("Private").Value = "N"
                    r_objSW.Fields("Private").Changed = True
                End If
            End If

            ' The audit stamp is applied only on a full, passing check, so single-field validation
            ' never touches UpdatedOn or UpdatedBy.
            r_objSW.Fields("UpdatedOn").Value = Now
            r_objSW.Fields("UpdatedOn").Changed = True
            r_objSW.Fields("UpdatedBy").Value = Security.ProperUserID
            r_objSW.Fields("UpdatedBy").Changed = True
        End If

        ' Return
        SWValidInput = r_blnValid

        'This is suppose to be called just before saving
        If r_blnValid And v_blnCheckAll And v_strColumnName = "" And (v_strActivity.ToUpper = "ADD" Or v_strActivity.ToUpper = "EDIT") Then
            ' The result was already assigned above, so nothing done in SWJustBeforeSave can
            ' change what this function returns.
            SWJustBeforeSave(v_lngTableNumber, r_objSW, v_strActivity)
        End If
    End Function
#End Region

    ''' <summary>
    ''' Runs per-table pre-save hooks, then optionally logs edits. It is reached from SWValidInput
    ''' only after a passing full check with an empty column name during ADD or EDIT.
    ''' </summary>
    Public Sub SWJustBeforeSave(ByVal v_lngTableNumber As Integer, ByRef r_objSw As TorviLin.clsSW, ByVal v_strActivity As String)
        Select Case v_lngTableNumber
            Case G_con_intTableContacts
                JustBeforeSave_Contact(r_objSw, v_strActivity)
            Case G_con_intTableContactAssociates
                JustBeforeSave_ContactAssociate(r_objSw, v_strActivity)
        End Select

        ' Logging happens only when isZalraLio is set, the activity is exactly "EDIT", and the
        ' table is 30 or 91. Changes are keyed by the record's ActivityID against
        ' Results_Activities.
        If isZalraLio And v_strActivity = "EDIT" Then
            If v_lngTableNumber = 30 Or v_lngTableNumber = 91 Then
                'Log Changed Activities
                LogChanges(v_lngTableNumber, r_objSw, v_strActivity, "Results_Activities", "ActivityID", "N", r_objSw.Fields("ActivityID").value)
            End If
        End If
    End Sub

    Public Sub JustBeforeSave_Contact(ByVal r_objsw As TorviLin.clsSW, ByVal v_strActivity As String)
    End Sub
    Public Sub JustBeforeSave_ContactAssociate(ByVal r_objsw As TorviLin.clsSW, ByVal v_strActivity As String)
    End Sub


End Module
