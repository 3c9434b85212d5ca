''' <summary>
''' Runs a data-management screen for service-order activity records. The constructor sets the table
''' number, table name, key name and titles, then calls Initialize, which connects grid toolbar
''' events and search-button events to the handlers in this class. GetSQL builds the query that
''' fills the grid, reading either the standard search control's fields or the advanced search.
''' GridControl_GridInitialize lays out columns whose keys match the names and aliases that GetSQL
''' selects. Mail merge, mass update, import and "Open Basic View" all act on the primary IDs
''' carried by the grid event arguments, and mass update and import reload the grid afterwards
''' through GridControl_GridRefresh.
''' </summary>
Public Class ServiceOrdersRENVAREL
    Inherits RENVAREL

    ''' <summary>
    ''' Created once per instance as a field initializer, so it already exists when the constructor
    ''' body calls Initialize, which attaches handlers to its events; GridControl exposes this same
    ''' instance.
    ''' </summary>
    Private ReadOnly _gridControl As ServiceOrdersGridControl = New ServiceOrdersGridControl()
    ''' <summary>
    ''' GetSQL reads this control's fields in standard mode, GridControl_GridLoad may call SetMy on
    ''' it, and the two lookup-button handlers write their results back into its ContactID and
    ''' ProjectCode text boxes.
    ''' </summary>
    Private ReadOnly _searchControl As ServiceOrdersSearchControl = New ServiceOrdersSearchControl()

    Public Overrides ReadOnly Property AdvancedSearchControl As AdvancedSearchControl
        Get
            ' Returns the inherited advanced search control unchanged; only the grid and the
            ' standard search control are specific to this screen.
            Return _advancedSearchControl
        End Get
    End Property

    Public Overrides ReadOnly Property GridControl As BaseGridControl
        Get
            Return _gridControl
        End Get
    End Property

    Public Overrides ReadOnly Property StandardSearchControl As BaseSearchControl
        Get
            Return _searchControl
        End Get
    End Property

    Public Sub New()

        ' GetSQL replaces every {0} with _tableName, and the basic-view handler builds its ID
        ' criteria from _tableName and _primaryIdName, so these values decide which table and key
        ' every query uses; _dataCenterName also feeds the access-rights check and
        ' OpenDataGridForm.
        _tableNumber = G_con_intTableActivityServices
        _dataCenterName = "Service Orders"
        _dataCenterTitle = "Service Orders Data Management Center"
        _tableName = "Results_Activities"
        _primaryIdName = "ActivityID"

        ' Called once from the constructor, after the fields above are set, so each event handler
        ' is attached once per instance.
        Initialize()

    End Sub

    Public Overrides Sub GridControl_GridInitialize(sender As BaseGridControl, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)

        ' The base layout runs first, and the column settings below are applied after it.
        MyBase.GridControl_GridInitialize(sender, e)

        With _gridControl
            .SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
            ' Each key passed to SetColumn must match a column name or alias produced by GetSQL;
            ' TotalHours, ContactDisplayName, AssociateDisplayName and ProjectCode exist only as
            ' aliases there.
            .SetColumn("ActivityID", "Service ID", BaseGridControl.ColumnType.NumericText, 80, True, False)
            .SetColumn("AssignedTo", "Assigned To", BaseGridControl.ColumnType.Text, 110, True, False)
            ' Completed reaches the grid as 1 or 0 from the CASE expression in GetSQL, not as the
            ' stored 'Y' or 'N', which lets it bind to a check-box column.
            .SetColumn("Completed", "Completed", BaseGridControl.ColumnType.CheckBox, 90, AccessRights(_dataCenterName, "D") = AccessRightType.[ReadOnly]) ' readonly if the user doesn't have access rights to write data in these tables
            .SetColumn("ActivityType", "Service Type", BaseGridControl.ColumnType.Text, 120, True, False)
            .SetColumn("Priority", "Priority", BaseGridControl.ColumnType.Text, 80, Infragistics.Win.HAlign.Center)
            .SetColumn("StartDate", "Start Date", BaseGridControl.ColumnType.[Date], True)
            .SetColumn("StartTime", "Time", BaseGridControl.ColumnType.Time, True)
            .SetColumn("TotalHours", "Hours", BaseGridControl.ColumnType.Decimal, 70, True, False)
            .SetColumn("Description", "Description", BaseGridControl.ColumnType.Text, 340, True, False)
            .SetColumn("ActivityStatus", "Status", BaseGridControl.ColumnType.Text, 125, True, False)
            .SetColumn("Location", "Location", BaseGridControl.ColumnType.Text, 100, True, False)
            .SetColumn("SRVUSER06", "Due By", BaseGridControl.ColumnType.[Date], True)
            .SetColumn("SRVUSER07", "Completed On", BaseGridControl.ColumnType.[Date], True)

            ' These columns match the extra fields selected in GetSQL under the same
            ' Program.isBRINOZO flag. Add or remove them in both places together.
            If Program.isBRINOZO Then

                .SetColumn("AddlInfo", "Add'l Info", BaseGridControl.ColumnType.Text, 120, True, False)
                .SetColumn("IPType", "IP Type", BaseGridControl.ColumnType.Text, 120, True, False)
                .SetColumn("IPStatus", "IP Status", BaseGridControl.ColumnType.Text, 120, True, False)
                .SetColumn("Country", "Country", BaseGridControl.ColumnType.Text, 120, True, False)
                .SetColumn("Territory", "Territory", BaseGridControl.ColumnType.Text, 120, True, False)
                .SetColumn("CustRef1", "Customer Ref(1)", BaseGridControl.ColumnType.Text, 120, True, False)
                .SetColumn("CustRef2", "Customer Ref(2)", BaseGridControl.ColumnType.Text, 120, True, False)
                .SetColumn("ProprietorID", "Proprietor ID", BaseGridControl.ColumnType.NumericText, 80, True, False)
                .SetColumn("ProprietorAssociateID", "Proprietor Assoc ID", BaseGridControl.ColumnType.NumericText, 80, True, False)
                .SetColumn("VendorID", "Vendor ID", BaseGridControl.ColumnType.NumericText, 80, True, False)
                .SetColumn("RegistryID", "Registry ID", BaseGridControl.ColumnType.NumericText, 80, True, False)
                .SetColumn("RegistryRef1", "Registry Ref(1)", BaseGridControl.ColumnType.Text, 120, True, False)
                .SetColumn("RegistryRef2", "Registry Ref(2)", BaseGridControl.ColumnType.Text, 120, True, False)
                .SetColumn("AddlContactID", "Add'l Contact ID", BaseGridControl.ColumnType.NumericText, 80, True, False)
                .SetColumn("Title", "Title", BaseGridControl.ColumnType.Text, 180, True, False)
                .SetColumn("SRVProvidedDate", "Requested", BaseGridControl.ColumnType.[Date], True)
                .SetColumn("SRVUSER06", "Due By", BaseGridControl.ColumnType.[Date], True)
                .SetColumn("SRVUSER07", "Completed", BaseGridControl.ColumnType.[Date], True)
                .SetColumn("ExpiryDate", "Expiry", BaseGridControl.ColumnType.[Date], True)
                .SetColumn("Followup_ActivityID", "Parent Activity", BaseGridControl.ColumnType.Text, 80, True, False)

            End If

            .SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, True, False)
            .SetColumn("ContactDisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 200, True, False)
            .SetColumn("ContactType", "Contact Type", BaseGridControl.ColumnType.Text, 80, True, False)
            .SetColumn("AssociateID", "Associate ID", BaseGridControl.ColumnType.NumericText, 80, True, False)
            .SetColumn("AssociateDisplayName", "Associate Display Name", BaseGridControl.ColumnType.Text, 200, True, False)
            .SetColumn("ProjectCode", "Proj./Opp. Code", BaseGridControl.ColumnType.Text, 120, True, False)
            .SetColumn("BillableActivity", "Billable", BaseGridControl.ColumnType.Text, 70, Infragistics.Win.HAlign.Center)
            .SetColumn("BillQuantity", "Bill Hours", BaseGridControl.ColumnType.Decimal, 70, True, False)
            .SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.[Date], True)
            .SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, True, False)

            ' Footer totals use two decimals, so rows with 3 and 4.5 hours show "Total: 7.50".
            .SetSummaryColumn("TotalHours", "Total: {0:F2}")
            .SetSummaryColumn("BillQuantity", "Total: {0:F2}")

        End With

        CustomizeGridLayout()

        ' GridControl here is the overridden property, so the handler is attached to _gridControl.
        AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged

    End Sub

    Public Overrides Sub GridControl_GridLoad(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

        ' Only in standard search with the My view is SetMy applied to the search control, and
        ' this happens before the base load runs.
        If Search = RENVAREL.SearchMode.Standard Then
            If View = RENVAREL.ViewMode.My Then
                _searchControl.SetMy()
            End If
        End If
        MyBase.GridControl_GridLoad(sender, e)

    End Sub

    Sub GridControl_ServiceOrdersMailMerge(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

        Dim strCriterion As String = String.Empty
        Dim strSingleID As String = String.Empty
        Dim strMultipleIDs As String = String.Empty
        Dim lngUbound As Integer = UBound(e.PrimaryIDs)
        For lngIndex As Integer = 0 To lngUbound
            If lngIndex = 0 Then
                strSingleID = e.PrimaryIDs(lngIndex)
            End If
            If lngUbound > 0 Then
                strMultipleIDs &= $"{IIf(lngIndex = 0, "", ",")}{e.PrimaryIDs(lngIndex)}"
            End If
        Next
        If strMultipleIDs.Length > 0 Then
            strCriterion = $" ({_tableName}.{_primaryIdName} IN ({strMultipleIDs})) "
        Else
            strCriterion = $" ({_tableName}.{_primaryIdName} = {strSingleID}) "
        End If

        ' LoadLetters receives the table number, table name, key name and the raw ID array from
        ' the event.
        LoadLetters(_tableNumber, _tableName, _primaryIdName, e.PrimaryIDs, "")

    End Sub

    Sub GridControl_ServiceOrdersMassUpdate(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

        Dim bolUpdate As Boolean = False

        ' Any value other than "Y" shows the message and returns before the form is created, so
        ' nothing is updated and the grid is not reloaded.
        If AllowMassUpdateForUser <> "Y" Then
            MsgBox("You do not have access rights to use the Mass Update module." & vbNewLine & vbNewLine & _
                  "Please contact your System Administrator to change your User Record and grant you access rights to this module.", , "No Access Rights to use the Mass Update module")

            Exit Sub
        End If

        ' The Using block disposes the form when it ends, so its DialogResult is read inside the
        ' block.
        Using frmMU As New ContactMassUpdateForm
            With frmMU
                ' Populate the Mass Update Form

                .IDs = e.PrimaryIDs
                ._intMassWhat = 1
                frmMU.ShowDialog()

                ' Only an OK result leads to the reload below; any other result leaves the grid as
                ' it was.
                bolUpdate = (.DialogResult = Windows.Forms.DialogResult.OK)

            End With
        End Using

        If bolUpdate = True Then

            Dim boolSortDefined As Boolean = False
            Dim boolFilterDefined As Boolean = False
            ' This layout copy is filled only when a sort or filter exists, and it is used to put
            ' the sorted columns and column filters back after the refresh.
            Dim layoutReloadFromData As New Infragistics.Win.UltraWinGrid.UltraGridLayout
            Dim topRow As Infragistics.Win.UltraWinGrid.UltraGridRow
            Dim intOriginalTopRowIndex As Integer
            Dim intOriginalActiveRowIndex As Integer
            Dim intNewActiveRowIndex As Integer
            Dim rowToBeMadeActive As Infragistics.Win.UltraWinGrid.UltraGridRow
            Dim activeRow As Infragistics.Win.UltraWinGrid.UltraGridRow

            ' Positions are saved as list indexes into the data source, so after the reload the
            ' rows are found again by position, not by ActivityID; with no top or active row the
            ' index stays 0.
            If GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow IsNot Nothing Then
                intOriginalTopRowIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
            End If

            If GridControl.BaseGridView.ActiveRow IsNot Nothing Then
                intOriginalActiveRowIndex = GridControl.BaseGridView.ActiveRow.ListIndex
            End If

            If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                boolSortDefined = True
            End If

            If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then
                boolFilterDefined = True
            End If

            If boolSortDefined OrElse boolFilterDefined Then
                layoutReloadFromData.CopyFrom(GridControl.BaseGridView.DisplayLayout)
            End If

            ' Refresh the data
            GridControl_GridRefresh(GridControl, Nothing)

            ' Filters are copied back first and the sort second, both taken from the snapshot
            ' saved before the refresh.
            If boolFilterDefined Then
                GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(layoutReloadFromData.Bands(0).ColumnFilters)

                ' Use the CustomFilterConditionDialog code to apply Search criteria and then generate new Secondary Search Panels
                GridControl.SetFilter()

            End If

            If boolSortDefined Then
                GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(layoutReloadFromData.Bands(0).SortedColumns)
                ' RefreshSort re-applies the copied sort to the reloaded rows straight away.
                GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)

                ' Use the CustomSortDialog code to apply Search criteria and then generate new Secondary Search Panels
                GridControl.SetSort()

            End If

            ' GetRowWithListIndex returns Nothing when the reloaded list has no row at the saved
            ' index, and in that case the scroll position is left as the refresh set it.
            topRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(intOriginalTopRowIndex)
            If topRow IsNot Nothing Then
                ' Set the TopRow to the TopRow that we knew before the refresh
                GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = topRow
            End If

            ' try getting the new active row
            rowToBeMadeActive = GridControl.BaseGridView.Rows.GetRowWithListIndex(intOriginalActiveRowIndex)
            ' Only a data row may become active; a group-by, filter or summary row at the saved
            ' index is rejected and the saved top row is used instead, and that row may itself be
            ' Nothing.
            If rowToBeMadeActive IsNot Nothing AndAlso Not TypeOf (rowToBeMadeActive) Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso Not TypeOf (rowToBeMadeActive) Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso Not TypeOf (rowToBeMadeActive) Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then

                GridControl.BaseGridView.ActiveRow = rowToBeMadeActive

            Else

                rowToBeMadeActive = topRow
                GridControl.BaseGridView.ActiveRow = rowToBeMadeActive

            End If

            ' The same type test is repeated because the topRow fallback above is not checked, so
            ' scrolling happens only for a real data row.
            If rowToBeMadeActive IsNot Nothing AndAlso Not TypeOf (rowToBeMadeActive) Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso Not TypeOf (rowToBeMadeActive) Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso Not TypeOf (rowToBeMadeActive) Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
                ' now make sure this new active row is visible
                GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(rowToBeMadeActive)

            End If

            ' After the reload every row is unchecked again, so each mass-updated ID is matched by
            ' comparing the text of its key cell, and its Checked cell is set back to True.
            For Each selectedContactID As String In e.PrimaryIDs

                ' Find the matching rows
                Dim rowToFind As String = selectedContactID

                ' SingleOrDefault gives Nothing when no row has the ID, and that ID is then
                ' skipped; two rows with the same key would make it throw.
                Dim target As Infragistics.Win.UltraWinGrid.UltraGridRow = (From row As Infragistics.Win.UltraWinGrid.UltraGridRow _
                                                                            In GridControl.BaseGridView.Rows.GetAllNonGroupByRows _
                                                                            Where (row.GetCellValue(_primaryIdName).ToString()) = rowToFind.ToString()).SingleOrDefault()

                If target IsNot Nothing Then
                    target.Cells("Checked").Value = True
                End If

            Next

        End If

    End Sub

    Sub GridControl_ServiceOrdersImport(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

        ' The import form is told that it is importing service orders before it is shown modally.
        Using frmImportActivity As New ImportActivityForm
            With frmImportActivity
                .m_blnServiceOrder = True
                .ShowDialog()
            End With
        End Using
        ' The refresh runs after the dialog closes whatever its result, so any imported records
        ' show up in the grid.
        GridControl_GridRefresh(GridControl, Nothing)

    End Sub


    Sub SearchControl_ContactIDButtonClicked(sender As ServiceOrdersSearchControl, e As EventArgs)

        Dim edc As New TorviLin.clsSW

        Dim lngID As Integer = 0
        SelectLinkedRecord(-987, edc, 41, "CMD_LINK_CONTACT", "Results_Contacts", True, "", lngID, "", Nothing, False, "", False)

        ' The text box is set from lngID even if lngID is still 0; GetSQL then passes that text to
        ' AddNumericCriteria for ContactID.
        _searchControl.ContactIDTextBox.Text = lngID.ToString

    End Sub

    Sub SearchControl_ProjectCodeButtonClicked(sender As ServiceOrdersSearchControl, e As EventArgs)

        Dim lngID As Integer = 0
        Dim strProjectCode As String = SelectProjectCode(0, False)

        ' An empty result leaves the existing project-code text unchanged.
        If strProjectCode <> "" Then
            _searchControl.ProjectCodeTextBox.Text = strProjectCode
        End If

    End Sub

    ''' <summary>
    ''' Every clause is built with {0} in place of the table name, and each {0} is replaced once
    ''' over the whole statement at the end. Other braces in these clauses are left as they are.
    ''' </summary>
    Protected Overrides Function GetSQL(Optional mode As RENVAREL.SearchMode = RENVAREL.SearchMode.Standard) As String

        Dim strSQL As String = ""
        Dim strSELECT As String = "SELECT "
        Dim strORDER As String = " ORDER BY "
        Dim strFROM As String = " FROM "
        ' Both search modes start from this Services restriction, so only activities in that group
        ' are returned.
        Dim strWHERE As String = " WHERE {0}.ActivityGroup = 'Services' "

        ' Any value other than 'Y', including NULL, becomes 0 here.
        strSELECT &= " CASE WHEN {0}.Completed = 'Y' THEN 1 ELSE 0 END AS Completed, "

        strORDER &= " {0}.StartDate "

        ' The list ends without a trailing comma, so each optional list added below starts with
        ' its own comma.
        strSELECT &= "  {0}.ActivityStatus, {0}.AssignedTo, {0}.ActivityID, {0}.ActivityType, {0}.Priority, {0}.StartDate, {0}.StartTime, {0}.DurationTotal/60 AS TotalHours, {0}.Description, {0}.Location, {0}.ContactID, Results_Contacts.DisplayName AS ContactDisplayName, Results_Contacts.ContactType AS ContactType, {0}.AssociateID, Results_ContactAssociates.DisplayName AS AssociateDisplayName, {0}.CategoryCode AS ProjectCode, {0}.BillableActivity, {0}.BillQuantity, {0}.UpdatedOn, {0}.UpdatedBy, {0}.StartDateTime, {0}.SRVUSER06, {0}.SRVUSER07 "

        ' The calendar color is selected only when the ActivityCalColorOnRENVAREL setting is "Y".
        If Sys.Configuration.ActivityCalColorOnRENVAREL = "Y" Then
            strSELECT &= ", {0}.ColorInCalendar "
        End If

        If Program.isBRINOZO Then

            strSELECT &= " , {0}.AddlInfo, {0}.IPType, {0}.IPStatus, {0}.Country, {0}.Territory, {0}.CustRef1, {0}.CustRef2, {0}.ProprietorID, {0}.ProprietorAssociateID, {0}.VendorID, {0}.RegistryID, {0}.RegistryRef1, {0}.RegistryRef2, {0}.AddlContactID, {0}.Title, {0}.SRVProvidedDate, {0}.ExpiryDate, {0}.Followup_ActivityID  "

        End If

        ' The outer joins keep activities that have no contact or associate, which then get NULL
        ' display names.
        strFROM &= " (({0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID) LEFT OUTER JOIN Results_ContactAssociates ON {0}.AssociateID = Results_ContactAssociates.AssociateID) LEFT OUTER JOIN Lookup_ActivityTypes ON {0}.ActivityType = Lookup_ActivityTypes.Code "

        If mode = RENVAREL.SearchMode.Standard Then

            ' Each helper receives the clause built so far and returns the extended clause, so
            ' every call must assign its result back to strWHERE.
            strWHERE = AddNumericCriteria(strWHERE, "{0}.ActivityID", _searchControl.IDTextBox.Text)
            strWHERE = AddNameCriteria(strWHERE, "{0}.ActivityType", _searchControl.TypeComboBox.Value.ToString)
            strWHERE = AddCriteria(strWHERE, "{0}.CategoryCode", _searchControl.ProjectCodeTextBox.Text, False)
            strWHERE = AddNumericCriteria(strWHERE, "{0}.ContactID", _searchControl.ContactIDTextBox.Text)
            strWHERE = AddRepAssignCriteria(strWHERE, _searchControl.UserNameComboBox.Value.ToString, "{0}.AssignedTo", "{0}.AssignedTo")
            strWHERE = AddDescriptionNotesCriteria(strWHERE, _searchControl.NotesTextBox.Text)
            strWHERE = AddDateCriteria(strWHERE, "{0}.StartDate", _searchControl.DateAfterUCC.Text, True) ' After
            strWHERE = AddDateCriteria(strWHERE, "{0}.StartDate", _searchControl.DateBeforeUCC.Text, False) ' Before
            strWHERE = AddDateRangeCriteria(strWHERE, "{0}.StartDate", _searchControl.ForTheNextNUD.Value)

            ' AddAnd is called before each raw fragment so that the fragment joins the clause
            ' already built.
            If _searchControl.PendingOnlyCheckBox.Checked Then
                strWHERE = AddAnd(strWHERE)
                strWHERE &= "{0}.Completed = 'N'"
            End If

            ' When "before today" is unchecked, only records with a StartDate on or after the
            ' current moment are kept; SQLDate formats that date for Sys.DB_Type.
            If Not _searchControl.BeforeTodayCheckBox.Checked Then
                strWHERE = AddAnd(strWHERE)
                strWHERE &= "{0}.StartDate >= " & SQLDate(Sys.DB_Type, DateTime.Now, Nothing)
            End If

            If _searchControl.InvoicedOnlyCheckBox.Checked Then
                strWHERE = AddAnd(strWHERE)
                ' Keeps billable activities whose BilledInvoiceID is 0.
                strWHERE &= "({0}.BillableActivity =  'Y') AND ({0}.BilledInvoiceID = 0)"
            End If

            ' If any helper left "<invalid>" in the clause, all standard criteria are dropped and
            ' only the Services restriction remains, so an invalid entry returns every service
            ' activity, still subject to the record restrictions below.
            If strWHERE.Contains("<invalid>") Then
                'start again w/ new strWHERE and attach to strSelect
                strWHERE = " WHERE {0}.ActivityGroup = 'Services' "
            Else
                'add to the above
                strWHERE = AddAnd(strWHERE)
                strWHERE &= "({0}.ActivityGroup = 'Services') "
            End If

        ElseIf mode = RENVAREL.SearchMode.Advanced Then

            ' In advanced mode none of the standard search-control fields are read.
            SetAdvancedSearch(strWHERE, strFROM)

        End If

        ' The record restrictions for this table number are merged into the clause, and the WHERE
        ' keyword is added only when the merged text is not empty and does not already start with
        ' it.
        strWHERE = GetCombinedPhrase({strWHERE, GetRecordRestrictions(_tableNumber, "")})
        If Not Trim(strWHERE).StartsWith("WHERE") And Len(Trim(strWHERE)) > 0 Then
            strWHERE = " WHERE " & strWHERE
        End If

        strSQL = strSELECT & strFROM & strWHERE & strORDER
        ' For example "{0}.StartDate" becomes "Results_Activities.StartDate".
        Return strSQL.Replace("{0}", _tableName)

    End Function

    Protected Overrides Sub Initialize()

        ' The base setup runs before this class adds its own handlers.
        MyBase.Initialize()

        AddHandler _gridControl.ServiceOrdersMailMerge, AddressOf GridControl_ServiceOrdersMailMerge
        AddHandler _gridControl.ServiceOrdersMassUpdate, AddressOf GridControl_ServiceOrdersMassUpdate
        AddHandler _gridControl.ServiceOrdersImport, AddressOf GridControl_ServiceOrdersImport

        AddHandler _searchControl.ContactIDButtonClicked, AddressOf SearchControl_ContactIDButtonClicked
        AddHandler _searchControl.ProjectCodeButtonClicked, AddressOf SearchControl_ProjectCodeButtonClicked

        ' The basic-view handler is both attached to the grid event here and called directly from
        ' GridControl_ItemOpen.
        AddHandler _gridControl.ServiceOrdersOpenBasicView, AddressOf GridControl_ServiceOrdersOpenBasicView

    End Sub

    Public Overrides Sub GridControl_ToolbarLoad(sender As BaseGridControl)
        MyBase.GridControl_ToolbarLoad(sender)

        ' GridControl_ItemOpen sends an item whose Tag is "Open Basic View" to the basic-view
        ' handler.
        If isBRINOZO Then _gridControl.AddEditItem("Open Basic View", "")
    End Sub

    ''' <summary>
    ''' The empty body means the base class's title display does not run for this screen.
    ''' </summary>
    Protected Overrides Sub ShowFormTitle()

    End Sub

    Public Overrides Sub GridControl_ItemOpen(sender As BaseGridControl, e As BaseGridControl.GridEventArgs, Optional doubleclick As Boolean = False)
        If e.Tag = "Open Basic View" Then
            ' The flag is set before the basic view opens, and nothing here sets it back
            ' afterwards.
            UseStandardSOSScreen = True

            GridControl_ServiceOrdersOpenBasicView(sender, e)
        Else
            MyBase.GridControl_ItemOpen(sender, e, doubleclick)
        End If
    End Sub

    Sub GridControl_ServiceOrdersOpenBasicView(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

        Dim strCriterion As String = String.Empty
        Dim strRecType As String = String.Empty
        Dim boolSingleSelect As Boolean = True
        Dim strSingleID As String = String.Empty
        Dim strMultipleIDs As String = String.Empty
        Dim lngUbound As Integer = UBound(e.PrimaryIDs)
        For lngIndex As Integer = 0 To lngUbound
            If lngIndex = 0 Then
                strSingleID = e.PrimaryIDs(lngIndex)
            End If
            If lngUbound > 0 Then
                If _primaryIdIsCharacter Then
                    Dim strTemp As String = SWUtilities.ApostropheConvert(e.PrimaryIDs(lngIndex))
                    strMultipleIDs &= $"{IIf(lngIndex = 0, "", ",")}'{strTemp}'"
                Else
                    strMultipleIDs &= $"{IIf(lngIndex = 0, "", ",")}{e.PrimaryIDs(lngIndex)}"
                End If
            End If
        Next

        ' For IDs {"17"} the criterion is "ActivityID=17" with single select; for {"17","23"} it
        ' becomes " (Results_Activities.ActivityID IN (17,23)) " and boolSingleSelect is False,
        ' and with a character key each ID is quoted, as in 'A','B'.
        If strMultipleIDs.Length > 0 Then
            strCriterion = $" ({_tableName}.{_primaryIdName} IN ({strMultipleIDs})) "
            boolSingleSelect = False
        Else
            strCriterion = "ActivityID=" & strSingleID
        End If

        ' Multiple forms are allowed only when the OpenMultipleFormsFromRENVAREL setting is "Y".
        OpenDataGridForm(sender.ParentForm, _dataCenterName, "", strCriterion, False, Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y", boolSingleSelect, 91, False)

    End Sub

End Class
