' Lets the user pick a record from a filtered lookup list and writes the chosen key back into a
' linking field of the record being edited. SelectLinkedRecord works in three stages: the command
' keyword picks a WHERE filter, which a non-empty caller override replaces; a count query stops
' with a message when that filter matches nothing; otherwise a modal SWMainForm lists the select
' table. The form's SelectedRecord is then written to the keyword's field in r_objSW.Fields, and
' some keywords also clear dependent associate, document or invoice links when the linked contact
' changes. Table number -987 also gets the pick back through the ByRef item ID arguments, while
' -977 opens the form as a quick lookup and holds Program.SkipRestrictedToAssigned only for the
' dialog.
Imports DT = System.Data
Imports [CDBL] = CommonDBLayer
Imports SW = TorviLin.clsSW
Imports SWM = Results.SWMainForm
Imports SWC = Results.SWCalendar
Partial Module SWResults

    Public Sub SelectLinkedRecord(ByVal v_lngTableNumber As Integer, _
                                  ByRef r_objSW As SW, _
                                  ByVal v_lngSelectTable As Integer, _
                                  ByVal v_strKeyword As String, _
                                  ByVal v_strLookupTable As String, _
                                  Optional ByVal v_blnContact As Boolean = True, _
                                  Optional ByVal v_strWhereOverride As Object = "", _
                                  Optional ByRef v_lngItemID As Integer = 0, _
                                  Optional ByRef v_strItemID As String = "", _
                                  Optional ByRef v_varRecToShowID As Object = Nothing, _
                                  Optional ByVal v_blnViewOnly As Boolean = False, _
                                  Optional ByVal v_strNamedSearch As String = "", _
                                  Optional ByVal v_blnShowAllRecords As Boolean = False)
        Dim m_strSQL As String
        Dim rsTemp As Object
        ' Shared by the CMD_LINK_PAIDTO and CMD_LINK_CATEGORY branches, which each reopen it with
        ' their own single-row lookup.
        Dim arsSelectData As CommonDBLayer.Arrayset: arsSelectData = Nothing
        Dim strWhere As String
        Dim blnExecute As Boolean
        Dim varSelect As Object
        Dim blnSelectCheck As Boolean

        strWhere = vbNullString
        blnExecute = True
        ' -1 means nothing was chosen. It stays -1 when the dialog is skipped because the count
        ' found no rows, so the write-back stage below is passed over unless the table number is
        ' -987 or -977.
        varSelect = -1

10:
        ' The numeric labels in this routine only feed Erl() in the error message. The handler
        ' resumes at the next statement, so a failing step is reported and the remaining steps
        ' still run.
        On Error GoTo SelLink_Err

        Select Case v_strKeyword
            Case "CMD_LINK_CONTACT", "CMD_FIND_CONTACT", "CMD_LINK_PRODUCT",
                 "CMD_LINK_SUPPLIER", "CMD_REFERREDBY", "CMD_LINK_PAIDTO",
                 "CMD_LINK_BILLTO_PRODUCT", "CMD_VENDORID_SEARCH"
                ' For the -977 quick lookup, the flag is True only when the configuration value is
                ' exactly "N". It is reset to False once the dialog closes.
                If v_lngTableNumber = -977 Then Program.SkipRestrictedToAssigned = (Program.Sys.Configuration.PreventSkipRestrictedToAssigned = "N")
            ' These keywords, and the activity ones below, keep the empty filter, so the count
            ' check is skipped and the whole lookup table is listed.
            Case "CMD_LINK_PROPRIETOR", "CMD_LINK_VENDOR", "CMD_LINK_REGISTRY",
                 "CMD_LINK_ADDL_CONTACT"
            Case "CMD_LINK_PARENT_ACTIVITY", "CMD_LINK_ACTIVITY"
            Case "CMD_LINK_ATTACHMENT"
                ' The filter applies only when linking for a contact and the caller has not asked
                ' for all records. Otherwise it is empty and every document is offered.
                If v_blnContact And v_blnShowAllRecords = False Then
                    ' With no current contact, only documents that are linked to no contact are
                    ' listed, and the user is not asked.
                    If r_objSW.Fields("ContactID").Value = 0 Then
                        strWhere = "(Results_Documents.ContactID = 0)"
                    Else
                        If MsgBox("Do you wish to only Show the list of Documents that are Linked to the current Contact record?" & vbCrLf & vbCrLf & _
                            "Note: Select 'No' to see a list of All Documents in the system, to select from.", vbYesNo, "Show Documents for the current Contact only.") = vbYes Then
                            ' Answering Yes lists both unlinked documents and those of the current
                            ' contact. For example, ContactID 42 gives ContactID = 0 OR ContactID
                            ' = 42.
                            strWhere = "(Results_Documents.ContactID = 0) OR (Results_Documents.ContactID = " & r_objSW.Fields("ContactID").Value & ")"
                        Else
                            strWhere = ""
                        End If
                    End If
                Else
                    strWhere = ""
                End If
            Case "CMDDOC_LOOKUP" ' 4/13/2011 STM 72666
                ' Lists only documents of the current contact that have no activity yet. A null
                ' ActivityID counts as unlinked as well as 0. The write-back later attaches the
                ' chosen document to this record's activity.
                strWhere = "(Results_Documents.ActivityID = 0 or Results_Documents.ActivityID Is Null) AND (Results_Documents.ContactID = " & r_objSW.Fields("ContactID").Value & ")"
            Case "CMD_LINK_PROP_ASSOC"
                ' Lists the associates of the record's proprietor rather than of its main contact.
                strWhere = v_strLookupTable & ".ContactID = " & r_objSW.Fields("PROPRIETORID").Value
            Case "CMD_LINK_ASSOCIATE"
                ' Table 137 keeps its related contact in RelationWith, so associates are filtered
                ' by that contact instead of ContactID.
                If v_lngTableNumber = 137 Then
                    strWhere = v_strLookupTable & ".ContactID = " & r_objSW.Fields("RelationWith").Value
                Else
                    strWhere = v_strLookupTable & ".ContactID = " & r_objSW.Fields("CONTACTID").Value
                End If
            Case "CMD_LINK_SURVEYOR_CONTACT"
                'Fault 5595
                strWhere = "Results_Contacts.ContactType Like 'VS" & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & "'"
            Case "CMD_LINK_TITLE_CONTACT"
                strWhere = "Results_Contacts.ContactType Like 'TI" & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & "'"
            Case "CMD_LINK_CLIENT_CONTACT"
                ' For any table other than 71 this keyword leaves the filter empty and the full
                ' contact list is shown.
                If v_lngTableNumber = 71 Then
                    strWhere = "Results_Contacts.ContactType Like 'CL" & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & "'"
                End If
            Case "CMD_LINK_SURVEYOR_ASSOCIATE"
                'Fault 5595
                strWhere = v_strLookupTable & ".ContactID = " & r_objSW.Fields("SURVEYOR_CONTACTID").Value
            Case "CMD_LINK_TITLE_ASSOCIATE"
                strWhere = v_strLookupTable & ".ContactID = " & r_objSW.Fields("TITLE_CONTACTID").Value
            Case "CMD_LINK_CLIENT_ASSOCIATE"
                strWhere = v_strLookupTable & ".ContactID = " & r_objSW.Fields("CLIENT_CONTACTID").Value
            Case "CMD_INVFORMID" 'Fault 10801
                strWhere = "Results_Reports.ReportModule = 'ORDERS-INVOICES'"
            ' Any other keyword filters the lookup table by the current record's ContactID.
            Case Else
                strWhere = v_strLookupTable & ".ContactID = " & r_objSW.Fields("ContactID").Value
        End Select

        ' A non-empty override replaces whatever filter the keyword produced, including one that
        ' was deliberately left empty.
        If Len(v_strWhereOverride) Then strWhere = v_strWhereOverride

        ' The empty-result check runs only when there is a filter. An unfiltered lookup always
        ' opens the form.
        If Len(Trim(strWhere)) > 0 Then
            m_strSQL = "Select count(*) from " & v_strLookupTable & " WHERE " & strWhere

            ' If the count query cannot be opened, blnExecute stays True and the form still opens
            ' with the filter.
            If Program.CommonDB.OpenSQL(m_strSQL, rsTemp, Nothing, False) Then
                ' rsTemp(0, 0) is the single count value, the first column of the first row.
                If rsTemp(0, 0) = 0 Then
                    MsgBox("No records were found.", , "No Records Found.")
                    blnExecute = False
                End If
            End If
        End If

        If blnExecute = True Then

            ' The Using block disposes the form after the dialog closes, once SelectedRecord has
            ' already been read into varSelect.
            Using swMain As New SWMainForm()

                With swMain
                    .CommonDB = Program.CommonDB
                    .RefCommonDB = Program.RefCommonDB

                    .ViewOnly = v_blnViewOnly
                    ' Preset to -1 so that closing the form without choosing leaves the same
                    ' "nothing chosen" value that varSelect starts with.
                    .SelectedRecord = -1
                    .TableNumber = v_lngSelectTable
                    .WhereClause = strWhere
                    ' WhereClause is always set to the filter. A named search additionally makes
                    ' the form open on that advanced search.
                    If Len(Trim(v_strNamedSearch)) > 0 Then
                        .Default2AdvSearch = True
                        .Default2AdvSearchName = v_strNamedSearch
                    Else
                        .WhereClause = strWhere
                    End If
                    ' Only a supplied record ID positions the form on that row. Otherwise SysRowID
                    ' keeps the form's own default.
                    If Not IsNothing(v_varRecToShowID) Then
                        .SysRowID = v_varRecToShowID
                    End If

                    If v_lngTableNumber = -977 Then .FormKeyword = "QUICK_LOOKUP"

1000:
                    ' Init must run after every property above is set, because the form has to be
                    ' configured before it is shown.
                    .Init()

                    .ShowDialog()

1100:
                    ' The form's pick is copied out before the Using block disposes it. It is -1
                    ' when nothing was chosen.
                    varSelect = .SelectedRecord

2000:
                    ' Only the -987 caller gets the pick through the ByRef item ID arguments.
                    ' Other callers read it from the fields written below.
                    If v_lngTableNumber = -987 Then
                        If v_lngSelectTable = 84 Or v_lngSelectTable = 85 Then
                            'Fault 8831
                            'Fault 4796
2100:
                            ' Select tables 84 and 85 return the pick as a string only,
                            ' unformatted through MyUnformat, and the numeric ID is always 0. No
                            ' pick gives an empty string.
                            v_strItemID = IIf(MyUnformat(varSelect) = -1, vbNullString, varSelect)
2110:
                            v_lngItemID = 0
                        Else
2200:
                            ' Other tables give both forms through Val. For example, a pick of
                            ' "125" gives v_strItemID "125" and v_lngItemID 125, and -1 gives an
                            ' empty string and 0.
                            v_strItemID = IIf(Val(varSelect) = -1, vbNullString, varSelect)
2210:
                            v_lngItemID = IIf(Val(varSelect) = -1, 0, Val(varSelect))

                        End If
                    End If

3000:
                    ' Lets pending window messages be handled after the modal form closes, before
                    ' the caller carries on.
                    Application.DoEvents()
                End With
            End Using
        End If

        ' Reset after the dialog so the relaxed restriction set for the quick lookup does not
        ' outlast it.
        If v_lngTableNumber = -977 Then Program.SkipRestrictedToAssigned = False
4000:
        'PMCS 4435
        If ((IsNumeric(varSelect)) AndAlso (varSelect <> -1)) Or (Not IsNumeric(varSelect) AndAlso Not IsNothing(varSelect)) Or (v_lngTableNumber = -987) Or v_lngTableNumber = -977 Then

4100:
            'Timeslips Fault 6372

            Select Case v_strKeyword

                ' Write-back stage. It is entered for any real pick, meaning a number other than
                ' -1 or any non-numeric value that is not Nothing. It is always entered for tables
                ' -987 and -977, so for those callers a field can receive -1 when nothing was
                ' chosen. This keyword writes only for the -987 caller.
                Case "CMD_LINK_CONTACTBILLTO"
                    If v_lngTableNumber = -987 Then
                        r_objSW.Fields("BillToContactID").Value = varSelect
                        r_objSW.Fields("BillToContactID").Changed = True
                        ' A positive bill-to contact clears the bill-to associate. CMD_LINK_BILLTO
                        ' does the reverse, so at most one of the two stays set when a positive ID
                        ' is chosen.
                        If varSelect > 0 Then
                            r_objSW.Fields("BillToAssociateID").Value = 0
                            r_objSW.Fields("BillToAssociateID").Changed = True
                        End If
                    End If

                Case "CMD_LINK_CONTACT", "CMD_FIND_CONTACT"
                    '5/1/2012 STM 44362
                    If (v_lngTableNumber = 43 And UseContactLinkForInvoices) Then
                        ' blnSelectCheck is True only when an existing positive link is replaced
                        ' by a different one. For example, old 12 and new 40 gives True, while old
                        ' 0 and new 40 gives False, so a first assignment keeps the dependent
                        ' links.
                        blnSelectCheck = (r_objSW.Fields("LinkedContactID").Value <> varSelect And r_objSW.Fields("LinkedContactID").Value > 0)
                        r_objSW.Fields("LinkedContactID").Value = varSelect
                        r_objSW.Fields("LinkedContactID").Changed = True
                    ElseIf (v_lngTableNumber = 137) Then
                        '7/12/2017 STM 87642
                        blnSelectCheck = (r_objSW.Fields("RelationWith").Value <> varSelect And r_objSW.Fields("RelationWith").Value > 0)
                        r_objSW.Fields("RelationWith").Value = varSelect
                        r_objSW.Fields("RelationWith").Changed = True
                    Else
                        blnSelectCheck = (r_objSW.Fields("ContactID").Value <> varSelect And r_objSW.Fields("ContactID").Value > 0)
                        r_objSW.Fields("ContactID").Value = varSelect
                        r_objSW.Fields("ContactID").Changed = True
                    End If
                    ' When the contact changes on these activity-type tables, the associate,
                    ' document and billed-invoice links of the old contact are cleared. The
                    ' document link is left alone during QuickAdd.
                    If (v_lngTableNumber = G_con_intTableActivities Or v_lngTableNumber = 90 Or v_lngTableNumber = G_con_intTableActivityServices) And (blnSelectCheck) Then
                        'Clear the associate ID and change flag each time a change of contact is made.
                        r_objSW.Fields("AssociateID").Value = 0
                        r_objSW.Fields("AssociateID").Changed = True
                        'Fault 5646
                        'If the clear document is true then the task we are doing does all this processing
                        '2/8/2012 STM 57717
                        If Not QuickAdd Then
                            r_objSW.Fields("DocumentID").Value = 0
                            r_objSW.Fields("DocumentID").Changed = True
                        End If
                        'Fault 10033  Reset document link when changing contact
                        r_objSW.Fields("BilledInvoiceID").Value = 0
                        r_objSW.Fields("BilledInvoiceID").Changed = True
                    End If
                    '29/11/2013 STM 81062
                    If (blnSelectCheck) And v_lngTableNumber = G_con_intTableQuotes Then
                        r_objSW.Fields("BillToAssociateID").Value = 0
                        r_objSW.Fields("BillToAssociateID").Changed = True
                        r_objSW.Fields("ShipToAssociateID").Value = 0 'MR0000512
                        r_objSW.Fields("ShipToAssociateID").Changed = True
                        DefaultOrders(r_objSW, False, Nothing)
                    End If

                    '14/08/2017 STM 87487
                    If (blnSelectCheck) And v_lngTableNumber = 43 Then
                        r_objSW.Fields("ShipToAssociateID").Value = 0
                        r_objSW.Fields("ShipToAssociateID").Changed = True
                        DefaultOrders(r_objSW, False, Nothing)
                    End If

                    '7/6/2012 TT2591
                    If (blnSelectCheck) And v_lngTableNumber = G_con_intTablePayments Then
                        r_objSW.Fields("InvoiceID").Value = 0
                        r_objSW.Fields("InvoiceID").Changed = True
                    End If
                    '10/1/2014 STM 82087
                    If (blnSelectCheck) And v_lngTableNumber = 42 Then
                        r_objSW.Fields("BilledInvoiceID").Value = 0
                        r_objSW.Fields("BilledInvoiceID").Changed = True
                    End If
                    ' Projects clear the associate only when isWelleTra is False. Table 89 always
                    ' clears it on a contact change.
                    If (blnSelectCheck) And ((v_lngTableNumber = G_con_intTableProjects And isWelleTra = False) Or v_lngTableNumber = 89) Then
                        r_objSW.Fields("AssociateID").Value = 0
                        r_objSW.Fields("AssociateID").Changed = True
                    End If

                    '28/06/2005 STM 13270
                    If (blnSelectCheck) And v_lngTableNumber = 137 Then
                        r_objSW.Fields("RelationWithAssociate").Value = 0
                        r_objSW.Fields("RelationWithAssociate").Changed = True
                    End If


                Case "CMD_REFERREDBY"
                    r_objSW.Fields("ReferredByID").Value = varSelect
                    r_objSW.Fields("ReferredByID").Changed = True
5100:

                    'Added linking to invoices to change the invoice link
                Case "CMD_LINK_INVOICE"

                    'Fault 5960 & Fault 9057
                    '22/10/2014 STM 82219
                    Select Case v_lngTableNumber 'PS822255
                        '21.03.06 - Added Tasks
                        Case G_con_intTableActivities, G_con_intTableTasks, G_con_intTableActivityServices, 90
                            r_objSW.Fields("InvoiceID").Value = varSelect
                            r_objSW.Fields("InvoiceID").Changed = True
                        Case 43 'CR105231
                            'STM 82219
                        Case Else
                            r_objSW.Fields("BilledInvoiceID").Value = varSelect
                            r_objSW.Fields("BilledInvoiceID").Changed = True
                    End Select

                Case "CMD_LINK_PAIDTO"
                    'BUG 13505
                    blnSelectCheck = (r_objSW.Fields("EXPENSEPAIDTOID").Value <> varSelect And r_objSW.Fields("EXPENSEPAIDTOID").Value > 0)
                    r_objSW.Fields("EXPENSEPAIDTOID").Value = varSelect
                    r_objSW.Fields("EXPENSEPAIDTOID").Changed = True 'Fault 5035
                    'Fault 5035
                    If Len(Trim(r_objSW.Fields("EXPENSEPAIDTO").Value)) = 0 Then
                        m_strSQL = "SELECT DisplayName FROM Results_Contacts WHERE ContactID = " & varSelect
                        If Program.CommonDB.OpenArraySet(m_strSQL, arsSelectData) Then
                            If Not arsSelectData.IsEmptySet Then
                                r_objSW.Fields("EXPENSEPAIDTO").Value = arsSelectData.Fields("DisplayName").Value
                                r_objSW.Fields("EXPENSEPAIDTO").Changed = True 'Fault 5035
                            End If
                        End If
                    End If
                Case "CMD_LINK_SUPPLIER"
                    r_objSW.Fields("SupplierID").Value = varSelect
                    r_objSW.Fields("SupplierID").Changed = True
                Case "CMD_VENDORID_SEARCH"
                    r_objSW.Fields("POVendorID").Value = varSelect
                    r_objSW.Fields("POVendorID").Changed = True
                Case "CMD_LINK_ASSOCIATE"
                    If v_lngTableNumber = 137 Then
                        r_objSW.Fields("RelationWithAssociate").Value = varSelect
                        r_objSW.Fields("RelationWithAssociate").Changed = True
                    Else
                        r_objSW.Fields("AssociateID").Value = varSelect
                        r_objSW.Fields("AssociateID").Changed = True
                    End If
                Case "CMD_LINK_PROP_ASSOC"
                    r_objSW.Fields("ProprietorAssociateID").Value = varSelect
                    r_objSW.Fields("ProprietorAssociateID").Changed = True
                Case "CMD_FIN_BILLTO"
                    r_objSW.Fields("InvBillToAssociateID").Value = varSelect
                    r_objSW.Fields("InvBillToAssociateID").Changed = True
                Case "CMD_FIN_SHIPTO"
                    r_objSW.Fields("InvShipToAssociateID").Value = varSelect
                    r_objSW.Fields("InvShipToAssociateID").Changed = True
                Case "CMD_LINK_BILLTO"
                    r_objSW.Fields("BillToAssociateID").Value = varSelect
                    r_objSW.Fields("BillToAssociateID").Changed = True
                    ' A positive bill-to associate clears the bill-to contact, the reverse of
                    ' CMD_LINK_CONTACTBILLTO.
                    If varSelect > 0 Then
                        r_objSW.Fields("BillToContactID").Value = 0
                        r_objSW.Fields("BillToContactID").Changed = True
                    End If

                Case "CMD_LINK_SHIPTO"
                    ' When invoices link contacts directly on table 43, choosing a ship-to
                    ' associate clears LinkedContactID.
                    If v_lngTableNumber = 43 And UseContactLinkForInvoices Then
                        r_objSW.Fields("LinkedContactID").Value = 0
                        r_objSW.Fields("LinkedContactID").Changed = True
                    End If

                    '14/08/2017 STM 87487
                    r_objSW.Fields("ShipToAssociateID").Value = varSelect
                    r_objSW.Fields("ShipToAssociateID").Changed = True
6100:
                Case "CMD_LINK_PRODUCT", "CMD_LINK_BILLTO_PRODUCT"
                    r_objSW.Fields("ProductCode").Value = varSelect
                    r_objSW.Fields("ProductCode").Changed = True
                Case "CMD_LINK_ATTACHMENT"
                    r_objSW.Fields("DocumentID").Value = varSelect 'BUG 6284
                    r_objSW.Fields("DocumentID").Changed = True
                Case "CMDDOC_LOOKUP"
                    ' 4/13/2011 STM 72666
                    If varSelect > 0 Then
                        m_strSQL = "UPDATE Results_Documents SET ActivityID = " & CStr(r_objSW.Fields("ActivityID").Value) & " WHERE DocumentID = " & varSelect
                        Program.CommonDB.ExecuteSQL(m_strSQL)
                    End If

6200:

                Case "CMD_LINK_CATEGORY"
6210:
                    '28/01/2009 STM 63994
                    r_objSW.Fields("CategoryID").Value = varSelect
6220:
                    r_objSW.Fields("CategoryID").Changed = True

                    m_strSQL = "SELECT CategoryCode FROM Results_ContactCategories WHERE CategoryID = " & varSelect

6240:
                    ' The category code is copied from the chosen category and its field is
                    ' disabled. If the lookup fails or returns no row, the code field is left as
                    ' it was and stays enabled.
                    If Program.CommonDB.OpenArraySet(m_strSQL, arsSelectData) Then
                        If Not arsSelectData.IsEmptySet Then
                            r_objSW.Fields("CategoryCode").Enabled = False
                            r_objSW.Fields("CategoryCode").Value = arsSelectData.Fields("CategoryCode").Value
                            r_objSW.Fields("CategoryCode").Changed = True

                        End If
                    End If
7500:

                Case "CMD_LINK_SURVEYOR_CONTACT" 'Fault 5028
                    ' Unlike the main contact link, any difference counts as a change here,
                    ' including a first assignment from 0.
                    blnSelectCheck = r_objSW.Fields("SURVEYOR_CONTACTID").Value <> varSelect
                    r_objSW.Fields("SURVEYOR_CONTACTID").Value = varSelect
                    r_objSW.Fields("SURVEYOR_CONTACTID").Changed = True
                    ' A changed surveyor contact drops the old associate. A positive new contact
                    ' then gets a category record for this record's Code, and the Contacts field
                    ' is flagged as changed.
                    If blnSelectCheck Then
                        'Fault 5597
                        r_objSW.Fields("SURVEYOR_ASSOCIATEID").Value = 0
                        r_objSW.Fields("SURVEYOR_ASSOCIATEID").Changed = True
                        If r_objSW.Fields("SURVEYOR_CONTACTID").Value > 0 Then
                            AddContactCategoryRecord(r_objSW.Fields("SURVEYOR_CONTACTID").Value, r_objSW.Fields("Code").Value)
                            r_objSW.Fields("Contacts").Changed = True 'Fault 5366
                        End If
                    End If
                Case "CMD_LINK_TITLE_CONTACT"
                    ' Works the same way as the surveyor contact above, using the title contact
                    ' and title associate fields.
                    blnSelectCheck = r_objSW.Fields("TITLE_CONTACTID").Value <> varSelect
                    r_objSW.Fields("TITLE_CONTACTID").Value = varSelect
                    r_objSW.Fields("TITLE_CONTACTID").Changed = True 'BUG 6440
                    If blnSelectCheck Then 'Fault 5366
                        'Fault 5597
                        r_objSW.Fields("TITLE_ASSOCIATEID").Value = 0
                        r_objSW.Fields("TITLE_ASSOCIATEID").Changed = True
                        If r_objSW.Fields("TITLE_CONTACTID").Value > 0 Then
                            AddContactCategoryRecord(r_objSW.Fields("TITLE_CONTACTID").Value, r_objSW.Fields("Code").Value)
                            r_objSW.Fields("Contacts").Changed = True
                        End If
                    End If
                Case "CMD_LINK_CLIENT_CONTACT" 'Fault 5028
                    ' Works the same way as the surveyor contact above, using the client contact
                    ' and client associate fields.
                    blnSelectCheck = r_objSW.Fields("CLIENT_CONTACTID").Value <> varSelect
                    r_objSW.Fields("CLIENT_CONTACTID").Value = varSelect
                    r_objSW.Fields("CLIENT_CONTACTID").Changed = True
                    'Fault 5597
                    If blnSelectCheck Then 'Fault 5366
                        r_objSW.Fields("CLIENT_ASSOCIATEID").Value = 0
                        r_objSW.Fields("CLIENT_ASSOCIATEID").Changed = True
                        If r_objSW.Fields("CLIENT_CONTACTID").Value > 0 Then
                            AddContactCategoryRecord(r_objSW.Fields("CLIENT_CONTACTID").Value, r_objSW.Fields("Code").Value)
                            r_objSW.Fields("Contacts").Changed = True 'Fault 5366
                        End If
                    End If
                Case "CMD_LINK_SURVEYOR_ASSOCIATE"
                    r_objSW.Fields("SURVEYOR_ASSOCIATEID").Value = varSelect
                    r_objSW.Fields("SURVEYOR_ASSOCIATEID").Changed = True
                Case "CMD_LINK_TITLE_ASSOCIATE"
                    r_objSW.Fields("TITLE_ASSOCIATEID").Value = varSelect
                    r_objSW.Fields("TITLE_ASSOCIATEID").Changed = True
                Case "CMD_LINK_CLIENT_ASSOCIATE"
                    r_objSW.Fields("CLIENT_ASSOCIATEID").Value = varSelect
                    r_objSW.Fields("CLIENT_ASSOCIATEID").Changed = True
                Case "CMD_INVFORMID"
                    r_objSW.Fields("InvFormID").Value = varSelect
                    r_objSW.Fields("InvFormID").Changed = True 'Fault 5028
                Case "CMD_LINK_PROPRIETOR"
                    r_objSW.Fields("ProprietorID").Value = varSelect
                    r_objSW.Fields("ProprietorID").Changed = True
                Case "CMD_LINK_VENDOR"
                    r_objSW.Fields("VendorID").Value = varSelect
                    r_objSW.Fields("VendorID").Changed = True
                Case "CMD_LINK_REGISTRY"
                    'Fault 5027
                    r_objSW.Fields("RegistryID").Value = varSelect
                    r_objSW.Fields("RegistryID").Changed = True
                Case "CMD_LINK_ADDL_CONTACT" 'Fault 5028
                    r_objSW.Fields("AddlContactID").Value = varSelect
                    r_objSW.Fields("AddlContactID").Changed = True
                Case "CMD_LINK_PARENT_ACTIVITY"
                    r_objSW.Fields("Followup_ActivityID").Value = varSelect
                    r_objSW.Fields("Followup_ActivityID").Changed = True
                Case "CMD_LINK_ACTIVITY"
                    r_objSW.Fields("ActivityID").Value = varSelect
                    r_objSW.Fields("ActivityID").Changed = True
            End Select

        End If
        On Error GoTo 0
        Exit Sub

SelLink_Err:
        ' Reports the last numeric label reached through Erl(), plus the keyword, both table
        ' numbers and the current pick. Resume Next then continues after the failing statement.
        MsgBox("Error In SW SelLinkRec " & Erl() & " " & Err.Description & vbNewLine & "v_strKeyword [" & v_strKeyword & "] v_lngTableNumber " & CStr(v_lngTableNumber) & "  v_lngSelectTable " & CStr(v_lngSelectTable) & vbNewLine & "l_varKeyValue [" & varSelect & "]")  '(12/01/2012 T19958)
        Resume Next

    End Sub

End Module
