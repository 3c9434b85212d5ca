' Runs the associates management screen: it supplies the associate grid, the search panels and the
' SQL for each kind of search, and it handles the associate-specific grid commands. Searches flow
' through GetSQL, which fills the {0} table placeholder left by the criteria helpers and returns
' text that the grid binds. The _duplicatesField value is shared state. The find-duplicates
' command sets it and both Find buttons clear it, and while it is set, GetSQL builds a
' duplicate-finding query and GridControl_GridRefresh groups the grid by its Duplicates column.
' The combine and mass-update commands refresh the grid and then put back the sort, the filters,
' the scroll position and the checked rows.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Results.CommonDBLayer
Imports Results.ResultsConstants
Imports Results.ResultsSystem

Public Class AssociatesRENVAREL
    Inherits Results.RENVAREL

    ''' <summary>
    ''' Holds the duplicate category picked in the select-duplicate dialog, for example "Display
    ''' Name". An empty string means normal search mode. It is matched case-insensitively in GetSQL,
    ''' and a value that matches no case there adds no duplicate filter.
    ''' </summary>
    Private _duplicatesField As String = ""
    ''' <summary>
    ''' A single grid instance, created with the object, that every override and handler in this
    ''' class configures. Its associate events are wired in Initialize.
    ''' </summary>
    Private ReadOnly _gridControl As AssociatesGridControl = New AssociatesGridControl()
    Private ReadOnly _searchControl As AssociatesSearchControl = New AssociatesSearchControl()
    Private _advancedSearchControl As AssociatesAdvancedSearchControl = New AssociatesAdvancedSearchControl()

    ''' <summary>
    ''' Sets the table identity fields before Initialize, so they already hold the associate table's
    ''' number, name and key column when Initialize runs. The handlers that are wired later build
    ''' SQL from these values and filter rows by them.
    ''' </summary>
    Public Sub New()

        _tableNumber = G_con_intTableContactAssociates
        _dataCenterName = "Associates"
        _dataCenterTitle = "Associates Management Center"
        _formTitle = "Associates"
        _tableName = "Results_ContactAssociates"
        _primaryIdName = "AssociateID"

        Initialize()

    End Sub

    ''' <summary>
    ''' Returns the advanced panel that this class created. GetSQL resets its fields before a
    ''' duplicates search.
    ''' </summary>
    Public Overrides ReadOnly Property AdvancedSearchControl() As Results.AdvancedSearchControl
        Get
            Return _advancedSearchControl
        End Get
    End Property

    ''' <summary>
    ''' Exposes the current duplicate category so callers can tell whether the grid is showing
    ''' duplicate groups.
    ''' </summary>
    Public ReadOnly Property DuplicatesField() As String
        Get
            Return _duplicatesField
        End Get
    End Property

    Public Overrides ReadOnly Property GridControl() As Results.BaseGridControl
        Get
            Return _gridControl
        End Get
    End Property

    Public Overrides ReadOnly Property StandardSearchControl() As Results.BaseSearchControl
        Get
            Return _searchControl
        End Get
    End Property

    ''' <summary>
    ''' Clears the duplicate mode before the base search runs. Without this, GetSQL in advanced mode
    ''' would keep building the duplicate query instead of calling SetAdvancedSearch.
    ''' </summary>
    Public Overrides Sub AdvancedSearchControl_FindButtonClicked(ByVal sender As BaseSearchControl, ByVal e As EventArgs)
        _duplicatesField = ""

        MyBase.AdvancedSearchControl_FindButtonClicked(sender, e)
    End Sub

    ''' <summary>
    ''' Runs the base refresh first and then, in duplicate mode, rebuilds the Duplicates column and
    ''' groups the band by it. A refresh reloads the layout, so the grouping would otherwise be lost
    ''' after combine or mass update.
    ''' </summary>
    Public Overrides Sub GridControl_GridRefresh(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
        MyBase.GridControl_GridRefresh(sender, e)

        If _duplicatesField <> "" Then
            _gridControl.SetColumn("Duplicates", "Duplicates", BaseGridControl.ColumnType.Text, 250, True)
            _gridControl.BaseGridView.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy

            ' The arguments are the column key, descending = False and groupBy = True, so rows
            ' with the same duplicate key collapse under one group header.
            _gridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Add("Duplicates", False, True)
        End If
    End Sub

    ''' <summary>
    ''' Acts only when exactly one record is selected. UBound returns 0 for a one-element array, so
    ''' multi-selections are ignored without any message.
    ''' </summary>
    Public Sub GridControl_AssociatesActivateProcess(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
        If UBound(e.PrimaryIDs, 1) = 0 Then
            Dim associateID As Integer = CInt(e.PrimaryIDs(0))
            TriggerAutoEvent(associateID)
        End If
    End Sub

    ''' <summary>
    ''' Lets a permitted user merge the selected associates through the combine dialog. If records
    ''' were combined, it refreshes the grid and restores the user's view: sort, filters, first
    ''' visible row, active row and the checked rows.
    ''' </summary>
    Public Sub GridControl_AssociatesCombine(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
        Dim listOfAssociates As String = String.Empty
        Dim max As Integer = UBound(e.PrimaryIDs, 1)
        Dim i As Integer
        Dim DidCombine As Boolean = False

        ' Permission is an exact "Y" flag on the user. Any other value, including empty, shows the
        ' denial message and stops.
        If AllowContactCombinationForUser <> "Y" Then
            MsgBox("You do not have access rights to use the Combine Contacts module." + vbCrLf + vbCrLf +
                   "Please contact your System Administrator to change your User Record and grant you access rights to this module.", MsgBoxStyle.OkOnly, "No Access Rights to use the Combine Contacts  module")
        Else
            ' Builds a comma list from the selected IDs. For example, IDs 5, 9 and 12 give
            ' "5,9,12"; the separator is skipped only when i = 0.
            For i = 0 To max
                listOfAssociates &= String.Format("{0}{1}", IIf(i = 0, "", ","), e.PrimaryIDs(i))
            Next

            Using combinedContactsForm As CombineContactsForm = New CombineContactsForm()
                With combinedContactsForm
                    .ListOfContacts = listOfAssociates
                    .ShowDialog()
                    DidCombine = .DidCombine
                End With
            End Using

            ' DidCombine is read from the dialog inside the Using block because the form is
            ' disposed when the block ends.
            If DidCombine Then
                Dim sortApplied As Boolean = False
                Dim filterApplied As Boolean = False
                Dim gridState As New UltraGridLayout()
                Dim rowIndex As Integer

                ' Records list indexes instead of row objects, because the refresh rebuilds the
                ' rows. Both indexes stay 0 when there is no first visible row or no active row.
                If GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow IsNot Nothing Then
                    rowIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
                End If

                Dim rowIndex2 As Integer
                If GridControl.BaseGridView.ActiveRow IsNot Nothing Then
                    rowIndex2 = GridControl.BaseGridView.ActiveRow.ListIndex
                End If

                If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                    sortApplied = True
                End If

                If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then
                    filterApplied = True
                End If

                ' The layout is copied only when there is a sort or filter to restore, because the
                ' copy is read from only in those two branches below.
                If (sortApplied OrElse filterApplied) Then
                    gridState.CopyFrom(GridControl.BaseGridView.DisplayLayout)
                End If

                ' Calls the override in this class, so duplicate grouping is rebuilt as part of
                ' the refresh. Nothing is passed as the event arguments.
                GridControl_GridRefresh(GridControl, Nothing)

                ' Filters are restored before sorting. RefreshSort(True) then re-sorts and
                ' regroups the filtered rows, and SetFilter and SetSort presumably sync the grid
                ' control's own state.
                If filterApplied Then
                    GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(gridState.Bands(0).ColumnFilters)
                    GridControl.SetFilter()
                End If

                If sortApplied Then
                    GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(gridState.Bands(0).SortedColumns)
                    GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
                    GridControl.SetSort()
                End If

                ' GetRowWithListIndex maps the saved index back to a row. An index past the new
                ' row count, for example after records were merged away, yields Nothing and the
                ' scroll position is left as the refresh set it.
                Dim row As UltraGridRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(rowIndex)
                If (row IsNot Nothing) Then
                    GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = row
                End If

                Dim activeRow As UltraGridRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(rowIndex2)

                ' Only data rows can become active. A group-by, filter or summary row at the saved
                ' index is rejected, and the first visible row is used instead, which may itself
                ' be Nothing.
                If activeRow IsNot Nothing AndAlso Not (TypeOf activeRow Is UltraGridGroupByRow) AndAlso Not (TypeOf activeRow Is UltraGridFilterRow) AndAlso Not (TypeOf activeRow Is UltraGridSummaryRow) Then
                    GridControl.BaseGridView.ActiveRow = activeRow
                Else
                    activeRow = row
                    GridControl.BaseGridView.ActiveRow = activeRow
                End If

                ' Repeats the data-row test because the fallback row can be a group-by or special
                ' row, and scrolling to it is skipped in that case.
                If activeRow IsNot Nothing AndAlso Not (TypeOf activeRow Is UltraGridGroupByRow) AndAlso Not (TypeOf activeRow Is UltraGridFilterRow) AndAlso Not (TypeOf activeRow Is UltraGridSummaryRow) Then
                    GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(activeRow)
                End If


                ' Re-ticks the Checked cell of every originally selected ID that still exists.
                ' SingleOrDefault expects at most one grid row per key and returns Nothing for IDs
                ' that are gone.
                For Each primaryID In e.PrimaryIDs
                    Dim foundRow As UltraGridRow = GridControl.BaseGridView.Rows.GetAllNonGroupByRows().SingleOrDefault(Function(row1) row1.GetCellValue(_primaryIdName).ToString() = primaryID.ToString())
                    If foundRow IsNot Nothing Then foundRow.Cells("Checked").Value = True
                Next

            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the duplicate-category dialog and, on OK, switches the grid into duplicate mode. Both
    ''' search panels are reset, the category is stored, the advanced SQL is built and bound, and
    ''' the result is grouped by the Duplicates column.
    ''' </summary>
    Public Sub GridControl_AssociatesFindDuplicates(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
        Dim associateDescription As Boolean = False

        Using selectDuplicateForm As SelectDuplicateForm = New SelectDuplicateForm()
            With selectDuplicateForm
                .ShowDialog()

                If .DialogResult = System.Windows.Forms.DialogResult.OK Then
                    _searchControl.ResetFields()
                    _advancedSearchControl.ResetFields()

                    ' This must be set before GetSQL, because GetSQL only takes the duplicate
                    ' branches when _duplicatesField is non-empty.
                    _duplicatesField = .SelectedFields

                    SQL = GetSQL(SearchMode.Advanced)

                    GridControl.BindGrid(SQL, "RENVARELDataset")

                    ' Repeats the grouping done in GridControl_GridRefresh, because BindGrid is
                    ' called directly here and not through the refresh handler.
                    _gridControl.SetColumn("Duplicates", "Duplicates", BaseGridControl.ColumnType.Text, 250, True)
                    _gridControl.BaseGridView.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy

                    _gridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Add("Duplicates", False, True)


                End If
            End With

        End Using
    End Sub

    ''' <summary>
    ''' Passes the table number, table name, key column and all selected IDs to the shared letter
    ''' loader, with an empty final argument.
    ''' </summary>
    Public Sub GridControl_AssociatesMailMerge(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)


        LoadLetters(_tableNumber, _tableName, _primaryIdName, e.PrimaryIDs, "")
    End Sub

    ''' <summary>
    ''' Same flow as the combine command: the mass-update dialog receives the selected ID array, and
    ''' only an OK result triggers the refresh and view-restore sequence below.
    ''' </summary>
    Public Sub GridControl_AssociatesMassUpdate(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
        Dim refreshGrid As Boolean = False

        ' Like combining, mass update requires the user's flag to be exactly "Y".
        If AllowMassUpdateForUser <> "Y" Then
            MsgBox("You do not have access rights to use the Mass Update module." + vbCrLf + vbCrLf +
                   "Please contact your System Administrator to change your User Record and grant you access rights to this module.", MsgBoxStyle.OkOnly, "No Access Rights to use the Mass Update module")
        Else


            Using massUpdateForm As ContactMassUpdateForm = New ContactMassUpdateForm()
                With massUpdateForm
                    .IDs = e.PrimaryIDs
                    .ShowDialog()
                    refreshGrid = .DialogResult = System.Windows.Forms.DialogResult.OK
                End With

            End Using

            ' The refresh sequence mirrors the one in GridControl_AssociatesCombine, so it
            ' preserves scroll position, active row, filters, sort and checked rows in the same
            ' order.
            If refreshGrid Then

                Dim sortApplied As Boolean = False
                Dim filterApplied As Boolean = False
                Dim gridState As New UltraGridLayout()
                Dim rowIndex As Integer

                If GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow IsNot Nothing Then
                    rowIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
                End If

                Dim rowIndex2 As Integer
                If GridControl.BaseGridView.ActiveRow IsNot Nothing Then
                    rowIndex2 = GridControl.BaseGridView.ActiveRow.ListIndex
                End If

                If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
                    sortApplied = True
                End If

                If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then
                    filterApplied = True
                End If

                If (sortApplied OrElse filterApplied) Then
                    gridState.CopyFrom(GridControl.BaseGridView.DisplayLayout)
                End If

                GridControl_GridRefresh(GridControl, Nothing)

                If filterApplied Then
                    GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(gridState.Bands(0).ColumnFilters)
                    GridControl.SetFilter()
                End If

                If sortApplied Then
                    GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(gridState.Bands(0).SortedColumns)
                    GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
                    GridControl.SetSort()
                End If

                Dim row As UltraGridRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(rowIndex)
                If (row IsNot Nothing) Then
                    GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = row
                End If

                Dim activeRow As UltraGridRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(rowIndex2)

                If activeRow IsNot Nothing AndAlso Not (TypeOf activeRow Is UltraGridGroupByRow) AndAlso Not (TypeOf activeRow Is UltraGridFilterRow) AndAlso Not (TypeOf activeRow Is UltraGridSummaryRow) Then
                    GridControl.BaseGridView.ActiveRow = activeRow
                Else
                    activeRow = row
                    GridControl.BaseGridView.ActiveRow = activeRow
                End If

                If activeRow IsNot Nothing AndAlso Not (TypeOf activeRow Is UltraGridGroupByRow) AndAlso Not (TypeOf activeRow Is UltraGridFilterRow) AndAlso Not (TypeOf activeRow Is UltraGridSummaryRow) Then
                    GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(activeRow)
                End If


                For Each primaryID In e.PrimaryIDs
                    Dim foundRow As UltraGridRow = GridControl.BaseGridView.Rows.GetAllNonGroupByRows().SingleOrDefault(Function(row1) row1.GetCellValue(_primaryIdName).ToString() = primaryID.ToString())
                    If foundRow IsNot Nothing Then foundRow.Cells("Checked").Value = True
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the event-info form for one associate. The licence check runs first and returns
    ''' silently if it fails. The form is given the associate ID and the literal type "Associate",
    ''' and it is disposed after the modal dialog closes.
    ''' </summary>
    Public Sub GridControl_AssociateLookupCCEventInfo(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
        If (Not CheckIfHasLicense("CCI", True)) Then
            Return
        End If

        ' Requires exactly one selected record, as in the activate-process command.
        If UBound(e.PrimaryIDs, 1) = 0 Then
            Dim frm As ConstantContactForm = New ConstantContactForm()
            Dim associateID As Integer = CInt(e.PrimaryIDs(0))
            frm.m_intInfoForContactAssociateID = associateID
            frm.m_strInfoForType = "Associate"
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' After the base initialisation, defines the caption, type and width of each grid column. It
    ''' then applies the user's saved layout through CustomizeGridLayout and subscribes to column
    ''' changes.
    ''' </summary>
    Public Overrides Sub GridControl_GridInitialize(ByVal sender As BaseGridControl, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        MyBase.GridControl_GridInitialize(sender, e)

        With _gridControl
            ' The Checked checkbox column is the one the combine and mass-update refreshes set to
            ' re-mark the selected records.
            .SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
            .SetColumn("AssociateID", "Associate ID", BaseGridControl.ColumnType.NumericText, 80, True)
            .SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, True)
            .SetColumn("DisplayName", "Display Name", BaseGridControl.ColumnType.Text, 250, True)
            .SetColumn("ContactDisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 250, True)
            .SetColumn("AssociateType", "Type", BaseGridControl.ColumnType.Text, 60, True)
            .SetColumn("ContactType", "Contact Type", BaseGridControl.ColumnType.Text, 60, True)
            .SetColumn("FirstName", "First Name", BaseGridControl.ColumnType.Text, 100, True)
            .SetColumn("LastName", "Last Name", BaseGridControl.ColumnType.Text, 120, True)
            .SetColumn("Suffix", "Suffix", BaseGridControl.ColumnType.Text, 60, True)
            .SetColumn("FullName", "Full Name", BaseGridControl.ColumnType.Text, 160, True)
            .SetColumn("CompanyName", "Company Name", BaseGridControl.ColumnType.Text, 160, True)
            .SetColumn("AddressLine1", "Address Line 1", BaseGridControl.ColumnType.Text, 180, True)
            .SetColumn("AddressLine2", "Address Line 2", BaseGridControl.ColumnType.Text, 120, True)
            .SetColumn("City", "City", BaseGridControl.ColumnType.Text, 100, True)
            .SetColumn("State", "State", BaseGridControl.ColumnType.Text, 50, True)
            .SetColumn("ZipCode", "Zip", BaseGridControl.ColumnType.Text, 70, True)
            .SetColumn("Country", "Country", BaseGridControl.ColumnType.Text, 80, True)
            .SetColumn("AllPhoneNumbers", "Phone Numbers", BaseGridControl.ColumnType.Text, 250, True)
            .SetColumn("Email", "Email", BaseGridControl.ColumnType.Text, 140, True)
            .SetColumn("Salutation", "Salutation", BaseGridControl.ColumnType.Text, 100, True)
            .SetColumn("Remarks", "Remarks", BaseGridControl.ColumnType.Text, 250, True)
            ' Date columns are set through the overload that takes no width argument.
            .SetColumn("QBI_ImportOn", "Imported From QB", BaseGridControl.ColumnType.Date, True)
            .SetColumn("QBI_ExportOn", "Exported To QB", BaseGridControl.ColumnType.Date, True)
            .SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date, True)
            .SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, True)
            .SetColumn("AddedOn", "Added On", BaseGridControl.ColumnType.Date, True)
            .SetColumn("AddedBy", "Added By", BaseGridControl.ColumnType.Text, 90, True)
        End With

        CustomizeGridLayout()

        AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged
    End Sub

    Public Overrides Sub GridControl_GridLoad(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
        MyBase.GridControl_GridLoad(sender, e)

    End Sub


    ''' <summary>
    ''' Only the first selected ID is used. It is stored in ContactIDForAddingFromRENVAREL so that
    ''' the add form, opened for the item type carried in e.Tag, can link the new record.
    ''' </summary>
    Public Sub GridControl_NewLinkedItem(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridLinkedEventArgs)
        Dim itemType As String = e.Tag

        ContactIDForAddingFromRENVAREL = CInt(e.PrimaryIDs(0))

        AddEditRecord(sender.ParentForm, itemType, False, "", True)
    End Sub

    ''' <summary>
    ''' Opens the records of the type named in e.Tag that belong to the selected associates. The tag
    ''' chooses the linked table and any extra restriction, the selected IDs become an = or IN
    ''' condition, and a form opens only if HasChildRecord finds matching rows.
    ''' </summary>
    Public Overrides Sub GridControl_OpenLinkedItem(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridLinkedEventArgs)
        Dim whereCondition As String = String.Empty
        Dim primaryID As String = String.Empty
        Dim showNoGrid As Boolean = True
        Dim extraCriteria As String = String.Empty
        Dim criteria As String = String.Empty
        Dim max As Integer = UBound(e.PrimaryIDs, 1)
        Dim useLikeCondition As Boolean = False
        Dim tableCriteria As String = String.Empty
        Dim contactCriteria As String = String.Empty
        Dim linkedTable As String = String.Empty
        Dim recordRestrictions As String = String.Empty
        Dim messageNoRecord As String = String.Empty

        ' Activities and Service Orders share Results_Activities and are told apart by
        ' ActivityGroup. Sales Opportunities and Projects share Results_Projects and are split by
        ' IsOpportunity. A tag not listed here leaves linkedTable empty.
        Select Case e.Tag
            Case "Activities"
                linkedTable = "Results_Activities"
                recordRestrictions = $" AND ({linkedTable}.ActivityGroup <> 'Services' ) "
            Case "LinkedContact"
                linkedTable = "Results_Contacts"
                tableCriteria = "Results_Contacts.ContactID"
                contactCriteria = "Contacts"
            Case "Service Orders"
                linkedTable = "Results_Activities"
                recordRestrictions = $" AND ({linkedTable}.ActivityGroup = 'Services' ) "
            Case "Documents"
                linkedTable = "Results_Documents"
            Case "Associates"
                linkedTable = "Results_ContactAssociates"
            Case "Quotes"
                linkedTable = "Results_Quotes"
            Case "Sales Opportunities"
                linkedTable = "Results_Projects"
                recordRestrictions = $" AND ({linkedTable}.IsOpportunity = 'Y' ) "
            Case "Sales Orders"
                linkedTable = "Results_SalesOrders"
            Case "Projects"
                linkedTable = "Results_Projects"
                recordRestrictions = $" AND ({linkedTable}.IsOpportunity = 'N' ) "
            Case "Invoices"
                linkedTable = "Results_Orders"
            Case "Payments"
                linkedTable = "Results_Payments"
            Case "Products"
                linkedTable = "Results_Products"
            Case "Expenses"
                linkedTable = "Results_Expenses"

        End Select

        ' contactCriteria names the screen to open and the noun in the no-record message. It
        ' defaults to the tag itself, so only LinkedContact maps to a different name, "Contacts".
        If contactCriteria.Equals(String.Empty) Then
            contactCriteria = e.Tag
        End If

        ' Every table except Results_Contacts is matched on its AssociateID column. For example,
        ' the Quotes tag gives "Results_Quotes.AssociateID".
        If tableCriteria.Equals(String.Empty) Then
            tableCriteria = $"{linkedTable}.AssociateID"
        End If

        messageNoRecord = $"The selected Associate(s) have no {contactCriteria} to edit or view."

        ' The comma list is built only when more than one ID is selected. A single selection is
        ' kept in primaryID and produces an equality test instead.
        For i = 0 To max
            If i = 0 Then
                primaryID = e.PrimaryIDs(i)
            End If

            If max > 0 Then
                criteria &= String.Format("{0}{1}", IIf(i = 0, "", ","), e.PrimaryIDs(i))
            End If
        Next

        ' Example: IDs 7 and 9 give " (Results_Quotes.AssociateID IN (7,9)) ", and the grid is
        ' shown. ID 7 alone gives " (Results_Quotes.AssociateID = 7) ", and showNoGrid stays True.
        If criteria.Length > 0 Then
            whereCondition = String.Format(" ({0} IN ({1})) ", tableCriteria, criteria)
            showNoGrid = False
        ElseIf Not primaryID = "" Then
            whereCondition = String.Format(" ({0} = {1}) ", tableCriteria, primaryID)
        End If

        Dim hasChilds As Integer = 0
        ' recordRestrictions is appended only for the existence check; the opened form receives
        ' whereCondition alone. If there is more than one child record, the grid is shown even for
        ' a single associate.
        If HasChildRecord(linkedTable, whereCondition & recordRestrictions, messageNoRecord, hasChilds) Then
            If hasChilds > 1 Then showNoGrid = False
            ' The value passed for the multiple-forms argument is True unless the configuration
            ' flag is exactly "Y".
            OpenDataGridForm(sender.ParentForm, contactCriteria, "", whereCondition, useLikeCondition, (Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y"), showNoGrid)
        End If


    End Sub


    ''' <summary>
    ''' Looks up each selected associate's email and collects the addresses separated by ";" and the
    ''' matching IDs separated by ",". It counts associates without an address, asks for
    ''' confirmation if any are missing, and then hands both lists to the mail helper.
    ''' </summary>
    Public Overrides Sub GridControl_SendEmail(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridLinkedEventArgs)
        Dim msgText As String = String.Empty
        Dim cont As Boolean = True
        Dim primaryID As String = String.Empty
        Dim criteria As String = String.Empty
        Dim associate As String = String.Empty
        Dim max As Integer = UBound(e.PrimaryIDs, 1)
        Dim assocWithoutEmail As String = String.Empty
        Dim countWithNoEmails As Integer = 0

        ' Example: for IDs 3, 4 and 8, where 4 has no address, the recipients are the addresses of
        ' 3 and 8, criteria is "3,8", assocWithoutEmail is "4" and the count is 1, which selects
        ' the singular message.
        For i = 0 To max
            Dim selEmailAddress As String
            Dim associateID As Integer = CInt(e.PrimaryIDs(i))

            selEmailAddress = GetAssociateEmail(associateID, False)

            If selEmailAddress <> "" Then
                associate &= String.Format("{0}{1}", IIf(associate = "", "", ";"), selEmailAddress)
                criteria &= String.Format("{0}{1}", IIf(criteria = "", "", ","), associateID)
            Else

                countWithNoEmails += 1
                assocWithoutEmail &= String.Format("{0}{1}", IIf(assocWithoutEmail = "", "", ","), associateID)
            End If
        Next

        ' If no selected associate has an address, the user is told and nothing is sent.
        If associate.Trim = "" Then
            MsgBox("Please select the Associate(s) to e-mail (or pick one with an e-mail address).")
            Exit Sub
        End If

        If assocWithoutEmail <> "" Then
            If countWithNoEmails = 1 Then
                msgText = "1 selected Associate does not have an email address. Are you sure you want to proceed?"
            Else
                msgText = countWithNoEmails & " selected Associates do not have email addresses. Are you sure you want to proceed?"
            End If

            cont = MsgBox(msgText, MsgBoxStyle.YesNo) = MsgBoxResult.Yes
        End If

        If cont Then MAPIHelper.MasterSendEMail(associate, , , criteria)

    End Sub

    ''' <summary>
    ''' Loads the associate report list. In advanced mode, it also passes the chosen named search as
    ''' an integer, and a value that does not parse becomes 0.
    ''' </summary>
    Public Overrides Sub GridControl_StandardReports(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
        Dim reportScope As String = "ASSOCIATES-REPORTS"

        If Me.Search = SearchMode.Standard Then
            '--- Standard Search
            LoadReports(reportScope)
        Else
            '--- Advanced Search
            Dim result As Integer
            If Not Integer.TryParse(Me.AdvancedSearchControl.NamedSearchComboBox.Value.ToString(), result) Then
                'if value is not numeric, set to 0
                result = 0
            End If

            LoadReports(reportScope, , , , True, result)
        End If
    End Sub

    ''' <summary>
    ''' Searches associates by category through the categories dialog opened in search mode. The
    ''' dialog supplies a SQL query whose first column holds associate IDs; these become an IN
    ''' filter that is combined with the user's record restrictions and bound to the grid.
    ''' </summary>
    Public Sub GridControl_AssociatesAdvancedGroupSearch(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
        Dim groupSearchDS As New System.Data.DataSet
        Dim groupSearchTable As New System.Data.DataTable
        Dim strPrimaryKeysOfRecordsToReturn As String = ""
        Dim selectPhrase As String = "SELECT "
        Dim orderByPhrase As String = " ORDER BY "
        Dim fromPhrase As String = "FROM {0}"
        Dim wherePhrase As String = ""

        orderByPhrase &= " {0}.DisplayName "
        ' This select list has no Contacts join and so no ContactDisplayName or ContactType, which
        ' means those grid columns stay empty for group-search results.
        selectPhrase &= " DISTINCT({0}.AssociateID), {0}.DisplayName, {0}.AssociateType, {0}.FirstName, {0}.LastName, {0}.AssignedTo, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy, {0}.AddedOn, {0}.AddedBy  "

        Using frm As ContactCategoriesAddForm = New ContactCategoriesAddForm()
            With frm
                .Search = True
                .RecID = 0
                .ShowDialog()

                ' The dialog must still report Search = True and supply non-empty SQL. Otherwise,
                ' for example when the dialog is cancelled, the grid is left unchanged.
                If .Search AndAlso Len(.SearchSQL) > 0 Then
                    CommonDB.OpenDataSet(.SearchSQL, groupSearchDS, "GroupSearchDataSet")
                    groupSearchTable = groupSearchDS.Tables.Item("GroupSearchDataSet")


                    ' Each ID is prefixed with ", ". For example, rows 5 and 9 give ", 5 , 9 ",
                    ' and Remove(0, 2) then strips the leading ", " to leave "5 , 9 ".
                    For Each groupSearchRow As System.Data.DataRow In groupSearchTable.Rows
                        strPrimaryKeysOfRecordsToReturn &= String.Format(", {0} ", groupSearchRow.Item(0).ToString())
                    Next

                    If (Not strPrimaryKeysOfRecordsToReturn = "") Then
                        strPrimaryKeysOfRecordsToReturn = strPrimaryKeysOfRecordsToReturn.Remove(0, 2)

                        wherePhrase &= " WHERE (" & String.Format(" ({0} IN ( {1} )) ", "{0}.AssociateID", strPrimaryKeysOfRecordsToReturn) & ")"

                        ' The record restrictions for the associate table are merged into the
                        ' WHERE text before the table name replaces every {0} placeholder.
                        wherePhrase = DBHelper.GetCombinedPhrase(wherePhrase, GetRecordRestrictions(_tableNumber))

                        SQL = String.Format(selectPhrase & fromPhrase & wherePhrase & orderByPhrase, _tableName)

                        GridControl.BindGrid(SQL)
                    Else
                        MsgBox("No Associates were found that match the search criteria.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "No Associates Found.")
                    End If

                End If
            End With
        End Using


    End Sub

    Public Overrides Sub GridControl_ToolbarLoad(ByVal sender As BaseGridControl)
        MyBase.GridControl_ToolbarLoad(sender)
        With _gridControl

        End With
    End Sub

    ''' <summary>
    ''' Clears the duplicate mode before the standard search, for the same reason as the advanced
    ''' Find handler.
    ''' </summary>
    Public Overrides Sub StandardSearchControl_FindButtonClicked(ByVal sender As BaseSearchControl, ByVal e As System.EventArgs)
        _duplicatesField = ""

        MyBase.StandardSearchControl_FindButtonClicked(sender, e)
    End Sub

    ''' <summary>
    ''' Adds one parenthesised OR group that matches the trimmed value, wrapped in wildcards and
    ''' with apostrophes converted, against every address field. A blank value returns whereCriteria
    ''' unchanged.
    ''' </summary>
    Protected Function AddAddressCriteria(ByVal whereCriteria As String, ByVal fieldValue As String, Optional ByVal associate As Boolean = False) As String
        Dim combinedPhrase As String
        Dim wildCard As String = SQLWildCard(Sys.DB_Type)

        If Len(Trim(fieldValue)) > 0 Then
            ' "{0}" is passed as the first format argument, so the literal placeholder survives
            ' and GetSQL later replaces it with the table name. The group's "(" is left open here
            ' so the associate branch can append more ORs before it is closed.
            combinedPhrase =
                    DBHelper.GetCombinedPhrase(whereCriteria,
                                      String.Format("({0}.AddressLine1 LIKE {1} OR {0}.AddressLine2 LIKE {1} OR {0}.AddressLine3 LIKE {1} OR {0}.City LIKE {1} OR {0}.State LIKE {1} OR {0}.ZipCode LIKE {1} OR {0}.Country LIKE {1}",
                                                    "{0}", DBHelper.Quote(wildCard & ApostropheConvert(Trim(fieldValue)) & wildCard)))

            ' Adds the same address tests against Results_ContactAssociates by name, instead of
            ' the placeholder.
            If associate Then
                combinedPhrase &= String.Format("OR {0}.AddressLine1 LIKE {1} OR {0}.AddressLine2 LIKE {1} OR {0}.AddressLine3 LIKE {1} OR {0}.City LIKE {1} OR {0}.State LIKE {1} OR {0}.ZipCode LIKE {1} OR {0}.Country LIKE {1}",
                                                "Results_ContactAssociates", DBHelper.Quote(wildCard & ApostropheConvert(Trim(fieldValue)) & wildCard))
            End If

            combinedPhrase &= ")"

        Else

            combinedPhrase = whereCriteria
        End If

        Return combinedPhrase
    End Function


    ''' <summary>
    ''' Works like AddAddressCriteria over Email, Email2 and IMAddress. The paren is opened inside
    ''' the combined phrase and closed after the optional associate ORs.
    ''' </summary>
    Protected Function AddEMailCriteria(ByVal whereCriteria As String, ByVal fieldValue As String, Optional ByVal associate As Boolean = False) As String
        Dim combinedPhrase As String
        Dim wildCard As String = SQLWildCard(Sys.DB_Type)

        If Len(Trim(fieldValue)) > 0 Then
            combinedPhrase =
                    DBHelper.GetCombinedPhrase(whereCriteria,
                                                    String.Format("({0}.Email LIKE {1} OR {0}.Email2 LIKE {1} OR {0}.IMAddress LIKE {1}",
                                                    "{0}", DBHelper.Quote(wildCard & ApostropheConvert(Trim(fieldValue)) & wildCard)))

            If associate Then
                combinedPhrase &= String.Format(" OR {0}.Email LIKE {1} OR {0}.Email2 LIKE {1} OR {0}.IMAddress LIKE {1}",
                                                "Results_ContactAssociates", DBHelper.Quote(wildCard & ApostropheConvert(Trim(fieldValue)) & wildCard))
            End If

            combinedPhrase &= ")"
        Else
            combinedPhrase = whereCriteria
        End If

        Return combinedPhrase
    End Function

    ''' <summary>
    ''' Builds an IN or NOT IN subquery test: the main field must appear among the values that the
    ''' sub-table holds for the given criteria. A blank value returns whereCriteria unchanged.
    ''' </summary>
    Protected Function AddStringListInSubTableCriteria(
        ByVal whereCriteria As String,
        ByVal subTableName As String,
        ByVal subFieldName As String,
        ByVal mainTableName As String,
        ByVal mainFieldName As String,
        ByVal fieldValue As String) As String
        Dim combinedPhrase As String
        Dim wildCard As String = SQLWildCard(Sys.DB_Type)
        Dim combinedList As String

        Dim addlCriteria As String = ""

        If Len(Trim(fieldValue)) > 0 Then
            Dim include As Boolean = True

            fieldValue = Trim(fieldValue)
            ' A leading "<>" flips the test to NOT IN. Mid(…, 3) skips the two-character operator
            ' and LTrim drops the space after it.
            If fieldValue.StartsWith("<>") Then
                include = False
                fieldValue = LTrim(Mid(fieldValue, 3))
            End If

            ' Text after the marker, which is 27 characters long and is skipped by the + 27
            ' offset, is appended to the subquery's WHERE as extra criteria, and the marker and
            ' everything after it are removed from the value.
            If InStr(fieldValue, "[ADDL_GROUP_WHERE_CRITERIA]") > 0 Then
                addlCriteria = Mid(fieldValue, InStr(fieldValue, "[ADDL_GROUP_WHERE_CRITERIA]") + 27)
                fieldValue = LTrim(Left(fieldValue, InStr(fieldValue, "[ADDL_GROUP_WHERE_CRITERIA]") - 1))
            End If

            ' A single unquoted value is matched with LIKE and wildcards. Anything with a comma or
            ' a leading quote is used as a ready-made IN list, for example "'A','B'" gives
            ' "subField IN ('A','B')".
            If InStr(fieldValue, ",") = 0 And Left(fieldValue, 1) <> "'" Then 'value may or may not be quoted (but only if single)
                combinedList = subFieldName & " LIKE " & "'" & wildCard & ApostropheConvert(fieldValue) & wildCard & "'"
            Else
                combinedList = subFieldName & " IN (" & fieldValue & ")"
            End If

            ' The subquery selects mainFieldName from the sub-table. For example, value "<>
            ' 'A','B'" yields "( main.Field NOT IN (SELECT DISTINCT Field FROM sub WHERE subField
            ' IN ('A','B'))) ".
            combinedPhrase = DBHelper.GetCombinedPhrase(whereCriteria,
                                                               String.Format("( {0}.{1}{2} IN (SELECT DISTINCT {1} FROM {3} WHERE {4})) ",
                                                                             mainTableName, mainFieldName, IIf(include, "", " NOT"), subTableName, combinedList & addlCriteria))
        Else

            combinedPhrase = whereCriteria
        End If

        Return combinedPhrase
    End Function

    ''' <summary>
    ''' Builds a LIKE test on a name field. The trimmed value gets a trailing wildcard and, when
    ''' wildcardBefore is set, a leading one too. A blank value returns whereCriteria unchanged.
    ''' </summary>
    Protected Overrides Function AddNameCriteria(ByVal whereCriteria As String, ByVal fieldName As String,
                                                 ByVal fieldValue As String, Optional associates As Boolean = False, Optional soundex As Boolean = False, Optional wildcardBefore As Boolean = False) As String
        Dim combinedPhrase As String
        Dim wildCard As String = SQLWildCard(Sys.DB_Type)
        Dim wildCardBegin As String = ""

        If wildcardBefore Then
            wildCardBegin = SQLWildCard(Sys.DB_Type)
        End If
        fieldValue = Trim(fieldValue)

        If Len(fieldValue) > 0 Then

            ' In phonetic mode, "{0}." is replaced so "{0}.LastName" becomes
            ' "Results_ContactAssociates.SoundexLastName", which is compared with the Soundex code
            ' of the value. For example, "Smith" is matched by its code followed by the wildcard.
            If soundex Then

                combinedPhrase = DBHelper.GetCombinedPhrase(whereCriteria, String.Format("({0} LIKE '{1}'",
                                                                    Replace(fieldName, "{0}.", "Results_ContactAssociates.Soundex"),
                                                                    wildCardBegin & Trim(SWUtilities.Soundex(fieldValue)) & wildCard))
                If associates Then
                    combinedPhrase &= String.Format("{0} LIKE '{1}'",
                                                    Replace(fieldName, "{0}.", " OR Results_ContactAssociates.Soundex"),
                                                    wildCardBegin & Trim(SWUtilities.Soundex(fieldValue)) & wildCard)
                End If

                combinedPhrase &= ")"
            Else

                combinedPhrase = DBHelper.GetCombinedPhrase(whereCriteria, String.Format("({0} LIKE '{1}'",
                                                                        fieldName,
                                                                        wildCardBegin & ApostropheConvert(fieldValue) & wildCard))

                ' Replacing "{0}" with " OR Results_ContactAssociates" turns "{0}.LastName" into "
                ' OR Results_ContactAssociates.LastName", which extends the open paren group.
                If associates Then
                    combinedPhrase &= String.Format("{0} LIKE '{1}'",
                                                    Replace(fieldName, "{0}", " OR Results_ContactAssociates"),
                                                    wildCardBegin & ApostropheConvert(fieldValue) & wildCard)
                End If

                combinedPhrase &= ")"
            End If

        Else

            combinedPhrase = whereCriteria
        End If

        Return combinedPhrase
    End Function


    ''' <summary>
    ''' Builds the full grid query for the chosen mode. Standard mode chains the criteria helpers
    ''' over the search panel fields. Advanced mode either delegates to SetAdvancedSearch or, in
    ''' duplicate mode, replaces the select list, filter and order for the chosen category. Record
    ''' restrictions are merged in last, and every {0} becomes _tableName.
    ''' </summary>
    Protected Overrides Function GetSQL(Optional mode As SearchMode = SearchMode.Standard) As String
        Dim sqlText As String = ""
        Dim selectPhrase As String = "SELECT "
        Dim orderByPhrase As String = " ORDER BY "
        Dim fromPhrase As String = " FROM "
        Dim advancedPhrase As String = String.Empty
        Dim wherePhrase As String = String.Empty
        ' The phonetic checkbox affects only the first, last and company name tests. Display name
        ' is always matched literally.
        Dim searchPhonetically As Boolean = _searchControl.PhoneticCheckBox.Checked
        orderByPhrase &= " {0}.DisplayName "
        selectPhrase &= " DISTINCT({0}.AssociateID), {0}.ContactID, {0}.DisplayName, Results_Contacts.DisplayName AS ContactDisplayName, {0}.AssociateType, Results_contacts.ContactType, {0}.FirstName, {0}.LastName, {0}.Suffix, {0}.FullName, {0}.CompanyName, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy, {0}.AddedOn, {0}.AddedBy  "

        If mode = SearchMode.Standard Then
            '--- Standard search

            wherePhrase = AddNumericCriteria(wherePhrase, "{0}.AssociateID", _searchControl.IDTextBox.Text)

            wherePhrase = AddNumericCriteria(wherePhrase, "{0}.ContactID", _searchControl.ContactIDTextBox.Text)

            wherePhrase = AddNameCriteria(wherePhrase, "{0}.FirstName", _searchControl.FirstNameTextBox.Text, False, searchPhonetically)

            wherePhrase = AddNameCriteria(wherePhrase, "{0}.LastName", _searchControl.LastNameTextBox.Text, False, searchPhonetically)

            wherePhrase = AddNameCriteria(wherePhrase, "{0}.CompanyName", _searchControl.CompanyTextBox.Text, False, searchPhonetically)

            wherePhrase = AddNameCriteria(wherePhrase, "{0}.DisplayName", _searchControl.DisplayNameTextBox.Text)

            wherePhrase = AddCriteria(wherePhrase, "{0}.AllPhoneNumbers", _searchControl.PhoneTextBox.Text, False)

            wherePhrase = AddAddressCriteria(wherePhrase, _searchControl.FullAddressTextBox.Text)

            wherePhrase = AddCriteria(wherePhrase, "{0}.State", _searchControl.StateTextBox.Text, False)

            wherePhrase = AddCriteria(wherePhrase, "{0}.ZipCode", _searchControl.ZipTextBox.Text, False)

            wherePhrase = AddEMailCriteria(wherePhrase, _searchControl.EmailTextBox.Text)

            wherePhrase = AddCriteria(wherePhrase, "{0}.AssociateType", _searchControl.TypeComboBox.Value.ToString(), False)

            wherePhrase = AddCriteria(wherePhrase, "{0}.Remarks", _searchControl.RemarksTextBox.Text, False)

            wherePhrase = AddCriteria(wherePhrase, "{0}.Notes", _searchControl.NotesTextBox.Text, False)


            ' If the date helper marks the date as "<invalid>", the whole standard filter is
            ' dropped, not only the date test, so all rows within the record restrictions are
            ' returned.
            wherePhrase = AddDateCriteria(wherePhrase, "{0}.UpdatedOn", _searchControl.UpdatedAfterUCC.Text, True)
            If wherePhrase.Contains("<invalid>") Then
                wherePhrase = ""

            End If

            ' The LEFT OUTER JOIN keeps associates that have no linked contact. Their
            ' ContactDisplayName and ContactType come back null.
            fromPhrase = " ({0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID) "
            advancedPhrase = If(Len(Trim(wherePhrase)) > 0, " WHERE " & wherePhrase, "")

        ElseIf mode = SearchMode.Advanced Then

            fromPhrase = " ({0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID) "
            '--- Advanced search

            If _duplicatesField = "" Then
                SetAdvancedSearch(advancedPhrase, fromPhrase)
            Else
                ' The two branches are the same except for the function used for the upper-case
                ' key: UCASE for Access, UPPER for every other database type.
                If Sys.DB_Type = DB_TYPE_TYPE.DBAccess Then
                    Select Case UCase(_duplicatesField)
                        Case "DISPLAY NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", UCASE(RTrim(LTrim({0}.[DisplayName]))) as Duplicates "

                            ' The subquery keeps values that occur more than once in the whole
                            ' associate table. Example: three rows named "Ann Lee" and one named
                            ' "Bo Ray" leave only the three Ann Lee rows, all keyed "ANN LEE".
                            advancedPhrase &= " {0}.DisplayName In (SELECT [DISPLAYNAME] FROM [Results_ContactAssociates] GROUP BY [DISPLAYNAME] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.DisplayName"

                        Case "FIRST AND LAST NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", UCASE(Rtrim(Ltrim([FirstName])) + RTrim(Ltrim([LastName]))) as Duplicates "

                            ' The correlated subquery matches first name within the same last
                            ' name. For example, (Ann, Lee) twice and (Ann, Ray) once keep only
                            ' the two Lee rows, with Duplicates key "ANNLEE". Blank first names
                            ' are excluded.
                            advancedPhrase &= " FirstName<>'' and FirstName In (SELECT [FIRSTNAME] FROM [Results_ContactAssociates] As Tmp GROUP BY [FIRSTNAME],[LASTNAME] HAVING Count(*)>1  And [LASTNAME] = [Results_ContactAssociates].[LASTNAME])"


                            orderByPhrase = "ORDER BY {0}.LastName, {0}.FirstName, {0}.AssociateID"
                        Case "PHONETIC FIRST AND LAST NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", (RTrim(LTrim([SoundexFirstName])) + RTrim(Ltrim([SoundexLastName]))) as Duplicates "

                            ' The same pairing on the stored Soundex codes, so names that sound
                            ' alike group together. The Duplicates key joins the two codes without
                            ' upper-casing.
                            advancedPhrase &= " SoundexFirstName<>'' and SoundexFirstName In (SELECT [SoundexFirstName] FROM [Results_ContactAssociates] As Tmp GROUP BY [SoundexFirstName],[SoundexLastName] HAVING Count(*)>1  And [SoundexLastName] = [Results_ContactAssociates].[SoundexLastName])"

                            orderByPhrase = "ORDER BY {0}.SoundexlastName, {0}.SoundexFirstName, {0}.LastName, {0}.FirstName, {0}.AssociateID"
                        Case "COMPANY NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                    ", UCASE(RTrim(LTrim([CompanyName]))) as Duplicates "

                            advancedPhrase &= " CompanyName<>'' and CompanyName In (SELECT [COMPANYNAME] FROM [Results_ContactAssociates] GROUP BY [COMPANYNAME] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.CompanyName"
                        Case "PHONETIC COMPANY NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", RTrim(LTrim([SoundexCompanyName])) as Duplicates "

                            advancedPhrase &= " SoundexCompanyName<>'' and SoundexCompanyName In (SELECT [SoundexCOMPANYNAME] FROM [Results_ContactAssociates] GROUP BY [SoundexCOMPANYNAME] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.SoundexCompanyName, {0}.CompanyName"
                        Case "ADDRESS LINE 1 AND CITY NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", UCASE([AddressLine1] + [City]) as Duplicates "

                            advancedPhrase &= " AddressLine1<>'' and AddressLine1 In (SELECT [AddressLine1] FROM [Results_ContactAssociates] As Tmp GROUP BY [AddressLine1],[City] HAVING Count(*)>1  And [City] = [Results_ContactAssociates].[City])"

                            orderByPhrase = "ORDER BY {0}.AddressLine1, {0}.City, {0}.DisplayName"
                        Case "WORK PHONE NUMBER"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", RTrim(LTrim([PhoneWork])) as Duplicates "

                            advancedPhrase &= " PhoneWork<>'' and PhoneWork In (SELECT [PhoneWork] FROM [Results_ContactAssociates] GROUP BY [PhoneWork] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.PhoneWork"
                        Case "HOME PHONE NUMBER"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", RTrim(LTrim([PhoneHome])) as Duplicates "

                            advancedPhrase &= " PhoneHome<>'' and PhoneHome In (SELECT [PhoneHome] FROM [Results_ContactAssociates] GROUP BY [PhoneHome] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.PhoneHome"
                        Case "PRIMARY EMAIL ADDRESS"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", UCASE(RTrim(LTrim([Email]))) as Duplicates "

                            advancedPhrase &= " Email<>'' and Email In (SELECT [Email] FROM [Results_ContactAssociates] GROUP BY [Email] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.Email"
                    End Select
                Else
                    Select Case UCase(_duplicatesField)
                        Case "DISPLAY NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", UPPER(RTrim(LTrim({0}.[DisplayName]))) as Duplicates "

                            advancedPhrase &= " {0}.DisplayName In (SELECT [DISPLAYNAME] FROM [Results_ContactAssociates] GROUP BY [DISPLAYNAME] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.DisplayName"

                        Case "FIRST AND LAST NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", UPPER(Rtrim(Ltrim([FirstName])) + RTrim(Ltrim([LastName]))) as Duplicates "

                            advancedPhrase &= " FirstName<>'' and FirstName In (SELECT [FIRSTNAME] FROM [Results_ContactAssociates] As Tmp GROUP BY [FIRSTNAME],[LASTNAME] HAVING Count(*)>1  And [LASTNAME] = [Results_ContactAssociates].[LASTNAME])"


                            orderByPhrase = "ORDER BY {0}.LastName, {0}.FirstName, {0}.AssociateID"
                        Case "PHONETIC FIRST AND LAST NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", (RTrim(LTrim([SoundexFirstName])) + RTrim(Ltrim([SoundexLastName]))) as Duplicates "

                            advancedPhrase &= " SoundexFirstName<>'' and SoundexFirstName In (SELECT [SoundexFirstName] FROM [Results_ContactAssociates] As Tmp GROUP BY [SoundexFirstName],[SoundexLastName] HAVING Count(*)>1  And [SoundexLastName] = [Results_ContactAssociates].[SoundexLastName])"

                            orderByPhrase = "ORDER BY {0}.SoundexlastName, {0}.SoundexFirstName, {0}.LastName, {0}.FirstName, {0}.AssociateID"
                        Case "COMPANY NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                    ", UPPER(RTrim(LTrim([CompanyName]))) as Duplicates "

                            advancedPhrase &= " CompanyName<>'' and CompanyName In (SELECT [COMPANYNAME] FROM [Results_ContactAssociates] GROUP BY [COMPANYNAME] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.CompanyName"
                        Case "PHONETIC COMPANY NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", RTrim(LTrim([SoundexCompanyName])) as Duplicates "

                            advancedPhrase &= " SoundexCompanyName<>'' and SoundexCompanyName In (SELECT [SoundexCOMPANYNAME] FROM [Results_ContactAssociates] GROUP BY [SoundexCOMPANYNAME] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.SoundexCompanyName, {0}.CompanyName"
                        Case "ADDRESS LINE 1 AND CITY NAME"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", UPPER([AddressLine1] + [City]) as Duplicates "

                            advancedPhrase &= " AddressLine1<>'' and AddressLine1 In (SELECT [AddressLine1] FROM [Results_ContactAssociates] As Tmp GROUP BY [AddressLine1],[City] HAVING Count(*)>1  And [City] = [Results_ContactAssociates].[City])"

                            orderByPhrase = "ORDER BY {0}.AddressLine1, {0}.City, {0}.DisplayName"
                        Case "WORK PHONE NUMBER"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", RTrim(LTrim([PhoneWork])) as Duplicates "

                            advancedPhrase &= " PhoneWork<>'' and PhoneWork In (SELECT [PhoneWork] FROM [Results_ContactAssociates] GROUP BY [PhoneWork] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.PhoneWork"
                        Case "HOME PHONE NUMBER"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", RTrim(LTrim([PhoneHome])) as Duplicates "

                            advancedPhrase &= " PhoneHome<>'' and PhoneHome In (SELECT [PhoneHome] FROM [Results_ContactAssociates] GROUP BY [PhoneHome] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.PhoneHome"
                        Case "PRIMARY EMAIL ADDRESS"
                            selectPhrase = "SELECT {0}.AssociateID, {0}.ContactID, {0}.DisplayName, {0}.AssociateType, {0}.LastName, {0}.FirstName, {0}.AssignedTo, {0}.ContactSalesRep, {0}.ContactSource, {0}.AddressLine1, {0}.AddressLine2, {0}.City, {0}.State, {0}.ZipCode, {0}.Country, {0}.AllPhoneNumbers, {0}.Email, {0}.Salutation, {0}.Remarks, {0}.QBI_ImportOn, {0}.QBI_ExportOn, {0}.UpdatedOn, {0}.UpdatedBy " &
                                ", UPPER(RTrim(LTrim([Email]))) as Duplicates "

                            advancedPhrase &= " Email<>'' and Email In (SELECT [Email] FROM [Results_ContactAssociates] GROUP BY [Email] HAVING Count(*)>1 )"

                            orderByPhrase = "ORDER BY {0}.Email"
                    End Select
                End If
            End If
        End If

        ' The restriction is merged into whatever filter exists. WHERE is added only when the
        ' merged text is non-empty and does not already start with it, which covers the standard
        ' branch's own " WHERE " prefix.
        advancedPhrase = DBHelper.GetCombinedPhrase(advancedPhrase, GetRecordRestrictions(_tableNumber))
        If Not Trim(advancedPhrase).StartsWith("WHERE") And Len(Trim(advancedPhrase)) > 0 Then

            advancedPhrase = " WHERE " & advancedPhrase

        End If
        ' Both search branches replace fromPhrase with the joined table text, so only the separate
        ' " FROM " keyword precedes it here.
        sqlText = selectPhrase & " FROM " & fromPhrase & advancedPhrase & orderByPhrase

        Return sqlText.Replace("{0}", _tableName)

    End Function


    ''' <summary>
    ''' Runs the base initialisation first, then subscribes to each associate-specific grid event.
    ''' The constructor calls this once, after the table fields are set.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        AddHandler _gridControl.AssociatesActivateProcess, AddressOf GridControl_AssociatesActivateProcess
        AddHandler _gridControl.AssociatesCombine, AddressOf GridControl_AssociatesCombine
        AddHandler _gridControl.AssociatesFindDuplicates, AddressOf GridControl_AssociatesFindDuplicates
        AddHandler _gridControl.AssociatesMailMerge, AddressOf GridControl_AssociatesMailMerge
        AddHandler _gridControl.AssociatesMassUpdate, AddressOf GridControl_AssociatesMassUpdate
        AddHandler _gridControl.NewLinkedItem, AddressOf GridControl_NewLinkedItem
        AddHandler _gridControl.AssociatesAdvancedGroupSearch, AddressOf GridControl_AssociatesAdvancedGroupSearch

        AddHandler _gridControl.AssociateLookupCCEventInfo, AddressOf GridControl_AssociateLookupCCEventInfo
    End Sub

    ''' <summary>
    ''' Temporarily switches _tableNumber to the screen that SWResults chooses for AssociateScreen
    ''' while the base OpenRecord runs. Finally restores the previous number even if opening throws,
    ''' so later SQL and restrictions use the associate table again.
    ''' </summary>
    Protected Overloads Sub OpenRecord(ByVal parentForm As Global.System.Windows.Forms.Form, ByVal AssociateScreen As String, ByVal whereCondition As String, ByVal primaryIDs() As String, Optional ByVal showNoGrid As Boolean = True, Optional ByVal primaryID As String = "", Optional ByVal doubleclick As Boolean = False)
        Dim prevTable As Integer = _tableNumber
        _tableNumber = SWResults.GetContactScreenToUse(AssociateScreen)
        Try
            MyBase.OpenRecord(parentForm, whereCondition, primaryIDs, showNoGrid, primaryID, False, doubleclick)
        Finally
            If prevTable <> _tableNumber Then
                _tableNumber = prevTable
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Overridden with an empty body, so the base title logic does not run for this screen.
    ''' </summary>
    Protected Overrides Sub ShowFormTitle()

    End Sub
End Class
