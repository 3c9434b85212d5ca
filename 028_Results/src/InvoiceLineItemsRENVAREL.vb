' Drives the line items screen. The grid lists rows of Results_OrdersDetail joined to their
' contacts, and adding or opening rows hands off to the invoice editor (table 43) rather than a
' line item editor. The constructor fixes the table metadata. GetSQL builds the grid query from
' either the standard search boxes or the advanced search, together with the record restrictions,
' and GridControl_GridInitialize gives the returned columns their captions and formats. Opening
' maps each selected line item to its invoice through the grid's InvoiceID cells, so those rows
' must already be loaded in the grid. After adding, the grid is rebuilt and its sort, filter,
' scroll position and active row are put back.
Imports Infragistics.Win.UltraWinGrid

Public Class InvoiceLineItemsRENVAREL
    Inherits RENVAREL
    '============================================================================
    ' Class-level variables...
    '----------------------------------------------------------------------------
    Private _duplicatesField As String = ""
    ''' <summary>
    ''' Each of these is created once per instance and handed out by the overridden GridControl,
    ''' StandardSearchControl and AdvancedSearchControl properties. The base class and GetSQL
    ''' therefore work on these same objects.
    ''' </summary>
    Private ReadOnly _gridControl As New OrdersDetailGridControl
    Private ReadOnly _searchControl As New OrdersDetailSearchControl
    Private _advancedSearchControl As New AdvancedSearchControl
    '============================================================================
    ' Class functions...
    '----------------------------------------------------------------------------
    ''' <summary>
    ''' ' Constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        '************************************************************************
        ' PROPERTIES OF GRID CONTROL:
        '------------------------------------------------------------------------
        ' DO NOT USE -99 SENTINEL VALUE FOR NEW ID...
        '------------------------------------------------------------------------
        MyBase.New()
        ' These fields are assigned before Initialize runs, so anything it reads from them already
        ' holds this screen's values. Table 45 belongs to this screen, while adds and opens below
        ' pass 43, the number the invoices screen uses.
        _tableNumber = 45
        _dataCenterName = "InvoiceLineItems"
        _dataCenterTitle = "Line Items Data Management Center"
        _formTitle = "Line Items"
        _tableName = "Results_OrdersDetail"
        _primaryIdName = "OrdersDetailID"
        Initialize()
    End Sub
    '============================================================================
    ' Properties...
    '----------------------------------------------------------------------------
    Public Overrides ReadOnly Property StandardSearchControl() As BaseSearchControl
        Get
            Return _searchControl
        End Get
    End Property
    '----------------------------------------------------------------------------
    Public Overrides ReadOnly Property AdvancedSearchControl() As AdvancedSearchControl
        Get
            Return _advancedSearchControl
        End Get
    End Property
    '----------------------------------------------------------------------------
    Public Overrides ReadOnly Property GridControl() As BaseGridControl
        Get
            Return _gridControl
        End Get
    End Property
    '============================================================================
    ' Event handler functions...
    '----------------------------------------------------------------------------
    Public Overrides Sub GridControl_GridInitialize(
                ByVal sender As BaseGridControl,
                ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        '------------------------------------------------------------------------
        MyBase.GridControl_GridInitialize(sender, e)
        ' Each key here matches a column or alias that GetSQL selects; for example, CustomerID and
        ' CustomerName are aliases of Results_Contacts fields there.
        With _gridControl
            .SetColumn("OrdersDetailID", "Line Item ID", BaseGridControl.ColumnType.NumericText)
            .SetColumn("InvoiceID", "Invoice ID", BaseGridControl.ColumnType.NumericText)
            .SetColumn("CustomerID", "Contact ID", BaseGridControl.ColumnType.NumericText)
            .SetColumn("CustomerName", "Display Name", BaseGridControl.ColumnType.Text, 250)
            .SetColumn("ContactType", "Contact Type")
            .SetColumn("OrderedDate", "Ordered", BaseGridControl.ColumnType.Date)
            .SetColumn("ProductCode", "Product Code", BaseGridControl.ColumnType.Text, 150)
            .SetColumn("Description", "Description", BaseGridControl.ColumnType.Text, 280)
            .SetColumn("QtyOrdered", "Qty Ordered", BaseGridControl.ColumnType.Decimal)
            .SetColumn("QtyShipped", "Qty Shipped", BaseGridControl.ColumnType.Decimal)
            .SetColumn("UnitPrice", "Unit Price", BaseGridControl.ColumnType.Currency, 100)
            .SetColumn("TotalPrice", "Total Price", BaseGridControl.ColumnType.Currency, 150)
            .SetColumn("TaxAmount", "Tax Amount", BaseGridControl.ColumnType.Currency, 120)
            .SetColumn("SalesRep", "Sales Rep", BaseGridControl.ColumnType.Text, 100)
            .SetColumn("ClassCode", "Class Code", BaseGridControl.ColumnType.Text, 100)
            .SetColumn("CategoryCode", "Project Code", BaseGridControl.ColumnType.Text, 150)
            .SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date)
            .SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 100)
            ' Totals rows appear only when this is not a LANLERA install or the user has the
            ' "&Invoices Management" right. The empty Then branch means no summaries at all.
            If (Program.isLANLERA And Not Program.Security.ValidUser("&Invoices Management")) Then
            Else
                .SetSummaryColumn("TaxAmount")
                .SetSummaryColumn("TotalPrice")
            End If
        End With
        ' The layout is customized only after all columns and summaries have been defined above.
        CustomizeGridLayout()
        AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged
    End Sub
    '----------------------------------------------------------------------------
    Public Overrides Sub GridControl_GridLoad(
                ByVal sender As BaseGridControl,
                ByVal e As BaseGridControl.GridEventArgs)
        MyBase.GridControl_GridLoad(sender, e)
    End Sub
    '----------------------------------------------------------------------------
    Public Overrides Sub GridControl_ItemAdd(
                ByVal sender As BaseGridControl,
                ByVal e As BaseGridControl.GridEventArgs)
        '------------------------------------------------------------------------
        Dim firstActiveRowIndex, ActiveRowIndex As Integer
        Dim chkFirstRow, chkActiveRow As UltraGridRow
        Dim sorted As Boolean = False
        Dim filtered As Boolean = False
        Dim uwgLayout As New UltraGridLayout
        Dim ids As String()
        Dim fd As Boolean
        ids = e.PrimaryIDs
        fd = False
        ' ListIndex is a position in the grid's underlying list. When there is no first visible
        ' row or no active row, the index stays 0. The restore later on goes by position, not by
        ' record ID.
        If (Not GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow Is Nothing) Then firstActiveRowIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
        If (Not GridControl.BaseGridView.ActiveRow Is Nothing) Then ActiveRowIndex = GridControl.BaseGridView.ActiveRow.ListIndex
        If (GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0) Then sorted = True
        If (GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0) Then filtered = True
        ' The layout is snapshotted only when a sort or filter exists, so those settings can be
        ' copied back after the refresh below.
        If (sorted Or filtered) Then uwgLayout.CopyFrom(GridControl.BaseGridView.DisplayLayout)
        ' A new record is added through the invoice editor (table 43), and the grid is then
        ' refreshed to pick it up.
        SWResults.AddEditRecord(sender.ParentForm, 43, "Invoices")
        GridControl_GridRefresh(GridControl, Nothing)
        If (filtered) Then
            ' Filters are reapplied before the sort. RefreshSort(True) then re-sorts the refreshed
            ' rows under the restored sort columns.
            GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(uwgLayout.Bands(0).ColumnFilters)
            GridControl.SetFilter()
        End If
        If (sorted) Then
            GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(uwgLayout.Bands(0).SortedColumns)
            GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
            GridControl.SetSort()
        End If
        ' GetRowWithListIndex can return Nothing when the refreshed list has no row at the saved
        ' position. In that case the scroll position is left as the refresh set it.
        chkFirstRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(firstActiveRowIndex)
        If (Not chkFirstRow Is Nothing) Then GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = chkFirstRow
        chkActiveRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(ActiveRowIndex)
        ' Group-by, filter and summary rows are not data rows, so none of them becomes the active
        ' row. The first visible row is used instead, which may itself be Nothing.
        If (Not chkActiveRow Is Nothing _
        AndAlso Not TypeOf chkActiveRow Is UltraGridGroupByRow _
        AndAlso Not TypeOf chkActiveRow Is UltraGridFilterRow _
        AndAlso Not TypeOf chkActiveRow Is UltraGridSummaryRow _
        ) Then
            GridControl.BaseGridView.ActiveRow = chkActiveRow
        Else
            chkActiveRow = chkFirstRow
            GridControl.BaseGridView.ActiveRow = chkActiveRow
        End If
        ' The view is scrolled only to a real data row, using the same test as above.
        If (Not chkActiveRow Is Nothing _
        AndAlso Not TypeOf chkActiveRow Is UltraGridGroupByRow _
        AndAlso Not TypeOf chkActiveRow Is UltraGridFilterRow _
        AndAlso Not TypeOf chkActiveRow Is UltraGridSummaryRow _
        ) Then GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(chkActiveRow)
        ' Each ID from the event is compared as a string with the primary ID cell, and the
        ' matching row is ticked. IDs with no row in the grid are skipped. SingleOrDefault throws
        ' if two rows share the ID.
        For Each i In ids
            Dim r As UltraGridRow = GridControl.BaseGridView.Rows.GetAllNonGroupByRows.SingleOrDefault(
                                    Function(row)
                                        Return (row.GetCellValue(_primaryIdName).ToString = i.ToString)
                                    End Function)
            If Not r Is Nothing Then r.Cells("Checked").Value = True
        Next
    End Sub
    '----------------------------------------------------------------------------
    Public Overrides Sub GridControl_ItemOpen(
                ByVal sender As BaseGridControl,
                ByVal e As BaseGridControl.GridEventArgs,
                Optional ByVal doubleclick As Boolean = False)
        '------------------------------------------------------------------------
        Dim WhereCondition As String = ""
        Dim ShowAllRecords As Boolean = True
        Dim invoiceList As String = String.Empty
        Dim sInvoiceID As String = String.Empty
        Dim buf As String
        Dim b, c As Integer
        '------------------------------------------------------------------------
        c = UBound(e.PrimaryIDs)
        For b = 0 To c
            If b = 0 Then
                ' Only the first selected line item decides sInvoiceID. It is "" when that row is
                ' not in the grid.
                sInvoiceID = GetInvoiceID(e.PrimaryIDs(b))
            End If
            ' An IN list is built only for two or more IDs. For example, invoice IDs {"12","15"} give "
            ' (Results_Orders.InvoiceID IN (12,15)) ".
            If c > 0 Then
                If _primaryIdIsCharacter Then
                    buf = SWUtilities.ApostropheConvert(GetInvoiceID(e.PrimaryIDs(b)))
                    ' For character keys each value is wrapped in quotes. For example, "A" and "B"
                    ' give 'A','B'.
                    invoiceList = invoiceList & String.Format("{0}" & "'" & "{1}" & "'", IIf(b = 0, "", ","), buf)
                Else
                    invoiceList = invoiceList & String.Format("{0}{1}", IIf(b = 0, "", ","), GetInvoiceID(e.PrimaryIDs(b)))
                End If
            End If
        Next b
        ' With one selected line item the list stays empty. ShowAllRecords is then still True and
        ' becomes OpenRecord's showNoGrid argument, which selects the single-record editor.
        If invoiceList.Length > 0 Then
            WhereCondition = String.Format(" (Results_Orders.InvoiceID IN ({0})) ", invoiceList)
            ShowAllRecords = False
        End If
        OpenRecord(sender.ParentForm, WhereCondition, e.PrimaryIDs, ShowAllRecords, sInvoiceID, True, doubleclick)
    End Sub
    '----------------------------------------------------------------------------
    Public Overrides Sub GridControl_StandardReports(
                ByVal sender As BaseGridControl,
                ByVal e As BaseGridControl.GridEventArgs)
        Dim tableName As String = "ORDERSDETAIL"
        If Search = SearchMode.Standard Then
            SWResults.LoadReports(tableName)
        Else
            Dim advLabelID As Integer
            ' When the named search value is not an integer, 0 is passed as the label ID.
            If Not Integer.TryParse(AdvancedSearchControl.NamedSearchComboBox.Value.ToString, advLabelID) Then advLabelID = 0
            SWResults.LoadReports(tableName,, False,, True, advLabelID)
        End If
    End Sub
    '============================================================================
    ' Protected functions...
    '----------------------------------------------------------------------------
    Protected Overrides Sub OpenRecord(
                ByVal parentForm As Form,
                ByVal whereCondition As String,
                ByVal primaryIDs As String(),
                Optional ByVal showNoGrid As Boolean = True,
                Optional ByVal primaryID As String = "",
                Optional ByVal allowTableSwap As Boolean = True,
                Optional ByVal doubleclick As Boolean = False)
        '------------------------------------------------------------------------
        Dim firstActiveRowIndex, ActiveRowIndex As Integer
        Dim chkFirstRow, chkActiveRow As UltraGridRow
        Dim sorted As Boolean = False
        Dim filtered As Boolean = False
        Dim uwgLayout As New UltraGridLayout
        If (Not GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow Is Nothing) Then firstActiveRowIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
        If (Not GridControl.BaseGridView.ActiveRow Is Nothing) Then ActiveRowIndex = GridControl.BaseGridView.ActiveRow.ListIndex
        If (GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0) Then sorted = True
        If (GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0) Then filtered = True
        If (sorted Or filtered) Then uwgLayout.CopyFrom(GridControl.BaseGridView.DisplayLayout)
        ' An empty primaryID means no invoice could be resolved, so the editor is opened with True
        ' instead of a record ID.
        If (primaryID = "") Then
            SWResults.AddEditRecord(parentForm, 43, "Invoices", True)
        Else
            ' The value of OpenMultipleFormsFromRENVAREL decides the sixth argument. Anything other
            ' than "Y" passes True.
            If (showNoGrid = False) Then
                SWResults.OpenDataGridForm(parentForm, "Invoices", , whereCondition, False,
                                        (Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y"),
                                        False, 43, allowTableSwap)
            Else
                ' A single invoice is opened directly in the editor by its ID.
                SWResults.AddEditRecord(parentForm, 43, "Invoices", False, primaryID, , allowTableSwap)
            End If
        End If
    End Sub
    '----------------------------------------------------------------------------
    Protected Overrides Function GetSQL(
                Optional ByVal mode As SearchMode = SearchMode.Standard) As String
        '------------------------------------------------------------------------
        Dim sql As String = ""
        Dim coreSQL As String = "SELECT "
        Dim sort As String = " ORDER BY "
        Dim joins As String = " FROM "
        Dim restrict As String = ""
        '------------------------------------------------------------------------
        sort = sort & " {0}.OrdersDetailID DESC"
        coreSQL = coreSQL & " {0}.OrdersDetailID, {0}.InvoiceID, Results_Contacts.ContactID AS CustomerID, Results_Contacts.DisplayName AS CustomerName" _
                          & ", Results_Contacts.ContactType AS ContactType, {0}.OrderedDate, {0}.PRODUCTCODE" _
                          & ", {0}.Description, {0}.UnitPrice, {0}.QtyOrdered, {0}.QtyShipped, {0}.TaxAmount, {0}.TotalPrice, {0}.SalesRep" _
                          & ", {0}.ClassCode, {0}.CategoryCode, {0}.UpdatedOn, {0}.UpdatedBy "
        ' The LEFT OUTER JOIN keeps line items that have no matching contact. Their contact
        ' columns come back NULL.
        joins = joins & " ({0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID) "
        If mode = SearchMode.Standard Then
            ' Each criteria call receives the phrase built so far and returns the phrase to carry
            ' forward. The order of the calls therefore decides the order of the conditions.
            restrict = AddNumericCriteria(restrict, "{0}.OrdersDetailID", _searchControl.LineItemIDTextBox.Text)
            restrict = AddNumericCriteria(restrict, "{0}.InvoiceID", _searchControl.InvoiceIDTextBox.Text)
            restrict = AddNameCriteria(restrict, "{0}.ContactID", _searchControl.CustomerNameTextBox.Text)
            restrict = AddNameCriteria(restrict, "{0}.ProductCode", _searchControl.ProductCodeTextBox.Text)
            restrict = AddNameCriteria(restrict, "{0}.UnitPrice", _searchControl.UnitPriceTextBox.Text)
            restrict = AddNameCriteria(restrict, "{0}.QtyOrdered", _searchControl.OrderedTextBox.Text)
            restrict = AddNameCriteria(restrict, "{0}.TotalPrice", _searchControl.TotalPriceTextBox.Text)
            restrict = AddRepAssignCriteria(restrict, _searchControl.SalesRepComboBox.Value.ToString(), "{0}.SalesRep", "{0}.SalesRep")
            restrict = AddNameCriteria(restrict, "{0}.QtyShipped", _searchControl.ShippedTextBox.Text)
            restrict = AddNameCriteria(restrict, "{0}.Description", _searchControl.DescriptionTextBox.Text)
            ' If any box produced the "<invalid>" marker, every standard criterion is dropped.
            ' Only the record restrictions then limit the grid.
            If restrict.Contains("<invalid>") Then restrict = ""
        ElseIf mode = SearchMode.Advanced Then
            SetAdvancedSearch(restrict, joins)
        End If
        ' The search criteria are merged with the record restrictions for table 45.
        restrict = DBHelper.GetCombinedPhrase({restrict, SWResults.GetRecordRestrictions(_tableNumber)})
        ' A bare phrase gets a WHERE prefix. For example, "X = 1" becomes " WHERE X = 1", while an
        ' empty phrase adds no WHERE clause at all.
        If Not Trim(restrict).StartsWith("WHERE") And Len(Trim(restrict)) > 0 Then
            restrict = " WHERE " & restrict
        End If
        sql = coreSQL & joins & restrict & sort
        ' Every {0} in the assembled text is replaced with _tableName. Other braces are left as
        ' they are.
        Return sql.Replace("{0}", _tableName)
    End Function
    '----------------------------------------------------------------------------
    Protected Overrides Sub Initialize()
        ' Adds nothing to the base initialization.
        MyBase.Initialize()
    End Sub
    '----------------------------------------------------------------------------
    Protected Overrides Sub ShowFormTitle()
    End Sub
    '----------------------------------------------------------------------------
    Private Function GetInvoiceID(ByVal lineItemID As String) As String
        ' The first loaded non-group-by row whose primary ID equals lineItemID supplies the
        ' invoice ID. The result is "" when no such row is in the grid.
        Dim r As UltraGridRow = GridControl.BaseGridView.Rows.GetAllNonGroupByRows.FirstOrDefault(
                                Function(row)
                                    Return (row.GetCellValue(_primaryIdName).ToString = lineItemID)
                                End Function)
        If r Is Nothing Then Return ""
        Return r.GetCellValue("InvoiceID").ToString
    End Function
    '============================================================================
End Class
