''' <summary>
''' Runs a data center for Results_SalesOrders, keyed by SalesOrderID, with contact fields and a
''' subquery that totals how much of each order has been invoiced. GetSQL builds the statement from
''' the standard search fields or the advanced search, merges record restrictions and replaces {0}
''' with the table name. The grid's create-invoice event converts each selected order. It then
''' refreshes the grid and puts back the filters, sort, scroll position and active row, and ticks
''' the converted orders. The constructor sets the table fields before Initialize wires that event.
''' </summary>
Public Class SalesOrdersRENVAREL
    Inherits RENVAREL

    ''' <summary>
    ''' Created with the instance and returned by the overriding properties, so the base class,
    ''' GetSQL and the invoice handler share these two objects.
    ''' </summary>
    Private ReadOnly _gridControl As New SalesOrdersGridControl
    Private ReadOnly _searchControl As New SalesOrdersSearchControl

#Region "Properties"

    Public Overrides ReadOnly Property AdvancedSearchControl() As AdvancedSearchControl
        Get
            Return Me._advancedSearchControl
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

#End Region  'Properties


    Public Sub New()

        ' Passed to SWResults.GetRecordRestrictions in GetSQL to fetch the restrictions for this
        ' table.
        Me._tableNumber = 124
        Me._dataCenterName = "Sales Orders"
        Me._dataCenterTitle = "Sales Orders Data Management Center"
        Me._tableName = "Results_SalesOrders"
        ' The key column's name; the invoice handler looks it up in each grid row to find the
        ' converted orders again.
        Me._primaryIdName = "SalesOrderID"

        Initialize()

    End Sub

#Region "Defining Columns and view"
    ''' <summary>
    ''' Each key here must match a field or alias that GetSQL selects; DollarsSoFar, for example, is
    ''' the alias of its subquery.
    ''' </summary>
    Public Overrides Sub GridControl_GridInitialize(sender As BaseGridControl, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        MyBase.GridControl_GridInitialize(sender, e)
        With _gridControl
            .SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
            .SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, , , , False)
            .SetColumn("DisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 200, , , , False)
            .SetColumn("ContactType", "Contact Type", BaseGridControl.ColumnType.Text, 80, , , , False)
            .SetColumn("SalesOrderID", "Sales Order ID", BaseGridControl.ColumnType.NumericText, 90, , , , False)
            .SetColumn("OrderDate", "Order Date", BaseGridControl.ColumnType.Date)
            .SetColumn("ShipDate", "Ship Date", BaseGridControl.ColumnType.Date)
            .SetColumn("OpenSalesOrder", "Open", BaseGridControl.ColumnType.Text, 70, Infragistics.Win.HAlign.Center)
            .SetColumn("PurchaseOrder", "Purchase Order", BaseGridControl.ColumnType.Text, 120, , , , False)
            .SetColumn("ClassCode", "Class", BaseGridControl.ColumnType.Text, 80, , , , False)
            .SetColumn("TotalAmount", "Order Total", BaseGridControl.ColumnType.Currency, 150, , , , False)
            .SetColumn("TaxAmount", "Tax Amount", BaseGridControl.ColumnType.Currency, 150, , , , False)
            ' DollarsSoFar is not a stored field but the invoiced total computed per order in
            ' GetSQL.
            .SetColumn("DollarsSoFar", "Amount Invoiced", BaseGridControl.ColumnType.Currency, 150, , , , False)
            .SetColumn("SalesRep", "Sales Rep.", BaseGridControl.ColumnType.Text, 100, , , , False)
            .SetColumn("CategoryCode", "Proj./Opp. Code", BaseGridControl.ColumnType.Text, 120, , , , False)
            .SetColumn("PrintedDate", "Printed Date", BaseGridControl.ColumnType.Date)
            .SetColumn("Term", "Term", BaseGridControl.ColumnType.Text, 100, , , , False)
            .SetColumn("TaxRate", "% Tax Rate", BaseGridControl.ColumnType.Decimal, 70, , , , False)
            .SetColumn("DiscountRate", "% Discount Rate", BaseGridControl.ColumnType.Decimal, 94, , , , False)
            .SetColumn("Remarks", "Remarks", BaseGridControl.ColumnType.Text, 250, , , , False)
            .SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date)
            .SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, , , , False)
            .SetColumn("QBI_QBOrderNo", "QuickBooks Order #", BaseGridControl.ColumnType.Text, 116, , , , False)
            .SetColumn("ConvertedFromQuoteID", "Converted from Quote ID", BaseGridControl.ColumnType.NumericText, 90, , , , False)
            .SetColumn("QBI_ImportOn", "Imported From QB", BaseGridControl.ColumnType.Date)
            .SetColumn("QBI_ExportOn", "Exported To QB", BaseGridControl.ColumnType.Date)
            .SetColumn("QBI_Match", "QB Match", BaseGridControl.ColumnType.Text, 100, , , , False)
            ' Totals are hidden only for isLANLERA users lacking "&Invoices Management". Or
            ' evaluates both sides, so ValidUser runs even when isLANLERA is False.
            If Not Program.isLANLERA Or Program.Security.ValidUser("&Invoices Management") Then
                .SetSummaryColumn("TotalAmount", "{0:C2}")
                .SetSummaryColumn("TaxAmount", "{0:C2}")
                .SetSummaryColumn("DollarsSoFar", "{0:C2}")
            End If

        End With
        ' This runs after every column is defined, so the reordering sees the full set.
        Call CustomizeGridLayout()   'This is putting the columns in the users favorite order
        AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged

    End Sub

    Public Overrides Sub GridControl_GridLoad(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
        ' SetMy is called only for a standard search in the My view, before the base load runs.
        If Me.Search = SearchMode.Standard AndAlso (Me.View = ViewMode.My) Then
            _searchControl.SetMy()
        End If

        MyBase.GridControl_GridLoad(sender, e)
    End Sub

#End Region 'Defining Columns and view

#Region "Events"

    ''' <summary>
    ''' Converts every selected order to an invoice and then restores the user's place in the grid,
    ''' because the refresh that follows discards filters and moves rows.
    ''' </summary>
    Public Sub GridControl_SalesOrdersCreateInvoice(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

        Dim ugrSaleOrderRow As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim intActiveRowListIndex As Integer, intActiveRowScrollRegionFirstRowListIndex As Integer
        Dim OrderRow As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim blnSort As Boolean = False, blnFilters As Boolean = False
        Dim ugrDisplayLayout As New Infragistics.Win.UltraWinGrid.UltraGridLayout()
        ' The IDs are kept so the converted rows can be found and ticked after the refresh.
        Dim ids() As String = e.PrimaryIDs

        ' Records the list position of the top visible row; with no rows the index stays 0, which
        ' later targets the first list position.
        If GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow IsNot Nothing Then
            intActiveRowScrollRegionFirstRowListIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
        End If
        ' Without an active row this index also stays 0.
        If GridControl.BaseGridView.ActiveRow IsNot Nothing Then intActiveRowListIndex = GridControl.BaseGridView.ActiveRow.ListIndex
        If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then blnSort = True
        If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then blnFilters = True

        ' The layout is copied only when there is something to restore, and only its sort and
        ' filter parts are used below.
        If blnSort Or blnFilters Then ugrDisplayLayout.CopyFrom(GridControl.BaseGridView.DisplayLayout)
        'prepare so we can return to the row selected

        For i As Integer = 0 To UBound(e.PrimaryIDs)
            ' IDs arrive as strings and go through CInt, so each must be numeric; orders are
            ' converted one at a time in array order.
            SWResults.ConvertSalesOrder2Invoice(CInt(e.PrimaryIDs(i)))
        Next

        ' A single refresh after all conversions reloads the grid, so it shows the new state of
        ' every converted order at once.
        GridControl_GridRefresh(Me.GridControl, Nothing)

        'return to the orginal record active before creating the invoice
        'When beforehand a filter was applied, the repositioning of the underlying grid had to happen after the programmatically creation of the invoice, because
        'the filter criteria get lost when creating the invoice.
        If blnFilters Then
            ' Copies the saved filters back and then calls SetFilter to apply them again.
            GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(ugrDisplayLayout.Bands(0).ColumnFilters)
            GridControl.SetFilter()
        End If
        'If a sort effort existed, we need to reactivate it
        If blnSort Then
            ' The saved sorted columns are copied back, sorting is refreshed, and SetSort is then
            ' called.
            GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(ugrDisplayLayout.Bands(0).SortedColumns)
            GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
            Call GridControl.SetSort()
        End If

        'activate the first row of the grid
        ugrSaleOrderRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(intActiveRowScrollRegionFirstRowListIndex)
        ' A list index is a position in the reloaded data, so this is the row now at the old top
        ' position; it is Nothing if that position no longer exists.
        If ugrSaleOrderRow IsNot Nothing Then
            GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = ugrSaleOrderRow
        End If

        ' Like the top row, the active row is found by its old list position in the reloaded data.
        OrderRow = (GridControl.BaseGridView.Rows.GetRowWithListIndex(intActiveRowListIndex))
        'First check to see if the row to be activated exists in the grid
        If OrderRow IsNot Nothing AndAlso TypeOf OrderRow IsNot Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso TypeOf OrderRow IsNot Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso TypeOf OrderRow IsNot Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
            GridControl.BaseGridView.ActiveRow = OrderRow
        Else 'the row does not exist any longer in the grid, so activate the first row in the scroll region =>
            'scroll to the position at which the active sales order was positioned before any changes were made in the grid
            OrderRow = ugrSaleOrderRow
            ' The fallback is the old top row, which may itself be Nothing, leaving no active row.
            GridControl.BaseGridView.ActiveRow = OrderRow
        End If

        ' Only real data rows are scrolled into view; group-by, filter and summary rows are
        ' skipped.
        If OrderRow IsNot Nothing AndAlso TypeOf OrderRow IsNot Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso TypeOf OrderRow IsNot Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso TypeOf OrderRow IsNot Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
            GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(OrderRow)
        End If
        'Now check off the invoice in the grid that were created

        For Each id In ids
            Dim IDKey As String = id 'the compiler needs to get a value that is not within the scope of the lambda

            ' Cell values and IDs are compared as strings; SingleOrDefault expects at most one row
            ' with a given key and returns Nothing when a converted order is not in the grid, for
            ' example because a filter hides it.
            Dim foundRow As Infragistics.Win.UltraWinGrid.UltraGridRow = GridControl.BaseGridView.Rows.GetAllNonGroupByRows().SingleOrDefault(Function(row) row.GetCellValue(Me._primaryIdName).ToString = IDKey.ToString)
            ' Ticking Checked marks each order that was just converted.
            If foundRow IsNot Nothing Then foundRow.Cells("Checked").Value = True
        Next id


    End Sub

#End Region  'Events

    ''' <summary>
    ''' Orders are listed newest ID first (SalesOrderID DESC); the {0} tokens in every part are
    ''' replaced only at the end.
    ''' </summary>
    Protected Overrides Function GetSQL(Optional mode As SearchMode = SearchMode.Standard) As String

        Dim strSql As String = ""
        Dim strLists As String = "SELECT "
        Dim strOrder As String = " ORDER BY "
        Dim strFrom = " FROM "
        Dim strCriteria As String = ""

        Dim strDollarsSoFar As String = ""

        strOrder &= " {0}.SalesOrderID DESC "
        strDollarsSoFar = "(SELECT SUM(Results_OrdersDetail.TotalPrice + Results_OrdersDetail.TaxAmount) FROM Results_Orders INNER JOIN Results_OrdersDetail ON Results_Orders.InvoiceID = Results_OrdersDetail.InvoiceID WHERE Results_Orders.ConvertedFromSalesOrderID = {0}.SalesorderID) AS DollarsSoFar, "
        strLists &= " Results_Contacts.ContactID, " _
            & "Results_Contacts.DisplayName, " _
            & "Results_Contacts.ContactType AS ContactType, " _
            & "{0}.SalesOrderID, " _
            & "{0}.OrderDate, " _
            & "{0}.ShipDate, " _
            & "{0}.OpenSalesOrder, " _
            & "{0}.PurchaseOrder, " _
            & "{0}.ClassCode, " _
            & "{0}.TotalAmount, " _
            & "{0}.TaxAmount, " _
            & strDollarsSoFar _
            & "{0}.SalesRep, " _
            & "{0}.CategoryCode, " _
            & "{0}.PrintedDate, " _
            & "{0}.Term, " _
            & "{0}.TaxRate, " _
            & "{0}.DiscountRate, " _
            & "{0}.Remarks, " _
            & "{0}.UpdatedOn, " _
            & "{0}.UpdatedBy, " _
            & "{0}.QBI_QBOrderNo, " _
            & "{0}.QBI_ExportOn, " _
            & "{0}.QBI_ImportOn, " _
            & "{0}.QBI_Match, " _
            & "{0}.ConvertedFromQuoteID "

        ' Left outer joins keep orders that have no matching term code or contact.
        strFrom &= " (({0} LEFT OUTER JOIN Lookup_InvoiceTerms ON {0}.Term = Lookup_InvoiceTerms.Code) " _
        & "LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID) "

        If mode = SearchMode.Standard Then
            ' Each helper takes the criteria so far and returns them extended, so the filters
            ' combine in the order written; OrderDate gets two bounds, from the after and before
            ' fields.
            strCriteria = AddNumericCriteria(strCriteria, "{0}.SalesOrderID", _searchControl.IDTextBox.Text)
            strCriteria = AddNameCriteria(strCriteria, "{0}.QBI_QBOrderNo", _searchControl.QBIDTextBox.Text, False, False, False)
            strCriteria = AddNameCriteria(strCriteria, "Results_Contacts.DisplayName", _searchControl.DisplayNameTextBox.Text, False, False, False)
            strCriteria = AddDateCriteria(strCriteria, "{0}.OrderDate", _searchControl.DateAfterUCC.Text, True)
            strCriteria = AddDateCriteria(strCriteria, "{0}.OrderDate", _searchControl.DateBeforeUCC.Text, False)
            strCriteria = AddNumericCriteria(strCriteria, "{0}.ContactID", _searchControl.ContactIDTextBox.Text)
            strCriteria = AddCriteria(strCriteria, "{0}.CategoryCode", _searchControl.OppCodeTextBox.Text, False)
            strCriteria = AddOpenClosedCriteria(strCriteria, "{0}.OpenSalesOrder", _searchControl.StatusComboBox.Text)
            strCriteria = AddCriteria(strCriteria, "{0}.Remarks", _searchControl.RemarksTextBox.Text, False)
            ' The same SalesRep column is passed twice, in the two column positions that the
            ' opportunities version fills with SalesRep and AssignedTo.
            strCriteria = AddRepAssignCriteria(strCriteria, _searchControl.SalesRepComboBox.Value.ToString(), "{0}.SalesRep", "{0}.SalesRep")
            ' If any helper left the text <invalid> in the criteria, all standard filters are
            ' dropped and only the record restrictions added next remain.
            If strCriteria.Contains("<invalid>") Then
                strCriteria = ""
            End If
        ElseIf mode = SearchMode.Advanced Then
            ' Advanced mode hands the empty criteria and the FROM clause to SetAdvancedSearch.
            SetAdvancedSearch(strCriteria, strFrom)
        End If

        ' The record restrictions for table 124 are merged in for both modes.
        strCriteria = DBHelper.GetCombinedPhrase(strCriteria, SWResults.GetRecordRestrictions(Me._tableNumber))

        'Combine the phrases into one large select statement
        If Not (Trim(strCriteria).StartsWith("WHERE")) And Len(Trim(strCriteria)) > 0 Then
            ' The prefix is added only when the merged criteria are non-blank and lack a leading
            ' WHERE; with neither filters nor restrictions the statement has no WHERE at all.
            strCriteria = " WHERE " & strCriteria 'need to add where clause
        End If

        'And and the sort order
        strSql = strLists & strFrom & strCriteria & strOrder


        ' Every {0}, including those inside the subquery and the helper criteria, becomes
        ' Results_SalesOrders.
        Return strSql.Replace("{0}", _tableName)
    End Function

    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' Routes the grid's SalesOrdersCreateInvoice event to the handler above, after the base
        ' setup.
        AddHandler _gridControl.SalesOrdersCreateInvoice, AddressOf GridControl_SalesOrdersCreateInvoice

    End Sub
    ''' <summary>
    ''' An empty override, so nothing happens when ShowFormTitle is called for this data center.
    ''' </summary>
    Protected Overrides Sub ShowFormTitle()

    End Sub

End Class
