' Base class for results screens that list one table's records in a grid, search them, and act on
' the selected rows. A derived class supplies the grid, the standard search control, GetSQL and
' ShowFormTitle, and Initialize wires the search-control and grid events to the handlers here. A
' Find builds a query with GetSQL and stores it in SQL, which clears DataTable; setting DataTable
' clears SQL, and grid load and refresh bind whichever one is set. The add, delete and open
' handlers first save the band-0 sort, filter, first visible row and active row, then act, rebind,
' restore that state and re-check the affected IDs. The protected Add*Criteria helpers build WHERE
' fragments, and the Excel and PDF exporters drop unchecked rows whenever some rows are checked.
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinDock
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' Grid and search handlers are attached only in Initialize, and nothing in this class calls
''' Initialize. A derived class therefore has to call it once its GridControl and
''' StandardSearchControl exist.
''' </summary>
Public MustInherit Class RENVAREL

  ''' <summary>
  ''' The subscription is made only when the configuration flag is on, and Dispose removes the same
  ''' delegate. VB runs field initializers before the constructor body, so _autorefresh already
  ''' holds the configuration value here.
  ''' </summary>
  Protected Sub New()
    If _autorefresh Then
      EventController.SubscribeToDataModified(AddressOf HandleDataModified)
    End If
  End Sub

#Region "Enums"
  ''' <summary>
  ''' Values count up from 0 in declaration order, so inserting a member shifts the numbers of every
  ''' member after it.
  ''' </summary>
  Public Enum RENVARELType
    Activities = 0
    Contacts
    Invoices
    Projects
    SalesOpportunities
    Payments
    Expenses
    Quotes
    Products
    SalesOrders
    PurchaseOrders
    Documents
    ServiceOrders
    OrdersDetail
    Associates
    FENMEDORProducts
  End Enum

  Public Enum PanelMode
    Hidden = 0
    Standard
    Advanced
  End Enum

  ''' <summary>
  ''' Chooses which control's criteria GetSQL reads. Advanced also makes GridLoad apply NamedSearch
  ''' and makes StandardReports pass a named-search ID.
  ''' </summary>
  Public Enum SearchMode
    Standard = 0
    Advanced
  End Enum

  ''' <summary>
  ''' The brackets are needed because My is a Visual Basic keyword.
  ''' </summary>
  Public Enum ViewMode
    All
    [My]
  End Enum

#End Region 'Enums

#Region "Events"

#End Region 'Events

#Region "Properties"

  Public MustOverride ReadOnly Property GridControl As BaseGridControl

  ''' <summary>
  ''' Both search controls are created with the object, so the base getters return a ready instance
  ''' before Initialize attaches their events.
  ''' </summary>
  Protected _advancedSearchControl As AdvancedSearchControl = New AdvancedSearchControl()
  Protected _fenmedorProductsSearchControl As FENMEDORProductsSearchControl = New FENMEDORProductsSearchControl()

  Public MustOverride ReadOnly Property StandardSearchControl As BaseSearchControl

  Public Overridable ReadOnly Property AdvancedSearchControl As AdvancedSearchControl
    Get
      Return _advancedSearchControl
    End Get
  End Property

  ''' <summary>
  ''' When False, GridLoad binds an empty query. The grid gets its columns but no rows until a Find
  ''' is run.
  ''' </summary>
  Public Overridable Property AutoFill As Boolean = True

  Protected _dataCenterName As String = String.Empty
  Public Overridable Property DataCenterName As String
    Get
      Return _dataCenterName
    End Get
    Set(value As String)
      _dataCenterName = value
    End Set
  End Property

  Protected _dataCenterTitle As String = String.Empty
  Public Overridable Property DataCenterTitle As String
    Get
      Return _dataCenterTitle
    End Get
    Set(value As String)
      _dataCenterTitle = value
    End Set
  End Property

  ''' <summary>
  ''' DataTable and SQL are exclusive sources: each setter clears the other. Load and refresh bind
  ''' DataTable when it is not Nothing and fall back to SQL otherwise.
  ''' </summary>
  Protected _dataTable As DataTable = Nothing
  Public Overridable Property DataTable As DataTable
    Get
      Return _dataTable
    End Get
    Set(value As DataTable)
      _dataTable = value
      ' Clearing the query keeps the two sources from both looking current after a table is
      ' supplied directly.
      _sql = ""
    End Set
  End Property

  Protected _formTitle As String = String.Empty
  Public Overridable ReadOnly Property FormTitle As String
    Get
      Return _formTitle
    End Get
  End Property

  Private _namedSearch As String = String.Empty
  Public Overridable Property NamedSearch As String
    Get
      Return _namedSearch
    End Get
    Set(value As String)
      _namedSearch = value
    End Set
  End Property

  Private _panelMode As PanelMode = PanelMode.Hidden
  Public Overridable Property Panel As PanelMode
    Get
      Return _panelMode
    End Get
    Set(value As PanelMode)
      _panelMode = value
    End Set
  End Property

  ''' <summary>
  ''' When True, IDs are apostrophe-converted and quoted in delete and open criteria. When False,
  ''' they go into the SQL text as given.
  ''' </summary>
  Protected _primaryIdIsCharacter As Boolean = False

  ''' <summary>
  ''' Column holding each row's ID. It is the key in DELETE statements and IN criteria, the column
  ''' matched when re-checking rows, and it is handed to the grid in GridInitialize.
  ''' </summary>
  Protected _primaryIdName As String = String.Empty
  Private _searchMode As SearchMode = SearchMode.Standard
  Public Overridable Property Search As SearchMode
    Get
      Return _searchMode
    End Get
    Set(value As SearchMode)
      _searchMode = value
    End Set
  End Property

  Private _sql As String = String.Empty
  ''' <summary>
  ''' Every Find assigns this property, so a Find always discards any DataTable supplied earlier.
  ''' </summary>
  Public Overridable Property SQL As String
    Get
      Return _sql
    End Get
    Set(value As String)
      _sql = value
      ' Dropping the table makes GridRefresh and GridLoad fall through to this query.
      _dataTable = Nothing
    End Set
  End Property

  ''' <summary>
  ''' _tableName is used in DELETE statements and IN criteria, and fills {0} in SetAdvancedSearch.
  ''' _tableNumber identifies the table to the query builder, named searches, reports and record
  ''' forms.
  ''' </summary>
  Protected _tableName As String = String.Empty
  Protected _tableNumber As Integer

  Public Overridable ReadOnly Property FENMEDORProductsSearchControl As BaseSearchControl
    Get
      Return _fenmedorProductsSearchControl
    End Get
  End Property

  Private _viewMode As ViewMode = ViewMode.All
  Public Overridable Property View As ViewMode
    Get
      Return _viewMode
    End Get
    Set(value As ViewMode)
      _viewMode = value
    End Set
  End Property

#End Region 'Properties

#Region "ExcelExporter"
  ''' <summary>
  ''' The exporters are declared WithEvents so the Handles clauses further down attach the export
  ''' event handlers automatically.
  ''' </summary>
  Protected WithEvents SaveFileDialog1 As New SaveFileDialog
  ''' <summary>
  ''' True only when the configuration value is exactly "Y". It controls the data-modified
  ''' subscription and the refresh after add or open.
  ''' </summary>
  Protected _autorefresh As Boolean = (Program.Sys.Configuration.AutoGridRefresh = "Y")
  Protected WithEvents UltraGridDocumentExporter1 As New UltraGridDocumentExporter
  Protected WithEvents UltraGridExcelExporter1 As New UltraGridExcelExporter
#End Region 'ExcelExporter

#Region "Common Methods"


  ''' <summary>
  ''' The arguments are ignored, so any data-modified notification causes a full Refresh of this
  ''' grid.
  ''' </summary>
  Private Sub HandleDataModified(ByVal args As IDataModifiedArgs)
    Refresh()
  End Sub


  ''' <summary>
  ''' AddressOf builds a delegate equal to the one added in the constructor, so this removes that
  ''' same subscription.
  ''' </summary>
  Public Sub Dispose()
    EventController.UnsubscribeFromDataModified(AddressOf HandleDataModified)
  End Sub

  ''' <summary>
  ''' The fields are reset, GetSQL builds the query and the SQL setter drops any DataTable. The grid
  ''' is then rebound and the search panes are closed through the shared close handler.
  ''' </summary>
  Public Overridable Sub AdvancedSearchControl_FindButtonClicked(ByVal sender As BaseSearchControl, ByVal e As EventArgs)
    ShowFormTitle()

    'reset the standard search criteria BEFORE SQL is queried for.
    Me.StandardSearchControl.ResetFields()

    Me.SQL = GetSQL(SearchMode.Advanced)
    GridControl.BindGrid(Me.SQL, "RENVARELDataset", False)
    SearchControl_CloseButtonClicked(sender, e)
  End Sub

  ''' <summary>
  ''' After the query builder closes, the named-search list is reloaded so a search saved there
  ''' shows up in the combo.
  ''' </summary>
  Public Overridable Sub AdvancedSearchControl_NamedSearchButtonClicked(ByVal sender As AdvancedSearchControl, ByVal e As EventArgs)
    SWResults.QueryBuilder(_tableNumber, _tableName, True, ValvoTo.CommonQuery.LevelType.Maxlevel)
    Me.AdvancedSearchControl.LoadNamedSearches(_tableNumber)
  End Sub

  Public Overridable Sub AdvancedSearchControl_ResetButtonClicked(ByVal sender As BaseSearchControl, ByVal e As EventArgs)
    Me.AdvancedSearchControl.ResetFields()
  End Sub

  ''' <summary>
  ''' The query builder opens only when ValidUser returns True; otherwise the user gets a no-access
  ''' message.
  ''' </summary>
  Public Overridable Sub GridControl_AdHocReports(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
    Dim validUser As Boolean

    If Program.Security.ValidUser("Ad-Hoc Reports (Query Builder)...", validUser) Then
      SWResults.QueryBuilder(_tableNumber, "", False)
    Else
      MsgBox("You do not have access rights to Ad-Hoc Reports." & vbCrLf & vbCrLf & _
             "Please contact your System Administrator.", , "No Access Rights")
    End If
  End Sub

  ''' <summary>
  ''' The "xls" extension is what selects the Excel branch in Export.
  ''' </summary>
  Public Overridable Sub GridControl_ExcelExport(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
    Export(sender, "xls", "Excel (*.xls)|*.xls")
  End Sub

  ''' <summary>
  ''' Detaching GridControl_ColumnsChanged here means column moves during initialization are not
  ''' written to the saved layout setting.
  ''' </summary>
  Public Overridable Sub GridControl_GridInitialize(ByVal sender As BaseGridControl, ByVal e As InitializeLayoutEventArgs)
    GridControl.SetPrimaryIDName(_primaryIdName)

    RemoveHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged
  End Sub

  ''' <summary>
  ''' The named search is set before the query is built, so GetSQL, which runs later in this
  ''' handler, works from that selection.
  ''' </summary>
  Public Overridable Sub GridControl_GridLoad(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
    If Me.Search = SearchMode.Advanced Then
      If Me.NamedSearch <> "" Then
        Me.AdvancedSearchControl.SetNamedSearch(Me.NamedSearch)
      End If
    End If

    If AutoFill Then
      If Not DataTable Is Nothing Then
        GridControl.BindGrid(DataTable, True) 'Generate thte grid columns 
      Else
        ' Uses the current Search mode, so an advanced screen loads with its named-search
        ' criteria.
        Me.SQL = GetSQL(_searchMode)
        GridControl.BindGrid(Me.SQL, "RENVARELDataset", True) 'Generate the grid columns
      End If
    Else
      GridControl.BindGrid("", "RENVARELDataset", True) 'Generate the grid columns w/o populating with data
    End If

    ' Only a Readonly result disables the Add tool; any other result leaves it as it is.
    If Program.AccessRights(_dataCenterName, "D", False, False) = AccessRightType.Readonly Then
      GridControl.AddItem.SharedProps.Enabled = False 'view only existing
    End If
  End Sub

  ''' <summary>
  ''' Rebinds from whichever source is current. After a Find, SQL holds the query just built, so a
  ''' refresh reruns that search.
  ''' </summary>
  Public Overridable Sub GridControl_GridRefresh(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
    'Refresh the grid.
    If Not DataTable Is Nothing Then
      GridControl.BindGrid(DataTable, True)
    Else
      GridControl.BindGrid(Me.SQL, "RENVARELDataset", True)
    End If
  End Sub

  ''' <summary>
  ''' The grid state is saved synchronously, then BeginInvoke queues the rebind and restore on the
  ''' main form's message loop. Refresh therefore returns before the grid changes, and the lambda
  ''' restores the values captured here.
  ''' </summary>
  Public Overridable Sub Refresh()

    Dim sortedRowCollexion As Boolean = False
    Dim filteredRowCollexion As Boolean = False
    Dim preSortedColumns As New UltraGridLayout
    ' Both indexes stay 0 when there is no first row or no active row, so restoring then targets
    ' the row at list index 0.
    Dim activeRowScrollRegion As Integer
    Dim activeRow As Integer

    Dim bandFiltered As Boolean = False

    If Not GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow Is Nothing Then
      activeRowScrollRegion = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
    End If

    If Not GridControl.BaseGridView.ActiveRow Is Nothing Then
      activeRow = GridControl.BaseGridView.ActiveRow.ListIndex
    End If


    If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
      sortedRowCollexion = True
    End If

    If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then
      filteredRowCollexion = True
    End If

    ' The layout is copied only when there is a sort or filter to restore; otherwise
    ' preSortedColumns stays blank and is never read.
    If sortedRowCollexion OrElse filteredRowCollexion Then
      preSortedColumns.CopyFrom(GridControl.BaseGridView.DisplayLayout)
    End If


    ' The rebind runs before sort and filter are put back, because rebinding rebuilds the rows
    ' those settings apply to.
    Program._mainForm.BeginInvoke(New MethodInvoker(Sub()
                                                      GridControl_GridRefresh(GridControl, Nothing)
      'Clear the grid and repopulate it.

      If filteredRowCollexion Then
        'Generate the filer columns
        GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(preSortedColumns.Bands(0).ColumnFilters)
        'Pass the filters back to the grid
        GridControl.SetFilter()
      End If


      If sortedRowCollexion Then
        'Generate the sort columns back to the GridGroupByBox
        GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(preSortedColumns.Bands(0).SortedColumns)
        GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
        'Pass the Column set back to the Actual Sort on the grid
        GridControl.SetSort()
      End If

      ' ListIndex is a position in the bound data list, not in display order. Example: if the top
      ' row had list index 5, the row at list index 5 after rebinding becomes the top row,
      ' wherever the restored sort places it.
      Dim firstVisibleRow As UltraGridRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(activeRowScrollRegion)

      If firstVisibleRow IsNot Nothing Then
        GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = firstVisibleRow
      End If

      'Try to reset last active row
      Dim activeGridRow As UltraGridRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(activeRow)

      ' Group-by, filter and summary rows are not records, so the first visible row is used
      ' instead. It may be Nothing, which leaves no active row.
      If activeGridRow IsNot Nothing AndAlso Not (TypeOf activeGridRow Is UltraGridGroupByRow OrElse TypeOf activeGridRow Is UltraGridFilterRow OrElse TypeOf activeGridRow Is UltraGridSummaryRow) Then
        GridControl.BaseGridView.ActiveRow = activeGridRow
      Else
        activeGridRow = firstVisibleRow
        GridControl.BaseGridView.ActiveRow = activeGridRow
      End If

      ' Scrolling happens only for a real data row, so the view is not moved to a group or summary
      ' row.
      If activeGridRow IsNot Nothing AndAlso Not (TypeOf activeGridRow Is UltraGridGroupByRow OrElse TypeOf activeGridRow Is UltraGridFilterRow OrElse TypeOf activeGridRow Is UltraGridSummaryRow) Then
        GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(activeGridRow)
      End If

      '**********************************************************************************************************************************************************************
      'End, Sort and filter
      '********************************************************************************************************************************************************************
    End Sub))
  End Sub


  ''' <summary>
  ''' The checked IDs come from the event before the add form opens, so they can be re-checked after
  ''' the rebind. Sort and filter are restored even when auto refresh is off and no rebind happened.
  ''' </summary>
  Public Overridable Sub GridControl_ItemAdd(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
    '************************************************************************************************************
    'Store the row collexion sort and filter
    '************************************************************************************************************
    Dim sortedRowCollexion As Boolean = False
    Dim filteredRowCollexion As Boolean = False
    Dim preSortedColumns As New UltraGridLayout

    Dim activeRowScrollRegion As UltraGridRow
    Dim activeRowScrollRegionIndex As Integer

    Dim activeRow As UltraGridRow
    Dim activeRowIndex As Integer

    ' These are the rows checked when Add was chosen. They are checked again at the end, not the
    ' added record.
    Dim selectedIDs As String() = e.PrimaryIDs

    Dim autoRefresh As Boolean = False

    If Not GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow Is Nothing Then
      activeRowScrollRegionIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
    End If

    If Not GridControl.BaseGridView.ActiveRow Is Nothing Then
      activeRowIndex = GridControl.BaseGridView.ActiveRow.ListIndex
    End If


    If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
      sortedRowCollexion = True
    End If

    If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then
      filteredRowCollexion = True
    End If

    If sortedRowCollexion OrElse filteredRowCollexion Then
      preSortedColumns.CopyFrom(GridControl.BaseGridView.DisplayLayout)
    End If

    '**************************************************************************************************************************************
    'NOTE: This approach is currently used because of primary ID issues since the grid in RENVAREL has more than one primary key field.
    'Example: with Expense connected to Invoice many to many.
    '************************************************************************************************************************************
    SWResults.AddEditRecord(sender.ParentForm, _tableNumber, _dataCenterName, False, "", True, True)

    'Set the Filter on the datacontrol collexion back to the new collexion.
    'If refresh row collexion is automatically activated by the System Config, refresh
    If _autorefresh Then
      ' Without the configuration flag the grid is not rebound here, so a new record appears only
      ' after a later refresh.
      GridControl_GridRefresh(GridControl, Nothing)
    End If

    If filteredRowCollexion Then
      'Generate the filer columns
      GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(preSortedColumns.Bands(0).ColumnFilters)
      'Pass the filters back to the grid
      GridControl.SetFilter()
    End If

    If sortedRowCollexion Then
      'Generate the sort columns back to the GridGroupByBox
      GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(preSortedColumns.Bands(0).SortedColumns)
      GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
      'Pass the Column set back to the Actual Sort on the grid
      GridControl.SetSort()
    End If

    '*************************************************************************************************************
    '*************************************************************************************************************
    'Set back to  Selected Row since we can new create Sort and filter can change row sequence and reference list indexes
    '*************************************************************************************************************
    'Position the grid scroll row 
    activeRowScrollRegion = GridControl.BaseGridView.Rows.GetRowWithListIndex(activeRowScrollRegionIndex)
    If Not activeRowScrollRegion Is Nothing Then
      GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = activeRowScrollRegion
    End If

    'Set Back to selected Active Row
    activeRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(activeRowIndex)
    If Not activeRow Is Nothing AndAlso TypeOf activeRow IsNot UltraGridGroupByRow AndAlso TypeOf activeRow IsNot UltraGridFilterRow AndAlso TypeOf activeRow IsNot UltraGridSummaryRow Then
      GridControl.BaseGridView.ActiveRow = activeRow
    Else
      activeRow = activeRowScrollRegion
      GridControl.BaseGridView.ActiveRow = activeRow
    End If


    If Not activeRow Is Nothing AndAlso TypeOf activeRow IsNot UltraGridGroupByRow AndAlso TypeOf activeRow IsNot UltraGridFilterRow AndAlso TypeOf activeRow IsNot UltraGridSummaryRow Then
      GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(activeRow)
    End If


    ' SingleOrDefault returns Nothing when no row has the ID, so that ID is skipped. It throws if
    ' more than one row has the same ID value.
    For Each id As String In selectedIDs
      Dim row = GridControl.BaseGridView.Rows.GetAllNonGroupByRows().SingleOrDefault(Function(r) r.GetCellValue(_primaryIdName).ToString() = id.ToString())
      If row IsNot Nothing Then
        row.Cells("Checked").Value = True
      End If
    Next
  End Sub

  ''' <summary>
  ''' Each selected ID is deleted in its own transaction. The grid is rebuilt and its state restored
  ''' only if at least one delete succeeded.
  ''' </summary>
  Public Overridable Sub GridControl_ItemDelete(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
    'Store the row collexion sort and filter
    Dim sortedRowCollexion As Boolean = False
    Dim filteredRowCollexion As Boolean = False
    Dim preSortedColumns As New UltraGridLayout

    Dim activeRowScrollRegion As UltraGridRow
    Dim activeRowScrollRegionIndex As Integer

    Dim activeRow As UltraGridRow
    Dim activeRowIndex As Integer

    Dim selectedIDs As String() = e.PrimaryIDs

    Dim hasBeenDeleted As Boolean = False

    If Not GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow Is Nothing Then
      activeRowScrollRegionIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
    End If

    If Not GridControl.BaseGridView.ActiveRow Is Nothing Then
      activeRowIndex = GridControl.BaseGridView.ActiveRow.ListIndex
    End If


    If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
      sortedRowCollexion = True
    End If

    If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then
      filteredRowCollexion = True
    End If

    If sortedRowCollexion OrElse filteredRowCollexion Then
      preSortedColumns.CopyFrom(GridControl.BaseGridView.DisplayLayout)
    End If

    Dim n As Integer
    Dim deleteSql As String
    Dim isRoutingToAdd As Boolean
    Dim id As String

    ' UBound of an empty array is -1, so no delete runs, hasBeenDeleted stays False and the grid
    ' is left alone.
    For n = 0 To UBound(selectedIDs)
      'Activity Specific Deletion Of Activity Routing Records
      isRoutingToAdd = True
      ' isRoutingToAdd is reset to True for every ID before this call. The delete runs only if it
      ' is still True afterwards.
      SWResults.SWJustBeforeDelete(_tableNumber, _primaryIdName, e.PrimaryIDs(n), isRoutingToAdd)

      If isRoutingToAdd Then
        ' Example with numeric IDs: table T, key ID and ID "42" give "DELETE FROM T WHERE ID =
        ' 42". With character IDs the converted value is quoted instead.
        deleteSql = "DELETE FROM " & _tableName & " WHERE "
        If _primaryIdIsCharacter Then
          id = SWUtilities.ApostropheConvert(e.PrimaryIDs(n))
          deleteSql = deleteSql & String.Format("{0} = '{1}'", _primaryIdName, id)
        Else
          deleteSql = deleteSql & String.Format("{0} = {1}", _primaryIdName, selectedIDs(n))
        End If

        ' A failed or throwing delete rolls back only its own transaction and shows a message. The
        ' loop then goes on to the next ID.
        Try
          Program.CommonDB.BeginTrans()
          If Not Program.CommonDB.ExecuteSQL(deleteSql) Then
            MsgBox("Table " & _tableName & " is inaccessable! Unable to delete!", MsgBoxStyle.Exclamation, "Deletion Error")
            Program.CommonDB.RollBack()
          Else
            Program.CommonDB.CommitTrans()
            hasBeenDeleted = True
          End If
        Catch
          Program.CommonDB.RollBack()
          MsgBox("Table " & _tableName & " is inaccessable! Unable to delete!", MsgBoxStyle.Exclamation, "Deletion Error")
        End Try

      End If
    Next

    ' Unlike add and open, this refresh does not depend on the auto-refresh setting. Re-checking
    ' deleted IDs finds no rows and skips them.
    If hasBeenDeleted Then
      'Set the Filter on the datacontrol collexion back to the new collexion.
      GridControl_GridRefresh(GridControl, Nothing)

      If filteredRowCollexion Then
        'Generate the filer columns
        GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(preSortedColumns.Bands(0).ColumnFilters)
        'Pass the filters back to the grid
        GridControl.SetFilter()
      End If

      If sortedRowCollexion Then
        'Generate the sort columns back to the GridGroupByBox
        GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(preSortedColumns.Bands(0).SortedColumns)
        GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
        'Pass the Column set back to the Actual Sort on the grid
        GridControl.SetSort()
      End If

      '*************************************************************************************************************
      '*************************************************************************************************************
      'Set back to  Selected Row since we can new create Sort and filter can change row sequence and reference list indexes
      '*************************************************************************************************************
      'Position the grid scroll row 
      activeRowScrollRegion = GridControl.BaseGridView.Rows.GetRowWithListIndex(activeRowScrollRegionIndex)
      If Not activeRowScrollRegion Is Nothing Then
        GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = activeRowScrollRegion
      End If

      'Set Back to selected Active Row
      activeRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(activeRowIndex)
      If Not activeRow Is Nothing AndAlso TypeOf activeRow IsNot UltraGridGroupByRow AndAlso TypeOf activeRow IsNot UltraGridFilterRow AndAlso TypeOf activeRow IsNot UltraGridSummaryRow Then
        GridControl.BaseGridView.ActiveRow = activeRow
      Else
        activeRow = activeRowScrollRegion
        GridControl.BaseGridView.ActiveRow = activeRow
      End If


      If Not activeRow Is Nothing AndAlso TypeOf activeRow IsNot UltraGridGroupByRow AndAlso TypeOf activeRow IsNot UltraGridFilterRow AndAlso TypeOf activeRow IsNot UltraGridSummaryRow Then
        GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(activeRow)
      End If

      'End the position of the grid scroll row 
      '***************************************************************************************************************************************
      '*************************************************************************************************************************************
      For Each selectedId As String In selectedIDs
        Dim row = GridControl.BaseGridView.Rows.GetAllNonGroupByRows().SingleOrDefault(Function(r) r.GetCellValue(_primaryIdName).ToString() = selectedId.ToString())
        If row IsNot Nothing Then
          row.Cells("Checked").Value = True
        End If
      Next

    End If
  End Sub


  ''' <summary>
  ''' With several IDs the handler builds an IN list and opens a grid form. With one ID it opens
  ''' that record, and with none it starts a new record. Example: numeric IDs "3" and "7" give "
  ''' (T.ID IN (3,7)) " with hasRecords False. A single "3" leaves the list empty, so hasRecords
  ''' stays True and record 3 opens directly.
  ''' </summary>
  Public Overridable Sub GridControl_ItemOpen(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs, Optional doubleclick As Boolean = False)
    Dim criteria As String = ""
    Dim hasRecords As Boolean
    Dim openPrimaryID As String = String.Empty
    Dim primaryIDList As String = String.Empty

    hasRecords = True

    For i As Integer = 0 To UBound(e.PrimaryIDs)

      If i = 0 Then
        openPrimaryID = e.PrimaryIDs(i)
      End If

      ' The list is built only when there is more than one ID; a single ID is passed through
      ' openPrimaryID.
      If UBound(e.PrimaryIDs) > 0 Then
        If _primaryIdIsCharacter Then
          Dim id = SWUtilities.ApostropheConvert(e.PrimaryIDs(i))
          primaryIDList += String.Format("{0}'{1}'", IIf(i = 0, "", ","), id)
        Else
          primaryIDList += String.Format("{0}{1}", IIf(i = 0, "", ","), e.PrimaryIDs(i))
        End If
      End If
    Next

    If primaryIDList.Length > 0 Then
      criteria = String.Format(" ({0}.{1} IN ({2})) ", _tableName, _primaryIdName, primaryIDList)
      hasRecords = False
    End If

    ' hasRecords is passed as showNoGrid, so a multi-ID open goes to OpenDataGridForm with the IN
    ' criteria.
    OpenRecord(sender.ParentForm, criteria, e.PrimaryIDs, hasRecords, openPrimaryID, True, doubleclick)
  End Sub

  ''' <summary>
  ''' The argument type chooses the target form and criteria column; any other type returns at once.
  ''' idIsCharacter stays False here, so IDs are written unquoted.
  ''' </summary>
  Public Overridable Sub GridControl_OpenLinkedItem(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridLinkedEventArgs)
    Dim criteria As String = ""
    Dim hasRecords As Boolean
    Dim openPrimaryID As String = String.Empty
    Dim primaryIDList As String = String.Empty
    Dim lastIndex As Integer = UBound(e.PrimaryIDs)
    Dim idIsCharacter As Boolean = False
    Dim criteriaField As String = String.Empty
    Dim formName As String = String.Empty

    If TypeOf e Is BaseGridControl.GridLinkedContactEventArgs Then
      formName = "Contacts"
      criteriaField = "Results_Contacts.ContactID"
    ElseIf TypeOf e Is BaseGridControl.GridLinkedAssociateEventArgs Then
      formName = "Associates"
      criteriaField = "Results_ContactAssociates.AssociateID"
    Else
      Exit Sub
    End If

    hasRecords = True

    For i As Integer = 0 To lastIndex

      If i = 0 Then
        openPrimaryID = e.PrimaryIDs(i)
      End If

      If lastIndex > 0 Then
        ' Blank IDs are skipped. The comma test checks whether the list is empty rather than i =
        ' 0, so a skipped first entry leaves no leading comma. Example: "12", "" and "15" give
        ' "12,15".
        If e.PrimaryIDs(i) <> "" Then
          If idIsCharacter Then
            primaryIDList += String.Format("{0}'{1}'", IIf(primaryIDList = "", "", ","), e.PrimaryIDs(i))
          Else
            primaryIDList += String.Format("{0}{1}", IIf(primaryIDList = "", "", ","), e.PrimaryIDs(i))
          End If
        End If
      End If
    Next

    If primaryIDList.Length > 0 Then
      criteria = String.Format(" ({0} IN ({1})) ", criteriaField, primaryIDList)
      hasRecords = False
    Else
      ' With one ID, or when every ID was blank, the first ID gives an equality test. Example:
      ' "12" gives " (Results_Contacts.ContactID = 12) ". A blank first ID leaves criteria empty,
      ' so nothing opens.
      If openPrimaryID <> "" Then
        If idIsCharacter Then
          criteria = String.Format(" ({0} = '{1}') ", criteriaField, openPrimaryID)
        Else
          criteria = String.Format(" ({0} = {1}) ", criteriaField, openPrimaryID)
        End If
      End If
    End If

    If criteria <> "" Then
      ' Not applies to the whole comparison, so this argument is True unless
      ' OpenMultipleFormsFromRENVAREL is "Y".
      SWResults.OpenDataGridForm(sender.ParentForm, formName, "", criteria, False, Not Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL = "Y", hasRecords, 0, True)
    End If

  End Sub

  Public Overridable Sub GridControl_PDFExport(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
    Export(sender, "pdf", "Portable Document Files (*.pdf)|*.pdf")
  End Sub

  ''' <summary>
  ''' The handler collects the addresses of the selected contacts, asks before going on when some
  ''' have none, and then opens either the results e-mail form or the default mail client.
  ''' </summary>
  Public Overridable Sub GridControl_SendEmail(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridLinkedEventArgs)
    Dim msg As String = String.Empty
    Dim bContinue As Boolean = True
    Dim selectedIDs As String = String.Empty
    Dim emailTo As String = String.Empty
    Dim n As Integer = UBound(e.PrimaryIDs)
    Dim notSelectedIDs As String = String.Empty
    Dim cNoMail As Integer = 0
    Dim mailedIdx As New List(Of Integer)

    'Support Code as the grid key
    Dim colIndex As Integer
    Dim asIDs() As String = Nothing
    Dim codes As String = ""
    colIndex = -1
    ' If GetColumn fails for "Code", colIndex stays -1 and "CategoryCode" is tried. If both fail,
    ' no codes are collected.
    On Error Resume Next
    colIndex = sender.GetColumn("Code").Index
    If colIndex = -1 Then
      colIndex = sender.GetColumn("CategoryCode").Index
    End If
    On Error GoTo 0
    If colIndex > -1 Then
      ' asIDs is read by the same index as e.PrimaryIDs, so the two arrays are taken to be in the
      ' same row order.
      asIDs = sender.GetSelectedIDs(colIndex)
    End If

    For idx As Integer = 0 To n

      ' Val reads the leading number of the string, so a non-numeric ID becomes contact 0.
      Dim cID As Integer = Val(e.PrimaryIDs(idx))
      Dim sMail As String = SWResults.GetContactEmail(cID, False)

      If sMail <> "" Then
        ' Addresses are joined with ";" and mailed IDs with ",". mailedIdx keeps each mailed
        ' contact's position in the original selection.
        emailTo += String.Format("{0}{1}", IIf(emailTo = "", "", ";"), sMail)
        selectedIDs += String.Format("{0}{1}", IIf(selectedIDs = "", "", ","), cID)
        mailedIdx.Add(idx)
      Else
        cNoMail += 1
        ' Only whether this string is empty is tested. The count in the prompt comes from cNoMail.
        notSelectedIDs += String.Format("{0}{1}", IIf(idx = 0, "", ","), cID)
      End If

      If colIndex > -1 Then
        ' Codes are tab-separated and include contacts without an address, so they stay aligned
        ' with the full selection.
        codes = codes & asIDs(idx) & IIf(idx <> n, vbTab, "")
      End If
    Next

    ' When no selected contact has an address, the user is told and nothing is sent.
    If emailTo.Trim = "" Then
      MsgBox("Please select the contact(s) to e-mail (or pick one with an e-mail address).")
      Exit Sub
    End If

    If Not notSelectedIDs = "" Then
      If cNoMail = 1 Then
        msg = "1 selected Contact does not have an email address. Are you sure you want to proceed?"
      Else
        msg = cNoMail & " selected Contacts do not have email addresses. Are you sure you want to proceed?"
      End If
      bContinue = MsgBox(msg, vbYesNo) = vbYes
    End If

    If bContinue Then
      ' Both settings must be "Y" to use the results e-mail form. Otherwise an optional activity
      ' is added per mailed contact and the address list goes to MAPIHelper.SendMail.
      If Program.Sys.Configuration.UseResultsEMailForm = "Y" AndAlso Program.Sys.Configuration.UseOutLook = "Y" Then 'loads the dynamic email form using data from back end.
        SWResults.BringUpEMailForm(emailTo, "", "", selectedIDs, "", codes, 0, Nothing, 0, "", "", "", e.ActivityID)
      Else
        If Program.Sys.Configuration.AddActivityForEmail = "Y" Then
          If MsgBox("Do you want to add an Activity to reflect sending an email message?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Add Activity") = MsgBoxResult.Yes Then
            ' Splitting selectedIDs gives back the mailed contacts in order, and mailedIdx maps
            ' each one to its original row for its code. Example: with IDs 5, 8 and 9, where 8 has
            ' no address, selectedIDs is "5,9" and mailedIdx holds 0 and 2, so contact 9 gets
            ' asIDs(2).
            Dim arrContactIDs() As String = selectedIDs.Split(",".ToCharArray)
            Dim cCounter As Integer = 0
            codes = ""
            For Each contactID As String In arrContactIDs
              If asIDs IsNot Nothing Then
                codes = asIDs(mailedIdx(cCounter))
              End If
              SWResults.LoadActivityRecord("ADD_EMAIL_SENT", 0, Nothing, "", Nothing, CType(contactID, Integer), "", "", 0, 0, "", "", "", 0, "", 0, e.ActivityID, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, codes, "")
              cCounter = cCounter + 1
            Next
          End If
        End If

        MAPIHelper.SendMail(emailTo)
      End If
    End If

  End Sub


  ''' <summary>
  ''' The data center name is upper-cased for the report list. In advanced mode the selected named
  ''' search is passed, or 0 when the combo value is not an integer.
  ''' </summary>
  Public Overridable Sub GridControl_StandardReports(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
    Dim selDataCenter As String

    selDataCenter = UCase(_dataCenterName)
    If Me.Search = SearchMode.Standard Then
      SWResults.LoadReports(selDataCenter, "", False, "", False, 0, "", 0)
    Else
      Dim namedSearchID As Integer

      If Not Integer.TryParse(Me.AdvancedSearchControl.NamedSearchComboBox.Value.ToString(), namedSearchID) Then
        namedSearchID = 0
      End If

      SWResults.LoadReports(selDataCenter, "", False, "", True, namedSearchID, "", 0)
    End If
  End Sub

  Public Overridable Sub GridControl_ToolbarLoad(ByVal sender As BaseGridControl)
    'Custom Code
  End Sub

  ''' <summary>
  ''' Saves each band-0 column as "Key position width", joined by commas. Example: Name at position
  ''' 0 and 120 wide, then City at position 1 and 80 wide, give "Name 0 120,City 1 80".
  ''' </summary>
  Public Overridable Sub GridControl_ColumnsChanged(ByVal sender As BaseGridControl, ByVal e As AfterColPosChangedEventArgs)

    Dim gridLayout As String = ""

    ' Layouts with column groups are not saved.
    If sender.BaseGridView.DisplayLayout.Bands(0).Groups.Count > 0 Then
      Exit Sub
    End If

    Dim band As UltraGridBand

    band = sender.BaseGridView.DisplayLayout.Bands(0)

    For i As Integer = 0 To band.Columns.Count - 1
      gridLayout &= band.Columns(i).Key & " "
      'NOTE: Visible position seems incorrect when group by is shown.
      gridLayout &= band.Columns(i).Header.VisiblePosition.ToString() & " "
      gridLayout &= band.Columns(i).Width
      If Not i = band.Columns.Count - 1 Then gridLayout &= ","
    Next

    band = Nothing

    ' The setting key is the upper-cased data center name plus "GRIDLAYOUT", looked up in lower
    ' case. If the dictionary has no such key, the layout is dropped.
    Dim key = String.Format("{0}GRIDLAYOUT", UCase(_dataCenterName))

    If Program.ConfigurationDictionary.ContainsKey(key.ToLower()) Then
      Program.ConfigurationDictionary(key.ToLower()).SetValue(Program.Sys.Configuration, gridLayout)
    End If

  End Sub

  ''' <summary>
  ''' Reads the string saved by GridControl_ColumnsChanged and applies each column's position and
  ''' width. Any exception, such as a missing key, a malformed entry or a position at or beyond the
  ''' entry count, is swallowed and leaves the layout partly applied.
  ''' </summary>
  Public Overridable Sub CustomizeGridLayout()
    Try
      Dim key = String.Format("{0}GRIDLAYOUT", UCase(_dataCenterName))
      'If string has a value
      If Not String.IsNullOrEmpty(Program.ConfigurationDictionary(key.ToLower()).GetValue(Program.Sys.Configuration).ToString()) Then
        Dim gridLayouts() As String = Program.ConfigurationDictionary(key.ToLower()).GetValue(Program.Sys.Configuration).ToString().Split(",")
        ' One row per saved entry with three slots: key, position and width.
        Dim gridLayoutArray(gridLayouts.Length - 1, 2) As String
        Dim split() As String

        For Each g As String In gridLayouts 'Loop to array 1
          split = g.Split(" ")
          ' Rows are indexed by saved visible position, so row i holds the column saved at
          ' position i. Example: "City 1 80" fills row 1 with City, 1 and 80. Two entries with the
          ' same position overwrite each other.
          gridLayoutArray(Integer.Parse(split(1)), 0) = split(0)
          gridLayoutArray(Integer.Parse(split(1)), 1) = split(1)
          gridLayoutArray(Integer.Parse(split(1)), 2) = split(2)
        Next

        ' Columns are applied in ascending position order, so each one is placed after the columns
        ' that come before it. Keys the grid does not have are skipped.
        For i As Integer = 0 To gridLayouts.Length - 1
          Dim band = GridControl.BaseGridView.DisplayLayout.Bands(0)
          If band.Columns.Exists((gridLayoutArray(i, 0))) Then
            band.Columns(gridLayoutArray(i, 0)).Header.VisiblePosition = Integer.Parse(gridLayoutArray(i, 1))
            band.Columns(gridLayoutArray(i, 0)).Width = Integer.Parse(gridLayoutArray(i, 2))
          End If
          band = Nothing
        Next
      End If

    Catch ex As Exception
    End Try
  End Sub


  ''' <summary>
  ''' TryCast gives Nothing when the parent is not a RENVARELForm, and then no pane is touched.
  ''' </summary>
  Public Overridable Sub SearchControl_CloseButtonClicked(ByVal sender As BaseSearchControl, ByVal e As EventArgs)
    Dim frm As RENVARELForm = TryCast(sender.ParentForm, RENVARELForm)

    If frm IsNot Nothing Then
      ' The standard and advanced panes are used without a Nothing check; only the FENMEDOR pane may
      ' be absent.
      If frm.StandardSearchPane.Pinned Then
        frm.StandardSearchPane.Unpin()
      End If

      If frm.AdvancedSearchPane.Pinned Then
        frm.AdvancedSearchPane.Unpin()
      End If

      ' Flying in the standard pane's manager closes whichever pane is currently flown out.
      If frm.StandardSearchPane.Manager.FlyoutPane IsNot Nothing Then
        frm.StandardSearchPane.Manager.FlyIn()
      End If
      If frm.FENMEDORProductsSearchPane IsNot Nothing AndAlso frm.FENMEDORProductsSearchPane.Pinned Then
        frm.FENMEDORProductsSearchPane.Unpin()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Starts a fresh search: the advanced fields are cleared so only standard criteria go into the
  ''' query. GetSQL's result replaces any DataTable, the grid is rebound and the panes are closed.
  ''' </summary>
  Public Overridable Sub StandardSearchControl_FindButtonClicked(ByVal sender As BaseSearchControl, ByVal e As EventArgs)

    ShowFormTitle()

    ' complete new search
    Me.AdvancedSearchControl.ResetFields()
    Me.SQL = GetSQL(SearchMode.Standard)
    GridControl.BindGrid(Me.SQL, "RENVARELDataset", False)

    SearchControl_CloseButtonClicked(sender, e)
  End Sub

  Public Overridable Sub StandardSearchControl_ResetButtonClicked(ByVal sender As BaseSearchControl, ByVal e As EventArgs)
    StandardSearchControl.ResetFields()
  End Sub

  ''' <summary>
  ''' This search also asks GetSQL for Standard mode, so the derived GetSQL has to read this
  ''' control's fields in that mode.
  ''' </summary>
  Public Overridable Sub FENMEDORProductsSearchControl_FindButtonClicked(sender As BaseSearchControl, e As EventArgs)
    ShowFormTitle()

    ' complete new search
    Me.AdvancedSearchControl.ResetFields()
    Me.SQL = GetSQL(SearchMode.Standard)
    GridControl.BindGrid(Me.SQL, "RENVARELDataset", False)

    SearchControl_CloseButtonClicked(sender, e)
  End Sub

  Public Overridable Sub FENMEDORProductsSearchControl_ResetButtonClicked(sender As BaseSearchControl, e As EventArgs)
    Me.FENMEDORProductsSearchControl.ResetFields()
  End Sub

#End Region

#Region "Protected Build Where Methods"

  ''' <summary>
  ''' Appends a contains test on one field. Example, writing w for the database wildcard: field
  ''' T.City and value Bos give "( T.City LIKE 'wBoswT' )" without the stray T, that is "( T.City
  ''' LIKE 'wBosw'" closed by the final ")". "&lt;Empty&gt;" matches empty or NULL, and an empty
  ''' value returns whereCriteria unchanged.
  ''' </summary>
  Protected Function AddCriteria(ByVal whereCriteria As String,
                                 ByVal fieldName As String,
                                 ByVal fieldValue As String,
                                 Optional ByVal associate As Boolean = False
                                ) As String

    Dim result As String
    Dim wildcard As String

    wildcard = SWUtilities.SQLWildCard(Program.Sys.DB_Type, False)

    'Build Where condtion
    If Len(fieldValue) > 0 Then
      If fieldValue <> "<Empty>" Then
        result = DBHelper.GetCombinedPhrase(whereCriteria, String.Format("( {0} LIKE '{1}{2}{1}'", fieldName, wildcard, SWUtilities.ApostropheConvert(fieldValue)))
      Else
        result = DBHelper.GetCombinedPhrase(whereCriteria, String.Format("( {0} = '' OR {0} IS NULL ", fieldName))
      End If

      ' The associate test is built by replacing "{0}" in fieldName with the associates table and
      ' a leading OR. It sits inside the same parentheses, so it is an alternative to the main
      ' test.
      If associate Then
        If fieldValue <> "<Empty>" Then
          result += String.Format(" {0} LIKE '{1}{2}{1}'", Replace(fieldName, "{0}", "OR Results_ContactAssociates"), wildcard, SWUtilities.ApostropheConvert(fieldValue))
        Else
          result += String.Format(" OR {0} = '' OR {0} IS NULL ", Replace(fieldName, "{0}", "Results_ContactAssociates"))
        End If
      End If

      result += ")"

    Else
      result = whereCriteria
    End If

    Return result
  End Function

  ''' <summary>
  ''' Adds a strict comparison: later than the date when datesAfter is set, earlier otherwise. CDate
  ''' throws if the text is not a date, and an empty value changes nothing.
  ''' </summary>
  Protected Function AddDateCriteria(ByVal whereCriteria As String,
                                     ByVal fieldName As String,
                                     ByVal fieldValue As String,
                                     Optional ByVal datesAfter As Boolean = False
                                    ) As String

    Dim compOperator As String
    Dim result As String

    'Build Where condtion
    If datesAfter Then
      compOperator = " > "
    Else
      compOperator = " < "
    End If

    If fieldValue <> "" Then
      result = SWResults.AddAnd(whereCriteria) + fieldName + compOperator + SWUtilities.SQLDate(Program.Sys.DB_Type, CDate(fieldValue), Nothing)
    Else
      result = whereCriteria
    End If

    Return result
  End Function

  ''' <summary>
  ''' Limits the field to a window between now and now plus fieldValue days. Example: 7 means from
  ''' now to seven days ahead, and -7 means from seven days ago to now. Zero leaves the criteria
  ''' unchanged.
  ''' </summary>
  Protected Function AddDateRangeCriteria(ByVal whereCriteria As String,
                                          ByVal fieldName As String,
                                          ByVal fieldValue As Decimal
                                         ) As String

    Dim result As String
    Dim now As DateTime

    'Build Where condtion
    If fieldValue > 0 Then
      now = System.DateTime.Now
      result = DBHelper.GetCombinedPhrase(whereCriteria, String.Format("{0} <= {1} AND {0} >= {2}", fieldName, SWUtilities.SQLDate(Program.Sys.DB_Type, now.AddDays(fieldValue), Nothing), SWUtilities.SQLDate(Program.Sys.DB_Type, now, Nothing)))
    ElseIf fieldValue < 0 Then
      now = System.DateTime.Now
      result = DBHelper.GetCombinedPhrase(whereCriteria, String.Format("{0} <= {1} AND {0} >= {2}", fieldName, SWUtilities.SQLDate(Program.Sys.DB_Type, now, Nothing), SWUtilities.SQLDate(Program.Sys.DB_Type, now.AddDays(fieldValue), Nothing)))
    Else
      result = whereCriteria
    End If

    Return result
  End Function

  ''' <summary>
  ''' Matches the value anywhere in Description or Notes. The pattern keeps a literal {0} as the
  ''' table qualifier, and nothing in this method replaces it.
  ''' </summary>
  Protected Function AddDescriptionNotesCriteria(ByVal whereCriteria As String,
                                                 ByVal fieldValue As String
                                                ) As String

    Dim result As String
    Dim wildcard As String

    wildcard = SWUtilities.SQLWildCard(Program.Sys.DB_Type, False)

    'Build Where condtion
    If fieldValue <> "" Then
      Dim pattern As String = " ( {0}.Description LIKE '" + wildcard + SWUtilities.ApostropheConvert(fieldValue) + wildcard + "' OR {0}.Notes LIKE '" + wildcard + SWUtilities.ApostropheConvert(fieldValue) + wildcard + "' ) "
      result = DBHelper.GetCombinedPhrase(whereCriteria, pattern)
    Else
      result = whereCriteria
    End If

    Return result
  End Function

  ''' <summary>
  ''' A prefix match: the wildcard always follows the trimmed value and precedes it only when
  ''' wildcardBefore is set. Example with soundex: "{0}.LastName" becomes
  ''' Results_Contacts.SoundexLastName compared with the value's soundex code. The associates option
  ''' ORs the same test on Results_ContactAssociates inside the same parentheses.
  ''' </summary>
  Protected Overridable Function AddNameCriteria(ByVal whereCriteria As String,
                                      ByVal fieldName As String,
                                      ByVal fieldValue As String,
                                      Optional ByVal associates As Boolean = False,
                                      Optional ByVal soundex As Boolean = False,
                                      Optional ByVal wildcardBefore As Boolean = False
                                     ) As String

    Dim result As String
    Dim wildcard As String
    Dim wildbefore As String

    wildcard = SWUtilities.SQLWildCard(Program.Sys.DB_Type, False)
    wildbefore = ""

    If wildcardBefore Then
      wildbefore = SWUtilities.SQLWildCard(Program.Sys.DB_Type, False)
    End If

    fieldValue = Trim(fieldValue)

    'Build Where condtion
    If Len(fieldValue) > 0 Then
      If soundex Then
        result = DBHelper.GetCombinedPhrase(whereCriteria, String.Format("({0} LIKE '{1}'", Replace(fieldName, "{0}.", "Results_Contacts.Soundex"), wildbefore + Trim(SWUtilities.Soundex(fieldValue)) + wildcard))

        If associates Then
          result += String.Format("{0} LIKE '{1}'", Replace(fieldName, "{0}.", " OR Results_ContactAssociates.Soundex"), wildbefore + Trim(SWUtilities.Soundex(fieldValue)) + wildcard)
        End If

        result += ")"
      Else
        result = DBHelper.GetCombinedPhrase(whereCriteria, String.Format("({0} LIKE '{1}'", fieldName, wildbefore + SWUtilities.ApostropheConvert(fieldValue) + wildcard))

        If associates Then
          result += String.Format("{0} LIKE '{1}'", Replace(fieldName, "{0}", " OR Results_ContactAssociates"), wildbefore + SWUtilities.ApostropheConvert(fieldValue) + wildcard)
        End If

        result += ")"
      End If
    Else
      result = whereCriteria
    End If


    Return result
  End Function

  ''' <summary>
  ''' Matches the value anywhere in Description or ProjectName, with the same literal {0} qualifier
  ''' as AddDescriptionNotesCriteria.
  ''' </summary>
  Protected Function AddNameDescriptionCriteria(ByVal whereCriteria As String,
                                                ByVal fieldValue As String
                                               ) As String

    Dim result As String
    Dim wildcard As String

    wildcard = SWUtilities.SQLWildCard(Program.Sys.DB_Type, False)

    'Build Where condtion
    If fieldValue <> "" Then
      Dim pattern As String = " ( {0}.Description LIKE '" + wildcard + SWUtilities.ApostropheConvert(fieldValue) + wildcard + "' OR {0}.ProjectName LIKE '" + wildcard + SWUtilities.ApostropheConvert(fieldValue) + wildcard + "' ) "
      result = DBHelper.GetCombinedPhrase(whereCriteria, pattern)
    Else
      result = whereCriteria
    End If

    Return result
  End Function

  ''' <summary>
  ''' Accepts a range, a list or a single number. Example: "10.20" or "10:20" give "(F BETWEEN 10
  ''' and 20)", and "1,2,3" gives "(F IN ( 1,2,3 )) ". Input with other characters must be a plain
  ''' non-negative number, or the user is warned.
  ''' </summary>
  Protected Function AddNumericCriteria(ByVal whereCriteria As String,
                                        ByVal fieldName As String,
                                        ByVal fieldValue As String
                                       ) As String

    Dim result As String

    'Build Where condtion
    If Len(Trim(fieldValue)) > 0 Then
      Dim numericOnly As Boolean = System.Text.RegularExpressions.Regex.IsMatch(fieldValue, "^[0-9\s.:,]*$")
      If numericOnly AndAlso InStr(fieldValue, ".") > 0 Then
        result = String.Format("{0}({1} BETWEEN {2})", SWResults.AddAnd(whereCriteria), fieldName, Replace(fieldValue, ".", " and "))
      ElseIf numericOnly AndAlso InStr(fieldValue, ":") > 0 Then
        result = String.Format("{0}({1} BETWEEN {2})", SWResults.AddAnd(whereCriteria), fieldName, Replace(fieldValue, ":", " and "))
      ElseIf numericOnly AndAlso InStr(fieldValue, ",") > 0 Then
        result = String.Format("{0}({1} IN ( {2} )) ", SWResults.AddAnd(whereCriteria), fieldName, fieldValue)
      ElseIf Val(Trim(fieldValue)) >= 0 And Len(fieldValue) = Len(Trim(Str(Val(fieldValue)))) Then
        result = SWResults.AddAnd(whereCriteria) + "(" + fieldName + " = " + Trim(fieldValue) + ") "
        result = String.Format("{0}({1} = {2}) ", SWResults.AddAnd(whereCriteria), fieldName, Trim(fieldValue))
      Else
        ' InStr is 1-based, so Substring starts just after the dot. Example: "T.Amount" shows
        ' "Amount", and a name without a dot is shown whole.
        MsgBox(String.Format("The {0} search criteria that was entered is invalid -- it should only contain numbers.", fieldName.Substring(InStr(fieldName, "."))), MsgBoxStyle.Exclamation, "Invalid Search Criteria")
        ' "<invalid>" replaces the whole criteria string, so callers have to check for it before
        ' building SQL.
        result = "<invalid>"
      End If
    Else
      result = whereCriteria
    End If

    Return result
  End Function

  Protected Function AddOpenClosedCriteria(ByVal whereCriteria As String,
                                           ByVal fieldName As String,
                                           ByVal fieldValue As String
                                          ) As String

    ' Some parts of the system denote open items by Y or N instead of "Open" or "Closed".
    ' This procedure allows us to search for open and closed items in the appropriate way,
    ' irrespective of how the data is stored.

    Dim result As String

    ' UCase makes the test case-insensitive. AddCriteria wraps "Y" or "N" in wildcards, so the
    ' match is a contains test, and any other value changes nothing.
    If UCase(fieldValue) = "OPEN" Then
      result = AddCriteria(whereCriteria, fieldName, "Y", False)
    ElseIf UCase(fieldValue) = "CLOSED" Then
      result = AddCriteria(whereCriteria, fieldName, "N", False)
    Else
      result = whereCriteria
    End If

    Return result

  End Function

  ''' <summary>
  ''' With a value, a row matches when either field equals it exactly; if both names are the same,
  ''' only one test is written. "&lt;Empty&gt;" matches when either field is empty or NULL, and the
  ''' value is trimmed first.
  ''' </summary>
  Protected Function AddRepAssignCriteria(ByVal whereCriteria As String,
                                          ByVal fieldValue As String,
                                          ByVal repFieldName As String,
                                          ByVal assignFieldName As String
                                         ) As String

    Dim result As String

    'Build Where condtion
    fieldValue = Trim(fieldValue)
    If Len(fieldValue) > 0 Then
      If fieldValue <> "<Empty>" Then
        If repFieldName <> assignFieldName Then
          result = DBHelper.GetCombinedPhrase(whereCriteria, String.Format("(({0} = '{1}') or ({2} = '{1}'))", repFieldName + "", SWUtilities.ApostropheConvert(fieldValue), assignFieldName + ""))
        Else
          result = DBHelper.GetCombinedPhrase(whereCriteria, String.Format("({0} = '{1}') ", repFieldName, SWUtilities.ApostropheConvert(fieldValue)))
        End If
      Else
        result = DBHelper.GetCombinedPhrase(whereCriteria, String.Format("({0} = '' OR {0} IS NULL OR   {1} = '' OR {1} IS NULL )", repFieldName, assignFieldName))
      End If
    Else
      result = whereCriteria
    End If

    Return result
  End Function


#End Region 'Protected Build Where Methods

#Region "Protected Abstract Methods"

#End Region 'Protected Abstract Methods

#Region "Protected MustOverride"


  ''' <summary>
  ''' Must return the complete query for the given mode. Every Find and AutoFill load stores the
  ''' result in SQL and binds it.
  ''' </summary>
  Protected MustOverride Function GetSQL(Optional ByVal mode As SearchMode = SearchMode.Standard) As String

  ''' <summary>
  ''' Runs at the start of each Find, before the query is built.
  ''' </summary>
  Protected MustOverride Sub ShowFormTitle()

#End Region

#Region "Protected Overridable"

  ''' <summary>
  ''' The event arguments are cast to reach the current worksheet, which is named after the data
  ''' center. The Checked column is hidden so it does not appear in the file.
  ''' </summary>
  Protected Overridable Sub ExcelBeginExport(sender As Object, e As Infragistics.Win.UltraWinGrid.ExcelExport.BeginExportEventArgs) Handles UltraGridExcelExporter1.BeginExport
    CType(e, Infragistics.Win.UltraWinGrid.ExcelExport.ExcelExportEventArgs).CurrentWorksheet.Name = Me.DataCenterName

    If e.Layout.Bands(0).Columns.Exists("Checked") Then
      e.Layout.Bands(0).Columns("Checked").Hidden = True
    End If
  End Sub


  Protected Overridable Sub ExcelCellExported(sender As Object, e As Infragistics.Win.UltraWinGrid.ExcelExport.CellExportedEventArgs) Handles UltraGridExcelExporter1.CellExported

  End Sub

  Protected Overridable Sub ExcelCellExporting(sender As Object, e As Infragistics.Win.UltraWinGrid.ExcelExport.CellExportingEventArgs) Handles UltraGridExcelExporter1.CellExporting

  End Sub

  ''' <summary>
  ''' Maps .NET display formats to Excel ones. "C2" becomes a two-decimal currency format with
  ''' negatives in parentheses, "hh:mm tt" becomes a 12-hour AM/PM time, and every other format is
  ''' passed through unchanged.
  ''' </summary>
  Protected Overridable Sub ExcelInitializeColumn(sender As Object, e As Infragistics.Win.UltraWinGrid.ExcelExport.InitializeColumnEventArgs) Handles UltraGridExcelExporter1.InitializeColumn
    Select Case e.FrameworkFormatStr
      Case "C2"
        e.ExcelFormatStr = "$#,##0.00_);($#,##0.00)"
      Case "hh:mm tt"
        e.ExcelFormatStr = "hh:mm AM/PM;@"
      Case Else
        e.ExcelFormatStr = e.FrameworkFormatStr
    End Select
  End Sub

  ''' <summary>
  ''' If no row is checked, the header state is Unchecked and every row is exported. Otherwise,
  ''' including the mixed state, rows whose Checked cell is False are cancelled.
  ''' </summary>
  Protected Overridable Sub ExcelRowExporting(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ExcelExport.RowExportingEventArgs) Handles UltraGridExcelExporter1.RowExporting
    If GridControl.BaseGridView.DisplayLayout.Bands(0).Columns.Exists("Checked") Then

      Dim headerCheckState = GridControl.BaseGridView.DisplayLayout.Bands(0).Columns("Checked").GetHeaderCheckedState(GridControl.BaseGridView.Rows)

      If headerCheckState = CheckState.Unchecked Then
        Return
      End If

      If CBool(e.GridRow.Cells("Checked").Value) = False Then
        e.Cancel = True
      End If
    End If
  End Sub


  ''' <summary>
  ''' Named searches are loaded before the handlers are attached. Calling this more than once
  ''' attaches each handler again, so every event would run it repeatedly.
  ''' </summary>
  Protected Overridable Sub Initialize()
    AdvancedSearchControl.LoadNamedSearches(_tableNumber)
    AddHandler AdvancedSearchControl.CloseButtonClicked, AddressOf SearchControl_CloseButtonClicked
    AddHandler AdvancedSearchControl.FindButtonClicked, AddressOf AdvancedSearchControl_FindButtonClicked
    AddHandler AdvancedSearchControl.NamedSearchButtonClicked, AddressOf AdvancedSearchControl_NamedSearchButtonClicked
    AddHandler AdvancedSearchControl.ResetButtonClicked, AddressOf Me.AdvancedSearchControl_ResetButtonClicked

    AddHandler GridControl.ExcelExport, AddressOf GridControl_ExcelExport
    AddHandler GridControl.GridInitialize, AddressOf GridControl_GridInitialize

    AddHandler GridControl.GridLoad, AddressOf GridControl_GridLoad
    AddHandler GridControl.GridRefresh, AddressOf GridControl_GridRefresh
    AddHandler GridControl.SendEmail, AddressOf GridControl_SendEmail
    AddHandler GridControl.StandardReports, AddressOf GridControl_StandardReports
    AddHandler GridControl.AdHocReports, AddressOf GridControl_AdHocReports
    AddHandler GridControl.ItemAdd, AddressOf GridControl_ItemAdd
    AddHandler GridControl.ItemDelete, AddressOf GridControl_ItemDelete
    AddHandler GridControl.ItemOpen, AddressOf GridControl_ItemOpen
    AddHandler GridControl.LinkedItemOpen, AddressOf GridControl_OpenLinkedItem
    AddHandler GridControl.PDFExport, AddressOf GridControl_PDFExport

    AddHandler GridControl.ToolbarLoad, AddressOf GridControl_ToolbarLoad

    AddHandler StandardSearchControl.CloseButtonClicked, AddressOf SearchControl_CloseButtonClicked
    AddHandler StandardSearchControl.FindButtonClicked, AddressOf StandardSearchControl_FindButtonClicked
    AddHandler StandardSearchControl.ResetButtonClicked, AddressOf StandardSearchControl_ResetButtonClicked

    AddHandler FENMEDORProductsSearchControl.CloseButtonClicked, AddressOf SearchControl_CloseButtonClicked
    AddHandler FENMEDORProductsSearchControl.FindButtonClicked, AddressOf FENMEDORProductsSearchControl_FindButtonClicked
    AddHandler FENMEDORProductsSearchControl.ResetButtonClicked, AddressOf FENMEDORProductsSearchControl_ResetButtonClicked
  End Sub


  ''' <summary>
  ''' Saves the grid state, then opens through the framework interface when the table has one.
  ''' Otherwise it opens the add/edit form, either new or for primaryID, or a grid form filtered by
  ''' whereCondition when showNoGrid is False. Afterwards it rebinds if configured, restores sort,
  ''' filter and position, and re-checks primaryIDs.
  ''' </summary>
  Protected Overridable Sub OpenRecord(ByVal parentForm As Form,
                                       ByVal whereCondition As String,
                                       ByVal primaryIDs() As String,
                                       Optional ByVal showNoGrid As Boolean = True,
                                       Optional ByVal primaryID As String = "",
                                       Optional ByVal allowTableSwap As Boolean = True,
                                       Optional ByVal doubleclick As Boolean = False)

    '************************************************************************************************************
    'Store the row collexion sort and filter
    '************************************************************************************************************
    Dim activeRowScrollRegion As UltraGridRow
    Dim activeRowScrollRegionIndex As Integer

    Dim activeRow As UltraGridRow
    Dim activeRowIndex As Integer

    Dim sortedRowCollexion As Boolean = False
    Dim filteredRowCollexion As Boolean = False
    Dim preSortedColumns As New UltraGridLayout

    If Not GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow Is Nothing Then
      activeRowScrollRegionIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
    End If

    If Not GridControl.BaseGridView.ActiveRow Is Nothing Then
      activeRowIndex = GridControl.BaseGridView.ActiveRow.ListIndex
    End If


    If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
      sortedRowCollexion = True
    End If

    If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then
      filteredRowCollexion = True
    End If

    If sortedRowCollexion OrElse filteredRowCollexion Then

      preSortedColumns.CopyFrom(GridControl.BaseGridView.DisplayLayout)
    End If

    If ResultsFrameworkInterfaceControl.frameworkHasInterface(_tableNumber) Then
      ' An empty primaryID, as when ItemOpen had no IDs, asks for a new record rather than an
      ' existing one.
      If primaryID = "" Then
        ResultsFrameworkInterfaceControl.openScreen(parentForm, _tableNumber, primaryID, True, Nothing, False)
      Else
        ResultsFrameworkInterfaceControl.openScreen(parentForm, _tableNumber, primaryID, False, Nothing, False)
      End If
    Else
      If primaryID = "" Then
        SWResults.AddEditRecord(parentForm, _tableNumber, _dataCenterName, True, "", True, True)
      Else
        If showNoGrid Then
          SWResults.AddEditRecord(parentForm, _tableNumber, _dataCenterName, False, primaryID, True, allowTableSwap)
        Else
          SWResults.OpenDataGridForm(parentForm, _dataCenterName, "", whereCondition, False, Not Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL = "Y", False, _tableNumber, allowTableSwap)
        End If
      End If
    End If

    'The framework will set the modified primary IDs and notify the RENVAREL of the changes. Use the framework-supplied list.
    'Note, however, that the notification is sent via events on the message bus so we have no guarantee it will arrive in time
    'to be processed here. Therefore, we are watching for a double-click event in the parent and updating the IDs with the 
    'same delay employed in the parent. This is not ideal but will work...
    If doubleclick Then
      primaryIDs = GridControl.GetSelectedIDs(GridControl.GetPrimaryIDName(), False)
    End If
    'Cleanup check marks from main form if cancelled add...
    Dim colChecked As UltraGridColumn = GridControl.BaseGridView.DisplayLayout.Bands(0).Columns("Checked")
    ' When no row is checked after the form closes, nothing is re-checked, so rows are not marked
    ' again after a cancelled add.
    If colChecked.GetHeaderCheckedState(GridControl.BaseGridView.Rows) = CheckState.Unchecked Then
      primaryIDs = Nothing
    End If

    'If refresh row collexion is automatically activated by the System Config, refresh
    If _autorefresh Then
      GridControl_GridRefresh(GridControl, Nothing)
    End If

    If filteredRowCollexion Then
      'Generate the filer columns
      GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(preSortedColumns.Bands(0).ColumnFilters)
      'Pass the filters back to the grid
      GridControl.SetFilter()
    End If

    If sortedRowCollexion Then
      'Generate the sort columns back to the GridGroupByBox
      GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(preSortedColumns.Bands(0).SortedColumns)
      GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
      'Pass the Column set back to the Actual Sort on the grid
      GridControl.SetSort()
    End If


    '*************************************************************************************************************
    '*************************************************************************************************************
    'Set back to  Selected Row since we can new create Sort and filter can change row sequence and reference list indexes
    '*************************************************************************************************************
    'Position the grid scroll row 
    activeRowScrollRegion = GridControl.BaseGridView.Rows.GetRowWithListIndex(activeRowScrollRegionIndex)
    If Not activeRowScrollRegion Is Nothing Then
      GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = activeRowScrollRegion
    End If

    'Set Back to selected Active Row
    activeRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(activeRowIndex)
    If Not activeRow Is Nothing AndAlso TypeOf activeRow IsNot UltraGridGroupByRow AndAlso TypeOf activeRow IsNot UltraGridFilterRow AndAlso TypeOf activeRow IsNot UltraGridSummaryRow Then
      GridControl.BaseGridView.ActiveRow = activeRow
    Else
      activeRow = activeRowScrollRegion
      GridControl.BaseGridView.ActiveRow = activeRow
    End If


    If Not activeRow Is Nothing AndAlso TypeOf activeRow IsNot UltraGridGroupByRow AndAlso TypeOf activeRow IsNot UltraGridFilterRow AndAlso TypeOf activeRow IsNot UltraGridSummaryRow Then
      GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(activeRow)
    End If

    If primaryIDs IsNot Nothing Then
      For Each id As String In primaryIDs
        Dim row = GridControl.BaseGridView.Rows.GetAllNonGroupByRows().SingleOrDefault(Function(r) r.GetCellValue(_primaryIdName).ToString() = id.ToString())
        If row IsNot Nothing Then
          row.Cells("Checked").Value = True
        End If
      Next
    End If
  End Sub

  ''' <summary>
  ''' Expects the band to have a Checked column, which is hidden so it is not written to the PDF.
  ''' </summary>
  Protected Overridable Sub PDFBeginExport(sender As Object, e As Infragistics.Win.UltraWinGrid.DocumentExport.BeginExportEventArgs) Handles UltraGridDocumentExporter1.BeginExport
    e.Layout.Bands(0).Columns("Checked").Hidden = True
  End Sub


  Protected Overridable Sub PDFCellExported(sender As Object, e As Infragistics.Win.UltraWinGrid.DocumentExport.CellExportedEventArgs) Handles UltraGridDocumentExporter1.CellExported

  End Sub

  Protected Overridable Sub PDFCellExporting(sender As Object, e As Infragistics.Win.UltraWinGrid.DocumentExport.CellExportingEventArgs) Handles UltraGridDocumentExporter1.CellExporting

  End Sub

  ''' <summary>
  ''' Same rule as the Excel row handler: all rows when nothing is checked, otherwise only the
  ''' checked rows.
  ''' </summary>
  Protected Overridable Sub PDFRowExporting(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DocumentExport.RowExportingEventArgs) Handles UltraGridDocumentExporter1.RowExporting

    Dim headerCheckState = GridControl.BaseGridView.DisplayLayout.Bands(0).Columns("Checked").GetHeaderCheckedState(GridControl.BaseGridView.Rows)

    If headerCheckState = CheckState.Unchecked Then
      Return
    End If

    If CBool(e.GridRow.Cells("Checked").Value) = False Then
      e.Cancel = True
    End If
  End Sub

  ''' <summary>
  ''' The named-search number comes from the combo, or 0 when its value is not an integer.
  ''' fromClause is formatted with the table name into a new string before the call, so the call
  ''' cannot change the caller's fromClause.
  ''' </summary>
  Protected Overridable Function SetAdvancedSearch(ByRef whereClause As String, ByRef fromClause As String) As String
    Dim advancedSearchNumber As Integer

    If Not Integer.TryParse(Me.AdvancedSearchControl.NamedSearchComboBox.Value.ToString(), advancedSearchNumber) Then
      advancedSearchNumber = 0
    End If

    Return SWUtilities.AdvancedFindAuto(advancedSearchNumber, _tableNumber, False, whereClause, String.Format(fromClause, _tableName), False)
  End Function

#End Region 'Protected Overridable

#Region "Private Methods"

  ''' <summary>
  ''' After a rights check, the shared dialog is cleared and configured for the requested type.
  ''' defaultExt then chooses the exporter, and a cancelled dialog does nothing.
  ''' </summary>
  Private Sub Export(ByVal sender As BaseGridControl, ByVal defaultExt As String, ByVal filter As String)
    Dim validUser As Boolean = False

    If Program.Security.ValidUser("&Export...", validUser) Then
      With SaveFileDialog1
        .FileName = ""
        .DefaultExt = defaultExt
        .Filter = filter

        If .ShowDialog() = DialogResult.OK Then
          If Not .FileName.Equals(String.Empty) Then
            If defaultExt.Equals("xls") Then
              ExportToExcel(sender, .FileName)
            ElseIf defaultExt.Equals("pdf") Then
              ExportToPDF(sender, .FileName)
            Else
              MessageBox.Show("Invalid file type.", "File Type", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
          Else
            MessageBox.Show("Please enter a file name.", "File Name", MessageBoxButtons.OK, MessageBoxIcon.Error)
          End If
        End If
      End With
    Else
      MessageBox.Show("You do not have Access Rights to Exporting Data." + vbCrLf + vbCrLf + "Please contact your System Administrator.", "No Access Rights", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
  End Sub

  ''' <summary>
  ''' Writes the older .xls workbook format to match the dialog filter, then opens the file. Any
  ''' failure shows the exception text followed by the grouping message, and the cursor is restored
  ''' in every case.
  ''' </summary>
  Private Sub ExportToExcel(ByVal sender As BaseGridControl, ByVal filePath As String)
    Cursor.Current = Cursors.WaitCursor

    Try
      UltraGridExcelExporter1.Export(sender.BaseGridView, filePath, WorkbookFormat.Excel97To2003)
      WinAPIUtilities.OpenAnyFile(filePath)
    Catch ex As Exception
      MsgBox(ex.ToString)
      MsgBox(DataCenterName & " rows can not be exported to Excel while grouped.")
    Finally
      Cursor.Current = Cursors.Default
    End Try
  End Sub

  ''' <summary>
  ''' Same flow as ExportToExcel, but a failure shows only the grouping message.
  ''' </summary>
  Private Sub ExportToPDF(ByVal sender As BaseGridControl, ByVal filePath As String)
    Cursor.Current = Cursors.WaitCursor

    Try
      UltraGridDocumentExporter1.Export(sender.BaseGridView, filePath, GridExportFileFormat.PDF)
      WinAPIUtilities.OpenAnyFile(filePath)
    Catch ex As Exception
      MsgBox(DataCenterName & " rows can not be exported to PDF while grouped.")
    Finally
      Cursor.Current = Cursors.Default
    End Try
  End Sub


#End Region 'Private Methods

End Class
