' Mass-update dialog that works on a batch of selected contacts, activities or documents;
' _intMassWhat (0, 1 or 2) picks which kind. On load it trims the tab pages to that mode, fills
' the lookup combos, and loads the batch from ContactIDList and AssociateIDList into _dataTable
' for the grid. The buttons then act on the same ID lists: adding one activity per contact or
' associate, or adding or deleting a group on every listed contact. NeedToUpdate decides whether
' closing reports OK to the caller.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports CommonDBLayer

Imports Results.WinAPIUtilities
Imports Results.SWUtilities
Imports Results.SWResults

Partial Friend Class ContactMassUpdateForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Shown only when Program.isBRINOZO is set (see the form's Load handler).
	''' </summary>
	Friend WithEvents gbBrinozo As System.Windows.Forms.GroupBox

	Private Sub ContactMassUpdateForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Dim sSQL As String
		Dim objData As Object = Nothing
		Dim drNew As DataRow
		Dim strName As String
		Dim intCnt As Integer
		Dim strFirstProject As String = ""
		Dim strFirstAssignedTo As String = ""

		chkProcess.Visible = False
		chkProcess.Checked = False

		'set visibility on controls
		gbBrinozo.Visible = Program.isBRINOZO
		fraAPO.Visible = Program.isDradaVio Or Program.isBRINOZO Or Program.isDORNEVO

		If Program.isBRINOZO Then
			lblAContactID.Text = "Customer ID:"

			CreateCodeDescriptionLookup(cboAIPStatus, "Brinozo_Lookup_IPStatus", "Code,Description")
		End If

		' Mode 0 keeps tab pages 0 to 2 (contacts), mode 1 keeps only page 3 (activities), and
		' mode 2 keeps only page 4 (documents).
		If _intMassWhat = 0 Then
			SSTab2.TabPages.Remove(_SSTab2_TabPage3)
			SSTab2.TabPages.Remove(_SSTab2_TabPage4)
		ElseIf _intMassWhat = 1 Then
			SSTab2.TabPages.Remove(_SSTab2_TabPage0)
			SSTab2.TabPages.Remove(_SSTab2_TabPage1)
			SSTab2.TabPages.Remove(_SSTab2_TabPage2)
			SSTab2.TabPages.Remove(_SSTab2_TabPage4)
			lblNamedSearch.Text = "Selected Activities or Service Orders"
			cmdAUpdateFields.Visible = True

			' The returned count is the number of records dropped from the batch. They are
			' reported to the user, not shown.
			intCnt = RemoveRecurrenceIDs()
			If intCnt > 0 Then MsgBox("Not showing " & CStr(intCnt) & " records that have a Recurrence")
		ElseIf _intMassWhat = 2 Then
			SSTab2.TabPages.Remove(_SSTab2_TabPage0)
			SSTab2.TabPages.Remove(_SSTab2_TabPage1)
			SSTab2.TabPages.Remove(_SSTab2_TabPage2)
			SSTab2.TabPages.Remove(_SSTab2_TabPage3)
			lblNamedSearch.Text = "Selected Documents"
			cmdDUpdateFields.Visible = True

			intCnt = RemoveRecurrenceIDs()
			If intCnt > 0 Then MsgBox("Not showing " & CStr(intCnt) & " records that have a Recurrence")

			txtDIPID.Visible = Program.isBRINOZO
			lblDIPID.Visible = txtDIPID.Visible
			txtDAddlInfo.Visible = Program.isBRINOZO
			lblDAddlInfo.Visible = txtDAddlInfo.Visible

			CreateCodeDescriptionLookup(cboDDocType, "Lookup_DocumentTypes", "Code,Description")
			CreateAssignedToLookup(cboDOwner)

			' The list alternates code and description, so "N,<No Document>" is one entry with
			' code N.
			CreateFixedLookup(cboDLocationType, "N,<No Document>,C,Custom Folder,D,Default Folder,F,ShareFile,S,SharePoint Link,W,Website")
		End If

		SSTab2.SelectedIndex = 0

		dtmStartDate.Value = Now

		CreateContactTypeLookup()
		CreateSalesRepLookup(cboSalesRep)
		CreateSourceLookup()
		CreateClassLookup()

		CreateAssignedToLookup(cboAssignedTo)
		CreateAssignedToLookup(cboAAssignedTo)
		CreateAssignedToLookup(cboAApprovedBy)

		Dim rs As Arrayset = Nothing
		' Approved By is enabled only when the current user's secusers row has
		' TS_CanApproveTimesheets = Y. If the column is missing, the default "N" keeps it
		' disabled.
		Dim strSQL As String = "Select * from secusers where UserID = " & SQLString(Program.Security.ProperUserID)
		Call Program.CommonDB.OpenArraySet(strSQL, rs)
		Dim strCanApprove As String = TimesheetForm.GetField(rs, "TS_CanApproveTimesheets", "N").ToUpper
		cboAApprovedBy.Enabled = strCanApprove = "Y"

		CreateActAssignToLookup()
		CreateTerritoryLookup(cboTerritory)
		CreateContactCategoryLookup()
		CreateActivityTypeLookup(cboActivityType)
		CreateActivityTypeLookup(cboAActivityType)
		CreateActivityStatusLookup(cboAStatus)
		CreatePriorityLookup(cboPriority)
		CreateStateLookup()

		CreateFixedLookup(cboACompleted, "Y,Yes,N,No")
		CreateFixedLookup(cboAPriority, "H,High,N,Normal,L,Low")

		ConfigureDataGrid()

		'Populate datagrid
		lblNamedSearch.Text = "0 Selected Contacts"
		' ContactIDList holds activity IDs in mode 1 and document IDs in mode 2. Only the SELECT
		' changes by mode, and the first two columns are always ID and name.
		If Not IDs Is Nothing AndAlso IDs.Count > 0 Then
			sSQL = "SELECT ContactID, DisplayName FROM Results_Contacts WHERE ContactID IN (" & ContactIDList & ")"
			If _intMassWhat = 1 Then
				sSQL = "SELECT ActivityID, Description, CategoryCode, AssignedTo FROM Results_Activities WHERE ActivityID IN (" & ContactIDList & ")"
			ElseIf _intMassWhat = 2 Then
				sSQL = "SELECT DocumentID, Description FROM Results_Documents WHERE DocumentID IN (" & ContactIDList & ")"
			End If
			Program.CommonDB.OpenSQL(sSQL, objData, Nothing, False)
			If Not objData Is Nothing Then
				If _intMassWhat = 1 Then
					' The first row sets the baseline for the two "all the same" checks. Assigned
					' To counts as uniform only if this first value is non-blank.
					strFirstProject = objData(0, 2).ToString
					m_blnProjAllSame = True
					strFirstAssignedTo = objData(0, 3).ToString
					m_blnAsgnToAllSame = strFirstAssignedTo <> ""
				End If

				For intCnt = 0 To UBound(objData)
					drNew = _dataTable.NewRow
					drNew("ID") = CInt(objData(intCnt, 0).ToString)
					strName = objData(intCnt, 1).ToString
					' Names are cut to at most 50 characters before going into the grid.
					strName = Mid(strName, 1, 50)
					drNew("DisplayName") = strName
					_dataTable.Rows.Add(drNew)

					If _intMassWhat = 1 Then
						' Any row that differs from the baseline clears the flag. A batch with
						' projects A, A, B ends with m_blnProjAllSame = False.
						If strFirstProject <> objData(intCnt, 2).ToString Then m_blnProjAllSame = False
						If strFirstAssignedTo <> objData(intCnt, 3).ToString Then m_blnAsgnToAllSame = False
					End If
				Next

				' The PO vendor box is prefilled only when every selected activity has the same
				' non-blank assignee.
				If m_blnAsgnToAllSame Then
					SetPOVendorTextbox(strFirstAssignedTo)
				End If
				' UBound is zero-based, so 3 rows give "3 Selected Contacts".
				lblNamedSearch.Text = UBound(objData) + 1 & " Selected Contacts"
			End If
		End If

		If _intMassWhat = 1 Then
			' The label is reworded after counting. For example, "3 Selected Contacts" becomes "3
			' Selected Activities or SOs".
			lblNamedSearch.Text = Replace(lblNamedSearch.Text, "Contacts", "Activities or SOs")

			' Warns that an assignee must be chosen when the batch has no common, non-blank
			' Assigned To.
			lblNeedAsngTo.Visible = strFirstAssignedTo = "" Or Not m_blnAsgnToAllSame
			lblNeedProjCode.Visible = Not m_blnProjAllSame

			SetPOEnableds()
		ElseIf _intMassWhat = 2 Then
			lblNamedSearch.Text = Replace(lblNamedSearch.Text, "Contacts", "Documents")
		End If

		If Not AssociateIDs Is Nothing AndAlso AssociateIDs.Count > 0 Then
			sSQL = "SELECT AssociateID, DisplayName FROM Results_ContactAssociates WHERE AssociateID IN (" & AssociateIDList & ")"
			Program.CommonDB.OpenSQL(sSQL, objData, Nothing, False)
			If Not objData Is Nothing Then
				For intCnt = 0 To UBound(objData)
					drNew = _dataTable.NewRow
					' Associate rows get an "A " prefix, so associate 12 shows as "A 12" and stays
					' distinct from contact ID 12 in the same grid.
					drNew("ID") = "A " & CStr(CInt(objData(intCnt, 0).ToString))
					strName = objData(intCnt, 1).ToString
					strName = Mid(strName, 1, 50)
					drNew("DisplayName") = strName
					_dataTable.Rows.Add(drNew)
				Next
				lblNamedSearch.Text &= ", " & UBound(objData) + 1 & " Selected Associates "
				cmdAddActivity.Text &= " and Associate"
			End If
		End If

		' The extra Brinozo activity lookups are built only in activity mode.
		If _intMassWhat = 1 And Program.isBRINOZO Then
			CreateFixedLookup(cboAPrivate, "Y,Yes,N,No")
			CreateAssignedToLookup(cboASalesRep)
			CreateAssignedToLookup(cboATakenBy)
			CreateTerritoryLookup(cboATerritory)

			CreateCodeDescriptionLookup(cboAIPType, "Brinozo_Lookup_IPType", "Code,Description")

			CreateCodeDescriptionLookup(cboACountry, "Lookup_Countries", "Code,Description")
		End If

		' Cleared after load so that filling the controls does not count as a change.
		NeedToUpdate = False
	End Sub

	''' <summary>
	''' Fires on both controls. The cast fails when no row is selected or the EventID cell is
	''' missing or not numeric; EventID then becomes -1, which hides and unchecks chkProcess.
	''' </summary>
	Private Sub cboContactType_TextChanged(sender As Object, e As EventArgs) Handles chkProcess.TextChanged, cboContactType.TextChanged
		Try
			EventID = CInt(cboContactType.SelectedRow.Cells("EventID").Value)
		Catch ex As Exception
			EventID = -1
		End Try
		If EventID > 0 Then
			chkProcess.Visible = True
		Else
			chkProcess.Visible = False
			chkProcess.Checked = False
		End If
	End Sub

	Private Sub cmdAddActivity_Click(sender As Object, e As EventArgs) Handles cmdAddActivity.Click
		Dim strActType As String
		Dim lngContactID As Integer
		Dim lngDuration As Integer
		Dim strAllDay As String
		Dim strCompleted As String
		Dim lngActivityID As Integer
		Dim strActivityIDs As String = ""
		Dim intCnt As Integer
		Dim strSQL As String
		Dim lngAssociateID As Integer = 0
		Dim objAssociate As Arrayset = Nothing

		strActType = CStr(cboActivityType.Value)
		If strActType = "" Then
			MsgBox("Please select an Activity Type.")
			Exit Sub
		End If

		If cboActAssignTo.Value = "" Then
			MsgBox("Please select an Assigned To.")
			Exit Sub
		End If

		If txtActDescr.Text = "" Then
			MsgBox("Please enter a Description.")
			Exit Sub
		End If

		If MsgBox("Are you sure you want to add this Activity / Service Order to each of the selected records?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub

		lngDuration = CInt(ibxDurDays.Value * 24 * 60 + ibxDurHours.Value * 60 + ibxDurMinutes.Value)
		strAllDay = CStr(IIf(chkAllDay.CheckState = CheckState.Unchecked, "N", "Y"))
		strCompleted = CStr(IIf(chkCompleted.CheckState = CheckState.Unchecked, "N", "Y"))

		Cursor = Cursors.WaitCursor

		For intCnt = 0 To IDs.Count - 1
			lngContactID = CInt(IDs(intCnt))
			Dim objDataSource As Arrayset = Nothing
			GetContactNameFromRecID(lngContactID, "", objDataSource)
			' Contacts whose record lookup returns nothing are skipped, and no activity is created
			' for them.
			If Not objDataSource.EOF Then
				' LoadActivityRecord returns the new ActivityID, which is collected for the later
				' UPDATE. lngAssociateID is still 0 here, so these activities are not linked to an
				' associate.
				lngActivityID = LoadActivityRecord("INSERT_ACTIVITY", 0, txtActDescr.Text, CStr(cboActAssignTo.Value), dtmStartDate.Value, lngContactID, "", "", 0, lngAssociateID, "", "", strActType, 0, ApostropheConvert(Program.Security.ProperUserID), 0, 0, 0, "", "", "", 0, "", strCompleted, "", Nothing, -9999, "", "", 0, "", "")
				strActivityIDs &= CStr(lngActivityID) & ","
			End If
		Next

		If Not _AssociateIDs Is Nothing Then
			For intCnt = 0 To AssociateIDs.Count - 1
				lngAssociateID = CInt(AssociateIDs(intCnt))
				strSQL = "Select ContactID from Results_ContactAssociates where AssociateID = " & CStr(lngAssociateID)
				Program.CommonDB.OpenArraySet(strSQL, objAssociate)
				' An associate's activity is filed under its parent contact. When that ContactID
				' is 0, the associate is skipped.
				lngContactID = CInt(objAssociate.Fields("ContactID").Value)
				If lngContactID <> 0 Then
					lngActivityID = LoadActivityRecord("INSERT_ACTIVITY", 0, txtActDescr.Text, CStr(cboActAssignTo.Value), dtmStartDate.Value, lngContactID, "", "", 0, lngAssociateID, "", "", strActType, 0, ApostropheConvert(Program.Security.ProperUserID), 0, 0, 0, "", "", "", 0, "", strCompleted, "", Nothing, -9999, "", "", 0, "", "")
					strActivityIDs &= CStr(lngActivityID) & ","
				End If
			Next
		End If

		If Len(strActivityIDs) > 0 Then
			'Set the show in Calendar and Tasks fields
			strActivityIDs = Strings.Left(strActivityIDs, Len(strActivityIDs) - 1)
			strSQL = "UPDATE Results_Activities SET "
			' IIf converts the CheckState to Boolean, so both Checked and Indeterminate give "Y".
			strSQL &= " ShowInCalendar = '" & IIf(chkShowCalendar.CheckState, "Y", "N") & "', "
			strSQL &= " ShowInTaskpad = '" & IIf(chkShowTaskPad.CheckState, "Y", "N") & "' "
			strSQL &= " WHERE ActivityID IN (" & strActivityIDs & ")"
			Program.CommonDB.ExecuteSQL(strSQL)
		Else
			MsgBox("No activities were added")
		End If
		Cursor = Cursors.Default

		' The success message appears only if at least one activity was created. Otherwise the
		' user already saw "No activities were added".
		If Len(strActivityIDs) > 0 Then MsgBox("Activity / Service Order was successfully added to each of the selected records.")
	End Sub

	Private Sub cmdExit_ClickEvent(sender As Object, e As EventArgs) Handles cmdExit.Click
		If NeedToUpdate Then
			' OK tells the caller that data changed. Otherwise the result is None.
			DialogResult = System.Windows.Forms.DialogResult.OK
		Else
			DialogResult = System.Windows.Forms.DialogResult.None
		End If
		Me.Close()
	End Sub

	Private Sub cmdGroupAdd_ClickEvent(sender As Object, e As EventArgs) Handles cmdGroupAdd.Click
		'*** Get user-selected controls and values
		Dim strCategory As String
		strCategory = cboContactCategory.Text
		If strCategory = "" Then
			MsgBox("Please select a Group to add.")
			Exit Sub
		End If

		If MsgBox("Are you sure you want to add the group: " & strCategory & " to the selected Contact records?", vbYesNo) <> vbYes Then Exit Sub

		Dim dupData As String = ContactIDList
		Cursor = Cursors.WaitCursor    'Temporarily change cursor image during the mass update

		Dim sSQL As String
		Dim lngContactID As Integer
		Dim strCategoryID As String = ""

		' A date whose year is 1910 or earlier counts as unset, and its column is left out of the
		' INSERT instead of being written.
		Dim blnEffective As Boolean = (Year(dtmEffectiveDate.Value) > 1910)
		Dim blnExpiration As Boolean = (Year(dtmExpirationDate.Value) > 1910)
		' Consumes the comma list one ID at a time. "12,15" gives 12 and leaves "15"; then InStr
		' on "15," finds position 3, so Mid from 4 leaves "" and the loop ends.
		While Len(dupData) > 0
			lngContactID = CInt(Val(dupData))
			dupData = Mid$(dupData, InStr(dupData & ",", ",") + 1)

			' Each inserted row takes a fresh CategoryID from the SeqNumbers sequence.
			strCategoryID = CStr(NewSeqID(Program.CommonDB, "Results_ContactCategories", "CategoryID", "SeqNumbers", "Results_ContactCategories", False))

			sSQL = "INSERT INTO Results_ContactCategories "
			sSQL &= "(CategoryID, ContactID, CategoryCode, "
			sSQL &= " AddedBy, AddedOn, UpdatedBy, UpdatedOn, "
			' The column list and the VALUES list must add the optional date fields in the same
			' order, or the values shift into the wrong columns.
			If blnEffective Then sSQL &= " EffectiveDate, "
			If blnExpiration Then sSQL &= " ExpirationDate, "
			sSQL &= "Remarks) "
			sSQL &= "VALUES ("
			sSQL &= strCategoryID & ", "
			sSQL &= CStr(lngContactID) & ", "
			sSQL &= "'" & ApostropheConvert(strCategory) & "', "
			sSQL &= "'" & ApostropheConvert(Program.Security.ProperUserID) & "', " & SQLDate(CInt(Program.Sys.DB_Type), Now, Nothing) & ", "
			sSQL &= "'" & ApostropheConvert(Program.Security.ProperUserID) & "', " & SQLDate(CInt(Program.Sys.DB_Type), Now, Nothing) & ", "
			If blnEffective Then sSQL &= SQLDate(CInt(Program.Sys.DB_Type), dtmEffectiveDate.Value, Nothing) & ", "
			If blnExpiration Then sSQL &= SQLDate(CInt(Program.Sys.DB_Type), dtmExpirationDate.Value, Nothing) & ", "
			sSQL &= "'" & ApostropheConvert(txtRemarks.Text) & "'"
			sSQL &= ")"
			Program.CommonDB.ExecuteSQL(sSQL)

			' Lets the UI repaint between inserts on large batches.
			Application.DoEvents()
		End While

		Cursor = System.Windows.Forms.Cursors.Default     'Restore Cursor
		MsgBox("Group Add completed successfully.")
	End Sub

	Private Sub cmdGroupDelete_ClickEvent(sender As Object, e As EventArgs) Handles cmdGroupDelete.Click
		Dim strCategory As String
		Dim strSQL As String

		'*** Get user-selected controls and values
		strCategory = cboContactCategory.Text
		If strCategory = "" Then
			MsgBox("Please select a Group to delete.")
			Exit Sub
		End If


		If MsgBox("WARNING: Any data in the Effective, Expiration and Remarks fields will be permanently deleted." & vbCrLf & vbCrLf & "Are you sure you want to delete the group: " & strCategory & " from all the Selected Contact records?", vbYesNo) <> vbYes Then Exit Sub

		' One statement removes the group code from every listed contact. Each matching row is
		' deleted along with its effective date, expiration date and remarks.
		strSQL = "DELETE FROM Results_ContactCategories WHERE "
		strSQL &= " CategoryCode = '" & ApostropheConvert(strCategory) & "'  AND "
		strSQL &= " ContactID In (" & ContactIDList & ")"
		Program.CommonDB.ExecuteSQL(strSQL)
		MsgBox("Group Deletion completed successfully.")
	End Sub

End Class
