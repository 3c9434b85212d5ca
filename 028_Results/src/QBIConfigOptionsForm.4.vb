' Loads and edits the mappings between local lookup values (tax states, invoice terms, sales reps,
' contact, project and product types) and QuickBooks list entries on a tabbed options form,
' filling each tab on demand through the Qbi*Init methods and their flags. Each local listbox
' shows "code -> QB name" for matched rows, and its Tag carries a "|...|~code|value|" segment per
' row plus a trailing "{table;field;keyfield;}" that NewMatch uses to rewrite the Tag and update
' the database. The selection handlers and the Set*MatchEnabled methods keep the QB list and the
' Match/Unmatch buttons consistent with whether the selected local row is already matched. The
' first activation loads the controls, closing asks whether to save, and after close the desktop
' form's menu button dates are refreshed.
Partial Friend Class QBIConfigOptionsForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Per-tab load flags, each paired in its Qbi*Init method with a check on some control's
	''' content so that a tab whose controls are still empty or show a prompt loads again.
	''' </summary>
	Private M_blnFileInit As Boolean
	Private M_blnInitCons As Boolean
	Private M_blnInvInit As Boolean
	Private M_blnProdInit As Boolean
	Private M_blnProjCostInit As Boolean
	
#Region "QBIConfgOptions - Display Options and Defaults"
	''' <summary>
	''' Builds the product category list and its Tag, giving categories that have no stored item
	''' type a derived one and saving it.
	''' </summary>
	Public Sub LoadProductExportMatch()
		
		Dim vntProdCat As Object
		Dim strItype As String
		Dim strQBItemType As String
		Dim lngRow As Short
		Dim idx As Short
		Dim apiData(1, 1) As String
		Dim dtbApi As DataTable
		Dim intAPIReturn As Short
		
		dtbApi = New DataTable
		
		vntProdCat = Nothing
		QBIDAO.GetProductCategories(vntProdCat)
		
		With lstResProdCats
			.Tag = "|"
			.Items.Clear()
			Dim lngLastRow As Short = -1
			
			' If no categories come back, lngLastRow stays -1 and the loop does not run, leaving
			' only the "|" start and the table suffix in the Tag.
			If IsArray(vntProdCat) Then
				lngLastRow = UBound(vntProdCat, 1)
			End If
			For lngRow = 0 To lngLastRow
				' Column 0 is the displayed code, column 1 is the text tested for keywords, and
				' column 2 is the stored item type.
				strItype = CStr(vntProdCat(lngRow, 2))
				If strItype = "" Then
					strItype = "Inventory"
					' SERVICE is tested first, so text such as "SERVICE SHIPPING" yields
					' "Service"; text with none of the three words, e.g. "WIDGET", stays
					' "Inventory".
					strQBItemType = UCase(vntProdCat(lngRow, 1))
					If InStr(strQBItemType, "SERVICE") Then
						strItype = "Service"
					ElseIf InStr(strQBItemType, "SHIPPING") Then 
						strItype = "Other Charge"
					ElseIf InStr(strQBItemType, "DISCOUNT") Then 
						strItype = "Discount"
					End If
					QBIDAO.ChangeQBItemType(vntProdCat(lngRow, 0), strItype)
				End If
				.Items.Add(vntProdCat(lngRow, 0) & " -> " & strItype)
				.Tag = .Tag & vntProdCat(lngRow, 1) & "|~" & vntProdCat(lngRow, 0) & "|x|"
			Next 
			' NewMatch reads this suffix to build "Update Lookup_ProductCategories SET
			' QBI_QBItemType = ... WHERE Code = ...".
			.Tag = .Tag & "{Lookup_ProductCategories;QBI_QBItemType;Code;}"
		End With
		
	End Sub
	''' <summary>
	''' The contact type loads run first, but only the result of LoadContactTypeMatch is returned
	''' and stored by QbiInitControls.
	''' </summary>
	Public Function LoadQBIDefaults() As Boolean
		
		Call LoadManageContactTypes()
		Call LoadManageAssociateTypes()
		
		Call FillBothDefaultContactTypes()
		
		LoadQBIDefaults = LoadContactTypeMatch
		
	End Function
	
	''' <summary>
	''' A failed terms load returns False at once, skipping the sales rep, account, date, payment
	''' and AR loads, so QbiInvInitControls tries again on its next call.
	''' </summary>
	Public Function LoadQBIInvDefaults() As Boolean
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		If LoadTermsMatch = False Then
			LoadQBIInvDefaults = False
			Exit Function
		End If
		
		Call LoadSalesRepMatch()
		Call LoadAllQBIInvAccounts()
		Call LoadInvConfigDatesPlus()
		Call LoadPaymentMatch()
		Call LoadARAccounts()
		
		Call SetCheckboxFromIni((chkWeightIntoMemo), "QBI_InvWeightIntoMemo", "N")
		LoadQBIInvDefaults = True
		
	End Function
	
	''' <summary>
	''' The product tab loads only after the tax match succeeds, because LoadTaxMatch also builds
	''' the default and zero-rate tax combos.
	''' </summary>
	Public Function LoadQBIProdDefaults() As Boolean
		
		If LoadTaxMatch = False Then
			LoadQBIProdDefaults = False
			Exit Function
		End If
		LoadProductExportMatch()
		Call LoadAllQBIInvAccounts()
		Call LoadInvConfigDatesPlus()
		Call SetCheckboxFromIni((cbDoImportQtySynch), "QtySynchViaProd", "0")
		LoadQBIProdDefaults = True
		
	End Function
	
	Public Function LoadQBIProjCostDefaults() As Boolean
		
		' Rows 1 and 2 of column 1 carry the two account types passed to the account query, so the
		' combos list only Expense and Cost of Goods Sold accounts.
		Dim strArrayArrays(10, 1) As String
		Dim dtbArray As DataTable
		
		dtbArray = New DataTable
		strArrayArrays(1, 1) = "Expense"
		strArrayArrays(2, 1) = "CostOfGoodsSold"
		
		LoadQBIProjCostDefaults = QBIDataTable.GetQBInfo3("AccountQryByType.txt", strArrayArrays, dtbArray, False)
		If LoadQBIProjCostDefaults = False Then
			MsgBox("Load Project Costs failed")
			Exit Function
		End If
		
		Call FillCombo(_cboQBAcct_9, dtbArray, "QBI_LaborJobCostAcct", False)
		' Items are appended after FillCombo, so the blank choice (and the Total COGS and Total
		' Expense choices below) come after the queried accounts.
		_cboQBAcct_9.Items.Add("")
		
		Call FillCombo(_cboQBAcct_15, dtbArray, "QBI_MaterialJobCostAcct", False)
		_cboQBAcct_15.Items.Add("")
		_cboQBAcct_15.Items.Add("Total COGS")
		_cboQBAcct_15.Items.Add("Total Expense")
		
		Call FillCombo(_cboQBAcct_16, dtbArray, "QBI_OtherJobCostAcct", False)
		_cboQBAcct_16.Items.Add("")
		_cboQBAcct_16.Items.Add("Total COGS")
		_cboQBAcct_16.Items.Add("Total Expense")
		
		Call LogMe("Project Cost Defaults Loaded", 0)
		
	End Function
	
	Public Sub LoadSalesRepMatch()
		
		Call LoadMatchingListviews("Secusers", "UserID", "FullName", "QBI_QBSALESREPLISTID", "SalesRepQry.txt", "Initial", "FullName", frmSalesRepMatch)
		
	End Sub
	
	''' <summary>
	''' The return value is only the result of the listview load; the two tax combos are rebuilt
	''' from lstQBTax.Tag whether or not it succeeded.
	''' </summary>
	Public Function LoadTaxMatch() As Boolean
		
		Dim strQBTax As String
		
		LoadTaxMatch = LoadMatchingListviews("Lookup_States", "Code", "Description", "QBI_QBTaxListID", "TaxQry.txt", "Name", "Name", frmTaxMatch)
		
		'''''''''''''''''''''''''''''''''''''''''''''''''''''''
		'Items do not like to have their datasource deleted and
		'recreated, thus literally deleting and recreating them.
		'''''''''''''''''''''''''''''''''''''''''''''''''''''''
		cboQBTaxDflt.DataSource = Nothing
		cboQBTaxZero.DataSource = Nothing
		cboQBTaxDflt.Items.Clear()
		cboQBTaxZero.Items.Clear()
		
		'''''''''''''''''''''''''''''''''''''''''''''''''''
		'This creates a datasource from the tagged string in
		'the QBTax list used to fill the QbTX combobox
		'''''''''''''''''''''''''''''''''''''''''''''''''''
		cboQBTaxDflt.Tag = "TaxDefaultListID"
		cboQBTaxDflt.DataSource = DataTableFromString(CStr(lstQBTax.Tag))
		cboQBTaxDflt.DisplayMember = "Descr"
		cboQBTaxDflt.ValueMember = "ListID"
		'''''''''''''''''''''''''''''''''''''''''''''''''''
		'The next few lines take care of filling the combo
		'with the proper selected value
		'''''''''''''''''''''''''''''''''''''''''''''''''''
		strQBTax = QBIIni.GetIniParam("[QBI]", cboQBTaxDflt.Tag, "")
		' The combo's Tag serves as the INI key, so the saved ListID picks the matching entry; an
		' empty or unknown ID leaves no valid selection.
		cboQBTaxDflt.SelectedValue = strQBTax
		
		cboQBTaxZero.Tag = "TaxZeroListID"
		cboQBTaxZero.DataSource = DataTableFromString(CStr(lstQBTax.Tag))
		cboQBTaxZero.DisplayMember = "Descr"
		cboQBTaxZero.ValueMember = "ListID"
		strQBTax = QBIIni.GetIniParam("[QBI]", cboQBTaxZero.Tag, "")
		cboQBTaxZero.SelectedValue = strQBTax
		
	End Function
	
	Public Function LoadTermsMatch() As Boolean
		
		LoadTermsMatch = LoadMatchingListviews("Lookup_InvoiceTerms", "Code", "Description", "QBI_QBTYPELISTID", "TermsQry.txt", "Name", "Name", frmTermsMatch)
		
	End Function
	
	''' <summary>
	''' The checkboxes are set after the lists load, and SetContactTypeMatchEnabled then applies
	''' them to the controls.
	''' </summary>
	Public Function LoadContactTypeMatch() As Boolean
		
		LoadContactTypeMatch = LoadMatchingListviews("Lookup_ContactTypes", "Code", "Description", "QBI_ListID", "CustomerTypesQry.txt", "FullName", "FullName", frmContactTypeMatch)
		Call SetCheckboxFromIni(chkUseContTypeMatch, "QBI_UseContactTypeMatch", "N")
		Call SetCheckboxFromIni(chkContTypeModifies, "QBI_ContactTypeModifies", "N")
		
		SetContactTypeMatchEnabled()
		
	End Function
	
	Public Function LoadProjectMatches() As Boolean
		
		' Project statuses are loaded only if project types loaded, and their QB side is the fixed
		' brace-delimited list instead of a query file.
		LoadProjectMatches = LoadMatchingListviews("Lookup_ProjectTypes", "Code", "Description", "QBI_ListID", "ListQry.txt JobType", "FullName", "FullName", frmProjectTypeMatch)
		If LoadProjectMatches Then
			LoadProjectMatches = LoadMatchingListviews("Lookup_ProjectStatus", "Code", "Description", "QBI_ListID", "{Pending|Awarded|InProgress|Closed|NotAwarded|None|}", "FullName", "FullName", frmProjectStatusMatch)
		End If
		Call SetCheckboxFromIni(chkUseProjTypeMatch, "QBI_UseProjectTypeMatch", "N")
		Call SetCheckboxFromIni(chkProjTypeModifies, "QBI_ProjTypeModifies", "N")
		Call SetCheckboxFromIni(chkUseProjStatusMatch, "QBI_UseProjectStatusMatch", "N")
		Call SetCheckboxFromIni(chkProjStatusModifies, "QBI_ProjStatusModifies", "N")
		Call SetCheckboxFromIni(chkJobsDescrSynch, "QBI_JobsDescrSynch", "N")
		
		Call SetProjectTypeMatchEnabled()
		SetProjectStatusMatchEnabled()
		
	End Function
	''' <summary>
	''' When matching is on, the QB list is usable only when a local row is selected and unmatched
	''' (no " -&gt; "), Match additionally needs a QB selection, and Unmatch needs a selected
	''' matched row; when it is off, all three are disabled.
	''' </summary>
	Public Sub SetContactTypeMatchEnabled()
		
		lstResContTypes.Enabled = chkUseContTypeMatch.Checked
		chkContTypeModifies.Enabled = chkUseContTypeMatch.Checked
		
		If chkUseContTypeMatch.Checked = False Then
			lstQBContTypes.Enabled = False
			cmdMatchContType.Enabled = False
			cmdUnmatchContType.Enabled = False
		Else
			lstQBContTypes.Enabled = ((lstResContTypes.SelectedIndex > -1) AndAlso (InStr(lstResContTypes.Text, " -> ") = 0))
			cmdMatchContType.Enabled = (lstQBContTypes.Enabled AndAlso (lstQBContTypes.SelectedIndex > -1))
			cmdUnmatchContType.Enabled = ((lstResContTypes.SelectedIndex > -1) AndAlso (InStr(lstResContTypes.Text, " -> ") > 0))
		End If
		
	End Sub
	Public Sub SetProjectTypeMatchEnabled()
		
		lstResProjTypes.Enabled = chkUseProjTypeMatch.Checked
		chkProjTypeModifies.Enabled = chkUseProjTypeMatch.Checked
		
		If chkUseProjTypeMatch.Checked = False Then
			lstQBJobTypes.Enabled = False
			cmdMatchProjType.Enabled = False
			cmdUnmatchProjType.Enabled = False
		Else
			lstQBJobTypes.Enabled = ((lstResProjTypes.SelectedIndex > -1) AndAlso (InStr(lstResProjTypes.Text, " -> ") = 0))
			cmdMatchProjType.Enabled = (lstQBJobTypes.Enabled AndAlso (lstQBJobTypes.SelectedIndex > -1))
			cmdUnmatchProjType.Enabled = ((lstResProjTypes.SelectedIndex > -1) AndAlso (InStr(lstResProjTypes.Text, " -> ") > 0))
		End If
		
	End Sub
	Public Sub SetProjectStatusMatchEnabled()
		
		lstResProjStatus.Enabled = chkUseProjStatusMatch.Checked
		chkProjStatusModifies.Enabled = chkUseProjStatusMatch.Checked
		
		If chkUseProjStatusMatch.Checked = False Then
			lstQBJobStatus.Enabled = False
			cmdMatchProjStatus.Enabled = False
			cmdUnmatchProjStatus.Enabled = False
		Else
			lstQBJobStatus.Enabled = ((lstResProjStatus.SelectedIndex > -1) AndAlso (InStr(lstResProjStatus.Text, " -> ") = 0))
			cmdMatchProjStatus.Enabled = (lstQBJobStatus.Enabled AndAlso (lstQBJobStatus.SelectedIndex > -1))
			cmdUnmatchProjStatus.Enabled = ((lstResProjStatus.SelectedIndex > -1) AndAlso (InStr(lstResProjStatus.Text, " -> ") > 0))
		End If
		
	End Sub
	
	''' <summary>
	''' Shared by every QB-side list; the local list and buttons are found among the sibling
	''' controls in the same parent container.
	''' </summary>
	Private Sub lstQBMatch_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstQBTax.SelectedIndexChanged, lstQBItemTypes.SelectedIndexChanged, lstQBTerms.SelectedIndexChanged, lstQBPayTypes.SelectedIndexChanged, lstQBSalesReps.SelectedIndexChanged, lstQBContTypes.SelectedIndexChanged, lstQBJobStatus.SelectedIndexChanged, lstQBJobTypes.SelectedIndexChanged
		Dim lstQB As System.Windows.Forms.ListBox = eventSender
		With lstQB
			If .SelectedIndex >= 0 Then
				Dim lstRes As System.Windows.Forms.ListBox = Nothing
				Dim cmdMatch As System.Windows.Forms.Button = Nothing
				Dim cmdUnmatch As System.Windows.Forms.Button = Nothing
				Call GetMatchingControlsFromFrame((.Parent), lstRes, Nothing, cmdMatch, cmdUnmatch)
				' Unmatch disabled means the selected local row has no match, so choosing a QB
				' entry only needs a local row to enable Match.
				If cmdUnmatch.Enabled = False Then
					If lstRes.Text <> "" Then
						cmdMatch.Enabled = True
					End If
				Else
					Dim strListItem As String
					strListItem = lstRes.Text
					' For a matched row such as "NET30 -> Net 30", the text after " -> " is "Net
					' 30", and the QB list is forced back to it so a matched row keeps showing its
					' own entry.
					strListItem = Mid(strListItem, InStr(strListItem, " -> ") + 4)
					' The comparison skips a redundant Text assignment, which would select the
					' item again and re-raise this event.
					If lstQB.Text <> strListItem Then
						lstQB.Text = strListItem
					End If
				End If
			End If
		End With
		
	End Sub
	Private Sub lstMatchListbox_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstQBTax.MouseMove, lstResTax.MouseMove, lstResProdCats.MouseMove, lstQBItemTypes.MouseMove, lstQBTerms.MouseMove, lstResTerms.MouseMove, lstQBPayTypes.MouseMove, lstResPayTypes.MouseMove, _
		lstQBSalesReps.MouseMove, lstResSalesReps.MouseMove, lstQBContTypes.MouseMove, lstResContTypes.MouseMove, lstQBJobStatus.MouseMove, lstResProjStatus.MouseMove, lstQBJobTypes.MouseMove, lstResProjTypes.MouseMove
		
		' Converts to classic Button and Shift codes: MouseButtons.Left (&H100000) becomes 1 and
		' Right 2, while the Shift, Control and Alt modifiers become 1, 2 and 4.
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim lstMatchList As System.Windows.Forms.ListBox = eventSender
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		Call SetListboxToolTip(lstMatchList, Button, Shift, X, Y, "Before")
		
	End Sub
	Private Sub lstResMatch_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstResTax.SelectedIndexChanged, lstResProdCats.SelectedIndexChanged, lstResTerms.SelectedIndexChanged, lstResPayTypes.SelectedIndexChanged, lstResSalesReps.SelectedIndexChanged, lstResContTypes.SelectedIndexChanged, lstResProjStatus.SelectedIndexChanged, lstResProjTypes.SelectedIndexChanged
		Dim lstRes As System.Windows.Forms.ListBox = eventSender
		Call NewMatchLineResults(lstRes)
	End Sub
	''' <summary>
	''' Needs a selected row in grdAssocType, otherwise Item(0) throws; column 1 shows the new type
	''' and column 2 holds the key passed to ChangeQBAssociateType.
	''' </summary>
	Public Sub MarkATRowAs(ByRef r_strQBListType As String)
		
		grdAssocType.SelectedItems.Item(0).SubItems.Item(1).Text = r_strQBListType
		Dim vntAssocType As Object = grdAssocType.SelectedItems.Item(0).SubItems.Item(2).Text
		QBIDAO.ChangeQBAssociateType(vntAssocType, r_strQBListType)
		
	End Sub
	
	''' <summary>
	''' Stores r_strQBListID against the selected local row in three places: the list's Tag, the
	''' row's display text, and the database table named in the Tag's trailing braces.
	''' </summary>
	Public Sub NewMatch(ByRef r_lstRes As System.Windows.Forms.ListBox, ByRef r_strQBListID As String, ByRef r_strQBDescr As String)
		
		
		Dim strMatchString As String
		Dim strResDescr As String = ""
		Dim iStartMatchIndx As Integer
		Dim iEndMatchIndx As Integer
		Dim strQBDescr As String = ""
		
		
		
		
		strResDescr = r_lstRes.Text
		' Appending " ->" guarantees a hit, so "NET30 -> Net 30" and a plain "NET30" both give
		' "NET30": InStr is 6, Left keeps "NET30 " and Trim drops the space.
		strResDescr = Trim(Strings.Left(strResDescr, InStr(strResDescr & " ->", " ->")))
		strMatchString = CStr(r_lstRes.Tag)
		
		' Finds the row's "|~code|" marker and replaces the text from there up to the next "|"
		' with the new list ID.
		iStartMatchIndx = InStr(strMatchString, "|~" & strResDescr & "|") + Len(strResDescr) + 3
		iEndMatchIndx = InStr(iStartMatchIndx + 1, strMatchString, "|")
		strMatchString = Strings.Left(strMatchString, iStartMatchIndx) & r_strQBListID & Mid(strMatchString, iEndMatchIndx)
		
		r_lstRes.Tag = strMatchString
		
		strQBDescr = r_strQBDescr
		' An empty list ID is an unmatch, so the row goes back to showing the code alone.
		strQBDescr = CStr(IIf(r_strQBListID = "", "", " -> " & strQBDescr))
		r_lstRes.Items.Item(r_lstRes.SelectedIndex) = strResDescr & strQBDescr
		
		' Only the text after the last "{" is parsed, giving the table, the column to set, and the
		' key column, in that order.
		iStartMatchIndx = InStrRev(strMatchString, "{") + 1
		strMatchString = Mid(strMatchString, iStartMatchIndx)
		Dim strQBTable As String = NextWord(strMatchString, ";")
		Dim strQBField As String = NextWord(strMatchString, ";")
		Dim strResField As String = NextWord(strMatchString, ";")
		
		Dim strSQL As String
		strSQL = "Update " & strQBTable & " SET " & strQBField & " = " & WinAPIUtilities.SQLString(r_strQBListID)
		strSQL = strSQL & " WHERE " & strResField & " = " & WinAPIUtilities.SQLString(strResDescr)
		
		Call Program.CommonDB.ExecuteSQL(strSQL)
		
	End Sub
	''' <summary>
	''' Unmatched rows have no arrow, so appending "-&gt;" makes InStr always find one; for "WIDGET
	''' -&gt; Service" lngArrow is 8 and the code is "WIDGET".
	''' </summary>
	Public Sub NewQBPEMatch(ByVal r_strQBDescr As String)
		Dim lngArrow As Integer
		Dim vntChTo As String
		lngArrow = InStr(lstResProdCats.Text & "->", "->")
		vntChTo = Trim(Strings.Left(lstResProdCats.Text, lngArrow - 1))
		QBIDAO.ChangeQBItemType(vntChTo, r_strQBDescr)
		If r_strQBDescr <> "" Then r_strQBDescr = " -> " & r_strQBDescr
		lstResProdCats.Items.Item(lstResProdCats.SelectedIndex) = vntChTo & r_strQBDescr
	End Sub
	
	''' <summary>
	''' Sets the QB list and buttons from the selected local row: an unmatched row clears the QB
	''' selection and enables the list for a new choice, and a matched row selects its QB entry by
	''' text, locks the list and enables only Unmatch.
	''' </summary>
	Public Sub NewMatchLineResults(ByRef r_lstRes As System.Windows.Forms.ListBox)
		
		Dim strQBDescr As String = ""
		Dim strResDescr As String = ""
		Dim strQBListID As String = ""
		Dim strResDescr2 As String = ""
		Dim lstQB As System.Windows.Forms.ListBox = Nothing
		Dim cmdMatch As System.Windows.Forms.Button = Nothing
		Dim cmdUnmatch As System.Windows.Forms.Button = Nothing
		Dim iResDescrIndx As Short
		
		
		' An event raised while no row is selected changes nothing.
		If r_lstRes.SelectedIndex = -1 Then Exit Sub
		
		iResDescrIndx = InStr(r_lstRes.Text, "->")
		If iResDescrIndx > 0 Then
			strResDescr2 = Trim(Mid(r_lstRes.Text, iResDescrIndx + 2))
		End If
		
		Call GetMatchingControlsFromFrame((r_lstRes.Parent), Nothing, lstQB, cmdMatch, cmdUnmatch)
		
		If strResDescr2 = "" Then
			lstQB.SelectedIndex = -1
			lstQB.Enabled = True
			cmdUnmatch.Enabled = False
			cmdMatch.Enabled = False
		Else
			lstQB.Text = strResDescr2
			cmdUnmatch.Enabled = True
			cmdMatch.Enabled = False
			lstQB.Enabled = False
		End If
		
	End Sub
	
#End Region 
	Private Sub QBIConfigOptionsForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		
		' The startup tab and control load run only on the first activation; the flag is cleared
		' on every activation, so later ones only bring the form forward.
		If M_blnFirstTimeThrough Then
			SSTab_Options.SelectedIndex = M_intStartupTab
			QBIConfigOptionsForm_LoadControls()
			RefreshControls(False)
			cmdSave.Enabled = True
		End If
		M_blnFirstTimeThrough = False
		
	End Sub
	Private Sub QBIConfigOptionsForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
		Dim btnBut As Short
		
		' Buttons are numbered 1 through 22 here, so the date shown on each desktop menu button is
		' refreshed after the options may have changed.
		For btnBut = 1 To 22
			My.Forms.QBIDesktopForm.UpdateMenuButtonDates(btnBut)
		Next btnBut
		
	End Sub
	Private Sub QBIConfigOptionsForm_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim Unloadmode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		
		
		
		
		' Only a Cancel answer keeps the form open; Yes saves first and then closes, and No closes
		' without saving.
		Cancel = CBool(IIf(QBIConfigOptionsForm_PromptToSave = MsgBoxResult.Cancel, True, False))
		eventArgs.Cancel = Cancel
	End Sub
	Private Sub QBIConfigOptionsForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.F1 Then
			KeyCode = 0
			QBIConfigOptionsForm_ShowHelp()
		End If
	End Sub
	Private Sub QBIConfigOptionsForm_LoadControls()
		
		M_blnSkipDueToReset = False
		
		RefreshControls(False)
	End Sub
	''' <summary>
	''' When M_blnPromptToSave is off, No is returned without asking, so the form closes silently.
	''' </summary>
	Private Function QBIConfigOptionsForm_PromptToSave() As Object
		
		Dim intAns As Object
		If M_blnPromptToSave Then
			intAns = MsgBox("Changes have been made." & vbNewLine & vbNewLine & "Do you wish to save your changes?", MsgBoxStyle.YesNoCancel, "Save Changes")
			If intAns = MsgBoxResult.Yes Then Call cmdSave_Click(cmdSave, New System.EventArgs)
		Else
			intAns = MsgBoxResult.No
		End If
		QBIConfigOptionsForm_PromptToSave = intAns
		
	End Function
	Private Sub QBIConfigOptionsForm_ShowHelp()
		
		Select Case SSTab_Options.SelectedIndex
			Case 1
			Case 3
			Case 4
		End Select
		
	End Sub
	
	Public Sub QbiFileInit()
		' Runs again if the QB company file box still shows its own control name as text, meaning
		' the file details were never loaded into it.
		If Not M_blnFileInit Or (txtChgQBCompFile.Text = "txtChgQBCompFile") Then
			Call SetContactTypeGridSizes()
			Call LoadAllConfigDatesAndQBFile()
			M_blnFileInit = True
		End If
	End Sub
	
	Public Sub QbiInitControls()
		' Also reloads when the default customer contact combo is empty; the flag takes the load's
		' result, so a failed load is retried on the next call.
		If Not M_blnInitCons Or (txtChgQBCompFile.Text = "txtChgQBCompFile") Or (cboDfltCustCon.Text = "") Then
			Call SetContactTypeGridSizes()
			M_blnInitCons = LoadQBIDefaults
		End If
	End Sub
	
	Public Sub QbiInvInitControls()
		' A payment type combo still showing a "Please ..." prompt means the invoice defaults did
		' not fill it, so they are loaded again.
		If Not M_blnInvInit Or (Strings.Left(cboPiDfltPayType.Text, 7) = "Please ") Then
			M_blnInvInit = LoadQBIInvDefaults
		End If
	End Sub
	
	Public Function QbiProdInitControls() As Boolean
		' An empty category list forces a reload even after a successful one.
		If Not M_blnProdInit Or (lstResProdCats.Items.Count = 0) Then
			QbiProdInitControls = LoadQBIProdDefaults
			M_blnProdInit = QbiProdInitControls
		End If
	End Function
	
	Public Function QbiProjCostInitControls() As Boolean
		
		If Not M_blnProjCostInit Or (_cboQBAcct_9.Items.Count = 0) Then
			QbiProjCostInitControls = LoadQBIProjCostDefaults
			M_blnProjCostInit = QbiProjCostInitControls
			' Project type and status matches are loaded only after the cost accounts load
			' succeeds.
			If M_blnProjCostInit Then Call LoadProjectMatches()
		End If
		
	End Function
	
End Class
