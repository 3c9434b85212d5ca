' Configures the RENVAREL base for document records. The constructor sets the table number, names
' and primary key, then calls Initialize. The grid-initialize override lays out the columns that
' GetSQL's SELECT list supplies. GetSQL reads the standard search boxes or, in advanced mode,
' calls SetAdvancedSearch, then merges the restrictions for the table number. Initialize also
' wires the grid's mass-update event to a handler that opens the mass update dialog for the
' checked IDs, reloads the grid, and restores filters, sort, scroll position, active row and
' checkboxes.
Imports System.Windows.Forms
Imports Infragistics.Win

Public Class DocumentsRENVAREL
	Inherits RENVAREL

	''' <summary>
	''' Both controls are created with the instance and handed out through the overrides below.
	''' </summary>
	Private ReadOnly _gridControl As New DocumentsGridControl
	Private ReadOnly _searchControl As New DocumentsSearchControl

	Public Sub New()

		' These fields are set before Initialize is called. GetSQL reads _tableName and
		' _tableNumber, and the mass update handler matches rows by _primaryIdName.
		_tableNumber = Program.G_con_intTableDocuments
		_dataCenterName = "Documents"
		_dataCenterTitle = "Documents Data Management Center"
		_tableName = "Results_Documents"
		_primaryIdName = "DocumentID"

		Initialize()

	End Sub


	Public Overrides ReadOnly Property AdvancedSearchControl As AdvancedSearchControl
		Get
			' Returns the base class's advanced search control, while the other two overrides
			' return this class's own controls.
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

			' The unlabeled checkbox column is the one the mass update handler ticks again after a
			' refresh.
			.SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
			.SetColumn("DocumentID", "Document ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)
			.SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)
			.SetColumn("DisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 200, True, False, HAlign.Default, False)
			.SetColumn("ContactType", "Contact Type", BaseGridControl.ColumnType.Text, 80, True, False, HAlign.Default, False)
			.SetColumn("CategoryCode", "Proj./Opp. Code", BaseGridControl.ColumnType.Text, 120, True, False, HAlign.Default, False)
			.SetColumn("DocumentDate", "Document Date", BaseGridControl.ColumnType.Date, True)
			.SetColumn("Description", "Document Description", BaseGridControl.ColumnType.Text, 350, True, False, HAlign.Default, False)
			.SetColumn("Location", "File Name", BaseGridControl.ColumnType.Text, 220, True, False, HAlign.Default, False)
			.SetColumn("DocumentType", "Document Type", BaseGridControl.ColumnType.Text, 120, True, False, HAlign.Default, False)
			.SetColumn("Owner", "Document Owner", BaseGridControl.ColumnType.Text, 100, True, False, HAlign.Default, False)
			.SetColumn("Private", "Private Flag", BaseGridControl.ColumnType.Text, 70, HAlign.Center)
			.SetColumn("LocationType", "Location Type", BaseGridControl.ColumnType.Text, 80, HAlign.Center)
			.SetColumn("ActivityID", "Activity ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)
			.SetColumn("QuoteID", "Quote ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)

			' These columns exist only under isBRINOZO, matching the extra fields GetSQL selects
			' under the same flag, so keep the two in step.
			If Program.isBRINOZO Then
				.SetColumn("IPID", "IP ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)
				.SetColumn("AddlInfo", "Add'l Info", BaseGridControl.ColumnType.Text, 120, True, False, HAlign.Default, False)
				.SetColumn("AssociateID", "Associate ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)
			End If

			.SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date, True)
			.SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, True, False, HAlign.Default, False)

		End With

		' ColumnsChanged is only hooked after all columns and the customized layout are in place,
		' so setup itself never reaches GridControl_ColumnsChanged.
		CustomizeGridLayout()

		' Now that the above columns have been setup, allow customer to configure
		' the grid's column layout.
		AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged

	End Sub

	Public Overrides Sub GridControl_GridLoad(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)

		' If we are in the initial load, then set search criteria to My Documents
		If Search = RENVAREL.SearchMode.Standard AndAlso View = RENVAREL.ViewMode.My Then
			' SetMy runs before MyBase.GridControl_GridLoad.
			_searchControl.SetMy()
		End If

		MyBase.GridControl_GridLoad(sender, e)

	End Sub

	''' <summary>
	''' Builds the grid query. Every fragment keeps {0} as the table placeholder, filled by the one
	''' Replace at the end; other braces in criteria or restriction text are left as they are.
	''' </summary>
	Protected Overrides Function GetSQL(Optional ByVal mode As RENVAREL.SearchMode = RENVAREL.SearchMode.Standard) As String

		Dim strRetVal As String = ""
		Dim strFields As String = "SELECT "
		Dim strOrderBy As String = " ORDER BY "
		Dim strTables As String = " FROM "
		Dim strCrit As String = ""

		' Newest documents first, by descending ID.
		strOrderBy &= " {0}.DocumentID DESC "
		strFields &= " {0}.DocumentID, {0}.ContactID, Results_Contacts.DisplayName, Results_Contacts.ContactType AS ContactType, {0}.CategoryCode, {0}.DocumentDate, {0}.Description, {0}.Location, {0}.DocumentType, {0}.Owner, {0}.Private, {0}.LocationType, {0}.IsMailMergeDoc, {0}.UpdatedOn, {0}.UpdatedBy, {0}.ActivityID, {0}.QuoteID  "
		If Program.isBRINOZO Then
			' The leading comma continues the field list above.
			strFields &= " , {0}.IPID, {0}.AddlInfo, {0}.AssociateID "
		End If

		' The left outer join keeps documents that have no matching contact; their contact columns
		' come back empty.
		strTables &= " {0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID "

		' Use Selection Criteria
		If mode = SearchMode.Standard Then

			' Each Add*Criteria call takes the accumulated text and returns it with one more
			' condition. The True and False on the date calls separate the "after" bound from the
			' "before" bound.
			strCrit = AddNumericCriteria(strCrit, "{0}.DocumentID", _searchControl.IDTextBox.Text)
			strCrit = AddNumericCriteria(strCrit, "{0}.ContactID", _searchControl.ContactIDTextBox.Text)
			strCrit = AddNameCriteria(strCrit, "{0}.Description", _searchControl.DescriptionTextBox.Text, False, False, False)
			strCrit = AddDateCriteria(strCrit, "{0}.DocumentDate", _searchControl.DateAfterUCC.Text, True)
			strCrit = AddDateCriteria(strCrit, "{0}.DocumentDate", _searchControl.DateBeforeUCC.Text, False)
			strCrit = AddRepAssignCriteria(strCrit, _searchControl.OwnerComboBox.Value.ToString(), "{0}.Owner", "{0}.Owner")

			' Remove invalid values
			If strCrit.Contains("<invalid>") Then
				' Any criterion that produced "<invalid>" discards all standard criteria, leaving
				' only the record restrictions below.
				strCrit = ""
			End If

		ElseIf mode = SearchMode.Advanced Then

			SetAdvancedSearch(strCrit, strTables)

		End If

		' Org specific restricitons based on Table # constants in Results
		strCrit = DBHelper.GetCombinedPhrase(New String() {strCrit, SWResults.GetRecordRestrictions(_tableNumber, "")})
		' WHERE is prefixed only when the merged text is non-empty and does not already begin with
		' it. For example, "x = 1" becomes " WHERE x = 1", while an empty result adds no WHERE at
		' all.
		If Not Trim(strCrit).StartsWith("WHERE") And Len(Trim(strCrit)) > 0 Then
			strCrit = " WHERE " & strCrit
		End If

		strRetVal = strFields & strTables & strCrit & strOrderBy

		' For example, "{0}.DocumentID" becomes "Results_Documents.DocumentID".
		Return strRetVal.Replace("{0}", _tableName)
	End Function

	Protected Overrides Sub Initialize()
		MyBase.Initialize()

		' The mass update handler is attached here, after the base setup.
		AddHandler _gridControl.DocumentsMassUpdate, AddressOf GridControl_DocumentsMassUpdate

	End Sub

	Protected Overrides Sub ShowFormTitle()

	End Sub

	Public Sub GridControl_DocumentsMassUpdate(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
		Dim bSucceeded As Boolean = False

		' Access requires the exact value "Y"; anything else only shows the message.
		If Program.AllowMassUpdateForUser <> "Y" Then
			MsgBox("You do not have access rights to use the Mass Update module." & vbCrLf & vbCrLf & "Please contact your System Administrator to change your User Record and grant you access rights to this module.", MsgBoxStyle.OkOnly, "No Access Rights to use the Mass Update module")
		Else
			' The result is read into bSucceeded inside the Using block, so the grid refresh below
			' runs after the dialog is disposed.
			Using massUpdateForm As New ContactMassUpdateForm
				With massUpdateForm
					.IDs = e.PrimaryIDs
					._intMassWhat = 2
					.ShowDialog()
					bSucceeded = (.DialogResult = System.Windows.Forms.DialogResult.OK)
				End With
			End Using

			If bSucceeded Then
				Dim sortedAny As Boolean = False
				Dim sortedBoth As Boolean = False
				Dim activeRowListIndex As Integer
				Dim firstRowListIndex As Integer
				Dim layout As New Infragistics.Win.UltraWinGrid.UltraGridLayout

				' List indexes are positions in the bound data, used to find rows again after the
				' refresh. They stay 0 when there is no first or active row.
				If Not Me.GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow Is Nothing Then
					firstRowListIndex = Me.GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex()
				End If

				If Not Me.GridControl.BaseGridView.ActiveRow Is Nothing Then
					activeRowListIndex = Me.GridControl.BaseGridView.ActiveRow.ListIndex()
				End If


				If Me.GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then
					sortedAny = True
				End If

				' sortedBoth is set by column filters alone. Either flag causes the whole display
				' layout to be copied before the refresh replaces it.
				If Me.GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then
					sortedBoth = True

				End If

				If sortedAny Or sortedBoth Then
					layout.CopyFrom(Me.GridControl.BaseGridView.DisplayLayout)
				End If

				' Refreshing rebuilds the rows, which is why the positions, sort and filters were
				' captured first.
				Me.GridControl_GridRefresh(Me.GridControl, Nothing)


				' Reapply filters
				If sortedBoth Then
					' Filters are restored before the sort, and each is followed by the control's
					' SetFilter or SetSort.
					Me.GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(layout.Bands(0).ColumnFilters)
					Me.GridControl.SetFilter()
				End If

				' Reapply sort
				If sortedAny Then
					Me.GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(layout.Bands(0).SortedColumns)
					Me.GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
					Me.GridControl.SetSort()
				End If

				' Rows are matched by list index, not by ID, so this restores a position rather
				' than a particular record.
				Dim firstRow As Infragistics.Win.UltraWinGrid.UltraGridRow = Me.GridControl.BaseGridView.Rows.GetRowWithListIndex(firstRowListIndex)
				If Not firstRow Is Nothing Then
					Me.GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = firstRow
				End If

				Dim activeRow As Infragistics.Win.UltraWinGrid.UltraGridRow = Me.GridControl.BaseGridView.Rows.GetRowWithListIndex(activeRowListIndex)

				' Group-by, filter and summary rows cannot become the active row. In that case the
				' restored first row is used, which may be Nothing.
				If Not activeRow Is Nothing AndAlso Not TypeOf activeRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso Not TypeOf activeRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso Not TypeOf activeRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
					Me.GridControl.BaseGridView.ActiveRow = activeRow
				Else
					activeRow = firstRow
					Me.GridControl.BaseGridView.ActiveRow = activeRow
				End If


				' Scroll to the active row

				If Not activeRow Is Nothing AndAlso Not TypeOf activeRow Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso Not TypeOf activeRow Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso Not TypeOf activeRow Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
					Me.GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(activeRow)
				End If

				For Each tID As String In e.PrimaryIDs
					' Rows are compared by the string form of the primary key. SingleOrDefault
					' throws if two non-group rows carry the same ID.
					Dim checkedrow As Infragistics.Win.UltraWinGrid.UltraGridRow = Me.GridControl.BaseGridView.Rows.GetAllNonGroupByRows().SingleOrDefault(Function(row) (row.GetCellValue(_primaryIdName)).ToString() = tID.ToString())

					If Not checkedrow Is Nothing Then
						checkedrow.Cells("Checked").Value = True
					End If
				Next

			End If
		End If
	End Sub

End Class
