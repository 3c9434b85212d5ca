' Sets up a purchase order data management view over the Results_PurchaseOrders table, built on
' RENVAREL. The constructor fills in table metadata before calling Initialize.
' GridControl_GridInitialize captions and sizes the columns whose keys match the aliases that
' GetSQL selects. GetSQL joins each order header to its detail lines and vendor contact, filters
' by standard or advanced search criteria plus record restrictions, and substitutes the table
' name. OpenRecord opens the edit form, then reloads the grid and restores its sort, filter,
' scroll position and active row.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Public Class PurchaseOrdersRENVAREL
	Inherits RENVAREL

	''' <summary>
	''' Created once and handed to the base class through the GridControl and StandardSearchControl
	''' overrides near the end.
	''' </summary>
	Private ReadOnly _gridControl As PurchaseOrdersGridControl = New PurchaseOrdersGridControl
	Private ReadOnly _searchControl As PurchaseOrdersSearchControl = New PurchaseOrdersSearchControl


	''' <summary>
	''' All table metadata is assigned before Initialize runs, so it is already in place for that
	''' call.
	''' </summary>
	Public Sub New()
		_tableNumber = 125
		_dataCenterName = "QB Purchase Orders"
		_dataCenterTitle = "QB Purchase Orders Data Management Center"
		_tableName = "Results_PurchaseOrders"
		_primaryIdName = "PurchaseOrderID"
		Initialize()
	End Sub

	''' <summary>
	''' Base layout is applied first, then these column settings on top of it; keys such as
	''' VendContID and VendDispName are the aliases produced in GetSQL.
	''' </summary>
	Public Overrides Sub GridControl_GridInitialize(ByVal sender As BaseGridControl, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
		MyBase.GridControl_GridInitialize(sender, e)

		With _gridControl
			.SetColumn("PurchaseOrderID", "PO ID", BaseGridControl.ColumnType.NumericText, 80, True)
			.SetColumn("QBI_QBOrderNo", "QB PO #", BaseGridControl.ColumnType.Text, 100, True)
			' This overload takes a horizontal alignment where the other calls pass True.
			.SetColumn("OpenPurchaseOrder", "Open Status", BaseGridControl.ColumnType.Text, 80, HAlign.Center)
			.SetColumn("VendContID", "Vendor ID", BaseGridControl.ColumnType.NumericText, 80, True)
			.SetColumn("VendDispName", "Vendor Display Name", BaseGridControl.ColumnType.Text, 220, True)
			' Date columns are given no width argument.
			.SetColumn("OrderDate", "Order Date", BaseGridControl.ColumnType.Date, True)
			.SetColumn("DueDate", "Due", BaseGridControl.ColumnType.Date, True)
			.SetColumn("ExpectedDate", "Expected", BaseGridControl.ColumnType.Date, True)
			.SetColumn("ManufacturerPartNumber", "Mfg Part #", BaseGridControl.ColumnType.Text, 150, True)
			.SetColumn("ProductCode", "Prod Code", BaseGridControl.ColumnType.Text, 150, True)
			.SetColumn("ClassCode", "Class", BaseGridControl.ColumnType.Text, 80, True)
			.SetColumn("Description", "Description", BaseGridControl.ColumnType.Text, 340, True)
			.SetColumn("QtyOrdered", "Qty Ord", BaseGridControl.ColumnType.Decimal, 100, True)
			.SetColumn("QtyReceived", "Qty Rcvd", BaseGridControl.ColumnType.Decimal, 100, True)
			.SetColumn("UnitPrice", "Rate", BaseGridControl.ColumnType.Currency, 100, True)
			.SetColumn("TotalPrice", "Amount", BaseGridControl.ColumnType.Currency, 100, True)
			.SetColumn("CustContactID", "Cust ID", BaseGridControl.ColumnType.NumericText, 100, True)
			.SetColumn("SalesRep", "Sales Rep.", BaseGridControl.ColumnType.Text, 100, True)
			.SetColumn("CategoryCode", "Proj./Opp. Code", BaseGridControl.ColumnType.Text, 120, True)
			.SetColumn("Term", "Term", BaseGridControl.ColumnType.Text, 100, True)
			.SetColumn("ShipVia", "Ship Via", BaseGridControl.ColumnType.Text, 100, True)
			.SetColumn("Remarks", "Vendor Message", BaseGridControl.ColumnType.Text, 200, True)
			.SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date, True)
			.SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, True)
			.SetColumn("QBI_ExportOn", "Exported To QB", BaseGridControl.ColumnType.Date, True)
			.SetColumn("QBI_ImportOn", "Imported From QB", BaseGridControl.ColumnType.Date, True)
		End With
		CustomizeGridLayout()

		AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged
	End Sub

	''' <summary>
	''' Builds the statement with {0} standing in for the table name, so {0}Detail names the detail
	''' table; the replacement happens once at the end.
	''' </summary>
	Protected Overrides Function GetSQL(Optional mode As RENVAREL.SearchMode = RENVAREL.SearchMode.Standard) As String

		Dim strsql = "", strsqlSelect = "SELECT ", strsqlOrder = " ORDER BY ", strsqlFrom = " FROM ", strsqlWhere = ""

		' Newest purchase orders come first, and the lines within one order are sorted by
		' PrintSequence.
		strsqlOrder &= " {0}.PurchaseOrderID DESC, " &
					   "PrintSequence "

		strsqlSelect &=	" {0}.PurchaseOrderID, {0}.ClassCode, {0}.QBI_QBOrderNo, {0}.OpenPurchaseOrder, " &
						"{0}.ContactID AS VendContID, Results_Contacts.DisplayName AS VendDispName, " &
						"{0}.OrderDate, {0}.DueDate, {0}.ExpectedDate, {0}Detail.ManufacturerPartNumber, " &
						"{0}Detail.ProductCode, {0}Detail.Description, {0}Detail.QtyOrdered, " &
						"{0}Detail.QtyReceived, {0}Detail.UnitPrice, {0}Detail.TotalPrice, " &
						"{0}Detail.CustContactID, {0}.SalesRep, {0}Detail.CategoryCode, " &
						"{0}.Term, {0}.ShipVia, {0}.Remarks, {0}.UpdatedOn, {0}.UpdatedBy, " &
						"{0}.QBI_ExportOn, {0}.QBI_ImportOn "

		' Inner joins return one row per detail line; an order with no detail lines or no matching
		' contact row does not appear.
		strsqlFrom &= " ({0}Detail INNER JOIN (Results_Contacts INNER JOIN {0} " &
					  "ON Results_Contacts.ContactID = {0}.ContactID) " &
					  "ON {0}Detail.PurchaseOrderID = {0}.PurchaseOrderID) "


		If mode = SearchMode.Standard Then
			strsqlWhere = AddNumericCriteria(strsqlWhere, "{0}.PurchaseOrderID", _searchControl.IDTextBox.Text)
			strsqlWhere = AddNumericCriteria(strsqlWhere, "{0}.QBI_QBOrderNo", _searchControl.QBPOIDTextBox.Text)

			strsqlWhere = AddNameCriteria(strsqlWhere, "Results_Contacts.DisplayName", _searchControl.VendorDisplayNameTextBox.Text)

			' Both criteria bound the same OrderDate column, one from the after box and one from
			' the before box.
			strsqlWhere = AddDateCriteria(strsqlWhere, "{0}.OrderDate", _searchControl.DateAfterUCC.Text, True)
			strsqlWhere = AddDateCriteria(strsqlWhere, "{0}.OrderDate", _searchControl.DateBeforeUCC.Text)

			strsqlWhere = AddNumericCriteria(strsqlWhere, "{0}.ContactID", _searchControl.VendorIDTextBox.Text)
			strsqlWhere = AddOpenClosedCriteria(strsqlWhere, "{0}.OpenPurchaseOrder", _searchControl.StatusComboBox.Text)

			' If any criterion contains the "<invalid>" marker, every standard criterion is
			' discarded, so the search runs with only the record restrictions below.
			If strsqlWhere.Contains("<invalid>") Then strsqlWhere = ""

		ElseIf mode = SearchMode.Advanced Then
			' Advanced mode passes the WHERE and FROM text to SetAdvancedSearch and does not read
			' the standard search fields.
			SetAdvancedSearch(strsqlWhere, strsqlFrom)
		End If

		' Record restrictions for table 125 are merged with the search criteria in either mode.
		strsqlWhere = DBHelper.GetCombinedPhrase({strsqlWhere, SWResults.GetRecordRestrictions(_tableNumber)})

		' WHERE is added only when there is text and no WHERE already; "X" becomes " WHERE X",
		' while empty criteria leave no WHERE clause.
		If Not Trim(strsqlWhere).StartsWith("WHERE") And Len(Trim(strsqlWhere)) > 0 Then strsqlWhere = " WHERE " & strsqlWhere


		strsql = strsqlSelect & strsqlFrom & strsqlWhere & strsqlOrder

		' Every {0} in the whole statement, including the criteria text, becomes the table name,
		' so {0}Detail becomes Results_PurchaseOrdersDetail. Other braces are left as they are.
		Return strsql.Replace("{0}", _tableName)
	End Function

	Protected Overrides Sub Initialize()
		MyBase.Initialize()
	End Sub

	''' <summary>
	''' Left empty so that no form title is shown for this view.
	''' </summary>
	Protected Overrides Sub ShowFormTitle()
		'dont show title
	End Sub


	''' <summary>
	''' Records the grid's list indexes, sort and filter, opens the edit form, then reloads the grid
	''' and puts the view back as close to its prior state as it can.
	''' </summary>
	Protected Overrides Sub OpenRecord(ByVal parentForm As Form, ByVal whereCondition As String, ByVal primaryIDs As String(), Optional ByVal showNoGrid As Boolean = True, Optional ByVal primaryID As String = "", Optional ByVal allowTableSwap As Boolean = True, Optional ByVal doubleclick As Boolean = False)
		Dim grdRow As UltraWinGrid.UltraGridRow, iFirstRow As Integer, grdActiveRow As UltraWinGrid.UltraGridRow, iActiveRow As Integer
		Dim bSortChanged As Boolean = False, bFilterChanged As Boolean = False
		Dim mylayout As New UltraWinGrid.UltraGridLayout

		' When no row is visible or active, the index stays 0, so the restore below aims at the
		' first list row.
		If GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow IsNot Nothing Then _
			iFirstRow = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
		If GridControl.BaseGridView.ActiveRow IsNot Nothing Then iActiveRow = GridControl.BaseGridView.ActiveRow.ListIndex

		'figure out if a filter or sort is active
		If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then bSortChanged = True
		If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then bFilterChanged = True

		' The layout is copied only when a sort or filter exists, because the refresh below
		' reloads the grid and they are put back afterwards from this copy.
		If bSortChanged Or bFilterChanged Then mylayout.CopyFrom(GridControl.BaseGridView.DisplayLayout)

		' The edit form is opened with table number 126 and the primaryID passed in.
		SWResults.AddEditRecord(parentForm, 126, "Purchase Orders", False, primaryID, True, allowTableSwap)

		'refresh grid to get rid of deleted records
		GridControl_GridRefresh(GridControl, Nothing)

		If bFilterChanged Then
			GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(mylayout.Bands(0).ColumnFilters)

			GridControl.SetFilter()
		End If
		If bSortChanged Then
			GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(mylayout.Bands(0).SortedColumns)
			GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
			GridControl.SetSort()
		End If

		'now reset the firstrow and description rows
		grdRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(iFirstRow)

		If grdRow IsNot Nothing Then GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = grdRow

		grdActiveRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(iActiveRow)

		' Only ordinary data rows become active; otherwise the first visible row is used, and that
		' may also be Nothing.
		If grdActiveRow IsNot Nothing AndAlso TypeOf grdActiveRow IsNot UltraWinGrid.UltraGridGroupByRow _
		  AndAlso TypeOf grdActiveRow IsNot UltraWinGrid.UltraGridFilterRow _
		  AndAlso TypeOf grdActiveRow IsNot UltraWinGrid.UltraGridSummaryRow Then
			GridControl.BaseGridView.ActiveRow = grdActiveRow
		Else
			grdActiveRow = grdRow
			GridControl.BaseGridView.ActiveRow = grdActiveRow
		End If

		' Scrolling is guarded by the same checks, so nothing scrolls when the fallback row is
		' missing or is not a data row.
		If grdActiveRow IsNot Nothing AndAlso TypeOf grdActiveRow IsNot UltraWinGrid.UltraGridGroupByRow _
		   AndAlso TypeOf grdActiveRow IsNot UltraWinGrid.UltraGridFilterRow _
		   AndAlso TypeOf grdActiveRow IsNot UltraWinGrid.UltraGridSummaryRow Then _
			GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(grdActiveRow)

	End Sub

	''' <summary>
	''' Returns the advanced search control held in the base class field.
	''' </summary>
	Public Overrides ReadOnly Property AdvancedSearchControl As AdvancedSearchControl
		Get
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
End Class
