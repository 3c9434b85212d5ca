Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Public Class ProductsRENVAREL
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

	Private ReadOnly _gridControl As New ProductsGridControl
	Private ReadOnly _searchControl As New ProductsSearchControl

	Public Sub New()
		MyBase.New()

		' These fields are set before Initialize is called, so it sees this screen's table,
		' names and ID field.
		_tableNumber = 44
		_dataCenterName = "Products"
		_dataCenterTitle = "Products && Pricing Data Management Center"

		_tableName = "Results_Products"
		_primaryIdName = "ProductCode"
		' ProductCode is text, so the primary ID is flagged as character data.
		_primaryIdIsCharacter = True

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
		MyBase.GridControl_GridInitialize(sender, e)

		With _gridControl

			.SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
			.SetColumn("ProductCategory", "Product Line", BaseGridControl.ColumnType.Text, 140)
			.SetColumn("ProductCode", "Product Code", BaseGridControl.ColumnType.Text, 120)
			.SetColumn("ProductDescription", "Description", BaseGridControl.ColumnType.Text, 200)
			.SetColumn("Price", "Price", BaseGridControl.ColumnType.Currency, 100)
			.SetColumn("QtyOnHand", "Qty On-Hand", BaseGridControl.ColumnType.Decimal, 80)
			.SetColumn("QtyUnbilled", "Qty Unbilled", BaseGridControl.ColumnType.Decimal, 80)
			.SetColumn("SoldQtyToDate", "Sold To-Date", BaseGridControl.ColumnType.Decimal, 80)
			.SetColumn("SoldLastDate", "Last Sold", BaseGridControl.ColumnType.Date)
			.SetColumn("TrackQtyOnhand", "Track Qty", BaseGridControl.ColumnType.Text, 70, HAlign.Center)
			.SetColumn("Weight", "Lbs", BaseGridControl.ColumnType.NumericText, 50)
			.SetColumn("UnitOfMeasure", "Unit", BaseGridControl.ColumnType.Text, 70)
			.SetColumn("Service", "Service", BaseGridControl.ColumnType.Text, 80, HAlign.Center)
			' The header and the source column in GetSQL both switch on Country = "UK". GetSQL
			' aliases either column as TaxToShow, so the two checks must stay in step.
			.SetColumn("TaxToShow", IIf(Program.Sys.Configuration.Country = "UK", "VAT Code", "Taxable"), BaseGridControl.ColumnType.Text, 80, HAlign.Center)
			.SetColumn("Discontinued", "Discontinued", BaseGridControl.ColumnType.Text, 120, HAlign.Center)
			.SetColumn("ProductLocation", "Location", BaseGridControl.ColumnType.Text, 120)
			.SetColumn("ProductInformation", "Remarks & Sales Instructions", BaseGridControl.ColumnType.Text, 250)
			.SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80)
			.SetColumn("ContactDisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 200)
			.SetColumn("SupplierID", "Supplier ID", BaseGridControl.ColumnType.NumericText, 80)
			.SetColumn("CategoryCode", "Proj./Opp. Code", BaseGridControl.ColumnType.Text, 120)

			.SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date)
			.SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90)
			.SetColumn("QBI_ExportOn", "Exported To QB", BaseGridControl.ColumnType.Date)
			.SetColumn("QBI_ImportOn", "Imported From QB", BaseGridControl.ColumnType.Date)
			.SetColumn("QBI_Match", "QB Match", BaseGridControl.ColumnType.Text, 100)

		End With

		CustomizeGridLayout()

		AddHandler GridControl.ColumnsChanged, AddressOf Me.GridControl_ColumnsChanged
	End Sub

	Public Sub SearchControl_CodeButtonClicked(sender As ProductsSearchControl, e As System.EventArgs)
		Dim intTableNumber As Integer = 0
		Dim strReturned As String

		strReturned = SWResults.SelectFromProducts
		' An empty return leaves the typed codes as they were.
		If strReturned <> "" Then _searchControl.CodeTextBox.Text = strReturned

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
		Dim SQLTaxCodeToShow As String = String.Empty

		' Results are sorted by product code.
		SQLOrderBy &= " {0}.ProductCode "
		' VATCode or Taxable is read, and either is aliased TaxToShow, the key the grid column
		' expects.
		SQLTaxCodeToShow = IIf(Program.Sys.Configuration.Country = "UK", "VATCode", "Taxable")

		SQLSelect &= " {0}.ProductCategory, {0}.ProductCode, {0}.ProductDescription, {0}.Price, {0}.QtyOnHand, {0}.QtyUnbilled, {0}.SoldQtyToDate, {0}.SoldLastDate, {0}.TrackQtyOnhand, {0}.Weight, " &
						 "{0}.UnitOfMeasure, {0}.Service, {0}." & SQLTaxCodeToShow & " AS TaxToShow, {0}.Discontinued, {0}.ProductLocation, {0}.ProductInformation, {0}.ContactID, Results_Contacts.DisplayName AS ContactDisplayName, " &
						 "{0}.SupplierID, {0}.CategoryCode, {0}.UpdatedOn, {0}.UpdatedBy, {0}.QBI_ExportOn, {0}.QBI_ImportOn, {0}.QBI_Match "

		SQLFrom &= " {0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID "

		If mode = SearchMode.Standard Then
			' Use this spot to add in Standard Search criteria
			SQLWhere = AddStringListCriteria(SQLWhere, "{0}.ProductCode", _searchControl.CodeTextBox.Text)
			SQLWhere = AddCriteria(SQLWhere, "{0}.ProductCategory", _searchControl.LineComboBox.Value.ToString(), False)
			SQLWhere = AddCriteria(SQLWhere, "{0}.ProductDescription", _searchControl.DescriptionTextBox.Text, False)

			' A criteria helper that rejects its input leaves "<invalid>" in the text. The
			' standard filter is then dropped, leaving only the permission restrictions.
			If SQLWhere.Contains("<invalid>") Then
				SQLWhere = ""
			End If
		ElseIf mode = SearchMode.Advanced Then
			SetAdvancedSearch(SQLWhere, SQLFrom)
		End If

		' Add any restrictions based on user's permissions
		SQLWhere = DBHelper.GetCombinedPhrase({SQLWhere, SWResults.GetRecordRestrictions(_tableNumber, "")})

		' WHERE is added only when criteria or restrictions remain; otherwise every product is
		' returned.
		If Not Trim(SQLWhere).StartsWith("WHERE") And Len(Trim(SQLWhere)) > 0 Then SQLWhere = " WHERE " & SQLWhere

		g = SQLSelect & SQLFrom & SQLWhere & SQLOrderBy

		' Every {0}, including those inside criteria fragments, becomes the table name. Other
		' braces are left as they are.
		Return g.Replace("{0}", _tableName)
	End Function

	Protected Overrides Sub Initialize()
		MyBase.Initialize()

		' Both handlers are attached after MyBase.Initialize, so base setup is complete first.
		AddHandler _searchControl.CodeButtonClicked, AddressOf Me.SearchControl_CodeButtonClicked

		AddHandler _gridControl.ProductGroupMaintenance, AddressOf Me.GridControl_ProductGroupMaintenance
	End Sub

	Protected Overrides Sub ShowFormTitle()
	End Sub

	''' <summary>
	''' Appends one bracketed condition on fieldName and returns the result; whereCriteria is
	''' also updated through ByRef. Blank or whitespace-only input leaves it unchanged. A
	''' leading "&lt;&gt;" negates the test.
	''' </summary>
	Private Function AddStringListCriteria(ByRef whereCriteria As String, fieldName As String, fieldValue As String) As String
		' Find and parse the given comma-delimited values for inclusion in a WHERE SQL statement
		' NOTE: Manual entries to the search box are expected to be comma-delimited and
		'	single-quoted with special characters (i.e. '24','08','142')
		Dim strWild As String = SWUtilities.SQLWildCard(Program.Sys.DB_Type, False)
		Dim blnIsPositive As Boolean

		If Len(Trim(fieldValue)) > 0 Then
			blnIsPositive = True
			fieldValue = Trim(fieldValue)
			If Strings.Left(fieldValue & "  ", 2) = "<>" Then
				blnIsPositive = False
				' Mid from position 3 drops the "<>", and LTrim removes the spaces after it,
				' so "<> 24" tests 24.
				fieldValue = LTrim(Mid(fieldValue, 3))
			End If
			whereCriteria = SWResults.AddAnd(whereCriteria) & "("
			' A list is used only when the text contains a comma and starts with an
			' apostrophe. Anything else is one substring match: abc becomes LIKE with the
			' database wildcard on both sides, and "<> abc" becomes NOT LIKE.
			If InStr(fieldValue, ",") = 0 Or Strings.Left(fieldValue, 1) <> "'" Then
				whereCriteria &= fieldName & IIf(blnIsPositive, " LIKE '", " NOT LIKE '").ToString
				whereCriteria &= strWild & SWUtilities.ApostropheConvert(fieldValue) & strWild & "'"
			Else
				Dim strItems As String() = Split(fieldValue, ",")
				For intItem As Integer = 0 To UBound(strItems)
					Dim strItem As String = Trim(strItems(intItem))
					' Surrounding quotes are stripped from each item. Unquoted items such as
					' 08 in "'24', 08" are still accepted and quoted.
					If strItem.Length >= 2 AndAlso strItem.StartsWith("'") AndAlso strItem.EndsWith("'") Then strItem = strItem.Substring(1, strItem.Length - 2)
					' Collapsing '' before doubling keeps quotes that are already escaped from
					' being doubled twice: 'O''Brien' and 'O'Brien' both become 'O''Brien'.
					strItems(intItem) = "'" & Replace(Replace(strItem, "''", "'"), "'", "''") & "'"
				Next
				whereCriteria &= fieldName & IIf(blnIsPositive, " IN (", " NOT IN (").ToString & Join(strItems, ",") & ")"
			End If
			Return whereCriteria & ")"
		Else
			Return whereCriteria
		End If

	End Function

	Public Sub GridControl_ProductGroupMaintenance(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
		Dim blnModal As Boolean = False
		Dim frmP As System.Windows.Forms.Form = Nothing

		SWResults.OpenDataEntryForm(frmP, 168, "Products", "", "", False, Not (Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL = "Y"), False, False, "", True, Nothing)

	End Sub

End Class
