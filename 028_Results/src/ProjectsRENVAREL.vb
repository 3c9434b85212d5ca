''' <summary>
''' Builds the projects and contracts data-management view over the Results_Projects table, with
''' contact and associate names joined in. The constructor sets the table identifiers before calling
''' Initialize. GridControl_GridInitialize then lays out grid columns according to site flags, and
''' GetSQL builds the query that fills them from the state of _searchControl. The Sales Ops check
''' box on that search control ties the two together: GetSQL selects IsOpportunity and drops the
''' opportunity filter only while it is checked. StandardSearchControl_FindButtonClicked then shows
''' IsOpportunity and hides the Checked column to match, and reverses this when the box is clear.
''' </summary>
Public Class ProjectsRENVAREL
	Inherits RENVAREL

	''' <summary>
	''' Created with the form and never replaced. GridControl returns it, and
	''' GridControl_GridInitialize defines its columns.
	''' </summary>
	Private ReadOnly _gridControl As New ProjectsGridControl
	''' <summary>
	''' Its text boxes, combo boxes and check boxes are read in GetSQL. Its Sales Ops check box also
	''' drives the column toggling after a find.
	''' </summary>
	Private ReadOnly _searchControl As New ProjectsSearchControl

	Sub New()
		' The table number, names and key settings are all assigned before Initialize runs, so the
		' initialization sees them already in place.
		_tableNumber = G_con_intTableProjects
		_dataCenterName = "Projects"
		_dataCenterTitle = "Projects & Contracts Data Management Center"
		' This value replaces every {0} placeholder in GetSQL. The IsOpportunity filter there
		' names Results_Projects directly, so the two must stay the same.
		_tableName = "Results_Projects"

		_primaryIdName = "Code"
		' Code is the primary key and holds text, not a number.
		_primaryIdIsCharacter = True
		Initialize()
	End Sub

	Public Overrides ReadOnly Property AdvancedSearchControl As AdvancedSearchControl
		Get
			' Returns the advanced search control held by the base class; this class keeps no
			' field of its own for it.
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
	''' Column set and labels vary by site. DORNEVO renames several standard columns and adds job
	''' staff columns. The Solsanex sample and rug tracking columns are added for that site only.
	''' USERFIELD columns get fixed labels for BRINOZO, SOMA and DORNEVO, and configured labels for
	''' every other site.
	''' </summary>
	Public Overrides Sub GridControl_GridInitialize(ByVal sender As BaseGridControl, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
		' The base layout runs first, and only then are the columns below defined.
		MyBase.GridControl_GridInitialize(sender, e)
		With _gridControl
			.SetColumn("Checked", "", BaseGridControl.ColumnType.CheckBox, False, True)
			' Both branches set the same four columns with the same types and widths, so only the
			' captions differ.
			If isDORNEVO Then
				.SetColumn("ProjectType", "Work Type", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("IsOpportunity", "IsOpportunity", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("Code", "Job#", BaseGridControl.ColumnType.Text, 120, True)
				.SetColumn("ProjectName", "Job Name", BaseGridControl.ColumnType.Text, 180, True)
			Else
				.SetColumn("ProjectType", "Project Type", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("IsOpportunity", "IsOpportunity", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("Code", "Project Code", BaseGridControl.ColumnType.Text, 120, True)
				.SetColumn("ProjectName", "Project Name", BaseGridControl.ColumnType.Text, 180, True)
			End If
			' Date columns are set without a width argument, unlike the text and numeric columns.
			.SetColumn("ProjectStarted", "Started", BaseGridControl.ColumnType.[Date], True)
			.SetColumn("ContractExpectedDate", "Expected", BaseGridControl.ColumnType.[Date], True)
			.SetColumn("ProjectCompleted", "Completed", BaseGridControl.ColumnType.[Date], True)
			.SetColumn("PercentComplete", "% Complete", BaseGridControl.ColumnType.Decimal, 100, True)
			If isDORNEVO Then
				.SetColumn("AssignedTo", "Biller", BaseGridControl.ColumnType.Text, 110, True)
			Else
				.SetColumn("AssignedTo", "Assigned To", BaseGridControl.ColumnType.Text, 110, True)
			End If
			' The configured label is used when it is not an empty string. For example, "Agent"
			' gives the caption "Agent", while "" falls back to "Sales Rep.".
			.SetColumn("SalesRep", IIf(Sys.Configuration.SalesRepContactProjectFieldLabel <> "", Sys.Configuration.SalesRepContactProjectFieldLabel, "Sales Rep."), BaseGridControl.ColumnType.Text, 100, True)
			.SetColumn("ProjectStatus", "Status", BaseGridControl.ColumnType.Text, 100, True)
			If isDORNEVO Then
				.SetColumn("ProjectStage", "Program", BaseGridControl.ColumnType.Text, 90, True)
				.SetColumn("Job_Dispatcher", "Dispatcher", BaseGridControl.ColumnType.Text, 110, True)
			Else
				.SetColumn("ProjectStage", "Stage", BaseGridControl.ColumnType.Text, 90, True)
				' ProjectSource gets a column only outside DORNEVO, where Dispatcher takes its
				' place. It is still selected for every site.
				.SetColumn("ProjectSource", "Source", BaseGridControl.ColumnType.Text, 100, True)
			End If
			.SetColumn("ContactID", "Contact ID", BaseGridControl.ColumnType.NumericText, 80, True)
			.SetColumn("DisplayName", "Contact Display Name", BaseGridControl.ColumnType.Text, 200, True)
			.SetColumn("ContactType", "Contact Type", BaseGridControl.ColumnType.Text, 80, True)
			.SetColumn("AssociateID", "Associate ID", BaseGridControl.ColumnType.NumericText, 80, True)
			.SetColumn("AssociateDisplayName", "Associate Display Name", BaseGridControl.ColumnType.Text, 200, True)
			.SetColumn("Description", "Project Description", BaseGridControl.ColumnType.Text, 250, True)
			.SetColumn("PurchaseOrder", "P.O.", BaseGridControl.ColumnType.Text, 80, True)

			' These columns match the NR_ and amount fields that GetSQL selects under the same
			' isSolsanexRugs flag.
			If isSolsanexRugs Then
				.SetColumn("NR_SO_Order", "Samp. Order/Render Aprvl", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_SO_Factory", "Samp. Factory", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("NR_SO_ExpectedDelivery", "Samp. Expected Delivery", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_SO_ShippedFOB", "Samp. Shipped FOB", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_SO_CarrierToSOLSANEX", "Samp. Carrier To SOLSANEX", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("NR_SO_TrackingToSOLSANEX", "Samp. AWB or Tracking To SOLSANEX", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("NR_SO_ReceivedAtSOLSANEX", "Samp. Received At SOLSANEX", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_SO_ShippedToClient", "Samp. Shipped To Client", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_SO_CarrierToClient", "Samp. Carrier To Client", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("NR_SO_TrackingToClient", "Samp. AWB or Tracking To Client", BaseGridControl.ColumnType.Text, 140, True)
				.SetColumn("NR_SO_ReceivedByClient", "Samp. Received By Client", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_SO_ReceivedClientApproval", "Samp. Received Client Approval", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_PR_Order", "Rug Order", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_PR_Factory", "Rug Factory", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("NR_PR_ExpectedDelivery", "Rug Expected Delivery", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_PR_ReceivedInstalled", "Rug Revised Delivery", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_PR_EstShippedFOB", "Rug Est. Shipped FOB", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_PR_ShippedFOB", "Rug Shipped FOB", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_PR_CarrierToSOLSANEX", "Rug Carrier To SOLSANEX", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("NR_PR_TrackingToSOLSANEX", "Rug AWB or Tracking To SOLSANEX", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("NR_PR_ReceivedAtSOLSANEX", "Rug Received At SOLSANEX", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_PR_ShippedToClient", "Rug Shipped To Client/Instlr", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("NR_PR_CarrierToClient", "Rug Carrier To Client/Instlr", BaseGridControl.ColumnType.Text, 100, True)
				.SetColumn("NR_PR_TrackingToClient", "Rug AWB or Tracking To Client", BaseGridControl.ColumnType.Text, 140, True)
				.SetColumn("NR_PR_ReceivedByClient", "Rug Received/Installed On", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("ContractAmount", "Contract Amount", BaseGridControl.ColumnType.Currency, 100, True)
				.SetColumn("ActualBilled", "Billed To Date", BaseGridControl.ColumnType.Currency, 100, True)
				.SetColumn("ActualPayments", "Payments To Date", BaseGridControl.ColumnType.Currency, 100, True)
				.SetColumn("ActualUnBilled", "Estimated Balance", BaseGridControl.ColumnType.Currency, 100, True)
			End If

			' The branches are tested in order, so when more than one flag is set, the first match
			' decides the USERFIELD columns. GetSQL selects USERFIELD01 to 07 and 13 to 15 for
			' every site, whichever of them get a column here.
			If isBRINOZO Then
				.SetColumn("USERFIELD01", "Filed", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("USERFIELD02", "Published", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("USERFIELD03", "Granted", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("USERFIELD04", "Next Rnwl Due", BaseGridControl.ColumnType.[Date], True)
			ElseIf isSOMA Then
				.SetColumn("USERFIELD01", "Phase I", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("USERFIELD02", "Phase II", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("USERFIELD03", "Phase III", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("USERFIELD04", "Phase IV", BaseGridControl.ColumnType.[Date], True)
				.SetColumn("USERFIELD05", "Pricing 1", BaseGridControl.ColumnType.Decimal, 100, True)
				.SetColumn("USERFIELD06", "Pricing 2", BaseGridControl.ColumnType.Decimal, 100, True)
				.SetColumn("USERFIELD07", "Pricing 3", BaseGridControl.ColumnType.Decimal, 100, True)
			ElseIf isDORNEVO Then
				' This branch shows none of USERFIELD01 to 04, and it gives USERFIELD05 to 07
				' fixed captions instead of configured ones.
				.SetColumn("Job_Supervisor", "Supervisor", BaseGridControl.ColumnType.Text, 110, True)
				.SetColumn("Job_Technician", "Technician", BaseGridControl.ColumnType.Text, 110, True)
				.SetColumn("Job_YearBuilt", "Year Built", BaseGridControl.ColumnType.NumericText, 80, True)
				.SetColumn("Job_Estimator", "Estimator", BaseGridControl.ColumnType.Text, 110, True)
				.SetColumn("USERFIELD05", "Budget", BaseGridControl.ColumnType.Decimal, 100, True)
				.SetColumn("USERFIELD06", "Store #", BaseGridControl.ColumnType.NumericText, 80, True)
				.SetColumn("USERFIELD07", "Contract", BaseGridControl.ColumnType.Decimal, 100, True)
				.SetColumn("Job_Deductible", "Deductible", BaseGridControl.ColumnType.Currency, 100, True)
			Else
				' ZALBEVIO uses text fields 13 to 15 in place of the numeric fields 5 to 7 that
				' other sites show.
				If isZALBEVIO Then
					.SetColumn("USERFIELD01", Sys.Configuration.ProjUser01Label, BaseGridControl.ColumnType.[Date], True)
					.SetColumn("USERFIELD02", Sys.Configuration.ProjUser02Label, BaseGridControl.ColumnType.[Date], True)
					.SetColumn("USERFIELD03", Sys.Configuration.ProjUser03Label, BaseGridControl.ColumnType.[Date], True)
					.SetColumn("USERFIELD04", Sys.Configuration.ProjUser04Label, BaseGridControl.ColumnType.[Date], True)
					.SetColumn("USERFIELD13", Sys.Configuration.ProjUser13Label, BaseGridControl.ColumnType.Text, 80, True)
					.SetColumn("USERFIELD14", Sys.Configuration.ProjUser14Label, BaseGridControl.ColumnType.Text, 80, True)
					.SetColumn("USERFIELD15", Sys.Configuration.ProjUser15Label, BaseGridControl.ColumnType.Text, 80, True)
				Else
					' Captions come from configuration, while the types stay fixed: fields 1 to 4
					' are dates and fields 5 to 7 are decimals.
					.SetColumn("USERFIELD01", Sys.Configuration.ProjUser01Label, BaseGridControl.ColumnType.[Date], True)
					.SetColumn("USERFIELD02", Sys.Configuration.ProjUser02Label, BaseGridControl.ColumnType.[Date], True)
					.SetColumn("USERFIELD03", Sys.Configuration.ProjUser03Label, BaseGridControl.ColumnType.[Date], True)
					.SetColumn("USERFIELD04", Sys.Configuration.ProjUser04Label, BaseGridControl.ColumnType.[Date], True)
					.SetColumn("USERFIELD05", Sys.Configuration.ProjUser05Label, BaseGridControl.ColumnType.Decimal, 100, True)
					.SetColumn("USERFIELD06", Sys.Configuration.ProjUser06Label, BaseGridControl.ColumnType.Decimal, 100, True)
					.SetColumn("USERFIELD07", Sys.Configuration.ProjUser07Label, BaseGridControl.ColumnType.Decimal, 100, True)
				End If
			End If

			' The audit and export columns are defined last for every site.
			.SetColumn("UpdatedOn", "Updated On", BaseGridControl.ColumnType.[Date], True)
			.SetColumn("UpdatedBy", "Updated By", BaseGridControl.ColumnType.Text, 90, True)
			.SetColumn("QBI_ExportOn", "Exported To QB", BaseGridControl.ColumnType.[Date], True)
			.SetColumn("QBI_ImportOn", "Imported From QB", BaseGridControl.ColumnType.[Date], True)
		End With
		' Runs only after every column above has been defined.
		CustomizeGridLayout()
		' Hidden at layout time because IsOpportunity is selected only while the Sales Ops box is
		' checked. The find handler shows it again when needed.
		GridControl.HideColumn("IsOpportunity")
		AddHandler GridControl.ColumnsChanged, AddressOf GridControl_ColumnsChanged
	End Sub

	Public Overrides Sub StandardSearchControl_FindButtonClicked(ByVal sender As BaseSearchControl, ByVal e As EventArgs)
		' The base find handling runs first. Afterwards, exactly one of Checked and IsOpportunity
		' is left visible, depending on the Sales Ops box.
		MyBase.StandardSearchControl_FindButtonClicked(sender, e)
		If _searchControl.ShowSalesOpsCheckBox.Checked Then
			GridControl.HideColumn("Checked")
			GridControl.ShowColumn("IsOpportunity")
		Else
			GridControl.ShowColumn("Checked")
			GridControl.HideColumn("IsOpportunity")
		End If
	End Sub

	Public Overrides Sub GridControl_GridLoad(ByVal sender As BaseGridControl, ByVal e As BaseGridControl.GridEventArgs)
		' Calls SetMy on the search control only for a standard search in My view. It does so
		' before the base load runs, so the search control has been updated by the time that load
		' happens.
		If Search = SearchMode.Standard AndAlso View = ViewMode.My Then
			_searchControl.SetMy()
		End If
		MyBase.GridControl_GridLoad(sender, e)
	End Sub

	Public Sub GridControl_ConvertSalesOps(ByVal sender As Object, ByVal e As EventArgs)

	End Sub

	''' <summary>
	''' Assembles the SELECT, FROM, WHERE and ORDER BY parts with {0} standing for the table, then
	''' substitutes _tableName at the end. The search mode picks which criteria are added.
	''' </summary>
	Protected Overrides Function GetSQL(Optional ByVal mode As SearchMode = SearchMode.Standard) As String
		Dim strSQL As String = ""
		' Build combined Projects/Contacts/Associates table to pull from
		Dim strSelect As String = "SELECT "
		Dim strOrderBy As String = " ORDER BY "
		Dim strFrom As String = " FROM "
		Dim strWhere As String = ""

		' Results are always ordered by project name alone.
		strOrderBy &= " {0}.ProjectName "

		' The two select lists are identical except that the checked case also includes
		' IsOpportunity.
		If _searchControl.ShowSalesOpsCheckBox.Checked Then
			strSelect &= " {0}.ProjectType, {0}.IsOpportunity, {0}.Code, {0}.ProjectName, {0}.ProjectStarted, {0}.ContractExpectedDate, {0}.ProjectCompleted, {0}.PercentComplete, {0}.AssignedTo, {0}.SalesRep, {0}.ProjectStatus, {0}.ProjectStage, {0}.ProjectSource, {0}.ContactID, Results_Contacts.DisplayName, Results_Contacts.ContactType AS ContactType, {0}.AssociateID, Results_ContactAssociates.DisplayName AS AssociateDisplayName, {0}.Description, {0}.PurchaseOrder"
		Else
			strSelect &= " {0}.ProjectType, {0}.Code, {0}.ProjectName, {0}.ProjectStarted, {0}.ContractExpectedDate, {0}.ProjectCompleted, {0}.PercentComplete, {0}.AssignedTo, {0}.SalesRep, {0}.ProjectStatus, {0}.ProjectStage, {0}.ProjectSource, {0}.ContactID, Results_Contacts.DisplayName, Results_Contacts.ContactType AS ContactType, {0}.AssociateID, Results_ContactAssociates.DisplayName AS AssociateDisplayName, {0}.Description, {0}.PurchaseOrder"
		End If

		If isSolsanexRugs Then
			strSelect &= ", {0}.NR_SO_Order, {0}.NR_SO_Factory, {0}.NR_SO_ExpectedDelivery, {0}.NR_SO_ShippedFOB, {0}.NR_SO_CarrierToSOLSANEX, {0}.NR_SO_TrackingToSOLSANEX, {0}.NR_SO_ReceivedAtSOLSANEX, {0}.NR_SO_ShippedToClient, {0}.NR_SO_CarrierToClient, {0}.NR_SO_TrackingToClient, {0}.NR_SO_ReceivedByClient, {0}.NR_SO_ReceivedClientApproval, {0}.NR_PR_Order, {0}.NR_PR_Factory, {0}.NR_PR_ExpectedDelivery, {0}.NR_PR_EstShippedFOB, {0}.NR_PR_ShippedFOB, {0}.NR_PR_CarrierToSOLSANEX, {0}.NR_PR_TrackingToSOLSANEX, {0}.NR_PR_ReceivedAtSOLSANEX, {0}.NR_PR_ShippedToClient, {0}.NR_PR_CarrierToClient, {0}.NR_PR_TrackingToClient, {0}.NR_PR_ReceivedByClient, {0}.NR_PR_ReceivedInstalled, {0}.ContractAmount, {0}.ActualBilled, {0}.ActualPayments, {0}.ActualUnBilled"
		End If

		If isDORNEVO Then
			' These Job_ columns are selected only for DORNEVO, which is also the only branch that
			' adds them to the grid.
			strSelect &= ", {0}.Job_Dispatcher, {0}.Job_Supervisor, {0}.Job_Technician, {0}.Job_YearBuilt, {0}.Job_Estimator, {0}.Job_Deductible"
		End If
		' Always selected, including fields that no grid column is defined for at some sites.
		strSelect &= ", {0}.USERFIELD01, {0}.USERFIELD02, {0}.USERFIELD03, {0}.USERFIELD04, {0}.USERFIELD05, {0}.USERFIELD06, {0}.USERFIELD07, {0}.USERFIELD13, {0}.USERFIELD14, {0}.USERFIELD15"
		' The trailing space keeps the FROM clause separate from the last column name.
		strSelect &= ", {0}.UpdatedOn, {0}.Updatedby, {0}.QBI_ExportOn, {0}.QBI_ImportOn "

		' Outer joins keep projects that have no matching contact or associate. For those rows the
		' joined display names and contact type come back null.
		strFrom &= " (({0} LEFT OUTER JOIN Results_Contacts ON {0}.ContactID = Results_Contacts.ContactID) LEFT OUTER JOIN Results_ContactAssociates ON {0}.AssociateID = Results_ContactAssociates.AssociateID) "

		' With Sales Ops unchecked, rows flagged as opportunities are excluded. Rows with a null
		' IsOpportunity are still kept.
		If Not _searchControl.ShowSalesOpsCheckBox.Checked Then
			' No Sales Ops checked, so only keep records whose IsOpportunity value is "N" or empty
			strWhere = "WHERE ((Results_Projects.IsOpportunity = 'N') OR (Results_Projects.IsOpportunity IS Null))"
		End If

		' In standard mode each helper takes the current WHERE text and returns it extended with
		' one more condition built from a search field.
		If mode = SearchMode.Standard Then
			'Collect Standard Search IVs
			strWhere = AddNameDescriptionCriteria(strWhere, _searchControl.NameTextBox.Text)
			strWhere = AddCriteria(strWhere, "{0}.Code", _searchControl.CodeTextBox.Text)
			strWhere = AddCriteria(strWhere, "{0}.ProjectSource", _searchControl.SourceComboBox.Value.ToString)
			strWhere = AddCriteria(strWhere, "{0}.ProjectStatus", _searchControl.StatusComboBox.Value.ToString)
			strWhere = AddCriteria(strWhere, "{0}.ProjectStage", _searchControl.StageComboBox.Value.ToString)
			strWhere = AddRepAssignCriteria(strWhere, _searchControl.RepAssignComboBox.Value.ToString, "{0}.SalesRep", "{0}.AssignedTo")
			' The numeric up-down value limits ContractExpectedDate through AddDateRangeCriteria.
			strWhere = AddDateRangeCriteria(strWhere, "{0}.ContractExpectedDate", _searchControl.ExpectedWithinNUD.Value)
			' Completed-only keeps rows where IsComplete is 'Y'. The active-only test below is
			' appended independently, so both can end up in the same WHERE clause.
			If _searchControl.CompletedProjectsOnlyCheckBox.Checked = True Then
				strWhere = AddAnd(strWhere) & "{0}.IsComplete = 'Y'"
			End If
			' Active means not complete and not excluded from lists, with null counted as 'N' in
			' both columns.
			If _searchControl.ActiveProjectsOnlyCheckBox.Checked = True Then
				strWhere = AddAnd(strWhere) & "(({0}.IsComplete = 'N' OR {0}.IsComplete IS NULL) AND ({0}.EXCLUDEFROMLIST = 'N' OR {0}.EXCLUDEFROMLIST IS NULL))"
			End If
		ElseIf mode = SearchMode.Advanced Then
			' In advanced mode, criteria come from SetAdvancedSearch instead of the standard
			' search fields. It is given both the WHERE and FROM text.
			SetAdvancedSearch(strWhere, strFrom)
		End If

		' Filter on Area(s) that are allowed for this workstation/user
		strWhere = DBHelper.GetCombinedPhrase({strWhere,
																		SWResults.GetRecordRestrictions(_tableNumber)})

		' Adds the keyword only when the text is non-empty and does not already begin with WHERE.
		' For example, "{0}.Code = 'X'" becomes " WHERE {0}.Code = 'X'", while an empty string
		' stays empty, so the query has no WHERE clause.
		If Trim(strWhere).StartsWith("WHERE") = False And Len(Trim(strWhere)) > 0 Then
			strWhere = " WHERE " & strWhere
		End If

		' The ORDER BY part starts with a space, so it joins cleanly after the last WHERE
		' condition or the FROM clause.
		strSQL = strSelect & strFrom & strWhere & strOrderBy
		' Every placeholder becomes the table name; for example "{0}.Code" turns into
		' "Results_Projects.Code".
		strSQL = strSQL.Replace("{0}", _tableName)

		Return strSQL
	End Function

	Protected Overrides Sub Initialize()
		' Runs the base initialization before this class adds its own handler to the grid control.
		MyBase.Initialize()

		AddHandler _gridControl.ConvertSalesOps, AddressOf GridControl_ConvertSalesOps
	End Sub

	Protected Overrides Sub ShowFormTitle()
		'Do not show a form title;
		'The Left Panel's ExpandCollapsibleGroupBox title shows the form title
	End Sub
End Class
