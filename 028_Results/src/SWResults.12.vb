' Turns a choice of main record set into a SQL filter, and opens the calendar, a data center or a
' data entry form after an access check. Each short OpenDataCenter overload fills in fixed or
' configuration-based options and calls the eight-argument version, which checks rights and then
' calls LoadRENVAREL. OpenDataEntryForm either hands off to a framework screen, or builds an
' SWMainForm, fills in defaults and a where clause chosen by data center, checks any named search
' against QBProperties, then calls Init and shows the form. Two pieces of shared Program state are
' changed along the way: CommonDB.Silent is switched on only around the named search lookup, and
' PreventAddButtonOnSWForms is cleared once it has been read.
Imports ABC.ResultsFramework.ResultsBusinessLogic
Imports Newtonsoft.Json


Partial Module SWResults

    ''' <summary>
    ''' Names the main record sets that MainWhereSQL can filter to; both None and
    ''' ServicesJobsWorkOrders produce an empty filter.
    ''' </summary>
    Public Enum MainWhereType
        None
        AllProjectsOrdersContracts
        ActiveProjectsOrdersContracts
        AllSalesOpportunities
        ActiveOpenSalesOpportunities
        ServicesJobsWorkOrders
    End Enum


    ''' <summary>
    ''' Returns a condition with no WHERE keyword, on Results_Projects columns, so the caller's
    ''' query must include that table. The result starts as an empty string, so None and any value
    ''' without a Case also return "".
    ''' </summary>
    Public Function MainWhereSQL(ByVal v_intMainWhere As MainWhereType) As String

        MainWhereSQL = ""
        Select Case v_intMainWhere
            Case MainWhereType.AllProjectsOrdersContracts
                ' The IS NULL test is needed because in SQL a NULL flag does not satisfy = 'N';
                ' without it, rows whose flag was never set would drop out of the project list.
                MainWhereSQL = "((Results_Projects.IsOpportunity = 'N') OR (Results_Projects.IsOpportunity IS NULL))"
            Case MainWhereType.ActiveProjectsOrdersContracts
                ' Active is the All filter plus EXCLUDEFROMLIST = 'N'.
                MainWhereSQL = "(Results_Projects.EXCLUDEFROMLIST = 'N') AND ((Results_Projects.IsOpportunity = 'N') OR (Results_Projects.IsOpportunity IS NULL))"
            Case MainWhereType.AllSalesOpportunities
                MainWhereSQL = "(Results_Projects.IsOpportunity = 'Y')"
            Case MainWhereType.ActiveOpenSalesOpportunities
                ' Open means neither won nor lost, so an opportunity with IsWon = 'Y' is excluded
                ' even if it is not excluded from the list.
                MainWhereSQL = "(Results_Projects.IsOpportunity = 'Y') AND (Results_Projects.IsWon = 'N') AND (Results_Projects.IsLost = 'N') AND (Results_Projects.EXCLUDEFROMLIST = 'N')"
            Case MainWhereType.ServicesJobsWorkOrders
                ' Returns empty text, so a caller that copies this into a where clause clears any
                ' filter rather than adding one.
                MainWhereSQL = ""
        End Select
    End Function

    ''' <summary>
    ''' When byPassSecurity is True, the check is skipped and Write is assumed. The right is used
    ''' only to decide whether to open; LoadCalendar is not given it.
    ''' </summary>
    Public Sub OpenCalendar(Optional ByVal startMode As CalendarForm.ViewMode = CalendarForm.ViewMode.Day, Optional ByVal byPassSecurity As Boolean = False, Optional ByVal vmCalendar As RENVAREL.ViewMode = RENVAREL.ViewMode.All, Optional ByVal v_strTabTextOverride As String = "")
        Dim accessRight As AccessRightType = AccessRightType.Write
        If Not byPassSecurity Then
            accessRight = Program.AccessRights("Calendar", "D", False, False)
        End If
        ' A right of None returns quietly without showing a message.
        If accessRight = AccessRightType.None Then Exit Sub
        LoadCalendar(startMode, vmCalendar, v_strTabTextOverride)
    End Sub

    ''' <summary>
    ''' With AutoFillDMCwithAllRecords = "Y", the panel is hidden and autoFill is True; any other
    ''' value gives a Standard panel and no auto fill. IIf returns Object, so both results are
    ''' converted to the parameter types when the call is made.
    ''' </summary>
    Public Sub OpenDataCenter(ByVal dataCenter As String)
        OpenDataCenter(dataCenter, RENVAREL.ViewMode.All, RENVAREL.SearchMode.Standard, IIf(Program.Sys.Configuration.AutoFillDMCwithAllRecords = "Y", RENVAREL.PanelMode.Hidden, RENVAREL.PanelMode.Standard), IIf(Program.Sys.Configuration.AutoFillDMCwithAllRecords = "Y", True, False), "", Nothing, "")
    End Sub

    ''' <summary>
    ''' A caller-chosen view always gets a hidden panel, auto fill and standard search.
    ''' </summary>
    Public Sub OpenDataCenter(ByVal dataCenter As String, ByVal viewMode As RENVAREL.ViewMode)
        OpenDataCenter(dataCenter, viewMode, RENVAREL.SearchMode.Standard, RENVAREL.PanelMode.Hidden, True, "", Nothing, "")
    End Sub

    ''' <summary>
    ''' The panel follows the search mode: Standard search gives a Standard panel, and any other
    ''' mode gives an Advanced panel. Auto fill is off.
    ''' </summary>
    Public Sub OpenDataCenter(ByVal dataCenter As String, ByVal searchMode As RENVAREL.SearchMode)
        OpenDataCenter(dataCenter, RENVAREL.ViewMode.All, searchMode, IIf(searchMode = RENVAREL.SearchMode.Standard, RENVAREL.PanelMode.Standard, RENVAREL.PanelMode.Advanced), False, "", Nothing, "")
    End Sub

    ''' <summary>
    ''' The given table is passed through with a hidden panel and auto fill on.
    ''' </summary>
    Public Sub OpenDataCenter(ByVal dataCenter As String, ByVal dt As DataTable)
        OpenDataCenter(dataCenter, RENVAREL.ViewMode.All, RENVAREL.SearchMode.Standard, RENVAREL.PanelMode.Hidden, True, "", dt, "")
    End Sub

    ''' <summary>
    ''' A named search always opens in Advanced search mode with a hidden panel and auto fill on.
    ''' </summary>
    Public Sub OpenDataCenter(ByVal dataCenter As String, ByVal initialNamedSearch As String)
        OpenDataCenter(dataCenter, RENVAREL.ViewMode.All, RENVAREL.SearchMode.Advanced, RENVAREL.PanelMode.Hidden, True, initialNamedSearch, Nothing, "")
    End Sub

    ''' <summary>
    ''' Same as the named search overload, plus a tab caption override.
    ''' </summary>
    Public Sub OpenDataCenter(ByVal dataCenter As String, ByVal initialNamedSearch As String, ByVal v_strOverrideTabText As String)
        OpenDataCenter(dataCenter, RENVAREL.ViewMode.All, RENVAREL.SearchMode.Advanced, RENVAREL.PanelMode.Hidden, True, initialNamedSearch, Nothing, v_strOverrideTabText)
    End Sub

    ''' <summary>
    ''' Every OpenDataCenter overload ends here, and LoadRENVAREL is reached only after the access
    ''' right is settled.
    ''' </summary>
    Public Sub OpenDataCenter(ByVal dataCenter As String, ByVal viewMode As RENVAREL.ViewMode, ByVal searchMode As RENVAREL.SearchMode, ByVal panelMode As RENVAREL.PanelMode, ByVal autoFill As Boolean, ByVal initialNamedSearch As String, ByVal dt As DataTable, ByVal v_strOverrideTabText As String)
        Dim accessRight As AccessRightType
        ' InStr does a case-insensitive substring search of the fixed list, so "payments" or
        ' "Sales Orders" both match.
        If Program.isLANLERA And InStr(1, "Invoices | Payments | Sales Orders ", dataCenter, CompareMethod.Text) > 0 Then
            ' For these data centers, Write is granted without calling AccessRights, so this
            ' branch never exits early.
            accessRight = AccessRightType.Write
        Else
            accessRight = Program.AccessRights(dataCenter, "D", False, False)
            If accessRight = AccessRightType.None Then Exit Sub
        End If

        ' Unlike OpenCalendar, the resolved right is passed on, so the loaded view can act on a
        ' Readonly right.
        LoadRENVAREL(dataCenter, accessRight, viewMode, searchMode, panelMode, autoFill, initialNamedSearch, dt, v_strOverrideTabText)
    End Sub

    ''' <summary>
    ''' Returns False only when access is None or the invoice add rule blocks; every path that opens
    ''' a screen returns True, whether or not the user saves. fields, when given, is JSON object
    ''' text whose keys name default columns for a new record.
    ''' </summary>
    Public Function OpenDataEntryForm(ByVal parentForm As Form, ByVal tableNumber As Integer, _
            Optional ByVal dataCenter As String = "", _
            Optional ByVal advancedSearchName As String = "", _
            Optional ByVal whereCondition As String = "", _
            Optional ByVal byPassSecurity As Boolean = False, _
            Optional ByVal isModalForm As Boolean = False, _
            Optional ByVal noGrid As Boolean = False, _
            Optional ByVal isAddMode As Boolean = False, _
            Optional ByVal recordToShowID As String = "", _
            Optional ByVal allowTableSwap As Boolean = True, _
            Optional ByVal fields As String = Nothing) As Boolean

        ' Check if we should use a new limongrid screen?
        If ResultsFrameworkInterfaceControl.frameworkHasInterface(tableNumber) Then
            ' Only recordToShowID and isAddMode are passed on; dataCenter, whereCondition and
            ' advancedSearchName are ignored on this path.
            ResultsFrameworkInterfaceControl.openScreen(parentForm, tableNumber, recordToShowID, isAddMode, Nothing, False)
            ' True is returned because a screen was opened. No access check, fields defaults or
            ' where condition apply on this path.
            Return True
        End If

        ' Defaults gathered here are applied only in add mode; see the NewDefaults assignment near
        ' the end.
        Dim newDefaults As TorviLin.DefFields = New TorviLin.DefFields
        If fields IsNot Nothing Then
            ' Text that is not a JSON object makes DeserializeObject throw, and nothing here
            ' catches it. For example, {"City":"Leeds"} yields one pair, which is stored under the
            ' key CITY.
            Dim Fields2Read As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(fields)
            For Each kvp As KeyValuePair(Of String, Object) In Fields2Read
                newDefaults.Add(kvp.Key.ToUpper, kvp.Value, "")
            Next
        End If
        ' Bypassing security means the form is always editable.
        Dim accessRight As AccessRightType = AccessRightType.Write
        If byPassSecurity = False Then
            accessRight = Program.AccessRights(dataCenter, "D", False, False)
            ' Returns before any form is created, so no window appears.
            If accessRight = AccessRightType.None Then Return False
        End If

        ' With isAVI and LimitToAssigned, adding an invoice is refused before the form opens;
        ' viewing is still allowed but read-only (see the Invoices case).
        If Program.isAVI And Program.Security.LimitToAssigned And dataCenter = "Invoices" And isAddMode Then
            MsgBox("Your Security setting does not allow you to Add an Invoice.")
            Return False
        End If

        Dim sfrm As New SWMainForm

        With sfrm
            .CommonDB = Program.CommonDB
            .RefCommonDB = Program.RefCommonDB
            .Owner = parentForm
            ' Any right that survives the check other than Readonly leaves the form editable.
            .ViewOnly = (accessRight = AccessRightType.Readonly)
            If allowTableSwap Then
                ' Only the form receives the swapped number; the later tests in this method still
                ' compare the caller's tableNumber.
                .TableNumber = SwapTableNumbers(tableNumber)
            Else
                .TableNumber = tableNumber
            End If

            ' Reset to None so that the filter block after the Select acts only when a case below
            ' explicitly chooses a main record set.
            .MainWhere = SWResults.MainWhereType.None
            ' Most cases follow one pattern: in add mode, open a new record with a caption;
            ' otherwise a non-blank whereCondition wins, and failing that, recordToShowID builds a
            ' key filter. Numeric keys are inserted bare, and code keys are quoted after
            ' ApostropheConvert. A data center with no case here gets no filter.
            Select Case dataCenter
                Case "Contacts"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Contact"
                        If Program.Sys.Configuration.DefaultAssignedTo = "Y" Then
                            ' These column defaults are added after the JSON defaults, in the same
                            ' collection.
                            newDefaults.Add("ASSIGNEDTO", Program.Security.ProperUserID, "")
                        End If
                        newDefaults.Add("INVTERM", Program.Sys.Configuration.FinanceTerm, "")                   '#3352 default term to company level setting [see company name master file]
                        newDefaults.Add("INVCREDITLIMIT", Program.Sys.Configuration.FinanceCreditLimit, "")     '#3563 default credit limit to company level setting [see company name master file]
                        ' NewDefaults is set again before Init; in add mode this same collection
                        ' is kept whenever it holds entries.
                        .NewDefaults = newDefaults
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "ContactID = " & recordToShowID
                            End If
                        End If
                    End If
                Case "Contact Relations"
                    ' Contact Relations and Project Resources ignore both add mode and
                    ' whereCondition; only a record ID filters them.
                    If Len(Trim(recordToShowID)) > 0 Then
                        .WhereClause = "RelationID = " & recordToShowID
                    End If
                Case "Activities"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Activity"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "ActivityID = " & recordToShowID
                            End If
                        End If
                    End If
                Case "Service Orders"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Service Order"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                ' Service orders are filtered on ActivityID, the same key column
                                ' used for Activities.
                                .WhereClause = "ActivityID = " & recordToShowID
                            Else
                                ' Without an ID or condition, this choice later becomes an empty
                                ' where clause for tables outside the exempt pair.
                                .MainWhere = SWResults.MainWhereType.ServicesJobsWorkOrders
                            End If
                        End If
                    End If
                Case "Projects"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Project"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "Code = '" & SWUtilities.ApostropheConvert(recordToShowID) & "'"
                            Else
                                ' Only for the Projects table; that table is skipped by the filter
                                ' block below, so this MainWhere is left on the form and not
                                ' turned into a WhereClause here.
                                If tableNumber = Program.G_con_intTableProjects Then        ' The RENVAREL on the Projects Tab will show all Projects, Service jobs and Contracts
                                    .MainWhere = SWResults.MainWhereType.AllProjectsOrdersContracts
                                End If
                            End If
                        End If
                    End If
                Case "Project Resources"
                    If Len(Trim(recordToShowID)) > 0 Then
                        .WhereClause = "ProjectResourcesID = " & recordToShowID
                    End If
                Case "Sales Opportunities"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Sales Opportunity"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "Code = '" & SWUtilities.ApostropheConvert(recordToShowID) & "'"
                            Else
                                ' Example: with no ID or condition, and tableNumber neither
                                ' Projects nor 89, the block below sets WhereClause to
                                ' "(Results_Projects.IsOpportunity = 'Y')".
                                .MainWhere = SWResults.MainWhereType.AllSalesOpportunities
                            End If
                        End If
                    End If
                Case "Quotes"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Quote"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "QuoteID = " & recordToShowID
                            End If
                        End If
                    End If
                Case "Payments"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Payment"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "PaymentID = " & recordToShowID
                            End If
                        End If
                    End If
                Case "Documents"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Document"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "DocumentID = " & recordToShowID
                            End If
                        End If
                    End If
                Case "Invoices"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Invoice"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "InvoiceID = " & recordToShowID
                            End If
                        End If

                        ' This applies only when viewing; the add case was already refused earlier
                        ' in this method.
                        If Program.isAVI And Program.Security.LimitToAssigned Then         '#3503 LANLERA wants Invoice SW form to be viewonly, based on the fact that the records will not come up in their RENVAREL (which shows only their records)
                            ' the RENVAREL has the buttons/tasks to enable writing/editing of those records, not the SW form itself.
                            .ViewOnly = True

                            'If the user has selected to limit the data set based on RECORDS THE USER IS ASSIGNED TO ON THE MASTER FILE only then you cannot create an invoice since there is no assigned users
                            '   The first time the user goes in, for this reason, the user is presented with No records
                            'However, if the user has limited the data set based on RECORDS THE USER IS ASSIGNED TO ON THE DETAIL FILE then they meet this criteria, they just need to Add a line item first.
                        End If

                    End If
                Case "InvoiceLineItems"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Invoice Line Item"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                ' Line items are keyed by OrdersDetailID, not by an invoice ID.
                                .WhereClause = "OrdersDetailID = " & recordToShowID
                            End If
                        End If
                    End If
                Case "Sales Orders"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Sales Order"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "SalesOrderID = " & recordToShowID
                            End If
                        End If
                    End If
                Case "Purchase Orders"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Purchase Order"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "PurchaseOrderID = " & recordToShowID
                            End If
                        End If
                    End If
                Case "Expenses"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Expense"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "ExpenseID = " & recordToShowID
                            End If
                        End If
                    End If
                Case "Products"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Product"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                ' Table 74 uses the numeric ActivitiesProductsID key; every other
                                ' table uses the quoted ProductCode.
                                If tableNumber = 74 Then       '#3292-promotions has it's own screen, the WhereClause differs
                                    .WhereClause = "ActivitiesProductsID = " & recordToShowID
                                Else
                                    .WhereClause = "ProductCode = '" & SWUtilities.ApostropheConvert(recordToShowID) & "'"
                                End If
                            End If
                        End If
                    End If
                Case "Associates"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Associate"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                .WhereClause = "AssociateID = " & recordToShowID
                            End If
                        End If
                    End If
                Case "Groups"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Group"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                ' Table 26 uses the numeric CategoryID; every other table matches
                                ' the quoted CategoryCode.
                                If tableNumber = 26 Then      '#3151 account category has it's own screen, the WhereClause differs
                                    .WhereClause = "CategoryID = " & recordToShowID
                                Else
                                    .WhereClause = "CategoryCode = '" & SWUtilities.ApostropheConvert(recordToShowID) & "'"
                                End If
                            End If
                        End If
                    End If
                Case "FENMEDOR Products"
                    If isAddMode Then
                        .Default2New = True
                        .Text = "Add Product"
                    Else
                        If Len(Trim(whereCondition)) > 0 Then
                            .WhereClause = whereCondition
                        Else
                            If Len(Trim(recordToShowID)) > 0 Then
                                ' Keyed on ProductsOrderedID, not on the product code used by the
                                ' Products case.
                                .WhereClause = "ProductsOrderedID = " & recordToShowID
                            End If
                        End If
                    End If
            End Select

            'Since we allow user to open SWMainForm from different tabs, we need to force MainWhere condition based on the table it is opened on.
            If tableNumber <> Program.G_con_intTableProjects AndAlso
                tableNumber <> 89 Then

                ' A MainWhere is turned into SQL only when no record ID is given. MainWhere stays
                ' None whenever whereCondition is non-blank, so a caller's condition is never
                ' overwritten here.
                If Len(Trim(recordToShowID)) = 0 Then
                    If .MainWhere <> SWResults.MainWhereType.None Then
                        .WhereClause = SWResults.MainWhereSQL(.MainWhere)
                    End If
                End If

            End If

            ' The named search must exist in QBProperties for this screen with QueryType 'S'. A
            ' tableNumber of 0 is replaced by the Contacts table, but only for this query; the
            ' form's TableNumber is already set.
            If Len(Trim(advancedSearchName)) > 0 Then
                If tableNumber = 0 Then tableNumber = Program.G_con_intTableContacts
                Dim sqlString As String = "SELECT DISTINCT QueryID FROM QBProperties WHERE ScreenNum = " & tableNumber & " AND QueryType = 'S' AND QueryID = '" & SWUtilities.ApostropheConvert(advancedSearchName) & "'"
                Dim rs As CommonDBLayer.Arrayset
                ' Silent is reset on both the success path and after the If, so a failed
                ' OpenArraySet still leaves it False; in that case no named search is applied and
                ' no message is shown.
                Program.CommonDB.Silent = True
                If Program.CommonDB.OpenArraySet(sqlString, rs) Then
                    Program.CommonDB.Silent = False
                    If rs.IsEmptySet Then
                        ' The form still opens, just without the named search. The message text
                        ' speaks of Contacts whatever the data center.
                        MsgBox("The Named Search criteria '" & _
                               advancedSearchName & _
                               "' that is configured to automatically execute when the Contact record is opened, is no longer valid." & vbCr & _
                               vbCr & "Please use the Tools | Configuration Options module to change the Named Search criteria from the Contacts Tab.", vbOKOnly, "Invalid Named Search Criteria")
                    Else
                        ' The name and the flag are set together, so the form starts in advanced
                        ' search on that saved search.
                        .Default2AdvSearchName = advancedSearchName
                        .Default2AdvSearch = True
                    End If
                End If
                Program.CommonDB.Silent = False
            End If

            ' These two pseudo names match no case in the first Select, so they get no where
            ' clause, only a starting search mode; ADVANCED_SEARCH sets no search name.
            Select Case dataCenter
                Case "BASIC_SEARCH"
                    .Default2Search = True
                Case "ADVANCED_SEARCH"
                    .Default2AdvSearch = True
            End Select
            .FormOnly = noGrid
            .ForceAddInFormOnly = True
            ' The flag is one-shot: it is cleared once read, so only the next form opened hides
            ' Add.
            If Program.PreventAddButtonOnSWForms Then
                .HideAdd = True
                Program.PreventAddButtonOnSWForms = False
            Else
                .HideAdd = False
            End If
            ' Delete is hidden while adding, and shown otherwise.
            .HideDelete = isAddMode
            ' Overrides every per-case setting, so Default2New always equals isAddMode, even for
            ' data centers with no case.
            .Default2New = isAddMode
            ' Outside add mode, or when nothing was collected, the form gets an empty collection,
            ' so JSON and Contacts defaults are dropped. The condition uses And, so both sides are
            ' always evaluated.
            .NewDefaults = If(newDefaults.Count > 0 And isAddMode, newDefaults, New TorviLin.DefFields)
            ' Only captions set by an add-mode case become NewCaption; other forms keep their
            ' default caption.
            If isAddMode AndAlso .Text <> "" Then .NewCaption = .Text
            ' Init runs after every property above is set, so it sees the final where clause,
            ' defaults and flags.
            .Init()
            If isModalForm Then
                'just leaving this here because this would be so simple and we aren't using it anywhere at the moment.
                .ShowDialog()
                ' ShowDialog does not dispose the form, so it is released here once the dialog
                ' closes.
                .Dispose()
            Else
                .MinimizeBox = True
                ' The modeless form stays alive with parentForm as its Owner and is not disposed
                ' here.
                .Show()
            End If
        End With
        ' No error handler is enabled earlier in this procedure, so exceptions raised above still
        ' reach the caller.
        On Error GoTo 0

        ' True means a form was shown, or for the modal case closed; it does not report whether a
        ' record was saved.
        Return True

    End Function

End Module
