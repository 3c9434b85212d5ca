Imports Infragistics.Win.UltraWinGrid

Public Class PaymentsRENVAREL
	Inherits Results.RENVAREL

	'** Standard Data Management Center properties
	'* Parameters:
	'    - DataCenterName (Required - string, the name of the RENVAREL), 
	'    - DataCenterTitle (Required - string, what appears in the tine bar title of the RENVAREL), 
	'    - TableName (Required - string, the name of the primary table of the RENVAREL), 
	'    - PrimaryIDName (Required - string, the name of the primary ID field on the primary table of the RENVAREL), 
	'    - PrimaryIDIsCharacter (Default = False - boolean, set to true if the primary ID field on the primary table is a character field)

	' Parameters:
	' 1) Table Number,
	' 2) Data Center Name (textual name of the Data Center),
	' 3) Data Center Title (textual name to appear on the top of the Data Center, visually)
	' 4) Table Name (primary table name used within this Data Center)
	' 5) Primary ID Name (Name of the primary ID field used in the form and grid controls)
	' 6) Primary ID IsCharacter - Boolean value to determine if the Primary ID field contains character data (TRUE) or numeric data (FALSE)

	Private ReadOnly _gridControl As New PaymentsGridControl
	Private ReadOnly _searchControl As New PaymentsSearchControl

	Public Sub New()
		MyBase.New()

		' Initialize runs last, so the table number, names and ID field are already set when
		' it runs.
		_tableNumber = G_con_intTablePayments
		_dataCenterName = "Payments"
		_dataCenterTitle = "Payments Data Management Center"

		_tableName = "Results_Payments"
		_primaryIdName = "PaymentID"

		Initialize()
	End Sub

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

	Public Overrides Sub GridControl_GridInitialize(sender As BaseGridControl, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
		' Base layout runs first. The columns below then set captions, types and widths, and
		' CustomizeGridLayout runs only after all of them are defined.
		MyBase.GridControl_GridInitialize(sender, e)

		With _gridControl

			.SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
			.SetColumn("PaymentID", "Payment ID", BaseGridControl.ColumnType.NumericText, 80)
			.SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80)
			.SetColumn("ContactDisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 200)
			.SetColumn("ContactType", "Type", BaseGridControl.ColumnType.Text, 80)
			.SetColumn("AssignedTo", "Assigned To", BaseGridControl.ColumnType.Text, 100)
			.SetColumn("ContactSalesRep", "Sales Rep.", BaseGridControl.ColumnType.Text, 100)
			.SetColumn("InvoiceID", "Invoice ID", BaseGridControl.ColumnType.NumericText, 80)
			.SetColumn("InvoiceSalesRep", "Invoice Sales Rep.", BaseGridControl.ColumnType.Text, 100)
			.SetColumn("PaymentDate", "Payment Date", BaseGridControl.ColumnType.Date)
			.SetColumn("PaymentAmount", "Payment Amount", BaseGridControl.ColumnType.Currency, 100)
			.SetColumn("PaymentType", "Payment Type", BaseGridControl.ColumnType.Text, 90)
			.SetColumn("PaymentReference", "Ref #", BaseGridControl.ColumnType.Text, 60)
			.SetColumn("CCExpiration", "CC Expires", BaseGridControl.ColumnType.Date)
			.SetColumn("CCAuthorization", "CC Auth.", BaseGridControl.ColumnType.Text, 60)
			.SetColumn("PaymentDescription", "Description", BaseGridControl.ColumnType.Text, 200)
			.SetColumn("CategoryCode", "Proj./Opp. Code", BaseGridControl.ColumnType.Text, 120)
			.SetColumn("ProjectSource", "Proj./Opp. Source", BaseGridControl.ColumnType.Text, 120)
			.SetColumn("ProductCode", "Product Code", BaseGridControl.ColumnType.Text, 80)
			.SetColumn("Isunapplied", "Unapplied", BaseGridControl.ColumnType.Text, 75)
			.SetColumn("BatchNumber", "Batch #", BaseGridControl.ColumnType.Text, 80)
			.SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date)
			.SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90)
			.SetColumn("QBI_ExportOn", "Exported To QB", BaseGridControl.ColumnType.Date)
			.SetColumn("QBI_ImportOn", "Imported From QB", BaseGridControl.ColumnType.Date)
			.SetColumn("QBI_Match", "QB Match", BaseGridControl.ColumnType.Text, 100)

			' The total row is left out only when isARENUS is set and the user lacks
			' "&Invoices Management". In every other case PaymentAmount gets a currency total.
			If isARENUS And Not Security.ValidUser("&Invoices Management") Then
			Else
				.SetSummaryColumn("PaymentAmount", "Total: {0:C2}")
			End If

		End With

		CustomizeGridLayout()

		AddHandler GridControl.ColumnsChanged, AddressOf Me.GridControl_ColumnsChanged
	End Sub

	Public Sub GridControl_PaymentsMailMerge(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
		Dim strIDs As String = String.Empty
		Dim strID As String = String.Empty
		Dim strConstraint As String = String.Empty

		' UBound of an empty array is -1, so with no IDs the loop never runs. One ID builds an
		' equality test and several build an IN list; IDs 5 and 9 give "
		' (Results_Payments.PaymentID IN (5,9)) ".
		For i As Integer = 0 To UBound(e.PrimaryIDs)
			If i = 0 Then strID = CStr(e.PrimaryIDs(i))
			If UBound(e.PrimaryIDs) > 0 Then strConstraint &= $"{If(i = 0, "", ",")}{e.PrimaryIDs(i)}"
		Next
		If strConstraint.Length > 0 Then
			strIDs = $" ({_tableName}.{_primaryIdName} IN ({strConstraint})) "
		Else
			strIDs = $" ({_tableName}.{_primaryIdName} = {strID}) "
		End If

		'Load Letters
		SWResults.LoadLetters(_tableNumber, _tableName, _primaryIdName, e.PrimaryIDs, "")

	End Sub

	Protected Overrides Function GetSQL(Optional mode As RENVAREL.SearchMode = RENVAREL.SearchMode.Standard) As String
		' This will build the SELECT statement based on the current search control entries.  Any custom validation to modules used MUST
		' be performed before this method is called
		' NOTE: the FROM, WHERE, and ORDER BY all include predefined {0} templates.  Each of these MUST be used only ONCE to work correctly.
		Dim g As String = ""

		Dim SQLSelect As String = "SELECT "
		Dim SQLOrderBy As String = " ORDER BY "
		Dim SQLFrom As String = " FROM "
		Dim SQLWhere As String = ""

		' Newest payments come first.
		SQLOrderBy &= " {0}.PaymentDate DESC "

		' Only the last six characters of PaymentReference are returned, to fit the narrow
		' "Ref #" column; "INV-0012345" shows as "012345".
		SQLSelect &= " {0}.PaymentID, {0}.ContactID, Results_Contacts.DisplayName AS ContactDisplayName, Results_Contacts.ContactType AS ContactType, Results_Contacts.AssignedTo AS AssignedTo, Results_Contacts.ContactSalesRep AS ContactSalesRep, {0}.InvoiceID, Results_Orders.SalesRep As InvoiceSalesRep, {0}.PaymentDate, {0}.PaymentAmount, {0}.PaymentType, RIGHT({0}.PaymentReference, 6) AS PaymentReference, {0}.CCExpiration, {0}.CCAuthorization, {0}.PaymentDescription, {0}.CategoryCode, Results_Projects.ProjectSource, {0}.ProductCode, {0}.Isunapplied, {0}.BatchNumber, {0}.UpdatedOn, {0}.UpdatedBy, {0}.QBI_ExportOn, {0}.QBI_ImportOn, {0}.QBI_Match "

		' LEFT OUTER joins keep payments that have no matching contact, invoice or project,
		' and the joined columns then come back null. Keep the nested parentheses in step when
		' adding another join.
		SQLFrom &= " ((({0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID) " &
						"LEFT OUTER JOIN Results_Orders ON {0}.InvoiceID = Results_Orders.InvoiceID) " &
						"LEFT OUTER JOIN Results_Projects ON {0}.CategoryCode = Results_Projects.Code) "

		If mode = SearchMode.Standard Then
			' Use this spot to add in Standard Search criteria
			SQLWhere = AddNumericCriteria(SQLWhere, "{0}.PaymentID", _searchControl.IDTextBox.Text)
			SQLWhere = AddDateCriteria(SQLWhere, "{0}.PaymentDate", _searchControl.DateAfterUCC.Text, True)
			SQLWhere = AddDateCriteria(SQLWhere, "{0}.PaymentDate", _searchControl.DateBeforeUCC.Text, False)
			SQLWhere = AddNumericCriteria(SQLWhere, "{0}.InvoiceID", _searchControl.InvoiceIDTextBox.Text)
			SQLWhere = AddNumericCriteria(SQLWhere, "{0}.ContactID", _searchControl.ContactIDTextBox.Text)
			SQLWhere = AddNameCriteria(SQLWhere, "Results_Contacts.DisplayName", _searchControl.DisplayNameTextBox.Text)

			' A criteria helper that rejects its input leaves "<invalid>" in the text. The
			' whole standard filter is then dropped, so only the permission restrictions still
			' apply.
			If SQLWhere.Contains("<invalid>") Then
				SQLWhere = ""
			End If
		ElseIf mode = SearchMode.Advanced Then
			SetAdvancedSearch(SQLWhere, SQLFrom)
		End If

		' Add any restrictions based on user's permissions
		SQLWhere = DBHelper.GetCombinedPhrase({SQLWhere, SWResults.GetRecordRestrictions(_tableNumber, "")})

		' Restrictions are merged after the criteria, so they apply in every search mode.
		' WHERE is added only when something is left; with no criteria and no restrictions
		' every row is returned.
		If Not Trim(SQLWhere).StartsWith("WHERE") And Len(Trim(SQLWhere)) > 0 Then SQLWhere = " WHERE " & SQLWhere

		g = SQLSelect & SQLFrom & SQLWhere & SQLOrderBy

		' Every {0} in the assembled text, including ones inside criteria fragments, becomes
		' the table name here. Other braces are left as they are.
		Return g.Replace("{0}", _tableName)
	End Function

	Protected Overrides Sub Initialize()
		MyBase.Initialize()

		' This is wired after MyBase.Initialize, so base setup is complete before the
		' mail-merge handler is attached.
		AddHandler _gridControl.PaymentsMailMerge, AddressOf Me.GridControl_PaymentsMailMerge
	End Sub

	Protected Overrides Sub ShowFormTitle()
	End Sub

End Class
