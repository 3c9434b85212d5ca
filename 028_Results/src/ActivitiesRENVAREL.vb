' Builds a data management center for activity records on top of RENVAREL. The constructor sets
' the table number, names and primary key, then Initialize connects the grid's mail merge, mass
' update and import events and the search control's lookup buttons to handlers in this class.
' GetSQL builds a query that joins activities to contacts, associates and activity types. It
' filters either by the standard search fields or by the advanced search, adds the record
' restrictions, and finally swaps every {0} placeholder for the table name.
' GridControl_GridInitialize defines grid columns keyed by the aliases GetSQL selects, with two
' extra columns when isBRINOZO is set. After a mass update or import the grid is reloaded through
' GridControl_GridRefresh; mass update also restores sort, filter, scroll position and checked
' rows.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.ComponentModel
Imports System.Data
Imports TorviLin
Imports Legacy.Lookup
Imports VBP_Results.Import.DataTable
Imports Legacy.CommonDBLayer

Public Class ActivitiesRENVAREL
	Inherits RENVAREL
	''' <summary>
	''' Created once per instance and exposed only through the overridden GridControl and
	''' StandardSearchControl properties, so the base class works with these same objects.
	''' </summary>
	Private ReadOnly _gridControl As ActivitiesGridControl = New ActivitiesGridControl
	Private ReadOnly _searchControl As ActivitiesSearchControl = New ActivitiesSearchControl

	''' <summary>
	''' The table number, names and key are assigned before Initialize runs, so everything it sets
	''' up already sees this center's table.
	''' </summary>
	Public Sub New()
		_tableNumber = G_con_intTableActivities
		_dataCenterName = "Activities"
		_dataCenterTitle = "Activities Data Management Center"

		_tableName = "Results_Activities"
		_primaryIdName = "ActivityID"

		Initialize()
	End Sub

	Public Overrides ReadOnly Property AdvancedSearchControl As AdvancedSearchControl
		Get
			' Returns the inherited _advancedSearchControl field; this class creates no advanced
			' search control of its own.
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

	''' <summary>
	''' Turns the selected primary IDs into an SQL criterion, then opens the letter loader for those
	''' IDs.
	''' </summary>
	Public Sub GridControl_ActivitiesMailMerge(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
		Dim strCriteria As String = String.Empty
		Dim strFirstID As String = String.Empty
		Dim strSecondaryIDs As String = String.Empty
		' UBound gives the last index, so a single selected ID yields 0 and the list-building
		' branch below is skipped.
		Dim intIDsLessOne As Integer = UBound(e.PrimaryIDs)
		For X As Integer = 0 To intIDsLessOne
			If X = 0 Then strFirstID = e.PrimaryIDs(X)
			If intIDsLessOne > 0 Then
				' A comma goes before every ID except the first, so IDs 5, 9 and 12 produce
				' "5,9,12".
				strSecondaryIDs &= String.Format("{0}{1}", IIf(X = 0, "", ","), e.PrimaryIDs(X))
			End If
		Next
		' With table Results_Activities and key ActivityID, the list above gives "
		' (Results_Activities.ActivityID IN (5,9,12)) ", while a lone ID 5 gives "
		' (Results_Activities.ActivityID = 5) ".
		If strSecondaryIDs.Length > 0 Then
			strCriteria = String.Format(" ({0}.{1} IN ({2})) ", _tableName, _primaryIdName, strSecondaryIDs)
		Else 'single ID
			strCriteria = String.Format(" ({0}.{1} = {2}) ", _tableName, _primaryIdName, strFirstID)
		End If

		' The letter loader receives the raw ID array together with this center's table number,
		' table name and key name.
		SWResults.LoadLetters(_tableNumber, _tableName, _primaryIdName, e.PrimaryIDs, "")
	End Sub

	Public Sub GridControl_ActivitiesMassUpdate(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
		Dim blnCanceled As Boolean = False
		Dim firstRow As UltraGridRow
		Dim intFirstRowIndex As Integer = 0
		Dim row As UltraGridRow
		Dim intActiveRowIndex As Integer = 0

		Dim blnSorted As Boolean
		Dim blnFiltered As Boolean
		Dim grdLayout As UltraGridLayout

		' Only the exact value "Y" grants access; any other value shows the message and leaves the
		' grid untouched.
		If AllowMassUpdateForUser <> "Y" Then
			MsgBox("You do not have access rights to use the Mass Update module." _
				  + vbNewLine + vbNewLine + "Please contact your System Administrator to change your User Record and " _
				  + "grant you access rights to this module.", vbOKOnly, "No Access Rights to use the Mass Update module")
		Else
			Using frm As New ContactMassUpdateForm
				With frm
					.IDs = e.PrimaryIDs
					._intMassWhat = 1
					.ShowDialog()
					' Any dialog result other than OK counts as a cancel, and then no refresh
					' happens.
					blnCanceled = (.DialogResult <> DialogResult.OK)
				End With
			End Using

			If Not blnCanceled Then
				blnSorted = False
				blnFiltered = False
				grdLayout = New UltraGridLayout
				' Positions are saved as list indexes before the refresh so the matching rows can
				' be looked up again afterwards; both default to 0 when nothing is active.
				If GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow IsNot Nothing Then
					intFirstRowIndex = GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow.ListIndex
				End If

				If GridControl.BaseGridView.ActiveRow IsNot Nothing Then
					intActiveRowIndex = GridControl.BaseGridView.ActiveRow.ListIndex
				End If

				If GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Count > 0 Then blnSorted = True
				If GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.Count > 0 Then blnFiltered = True

				' The layout is copied before the refresh only when a sort or filter exists, so
				' those settings can be put back on the reloaded rows.
				If blnSorted OrElse blnFiltered Then grdLayout.CopyFrom(GridControl.BaseGridView.DisplayLayout)
				GridControl_GridRefresh(GridControl, Nothing)
				If blnFiltered Then
					GridControl.BaseGridView.DisplayLayout.Bands(0).ColumnFilters.CopyFrom(grdLayout.Bands(0).ColumnFilters)
					' Filters are copied back first and sorting second, each followed by the grid
					' control's own SetFilter or SetSort call.
					GridControl.SetFilter()
				End If
				If blnSorted Then
					GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.CopyFrom(grdLayout.Bands(0).SortedColumns)
					GridControl.BaseGridView.DisplayLayout.Bands(0).SortedColumns.RefreshSort(True)
					GridControl.SetSort()
				End If

				' GetRowWithListIndex returns Nothing if the saved index is no longer present, for
				' example when the reload returns fewer rows; the scroll position then stays where
				' the refresh left it.
				firstRow = GridControl.BaseGridView.Rows.GetRowWithListIndex(intFirstRowIndex)
				If firstRow IsNot Nothing Then
					GridControl.BaseGridView.ActiveRowScrollRegion.FirstRow = firstRow
				End If

				row = GridControl.BaseGridView.Rows.GetRowWithListIndex(intActiveRowIndex)
				' Only real data rows become active. Group-by, filter and summary rows fall back
				' to the first visible row, which may itself be Nothing.
				If row IsNot Nothing AndAlso Not TypeOf row Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso Not TypeOf row Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso Not TypeOf row Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
					GridControl.BaseGridView.ActiveRow = row
				Else
					row = firstRow
					GridControl.BaseGridView.ActiveRow = row
				End If

				If row IsNot Nothing AndAlso Not TypeOf row Is Infragistics.Win.UltraWinGrid.UltraGridGroupByRow AndAlso Not TypeOf row Is Infragistics.Win.UltraWinGrid.UltraGridFilterRow AndAlso Not TypeOf row Is Infragistics.Win.UltraWinGrid.UltraGridSummaryRow Then
					GridControl.BaseGridView.ActiveRowScrollRegion.ScrollRowIntoView(row)
				End If

				' Each updated ID is matched by comparing the key cell as a string, and its
				' Checked cell is set again. IDs missing after the reload are skipped, and
				' SingleOrDefault throws if two rows share one key.
				For Each id As String In e.PrimaryIDs
					Dim obj As Object = (From row1 In GridControl.BaseGridView.Rows.GetAllNonGroupByRows
										 Where row1.GetCellValue(_primaryIdName).ToString = id.ToString).SingleOrDefault
					If obj IsNot Nothing Then
						CType(obj, UltraGridRow).Cells("Checked").Value = True
					End If
				Next
			End If
		End If
	End Sub

	''' <summary>
	''' The import form is opened with m_blnServiceOrder set to False, and the grid is refreshed
	''' however the dialog was closed.
	''' </summary>
	Public Sub GridControl_ActivitiesImport(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
		Using frm As New ImportActivityForm
			frm.m_blnServiceOrder = False
			frm.ShowDialog()
		End Using
		GridControl_GridRefresh(GridControl, Nothing)
	End Sub

	Public Overrides Sub GridControl_GridInitialize(sender As BaseGridControl, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
		' The base layout is applied first, so the column settings below override it.
		MyBase.GridControl_GridInitialize(sender, e)

		With _gridControl
			.SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)

			' Completed is read-only when AccessRights for this center with "D" returns Readonly;
			' every other column here is fixed as read-only.
			.SetColumn("Completed", "Completed", BaseGridControl.ColumnType.CheckBox, 90, AccessRights(_dataCenterName, "D", False, False) = AccessRightType.Readonly, False, HAlign.Default, False)
			.SetColumn("ActivityStatus", "Status", BaseGridControl.ColumnType.Text, 90, True, False, HAlign.Default, False)
			.SetColumn("AssignedTo", "Assigned To", BaseGridControl.ColumnType.Text, 110, True, False, HAlign.Default, False)
			.SetColumn("ActivityID", "Activity ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)

			.SetColumn("ActivityType", "Type", BaseGridControl.ColumnType.Text, 120, True, False, HAlign.Default, False)
			.SetColumn("Priority", "Priority", BaseGridControl.ColumnType.Text, 80, HAlign.Center)
			.SetColumn("StartDate", "Start Date", BaseGridControl.ColumnType.Date, True)
			.SetColumn("StartTime", "Time", BaseGridControl.ColumnType.Time, True)
			.SetColumn("TotalHours", "Hours", BaseGridControl.ColumnType.Decimal, 70, True, False, HAlign.Default, False)
			.SetColumn("Description", "Description", BaseGridControl.ColumnType.Text, 340, True, False, HAlign.Default, False)
			.SetColumn("Location", "Location", BaseGridControl.ColumnType.Text, 100, True, False, HAlign.Default, False)

			.SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)
			.SetColumn("ContactDisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 200, True, False, HAlign.Default, False)
			.SetColumn("ContactType", "Contact Type", BaseGridControl.ColumnType.Text, 80, True, False, HAlign.Default, False)
			.SetColumn("AssociateID", "Associate ID", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)
			.SetColumn("AssociateDisplayName", "Associate Display Name", BaseGridControl.ColumnType.Text, 200, True, False, HAlign.Default, False)
			.SetColumn("ProjectCode", "Proj./Opp. Code", BaseGridControl.ColumnType.Text, 120, True, False, HAlign.Default, False)
			.SetColumn("BillableActivity", "Billable", BaseGridControl.ColumnType.Text, 70, HAlign.Center)
			.SetColumn("BillQuantity", "Bill Hours", BaseGridControl.ColumnType.Decimal, 70, True, False, HAlign.Default, False)
			.SetColumn("ProductCode", "Billed Product", BaseGridControl.ColumnType.Text, 110, True, False, HAlign.Default, False)
			.SetColumn("BilledInvoiceID", "Billed Inv. #", BaseGridControl.ColumnType.NumericText, 80, True, False, HAlign.Default, False)

			.SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.Date, True)
			.SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, True, False, HAlign.Default, False)

			' These columns exist only when isBRINOZO is set, matching the extra fields added
			' to the SELECT list in GetSQL.
			If isBRINOZO Then
				.SetColumn("SRVUSER06", "Due By", BaseGridControl.ColumnType.Date, True)
				.SetColumn("Followup_ActivityID", "Parent Activity", BaseGridControl.ColumnType.Text, 80, True, False, HAlign.Default, False)
			End If

			' Footer totals use two decimals; for example, hours of 3.5 and 1.25 show as "Total:
			' 4.75".
			.SetSummaryColumn("TotalHours", "Total: {0:F2}")
			.SetSummaryColumn("BillQuantity", "Total: {0:F2}")
		End With

		' Custom layout is applied after all columns exist, and the ColumnsChanged handler is
		' attached after it.
		CustomizeGridLayout()
		AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged
	End Sub

	Public Overrides Sub GridControl_GridLoad(sender As BaseGridControl, e As BaseGridControl.GridEventArgs)
		' In standard search with the My view, SetMy is applied to the search control before the
		' base load runs.
		If Search = SearchMode.Standard Then
			If View = ViewMode.My Then _searchControl.SetMy()
		End If

		MyBase.GridControl_GridLoad(sender, e)
	End Sub

	Public Sub SearchControl_ContactIDButtonClicked(sender As ActivitiesSearchControl, e As EventArgs)
		Dim SW As clsSW = New clsSW
		Dim lngContactID As Integer
		Dim lngCurrentTable As Integer
		Dim lngTableNumber As Integer
		Dim m_strDataCenterName As String
		Dim m_strOpenTableWith As String
		Dim m_blnAutoSelect As Boolean
		Dim m_strDefaultWhere As String
		Dim m_strReturnValue As String
		Dim objReturn As Object

		lngContactID = 0
		lngCurrentTable = -987
		' These fixed arguments are passed to SelectLinkedRecord unchanged.
		lngTableNumber = 41
		m_strDataCenterName = "CMD_LINK_CONTACT"
		m_strOpenTableWith = "Results_Contacts"
		m_blnAutoSelect = True
		m_strDefaultWhere = ""
		m_strReturnValue = ""
		objReturn = Nothing

		SWResults.SelectLinkedRecord(lngCurrentTable, SW, lngTableNumber, m_strDataCenterName, m_strOpenTableWith, _
				   m_blnAutoSelect, m_strDefaultWhere, lngContactID, m_strReturnValue, objReturn, False, "", False)

		' The text box shows lngContactID as it stands after the call, so it shows "0" if the
		' lookup leaves the value unchanged.
		_searchControl.ContactIDTextBox.Text = lngContactID.ToString
	End Sub

	Public Sub SearchControl_ProjectCodeButtonClicked(sender As ActivitiesSearchControl, e As EventArgs)
		Dim lngProjectID As Integer = 0
		Dim strProjectCode As String = SWResults.SelectProjectCode(0, False)
		' An empty result keeps the previous text, so closing the picker without a choice does not
		' clear the field.
		If strProjectCode <> "" Then
			_searchControl.ProjectCodeTextBox.Text = strProjectCode
		End If
	End Sub

	Protected Overrides Sub ExcelCellExported(sender As Object, e As CellExportedEventArgs)
		' Completed reaches the export as the 1/0 value produced in GetSQL and is written as Y/N.
		' The match is on the header caption, so renaming that caption stops the conversion.
		If e.GridColumn.Header.Caption.Equals("Completed") Then
			If CInt(e.Value) <> 0 Then
				e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).Value = "Y"
			Else
				e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).Value = "N"
			End If
		End If
	End Sub

	''' <summary>
	''' All SQL fragments use {0} for the activity table, and the placeholder is replaced only at
	''' the end.
	''' </summary>
	Protected Overrides Function GetSQL(Optional mode As SearchMode = SearchMode.Standard) As String
		Dim strSQL As String = ""
		Dim strSQL_SELECT As String = "SELECT "
		Dim strSQL_ORDER As String = " ORDER BY "
		Dim strSQL_FROM As String = " FROM "
		Dim strCriteria As String = ""

		' 'Y' becomes 1 and anything else, including 'N', becomes 0, which fills the Completed
		' checkbox column.
		strSQL_SELECT &= " CASE WHEN {0}.Completed = 'Y' THEN 1 ELSE 0 END AS Completed, "
		strSQL_ORDER &= " {0}.StartDateTime "
		' The aliases here must match the keys given to SetColumn. TotalHours is DurationTotal
		' divided by 60, and StartDateTime is selected for the ORDER BY.
		strSQL_SELECT &= " {0}.ActivityStatus, {0}.AssignedTo, {0}.ActivityID, {0}.ActivityType, {0}.Priority, {0}.StartDate, {0}.StartTime, {0}.DurationTotal/60 AS TotalHours, {0}.Description, {0}.Location, {0}.ContactID, Results_Contacts.DisplayName AS ContactDisplayName, Results_Contacts.ContactType AS ContactType, {0}.AssociateID, Results_ContactAssociates.DisplayName AS AssociateDisplayName, {0}.CategoryCode AS ProjectCode, {0}.BillableActivity, {0}.BillQuantity, {0}.ProductCode, {0}.BilledInvoiceID, {0}.UpdatedOn, {0}.UpdatedBy, {0}.StartDateTime "

		' ColorInCalendar is selected only when the configuration value is exactly "Y".
		If Sys.Configuration.ActivityCalColorOnRENVAREL = "Y" Then
			strSQL_SELECT &= ", {0}.ColorInCalendar "
		End If
		If isBRINOZO Then
			strSQL_SELECT &= ", {0}.SRVUSER06, {0}.Followup_ActivityID "
		End If

		' Left joins keep activities that have no contact, no associate or no matching type row;
		' those joined columns come back null.
		strSQL_FROM &= " (({0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID) LEFT OUTER JOIN Results_ContactAssociates ON {0}.AssociateID = Results_ContactAssociates.AssociateID) LEFT OUTER JOIN Lookup_ActivityTypes ON {0}.ActivityType = Lookup_ActivityTypes.Code "

		'*************************************************************************************************
		'Add criteria as appropriate based on selected options
		'*************************************************************************************************

		If mode = SearchMode.Standard Then
			' Each helper receives the criteria built so far and returns the extended string, so
			' the order of the calls sets the order of the terms.
			strCriteria = AddNumericCriteria(strCriteria, "{0}.ActivityID", _searchControl.IDTextBox.Text)
			strCriteria = AddRepAssignCriteria(strCriteria, _searchControl.UserNameComboBox.Value.ToString(), "{0}.AssignedTo", "{0}.AssignedTo")
			strCriteria = AddNameCriteria(strCriteria, "{0}.ActivityType", _searchControl.TypeComboBox.Value.ToString(), False, False, False)
			strCriteria = AddNumericCriteria(strCriteria, "{0}.ContactID", _searchControl.ContactIDTextBox.Text)
			strCriteria = AddCriteria(strCriteria, "{0}.CategoryCode", _searchControl.ProjectCodeTextBox.Text, False)
			strCriteria = AddDateCriteria(strCriteria, "{0}.StartDate", _searchControl.DateAfterUCC.Text, True)
			strCriteria = AddDateCriteria(strCriteria, "{0}.StartDate", _searchControl.DateBeforeUCC.Text, False)
			strCriteria = AddDateRangeCriteria(strCriteria, "{0}.StartDate", _searchControl.ForTheNextNUD.Value)
			strCriteria = AddDescriptionNotesCriteria(strCriteria, _searchControl.NotesTextBox.Text)

			If _searchControl.PendingOnlyCheckBox.Checked Then
				strCriteria = SWResults.AddAnd(strCriteria) & "{0}.Completed = 'N'"
			End If

			If Not _searchControl.BeforeTodayCheckBox.Checked Then
				' When Before Today is unchecked, activities dated before today are excluded
				' through a date literal built for the configured database type.
				strCriteria = SWResults.AddAnd(strCriteria) & "{0}.StartDate >= " & SWUtilities.SQLDate(CInt(Program.Sys.DB_Type), Date.Now, Nothing)
			End If

			If _searchControl.InvoicedOnlyCheckBox.Checked Then
				' When checked, this keeps only billable activities whose BilledInvoiceID is 0.
				strCriteria = SWResults.AddAnd(strCriteria) & "({0}.BillableActivity =  'Y') AND ({0}.BilledInvoiceID = 0)"
			End If

			' If any criterion contains "<invalid>", all standard criteria are dropped, and only
			' the record restrictions below still apply.
			If strCriteria.Contains("<invalid>") Then
				strCriteria = ""
			End If
		ElseIf mode = SearchMode.Advanced Then
			' In advanced mode, the criteria and the FROM clause are both handed to
			' SetAdvancedSearch instead of the fields above.
			SetAdvancedSearch(strCriteria, strSQL_FROM)
		End If

		'limit record display based on logged on user and configuration rule
		strCriteria = DBHelper.GetCombinedPhrase(New String() {strCriteria, SWResults.GetRecordRestrictions(_tableNumber, "")})

		' WHERE is added only to non-empty criteria that lack it; for example, "A AND B" becomes "
		' WHERE A AND B".
		If Not Trim(strCriteria).StartsWith("WHERE") And Len(Trim(strCriteria)) > 0 Then strCriteria = " WHERE " & strCriteria
		strSQL = strSQL_SELECT & strSQL_FROM & strCriteria & strSQL_ORDER

		' Placeholders from every source are replaced here, including advanced search and
		' restrictions, so "{0}.ActivityID" becomes "Results_Activities.ActivityID".
		Return strSQL.Replace("{0}", _tableName)
	End Function

	Protected Overrides Sub Initialize()
		' The base setup runs first, then this center's grid and search events are attached; the
		' constructor calls this once per instance.
		MyBase.Initialize()
		AddHandler _gridControl.ActivitiesMailMerge, AddressOf GridControl_ActivitiesMailMerge
		AddHandler _gridControl.ActivitiesMassUpdate, AddressOf GridControl_ActivitiesMassUpdate
		AddHandler _gridControl.ActivitiesImport, AddressOf GridControl_ActivitiesImport

		AddHandler _searchControl.ContactIDButtonClicked, AddressOf SearchControl_ContactIDButtonClicked
		AddHandler _searchControl.ProjectCodeButtonClicked, AddressOf SearchControl_ProjectCodeButtonClicked
	End Sub

	''' <summary>
	''' This empty override replaces the base title display, so no form title is shown.
	''' </summary>
	Protected Overrides Sub ShowFormTitle()
		'do nothing
	End Sub
End Class
