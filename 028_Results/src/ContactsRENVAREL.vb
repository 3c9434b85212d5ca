' Drives the Contacts screen of a data-management center: it defines the contacts grid columns,
' builds the SQL behind the standard search, the advanced search and the duplicate-finding search,
' and handles the contact-specific grid toolbar actions. The constructor fixes the table identity,
' and Initialize then wires grid and search-control events to the handlers here. Most handlers
' either rebuild SQL through GetSQL and bind it to the grid, or open a dialog and then refresh the
' grid while keeping its sort, filter, scroll position and checked rows. The _duplicatesField
' value is shared state: when it is non-empty, GetSQL produces a duplicates query and
' GridControl_GridRefresh regroups the grid by the computed Duplicates column. SQL text is written
' with a "{0}" placeholder that is replaced by the contacts table name as the last step of
' building it.
Imports Results.RENVAREL

''' <summary>
''' Relies on members inherited from RENVAREL, such as _tableNumber, _tableName, _primaryIdName, the
''' SQL property and the Search and View modes. Those are assigned in the constructor below and read
''' throughout, so the hard-coded "Results_Contacts" references in joins and subqueries only line up
''' because _tableName is set to that same name.
''' </summary>
Public Class ContactsRENVAREL
    Inherits RENVAREL

#Region " Private Fields "

    ''' <summary>
    ''' Holds the duplicate criterion chosen in SelectDuplicateForm, such as "DISPLAY NAME". While
    ''' it is non-empty, GetSQL in advanced mode builds the duplicates query instead of the normal
    ''' advanced search. Both Find buttons clear it, which returns the screen to ordinary searching.
    ''' </summary>
    Private _duplicatesField As String = ""
    ''' <summary>
    ''' Holds the last non-empty text returned by the group picker. AddStringListInSubTableCriteria
    ''' compares it with the text after the additional-criteria marker and keeps that text only when
    ''' it matches. Nothing in this class clears it; it is only replaced when another group is
    ''' chosen.
    ''' </summary>
    Private _chosenGroup As String = ""
    ''' <summary>
    ''' The grid and standard search controls are created by the field initializers. Those run
    ''' before the constructor body, so both objects already exist when Initialize attaches event
    ''' handlers to them.
    ''' </summary>
    Private ReadOnly _gridControl As New ContactsGridControl
    Private ReadOnly _searchControl As New ContactsSearchControl
    ''' <summary>
    ''' Supplies an extra filter that GetSQL adds to standard searches through GetFilter, together
    ''' with the joins that filter needs. Its fields are cleared whenever an advanced search or a
    ''' duplicate search starts.
    ''' </summary>
    Private _FENMEDORProductsSearchControl As New FENMEDORProductsSearchControl
    Private _advancedSearchControl As New ContactsAdvancedSearchControl

#End Region

#Region " Public Constructors "

    ''' <summary>
    ''' Assigns the table identity before calling Initialize, so anything the base initialization
    ''' reads already holds the contacts settings. _tableNumber set here is the value that
    ''' OpenRecord restores after it temporarily switches to a screen-specific number.
    ''' </summary>
    Public Sub New()
        _tableNumber = G_con_intTableContacts
        _dataCenterName = "Contacts"
        _dataCenterTitle = "Contacts Data Management Center"
        _formTitle = "Contacts"
        _tableName = "Results_Contacts"
        _primaryIdName = "ContactID"

        ' Initialize is overridden in this class: it runs the base initialization first and then
        ' subscribes the contact-specific handlers.
        Initialize()
    End Sub

#End Region

#Region " Public Properties "

    Public Overrides ReadOnly Property AdvancedSearchControl() As AdvancedSearchControl
        Get
            Return _advancedSearchControl
        End Get
    End Property

    ''' <summary>
    ''' Exposes the current duplicate criterion to callers. An empty string means the grid is
    ''' showing a normal search rather than duplicate groups.
    ''' </summary>
    Public ReadOnly Property DuplicatesField() As String
        Get
            Return _duplicatesField
        End Get
    End Property

    Public Overrides ReadOnly Property GridControl() As BaseGridControl
        Get
            Return _gridControl
        End Get
    End Property

    Public Overrides ReadOnly Property StandardSearchControl() As BaseSearchControl
        Get
            Return _searchControl
        End Get
    End Property

    ''' <summary>
    ''' Returned typed as BaseSearchControl, so callers see only the base search-control members and
    ''' not the product-specific ones.
    ''' </summary>
    Public Overrides ReadOnly Property FENMEDORProductsSearchControl() As BaseSearchControl
        Get
            Return _FENMEDORProductsSearchControl
        End Get
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Clears duplicate mode and the product filter, then defers to the base handler. Doing the
    ''' reset first means the base handler never starts from a leftover duplicate selection or a
    ''' stale product filter.
    ''' </summary>
    Public Overrides Sub AdvancedSearchControl_FindButtonClicked(ByVal sender As BaseSearchControl, ByVal e As EventArgs)

        _duplicatesField = ""
        _FENMEDORProductsSearchControl.ResetFields()
        MyBase.AdvancedSearchControl_FindButtonClicked(sender, e)

    End Sub

    ''' <summary>
    ''' Calls the base refresh first, then repeats the grouping layout used by
    ''' GridControl_ContactsFindDuplicates. As a result, a refreshed grid in duplicate mode shows
    ''' the same Duplicates column and groups.
    ''' </summary>
    Public Overrides Sub GridControl_GridRefresh(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)

        MyBase.GridControl_GridRefresh(sender, e)

        ' Only runs in duplicate mode; for ordinary searches the base refresh result is left as it
        ' is.
        If _duplicatesField <> "" Then
            _gridControl.SetColumn("Duplicates", "Duplicates", BaseGridControl.ColumnType.Text, 250, True, False, Infragistics.Win.HAlign.Default, False)
            ' OutlookGroupBy turns on group-by rows. The following SortedColumns.Add call passes
            ' descending False and groupBy True, so rows are grouped by the Duplicates value in
            ' ascending order.
            _gridControl.BaseGridView.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
            ' presort, so grouped by "Duplicates"
            _gridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Add("Duplicates", False, True)
        End If

    End Sub

    ''' <summary>
    ''' Acts only when exactly one ID is selected: UBound returns 0 for a one-element array. With
    ''' two or more IDs nothing happens.
    ''' </summary>
    Public Sub GridControl_ContactsActivateProcess(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)

        If UBound(e.PrimaryIDs) = 0 Then
            ' The ID text is converted implicitly to Integer, so a non-numeric key would raise a
            ' conversion error here.
            Dim intContactID As Integer = e.PrimaryIDs(0)
            SWResults.TriggerAutoEvent(intContactID, "")
        End If

    End Sub

    ''' <summary>
    ''' Combines the selected contacts through CombineContactsForm. After a successful combine it
    ''' refreshes the grid while restoring the filter, sort, top visible row, active row and the
    ''' checked state of the originally selected IDs.
    ''' </summary>
    Public Sub GridControl_ContactsCombine(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)


        Dim listOfIDs As String = String.Empty
        Dim upperBound As Integer = UBound(e.PrimaryIDs)
        Dim combined As Boolean = False
        ' The setting must be exactly "Y"; any other value, including "y" or an empty string,
        ' blocks the module with a message.
        If Program.AllowContactCombinationForUser <> "Y" Then
            MsgBox("You do not have access rights to use the Combine Contacts module." & ControlChars.NewLine & ControlChars.NewLine & "Please contact your System Administrator to change your User Record and grant you access rights to this module.", MsgBoxStyle.OkOnly, "No Access Rights to use the Combine Contacts  module")
            Exit Sub
        End If

        ' Builds a comma-separated ID list with no quotes. For example, IDs {"12","40","7"} become
        ' "12,40,7", which is handed to the form as ListOfContacts.
        For counter As Integer = 0 To upperBound
            listOfIDs &= IIf(counter = 0, "", ",") & e.PrimaryIDs(counter)
        Next

        ' The Using block disposes the form after the dialog closes. DidCombine is copied into
        ' combined first, so the refresh below does not touch the disposed form.
        Using activityCMF As New CombineContactsForm
            With activityCMF
                .ListOfContacts = listOfIDs
                .ShowDialog()
                combined = .DidCombine
            End With
        End Using

        ' The restore sequence runs only when the dialog reports a combine; a cancelled dialog
        ' leaves the grid untouched.
        If combined Then
            Dim sorted As Boolean = False
            Dim filtered As Boolean = False
            Dim layout As New Infragistics.Win.UltraWinGrid.UltraGridLayout

            ' Positions are remembered by ListIndex, meaning the row's place in the bound list,
            ' not by contact ID. Both default to 0 when there is no first row or no active row. If
            ' the refresh removes rows, the same index can land on a different record.
            Dim topRowIndex As Integer, selRowIndex As Integer
            If GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow IsNot Nothing Then
                topRowIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
            End If
            If GridControl.BaseGridView.ActiveRow IsNot Nothing Then
                selRowIndex = GridControl.BaseGridView.ActiveRow.ListIndex
            End If

            ' The layout is copied only when there is a sort or a filter to restore. That copy is
            ' taken before the refresh, because the refresh rebuilds the grid's layout.
            If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then sorted = True
            If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then filtered = True
            If (sorted OrElse filtered) Then
                layout.CopyFrom(GridControl.BaseGridView.DisplayLayout)
            End If
            ' Calls this class's override, so in duplicate mode the Duplicates grouping is
            ' reapplied before the saved filter and sort are copied back.
            GridControl_GridRefresh(GridControl, Nothing)
            ' The filter is restored before the sort. SetFilter and SetSort are then called on the
            ' grid control after the band collections have been copied back from the snapshot.
            If filtered Then
                GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(layout.Bands(0).ColumnFilters)
                GridControl.SetFilter()
            End If
            If sorted Then
                GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(layout.Bands(0).SortedColumns)
                GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
                GridControl.SetSort()
            End If

            ' GetRowWithListIndex returns Nothing when the saved index no longer exists, and in
            ' that case the scroll position is left wherever the refresh put it.
            Dim topRow As Infragistics.Win.UltraWinGrid.UltraGridRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(topRowIndex)
            If topRow IsNot Nothing Then
                GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = topRow
            End If

            ' Group-by, filter and summary rows cannot be the active data row. If the saved row is
            ' one of those, or is missing, the top row is used instead. That top row can itself be
            ' Nothing or a group-by row, which is why the check is repeated before scrolling.
            Dim selRow As Infragistics.Win.UltraWinGrid.UltraGridRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(selRowIndex)
            If selRow IsNot Nothing AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
                GridControl.BaseGridView.ActiveRow = selRow
            Else
                selRow = topRow
                GridControl.BaseGridView.ActiveRow = selRow
            End If

            If selRow IsNot Nothing AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
                GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(selRow)
            End If

            ' Re-checks each originally selected contact that still exists. IDs merged away by the
            ' combine are not found and are skipped.
            For Each str As String In e.PrimaryIDs
                Dim strID As String = str

                ' The cell value and the ID are compared as text, so a numeric cell holding 12
                ' matches "12". SingleOrDefault returns Nothing when no row matches and throws if
                ' two non-group rows carry the same ID.
                Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow = GridControl.BaseGridView.Rows.GetAllNonGroupByRows().SingleOrDefault(Function(thisRow As Infragistics.Win.UltraWinGrid.UltraGridRow) _
                                                                                                                             thisRow.GetCellValue(_primaryIdName).ToString = strID.ToString)
                If row IsNot Nothing Then
                    row.Cells("Checked").Value = True
                End If
            Next str
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick a duplicate criterion and rebinds the grid to the duplicates query
    ''' grouped by the computed Duplicates value. Cancelling the dialog changes nothing.
    ''' </summary>
    Public Sub GridControl_ContactsFindDuplicates(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)

        Dim FoundError As Boolean = False

        Using duplicateSDF As New SelectDuplicateForm
            With duplicateSDF
                .ShowDialog()

                ' Only an OK result switches the screen into duplicate mode.
                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    _searchControl.ResetFields()
                    _FENMEDORProductsSearchControl.ResetFields()
                    _advancedSearchControl.ResetFields()
                    ' _duplicatesField must be set before GetSQL runs, because it is the value
                    ' that sends the advanced branch of GetSQL to the duplicates query. All three
                    ' search controls are reset first so that no earlier criteria remain in their
                    ' fields.
                    _duplicatesField = .SelectedFields

                    ' The assignment stores the query in the inherited SQL property as well as
                    ' binding it, so the grid and that property hold the same statement.
                    SQL = GetSQL(SearchMode.Advanced)
                    GridControl.BindGrid(SQL, "RENVARELDataset", False)

                    ' Adds the computed column and groups by it. This must happen after BindGrid,
                    ' because the Duplicates column only exists once the duplicates query has been
                    ' bound.
                    _gridControl.SetColumn("Duplicates", "Duplicates", BaseGridControl.ColumnType.Text, 250, True, False, Infragistics.Win.HAlign.Default, False)
                    _gridControl.BaseGridView.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
                    ' presort, so grouped by "Duplicates"
                    _gridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Add("Duplicates", False, True)
                End If
            End With
        End Using

    End Sub

    ''' <summary>
    ''' Passes the contacts table number, table name, key column and the selected IDs to
    ''' SWResults.LoadLetters. The table number is the constructor value, since OpenRecord always
    ''' restores it.
    ''' </summary>
    Public Sub GridControl_ContactsMailMerge(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)

        SWResults.LoadLetters(_tableNumber, _tableName, _primaryIdName, e.PrimaryIDs, "")

    End Sub

    ''' <summary>
    ''' Follows the same permission check and grid-restore steps as GridControl_ContactsCombine.
    ''' Here success means the dialog returned DialogResult.OK, and the selected IDs are passed to
    ''' the form as an array rather than as a joined string.
    ''' </summary>
    Public Sub GridControl_ContactsMassUpdate(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)

        Dim updated As Boolean = False

        ' The access setting must equal "Y" exactly, just as for the combine module.
        If Program.AllowMassUpdateForUser <> "Y" Then
            MsgBox("You do not have access rights to use the Mass Update module." & ControlChars.NewLine & ControlChars.NewLine & "Please contact your System Administrator to change your User Record and grant you access rights to this module.", MsgBoxStyle.OkOnly, "No Access Rights to use the Mass Update module")
            Exit Sub
        End If

        Using contactMUF As New ContactMassUpdateForm
            With contactMUF
                .IDs = e.PrimaryIDs
                .ShowDialog()
                ' The result is read while the form is still inside the Using block, before it is
                ' disposed.
                updated = (.DialogResult = Windows.Forms.DialogResult.OK)
            End With
        End Using

        ' Same restore order as the combine path: snapshot the layout, refresh, restore filter
        ' then sort, put back the top and active rows, then re-check the updated IDs.
        If updated Then
            Dim sorted As Boolean = False
            Dim filtered As Boolean = False
            Dim layout As New Infragistics.Win.UltraWinGrid.UltraGridLayout

            Dim topRowIndex As Integer, selRowIndex As Integer
            If GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow IsNot Nothing Then
                topRowIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
            End If
            If GridControl.BaseGridView.ActiveRow IsNot Nothing Then
                selRowIndex = GridControl.BaseGridView.ActiveRow.ListIndex
            End If

            If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then sorted = True
            If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then filtered = True
            If (sorted OrElse filtered) Then
                layout.CopyFrom(GridControl.BaseGridView.DisplayLayout)
            End If
            GridControl_GridRefresh(GridControl, Nothing)
            If filtered Then
                GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(layout.Bands(0).ColumnFilters)
                GridControl.SetFilter()
            End If
            If sorted Then
                GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(layout.Bands(0).SortedColumns)
                GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
                GridControl.SetSort()
            End If

            Dim topRow As Infragistics.Win.UltraWinGrid.UltraGridRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(topRowIndex)
            If topRow IsNot Nothing Then
                GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = topRow
            End If

            Dim selRow As Infragistics.Win.UltraWinGrid.UltraGridRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(selRowIndex)
            If selRow IsNot Nothing AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
                GridControl.BaseGridView.ActiveRow = selRow
            Else
                selRow = topRow
                GridControl.BaseGridView.ActiveRow = selRow
            End If

            If selRow IsNot Nothing AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso Not TypeOf selRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
                GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(selRow)
            End If

            For Each str As String In e.PrimaryIDs
                Dim strID As String = str

                Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow = GridControl.BaseGridView.Rows.GetAllNonGroupByRows().SingleOrDefault(Function(thisRow As Infragistics.Win.UltraWinGrid.UltraGridRow) _
                                                                                                                             thisRow.GetCellValue(_primaryIdName).ToString = strID.ToString)
                If row IsNot Nothing Then
                    row.Cells("Checked").Value = True
                End If
            Next str
        End If

    End Sub


    ''' <summary>
    ''' Opens ConstantContactForm for a single contact, but only when the "CCI" license check
    ''' passes. With several IDs selected nothing happens.
    ''' </summary>
    Public Sub GridControl_ContactLookupCCEventInfo(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)

        If CheckIfHasLicense("CCI", True) Then
            Dim intContactID As Integer

            If UBound(e.PrimaryIDs) = 0 Then
                Dim frmCCInfo As New ConstantContactForm

                intContactID = e.PrimaryIDs(0)

                ' The form is given the contact ID and the type "contact" before ShowDialog, and
                ' it is disposed explicitly once the dialog returns.
                frmCCInfo.m_intInfoForContactAssociateID = intContactID
                frmCCInfo.m_strInfoForType = "contact"

                frmCCInfo.ShowDialog()
                frmCCInfo.Dispose()

            End If 'move single checked contact through
        End If ' has license

    End Sub

    ''' <summary>
    ''' Defines the default grid columns after the base initialization has run. The column keys
    ''' match the aliases selected in GetSQL; for example, the DORLEDEX-only and isResults-only
    ''' columns here correspond to the columns GetSQL adds under the same flags.
    ''' </summary>
    Public Overrides Sub GridControl_GridInitialize(ByVal sender As BaseGridControl, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)

        MyBase.GridControl_GridInitialize(sender, e)

        ' Two SetColumn shapes are used: a short form for check-box and date columns, and a full
        ' form with width, alignment and flag arguments for text and number columns.
        With _gridControl
            .SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
            .SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("DisplayName", "Display Name", BaseGridControl.ColumnType.Text, 250, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("ContactType", "Type", BaseGridControl.ColumnType.Text, 140, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("FirstName", "First Name", BaseGridControl.ColumnType.Text, 100, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("LastName", "Last Name", BaseGridControl.ColumnType.Text, 120, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("Suffix", "Suffix", BaseGridControl.ColumnType.Text, 60, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("FullName", "Full Name", BaseGridControl.ColumnType.Text, 160, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("JobTitle", "Job Title", BaseGridControl.ColumnType.Text, 120, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("CompanyName", "Company Name", BaseGridControl.ColumnType.Text, 160, True, False, Infragistics.Win.HAlign.Default, False)

            ' These four columns are shown only for DORLEDEX, matching the extra fields GetSQL
            ' selects under the same flag.
            If Program.isDORLEDEX Then
                .SetColumn("DistrictID", "District ID", BaseGridControl.ColumnType.Text, 110, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("Credentials", "Credentials", BaseGridControl.ColumnType.Text, 180, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("GBStatus", "GB Status", BaseGridControl.ColumnType.Text, 80, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("Mission", "Mission", BaseGridControl.ColumnType.Text, 110, True, False, Infragistics.Win.HAlign.Default, False)
            End If
            .SetColumn("AssignedTo", "Assigned To", BaseGridControl.ColumnType.Text, 110, True, False, Infragistics.Win.HAlign.Default, False)
            ' The caption comes from configuration, so this column's header can differ between
            ' installations while its key stays "ContactSalesRep".
            .SetColumn("ContactSalesRep", Program.Sys.Configuration.SalesRepContactProjectFieldLabel, BaseGridControl.ColumnType.Text, 90, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("Territory", "Territory", BaseGridControl.ColumnType.Text, 110, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("ContactSource", "Contact Source", BaseGridControl.ColumnType.Text, 120, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("AddressLine1", "Address Line 1", BaseGridControl.ColumnType.Text, 180, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("AddressLine2", "Address Line 2", BaseGridControl.ColumnType.Text, 120, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("City", "City", BaseGridControl.ColumnType.Text, 100, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("State", "State", BaseGridControl.ColumnType.Text, 50, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("ZipCode", "Zip", BaseGridControl.ColumnType.Text, 70, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("Country", "Country", BaseGridControl.ColumnType.Text, 80, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("AllPhoneNumbers", "Phone Numbers", BaseGridControl.ColumnType.Text, 250, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("Email", "Email", BaseGridControl.ColumnType.Text, 140, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("Salutation", "Salutation", BaseGridControl.ColumnType.Text, 100, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("Remarks", "Remarks", BaseGridControl.ColumnType.Text, 250, True, False, Infragistics.Win.HAlign.Default, False)

            ' Under isResults the user fields get business-specific captions and types. Otherwise
            ' the generic User01-User05 and Event dates are shown. GetSQL selects User06 through
            ' User20 only under isResults.
            If Program.isResults Then
                .SetColumn("User01", "Industry", BaseGridControl.ColumnType.Text, 150, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User08", "Client Since", BaseGridControl.ColumnType.Date, True)
                .SetColumn("User07", "# of Users", BaseGridControl.ColumnType.NumericText, 80, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User15", "C.Care EFF.", BaseGridControl.ColumnType.Date, True)
                .SetColumn("User17", "C.Care EXP.", BaseGridControl.ColumnType.Date, True)
                .SetColumn("User16", "Priority", BaseGridControl.ColumnType.Text, 60, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User18", "Basic", BaseGridControl.ColumnType.Text, 70, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User09", "C.Care Amount", BaseGridControl.ColumnType.Currency, 90, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User02", "Supp. Contact", BaseGridControl.ColumnType.Text, 120, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User03", "Supp. Email+Phone", BaseGridControl.ColumnType.Text, 120, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User04", "Hosted By", BaseGridControl.ColumnType.Text, 120, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User05", "C.Care Login", BaseGridControl.ColumnType.Text, 120, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User10", "License File", BaseGridControl.ColumnType.Text, 120, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User11", "CC Basis", BaseGridControl.ColumnType.Text, 120, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User12", "Verified", BaseGridControl.ColumnType.Text, 120, True, False, Infragistics.Win.HAlign.Default, False)
            Else
                .SetColumn("User01", "User Field #1", BaseGridControl.ColumnType.Text, 150, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User02", "User Field #2", BaseGridControl.ColumnType.Text, 150, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User03", "User Field #3", BaseGridControl.ColumnType.Text, 150, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User04", "User Field #4", BaseGridControl.ColumnType.Text, 150, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("User05", "User Field #5", BaseGridControl.ColumnType.Text, 150, True, False, Infragistics.Win.HAlign.Default, False)
                .SetColumn("Event01Date", "Event #1 Date", BaseGridControl.ColumnType.Date, True)
                .SetColumn("Event02Date", "Event #2 Date", BaseGridControl.ColumnType.Date, True)
                .SetColumn("Event03Date", "Event #3 Date", BaseGridControl.ColumnType.Date, True)
                .SetColumn("Event04Date", "Event #4 Date", BaseGridControl.ColumnType.Date, True)

            End If
            .SetColumn("PriceLevelID", "Price Level", BaseGridControl.ColumnType.Text, 150, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("QBI_ImportOn", "Imported From QB", BaseGridControl.ColumnType.Date, True)
            .SetColumn("QBI_ExportOn", "Exported To QB", BaseGridControl.ColumnType.Date, True)
            .SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date, True)
            .SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, True, False, Infragistics.Win.HAlign.Default, False)
            .SetColumn("AddedOn", "Added On", BaseGridControl.ColumnType.Date, True)
            .SetColumn("AddedBy", "Added By", BaseGridControl.ColumnType.Text, 90, True, False, Infragistics.Win.HAlign.Default, False)

        End With

        ' Runs after every default column has been defined, so it works on the complete column
        ' set. The ColumnsChanged handler is added each time this method runs.
        CustomizeGridLayout()
        AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged

    End Sub

    ''' <summary>
    ''' In standard search with the My view, the search control is switched to its My setting before
    ''' the base load, so the base load sees that setting.
    ''' </summary>
    Public Overrides Sub GridControl_GridLoad(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)

        If Search = SearchMode.Standard AndAlso View = ViewMode.My Then
            _searchControl.SetMy()
        End If

        MyBase.GridControl_GridLoad(sender, e)

    End Sub

    ''' <summary>
    ''' Chooses the contact screen code and opens a blank new record. The configured default is used
    ''' unless the toolbar tag names a specific screen.
    ''' </summary>
    Public Overrides Sub GridControl_ItemAdd(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)

        ' The tag-to-code mapping ("Contact - Notes" to N, "Contact - Basics" to B, "Contact -
        ' Profile" to P) must match the tags registered in GridControl_ToolbarLoad. An unmatched
        ' tag keeps the configured default.
        Dim screenToUse As String = Program.Sys.Configuration.UseAsDefaultContactScreen

        Select Case e.Tag
            Case "Contact - Notes"
                screenToUse = "N"
            Case "Contact - Basics"
                screenToUse = "B"
            Case "Contact - Profile"
                screenToUse = "P"
        End Select

        ' Calls this class's OpenRecord overload, which temporarily swaps _tableNumber for the
        ' chosen screen. The empty where-condition, with showNoGrid True, opens the record without
        ' a result grid.
        OpenRecord(sender.ParentForm, screenToUse, "", e.PrimaryIDs, True, "", False)

    End Sub

    ''' <summary>
    ''' Opens the selected contacts on the chosen screen. A single selection opens that record
    ''' directly by primaryID; several selections also pass an IN condition so the form can list
    ''' them.
    ''' </summary>
    Public Overrides Sub GridControl_ItemOpen(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs, Optional ByVal doubleclick As Boolean = False)

        Dim whereCondition As String = String.Empty
        Dim listOfIDs As String = String.Empty
        Dim showNoGrid As Boolean = True
        Dim primaryID As String = String.Empty
        Dim listOfQuoteIDs As String = String.Empty
        ' UBound is -1 for an empty array, so the loop does not run, primaryID stays empty and the
        ' where-condition stays empty.
        Dim upperBound As Integer = UBound(e.PrimaryIDs)
        Dim screenToUse As String = Program.Sys.Configuration.UseAsDefaultContactScreen

        Select Case e.Tag
            Case "Contact - Notes"
                screenToUse = "N"
            Case "Contact - Basics"
                screenToUse = "B"
            Case "Contact - Profile"
                screenToUse = "P"
        End Select


        ' The first ID always becomes primaryID. The IN list is built only when there is more than
        ' one ID.
        For counter As Integer = 0 To upperBound
            If counter = 0 Then primaryID = e.PrimaryIDs(counter)

            If UBound(e.PrimaryIDs) > 0 Then
                ' Character keys are passed through ApostropheConvert and wrapped in single
                ' quotes, while numeric keys are appended as they are. For example, numeric IDs
                ' {"5","9"} give "5,9", and the condition becomes " (Results_Contacts.ContactID IN
                ' (5,9)) ".
                If _primaryIdIsCharacter Then
                    Dim safePrimaryId As String = SWUtilities. _
                                ApostropheConvert(e.PrimaryIDs(counter))
                    listOfIDs &= IIf(counter = 0, "", ",") & "'" & safePrimaryId & "'"
                Else
                    listOfIDs &= IIf(counter = 0, "", ",") & e.PrimaryIDs(counter)
                End If
            End If
        Next

        ' A non-empty list means a multi-record open, so showNoGrid becomes False. A single ID
        ' keeps showNoGrid True with an empty condition.
        If listOfIDs.Length > 0 Then
            whereCondition = " (" & _tableName & "." & _primaryIdName & " IN (" & listOfIDs & ")) "
            showNoGrid = False
        End If
        OpenRecord(sender.ParentForm, screenToUse, whereCondition, e.PrimaryIDs, showNoGrid, primaryID, doubleclick)

    End Sub

    ''' <summary>
    ''' Creates a child record linked to the first selected contact. The ID is stored in
    ''' ContactIDForAddingFromRENVAREL before AddEditRecord is called, so that call can read it. An
    ''' empty ID array would make e.PrimaryIDs(0) throw.
    ''' </summary>
    Public Sub GridControl_NewLinkedItem(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridLinkedEventArgs)

        Dim strTag As String = e.Tag

        ContactIDForAddingFromRENVAREL = e.PrimaryIDs(0)
        SWResults.AddEditRecord(sender.ParentForm, strTag, False, "", True)

    End Sub

    ''' <summary>
    ''' Opens the child records of the selected contacts in a grid form, but only after
    ''' HasChildRecord confirms that some exist. The toolbar tag decides which child table is
    ''' searched and which extra criteria apply.
    ''' </summary>
    Public Overrides Sub GridControl_OpenLinkedItem(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridLinkedEventArgs)

        Dim whereCondition As String = String.Empty
        Dim listOfIDs As String = String.Empty
        Dim showNoGrid As Boolean = True
        Dim primaryID As String = String.Empty
        Dim listOfQuoteIDs As String = String.Empty
        Dim upperBound As Integer = UBound(e.PrimaryIDs)
        Dim isCaseSensitive As Boolean = False
        Dim childTableName As String = String.Empty
        Dim addlChildCriteria As String = String.Empty
        Dim childName As String = String.Empty
        Dim idColumnName As String = String.Empty
        Dim noAppRecord As String = String.Empty
        Dim childRecordCount As Integer

        ' Activities and Service Orders share one table and differ by ActivityGroup, and Projects
        ' and Sales Opportunities share one table and differ by IsOpportunity. An unrecognised tag
        ' leaves childTableName empty, so idColumnName becomes ".ContactID".
        Select Case e.Tag
            Case "Activities"
                childTableName = "Results_Activities"
                addlChildCriteria = String.Format(" AND ({0}.ActivityGroup <> 'Services' ) ", childTableName)
            Case "Service Orders"
                childTableName = "Results_Activities"
                addlChildCriteria = String.Format(" AND ({0}.ActivityGroup = 'Services' ) ", childTableName)
            Case "Documents"
                childTableName = "Results_Documents"
            Case "Groups"
                childTableName = "Results_ContactCategories"
            Case "Associates"
                childTableName = "Results_ContactAssociates"
            Case "Quotes"
                childTableName = "Results_Quotes"
            Case "Sales Opportunities"
                childTableName = "Results_Projects"
                addlChildCriteria = String.Format(" AND ({0}.IsOpportunity = 'Y' ) ", childTableName)
            Case "Sales Orders"
                childTableName = "Results_SalesOrders"
            Case "Projects"
                childTableName = "Results_Projects"
                addlChildCriteria = String.Format(" AND ({0}.IsOpportunity = 'N' ) ", childTableName)
            Case "Invoices"
                childTableName = "Results_Orders"
            Case "Payments"
                childTableName = "Results_Payments"
            Case "Products"
                childTableName = "Results_Products"
            Case "Expenses"
                childTableName = "Results_Expenses"
        End Select

        ' Every child table listed is matched on its own ContactID column. For example, "Projects"
        ' gives "Results_Projects.ContactID".
        idColumnName = String.Format("{0}.ContactID", childTableName)

        ' This message text is passed to HasChildRecord along with the query details.
        noAppRecord = String.Format("The selected Contact(s) have no {0} to edit or view.", e.Tag)


        ' IDs are appended without quotes, so ContactID is treated as numeric. The list is built
        ' only when more than one ID is selected.
        For counter As Integer = 0 To upperBound
            If counter = 0 Then primaryID = e.PrimaryIDs(counter)

            If upperBound > 0 Then listOfIDs &= IIf(counter = 0, "", ",") & e.PrimaryIDs(counter)
        Next

        ' Several IDs give " (Results_Projects.ContactID IN (3,8)) " and turn off showNoGrid. A
        ' single ID "3" gives " (Results_Projects.ContactID = 3) " and leaves showNoGrid True.
        If listOfIDs.Length > 0 Then
            whereCondition = String.Format(" ({0} IN ({1})) ", idColumnName, listOfIDs)
            showNoGrid = False
        ElseIf primaryID <> "" Then
            whereCondition = String.Format(" ({0} = {1}) ", idColumnName, primaryID)
        End If


        ' The extra child criteria take part only in the existence check. OpenDataGridForm
        ' receives just the ID condition. The count is reset before each call so that it reflects
        ' only this check.
        childRecordCount = 0
        If SWResults.HasChildRecord(childTableName, whereCondition & addlChildCriteria, noAppRecord, childRecordCount) Then
            If childRecordCount > 1 Then showNoGrid = False
            ' When more than one child record exists, the grid is shown even for a single contact.
            ' The multiple-forms flag passed on is True unless the configuration value is exactly
            ' "Y".
            SWResults.OpenDataGridForm(sender.ParentForm, e.Tag, "", whereCondition, False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y", showNoGrid, 0, True)
        End If

    End Sub

    ''' <summary>
    ''' Collects email addresses for the selected contacts and passes them to
    ''' MAPIHelper.MasterSendEMail. Contacts without an address are counted and reported, and the
    ''' user is asked whether to continue without them.
    ''' </summary>
    Public Overrides Sub GridControl_SendEmail(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridLinkedEventArgs)

        Dim msgstr As String = String.Empty
        Dim goAhead As Boolean = True
        Dim listOfID As String = String.Empty
        Dim listOfEmailAddresses As String = String.Empty
        Dim upperBound As Integer = UBound(e.PrimaryIDs)
        Dim listOfNoEmailIds As String = String.Empty
        Dim noEmailCount As Integer = 0

        ' Addresses are joined with ";" and IDs with ",", and only contacts that have an address
        ' contribute an ID. For example, contacts 4 (address e1), 5 (none) and 6 (address e2) give
        ' "e1;e2", IDs "4,6" and a missing count of 1.
        For counter As Integer = 0 To upperBound
            Dim contactID As Integer
            Dim contactEmail As String
            contactID = e.PrimaryIDs(counter)
            contactEmail = SWResults.GetContactEmail(contactID, False)

            If contactEmail <> "" Then
                listOfEmailAddresses &= IIf(listOfEmailAddresses = "", "", ";") & contactEmail
                listOfID &= IIf(listOfID = "", "", ",") & contactID
            Else
                noEmailCount += 1
                listOfNoEmailIds &= IIf(listOfNoEmailIds = "", "", ",") & contactID
            End If
        Next
        ' If no selected contact has an address, the method only shows a message and sends
        ' nothing.
        If listOfEmailAddresses.Trim = "" Then
            MsgBox("Please select the contact(s) to e-mail (or pick one with an e-mail address).")
        Else
            ' goAhead starts True, so the prompt appears only when at least one contact lacks an
            ' address. The count decides between the singular and plural wording.
            If listOfNoEmailIds <> "" Then

                If noEmailCount = 1 Then
                    msgstr = "1 selected Contact does not have an email address. Are you sure you want to proceed?"
                Else
                    msgstr = noEmailCount & " selected Contacts do not have email addresses. Are you sure you want to proceed?"
                End If

                If MsgBox(msgstr, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    goAhead = True
                Else
                    goAhead = False
                End If
            End If
            If goAhead Then
                MAPIHelper.MasterSendEMail(listOfEmailAddresses, "", "", listOfID, "", "", "", False, "", "", Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the CONTACTS-REPORTS-LABELS report set. In standard search mode no saved search is
    ''' passed; otherwise the selected named advanced search is passed along with its number.
    ''' </summary>
    Public Overrides Sub GridControl_StandardReports(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)

        Dim reportCode As String = "CONTACTS-REPORTS-LABELS"

        If Search = SearchMode.Standard Then
            SWResults.LoadReports(reportCode, "", False, "", False, 0, "", 0)
        Else
            Dim savedSearchNumber As Integer


            ' A value that does not parse as an integer falls back to saved search 0. The combo
            ' Value must not be Nothing, because ToString is called on it.
            If Not Integer.TryParse(Me.AdvancedSearchControl.NamedSearchComboBox.Value.ToString, savedSearchNumber) Then
                savedSearchNumber = 0
            End If
            SWResults.LoadReports(reportCode, "", False, "", True, savedSearchNumber, "", 0)
        End If

    End Sub


    ''' <summary>
    ''' Lets the user build a group query in ContactCategoriesAddForm, runs that query to collect
    ''' contact IDs, and then binds the grid to those contacts, limited by record restrictions and
    ''' sorted by DisplayName.
    ''' </summary>
    Public Sub GridControl_ContactsAdvancedGroupSearch(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)


        Dim groupSearchDataSet As New DataSet
        Dim groupSearchDataTable As New DataTable
        Dim listOfGroupSearchResults As String = ""

        Dim comboSelect As String = "SELECT "
        Dim comboOrderBy As String = " ORDER BY "
        Dim comboFROM As String = "FROM {0}"
        Dim searchSelectFROM As String = ""


        comboOrderBy &= " {0}.DisplayName "

        ' The column list mirrors GetSQL's standard select, except that Suffix is not included.
        ' DISTINCT applies to the whole row even though it is written around ContactID.
        comboSelect &= " DISTINCT({0}.ContactID), " &
                       "{0}.DisplayName, " &
                       "{0}.ContactType, " &
                       "{0}.FirstName, " &
                       "{0}.LastName, " &
                       "{0}.FullName, " &
                       "{0}.JobTitle, " &
                       "{0}.CompanyName, " &
                       "{0}.AssignedTo, " &
                       "{0}.ContactSalesRep, " &
                       "{0}.ContactSource, " &
                       "{0}.AddressLine1, " &
                       "{0}.AddressLine2, " &
                       "{0}.City, " &
                       "{0}.State, " &
                       "{0}.ZipCode, " &
                       "{0}.Country, " &
                       "{0}.AllPhoneNumbers, " &
                       "{0}.Email, " &
                       "{0}.Salutation, " &
                       "{0}.Remarks, " &
                       "{0}.User01, " &
                       "{0}.User02, " &
                       "{0}.User03, " &
                       "{0}.User04, " &
                       "{0}.User05, " &
                       "{0}.Event01Date, " &
                       "{0}.Event02Date, " &
                       "{0}.Event03Date, " &
                       "{0}.Event04Date, " &
                       "{0}.PriceLevelID, " &
                       "{0}.QBI_ImportOn, " &
                       "{0}.QBI_ExportOn, " &
                       "{0}.UpdatedOn, " &
                       "{0}.UpdatedBy, " &
                       "{0}.AddedOn, " &
                       "{0}.AddedBy, " &
                       "{0}.Territory  "

        If Program.isDORLEDEX Then
            comboSelect &= ", {0}.DistrictID, {0}.Credentials, {0}.GBStatus, {0}.Mission "
        End If

        If Program.isResults Then
            comboSelect &= ", {0}.User06, {0}.User07, {0}.User08, {0}.User09, {0}.User10, {0}.User11, {0}.User12, {0}.User13, {0}.User14, {0}.User15, {0}.User16, {0}.User17, {0}.User18, {0}.User19, {0}.User20 "
        End If

        'GroupCode
        Using groupSearchForm As New ContactCategoriesAddForm
            ' Search is set to True before the dialog opens. After it closes, Search and SearchSQL
            ' are read back to see whether the user ran a search.
            With groupSearchForm
                .Search = True
                .RecID = 0
                .ShowDialog()
                ' The SQL is run only when Search is still True and SearchSQL is neither empty nor
                ' "none". Otherwise the grid keeps its current contents.
                If (.Search AndAlso Len(.SearchSQL) > 0) And .SearchSQL <> "none" Then
                    Program.CommonDB.OpenDataSet(.SearchSQL, groupSearchDataSet, "GroupSearchDataSet")
                    groupSearchDataTable = groupSearchDataSet.Tables("GroupSearchDataSet")

                    ' The first column of each returned row is taken as a ContactID. The list is
                    ' built with a leading separator: IDs 12 and 40 give ", 12 , 40 ".
                    For Each row As DataRow In groupSearchDataTable.Rows
                        'ContactID
                        listOfGroupSearchResults &= String.Format(", {0} ", row(0).ToString)
                    Next

                    If listOfGroupSearchResults <> "" Then
                        ' Removing the first two characters drops the leading ", ", so the example
                        ' becomes "12 , 40 ".
                        listOfGroupSearchResults = listOfGroupSearchResults.Remove(0, 2)

                        With Me
                            ' "{0}.ContactID" is passed as a format argument, so the placeholder
                            ' survives this step and is filled by the later String.Format along
                            ' with the rest of the statement.
                            searchSelectFROM &= String.Format(" WHERE ({0} IN ( {1} )) ", "{0}.ContactID", listOfGroupSearchResults)
                            searchSelectFROM = DBHelper.GetCombinedPhrase(searchSelectFROM, SWResults.GetRecordRestrictions(._tableNumber, ""))
                            ' The whole statement, including the record-restriction text, goes
                            ' through String.Format. Any brace other than {0} in that text would
                            ' therefore make this call fail.
                            SQL = String.Format(comboSelect & comboFROM & searchSelectFROM & comboOrderBy, ._tableName)

                            .GridControl.BindGrid(SQL, "RENVARELDataset", False)
                        End With 'ME 
                    Else
                        ' When the group query returns no rows, the user is told and the grid is
                        ' not rebound.
                        MsgBox("No Contacts were found that match the search criteria.", MsgBoxStyle.Exclamation, "No Contacts Found.")
                    End If 'listOfGroupSearchResults

                End If 'Search Was clicked
            End With '[GroupSearch Form]
        End Using 'groupSearchForm

    End Sub

    ''' <summary>
    ''' Registers the toolbar entries after the base toolbar. The tags given here are exactly the
    ''' values that GridControl_ItemAdd, GridControl_ItemOpen and GridControl_OpenLinkedItem match
    ''' in their Select Case blocks, so renaming one means changing both places.
    ''' </summary>
    Public Overrides Sub GridControl_ToolbarLoad(ByVal sender As BaseGridControl)

        MyBase.GridControl_ToolbarLoad(sender)

        With _gridControl

            ' The three contact entries select the N, B and P screens in the item handlers.
            .AddNewItem("Contact - Notes", "")
            .AddNewItem("Contact - Basics", "")
            .AddNewItem("Contact - Profile", "")
            ' The second argument is the singular label for a new linked record. Creating one goes
            ' through GridControl_NewLinkedItem, which passes the tag on to AddEditRecord.
            .AddNewLinkedItem("Activities", "Activity")
            .AddNewLinkedItem("Service Orders", "Service Order")
            .AddNewLinkedItem("Documents", "Document")
            .AddNewLinkedItem("Groups", "Group")
            .AddNewLinkedItem("Associates", "Associate")
            .AddNewLinkedItem("Quotes", "Quote")
            .AddNewLinkedItem("Sales Opportunities", "Sales Opportunity")
            .AddNewLinkedItem("Sales Orders", "Sales Order")
            .AddNewLinkedItem("Projects", "Project")
            .AddNewLinkedItem("Invoices", "Invoice")
            .AddNewLinkedItem("Payments", "Payment")
            .AddNewLinkedItem("Products", "Product")
            .AddNewLinkedItem("Expenses", "Expense")

            ' The edit entries reuse the same tags. Edits of linked items are handled by
            ' GridControl_OpenLinkedItem's child-table mapping.
            .AddEditItem("Contact - Notes", "")
            .AddEditItem("Contact - Basics", "")
            .AddEditItem("Contact - Profile", "")
            .AddEditLinkedItem("Activities", "")
            .AddEditLinkedItem("Service Orders", "")
            .AddEditLinkedItem("Documents", "")
            .AddEditLinkedItem("Groups", "")
            .AddEditLinkedItem("Associates", "")
            .AddEditLinkedItem("Quotes", "")
            .AddEditLinkedItem("Sales Opportunities", "")
            .AddEditLinkedItem("Sales Orders", "")
            .AddEditLinkedItem("Projects", "")
            .AddEditLinkedItem("Invoices", "")
            .AddEditLinkedItem("Payments", "")
            .AddEditLinkedItem("Products", "")
            .AddEditLinkedItem("Expenses", "")

        End With

    End Sub

    ''' <summary>
    ''' Leaves duplicate mode before the base search runs, so a standard Find always returns to
    ''' ordinary results. The group and product picker handlers call this method too.
    ''' </summary>
    Public Overrides Sub StandardSearchControl_FindButtonClicked(ByVal sender As BaseSearchControl, ByVal e As EventArgs)

        _duplicatesField = ""
        MyBase.StandardSearchControl_FindButtonClicked(sender, e)

    End Sub

    ''' <summary>
    ''' Stores the picked group text both in _chosenGroup and in the group text box, then runs a
    ''' standard Find. An empty return is treated as a cancel and changes nothing.
    ''' </summary>
    Public Sub SearchControl_GroupButtonClicked(ByVal sender As ContactsSearchControl, ByVal e As EventArgs)

        Dim chosenGroup As String = SWResults.SelectFromGroups(True, True, "StandardGroupSearchFromContactsRENVAREL")

        If chosenGroup <> "" Then
            ' _chosenGroup is set before the search runs. AddStringListInSubTableCriteria needs it
            ' at that point to accept any extra criteria that follow the marker in the text box.
            _chosenGroup = chosenGroup
            _searchControl.GroupTextBox.Text = chosenGroup
            StandardSearchControl_FindButtonClicked(sender, e)
        End If

    End Sub

    Public Sub SearchControl_ProductOrderedButtonClicked(ByVal sender As ContactsSearchControl, ByVal e As EventArgs)

        ' The chosen product goes into ProductOrderedTextBox, which GetSQL turns into a subquery
        ' on Results_OrdersDetail.ProductCode. An empty return leaves the search as it was.
        Dim chosenProduct As String = SWResults.SelectFromProducts()

        If chosenProduct <> "" Then
            _searchControl.ProductOrderedTextBox.Text = chosenProduct
            StandardSearchControl_FindButtonClicked(sender, e)
        End If

    End Sub

#End Region

#Region " Protected Methods "

    ''' <summary>
    ''' Adds one condition matching the text anywhere in the address columns, and optionally in the
    ''' associate address columns as well. The first format argument is "{0}" itself, so the table
    ''' placeholder stays in the text until GetSQL replaces it.
    ''' </summary>
    Protected Function AddAddressCriteria(whereCriteria As String, _
                                          fieldValue As String, _
                                          Optional associate As Boolean = False) As String
        ' The wildcard depends on the database type. The search text is trimmed, passed through
        ' ApostropheConvert and wrapped in the wildcard on both sides before it is quoted.
        Dim sqlWild As String = SWUtilities.SQLWildCard(Program.Sys.DB_Type, False)
        Dim selectCriteria As String

        ' Blank or whitespace-only input returns whereCriteria unchanged, so an empty text box
        ' adds no condition.
        If Len(Trim(fieldValue)) > 0 Then

            ' The format string opens a parenthesis that it does not close. The closing ")" is
            ' appended after the optional associate terms, so those terms fall inside the same
            ' group.
            selectCriteria = DBHelper.GetCombinedPhrase( _
                             whereCriteria, String.Format( _
                             "({0}.AddressLine1 LIKE {1} OR " &
                             "{0}.AddressLine2 LIKE {1} OR " &
                             "{0}.AddressLine3 LIKE {1} OR " &
                             "{0}.City LIKE {1} OR " &
                             "{0}.State LIKE {1} OR " &
                             "{0}.ZipCode LIKE {1} OR " &
                             "{0}.Country LIKE {1}", _
                             "{0}", _
                             DBHelper.Quote(sqlWild & SWUtilities.ApostropheConvert(Trim(fieldValue)) & sqlWild)))

            ' The associate terms name Results_ContactAssociates directly. GetSQL detects that
            ' name in the finished criteria and adds the matching LEFT OUTER JOIN.
            If associate Then
                selectCriteria &= String.Format("OR " &
                                                "{0}.AddressLine1 LIKE {1} OR {0}.AddressLine2 LIKE {1} OR {0}.AddressLine3 LIKE {1} OR {0}.City LIKE {1} OR {0}.State LIKE {1} OR {0}.ZipCode LIKE {1} OR {0}.Country LIKE {1}", _
                                                "Results_ContactAssociates", _
                                                DBHelper.Quote(sqlWild & SWUtilities.ApostropheConvert(Trim(fieldValue)) & sqlWild))
            End If
            selectCriteria &= ")"
        Else
            selectCriteria = whereCriteria
        End If

        Return selectCriteria

    End Function

    ''' <summary>
    ''' Follows the same pattern as AddAddressCriteria for the Email, Email2 and IMAddress columns.
    ''' The parenthesis left open by the format string is closed once the optional
    ''' Results_ContactAssociates terms have been appended.
    ''' </summary>
    Protected Function AddEMailCriteria(whereCriteria As String, _
                                        fieldValue As String, _
                                        Optional associate As Boolean = False) As String

        Dim sqlWild As String = SWUtilities.SQLWildCard(Program.Sys.DB_Type, False)
        Dim selectCriteria As String

        If Len(Trim(fieldValue)) > 0 Then

            ' One quoted wildcard pattern is reused for all three contact columns.
            selectCriteria = DBHelper.GetCombinedPhrase( _
                             whereCriteria, String.Format( _
                             "({0}.Email LIKE {1} OR {0}.Email2 LIKE {1} OR {0}.IMAddress LIKE {1}", _
                             "{0}", _
                             DBHelper.Quote(sqlWild & SWUtilities.ApostropheConvert(Trim(fieldValue)) & sqlWild)))

            If associate Then
                selectCriteria &= String.Format(" OR {0}.Email LIKE {1} OR {0}.Email2 LIKE {1} OR {0}.IMAddress LIKE {1}", _
                                             "Results_ContactAssociates", _
                                             DBHelper.Quote(sqlWild & SWUtilities.ApostropheConvert(Trim(fieldValue)) & sqlWild))
            End If

            selectCriteria &= ")"
        Else
            selectCriteria = whereCriteria
        End If

        Return selectCriteria

    End Function

    ''' <summary>
    ''' Adds a subquery condition of the form "main.field [NOT] IN (SELECT DISTINCT field FROM sub
    ''' WHERE ...)". The subquery selects mainFieldName from subTableName, so the sub table must
    ''' have a column with the same name as the main key.
    ''' </summary>
    Protected Function AddStringListInSubTableCriteria(ByVal whereCriteria As String, _
                                                       ByVal subTableName As String, _
                                                       ByVal subFieldName As String, _
                                                       ByVal mainTableName As String, _
                                                       ByVal mainFieldName As String, _
                                                       ByVal fieldValue As String) As String
        Dim selectCriteria As String
        Dim sqlWild As String = SWUtilities.SQLWildCard(Program.Sys.DB_Type, False), ss As String
        Dim additionalGroupWhere As String = ""

        ' The value is trimmed first. Blank input returns whereCriteria unchanged.
        If Len(Trim(fieldValue)) > 0 Then
            Dim bInclude = True
            fieldValue = Trim(fieldValue)
            'If starts with "<>" then should find all other values
            If fieldValue.StartsWith("<>") Then
                ' A leading "<>" turns the condition into NOT IN, and the rest is left-trimmed.
                ' For example, "<> VIP" becomes "VIP" with bInclude False.
                bInclude = False
                fieldValue = LTrim(Mid(fieldValue, 3))
            End If
            ' The marker "[ADDL_GROUP_WHERE_CRITERIA]" is 27 characters long, so adding 27 to its
            ' 1-based position gives the text that follows it.
            If InStr(fieldValue, "[ADDL_GROUP_WHERE_CRITERIA]") > 0 Then
                ' this will only work if combos and IN clause are done
                ' need to use likes and other options until [ADDL_GROUP_WHERE_CRITERIA] is not needed.
                additionalGroupWhere = Mid(fieldValue, InStr(fieldValue, "[ADDL_GROUP_WHERE_CRITERIA]") + 27)
                ' Only the criteria that the group dialog built go into the SQL; other text after the marker is dropped.
                If Not _chosenGroup.EndsWith("[ADDL_GROUP_WHERE_CRITERIA]" & additionalGroupWhere) Then additionalGroupWhere = ""
                ' Everything from the marker onward is cut off the value, so only the group codes
                ' before it are matched. The accepted extra criteria are appended to the subquery
                ' WHERE clause.
                fieldValue = LTrim(Left(fieldValue, InStr(fieldValue, "[ADDL_GROUP_WHERE_CRITERIA]") - 1))
            End If

            ' A single unquoted value is matched with LIKE and wildcards on both sides. A value
            ' that contains a comma or starts with a quote becomes an exact IN list. For example,
            ' "A,B" gives "CategoryCode IN ('A','B')".
            If InStr(fieldValue, ",") = 0 And Left(fieldValue, 1) <> "'" Then
                ss = subFieldName & " LIKE '" & sqlWild & SWUtilities.ApostropheConvert(fieldValue) & sqlWild & "'"
            Else
                ss = subFieldName & " IN (" & QuoteStringList(fieldValue) & ")"
            End If
            'Used a prase here because GetCombinedPhrase added parenthesis. 
            'After an issue (Group ID Search with Name Search) with the existing parenthesis we must use PHRASE

            selectCriteria = DBHelper.GetCombinedPhrase( _
                             whereCriteria, String.Format( _
                             "( {0}.{1}{2} IN (SELECT DISTINCT {1} FROM {3} WHERE {4})) ", _
                             mainTableName, _
                             mainFieldName, _
                             IIf(bInclude, "", " NOT"), _
                             subTableName, _
                             ss & additionalGroupWhere))
        Else
            ' Blank input leaves the incoming criteria untouched.
            selectCriteria = whereCriteria
        End If

        Return selectCriteria

    End Function

    ''' <summary>
    ''' Splits a comma-separated list in which items may be enclosed in single quotes, and returns
    ''' every item trimmed, passed through ApostropheConvert and re-quoted. For example, "a, 'b,c',
    ''' 'O''Neil'" gives the items a, b,c and O'Neil.
    ''' </summary>
    Private Shared Function QuoteStringList(ByVal fieldValue As String) As String
        Dim items As New System.Collections.Generic.List(Of String)
        Dim current As New System.Text.StringBuilder
        Dim inQuotes As Boolean = False
        Dim i As Integer = 0

        ' A single pass with an inQuotes flag: commas split items only when they are outside
        ' quotes, and the quote characters themselves are not copied into the item.
        While i < fieldValue.Length
            Dim c As Char = fieldValue(i)
            If inQuotes Then
                If c = "'"c Then
                    ' Inside quotes, a doubled quote is an escaped apostrophe. One quote is kept
                    ' and the index skips the second.
                    If i + 1 < fieldValue.Length AndAlso fieldValue(i + 1) = "'"c Then
                        current.Append("'"c)
                        i += 1
                    Else
                        inQuotes = False
                    End If
                Else
                    current.Append(c)
                End If
            ElseIf c = "'"c Then
                inQuotes = True
            ElseIf c = ","c Then
                ' Outside quotes, a comma ends the current item. Text outside and inside quotes is
                ' concatenated, so x'y' yields "xy".
                items.Add(current.ToString.Trim)
                current.Clear()
            Else
                current.Append(c)
            End If
            i += 1
        End While
        ' The final item is added after the loop. A trailing comma therefore produces an empty
        ' item, and an unclosed quote keeps the rest of the text, commas included, in that last
        ' item.
        items.Add(current.ToString.Trim)

        Return String.Join(",", items.Select(Function(item As String) "'" & SWUtilities.ApostropheConvert(item) & "'"))
    End Function

    ''' <summary>
    ''' Builds the contacts query for the given mode. Standard mode chains criteria from the search
    ''' control and adds joins as the criteria require. Advanced mode either delegates to
    ''' SetAdvancedSearch or, in duplicate mode, builds one of the fixed duplicates queries. Record
    ''' restrictions are added in every mode, and "{0}" is replaced by the table name at the end.
    ''' </summary>
    Protected Overrides Function GetSQL(Optional ByVal mode As SearchMode = SearchMode.Standard) As String

        Dim strSQL As String = ""

        Dim selectSELECT As String = "SELECT "
        Dim selectORDERBY As String = " ORDER BY "
        Dim selectFROM As String = " {0} "
        Dim selectWHERE As String = ""
        Dim searchSelectCriteria As String = ""
        ' When ExAssociatesCheckBox is unchecked this flag is True. It is passed as the associate
        ' argument, so the helpers also search the associate columns.
        Dim excludingAssociatesInfo As Boolean = Not _searchControl.ExAssociatesCheckBox.Checked
        ' The phonetic option is passed to the first-name, last-name and company searches only;
        ' the display-name search always passes False.
        Dim isPhoneticSearch As Boolean = _searchControl.PhoneticCheckBox.Checked

        selectORDERBY &= " {0}.DisplayName "

        ' DISTINCT applies to the whole selected row. It collapses the repeated rows that the LEFT
        ' OUTER JOINs added below can produce when a contact has several child rows.
        selectSELECT &= " DISTINCT({0}.ContactID), " &
                       "{0}.DisplayName, " &
                       "{0}.ContactType, " &
                       "{0}.FirstName, " &
                       "{0}.LastName, " &
                       "{0}.Suffix, " &
                       "{0}.FullName, " &
                       "{0}.JobTitle, " &
                       "{0}.CompanyName, " &
                       "{0}.AssignedTo, " &
                       "{0}.ContactSalesRep, " &
                       "{0}.ContactSource, " &
                       "{0}.AddressLine1, " &
                       "{0}.AddressLine2, " &
                       "{0}.City, " &
                       "{0}.State, " &
                       "{0}.ZipCode, " &
                       "{0}.Country, " &
                       "{0}.AllPhoneNumbers, " &
                       "{0}.Email, " &
                       "{0}.Salutation, " &
                       "{0}.Remarks, " &
                       "{0}.User01, " &
                       "{0}.User02, " &
                       "{0}.User03, " &
                       "{0}.User04, " &
                       "{0}.User05, " &
                       "{0}.Event01Date, " &
                       "{0}.Event02Date, " &
                       "{0}.Event03Date, " &
                       "{0}.Event04Date, " &
                       "{0}.PriceLevelID, " &
                       "{0}.QBI_ImportOn, " &
                       "{0}.QBI_ExportOn, " &
                       "{0}.UpdatedOn, " &
                       "{0}.UpdatedBy, " &
                       "{0}.AddedOn, " &
                       "{0}.AddedBy, " &
                       "{0}.Territory  "

        ' These flag-dependent columns must stay in step with the grid columns defined under the
        ' same flags in GridControl_GridInitialize.
        If Program.isDORLEDEX Then
            selectSELECT &= ", {0}.DistrictID, {0}.Credentials, {0}.GBStatus, {0}.Mission "
        End If

        If Program.isResults Then
            selectSELECT &= ", {0}.User06, {0}.User07, {0}.User08, {0}.User09, {0}.User10," &
                            " {0}.User11, {0}.User12, {0}.User13, {0}.User14, {0}.User15," &
                            " {0}.User16, {0}.User17, {0}.User18, {0}.User19, {0}.User20 "
        End If

        ' Each helper receives the criteria built so far and returns them extended, or unchanged
        ' for blank input, so the order of calls only affects the order of terms.
        If mode = SearchMode.Standard Then
            searchSelectCriteria = AddNumericCriteria(searchSelectCriteria, "{0}.ContactID", _searchControl.IDTextBox.Text)
            searchSelectCriteria = AddNameCriteria(searchSelectCriteria, "{0}.FirstName", _searchControl.FirstNameTextBox.Text, excludingAssociatesInfo, isPhoneticSearch)
            searchSelectCriteria = AddNameCriteria(searchSelectCriteria, "{0}.LastName", _searchControl.LastNameTextBox.Text, excludingAssociatesInfo, isPhoneticSearch)
            searchSelectCriteria = AddNameCriteria(searchSelectCriteria, "{0}.CompanyName", _searchControl.CompanyTextBox.Text, excludingAssociatesInfo, isPhoneticSearch)
            searchSelectCriteria = AddNameCriteria(searchSelectCriteria, "{0}.DisplayName", _searchControl.DisplayNameTextBox.Text, excludingAssociatesInfo, False)
            searchSelectCriteria = AddCriteria(searchSelectCriteria, "{0}.AllPhoneNumbers", _searchControl.PhoneTextBox.Text, excludingAssociatesInfo)
            searchSelectCriteria = AddAddressCriteria(searchSelectCriteria, _searchControl.FullAddressTextBox.Text, excludingAssociatesInfo) 'searchSelectCriteria will contain specific address criteria..
            searchSelectCriteria = AddCriteria(searchSelectCriteria, "{0}.State", _searchControl.StateTextBox.Text, excludingAssociatesInfo)
            searchSelectCriteria = AddCriteria(searchSelectCriteria, "{0}.ZipCode", _searchControl.ZipTextBox.Text, excludingAssociatesInfo)
            searchSelectCriteria = AddEMailCriteria(searchSelectCriteria, _searchControl.EmailTextBox.Text, excludingAssociatesInfo) 'searchSelectCriteria will contain specific email criteria..
            ' The combo boxes must have a non-Nothing Value, because ToString is called on each of
            ' them. These criteria pass False and so never search associate columns.
            searchSelectCriteria = AddCriteria(searchSelectCriteria, "{0}.ContactType", _searchControl.TypeComboBox.Value.ToString, False)
            searchSelectCriteria = AddCriteria(searchSelectCriteria, "{0}.ContactSource", _searchControl.SourceComboBox.Value.ToString, False)
            searchSelectCriteria = AddCriteria(searchSelectCriteria, "{0}.Remarks", _searchControl.RemarksTextBox.Text, excludingAssociatesInfo)
            searchSelectCriteria = AddCriteria(searchSelectCriteria, "{0}.Notes", _searchControl.NotesTextBox.Text, excludingAssociatesInfo)
            searchSelectCriteria = AddNumericCriteria(searchSelectCriteria, "{0}.ReferredByID", _searchControl.ReferredByTextBox.Text)
            searchSelectCriteria = AddRepAssignCriteria(searchSelectCriteria, _searchControl.RepComboBox.Value.ToString, "{0}.ContactSalesRep", "{0}.AssignedTo")
            searchSelectCriteria = AddCriteria(searchSelectCriteria, "{0}.Territory", _searchControl.TerritoryComboBox.Value.ToString, False)
            searchSelectCriteria = AddDateCriteria(searchSelectCriteria, "{0}.UpdatedOn", _searchControl.UpdatedAfterUCC.Text, True)
            ' Group codes are matched through Results_ContactCategories and ordered products
            ' through Results_OrdersDetail, both by ContactID. The group text may carry the marker
            ' accepted via _chosenGroup.
            searchSelectCriteria = AddStringListInSubTableCriteria(searchSelectCriteria, "Results_ContactCategories", "CategoryCode", "Results_Contacts", "ContactID", _searchControl.GroupTextBox.Text)
            searchSelectCriteria = AddStringListInSubTableCriteria(searchSelectCriteria, "Results_OrdersDetail", "ProductCode", "Results_Contacts", "ContactID", _searchControl.ProductOrderedTextBox.Text)

            If _searchControl.cbxNoActivities.Checked Then
                ' Each "no recent records" option excludes contacts that have a matching child row
                ' in the given range. Math.Abs(value) * -1 always passes a negative day count:
                ' entering 30 or -30 both give -30.
                searchSelectCriteria = DBHelper.GetCombinedPhrase( _
                    searchSelectCriteria, _
                    "Results_Contacts.ContactID not in (Select ContactID FROM Results_Activities Where " & _
                    AddDateRangeCriteria(String.Empty, "Results_Activities.StartDate", Math.Abs(_searchControl.nudActivities.Value) * -1) & " ) ")
                ' Each added join wraps the previous FROM text in parentheses. After the
                ' Activities and Quotes options it reads "(( {0}  LEFT OUTER JOIN
                ' Results_Activities ...) LEFT OUTER JOIN Results_Quotes ...) ".
                selectFROM = "(" & selectFROM & " LEFT OUTER JOIN Results_Activities ON Results_Contacts.ContactID = Results_Activities.ContactID ) "
            End If

            If _searchControl.cbxNoQuotes.Checked Then
                searchSelectCriteria = DBHelper.GetCombinedPhrase( _
                    searchSelectCriteria, _
                    "Results_Contacts.ContactID not in (Select ContactID FROM Results_Quotes Where " & _
                    AddDateRangeCriteria(String.Empty, "Results_Quotes.QuoteDate", Math.Abs(_searchControl.nudQuotes.Value) * -1) & " ) ")
                selectFROM = "(" & selectFROM & " LEFT OUTER JOIN Results_Quotes ON Results_Contacts.ContactID = Results_Quotes.ContactID ) "
            End If

            If _searchControl.cbxNoSalesOrders.Checked Then
                searchSelectCriteria = DBHelper.GetCombinedPhrase( _
                    searchSelectCriteria, _
                    "Results_Contacts.ContactID not in (Select ContactID FROM Results_SalesOrders Where " & _
                    AddDateRangeCriteria(String.Empty, "Results_SalesOrders.OrderDate", Math.Abs(_searchControl.nudSalesOrders.Value) * -1) & " ) ")
                selectFROM = "(" & selectFROM & " LEFT OUTER JOIN Results_SalesOrders ON Results_Contacts.ContactID = Results_SalesOrders.ContactID ) "
            End If

            If _searchControl.cbxNoInvoices.Checked Then
                searchSelectCriteria = DBHelper.GetCombinedPhrase( _
                    searchSelectCriteria, _
                    "Results_Contacts.ContactID not in (Select ContactID FROM Results_Orders Where " & _
                    AddDateRangeCriteria(String.Empty, "Results_Orders.InvoiceDate", Math.Abs(_searchControl.nudInvoices.Value) * -1) & " ) ")
                selectFROM = "(" & selectFROM & " LEFT OUTER JOIN Results_Orders ON Results_Contacts.ContactID = Results_Orders.ContactID ) "

            End If

            ' If any criterion built so far contains "<invalid>", all of them are discarded. Only
            ' the associate join and the product filter below can then add conditions.
            If searchSelectCriteria.Contains("<invalid>") Then
                searchSelectCriteria = ""
            End If

            ' The join to Results_ContactAssociates is added only when some criterion names that
            ' table, so the associate column references resolve without joining it on every
            ' search.
            Dim contactAssoc As Boolean = (InStr(UCase(searchSelectCriteria), "CONTACTASSOCIATES") > 0)

            If contactAssoc Then
                selectFROM = "(" & selectFROM & " LEFT OUTER JOIN Results_ContactAssociates ON {0}.ContactID = Results_ContactAssociates.ContactID) "
            End If

            'Products Included in FENMEDOR tab
            '******************************
            Dim FENMEDORProductFilter As String = String.Empty

            ' A non-empty product filter needs two joins, one to the ordered-products table and
            ' one from it to the detail table. The second join is appended after the closing
            ' parenthesis of the first.
            FENMEDORProductFilter = _FENMEDORProductsSearchControl.GetFilter()

            If (Not String.IsNullOrEmpty(FENMEDORProductFilter)) Then

                searchSelectCriteria = DBHelper.GetCombinedPhrase(searchSelectCriteria, FENMEDORProductFilter)

                selectFROM = "(" & selectFROM & " LEFT OUTER JOIN RESULTS_FENMEDOR_ProductsOrdered ON Results_Contacts.ContactID = RESULTS_FENMEDOR_ProductsOrdered.ContactID) " & _
                                 " LEFT OUTER JOIN RESULTS_FENMEDOR_ProductsOrderedDetail ON RESULTS_FENMEDOR_ProductsOrdered.ProductsOrderedID = RESULTS_FENMEDOR_ProductsOrderedDetail.ProductsOrderedID "

            End If

            '******************************

            selectWHERE = IIf(Len(Trim(searchSelectCriteria)) > 0, " WHERE " & searchSelectCriteria, "")
            ' Only when the FROM text ends exactly with ")" are its first and last characters
            ' removed. FROM texts ending in a space are left as they are.
            If selectFROM.EndsWith(")") Then selectFROM = selectFROM.Substring(1, selectFROM.Length - 2)

        ElseIf mode = SearchMode.Advanced Then

            ' The advanced branch starts from the bare table placeholder and ignores every join
            ' added by the standard branch.
            selectFROM = " {0} "
            ' Without a duplicate criterion, both strings are handed to SetAdvancedSearch from the
            ' base class. With one, the fixed duplicates queries below replace the select list,
            ' WHERE and ORDER BY.
            If _duplicatesField = "" Then
                SetAdvancedSearch(selectWHERE, selectFROM)
            Else
                ' The two sub-branches differ mainly in the case function: UCASE under Access and
                ' UPPER for other databases. Each case fills a computed Duplicates column that the
                ' grid groups by. A criterion that matches no case leaves the default select and
                ' an empty WHERE.
                Select Case Program.Sys.DB_Type
                    'SELECT ACCESS

                    Case ResultsSystem.DB_TYPE_TYPE.DBAccess
                        Select Case UCase(_duplicatesField)
                            Case "DISPLAY NAME"
                                ' These selects have no DISTINCT and omit Suffix, the user fields
                                ' and the DORLEDEX columns that the standard select includes.
                                selectSELECT = "SELECT {0}.ContactID, " &
                            "{0}.DisplayName, " &
                            "{0}.ContactType, " &
                            "{0}.LastName, " &
                            "{0}.FirstName, " &
                            "{0}.FullName, " &
                            "{0}.JobTitle, " &
                            "{0}.CompanyName, " &
                            "{0}.AssignedTo, " &
                            "{0}.ContactSalesRep, " &
                            "{0}.ContactSource, " &
                            "{0}.AddressLine1, " &
                            "{0}.AddressLine2, " &
                            "{0}.City, " &
                            "{0}.State, " &
                            "{0}.ZipCode, " &
                            "{0}.Country, " &
                            "{0}.AllPhoneNumbers, " &
                            "{0}.Email, " &
                            "{0}.Salutation, " &
                            "{0}.Remarks, " &
                            "{0}.Event01Date, " &
                            "{0}.Event02Date, " &
                            "{0}.Event03Date, " &
                            "{0}.Event04Date, " &
                            "{0}.PriceLevelID, " &
                            "{0}.PriceLevelID, " &
                            "{0}.QBI_ImportOn, " &
                            "{0}.QBI_ExportOn, " &
                            "{0}.UpdatedOn, " &
                            "{0}.UpdatedBy , " &
                            "UCASE(RTrim(LTrim([DisplayName]))) as Duplicates "

                                ' Keeps rows whose DisplayName occurs more than once. Unlike most
                                ' other cases, it has no check for an empty value.
                                selectWHERE &=
                                    " DisplayName In (SELECT [DISPLAYNAME] FROM [Results_Contacts] GROUP BY [DISPLAYNAME] HAVING Count(*)>1 )"

                                selectORDERBY = "ORDER BY {0}.DisplayName"

                            Case "FIRST AND LAST NAME"
                                selectSELECT = "SELECT {0}.ContactID, " &
                            "{0}.DisplayName, " &
                            "{0}.ContactType, " &
                            "{0}.LastName, " &
                            "{0}.FirstName, " &
                            "{0}.FullName, " &
                            "{0}.JobTitle, " &
                            "{0}.CompanyName, " &
                            "{0}.AssignedTo, " &
                            "{0}.ContactSalesRep, " &
                            "{0}.ContactSource, " &
                            "{0}.AddressLine1, " &
                            "{0}.AddressLine2, " &
                            "{0}.City, " &
                            "{0}.State, " &
                            "{0}.ZipCode, " &
                            "{0}.Country, " &
                            "{0}.AllPhoneNumbers, " &
                            "{0}.Email, " &
                            "{0}.Salutation, " &
                            "{0}.Remarks, " &
                            "{0}.Event01Date, " &
                            "{0}.Event02Date, " &
                            "{0}.Event03Date, " &
                            "{0}.Event04Date, " &
                            "{0}.PriceLevelID, " &
                            "{0}.QBI_ImportOn, " &
                            "{0}.QBI_ExportOn, " &
                            "{0}.UpdatedOn, " &
                            "{0}.UpdatedBy , " &
                            "UCASE(Rtrim(Ltrim([FirstName])) + RTrim(Ltrim([LastName]))) as Duplicates "

                                ' Correlated subquery: for each outer row, it groups by first and
                                ' last name with the last name tied to the outer row's. With rows
                                ' (Ann, Lee), (Ann, Lee) and (Ann, Kim), both Ann Lee rows are
                                ' kept and Ann Kim is not.
                                selectWHERE &=
                                    " FirstName<>'' and FirstName In (SELECT [FIRSTNAME] FROM [Results_Contacts] As Tmp GROUP BY [FIRSTNAME],[LASTNAME] HAVING Count(*)>1  And [LASTNAME] = [Results_Contacts].[LASTNAME])"

                                selectORDERBY = "ORDER BY {0}.LastName, " &
                                "{0}.FirstName, " &
                                "{0}.ContactID"

                            Case "PHONETIC FIRST AND LAST NAME"
                                selectSELECT = "SELECT {0}.ContactID, " &
                           "{0}.DisplayName, " &
                           "{0}.ContactType, " &
                           "{0}.LastName, " &
                           "{0}.FirstName, " &
                           "{0}.FullName, " &
                           "{0}.JobTitle, " &
                           "{0}.CompanyName, " &
                           "{0}.AssignedTo, " &
                           "{0}.ContactSalesRep, " &
                           "{0}.ContactSource, " &
                           "{0}.AddressLine1, " &
                           "{0}.AddressLine2, " &
                           "{0}.City, " &
                           "{0}.State, " &
                           "{0}.ZipCode, " &
                           "{0}.Country, " &
                           "{0}.AllPhoneNumbers, " &
                           "{0}.Email, " &
                           "{0}.Salutation, " &
                           "{0}.Remarks, " &
                           "{0}.Event01Date, " &
                           "{0}.Event02Date, " &
                           "{0}.Event03Date, " &
                           "{0}.Event04Date, " &
                           "{0}.PriceLevelID, " &
                           "{0}.QBI_ImportOn, " &
                           "{0}.QBI_ExportOn, " &
                           "{0}.UpdatedOn, " &
                           "{0}.UpdatedBy , " &
                           "(RTrim(LTrim([SoundexFirstName])) + RTrim(Ltrim([SoundexLastName]))) as Duplicates "

                                ' Same pairing logic, using the Soundex columns. The Duplicates
                                ' value joins the two trimmed Soundex codes without changing their
                                ' case.
                                selectWHERE &=
                                    " SoundexFirstName<>'' and SoundexFirstName In (SELECT [SoundexFirstName] FROM [Results_Contacts] As Tmp GROUP BY [SoundexFirstName],[SoundexLastName] HAVING Count(*)>1  And [SoundexLastName] = [Results_Contacts].[SoundexLastName])"

                                selectORDERBY = "ORDER BY {0}.SoundexlastName, " &
                                "{0}.SoundexFirstName, " &
                                "{0}.LastName, " &
                                "{0}.FirstName, " &
                                "{0}.ContactID"

                            Case "COMPANY NAME"
                                selectSELECT = "SELECT {0}.ContactID, " &
                            "{0}.DisplayName, " &
                            "{0}.ContactType, " &
                            "{0}.LastName, " &
                            "{0}.FirstName, " &
                            "{0}.FullName, " &
                            "{0}.JobTitle, " &
                            "{0}.CompanyName, " &
                            "{0}.AssignedTo, " &
                            "{0}.ContactSalesRep, " &
                            "{0}.ContactSource, " &
                            "{0}.AddressLine1, " &
                            "{0}.AddressLine2, " &
                            "{0}.City, " &
                            "{0}.State, " &
                            "{0}.ZipCode, " &
                            "{0}.Country, " &
                            "{0}.AllPhoneNumbers, " &
                            "{0}.Email, " &
                            "{0}.Salutation, " &
                            "{0}.Remarks, " &
                            "{0}.Event01Date, " &
                            "{0}.Event02Date, " &
                            "{0}.Event03Date, " &
                            "{0}.Event04Date, " &
                            "{0}.PriceLevelID, " &
                            "{0}.QBI_ImportOn, " &
                            "{0}.QBI_ExportOn, " &
                            "{0}.UpdatedOn, " &
                            "{0}.UpdatedBy , " &
                            "UCASE(RTrim(LTrim([CompanyName]))) as Duplicates "

                                ' Company duplicates skip empty company names. The Duplicates key
                                ' is the trimmed, upper-cased name.
                                selectWHERE &=
                                    " CompanyName<>'' and CompanyName In (SELECT [COMPANYNAME] FROM [Results_Contacts] GROUP BY [COMPANYNAME] HAVING Count(*)>1 )"

                                selectORDERBY = "ORDER BY {0}.CompanyName"
                            Case "PHONETIC COMPANY NAME"
                                selectSELECT = "SELECT {0}.ContactID, " &
                           "{0}.DisplayName, " &
                           "{0}.ContactType, " &
                           "{0}.LastName, " &
                           "{0}.FirstName, " &
                           "{0}.FullName, " &
                           "{0}.JobTitle, " &
                           "{0}.CompanyName, " &
                           "{0}.AssignedTo, " &
                           "{0}.ContactSalesRep, " &
                           "{0}.ContactSource, " &
                           "{0}.AddressLine1, " &
                           "{0}.AddressLine2, " &
                           "{0}.City, " &
                           "{0}.State, " &
                           "{0}.ZipCode, " &
                           "{0}.Country, " &
                           "{0}.AllPhoneNumbers, " &
                           "{0}.Email, " &
                           "{0}.Salutation, " &
                           "{0}.Remarks, " &
                           "{0}.Event01Date, " &
                           "{0}.Event02Date, " &
                           "{0}.Event03Date, " &
                           "{0}.Event04Date, " &
                           "{0}.PriceLevelID, " &
                           "{0}.QBI_ImportOn, " &
                           "{0}.QBI_ExportOn, " &
                           "{0}.UpdatedOn, " &
                           "{0}.UpdatedBy , " &
                           "RTrim(LTrim([SoundexCompanyName])) as Duplicates "

                                ' Phonetic company grouping uses SoundexCompanyName. The ORDER BY
                                ' then lists the real names within each code.
                                selectWHERE &=
                                    " SoundexCompanyName<>'' and SoundexCompanyName In (SELECT [SoundexCOMPANYNAME] FROM [Results_Contacts] GROUP BY [SoundexCOMPANYNAME] HAVING Count(*)>1 )"
                                selectORDERBY = "ORDER BY {0}.SoundexCompanyName, " &
                                "{0}.CompanyName"

                            Case "ADDRESS LINE 1 AND CITY NAME"
                                selectSELECT = "SELECT {0}.ContactID, " &
                            "{0}.DisplayName, " &
                            "{0}.ContactType, " &
                            "{0}.LastName, " &
                            "{0}.FirstName, " &
                            "{0}.FullName, " &
                            "{0}.JobTitle, " &
                            "{0}.CompanyName, " &
                            "{0}.AssignedTo, " &
                            "{0}.ContactSalesRep, " &
                            "{0}.ContactSource, " &
                            "{0}.AddressLine1, " &
                            "{0}.AddressLine2, " &
                            "{0}.City, " &
                            "{0}.State, " &
                            "{0}.ZipCode, " &
                            "{0}.Country, " &
                            "{0}.AllPhoneNumbers, " &
                            "{0}.Email, " &
                            "{0}.Salutation, " &
                            "{0}.Remarks, " &
                            "{0}.Event01Date, " &
                            "{0}.Event02Date, " &
                            "{0}.Event03Date, " &
                            "{0}.Event04Date, " &
                            "{0}.PriceLevelID, " &
                            "{0}.QBI_ImportOn, " &
                            "{0}.QBI_ExportOn, " &
                            "{0}.UpdatedOn, " &
                            "{0}.UpdatedBy , " &
                            "UCASE([AddressLine1] + [City]) as Duplicates "

                                ' Rows are kept when the same AddressLine1 and City pair occurs
                                ' more than once. The Duplicates key joins the two without
                                ' trimming.
                                selectWHERE &=
                                    " AddressLine1<>'' and AddressLine1 In (SELECT [AddressLine1] FROM [Results_Contacts] As Tmp GROUP BY [AddressLine1],[City] HAVING Count(*)>1  And [City] = [Results_Contacts].[City])"

                                selectORDERBY = "ORDER BY {0}.AddressLine1, " &
                                "{0}.City, " &
                                "{0}.DisplayName"

                            Case "WORK PHONE NUMBER"
                                selectSELECT = "SELECT {0}.ContactID, " &
                            "{0}.DisplayName, " &
                            "{0}.ContactType, " &
                            "{0}.LastName, " &
                            "{0}.FirstName, " &
                            "{0}.FullName, " &
                            "{0}.JobTitle, " &
                            "{0}.CompanyName, " &
                            "{0}.AssignedTo, " &
                            "{0}.ContactSalesRep, " &
                            "{0}.ContactSource, " &
                            "{0}.AddressLine1, " &
                            "{0}.AddressLine2, " &
                            "{0}.City, " &
                            "{0}.State, " &
                            "{0}.ZipCode, " &
                            "{0}.Country, " &
                            "{0}.AllPhoneNumbers, " &
                            "{0}.Email, " &
                            "{0}.Salutation, " &
                            "{0}.Remarks, " &
                            "{0}.Event01Date, " &
                            "{0}.Event02Date, " &
                            "{0}.Event03Date, " &
                            "{0}.Event04Date, " &
                            "{0}.PriceLevelID, " &
                            "{0}.QBI_ImportOn, " &
                            "{0}.QBI_ExportOn, " &
                            "{0}.UpdatedOn, " &
                            "{0}.UpdatedBy , " &
                            "RTrim(LTrim([PhoneWork])) as Duplicates "

                                ' Phone duplicates compare the stored PhoneWork text as it is, so
                                ' differently formatted copies of the same number are not grouped
                                ' together.
                                selectWHERE &=
                                    " PhoneWork<>'' and PhoneWork In (SELECT [PhoneWork] FROM [Results_Contacts] GROUP BY [PhoneWork] HAVING Count(*)>1 )"

                                selectORDERBY = "ORDER BY {0}.PhoneWork"

                            Case "HOME PHONE NUMBER"
                                selectSELECT = "SELECT {0}.ContactID, " &
                            "{0}.DisplayName, " &
                            "{0}.ContactType, " &
                            "{0}.LastName, " &
                            "{0}.FirstName, " &
                            "{0}.FullName, " &
                            "{0}.JobTitle, " &
                            "{0}.CompanyName, " &
                            "{0}.AssignedTo, " &
                            "{0}.ContactSalesRep, " &
                            "{0}.ContactSource, " &
                            "{0}.AddressLine1, " &
                            "{0}.AddressLine2, " &
                            "{0}.City, " &
                            "{0}.State, " &
                            "{0}.ZipCode, " &
                            "{0}.Country, " &
                            "{0}.AllPhoneNumbers, " &
                            "{0}.Email, " &
                            "{0}.Salutation, " &
                            "{0}.Remarks, " &
                            "{0}.Event01Date, " &
                            "{0}.Event02Date, " &
                            "{0}.Event03Date, " &
                            "{0}.Event04Date, " &
                            "{0}.PriceLevelID, " &
                            "{0}.QBI_ImportOn, " &
                            "{0}.QBI_ExportOn, " &
                            "{0}.UpdatedOn, " &
                            "{0}.UpdatedBy , " &
                            "RTrim(LTrim([PhoneHome])) as Duplicates "

                                selectWHERE &=
                                    " PhoneHome<>'' and PhoneHome In (SELECT [PhoneHome] FROM [Results_Contacts] GROUP BY [PhoneHome] HAVING Count(*)>1 )"

                                selectORDERBY = "ORDER BY {0}.PhoneHome"

                            Case "PRIMARY EMAIL ADDRESS"
                                selectSELECT = "SELECT {0}.ContactID, " &
                            "{0}.DisplayName, " &
                            "{0}.ContactType, " &
                            "{0}.LastName, " &
                            "{0}.FirstName, " &
                            "{0}.FullName, " &
                            "{0}.JobTitle, " &
                            "{0}.CompanyName, " &
                            "{0}.AssignedTo, " &
                            "{0}.ContactSalesRep, " &
                            "{0}.ContactSource, " &
                            "{0}.AddressLine1, " &
                            "{0}.AddressLine2, " &
                            "{0}.City, " &
                            "{0}.State, " &
                            "{0}.ZipCode, " &
                            "{0}.Country, " &
                            "{0}.AllPhoneNumbers, " &
                            "{0}.Email, " &
                            "{0}.Salutation, " &
                            "{0}.Remarks, " &
                            "{0}.Event01Date, " &
                            "{0}.Event02Date, " &
                            "{0}.Event03Date, " &
                            "{0}.Event04Date, " &
                            "{0}.PriceLevelID, " &
                            "{0}.QBI_ImportOn, " &
                            "{0}.QBI_ExportOn, " &
                            "{0}.UpdatedOn, " &
                            "{0}.UpdatedBy , " &
                            "UCASE(RTrim(LTrim([Email]))) as Duplicates "

                                selectWHERE &=
                                    " Email<>'' and Email In (SELECT [Email] FROM [Results_Contacts] GROUP BY [Email] HAVING Count(*)>1 )"

                                selectORDERBY = "ORDER BY {0}.Email"

                        End Select

                    ' Mirrors the Access cases, with UPPER in place of UCASE. The WHERE and ORDER
                    ' BY text is the same in both branches.
                    Case Else
                        'SELECT SQL

                        Select Case UCase(_duplicatesField)
                            Case "DISPLAY NAME"
                                selectSELECT = "SELECT {0}.ContactID, " &
                            "{0}.DisplayName, " &
                            "{0}.ContactType, " &
                            "{0}.LastName, " &
                            "{0}.FirstName, " &
                            "{0}.FullName, " &
                            "{0}.JobTitle, " &
                            "{0}.CompanyName, " &
                            "{0}.AssignedTo, " &
                            "{0}.ContactSalesRep, " &
                            "{0}.ContactSource, " &
                            "{0}.AddressLine1, " &
                            "{0}.AddressLine2, " &
                            "{0}.City, " &
                            "{0}.State, " &
                            "{0}.ZipCode, " &
                            "{0}.Country, " &
                            "{0}.AllPhoneNumbers, " &
                            "{0}.Email, " &
                            "{0}.Salutation, " &
                            "{0}.Remarks, " &
                            "{0}.Event01Date, " &
                            "{0}.Event02Date, " &
                            "{0}.Event03Date, " &
                            "{0}.Event04Date, " &
                            "{0}.PriceLevelID, " &
                            "{0}.QBI_ImportOn, " &
                            "{0}.QBI_ExportOn, " &
                            "{0}.UpdatedOn, " &
                            "{0}.UpdatedBy , " &
                            "UPPER(RTrim(LTrim([DisplayName]))) as Duplicates "

                                selectWHERE &=
                                    " DisplayName In (SELECT [DISPLAYNAME] FROM [Results_Contacts] GROUP BY [DISPLAYNAME] HAVING Count(*)>1 )"

                                selectORDERBY = "ORDER BY {0}.DisplayName"
                            Case "FIRST AND LAST NAME"
                                selectSELECT = "SELECT {0}.ContactID, " &
                               "{0}.DisplayName, " &
                               "{0}.ContactType, " &
                               "{0}.LastName, " &
                               "{0}.FirstName, " &
                               "{0}.FullName, " &
                               "{0}.JobTitle, " &
                               "{0}.CompanyName, " &
                               "{0}.AssignedTo, " &
                               "{0}.ContactSalesRep, " &
                               "{0}.ContactSource, " &
                               "{0}.AddressLine1, " &
                               "{0}.AddressLine2, " &
                               "{0}.City, " &
                               "{0}.State, " &
                               "{0}.ZipCode, " &
                               "{0}.Country, " &
                               "{0}.AllPhoneNumbers, " &
                               "{0}.Email, " &
                               "{0}.Salutation, " &
                               "{0}.Remarks, " &
                               "{0}.Event01Date, " &
                               "{0}.Event02Date, " &
                               "{0}.Event03Date, " &
                               "{0}.Event04Date, " &
                               "{0}.PriceLevelID, " &
                               "{0}.QBI_ImportOn, " &
                               "{0}.QBI_ExportOn, " &
                               "{0}.UpdatedOn, " &
                               "{0}.UpdatedBy , " &
                               "UPPER(Rtrim(Ltrim([FirstName])) + RTrim(Ltrim([LastName]))) as Duplicates "

                                selectWHERE &=
                                    " FirstName<>'' and FirstName In (SELECT [FIRSTNAME] FROM [Results_Contacts] As Tmp GROUP BY [FIRSTNAME],[LASTNAME] HAVING Count(*)>1  And [LASTNAME] = [Results_Contacts].[LASTNAME])"

                                selectORDERBY = "ORDER BY {0}.LastName, " &
                                "{0}.FirstName, " &
                                "{0}.ContactID"
                            Case "PHONETIC FIRST AND LAST NAME"
                                selectSELECT = "SELECT {0}.ContactID, " &
                               "{0}.DisplayName, " &
                               "{0}.ContactType, " &
                               "{0}.LastName, " &
                               "{0}.FirstName, " &
                               "{0}.FullName, " &
                               "{0}.JobTitle, " &
                               "{0}.CompanyName, " &
                               "{0}.AssignedTo, " &
                               "{0}.ContactSalesRep, " &
                               "{0}.ContactSource, " &
                               "{0}.AddressLine1, " &
                               "{0}.AddressLine2, " &
                               "{0}.City, " &
                               "{0}.State, " &
                               "{0}.ZipCode, " &
                               "{0}.Country, " &
                               "{0}.AllPhoneNumbers, " &
                               "{0}.Email, " &
                               "{0}.Salutation, " &
                               "{0}.Remarks, " &
                               "{0}.Event01Date, " &
                               "{0}.Event02Date, " &
                               "{0}.Event03Date, " &
                               "{0}.Event04Date, " &
                               "{0}.PriceLevelID, " &
                               "{0}.QBI_ImportOn, " &
                               "{0}.QBI_ExportOn, " &
                               "{0}.UpdatedOn, " &
                               "{0}.UpdatedBy , " &
                               "(RTrim(LTrim([SoundexFirstName])) + RTrim(Ltrim([SoundexLastName]))) as Duplicates "

                                selectWHERE &=
                                    " SoundexFirstName<>'' and SoundexFirstName In (SELECT [SoundexFirstName] FROM [Results_Contacts] As Tmp GROUP BY [SoundexFirstName],[SoundexLastName] HAVING Count(*)>1  And [SoundexLastName] = [Results_Contacts].[SoundexLastName])"

                                selectORDERBY = "ORDER BY {0}.SoundexlastName, " &
                                "{0}.SoundexFirstName, " &
                                "{0}.LastName, " &
                                "{0}.FirstName, " &
                                "{0}.ContactID"
                            Case "COMPANY NAME"
                                selectSELECT = "SELECT {0}.ContactID, " &
                               "{0}.DisplayName, " &
                               "{0}.ContactType, " &
                               "{0}.LastName, " &
                               "{0}.FirstName, " &
                               "{0}.FullName, " &
                               "{0}.JobTitle, " &
                               "{0}.CompanyName, " &
                               "{0}.AssignedTo, " &
                               "{0}.ContactSalesRep, " &
                               "{0}.ContactSource, " &
                               "{0}.AddressLine1, " &
                               "{0}.AddressLine2, " &
                               "{0}.City, " &
                               "{0}.State, " &
                               "{0}.ZipCode, " &
                               "{0}.Country, " &
                               "{0}.AllPhoneNumbers, " &
                               "{0}.Email, " &
                               "{0}.Salutation, " &
                               "{0}.Remarks, " &
                               "{0}.Event01Date, " &
                               "{0}.Event02Date, " &
                               "{0}.Event03Date, " &
                               "{0}.Event04Date, " &
                               "{0}.PriceLevelID, " &
                               "{0}.QBI_ImportOn, " &
                               "{0}.QBI_ExportOn, " &
                               "{0}.UpdatedOn, " &
                               "{0}.UpdatedBy , " &
                               "UPPER(RTrim(LTrim([CompanyName]))) as Duplicates "

                                selectWHERE &=
                                    " CompanyName<>'' and CompanyName In (SELECT [COMPANYNAME] FROM [Results_Contacts] GROUP BY [COMPANYNAME] HAVING Count(*)>1 )"

                                selectORDERBY = "ORDER BY {0}.CompanyName"
                            Case "PHONETIC COMPANY NAME"
                                selectSELECT = "SELECT {0}.ContactID, " &
                               "{0}.DisplayName, " &
                               "{0}.ContactType, " &
                               "{0}.LastName, " &
                               "{0}.FirstName, " &
                               "{0}.FullName, " &
                               "{0}.JobTitle, " &
                               "{0}.CompanyName, " &
                               "{0}.AssignedTo, " &
                               "{0}.ContactSalesRep, " &
                               "{0}.ContactSource, " &
                               "{0}.AddressLine1, " &
                               "{0}.AddressLine2, " &
                               "{0}.City, " &
                               "{0}.State, " &
                               "{0}.ZipCode, " &
                               "{0}.Country, " &
                               "{0}.AllPhoneNumbers, " &
                               "{0}.Email, " &
                               "{0}.Salutation, " &
                               "{0}.Remarks, " &
                               "{0}.Event01Date, " &
                               "{0}.Event02Date, " &
                               "{0}.Event03Date, " &
                               "{0}.Event04Date, " &
                               "{0}.PriceLevelID, " &
                               "{0}.QBI_ImportOn, " &
                               "{0}.QBI_ExportOn, " &
                               "{0}.UpdatedOn, " &
                               "{0}.UpdatedBy , " &
                               "RTrim(LTrim([SoundexCompanyName])) as Duplicates "

                                selectWHERE &=
                                    " SoundexCompanyName<>'' and SoundexCompanyName In (SELECT [SoundexCOMPANYNAME] FROM [Results_Contacts] GROUP BY [SoundexCOMPANYNAME] HAVING Count(*)>1 )"

                                selectORDERBY = "ORDER BY {0}.SoundexCompanyName, " &
                                "{0}.CompanyName"
                            Case "ADDRESS LINE 1 AND CITY NAME"
                                selectSELECT = "SELECT {0}.ContactID, " &
                               "{0}.DisplayName, " &
                               "{0}.ContactType, " &
                               "{0}.LastName, " &
                               "{0}.FirstName, " &
                               "{0}.FullName, " &
                               "{0}.JobTitle, " &
                               "{0}.CompanyName, " &
                               "{0}.AssignedTo, " &
                               "{0}.ContactSalesRep, " &
                               "{0}.ContactSource, " &
                               "{0}.AddressLine1, " &
                               "{0}.AddressLine2, " &
                               "{0}.City, " &
                               "{0}.State, " &
                               "{0}.ZipCode, " &
                               "{0}.Country, " &
                               "{0}.AllPhoneNumbers, " &
                               "{0}.Email, " &
                               "{0}.Salutation, " &
                               "{0}.Remarks, " &
                               "{0}.Event01Date, " &
                               "{0}.Event02Date, " &
                               "{0}.Event03Date, " &
                               "{0}.Event04Date, " &
                               "{0}.PriceLevelID, " &
                               "{0}.QBI_ImportOn, " &
                               "{0}.QBI_ExportOn, " &
                               "{0}.UpdatedOn, " &
                               "{0}.UpdatedBy , " &
                               "UPPER([AddressLine1] + [City]) as Duplicates "

                                selectWHERE &=
                                    " AddressLine1<>'' and AddressLine1 In (SELECT [AddressLine1] FROM [Results_Contacts] As Tmp GROUP BY [AddressLine1],[City] HAVING Count(*)>1  And [City] = [Results_Contacts].[City])"

                                selectORDERBY = "ORDER BY {0}.AddressLine1, " &
                                "{0}.City, " &
                                "{0}.DisplayName"
                            Case "WORK PHONE NUMBER"
                                selectSELECT = "SELECT {0}.ContactID, " &
                              "{0}.DisplayName, " &
                              "{0}.ContactType, " &
                              "{0}.LastName, " &
                              "{0}.FirstName, " &
                              "{0}.FullName, " &
                              "{0}.JobTitle, " &
                              "{0}.CompanyName, " &
                              "{0}.AssignedTo, " &
                              "{0}.ContactSalesRep, " &
                              "{0}.ContactSource, " &
                              "{0}.AddressLine1, " &
                              "{0}.AddressLine2, " &
                              "{0}.City, " &
                              "{0}.State, " &
                              "{0}.ZipCode, " &
                              "{0}.Country, " &
                              "{0}.AllPhoneNumbers, " &
                              "{0}.Email, " &
                              "{0}.Salutation, " &
                              "{0}.Remarks, " &
                              "{0}.Event01Date, " &
                              "{0}.Event02Date, " &
                              "{0}.Event03Date, " &
                              "{0}.Event04Date, " &
                              "{0}.PriceLevelID, " &
                              "{0}.QBI_ImportOn, " &
                              "{0}.QBI_ExportOn, " &
                              "{0}.UpdatedOn, " &
                              "{0}.UpdatedBy , " &
                              "RTrim(LTrim([PhoneWork])) as Duplicates "

                                selectWHERE &=
                                    " PhoneWork<>'' and PhoneWork In (SELECT [PhoneWork] FROM [Results_Contacts] GROUP BY [PhoneWork] HAVING Count(*)>1 )"

                                selectORDERBY = "ORDER BY {0}.PhoneWork"
                            Case "HOME PHONE NUMBER"
                                selectSELECT = "SELECT {0}.ContactID, " &
                               "{0}.DisplayName, " &
                               "{0}.ContactType, " &
                               "{0}.LastName, " &
                               "{0}.FirstName, " &
                               "{0}.FullName, " &
                               "{0}.JobTitle, " &
                               "{0}.CompanyName, " &
                               "{0}.AssignedTo, " &
                               "{0}.ContactSalesRep, " &
                               "{0}.ContactSource, " &
                               "{0}.AddressLine1, " &
                               "{0}.AddressLine2, " &
                               "{0}.City, " &
                               "{0}.State, " &
                               "{0}.ZipCode, " &
                               "{0}.Country, " &
                               "{0}.AllPhoneNumbers, " &
                               "{0}.Email, " &
                               "{0}.Salutation, " &
                               "{0}.Remarks, " &
                               "{0}.Event01Date, " &
                               "{0}.Event02Date, " &
                               "{0}.Event03Date, " &
                               "{0}.Event04Date, " &
                               "{0}.PriceLevelID, " &
                               "{0}.QBI_ImportOn, " &
                               "{0}.QBI_ExportOn, " &
                               "{0}.UpdatedOn, " &
                               "{0}.UpdatedBy , " &
                               "RTrim(LTrim([PhoneHome])) as Duplicates "

                                selectWHERE &=
                                    " PhoneHome<>'' and PhoneHome In (SELECT [PhoneHome] FROM [Results_Contacts] GROUP BY [PhoneHome] HAVING Count(*)>1 )"

                                selectORDERBY = "ORDER BY {0}.PhoneHome"
                            Case "PRIMARY EMAIL ADDRESS"
                                selectSELECT = "SELECT {0}.ContactID, " &
                               "{0}.DisplayName, " &
                               "{0}.ContactType, " &
                               "{0}.LastName, " &
                               "{0}.FirstName, " &
                               "{0}.FullName, " &
                               "{0}.JobTitle, " &
                               "{0}.CompanyName, " &
                               "{0}.AssignedTo, " &
                               "{0}.ContactSalesRep, " &
                               "{0}.ContactSource, " &
                               "{0}.AddressLine1, " &
                               "{0}.AddressLine2, " &
                               "{0}.City, " &
                               "{0}.State, " &
                               "{0}.ZipCode, " &
                               "{0}.Country, " &
                               "{0}.AllPhoneNumbers, " &
                               "{0}.Email, " &
                               "{0}.Salutation, " &
                               "{0}.Remarks, " &
                               "{0}.Event01Date, " &
                               "{0}.Event02Date, " &
                               "{0}.Event03Date, " &
                               "{0}.Event04Date, " &
                               "{0}.PriceLevelID, " &
                               "{0}.QBI_ImportOn, " &
                               "{0}.QBI_ExportOn, " &
                               "{0}.UpdatedOn, " &
                               "{0}.UpdatedBy , " &
                               "UPPER(RTrim(LTrim([Email]))) as Duplicates "

                                selectWHERE &=
                                    " Email<>'' and Email In (SELECT [Email] FROM [Results_Contacts] GROUP BY [Email] HAVING Count(*)>1 )"

                                selectORDERBY = "ORDER BY {0}.Email"
                        End Select
                End Select
            End If
        End If

        ' Record restrictions for _tableNumber are added in every mode. That is why OpenRecord
        ' always restores _tableNumber to the contacts table.
        selectWHERE = DBHelper.GetCombinedPhrase( _
                             selectWHERE, SWResults.GetRecordRestrictions(_tableNumber, ""))

        ' The standard branch already adds " WHERE ", and this check keeps the keyword from being
        ' doubled. Advanced criteria get it here, and only when they are not empty.
        If Not Trim(selectWHERE).StartsWith("WHERE") And _
           Len(Trim(selectWHERE)) > 0 Then
            selectWHERE = " WHERE " & selectWHERE
        End If
        ' "{0}" is replaced last, so every placeholder written by the helpers becomes the table
        ' name. For example, "{0}.DisplayName" becomes "Results_Contacts.DisplayName".
        strSQL = selectSELECT & " FROM " & selectFROM & selectWHERE & selectORDERBY

        Return strSQL.Replace("{0}", _tableName)

    End Function

    ''' <summary>
    ''' Runs the base initialization before subscribing. It is called from the constructor, after
    ''' the field initializers have created the controls.
    ''' </summary>
    Protected Overrides Sub Initialize()

        MyBase.Initialize()

        ' Connects the contact-specific grid events to the handlers in this class. Each added
        ' subscription stays in place for the life of the object.
        AddHandler _gridControl.ContactsActivateProcess, AddressOf GridControl_ContactsActivateProcess
        AddHandler _gridControl.ContactsCombine, AddressOf GridControl_ContactsCombine
        AddHandler _gridControl.ContactsFindDuplicates, AddressOf GridControl_ContactsFindDuplicates
        AddHandler _gridControl.ContactsMailMerge, AddressOf GridControl_ContactsMailMerge
        AddHandler _gridControl.ContactsMassUpdate, AddressOf GridControl_ContactsMassUpdate
        AddHandler _gridControl.NewLinkedItem, AddressOf GridControl_NewLinkedItem

        AddHandler _gridControl.ContactsAdvancedGroupSearch, AddressOf GridControl_ContactsAdvancedGroupSearch
        AddHandler _gridControl.ContactLookupCCEventInfo, AddressOf GridControl_ContactLookupCCEventInfo

        ' The picker buttons on the standard search control both end in
        ' StandardSearchControl_FindButtonClicked.
        AddHandler _searchControl.GroupButtonClicked, AddressOf SearchControl_GroupButtonClicked
        AddHandler _searchControl.ProductOrderedButtonClicked, AddressOf SearchControl_ProductOrderedButtonClicked

    End Sub

    ''' <summary>
    ''' Opens a record on a chosen contact screen. SWResults.GetContactScreenToUse turns the screen
    ''' code into a table number, which is placed in _tableNumber only for the duration of the base
    ''' call.
    ''' </summary>
    Protected Overloads Sub OpenRecord(ByVal parentForm As Form, _
                             ByVal contactScreen As String, _
                             ByVal whereCondition As String, _
                             ByVal primaryIDs() As String, _
                             Optional ByVal showNoGrid As Boolean = True, _
                             Optional ByVal primaryID As String = "", _
                             Optional ByVal doubleclick As Boolean = False)

        ' The contacts table number is saved here so that later record restrictions, mail merge
        ' and reports use it again once the record has been opened.
        Dim savedTableNumber As Integer = _tableNumber

        _tableNumber = SWResults.GetContactScreenToUse(contactScreen)

        ' The Finally block restores the saved number even if the base OpenRecord throws. The base
        ' call always receives False for its sixth argument.
        Try
            MyBase.OpenRecord(parentForm, whereCondition, primaryIDs, showNoGrid, primaryID, False, doubleclick)
        Finally
            If savedTableNumber <> _tableNumber Then _tableNumber = savedTableNumber
        End Try

    End Sub

    Protected Overrides Sub ShowFormTitle()

        'do nothing - override default which shows the search panel header

    End Sub


#End Region

End Class
