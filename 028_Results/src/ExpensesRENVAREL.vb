' Configures the RENVAREL base for expense records. The constructor sets the table number, names
' and primary key before calling Initialize. The grid-initialize override lays out the columns
' whose names match GetSQL's SELECT list. In standard mode GetSQL builds criteria from the
' paid-to, date-range and expense-by search fields. In advanced mode it calls SetAdvancedSearch.
' It then merges the record restrictions for the table number and substitutes the table name.
' Unlike the documents center, Initialize adds no mass update handler.
Imports Infragistics.Win

Public Class ExpensesRENVAREL
	Inherits RENVAREL

	Private ReadOnly _gridControl As New ExpensesGridControl
	Private ReadOnly _searchControl As New ExpensesSearchControl

	Public Sub New()

		' GetSQL passes this number to GetRecordRestrictions, so it selects which restrictions
		' apply.
		_tableNumber = 42 ' no ExpenseLog class as of 1.0019
		_dataCenterName = "Expenses"
		_dataCenterTitle = "Expenses Data Management Center"
		_tableName = "Results_Expenses"
		_primaryIdName = "ExpenseID"

		Initialize()

	End Sub

	Public Overrides ReadOnly Property AdvancedSearchControl As AdvancedSearchControl
		Get
			' Returns the base class's advanced search control; the grid and standard search
			' controls are this class's own.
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

	Public Overrides Sub GridControl_GridInitialize(sender As BaseGridControl, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)

		MyBase.GridControl_GridInitialize(sender, e)

		With _gridControl

			' Each key here must match a column in GetSQL's field list for the column to be shown.
			.SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
			.SetColumn("ExpenseID", "Expense ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)
			.SetColumn("ExpenseCategory", "Expense Category", BaseGridControl.ColumnType.Text, 110, True, False, HAlign.Default, False)
			.SetColumn("ExpenseType", "Expense Type", BaseGridControl.ColumnType.Text, 150, True, False, HAlign.Default, False)
			.SetColumn("ExpensePaidToID", "Paid To ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)
			.SetColumn("ExpensePaidTo", "Paid To", BaseGridControl.ColumnType.Text, 200, True, False, HAlign.Default, False)
			.SetColumn("ExpenseDate", "Expense Date", BaseGridControl.ColumnType.Date, True)
			.SetColumn("ExpenseAmount", "Expense Amount", BaseGridControl.ColumnType.Currency, 100, True, False, HAlign.Default, False)
			.SetColumn("ExpensePaymentType", "Method", BaseGridControl.ColumnType.Text, 80, True, False, HAlign.Default, False)
			.SetColumn("ExpensePaymentReference", "Ref #", BaseGridControl.ColumnType.Text, 80, True, False, HAlign.Default, False)
			.SetColumn("ExpenseDescription", "Description", BaseGridControl.ColumnType.Text, 340, True, False, HAlign.Default, False)
			.SetColumn("ExpenseBy", "Expense By", BaseGridControl.ColumnType.Text, 80, True, False, HAlign.Default, False)
			.SetColumn("Reimbursable", "Reimbursable", BaseGridControl.ColumnType.Text, 80, True, False, HAlign.Default, False)
			.SetColumn("ReimbursementRequestedDate", "Requested", BaseGridControl.ColumnType.Date, True)
			.SetColumn("ReimbursedDate", "Reimbursed", BaseGridControl.ColumnType.Date, True)
			.SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)
			.SetColumn("DisplayName", "Linked Contact Display Name", BaseGridControl.ColumnType.Text, 200, True, False, HAlign.Default, False)
			.SetColumn("CategoryCode", "Proj./Opp. Code", BaseGridControl.ColumnType.Text, 120, True, False, HAlign.Default, False)
			.SetColumn("BilledInvoiceID", "Linked Invoice", BaseGridControl.ColumnType.NumericText, 90, True, False, HAlign.Default, False)
			.SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date, True)
			.SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, True, False, HAlign.Default, False)

		End With

		' ColumnsChanged is hooked only after columns and layout are set, so setup changes do not
		' reach GridControl_ColumnsChanged.
		CustomizeGridLayout()

		' Now that the above columns have been setup, allow customer to configure
		' the grid's column layout.
		AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged

	End Sub

	Public Overrides Sub GridControl_GridLoad(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

		' If we are in the initial load, then set search criteria to My Expenses
		If Search = RENVAREL.SearchMode.Standard AndAlso View = RENVAREL.ViewMode.My Then
			' Only a standard search in My view is preset, and this happens before the base load
			' runs.
			_searchControl.SetMy()
		End If

		MyBase.GridControl_GridLoad(sender, e)

	End Sub
	''' <summary>
	''' Every fragment keeps {0} as the table placeholder, filled by the one Replace at the end;
	''' other braces in criteria or restriction text are left as they are.
	''' </summary>
	Protected Overrides Function GetSQL(Optional mode As RENVAREL.SearchMode = RENVAREL.SearchMode.Standard) As String

		Dim strRetVal As String = ""
		Dim strFields As String = "SELECT "
		Dim strOrderBy As String = " ORDER BY "
		Dim strTables As String = " FROM "
		Dim strCrit As String = ""

		' Most recent expense dates first.
		strOrderBy &= " {0}.ExpenseDate DESC "
		strFields &= " {0}.ExpenseID, {0}.ExpenseCategory, {0}.ExpenseType, {0}.ExpensePaidToID, {0}.ExpensePaidTo, {0}.ExpenseDate, {0}.ExpenseAmount, {0}.ExpensePaymentType, {0}.ExpensePaymentReference, {0}.ExpenseDescription, {0}.ExpenseBy, {0}.Reimbursable, {0}.ReimbursementRequestedDate, {0}.ReimbursedDate, {0}.ContactID, Results_Contacts.DisplayName, {0}.CategoryCode, {0}.BilledInvoiceID, {0}.UpdatedOn, {0}.UpdatedBy "
		' The left outer join keeps expenses with no linked contact, leaving DisplayName empty for
		' them.
		strTables &= " {0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID "


		If mode = SearchMode.Standard Then

			' Each Add*Criteria call appends one condition to the accumulated text. The date calls
			' use True for the "after" bound and False for the "before" bound.
			strCrit = AddNameCriteria(strCrit, "{0}.ExpensePaidTo", _searchControl.PaidToTextBox.Text, False, False, False)
			strCrit = AddDateCriteria(strCrit, "{0}.ExpenseDate", _searchControl.DateAfterUCC.Text, True)
			strCrit = AddDateCriteria(strCrit, "{0}.ExpenseDate", _searchControl.DateBeforeUCC.Text, False)
			' ExpenseBy is passed for both column arguments of AddRepAssignCriteria.
			strCrit = AddRepAssignCriteria(strCrit, _searchControl.ExpenseByComboBox.Value.ToString(), "{0}.ExpenseBy", "{0}.ExpenseBy")


		ElseIf mode = SearchMode.Advanced Then

			SetAdvancedSearch(strCrit, strTables)

		End If

		' Org specific restricitons based on Table # constants in Results
		strCrit = DBHelper.GetCombinedPhrase(New String() {strCrit, SWResults.GetRecordRestrictions(_tableNumber, "")})
		' WHERE is added only for non-empty text that does not already start with it. For example,
		' "x = 1" becomes " WHERE x = 1", while empty criteria add nothing.
		If Not Trim(strCrit).StartsWith("WHERE") And Len(Trim(strCrit)) > 0 Then
			strCrit = " WHERE " & strCrit
		End If


		strRetVal = strFields & strTables & strCrit & strOrderBy

		' For example, "{0}.ExpenseID" becomes "Results_Expenses.ExpenseID".
		Return strRetVal.Replace("{0}", _tableName)
	End Function

	Protected Overrides Sub Initialize()
		' Only the base setup runs; no grid events are wired here.
		MyBase.Initialize()

	End Sub

	Protected Overrides Sub ShowFormTitle()

	End Sub


End Class
