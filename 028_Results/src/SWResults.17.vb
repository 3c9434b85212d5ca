Imports System.IO
Imports Telerik.WinControls.UI
Imports Results.Integrations
Imports Results.Framework
Imports ResultsBusinessLogic
Imports System.Web
Imports Results.Framework.Forms
Imports Results.Framework.Plugins
Imports Newtonsoft.Json

Partial Module SWResults
    Public G_blnActivityTypeHasFocus As Boolean
    Public G_blnGetNewAssociateValuesFromContact As Boolean
    Public G_blnDefaultActivityType As Boolean
    '*****************************************
    ' SWBeforeNew
    ' DESC:
    '
    ' Called when a new record is being created.  The ScreenWizard
    ' is prepared to accept new field values.  This Subroutine can
    ' preload some fields with initial values.
    '
    ' NOTE: This routine is called once for each record that is being
    ' prepared for the currently active screen wizard.  This will happen
    ' any time that p.Basic_Open_Screen is called with XX_Action set to xx_action_new
    ' OR the screen code executes some form of SWNewRecord. Code within this routine
    ' should only change the values of Screen Wizard controls that are not bound to
    ' a field in the master file being edited unless there is a specific field that
    ' needs to be defaulted for all possible records.
    '*****************************************
    Public Sub SWBeforeNew(ByVal v_lngTableNumber As Integer,
                             ByRef r_objSW As TorviLin.clsSW,
                             ByVal v_blnReplicate As Boolean)

        ' In preview mode this hands the new record to the framework screen and throws, so none of
        ' the defaults below run. Keys are lowercased, so two field names that differ only by case
        ' make Dictionary.Add throw.
        If Program.Sys.Configuration.PreviewNewScreens = "Y" AndAlso ResultsFrameworkInterfaceControl.frameworkHasInterface(v_lngTableNumber) Then
            Dim dict As New Dictionary(Of String, Object)

            For Each f In r_objSW.Fields
                dict.Add(f.Name.ToLower, f.Value)
            Next

            ResultsFrameworkInterfaceControl.openScreen(Program._mainForm, v_lngTableNumber, Nothing, True, Newtonsoft.Json.JsonConvert.SerializeObject(dict), False)
            ' Throwing here ends the screen wizard for this record. Leaving it out would open the
            ' new record on both screens.
            Throw New KillScreenWizardException()
        End If

        Dim l_objContacts As CommonDBLayer.Arrayset = Nothing
        Dim l_objActivities As CommonDBLayer.Arrayset = Nothing
        Dim l_strSQL As String

        Dim l_datCurrentDate As Date

        ' This value is used once and then reset to 0, so the next new record does not pick it up.
        ' It is set before the table cases, which may still overwrite ContactID (for example on
        ' replication).
        If Program.ContactIDForAddingFromRENVAREL > 0 Then
            r_objSW.Fields("ContactID").Value = Program.ContactIDForAddingFromRENVAREL
            r_objSW.Fields("ContactID").Changed = True
            Program.ContactIDForAddingFromRENVAREL = 0
        End If

        ' Tables not listed here receive only the AddedOn/Addedby stamp below.
        Select Case v_lngTableNumber
            Case Program.G_con_intTableContacts, 130, 127, 1027
                ' Defaults for the contact screen wizard.
                '-- for data replication
                If v_blnReplicate Then
                    ' If screen wizard is opened for replication, reset contact id to 0 so it can be used to save with a new autonumber
                    ' Otherwise, taking old contactid from original contact record and the new contact will be replaced by original
                    ' contact record because contactid's values are the same.
                    r_objSW.Fields("ContactID").Value = 0
                    ' Every default in this routine is paired with Changed = True, and new ones
                    ' should be paired the same way.
                    r_objSW.Fields("ContactID").Changed = True
                    '-- set value of quickbooks fields to blank if user replicates
                    r_objSW.Fields("QBI_ListID").Value = " "
                    r_objSW.Fields("QBI_ListID").Changed = True
                    r_objSW.Fields("QBI_ImportBy").Value = " "
                    r_objSW.Fields("QBI_ImportBy").Changed = True
                    r_objSW.Fields("QBI_ImportOn").Value = l_datCurrentDate
                    r_objSW.Fields("QBI_ImportOn").Changed = True
                    r_objSW.Fields("QBI_ExportBy").Value = " "
                    r_objSW.Fields("QBI_ExportBy").Changed = True
                    r_objSW.Fields("QBI_ExportOn").Value = l_datCurrentDate
                    r_objSW.Fields("QBI_ExportOn").Changed = True
                Else
                    '- Insert term, tax and credit defaults (only default these for contacts)
                    r_objSW.Fields("InvTerm").Value = Program.Sys.Configuration.FinanceTerm
                    r_objSW.Fields("InvTerm").Changed = True
                    r_objSW.Fields("InvCreditLimit").Value = Program.Sys.Configuration.FinanceCreditLimit
                    r_objSW.Fields("InvCreditLimit").Changed = True
                    r_objSW.Fields("InvTaxRate").Value = Program.Sys.Configuration.FinanceTax
                    r_objSW.Fields("InvTaxRate").Changed = True
                End If

                ' Table 130 keeps its billing totals. Contacts and table 127 have them reset to 0
                ' both for new and for replicated records.
                If v_lngTableNumber <> 130 Then  'Not Project
                    r_objSW.Fields("INVYTDBILLED").Value = 0
                    r_objSW.Fields("INVYTDBILLED").Changed = True
                    r_objSW.Fields("INVHTDBILLED").Value = 0
                    r_objSW.Fields("INVHTDBILLED").Changed = True
                    r_objSW.Fields("INVYTDPAID").Value = 0
                    r_objSW.Fields("INVYTDPAID").Changed = True
                    r_objSW.Fields("INVHTDPAID").Value = 0
                    r_objSW.Fields("INVHTDPAID").Changed = True
                    r_objSW.Fields("INVBalanceDue").Value = 0
                    r_objSW.Fields("INVBalanceDue").Changed = True
                End If

                ' This runs for new and replicated records alike, and it uses a single space
                ' rather than an empty string.
                r_objSW.Fields("DisplayName").Value = " "
                ' Hack to clear DisplayName if it's populated with the DefaultDisplayName value
                ' from the sanctions check.  
                r_objSW.Fields("DisplayName").Changed = True

                If Program.Sys.Configuration.DefaultAssignedTo = "Y" Then
                    r_objSW.Fields("assignedto").Value = Program.Security.ProperUserID
                    r_objSW.Fields("assignedto").Changed = True
                End If

            Case Program.G_con_intTableContactAssociates
                '-- for data replication
                If v_blnReplicate Then
                    r_objSW.Fields("DisplayName").Value = " "
                    r_objSW.Fields("DisplayName").Changed = True
                    '-- set value of quickbooks fields to blank if user replicates
                    r_objSW.Fields("QBI_ListID").Value = " "
                    r_objSW.Fields("QBI_ListID").Changed = True
                    r_objSW.Fields("QBI_ImportBy").Value = " "
                    r_objSW.Fields("QBI_ImportBy").Changed = True
                    r_objSW.Fields("QBI_ImportOn").Value = l_datCurrentDate
                    r_objSW.Fields("QBI_ImportOn").Changed = True
                    r_objSW.Fields("QBI_ExportBy").Value = " "
                    r_objSW.Fields("QBI_ExportBy").Changed = True
                    r_objSW.Fields("QBI_ExportOn").Value = l_datCurrentDate
                    r_objSW.Fields("QBI_ExportOn").Changed = True
                End If

                If Not Program.isDORLEDEX Then
                    ' The contact can be edited only when none was preset, which means ContactID
                    ' is still 0.
                    r_objSW.Fields("CONTACTID").Enabled = (r_objSW.Fields("CONTACTID").Value = 0)
                    r_objSW.Fields("CONTACTID").Changed = True

                    r_objSW.Fields("Lbl_Contact_Info").Value = LookupLabelInfo("CONTACT", "NAME_ADDRESS", r_objSW.Fields("ContactID").Value)
                    r_objSW.Fields("Lbl_Contact_Info").Changed = True
                End If

                ' This is a module-level flag, so its value persists between calls.
                If G_blnGetNewAssociateValuesFromContact Then FillAssociateObjectFromContact(r_objSW)

            ' Both flags are set even on replication. Only the ActivityType defaults are skipped
            ' in that case, so the copied values remain.
            Case Program.G_con_intTableActivities, 131, 90, Program.G_con_intTableActivityServices
                'Activity or activity template screen wizard
                G_blnDefaultActivityType = True
                G_blnActivityTypeHasFocus = True
                'Default the ActivityType fields
                If Not v_blnReplicate Then
                    DefaultActivities(r_objSW, False, v_blnReplicate, v_lngTableNumber)
                End If
            Case Program.G_con_intTableDocuments
                BeforeNewDocument(v_lngTableNumber, r_objSW, v_blnReplicate)
            Case 43
                BeforeNewOrders(r_objSW, v_blnReplicate)
                ' BeforeNewOrders must run before DefaultOrders. The same order applies to sales
                ' and purchase orders below.
                DefaultOrders(r_objSW, False, Nothing)
            Case 45
                If v_blnReplicate Then
                    '-- set value of quickbooks fields to blank if user replicates
                    r_objSW.Fields("QBI_MATCH").Value = " "
                    r_objSW.Fields("QBI_MATCH").Changed = True
                    r_objSW.Fields("QBI_TXNLINEID").Value = " "
                    r_objSW.Fields("QBI_TXNLINEID").Changed = True
                End If
                ' Replication clears the accounting match fields first, and the detail defaults
                ' then apply to the copy.
                DefaultOrdersDetail(r_objSW, v_lngTableNumber)
            Case Program.G_con_intTableQuotes
                BeforeNewQuote(v_lngTableNumber, r_objSW, v_blnReplicate)
            Case 97
                DefaultQuotesDetail(r_objSW, v_lngTableNumber)
            Case 124
                BeforeNewSalesOrders(r_objSW, v_blnReplicate)
                DefaultSalesOrders(r_objSW, False, Nothing)
            Case 123
                If v_blnReplicate Then
                    '-- set value of quickbooks fields to blank if user replicates
                    r_objSW.Fields("QBI_MATCH").Value = " "
                    r_objSW.Fields("QBI_MATCH").Changed = True
                    r_objSW.Fields("QBI_TXNLINEID").Value = " "
                    r_objSW.Fields("QBI_TXNLINEID").Changed = True
                    '-- QTYINVOICED must changed to 0 when replicate
                    r_objSW.Fields("QTYINVOICED").Value = 0
                    r_objSW.Fields("QTYINVOICED").Changed = True
                End If
                DefaultSalesOrdersDetail(r_objSW, v_lngTableNumber)
            Case 126
                BeforeNewPurchaseOrders(r_objSW, v_blnReplicate)
                DefaultPurchaseOrders(r_objSW, False, Nothing)
            Case 125
                If v_blnReplicate Then
                    '-- set value of quickbooks fields to blank if user replicates
                    r_objSW.Fields("QBI_MATCH").Value = " "
                    r_objSW.Fields("QBI_MATCH").Changed = True
                    r_objSW.Fields("QBI_TXNLINEID").Value = " "
                    r_objSW.Fields("QBI_TXNLINEID").Changed = True
                    '-- QTYINVOICED must changed to 0 when replicate
                    r_objSW.Fields("QTYINVOICED").Value = 0
                    r_objSW.Fields("QTYINVOICED").Changed = True
                End If
                DefaultPurchaseOrdersDetail(r_objSW, v_lngTableNumber)
            ' After the detail defaults, ContactID is taken from the parent activity. If the
            ' activity has no row, ContactID is left as it is.
            Case 74
                DefaultOrdersDetail(r_objSW, v_lngTableNumber)
                ' Sets the ContactID field to the ContactID for the selected Activity
                l_strSQL = "SELECT ContactID FROM Results_Activities WHERE ActivityID = " & r_objSW.Fields("ActivityID").value
                If Program.CommonDB.OpenArraySet(l_strSQL, l_objContacts) Then
                    If Not l_objContacts.IsEmptySet() Then
                        r_objSW.Fields("ContactID").Value = NullZ(l_objContacts.Fields("ContactID").Value)
                        r_objSW.Fields("ContactID").Changed = True
                    End If
                End If
            Case Program.G_con_intTablePayments
                BeforeNewPayments(v_lngTableNumber, r_objSW, v_blnReplicate)
            Case Program.G_con_intTableProjects, 89
                BeforeNewProjectORSalesOpp(v_lngTableNumber, r_objSW, v_blnReplicate)
            Case 44
                BeforeNewProduct(v_lngTableNumber, r_objSW, v_blnReplicate)
            Case 2
                ' The user number is stored as text. Str adds a leading space for non-negative
                ' numbers, so Str(42) gives " 42" and Trim turns it into "42".
                r_objSW.Fields("Field1").Value = Trim(Str(NewSeqID(Program.CommonDB, "SecUsers", "UserNbr", "SeqNumbers", "UserNbr", True)))
                r_objSW.Fields("Field1").Changed = True
                '-- default security code
                l_strSQL = "SELECT Field1 FROM SecGroups WHERE Field2 = '" & ApostropheConvert(xx_crypt("Staff_Office")) & "'"
                If Program.CommonDB.OpenArraySet(l_strSQL, l_objContacts) Then
                    If Not l_objContacts.IsEmptySet() Then
                        r_objSW.Fields("Field9").Value = xx_uncrypt(l_objContacts.Fields("Field1").Value)
                        r_objSW.Fields("Field9").Changed = True
                    End If
                End If
            Case 1
                ' Unlike the user number above, the group ID is assigned as the number returned,
                ' not as trimmed text.
                r_objSW.Fields("Field1").Value = NewSeqID(Program.CommonDB, "SecGroups", "Field1", "SeqNumbers", "SecGroups", True)
                r_objSW.Fields("Field1").Changed = True
            Case 137 ' Screen Wizard for Contact Associates
                ' Table 137 first takes the contact from the associate. Only if both IDs are still
                ' 0 does it fall back to the project matching CategoryCode. If AssociateID is
                ' above 0 but has no row, neither lookup fills ContactID.
                If r_objSW.Fields("AssociateID").Value > 0 AndAlso r_objSW.Fields("ContactID").Value = 0 Then
                    l_strSQL =
                        "SELECT ContactID FROM Results_ContactAssociates WHERE AssociateID = " _
                        & r_objSW.Fields("AssociateID").Value
                    If Program.CommonDB.OpenArraySet(l_strSQL, l_objContacts) Then
                        If Not l_objContacts.IsEmptySet() Then
                            r_objSW.Fields("ContactID").Value = l_objContacts.Fields("ContactID").Value
                            r_objSW.Fields("ContactID").Changed = True
                        End If
                    End If
                End If
                ' This check must stay after the associate lookup, because that lookup may already
                ' have set ContactID.
                If r_objSW.Fields("AssociateID").Value = 0 AndAlso r_objSW.Fields("ContactID").Value = 0 Then
                    l_strSQL = "SELECT ContactID, AssociateID FROM Results_Projects WHERE CODE = " _
                        & SQLString(Trim(CStr(r_objSW.Fields("CategoryCode").Value)))

                    If Program.CommonDB.OpenArraySet(l_strSQL, l_objContacts) Then
                        If Not l_objContacts.IsEmptySet() Then
                            r_objSW.Fields("ContactID").Value = l_objContacts.Fields("ContactID").Value
                            r_objSW.Fields("ContactID").Changed = True
                            r_objSW.Fields("AssociateID").Value = l_objContacts.Fields("AssociateID").Value
                            r_objSW.Fields("AssociateID").Changed = True
                        End If
                    End If
                End If
        End Select

        ' This stamp runs for every table after the cases above, copies included, so a replicated
        ' record gets the current user and time. A table with only one of the two fields gets
        ' neither.
        If r_objSW.Fields.Contains("AddedOn") AndAlso r_objSW.Fields.Contains("Addedby") Then
            r_objSW.Fields("AddedOn").Value = Now
            r_objSW.Fields("AddedOn").Changed = True

            r_objSW.Fields("Addedby").Value = Program.Security.ProperUserID
            r_objSW.Fields("Addedby").Changed = True
        End If

    End Sub


End Module
