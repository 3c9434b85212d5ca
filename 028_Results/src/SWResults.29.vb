' Opens a linked record for adding or editing on behalf of a parent record, r_objSW, then writes
' the chosen record's key back into the matching parent field. If PreviewNewScreens is "Y" and the
' select table has a framework interface, it opens an HTML screen through
' ResultsFrameworkInterfaceControl; otherwise it shows an SWMainForm modally, giving it either a
' where clause for an existing record or default values for a new one. Both paths first check the
' parent's key field for the keyword, and set v_blnExitSub to cancel when that check fails or
' nothing is returned. Both paths fill v_varSysRowID, which the final Select Case maps into the
' parent's fields and marks Changed. Only the form path installs the PROC_ERR handler, and its
' numbered labels feed the error message.
Option Explicit On

Imports CommonDBLayer

Partial Module SWResults


    ''' <summary>
    ''' v_strKeyword picks the action and which parent fields are read and written. v_lngSelectTable
    ''' picks the screen or form table, and v_strLookupTable prefixes the column names in the where
    ''' clause. v_lngTableNumber is read only in the CMD_ADD_CONTACT write-back, where it is
    ''' compared with 43. r_objSW is ByRef because its field values and Changed flags are updated in
    ''' place; v_lngSelectTable is ByVal, so the reassignment under CMD_EDIT_PROJECT stays local.
    ''' </summary>
    Public Sub AddEditLinkedRecord(v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, v_lngSelectTable As Integer, v_strKeyword As String, v_strLookupTable As String)

        '  POSSIBLE TO NOT SELECT RECORD FOR EDIT (IF NO RECORD LINKED)
        Dim v_blnExitSub As Boolean

        '  IF NOT SEARCHABLE GRID, PRE-SPECIFY THE QUERY HERE
        Dim v_strWhereClause As String = ""
        ' Used only by CMD_EDIT_PROJECT, which queries IsOpportunity for the project code.
        Dim v_strPGSQLStr As String

        Dim v_blnNoValueReturn As Boolean = True
        Dim v_varRowId As Object = -1
        Dim v_blnLibNeeded As Boolean = False

        ' Filled by OpenArraySet under CMD_EDIT_PROJECT; it stays Nothing on every other keyword.
        Dim v_rsTemp As Arrayset = Nothing

        ' Holds the form's SelectedRecord, which is used only to decide whether the user
        ' cancelled.
        Dim v_varSelectedRecord As Object
        ' The key of the record that was opened or created, returned by either path; the final
        ' Select Case writes it into the parent.
        Dim v_varSysRowID As Object = Nothing

        Dim v_objDefFields As TorviLin.DefFields
        Dim v_blnUserSpecified As Boolean

        ' Both conditions must hold for the framework screen. If only the preview flag is "Y",
        ' control falls to the form path, where CMD_EDIT_PROJECT still checks the flag itself.
        If Program.Sys.Configuration.PreviewNewScreens = "Y" AndAlso ResultsFrameworkInterfaceControl.frameworkHasInterface(v_lngSelectTable) Then
            ' topLevelEntityId takes a key string for the edit keywords. activeEntityId takes an
            ' anonymous object of parent values for the add keywords. Whichever is not set stays
            ' Nothing.
            Dim topLevelEntityId = Nothing
            Dim activeEntityId = Nothing
            Dim screenName As String = ResultsFrameworkInterfaceControl._frameworkInterfaces(v_lngSelectTable)
            ' Keywords not listed here, such as the CMD_OPEN_TITLE_* or CMD_EDIT_PROPRIETOR
            ' keywords, pass no ids, so their screen opens in the same mode as an add.
            Select Case v_strKeyword
                ' Nothing is validated or set, so both ids stay Nothing and the screen opens with
                ' no existing record.
                Case "CMD_ADD_CONTACT"
                    'already handled by previous call to this fn in parent screen
                Case "CMD_EDIT_CONTACT", "CMD_OPEN_LINKED_CONTACT"
                    v_blnUserSpecified = True
                    ' A zero key means no record is linked. For example, ContactID 0 shows the
                    ' message and sets v_blnExitSub, so no screen opens and no parent field is
                    ' written.
                    If r_objSW.Fields("ContactID").Value = 0 Then
                        MsgBox("A Contact Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                        v_blnExitSub = True
                    Else
                        ' The key goes to openScreen as a string; for example, ContactID 1542
                        ' becomes "1542".
                        topLevelEntityId = CStr(r_objSW.Fields("ContactID").Value)
                    End If
                Case "CMD_ADD_ASSOCIATE"
                    If r_objSW.Fields("ContactID").Value = 0 Then
                        MsgBox("A Contact Record has not been specified.  An Associate record cannot be added until a Contact Record has been specified.", MsgBoxStyle.OkOnly, "Record not specified.")
                        v_blnExitSub = True
                    Else
                        ' An associate can only be added under an existing contact, so the
                        ' parent's ContactID is passed as context for the new record.
                        activeEntityId = New With {
                            .ContactID = r_objSW.Fields("ContactID").Value
                        }
                    End If
                Case "CMD_EDIT_ASSOCIATE"
                    v_blnUserSpecified = True
                    If r_objSW.Fields("AssociateID").Value = 0 Then
                        MsgBox("An Associate Contact Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                        v_blnExitSub = True
                    Else
                        topLevelEntityId = CStr(r_objSW.Fields("AssociateID").Value)
                    End If
                Case "CMD_ADD_PROP_ASSOC"
                    If r_objSW.Fields("ProprietorID").Value = 0 Then
                        MsgBox("A Proprietor Record has not been specified.  A Proprietor Associate record cannot be added until a Proprietor Record has been specified.", MsgBoxStyle.OkOnly, "Record not specified.")
                        v_blnExitSub = True
                    Else
                        v_objDefFields = New TorviLin.DefFields
                        ' The proprietor's key is passed under the name ContactID, the same way
                        ' the form path defaults CONTACTID from ProprietorID.
                        activeEntityId = New With {
                            .ContactID = r_objSW.Fields("ProprietorID").Value
                        }
                    End If
                Case "CMD_EDIT_PROP_ASSOC"
                    v_blnUserSpecified = True
                    If r_objSW.Fields("ProprietorAssociateID").Value = 0 Then
                        MsgBox("An Associate Contact Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                        v_blnExitSub = True
                    Else
                        topLevelEntityId = CStr(r_objSW.Fields("ProprietorAssociateID").Value)
                    End If
                Case "CMD_ADD_ATTACHMENT"
                    If r_objSW.Fields("ContactID").Value = 0 Then
                        MsgBox("A Contact Record has not been specified.  A Document / Attachment record cannot be added until a Contact Record has been specified.", MsgBoxStyle.OkOnly, "Record not specified.")
                        v_blnExitSub = True
                    Else
                        activeEntityId = New With {
                            .ContactID = r_objSW.Fields("ContactID").Value,
                            .CategoryCode = r_objSW.Fields("CategoryCode").Value
                        }
                    End If
                Case "CMD_EDIT_ATTACHMENT"
                    v_blnUserSpecified = True
                    If r_objSW.Fields("DocumentID").Value = 0 Then
                        MsgBox("A Document / Attachment has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                        v_blnExitSub = True
                    Else
                        topLevelEntityId = CStr(r_objSW.Fields("DocumentID").Value)
                    End If
                ' Unlike the associate and attachment adds, this does not check ContactID, so a
                ' zero value is passed through as it is.
                Case "CMD_ADD_PROJECT"
                    activeEntityId = New With {
                        .ContactID = r_objSW.Fields("ContactID").Value
                    }
                Case "CMD_EDIT_PROJECT"
                    ' Projects are keyed by a text code rather than a number, so an empty check on
                    ' the trimmed string replaces the zero test, and the trimmed code is what gets
                    ' passed.
                    If Len(Trim(r_objSW.Fields("CategoryCode").Value)) = 0 Then
                        MsgBox("A record has not been specified -- select or create one first.  Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                        v_blnExitSub = True
                    Else
                        topLevelEntityId = Trim(r_objSW.Fields("CategoryCode").Value)
                    End If
                Case "CMD_ADD_ACTIVITY"
                    ' The new activity receives the parent's contact, category and document values
                    ' together, and none of them is checked for zero or blank.
                    activeEntityId = New With {
                        .ContactID = r_objSW.Fields("ContactID").Value,
                        .CategoryCode = r_objSW.Fields("CategoryCode").Value,
                        .DocumentID = r_objSW.Fields("DocumentID").Value
                    }
                Case "CMD_EDIT_ACTIVITY"
                    If r_objSW.Fields("ActivityID").Value = 0 Then
                        MsgBox("An Activity Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                        v_blnExitSub = True
                    Else
                        topLevelEntityId = CStr(r_objSW.Fields("ActivityID").Value)
                    End If
            End Select

            ' topLevelEntityId Is Nothing tells openScreen whether there is an existing record. It
            ' is True for every add keyword and for any unlisted keyword.
            If Not v_blnExitSub Then
                Dim mainForm As MainForm = Program._mainForm
                Dim openScreenResponse As FrameworkDisplay = ResultsFrameworkInterfaceControl.openScreen(mainForm, screenName & ".html", topLevelEntityId, topLevelEntityId Is Nothing, activeEntityId, True)

                ' Len(Trim(...)) is 0 both for an empty or all-blank key and for Nothing, so in
                ' each of those cases the write-back is skipped.
                v_varSysRowID = openScreenResponse.primaryKey
                v_blnExitSub = (Len(Trim(v_varSysRowID)) = 0)
            End If

        Else

            ' The handler is installed only on this path. Errors raised in the framework path
            ' above are not routed to PROC_ERR.
            On Error GoTo PROC_ERR

10000:      v_blnLibNeeded = False

10200:      Using v_frmSW As SWMainForm = New SWMainForm()

10300:          With v_frmSW
                    ' The Using block disposes the form on every exit, including the early Return
                    ' statements inside the Select Case. The form shares the program's existing
                    ' database connections.
                    .CommonDB = Program.CommonDB
                    .RefCommonDB = Program.RefCommonDB

                    .FormOnly = True


10400:              Select Case v_strKeyword

                        ' No parent field is checked here, because a new contact needs no existing
                        ' link.
                        Case "CMD_ADD_CONTACT"
                            '  USUALLY SET THIS FLAG TO AVOID SELECTION SCREEN POP-UP
                            .Default2New = True
10500:

                        Case "CMD_EDIT_CONTACT", "CMD_OPEN_LINKED_CONTACT"
                            v_blnUserSpecified = True
                            ' A zero key cancels. Otherwise the form is limited to the linked row;
                            ' for example, lookup table T with ContactID 1542 gives "T.ContactID =
                            ' 1542".
                            If r_objSW.Fields("ContactID").Value = 0 Then
10520:                          MsgBox("A Contact Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
10540:                          v_strWhereClause = v_strLookupTable & ".ContactID = " & CStr(r_objSW.Fields("ContactID").Value)
                            End If

                        Case "CMD_ADD_ASSOCIATE"
                            ' A new associate needs a parent contact. NewDefaults pre-fills
                            ' CONTACTID on the new record, and Default2New sends the form straight
                            ' to a new record.
                            If r_objSW.Fields("ContactID").Value = 0 Then
                                MsgBox("A Contact Record has not been specified.  An Associate record cannot be added until a Contact Record has been specified.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                .Default2New = True
                                v_objDefFields = New TorviLin.DefFields
                                v_objDefFields.Add("CONTACTID", r_objSW.Fields("ContactID").Value, "")
                                v_frmSW.NewDefaults = v_objDefFields
                            End If
                        Case "CMD_EDIT_ASSOCIATE"
                            v_blnUserSpecified = True
                            If r_objSW.Fields("AssociateID").Value = 0 Then
                                MsgBox("An Associate Contact Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                v_strWhereClause = v_strLookupTable & ".AssociateID = " & CStr(r_objSW.Fields("AssociateID").Value)
                            End If
                        Case "CMD_ADD_PROP_ASSOC"
                            ' The proprietor key is stored under the CONTACTID default, matching
                            ' how associates link to contacts.
                            If r_objSW.Fields("ProprietorID").Value = 0 Then
                                MsgBox("A Proprietor Record has not been specified.  A Proprietor Associate record cannot be added until a Proprietor Record has been specified.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                .Default2New = True
                                v_objDefFields = New TorviLin.DefFields
                                v_objDefFields.Add("CONTACTID", r_objSW.Fields("ProprietorID").Value, "")
                                v_frmSW.NewDefaults = v_objDefFields
                            End If
                        Case "CMD_EDIT_PROP_ASSOC"
                            v_blnUserSpecified = True
                            If r_objSW.Fields("ProprietorAssociateID").Value = 0 Then
                                MsgBox("An Associate Contact Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                ' The filter column is AssociateID, but its value comes from the
                                ' parent's ProprietorAssociateID field.
                                v_strWhereClause = v_strLookupTable & ".AssociateID = " & CStr(r_objSW.Fields("ProprietorAssociateID").Value)
                            End If

                        Case "CMD_ADD_ATTACHMENT"
                            If r_objSW.Fields("ContactID").Value = 0 Then
                                MsgBox("A Contact Record has not been specified.  A Document / Attachment record cannot be added until a Contact Record has been specified.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                ' The new attachment is pre-filled with both the parent contact
                                ' and the category code.
                                .Default2New = True
                                v_objDefFields = New TorviLin.DefFields
                                v_objDefFields.Add("CONTACTID", r_objSW.Fields("ContactID").Value, "")
                                v_objDefFields.Add("CATEGORYCODE", r_objSW.Fields("CategoryCode").Value, "")
                                .NewDefaults = v_objDefFields
                            End If

                        Case "CMD_EDIT_ATTACHMENT"
                            v_blnUserSpecified = True
                            If r_objSW.Fields("DocumentID").Value = 0 Then
                                MsgBox("A Document / Attachment has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                v_strWhereClause = v_strLookupTable & ".DocumentID = " & CStr(r_objSW.Fields("DocumentID").Value)
                            End If

                        Case "CMD_ADD_PROJECT"
                            ' No zero check is made on ContactID, so a new project may start with
                            ' a zero contact default.
                            .Default2New = True
                            v_objDefFields = New TorviLin.DefFields
                            v_objDefFields.Add("CONTACTID", r_objSW.Fields("ContactID").Value, "")
                            .NewDefaults = v_objDefFields

                        Case "CMD_EDIT_PROJECT"
                            If Len(Trim(r_objSW.Fields("CategoryCode").Value)) = 0 Then
                                MsgBox("A record has not been specified -- select or create one first.  Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                ' This is reached only when the project table has no framework
                                ' interface. With the preview flag on, it opens the fixed
                                ' "sales-opp.html" screen for the trimmed code and returns at
                                ' once, so nothing is written back to the parent.
                                If Program.Sys.Configuration.PreviewNewScreens = "Y" Then
                                    Dim mainForm As MainForm = Program._mainForm
                                    ResultsFrameworkInterfaceControl.openScreen(mainForm, "sales-opp.html", Trim(r_objSW.Fields("CategoryCode").Value), False, Nothing, False)
                                    Return
                                End If
                                ' The code is a string key, so it is passed through SQLString
                                ' rather than concatenated as a number like the ID filters.
                                v_strWhereClause = v_strLookupTable & ".Code = " & WinAPIUtilities.SQLString(Trim(r_objSW.Fields("CategoryCode").Value))

                                v_strPGSQLStr = "SELECT IsOpportunity FROM Results_Projects WHERE Code = " & WinAPIUtilities.SQLString(Trim(r_objSW.Fields("CategoryCode").Value))
                                ' The project's IsOpportunity flag picks the table that the form
                                ' and the later cancel test use: "Y" gives 89, and anything else
                                ' gives G_con_intTableProjects. If the query fails or finds no
                                ' row, v_lngSelectTable keeps the value passed in.
                                If Program.CommonDB.OpenArraySet(v_strPGSQLStr, v_rsTemp) Then
                                    If Not v_rsTemp.IsEmptySet Then
                                        If v_rsTemp.Fields("IsOpportunity").Value = "Y" Then
                                            v_lngSelectTable = 89
                                        Else
                                            v_lngSelectTable = Program.G_con_intTableProjects
                                        End If
                                    End If
                                End If

                            End If


                        Case "CMD_ADD_ACTIVITY"
                            ' The new activity is pre-filled with the parent's contact, category
                            ' and document values.
                            .Default2New = True
                            v_objDefFields = New TorviLin.DefFields
                            v_objDefFields.Add("CONTACTID", r_objSW.Fields("ContactID").Value, "")
                            v_objDefFields.Add("CategoryCode", r_objSW.Fields("CategoryCode").Value, "")
                            v_objDefFields.Add("DocumentID", r_objSW.Fields("DocumentID").Value, "")
                            .NewDefaults = v_objDefFields

                        Case "CMD_EDIT_ACTIVITY"
                            ' This edit reads ActivityID directly, so an activity linked to the
                            ' parent opens without a selection step.
                            If r_objSW.Fields("ActivityID").Value = 0 Then
                                MsgBox("An Activity Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                v_strWhereClause = v_strLookupTable & ".ActivityID = " & CStr(r_objSW.Fields("ActivityID").Value)
                            End If


                        Case "CMD_OPEN_SURVEYOr_CONTACT"
                            ' These open keywords test > 0, so a negative value is also treated as
                            ' unlinked. They Return at once instead of setting v_blnExitSub, and
                            ' the Using block still disposes the form.
                            If r_objSW.Fields("SURVEYOr_CONTACTID").Value > 0 Then
                                v_strWhereClause = v_strLookupTable & ".ContactID = " & CStr(r_objSW.Fields("SURVEYOr_CONTACTID").Value)
                            Else
                                MsgBox("No Record specified -- you will need to Link a Contact record first.", MsgBoxStyle.Exclamation, "No Contact Record to Open")
                                Return
                            End If

                        Case "CMD_OPEN_SURVEYOr_ASSOCIATE"
                            ' The associate variants filter on the lookup table's AssociateID
                            ' column, while the contact variants filter on ContactID.
                            If r_objSW.Fields("SURVEYOr_ASSOCIATEID").Value > 0 Then
                                v_strWhereClause = v_strLookupTable & ".AssociateID = " & CStr(r_objSW.Fields("SURVEYOr_ASSOCIATEID").Value)
                            Else
                                MsgBox("No Record specified -- you will need to Link an Associate record first.", MsgBoxStyle.Exclamation, "No Associate Record to Open")
                                Return
                            End If

                        Case "CMD_OPEN_TITLE_CONTACT"
                            If r_objSW.Fields("TITLE_CONTACTID").Value > 0 Then
                                v_strWhereClause = v_strLookupTable & ".ContactID = " & CStr(r_objSW.Fields("TITLE_CONTACTID").Value)
                            Else
                                MsgBox("No Record specified -- you will need to Link a Contact record first.", MsgBoxStyle.Exclamation, "No Contact Record to Open")
                                Return
                            End If

                        Case "CMD_OPEN_TITLE_ASSOCIATE"
                            If r_objSW.Fields("TITLE_ASSOCIATEID").Value > 0 Then
                                v_strWhereClause = v_strLookupTable & ".AssociateID = " & CStr(r_objSW.Fields("TITLE_ASSOCIATEID").Value)
                            Else
                                MsgBox("No Record specified -- you will need to Link an Associate record first.", MsgBoxStyle.Exclamation, "No Associate Record to Open")
                                Return
                            End If

                        Case "CMD_OPEN_CLIENT_CONTACT"
                            If r_objSW.Fields("CLIENT_CONTACTID").Value > 0 Then
                                v_strWhereClause = v_strLookupTable & ".ContactID = " & CStr(r_objSW.Fields("CLIENT_CONTACTID").Value)
                            Else
                                MsgBox("No Record specified -- you will need to Link a Contact record first.", MsgBoxStyle.Exclamation, "No Contact Record to Open")
                                Return
                            End If

                        Case "CMD_OPEN_CLIENT_ASSOCIATE"
                            If r_objSW.Fields("CLIENT_ASSOCIATEID").Value > 0 Then
                                v_strWhereClause = v_strLookupTable & ".AssociateID = " & CStr(r_objSW.Fields("CLIENT_ASSOCIATEID").Value)
                            Else
                                MsgBox("No Record specified -- you will need to Link an Associate record first.", MsgBoxStyle.Exclamation, "No Associate Record to Open")
                                Return
                            End If

                        ' None of these adds reads a parent field first; the new key is converted
                        ' and written back in the final Select Case.
                        Case "CMD_ADD_PROPRIETOR", "CMD_ADD_VENDOR", "CMD_ADD_REGISTRY", "CMD_ADD_ADDL_CONTACT"
                            '  USUALLY SET THIS FLAG TO AVOID SELECTION SCREEN POP-UP
                            .Default2New = True

                        Case "CMD_EDIT_PROPRIETOR"
                            ' Proprietor, vendor, registry and additional contact edits all filter
                            ' on the lookup table's ContactID column, each taking its value from
                            ' its own parent field.
                            If r_objSW.Fields("ProprietorID").Value = 0 Then
                                MsgBox("A Proprietor Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                v_strWhereClause = v_strLookupTable & ".ContactID = " & CStr(r_objSW.Fields("ProprietorID").Value)
                            End If

                        Case "CMD_EDIT_VENDOR"
                            If r_objSW.Fields("VendorID").Value = 0 Then
                                MsgBox("A Vendor Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                v_strWhereClause = v_strLookupTable & ".ContactID = " & CStr(r_objSW.Fields("VendorID").Value)
                            End If

                        Case "CMD_EDIT_REGISTRY"
                            If r_objSW.Fields("RegistryID").Value = 0 Then
                                MsgBox("A Registry Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                v_strWhereClause = v_strLookupTable & ".ContactID = " & CStr(r_objSW.Fields("RegistryID").Value)
                            End If
                        Case "CMD_EDIT_ADDL_CONTACT"
                            If r_objSW.Fields("AddlContactID").Value = 0 Then
                                MsgBox("A Add'l Contact Record has not been specified -- Edit request has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                v_strWhereClause = v_strLookupTable & ".ContactID = " & CStr(r_objSW.Fields("AddlContactID").Value)
                            End If
                        Case "CMD_OPEN_LINKED_PO"
                            ' The same zero test as the edits applies, but the filter uses the
                            ' PurchaseOrderID column, and this keyword has no write-back case
                            ' afterwards.
                            If r_objSW.Fields("PurchaseOrderID").Value = 0 Then
                                MsgBox("A Purchase Order Number has not been specified -- The request to Open the corresponding Purchase Order has been cancelled.", MsgBoxStyle.OkOnly, "Record not specified.")
                                v_blnExitSub = True
                            Else
                                v_strWhereClause = v_strLookupTable & ".PurchaseOrderID = " & CStr(r_objSW.Fields("PurchaseOrderID").Value)
                            End If
                    End Select

11000:              If Not v_blnExitSub Then
                        'table number passed in is not recorded in our temp tables
                        .TableNumber = SwapTableNumbers(v_lngSelectTable)
                        ' The order matters: TableNumber and WhereClause must be set before Init.
                        ' The where clause stays empty for the add keywords and for unmatched
                        ' keywords. ShowDialog blocks until the form closes, and only then are
                        ' SysRowID and SelectedRecord read.
                        .WhereClause = v_strWhereClause
11100:                  .Init()

11200:                  .ShowDialog()
11300:                  v_varSysRowID = .SysRowID
11400:                  v_varSelectedRecord = .SelectedRecord

11500:                  If v_lngSelectTable = Program.G_con_intTableProjects Or v_lngSelectTable = 71 Then
                            ' For the project table and table 71, Val is applied first, so a text
                            ' "-1" and a numeric -1 both count as a cancel. The other tables
                            ' compare the value directly. In either branch, a Nothing selection
                            ' also cancels.
                            v_blnExitSub = (Val(v_varSelectedRecord) = -1) Or (v_varSelectedRecord = Nothing)
                        Else
                            v_blnExitSub = (v_varSelectedRecord = -1) Or (v_varSelectedRecord = Nothing)
                        End If
11600:
                    End If
                End With
            End Using
        End If

11700:  If v_blnExitSub Then Return

12000:  Select Case v_strKeyword
            ' This write-back is shared by both paths and runs only when nothing above cancelled.
            ' The edit keywords have no case here, so an edit changes no parent field. The
            ' contact-type keywords convert the returned row id with GetContactIDFromRowID; the
            ' associate, attachment, activity and project keys are stored as returned.
            Case "CMD_ADD_CONTACT"
                v_varSysRowID = GetContactIDFromRowID(Val(v_varSysRowID))

                ' And evaluates all three tests. For example, with table 43, a parent ContactID of
                ' 7 and UseContactLinkForInvoices on, the new id goes to LinkedContactID and
                ' ContactID stays 7. With ContactID 0, ContactID itself is overwritten.
                If v_lngTableNumber = 43 And r_objSW.Fields("ContactID").Value > 0 And Program.UseContactLinkForInvoices Then
                    r_objSW.Fields("LinkedContactID").Value = v_varSysRowID
                    r_objSW.Fields("LinkedContactID").Changed = True
                Else
                    r_objSW.Fields("ContactID").Value = v_varSysRowID
                    r_objSW.Fields("ContactID").Changed = True
                End If

            Case "CMD_ADD_PROP_ASSOC"
                ' These adds store v_varSysRowID without conversion. Here Changed is set before
                ' Value, the reverse of the contact cases; both end in the same state.
                r_objSW.Fields("ProprietorAssociateID").Changed = True
                r_objSW.Fields("ProprietorAssociateID").Value = v_varSysRowID

            Case "CMD_ADD_ASSOCIATE"
                r_objSW.Fields("AssociateID").Changed = True
                r_objSW.Fields("AssociateID").Value = v_varSysRowID

            Case "CMD_ADD_ATTACHMENT"
                r_objSW.Fields("DocumentID").Changed = True
                r_objSW.Fields("DocumentID").Value = v_varSysRowID

            Case "CMD_ADD_ACTIVITY"
                r_objSW.Fields("ActivityID").Changed = True
                r_objSW.Fields("ActivityID").Value = v_varSysRowID


            Case "CMD_ADD_PROJECT" 'EditCategory - TYPE ALSO BECOMES CODE
                ' The returned key is a project code rather than a numeric id, and it is stored
                ' into CategoryCode as is.
                r_objSW.Fields("CategoryCode").Changed = True
                r_objSW.Fields("CategoryCode").Value = v_varSysRowID

            Case "CMD_OPEN_SURVEYOr_CONTACT"
                ' The id is converted before the compare so that both sides are contact IDs.
                ' Changed is set in every case, but the value is replaced only if it is non-blank
                ' and different; for example, a returned 1542 over a stored 1542 leaves the value
                ' as it is but still flags it Changed.
                v_varSysRowID = GetContactIDFromRowID(Val(v_varSysRowID))
                r_objSW.Fields("SURVEYOr_CONTACTID").Changed = True
                If Len(Trim(v_varSysRowID)) > 0 And Trim(v_varSysRowID) <> Trim(r_objSW.Fields("SURVEYOr_CONTACTID").Value) Then
                    r_objSW.Fields("SURVEYOr_CONTACTID").Value = v_varSysRowID
                End If


            Case "CMD_OPEN_SURVEYOr_ASSOCIATE"
                ' Associate keys are compared without conversion, unlike the contact variants, but
                ' follow the same non-blank and differs rule.
                r_objSW.Fields("SURVEYOr_ASSOCIATEID").Changed = True
                If Len(Trim(v_varSysRowID)) > 0 And Trim(v_varSysRowID) <> Trim(r_objSW.Fields("SURVEYOr_ASSOCIATEID").Value) Then
                    r_objSW.Fields("SURVEYOr_ASSOCIATEID").Value = v_varSysRowID
                End If

            Case "CMD_OPEN_TITLE_CONTACT"
                ' Same rule as the surveyor contact: convert, always flag Changed, and replace
                ' only a non-blank value that differs.
                v_varSysRowID = GetContactIDFromRowID(Val(v_varSysRowID))
                r_objSW.Fields("TITLE_CONTACTID").Changed = True
                If Len(Trim(v_varSysRowID)) > 0 And Trim(v_varSysRowID) <> Trim(r_objSW.Fields("TITLE_CONTACTID").Value) Then
                    r_objSW.Fields("TITLE_CONTACTID").Value = v_varSysRowID
                End If

            Case "CMD_OPEN_TITLE_ASSOCIATE"
                r_objSW.Fields("TITLE_ASSOCIATEID").Changed = True
                If Len(Trim(v_varSysRowID)) > 0 And Trim(v_varSysRowID) <> Trim(r_objSW.Fields("TITLE_ASSOCIATEID").Value) Then
                    r_objSW.Fields("TITLE_ASSOCIATEID").Value = v_varSysRowID
                End If


            Case "CMD_OPEN_CLIENT_CONTACT"
                ' Same convert-then-compare rule as the other contact links, applied to
                ' CLIENT_CONTACTID.
                v_varSysRowID = GetContactIDFromRowID(Val(v_varSysRowID))
                r_objSW.Fields("CLIENT_CONTACTID").Changed = True
                If Len(Trim(v_varSysRowID)) > 0 And Trim(v_varSysRowID) <> Trim(r_objSW.Fields("CLIENT_CONTACTID").Value) Then
                    r_objSW.Fields("CLIENT_CONTACTID").Value = v_varSysRowID
                End If


            Case "CMD_OPEN_CLIENT_ASSOCIATE"
                ' Same unconverted compare as the other associate links, applied to
                ' CLIENT_ASSOCIATEID.
                r_objSW.Fields("CLIENT_ASSOCIATEID").Changed = True
                If Len(Trim(v_varSysRowID)) > 0 And Trim(v_varSysRowID) <> Trim(r_objSW.Fields("CLIENT_ASSOCIATEID").Value) Then
                    r_objSW.Fields("CLIENT_ASSOCIATEID").Value = v_varSysRowID
                End If


            Case "CMD_ADD_PROPRIETOR"
                '  UPDATE PARENT'S PROPRIETOR FIELD
                r_objSW.Fields("ProprietorID").Value = GetContactIDFromRowID(Val(v_varSysRowID))
                ' Unlike the open keywords, there is no blank or equality check; the converted id
                ' is always written and flagged.
                r_objSW.Fields("ProprietorID").Changed = True

            Case "CMD_ADD_VENDOR"
                '  UPDATE PARENT'S VENDOR FIELD
                r_objSW.Fields("VendorID").Value = GetContactIDFromRowID(Val(v_varSysRowID))
                ' The vendor add follows the same unconditional convert-and-write as the
                ' proprietor add.
                r_objSW.Fields("VendorID").Changed = True

            Case "CMD_ADD_REGISTRY"
                '  UPDATE PARENT'S REGISTRY FIELD
                r_objSW.Fields("RegistryID").Value = GetContactIDFromRowID(Val(v_varSysRowID))
                ' The registry add follows the same unconditional convert-and-write as the
                ' proprietor add.
                r_objSW.Fields("RegistryID").Changed = True

            Case "CMD_ADD_ADDL_CONTACT"
                '  UPDATE PARENT'S ADD'L CONTACT FIELD
                r_objSW.Fields("AddlContactID").Value = GetContactIDFromRowID(Val(v_varSysRowID))
                ' The additional contact add follows the same unconditional convert-and-write as
                ' the proprietor add.
                r_objSW.Fields("AddlContactID").Changed = True

        End Select

25000:  Exit Sub

PROC_ERR:
        ' Err.Erl gives the last numbered label reached, so the message shows roughly where the
        ' failure happened. The procedure then leaves without writing anything back to the
        ' parent record.
        MsgBox("a1 Error In AddEditLR: " & Err.Description & vbNewLine & "Keyword: [" & v_strKeyword & "]" & vbNewLine & Err.Erl)
        Exit Sub

    End Sub


End Module
