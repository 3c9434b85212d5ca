''' <summary>
''' Sets up a Quotes data management center on top of RENVAREL. The constructor fills in the base
''' table fields, then calls Initialize. The grid-initialize handler defines the quote columns and
''' their currency totals. GetSQL builds the query behind the grid: it joins Results_Contacts for
''' the contact name and type, adds either standard-search or advanced-search criteria, combines
''' them with the table's record restrictions, and replaces every {0} placeholder with the table
''' name.
''' </summary>
Public Class QuotesRENVAREL

	Inherits RENVAREL

#Region "Constructors"

	''' <summary>
	''' The table number, names and primary ID are all assigned before Initialize runs, so they
	''' already hold the Quotes values when it does.
	''' </summary>
	Public Sub New()
		_tableNumber = Program.G_con_intTableQuotes
		_dataCenterName = "Quotes"
		_dataCenterTitle = "Quotes Data Management Center"
		_tableName = "Results_Quotes"
		_primaryIdName = "QuoteID"

		Initialize()
	End Sub

#End Region

#Region "Properties"

	Public Overrides ReadOnly Property AdvancedSearchControl() As AdvancedSearchControl
		Get
			Return _advancedSearchControl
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

#End Region

#Region "Methods"

	Public Overrides Sub GridControl_GridInitialize(ByVal sender As BaseGridControl, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
		MyBase.GridControl_GridInitialize(sender, e)

		With _gridControl
			' Setup the column properties for the grid.
			.SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
			.SetColumn("SalesRep", "Sales Rep.", BaseGridControl.ColumnType.Text, 100, True, False)
			.SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, True, False)
			.SetColumn("DisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 200, True, False)
			.SetColumn("ContactType", "Contact Type", BaseGridControl.ColumnType.Text, 80, True, False)
			.SetColumn("CategoryCode", "Opp. Code", BaseGridControl.ColumnType.Text, 120, True, False)
			.SetColumn("QuoteID", "Quote ID", BaseGridControl.ColumnType.NumericText, 70, True, False)
			.SetColumn("QuoteDate", "Quote Date", BaseGridControl.ColumnType.Date, True)
			.SetColumn("ValidFor", "Valid For", BaseGridControl.ColumnType.NumericText, 80, True, False)
			.SetColumn("ValidThru", "Valid Through", BaseGridControl.ColumnType.Date, True)
			.SetColumn("QuoteStatus", "Status", BaseGridControl.ColumnType.Text, 100, True, False)
			.SetColumn("QuoteAmount", "Quote Total", BaseGridControl.ColumnType.Currency, 150, True, False)
			.SetColumn("TaxableAmount", "Taxable Total", BaseGridControl.ColumnType.Currency, 150, True, False)
			.SetColumn("TaxAmount", "Tax Amount", BaseGridControl.ColumnType.Currency, 150, True, False)
			.SetColumn("Term", "Term", BaseGridControl.ColumnType.Text, 100, True, False)
			.SetColumn("PurchaseOrder", "Purchase Order", BaseGridControl.ColumnType.Text, 120, True, False)
			.SetColumn("ClassCode", "Class", BaseGridControl.ColumnType.Text, 80, True, False)
			.SetColumn("Remarks", "Remarks", BaseGridControl.ColumnType.Text, 250, True, False)
			.SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date, True)
			.SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, True, False)
			.SetColumn("QBI_ExportOn", "Exported To QB", BaseGridControl.ColumnType.Date, True)
			.SetColumn("QBI_ImportOn", "Imported From QB", BaseGridControl.ColumnType.Date, True)

			' GetSQL always selects UserField01 to UserField03; this flag only decides whether
			' those fields get the labelled Defender columns.
			If Program.isDefender Then
				.SetColumn("UserField01", "Qty Ordered", BaseGridControl.ColumnType.Text, 80, True, False)
				.SetColumn("UserField02", "Total Order Cost", BaseGridControl.ColumnType.Text, 120, True, False)
				.SetColumn("UserField03", "Vehicle", BaseGridControl.ColumnType.Text, 100, True, False)
			End If

			' Set the summary column(s)
			.SetSummaryColumn("QuoteAmount", "Total: {0:C2}")
			' The {0:C2} format shows each total as currency with two decimal places, the same as
			' the Quote Total summary.
			.SetSummaryColumn("TaxableAmount", "Total: {0:C2}")
			.SetSummaryColumn("TaxAmount", "Total: {0:C2}")
		End With

		' Call generic routine shared by all RENVAREL's to customize each grid-layout.
		CustomizeGridLayout()
		AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged
	End Sub

	Public Overrides Sub GridControl_GridLoad(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
		' In standard search with the My view, the search control is switched to its My setting
		' before the base load handler runs.
		If Search = SearchMode.Standard AndAlso View = ViewMode.My Then
			_searchControl.SetMy()
		End If
		MyBase.GridControl_GridLoad(sender, e)
	End Sub

#End Region

#Region "Functions"

	Protected Overrides Function GetSQL(Optional ByVal mode As SearchMode = SearchMode.Standard) As String
		Dim strSQL As String = ""

		Dim strSELECT As String = "SELECT "
		Dim strORDERBY As String = " ORDER BY "
		Dim strFROM As String = " FROM "
		Dim strWHERE As String = ""

		' Newest quotes come first.
		strORDERBY &= " {0}.QuoteDate DESC "

		' Every {0} is replaced with _tableName at the end of GetSQL, so {0}.QuoteDate becomes
		' Results_Quotes.QuoteDate.
		strSELECT &= " {0}.PurchaseOrder, {0}.ClassCode, {0}.SalesRep, {0}.ContactID, Results_Contacts.DisplayName, Results_Contacts.ContactType AS ContactType, {0}.CategoryCode, {0}.QuoteID, {0}.QuoteDate, {0}.ValidFor, {0}.ValidThru, {0}.QuoteStatus, {0}.QuoteAmount, {0}.TaxableAmount, {0}.TaxAmount, {0}.Term, {0}.Remarks, {0}.UpdatedOn, {0}.UpdatedBy, {0}.QBI_ExportOn, {0}.QBI_ImportOn, {0}.UserField01, {0}.UserField02, {0}.UserField03 "
		' The left outer join keeps quotes whose ContactID has no match in Results_Contacts; for
		' those rows DisplayName and ContactType come back null.
		strFROM &= " {0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID "

		If mode = SearchMode.Standard Then
			' Each helper receives the clause built so far and returns it with its own condition
			' added, so the calls chain one into the next.
			strWHERE = Me.AddDateCriteria(strWHERE, "{0}.QuoteDate", _searchControl.DateAfterUCC.Text, True)
			strWHERE = Me.AddDateCriteria(strWHERE, "{0}.QuoteDate", _searchControl.DateBeforeUCC.Text, False)
			strWHERE = Me.AddRepAssignCriteria(strWHERE, _searchControl.SalesRepComboBox.Value.ToString, "{0}.SalesRep", "{0}.SalesRep")
			strWHERE = Me.AddCriteria(strWHERE, "Results_Contacts.DisplayName", _searchControl.DisplayNameTextBox.Text, False)
			strWHERE = Me.AddNumericCriteria(strWHERE, "{0}.QuoteID", _searchControl.QuoteNumberTextBox.Text)
			strWHERE = Me.AddCriteria(strWHERE, "{0}.CategoryCode", _searchControl.OppCodeTextBox.Text, False)
			strWHERE = Me.AddCriteria(strWHERE, "{0}.Remarks", _searchControl.RemarksTextBox.Text, False)

			' If any helper put the "<invalid>" marker into the clause, all standard criteria are
			' dropped. Record restrictions are combined afterwards, so they still apply.
			If strWHERE.Contains("<invalid>") Then strWHERE = ""
		ElseIf mode = SearchMode.Advanced Then
			' In advanced mode the clauses come from SetAdvancedSearch, which is given the current
			' WHERE and FROM text.
			SetAdvancedSearch(strWHERE, strFROM)
		End If

		' The user's criteria and the record restrictions for this table number are merged into
		' one phrase, so both filters apply at once.
		strWHERE = DBHelper.GetCombinedPhrase(New String() {strWHERE, SWResults.GetRecordRestrictions(_tableNumber, "")})
		' The WHERE keyword is added only when the merged text is non-empty and doesn't already
		' start with it. For example, with no criteria and no restrictions the query is just
		' SELECT, FROM and ORDER BY.
		If Not Trim(strWHERE).StartsWith("WHERE") And Len(Trim(strWHERE)) > 0 Then strWHERE = " WHERE " & strWHERE

		strSQL = strSELECT & strFROM & strWHERE & strORDERBY

		' The placeholder is replaced once, over the whole statement, so clauses added by the
		' helpers and by SetAdvancedSearch can also use {0}.
		Return strSQL.Replace("{0}", _tableName)
	End Function

	Protected Overrides Sub Initialize()
		MyBase.Initialize()
	End Sub

	''' <summary>
	''' Empty override: this RENVAREL sets no form title.
	''' </summary>
	Protected Overrides Sub ShowFormTitle()
	End Sub

#End Region

#Region "Variables"

	''' <summary>
	''' Shadows hides the base fields of the same name. Code in RENVAREL still refers to its own fields,
	''' so the overridden properties above are how the base reaches these controls.
	''' </summary>
	Private Shadows ReadOnly _gridControl As New QuotesGridControl
	Private Shadows ReadOnly _searchControl As New QuotesSearchControl

#End Region

End Class
