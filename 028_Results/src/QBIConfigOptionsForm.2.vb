' Handles the events of a tabbed options form for a QB integration, where nearly every control
' saves itself to the "[QBI]" ini section through WriteIniParam, WriteCheckboxToIni or
' WriteRadioButtonToIni when it loses focus or changes. The ini key usually comes from the
' control's Tag, so several controls share one handler, and a control with the wrong Tag writes to
' the wrong key. The Load handler resets the module flags and selects the first tab before
' anything else runs. The match and unmatch buttons in each group box find their sibling list
' boxes and buttons through GetMatchingControlsFromFrame and record or clear a pairing through
' NewMatch. Save calls Sys.SaveConfiguration(True) and closes with OK, while Exit closes with
' Cancel.
Partial Friend Class QBIConfigOptionsForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The sort helpers and the startup and reset flags are set before the tab is selected, so the
	''' tab handler called at the end sees a fresh state and not values left from an earlier showing
	''' of the form.
	''' </summary>
	Private Sub QBIConfigOptionsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		m_clsGrdASort = New SortHelper
		m_clsGrdASortAssoc = New SortHelper

		M_intStartupTab = 0
		M_blnSkipDueToReset = True
		M_blnFirstTimeThrough = True
		M_blnPromptToSave = False

		Me.CenterToScreen()
		' With OwnerDrawFixed, these list boxes draw their items through the DrawItem event at one
		' shared item height, rather than with the default drawing.
		lstQBContTypes.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		lstQBItemTypes.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		lstQBJobStatus.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		lstQBJobTypes.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		lstQBPayTypes.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		lstQBSalesReps.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		lstQBTax.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		lstQBTerms.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed

		' SelectedIndexChanged is raised only when the index actually changes, and a new
		' TabControl already sits at index 0, so the handler is called directly to make sure the
		' first tab gets its setup.
		SSTab_Options.SelectedIndex = M_intStartupTab
		SSTab_Options_SelectedIndexChanged(SSTab_Options, New System.EventArgs())

	End Sub
	''' <summary>
	''' The combo is raised above overlapping controls while it has focus and is sent back behind
	''' them in the Leave handler.
	''' </summary>
	Private Sub cboARAccount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboARAccount.Enter
		cboARAccount.BringToFront()
	End Sub
	''' <summary>
	''' The Tag holds pairs laid out as "|index|ListID|", and the ListID for the current
	''' SelectedIndex is written to QBI_ARAccountListID.
	''' </summary>
	Private Sub cboARAccount_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboARAccount.Leave

		Dim strList As String
		Dim intFirstUL As Short
		Dim intSecondUL As Short
		Dim intLenToGet As Short
		Dim strListID As String
		'UPGRADE_WARNING: Couldn't resolve default property of object cboARAccount.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		strList = CStr(cboARAccount.Tag)
		'UPGRADE_WARNING: Couldn't resolve default property of object cboARAccount.SelectedIndex. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		intFirstUL = InStr(strList, "|" & cboARAccount.SelectedIndex & "|") + 1
		' A worked example: with Tag "|0|A1|1|B2|" and SelectedIndex 1, "|1|" is found at 6, so
		' intFirstUL becomes 7, the next "|" is at 8, and the ID starts at 9. The closing "|" at
		' 11 gives intSecondUL, so the length is 2 and the ID is "B2".
		intFirstUL = InStr(intFirstUL, strList, "|") + 1
		intSecondUL = InStr(intFirstUL, strList, "|")
		' The search for the index is repeated because a miss makes InStr return 0, which still
		' turns into a usable start position above. Without this check a missing index would write
		' whatever field follows the first pipe.
		If intSecondUL > 0 AndAlso InStr(strList, "|" & cboARAccount.SelectedIndex & "|") > 0 Then
			intLenToGet = intSecondUL - intFirstUL
			strListID = Mid(strList, intFirstUL, intLenToGet)
			WriteIniParam("[QBI]", "QBI_ARAccountListID", strListID, "")
		End If

		cboARAccount.SendToBack()

	End Sub
	Private Sub cboDfltAssocType_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDfltAssocType.Leave
		Dim strContType As String

		strContType = cboDfltAssocType.Text
		' The text has the form "CODE - Description", and only the code is kept. Adding " - " to
		' the end guarantees a match, so text without a separator is kept whole. For "CUST -
		' Customer", the separator is found at 5, Left gives "CUST ", and Trim gives "CUST". Empty
		' text stays empty.
		strContType = Trim(Strings.Left(strContType, InStr(strContType & " - ", " - ")))
		WriteIniParam("[QBI]", "QBI_DefaultAssociateImportContactType", strContType, "")

	End Sub
	Private Sub cboDfltCustCon_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDfltCustCon.Leave
		Dim strContType As String

		strContType = cboDfltCustCon.Text
		strContType = Trim(Strings.Left(strContType, InStr(strContType & " - ", " - ")))
		WriteIniParam("[QBI]", "QBI_DefaultCustomerImportContactType", strContType, "")

	End Sub
	Private Sub cboDfltCustiaCon_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDfltCustIACon.Leave
		Dim strContType As String

		strContType = cboDfltCustIACon.Text
		strContType = Trim(Strings.Left(strContType, InStr(strContType & " - ", " - ")))
		WriteIniParam("[QBI]", "QBI_DefaultInactiveCustImportContactType", strContType, "")

	End Sub
	Private Sub cboDfltEmplCon_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDfltEmplCon.Leave
		Dim strContType As String

		strContType = cboDfltEmplCon.Text
		strContType = Trim(Strings.Left(strContType, InStr(strContType & " - ", " - ")))
		WriteIniParam("[QBI]", "QBI_DefaultEmployeeImportContactType", strContType, "")

	End Sub
	Private Sub cboDfltEmplIACon_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDfltEmplIACon.Leave
		Dim strContType As String

		strContType = cboDfltEmplIACon.Text
		strContType = Trim(Strings.Left(strContType, InStr(strContType & " - ", " - ")))
		WriteIniParam("[QBI]", "QBI_DefaultInactiveEmplImportContactType", strContType, "")

	End Sub
	''' <summary>
	''' The ini key comes from the combo's Tag, and the visible text is stored as the value.
	''' </summary>
	Private Sub cboDfltProdType_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDfltProdType.Leave

		'UPGRADE_WARNING: Couldn't resolve default property of object cboDfltProdType.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		WriteIniParam("[QBI]", CStr(cboDfltProdType.Tag), cboDfltProdType.Text, "")

	End Sub
	Private Sub cboDfltVendCon_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDfltVendCon.Leave
		Dim strContType As String

		strContType = cboDfltVendCon.Text
		strContType = Trim(Strings.Left(strContType, InStr(strContType & " - ", " - ")))
		WriteIniParam("[QBI]", "QBI_DefaultVendorImportContactType", strContType, "")

	End Sub
	Private Sub cboDfltVendIACon_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDfltVendIACon.Leave
		Dim strContType As String

		strContType = cboDfltVendIACon.Text
		strContType = Trim(Strings.Left(strContType, InStr(strContType & " - ", " - ")))
		WriteIniParam("[QBI]", "QBI_DefaultInactiveVendImportContactType", strContType, "")

	End Sub
	Private Sub cboJobUpTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboJobUpTo.Leave
		' The value is written first, so SetQBIMainVariables runs only after the new
		' ProjectCodeUpTo has been stored.
		WriteIniParam("[QBI]", "ProjectCodeUpTo", cboJobUpTo.Text, "")
		SetQBIMainVariables()
	End Sub
	''' <summary>
	''' There is no Handles clause, so this runs only when it is called by name. It never changes
	''' Cancel and only refreshes the controls.
	''' </summary>
	Private Sub cboMainToolbar_validate(ByRef Cancel As Boolean)
		RefreshControls(True)
	End Sub
	Private Sub cboPiDfltPayType_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPiDfltPayType.Leave

		'UPGRADE_WARNING: Couldn't resolve default property of object cboPiDfltPayType.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		WriteIniParam("[QBI]", CStr(cboPiDfltPayType.Tag), cboPiDfltPayType.Text, "")

	End Sub
	Private Sub cboQBAcct_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cboQBAcct_16.Leave, _cboQBAcct_5.Leave, _cboQBAcct_4.Leave, _cboQBAcct_6.Leave, _cboQBAcct_7.Leave, _cboQBAcct_8.Leave, _cboQBAcct_9.Leave, _cboQBAcct_1.Leave, _cboQBAcct_10.Leave, _cboQBAcct_11.Leave, _cboQBAcct_13.Leave, _cboQBAcct_14.Leave, _cboQBAcct_15.Leave, _cboQBAcct_2.Leave
		' This one handler serves every account combo, and each combo's Tag names its own ini key.
		' The combo's Text is saved, not a bound value.
		Dim cboBox As System.Windows.Forms.ComboBox = eventSender

		WriteIniParam("[QBI]", CStr(cboBox.Tag), cboBox.Text, "")

	End Sub
	Private Sub cboQBDisc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboQBDisc.Leave

		'UPGRADE_WARNING: Couldn't resolve default property of object cboQBDisc.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		WriteIniParam("[QBI]", CStr(cboQBDisc.Tag), cboQBDisc.Text, "")

	End Sub
	Private Sub cboQBTaxDflt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboQBTaxDflt.Leave
		Dim strName As String

		'UPGRADE_WARNING: Couldn't resolve default property of object cboQBTaxDflt.SelectedValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		strName = CStr(cboQBTaxDflt.SelectedValue)

		'UPGRADE_WARNING: Couldn't resolve default property of object cboQBTaxDflt.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		WriteIniParam("[QBI]", CStr(cboQBTaxDflt.Tag), strName, "")

	End Sub
	Private Sub cboQBTaxZero_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboQBTaxZero.Leave
		Dim strName As String

		'UPGRADE_WARNING: Couldn't resolve default property of object cboQBTaxZero.SelectedValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		strName = CStr(cboQBTaxZero.SelectedValue)

		'UPGRADE_WARNING: Couldn't resolve default property of object cboQBTaxZero.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		WriteIniParam("[QBI]", CStr(cboQBTaxZero.Tag), strName, "")

	End Sub
	Private Sub cboQBWageType3_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cboQBWageType3.Leave

		'UPGRADE_WARNING: Couldn't resolve default property of object cboQBWageType3.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		WriteIniParam("[QBI]", CStr(cboQBWageType3.Tag), cboQBWageType3.Text, "")

	End Sub
	''' <summary>
	''' There is no Handles clause, so this runs only when called. An empty Value with a real
	''' product name means the product has no QB counterpart. In that case nothing is written, and
	''' the combo is reset to "&lt;None&gt;" with an empty value. The "&lt;None&gt;" entry falls
	''' through to the Else branch and writes its empty value.
	''' </summary>
	Private Sub cboServiceItem2_Leave(ByVal sender As Object, ByVal e As EventArgs)

		If Trim(NullB(cboServiceItem2.Value)) = "" And Trim(NullB(cboServiceItem2.Text)) <> "<None>" Then
			'UPGRADE_WARNING: Couldn't resolve default property of object cboServiceItem2. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			MsgBox("You need to export the Results product: " & cboServiceItem2.Text & " to QB.  Then return here and set it again.")
			cboServiceItem2.Text = "<None>"
			cboServiceItem2.Value = ""
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object cboServiceItem2.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object cboServiceItem2.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			WriteIniParam("[QBI]", CStr(cboServiceItem2.Tag), CStr(cboServiceItem2.Value), "")
		End If

	End Sub
	''' <summary>
	''' The handler takes no parameters, and Handles still accepts it through relaxed delegate
	''' binding. The job group box stays enabled only while jobs-as-projects is checked.
	''' </summary>
	Private Sub chkJobsAsProj_Clicked() Handles chkJobsAsProj.CheckStateChanged

		grpSlsOpJob.Enabled = chkJobsAsProj.Checked

	End Sub
	Private Sub CheckBox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles _
		chkClassToClass.Leave, chkModAddDel.Leave, chkRepToClass.Leave, _
		chkResInvToQBRef.Leave, chkQBWriteBack.Leave, cbDoVendors.Leave, _
		chkOnlyApproved.Leave, chkOnlyCompleted.Leave, chkOnlyPublic.Leave, _
		chkOnlyNon0.Leave, chkDoVendorHours.Leave, cbDoEmployees.Leave, _
		cbTimeExclRecID.Leave, cbTimeInclNotes.Leave, chkWeightIntoMemo.Leave, _
		chkProjToJob.Leave, chkImportContactNotes.Leave, _
		chkExportContactNotes.Leave, chkNoCustomerModifyOnImport.Leave, _
		chkNoCustomerModifyOnExport.Leave, chkPriceLevels.Leave, _
		chkProjCostSubLaborFromMaterial.Leave, chkProjCostSubLaborFromOther.Leave, _
		chkProjCostFieldsReadOnly.Leave, chkProjCostFillBilledToDate.Leave, _
		chkProjCostFillPaidToDate.Leave, chkProjCostFillContAmtWTotalInc.Leave, _
		chkLongProjNames.Leave, cbTimeUsedForPayroll.Leave, chkJobsAsProj.Leave, _
		chkJobsAsAssoc.Leave, chkUseContTypeMatch.Leave, chkUseProjStatusMatch.Leave, _
		chkUseProjTypeMatch.Leave, chkJobsDescrSynch.Leave, chkExpContIDtoAcctNo.Leave, _
		chkExpSlsOpAsJob.Leave, chkValidateTypePO.Leave, chkValidateTypeOppQuote.Leave, _
		chkValidateTypeProjSlsOrdInv.Leave, chkEstimateImportInactive.Leave, chkContTypeModifies.Leave, _
		chkProjStatusModifies.Leave, chkProjTypeModifies.Leave, cbDoImportQtySynch.Leave, _
		chkContExpSalesRep.Leave, chkContExpTerms.Leave, chkContExpUpdateName.Leave, _
		chkInvExpNoTaxes.Leave, chkCustExtSynch.Leave
		' This single Leave handler serves all the listed checkboxes. The cast assumes the sender
		' is a CheckBox.
		Dim cbBox As System.Windows.Forms.CheckBox = sender


		WriteCheckboxToIni(cbBox, "")
		MyDoEvents()

		' The value is read back from the ini after the write above, so that write must come
		' first. It is recomputed whenever any of these checkboxes loses focus, not only the
		' price-level one.
		UsePriceLevelControl = isLanroVio OrElse GetIniCheckboxBoolean("QBI_UsePriceLevels", False)

		' Jobs-as-projects also forces project-to-job to the same state and saves that checkbox
		' too, so the two ini values cannot disagree after this handler runs.
		If cbBox Is chkJobsAsProj Then
			chkProjToJob.Checked = chkJobsAsProj.Checked
			WriteCheckboxToIni(chkProjToJob, "")
			grpSlsOpJob.Enabled = chkJobsAsProj.Checked
		End If

		If cbBox Is chkClassToClass Then
			' The sync flag is refreshed from the value just written, not from the checkbox.
			g_blnNeedToSyncClasses = GetIniCheckboxBoolean("QBI_ClassToClass", False)
		End If

	End Sub
	''' <summary>
	''' CheckedChanged fires for the button being cleared as well as the one being set, so one
	''' switch within the group writes both buttons' states to the ini.
	''' </summary>
	Private Sub RadioButtonChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
		rbSOImpAllAsProj.CheckedChanged, _
		rbSOImpInvAsProj.CheckedChanged, _
		rbSOImpNoInvAsSO.CheckedChanged
		Dim rdbButton As System.Windows.Forms.RadioButton = sender

		WriteRadioButtonToIni(rdbButton, "")

	End Sub
	''' <summary>
	''' This runs as soon as the check state changes and only enables or disables the related match
	''' controls. Saving the value is left to the shared Leave handler.
	''' </summary>
	Public Sub CheckBox_Clicked(ByVal sender As Object, ByVal e As EventArgs) Handles _
		chkUseProjStatusMatch.CheckedChanged, _
		chkUseProjTypeMatch.CheckedChanged, _
		chkUseContTypeMatch.CheckedChanged
		Dim cbBox As System.Windows.Forms.CheckBox = sender

		If cbBox Is chkUseContTypeMatch Then
			SetContactTypeMatchEnabled()
		ElseIf cbBox Is chkUseProjTypeMatch Then
			SetProjectTypeMatchEnabled()
		ElseIf cbBox Is chkUseProjStatusMatch Then
			SetProjectStatusMatchEnabled()
		End If
	End Sub
	Private Sub chkJobsAsAssoc_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkJobsAsAssoc.CheckedChanged

		' The associate contact type only matters when jobs are imported as associates, so the
		' combo is usable only then.
		cboDfltAssocType.Enabled = chkJobsAsAssoc.Checked

	End Sub
	''' <summary>
	''' There is no Handles clause. Index 0 to 4 opens the file dialog with a matching title and
	''' filter, and any other index opens the folder dialog. The chosen path is used only to detect
	''' a cancel, and controls are refreshed only after a real choice.
	''' </summary>
	Private Sub cmdBrowse_Click(ByRef index As Short)
		Dim strFile As String
		Dim strFolder As String

		strFile = ""
		strFolder = ""
		If index >= 0 AndAlso index <= 4 Then
			With dlgFileBrowser
				Select Case index
					Case 0
						.Title = "Select/Identify Results Main Data File"
						.Filter = "Results Main Data File (*.MDB)|*.MDB"
					Case 1
						.Title = "Select/Identify Results Reference File"
						.Filter = "Results Reference File (*.MDB)|*.MDB"
					Case 2
						.Title = "Select/Identify Configuration File"
						.Filter = "Results Configuration File (*.MDB)|*.MDB"
					Case 3
						.Title = "Select/Identify Results Help File"
						.Filter = "Results Help File (*.CHM)|*.CHM"
					Case 4
						.Title = "Select/Identify Results License File"
						.Filter = "Results License File (*.LIC)|*.LIC"
				End Select


				.FilterIndex = 1
				.CheckFileExists = True
				.CheckPathExists = True
				.ShowReadOnly = False
				If .ShowDialog() = Windows.Forms.DialogResult.OK Then strFile = .FileName
				' A cancelled dialog leaves strFile empty, and empty text contains no "\", so the
				' cancel path exits.
				If InStr(1, strFile, "\", CompareMethod.Text) <> 0 Then
					'user Selected something find Path
				Else
					'user canceled
					Exit Sub
				End If
			End With
		Else
			'Select Folder
			With dlgFolderBrowser
				.ShowNewFolderButton = False
				.Description = "Please select a folder"
				' A trailing "\" is added only when it is missing, so "D:\Data" becomes "D:\Data\"
				' while "D:\" is left unchanged. An empty result from a cancel fails the length
				' check below.
				If .ShowDialog() = Windows.Forms.DialogResult.OK Then strFolder = .SelectedPath & IIf(Strings.Right(.SelectedPath, 1) = "\", "", "\")
			End With
			If Len(Trim(strFolder)) > 1 Then
				'user Selected something find Path
			Else
				'user canceled
				Exit Sub
			End If
		End If
		RefreshControls(True)

	End Sub
	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click

		' DialogResult is set before Close so the caller reads Cancel.
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()

	End Sub
	Private Sub cmdQbiBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQbiBrowse.Click

		With dlgFileBrowser
			'UPGRADE_WARNING: Couldn't resolve default property of object txtChgQBCompFile.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Title = "Select/Identify QuickBooks Data File"
			' The dialog opens on the file path already entered. ValidateNames is False, so the
			' dialog does not reject the file name for invalid characters.
			.FileName = txtChgQBCompFile.Text
			.Filter = "QuickBooks Data File (*.QBW)|*.QBW"
			.FilterIndex = 1
			.CheckFileExists = True
			.CheckPathExists = True
			.ValidateNames = False
			If .ShowDialog() = Windows.Forms.DialogResult.OK Then
				'UPGRADE_WARNING: Couldn't resolve default property of object txtChgQBCompFile.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				txtChgQBCompFile.Text = .FileName
				' The Leave handler is called by hand so that a browsed file goes through the same
				' save path as a typed one, because focus never leaves the textbox here.
				txtChgQBCompFile_Leave(txtChgQBCompFile, New System.EventArgs())
			End If
		End With


	End Sub
	Private Sub cmdQbiPEMatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQbiPEMatch.Click

		Dim strResult As String

		'UPGRADE_WARNING: Couldn't resolve default property of object lstQBItemTypes.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		strResult = lstQBItemTypes.Text
		' This follows the generic match handler: the pairing is recorded, then the list is locked
		' until cmdQbiPEUnmatch, which the generic unmatch handler serves, undoes it.
		NewQBPEMatch(strResult)
		cmdQbiPEMatch.Enabled = False
		cmdQbiPEUnmatch.Enabled = True
		lstQBItemTypes.Enabled = False


	End Sub
	Private Sub cmdQBIRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQBIRefresh.Click
		Dim strError As String = ""

		' Defaults are reloaded only after a successful connection check. The handler does not
		' show strError when the check fails.
		If CheckQBConnection(strError) Then
			LoadQBIDefaults()
			'call to see if reloading things from lookup window
			MsgBox("Connection established!")
		End If

	End Sub
	Private Sub cmdMatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQBITaxMatch.Click, cmdQbiTermMatch.Click, cmdQbiSRMatch.Click, cmdQbiPayTypeMatch.Click, cmdMatchProjType.Click, cmdMatchProjStatus.Click, cmdMatchContType.Click
		Dim cmdButton As System.Windows.Forms.Button = Nothing
		Dim cmdUnmatch As System.Windows.Forms.Button = Nothing
		Dim lstResults As System.Windows.Forms.ListBox = Nothing
		Dim lstOptions As System.Windows.Forms.ListBox = Nothing

		Dim cmdOSM As System.Windows.Forms.Button
		Dim strResults As String
		Dim strOptions As String
		Dim intStart As Object
		Dim intEnd As Object
		Dim strID As String

		cmdOSM = Nothing

		cmdButton = eventSender
		'UPGRADE_WARNING: Couldn't resolve default property of object GetMatchingControlsFromFrame(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		GetMatchingControlsFromFrame(CType(cmdButton.Parent, System.Windows.Forms.GroupBox), lstResults, lstOptions, cmdOSM, cmdUnmatch)

		'When misery loves company, more misery.  I added logic to NewMatch that will unhighlight the selectedIndex
		'So, here I have to check to see if the selected index is gone before the MN( NewMatch) call
		If lstOptions.SelectedIndex = -1 Then
			If fnDMATesting() Then MsgBox("Why did the selection disappear")
			Exit Sub
		End If
		strOptions = lstOptions.Text
		strResults = lstOptions.Tag
		' For a Tag such as "|~Net 30|~T7|" and the option "Net 30", "|~Net 30|" is found at 1, so
		' intStart is 2 + 6 + 3 = 11. That skips the "|~" after the name, and the next "|" at 13
		' gives the ID "T7".
		intStart = InStr(strResults, "|~" & strOptions & "|") + 1
		intStart = intStart + Len(strOptions) + 3
		intEnd = InStr(intStart, strResults, "|")
		strID = Mid(strResults, intStart, intEnd - intStart)
		'UPGRADE_WARNING: Couldn't resolve default property of object lstOptions.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		NewMatch(lstResults, strID, lstOptions.Text)
		' The option list stays locked after a match, so each group holds one pairing at a time
		' until Unmatch is clicked.
		lstOptions.Enabled = False
		cmdUnmatch.Enabled = True

	End Sub
	Private Sub cmdUnmatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQBITaxUnmatch.Click, cmdQbiTermUnmatch.Click, cmdQbiSRUnmatch.Click, cmdQbiPEUnmatch.Click, cmdQbiPayTypeUnmatch.Click, cmdUnmatchProjType.Click, cmdUnmatchProjStatus.Click, cmdUnmatchContType.Click
		Dim cmdOSM As System.Windows.Forms.Button = Nothing
		Dim cmdButton As System.Windows.Forms.Button = Nothing
		Dim cmdUnmatch As System.Windows.Forms.Button = Nothing
		Dim lstResults As System.Windows.Forms.ListBox = Nothing
		Dim lstOptions As System.Windows.Forms.ListBox = Nothing
		Dim strResults As String
		Dim strOptions As String

		cmdButton = eventSender
		'UPGRADE_WARNING: Couldn't resolve default property of object GetMatchingControlsFromFrame(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		GetMatchingControlsFromFrame(CType(cmdButton.Parent, System.Windows.Forms.GroupBox), lstResults, lstOptions, cmdOSM, cmdUnmatch)

		strResults = ""
		strOptions = ""
		' Passing an empty ID and name to NewMatch clears the pairing, and the option list is then
		' deselected and opened again for a new choice.
		NewMatch(lstResults, strResults, strOptions)
		lstOptions.SelectedIndex = -1
		lstOptions.Enabled = True
		cmdUnmatch.Enabled = False

	End Sub
	Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click

		'UPGRADE_WARNING: Couldn't resolve default property of object Sys.SaveConfiguration(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Sys.SaveConfiguration(True)
		DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()

	End Sub
	Private Sub dtmLastCVExp_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dtmLastCVExp.Leave

		'UPGRADE_WARNING: Couldn't resolve default property of object dtmLastCVExp.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		WriteIniParam("[QBI]", "QBI_LastCustVendExportDate", CStr(dtmLastCVExp.Value), "")

	End Sub
	''' <summary>
	''' This one handler serves all the listed date boxes, and each box's Tag names its ini key.
	''' </summary>
	Private Sub dtmLastImpPO_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dtmLastImpSO.Leave, dtmLastImpPO.Leave, dtmLastExpSO.Leave, dtmLastImpEst.Leave, dtmLastInvImp.Leave, dtmLastExpQuote.Leave, dtmLastImpProjCost.Leave, dtmLastInvExp.Leave, dtmLastExpPO.Leave, dtmLastImpCust.Leave, dtmLastImpEmpl.Leave, dtmLastImpVend.Leave, dtmLastProdImp.Leave, dtmLastProdExp.Leave, dtmStartDate.Leave, dtmLastPayImp.Leave, dtmLastPriceImp.Leave, dtmLastPayExp.Leave
		Dim ctlThis As VBP_Controls.ctlDateBox
		Dim strIniTag As String

		ctlThis = eventSender
		'UPGRADE_WARNING: Couldn't resolve default property of object ctlThis.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If Val(ctlThis.Text) = 0 OrElse Year(ctlThis.Value) = 1 Then
			MsgBox("Please enter a valid date -- use 1/1/1980 for the beginning of time")
			'UPGRADE_WARNING: VB.Control method ctlThis.SETFOCUS has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="E429E0B1-E854-41EB-81F5-F20AEDD2C752"'
			ctlThis.Focus()
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object ctlThis.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			strIniTag = ctlThis.Tag
			' A box without a Tag has no ini key, so it reports its own name instead of writing.
			If strIniTag = "" Then
				MsgBox("Program needs tag as ini line for " & ctlThis.Name)
			Else
				'UPGRADE_WARNING: Couldn't resolve default property of object ctlThis.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				WriteIniParam("[QBI]", strIniTag, Format(ctlThis.Value, "yyyy/MM/dd"), "")
			End If
		End If

	End Sub
	Private Sub dtmQBClosedOn_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dtmQBClosedOn.Leave

		'UPGRADE_WARNING: Couldn't resolve default property of object dtmQBClosedOn.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object dtmQBClosedOn.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If IsDate(dtmQBClosedOn.Text) Then
			'UPGRADE_WARNING: Couldn't resolve default property of object dtmQBClosedOn.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			WriteIniParam("[QBI]", CStr(dtmQBClosedOn.Tag), Format(CDate(dtmQBClosedOn.Text), "yyyy/MM/dd"), "")
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object dtmQBClosedOn.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			WriteIniParam("[QBI]", CStr(dtmQBClosedOn.Tag), "1980/01/03", "")

		End If

	End Sub
End Class
