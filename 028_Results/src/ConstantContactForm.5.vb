' Shows email-campaign results from Constant Contact and links each recipient back to a Results
' contact or associate record. Picking a sent campaign fills its totals, sent date and list names.
' Picking an event type then pages through that campaign's events with CC_GetCampaignEventList,
' which adds each page through AddInputDataTableToListView and then fills columns from contact
' detail and from the database. DisplayContactEvents is a separate single-record mode: it removes
' two tabs, finds the record's Constant Contact ID, lists per-campaign counts, and shows click
' URLs when a campaign is selected. m_blnCancel and txtStatus.Visible serve as stop signals
' between requests, and the column sort state is shared by every list view.
#Region "Imports..."

Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports ResultsBusinessLogic
Imports Results.Helper
#End Region

Partial Friend Class ConstantContactForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Needs cboCampaign.SelectedRow to be set, because the ID and Status cells are read without a
	''' check. Only a status of "SENT", in any case, loads statistics and list names.
	''' </summary>
	Public Sub NewCampaignSelected()
		#Region "NewCampaignSelected"
		Dim stCampID As String
		Dim stCampStatus As String
		Dim ugrRow As UltraGridRow
		
		Dim dt As New DataTable
		Dim stSent As String
		Dim dtLastRunDate As DateTime
		
		Dim alUrls As ArrayList = Nothing
		Dim intUrlIndex As Integer
		Dim ass As String = ""
		
		ugrRow = cboCampaign.SelectedRow
		stCampID = ugrRow.Cells("ID").Text
		stCampStatus = ugrRow.Cells("Status").Text
		
		If stCampStatus.ToUpper = "SENT" Then
			
			HourGlassCursor(Me)
			
			dt = GetSingleCampaignInfo(stCampID)
			NormalCursor(Me)
			
			' Val then "#,##0" turns "12345" into "12,345"; missing or non-numeric text becomes
			' "0".
			txtECSent.Text = Format(Val(GetDTValue(dt, "<Sent>", 1)), "#,##0")
			txtECOpened.Text = Format(Val(GetDTValue(dt, "<Opens>", 1)), "#,##0")
			txtECClicked.Text = Format(Val(GetDTValue(dt, "<Clicks>", 1)), "#,##0")
			txtECBounced.Text = Format(Val(GetDTValue(dt, "<Bounces>", 1)), "#,##0")
			txtECForwarded.Text = Format(Val(GetDTValue(dt, "<Forwards>", 1)), "#,##0")
			txtECOptOut.Text = Format(Val(GetDTValue(dt, "<OptOuts>", 1)), "#,##0")
			
			
			' Keeps the first 19 characters (date, separator and time to the second) and sets the
			' 11th character, the date/time separator, to a space so CDate can parse it. CDate
			' returns an unspecified Kind, which ToLocalTime treats as UTC. "g" is the short date
			' plus short time pattern.
			stSent = Strings.Left(GetDTValue(dt, "<LastRunDate>", 1), 19)
			Mid(stSent, 11, 1) = " "
			dtLastRunDate = CDate(stSent)
			dtLastRunDate = dtLastRunDate.ToLocalTime()
			txtECDate.Text = Format(dtLastRunDate, "g")
			
			cboEvent.Enabled = True
			
			'-- add any URLs to the URLs ListView control
			Call CC_SaveURLsFromResponse(Me.lvwURLs, alUrls)
			
			
			' MyDoEvents lets the status text paint before the blocking list lookup.
			Me.lvwLists.Items.Clear()
			txtStatus.Visible = True
			txtStatus.Text = "Retrieving list names..."
			MyDoEvents()
			
			' ass comes back as a "^"-delimited string. Each URL is searched as "^url^", and the
			' text up to the next "^" is the list name: "^u1^Members^" gives "Members" for u1. A
			' URL not found is shown as "unknown - (u1)". The loop relies on
			' CC_SaveURLsFromResponse having set alUrls.
			CC_GetListList(ass)
			For intUrlIndex = 0 To alUrls.Count - 1
				MyDoEvents()
				Dim strUrl As String = "^" & alUrls.Item(intUrlIndex) & "^"
				Dim intStartPos As Integer = InStr(ass, strUrl)
				If intStartPos > 0 Then
					intStartPos = intStartPos + Len(strUrl)
					Dim intEndPos As Integer = InStr(intStartPos, ass, "^")
					Me.lvwLists.Items.Add(Mid(ass, intStartPos, intEndPos - intStartPos))
				Else
					Me.lvwLists.Items.Add("unknown - (" & alUrls.Item(intUrlIndex) & ")")
				End If
			Next
			txtStatus.Visible = False
		Else
			' For a campaign that was not sent, Sent reads "N/A", the other counts are blank, and
			' the event picker is disabled.
			txtECSent.Text = "N/A"
			txtECBounced.Text = ""
			txtECClicked.Text = ""
			txtECOpened.Text = ""
			txtECForwarded.Text = ""
			txtECOptOut.Text = ""
			
			cboEvent.Enabled = False

			Me.lvwLists.Items.Clear()
			Me.lvwURLs.Items.Clear()
		End If
		
		
		' Both branches end here. Clearing cboEvent.Text raises TextChanged, which resets the
		' layout and then leaves through Case Else.
		Me.lvwEvent.Items.Clear()
		Me.cboEvent.Text = ""
		#End Region
	End Sub

	Private Sub cboEvent_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEvent.SelectedIndexChanged
	End Sub


	''' <summary>
	''' Each change first restores the default layout: the URL-number column is set to width 0, the
	''' URL list is hidden, and lvwEvent sits under the combo. Only a clicks selection reverses
	''' these steps.
	''' </summary>
	Private Sub cboEvent_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEvent.TextChanged
		#Region "cboEvent_TextChanged"
		Dim stWhatEvent As String = ""
		Dim stNextTag As String
		Dim blnDetail As Boolean
		Dim ix As Integer
		
		ix = lvwEvent.Columns.Item(SVUrlNo.Index).Width
		lvwEvent.Columns.Item(SVUrlNo.Index).Width = 0
		Me.lvwURLs.Visible = False
		Me.lblUrl.Visible = False
		
		Call lvwAny_ColumnClick(lvwEvent, Nothing)
		
		'-- alter the placement of the lvwEvent list view based on
		'   whether the top list view is visible
		Me.lvwEvent.Top = Me.cboEvent.Top + Me.cboEvent.Height + 10
		' Stretches the list down to 10 pixels above cmdEditGuy.
		Me.lvwEvent.Height = Me.cmdEditGuy.Top - Me.lvwEvent.Top - 10
		
		stNextTag = "<entry><id>"
		
		' The first three upper-cased letters choose the event, so "Clicks" gives "CLI" and then
		' "clicks". Empty or unknown text exits before the hourglass is set, so no cursor is left
		' changed.
		Select Case Strings.Left(Me.cboEvent.Text.ToUpper, 3)
			Case "BOU" : stWhatEvent = "bounces"
			Case "CLI" : stWhatEvent = "clicks"
				lvwEvent.Columns.Item(SVUrlNo.Index).Width = 60
				Me.lvwURLs.Visible = True
				Me.lblUrl.Visible = True
				
				Me.lvwEvent.Top = Me.lvwURLs.Top + Me.lvwURLs.Height + 10
				Me.lvwEvent.Height = Me.cmdEditGuy.Top - Me.lvwEvent.Top - 10
			Case "FOR" : stWhatEvent = "forwards"
			Case "OPE" : stWhatEvent = "opens"
			Case "OPT" : stWhatEvent = "optouts"
			Case "SEN" : stWhatEvent = "sends"
				'-- not really a sends list by campaign, so just grab the sends entries for the number
				'-- recipients reported in the info file
			Case Else
				'-- trap for null text
				Exit Sub
		End Select
		
		Call HourGlassCursor(Me)
		
		Me.txtStatus.Visible = True
		
		' blnDetail is passed ByVal, so it is still True afterwards. A successful fetch therefore
		' always runs FillEventListViewWithResultsData.
		blnDetail = True
		txtStatus.Text = "working..."
		' False means a page request returned Nothing; the status text then stays visible.
		If CC_GetCampaignEventList(Me.cboCampaign.SelectedRow.Cells.Item("ID").Text, stWhatEvent, stNextTag, -1, Me.txtStatus, Me.lvwEvent, blnDetail) Then
			Me.txtStatus.Visible = False
			If blnDetail Then
				Call FillEventListViewWithResultsData()
			End If
		End If
		
		Call NormalCursor(Me)
		#End Region
	End Sub
	
	''' <summary>
	''' Takes the contact ID from the first column and the associate ID from the second column of
	''' the first selected row. Val turns blank text into 0. A nonzero associate ID opens the
	''' associate whatever the contact ID is. A contact opens only when the associate ID is 0 and
	''' the contact ID is positive.
	''' </summary>
	Private Sub cmdEditGuy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditGuy.Click
		#Region "cmdEditGuy_Click"
		Dim lngCtID As Integer
		Dim lngAssocID As Integer
		Dim stWhere As String
		Dim objSW As New TorviLin.clsSW
		
		If lvwEvent.SelectedItems.Count = 0 Then
			MsgBox("Nothing is currently selected to edit.")
		Else
			lngCtID = Val(lvwEvent.SelectedItems(0).SubItems.Item(0).Text)
			lngAssocID = Val(lvwEvent.SelectedItems(0).SubItems.Item(1).Text)
			
			If lngAssocID = 0 Then
				' This is a contact
				If lngCtID > 0 Then
					stWhere = "ContactID = " & lngCtID
					SelectLinkedRecord(-987, objSW, G_con_intTableContacts, "CMD_LINK_CONTACT", "Results_Contacts", True, stWhere, lngCtID, "", Nothing, False, "", False)
				Else
					MsgBox("This record was not found in the current Results database.")
				End If
			Else
				stWhere = " AssociateID In (" & lngAssocID & ")"
				SelectLinkedRecord(-987, objSW, G_con_intTableContactAssociates, "CMD_LINK_CONTACT", "Results_ContactAssociates", True, stWhere, lngAssocID, "", Nothing, False, "", False)
			End If
		End If
		#End Region
	End Sub
	
	''' <summary>
	''' Uses the contact and associate IDs that FillEventListViewWithDetails wrote from CustomField1
	''' and CustomField2. Rows with a contact ID of 0 or less keep their blanks but are still
	''' checked.
	''' </summary>
	Public Sub FillEventListViewWithResultsData()
		#Region "FillEventListViewWithResultsData"
		Dim ix As Integer
		Dim m_lngCtID As Integer
		Dim m_lngAssocID As Integer
		Dim stSQL As String
		Dim asVar As New CommonDBLayer.Arrayset
		
On Error GoTo ErrHandler

		'-- sort by email address so that every 2nd row is accessible
		'   for updates
		Call lvwAny_ColumnClick(Me.lvwEvent, Nothing)
		
		' Every row is checked, including rows that get no database match.
		For ix = 0 To lvwEvent.Items.Count - 1
			lvwEvent.Items.Item(ix).Checked = True
			m_lngCtID = Val(lvwEvent.Items.Item(ix).SubItems.Item(SVContactID.Index).Text)
			m_lngAssocID = Val(lvwEvent.Items.Item(ix).SubItems.Item(SVAssocID.Index).Text)
			
			If m_lngCtID > 0 Then
				If m_lngAssocID > 0 Then
					' The associate query returns an empty Territory so both queries expose the
					' same aliased fields (RecType, DisplayName, State, Territory).
					stSQL = "SELECT AssociateType as RecType, DisplayName, State, '' as Territory FROM Results_ContactAssociates WHERE AssociateID = " & m_lngAssocID
				Else
					stSQL = "SELECT ContactType as RecType, DisplayName, State, Territory FROM Results_Contacts WHERE ContactID = " & m_lngCtID
				End If
				
				' OpenArraySet fills asVar with the current row's result before its fields are
				' copied into the item.
				Program.CommonDB.OpenArraySet(stSQL, asVar)
				
				lvwEvent.Items.Item(ix).SubItems.Item(SVType.Index).Text = asVar.Fields("RecType").value
				lvwEvent.Items.Item(ix).SubItems.Item(SVDisplayName.Index).Text = asVar.Fields("DisplayName").value
				lvwEvent.Items.Item(ix).SubItems.Item(SVResState.Index).Text = asVar.Fields("State").value
				lvwEvent.Items.Item(ix).SubItems.Item(SVResTerritory.Index).Text = asVar.Fields("Territory").value
			End If
		Next 
		
		Exit Sub
		
ErrHandler: 
		' Resume Next goes on from the statement after the one that failed, so one bad row does
		' not end the loop.
		MsgBox("Error in Fill Event List View: " & Err.Description)
		Resume Next
		#End Region
	End Sub
	
	''' <summary>
	''' Entry point for viewing a single record. Both cancel flags are reset before any request.
	''' </summary>
	Public Sub DisplayContactEvents()
		#Region "DisplayContactEvents"
		Dim dt As DataTable
		Dim stErrMsg As String = ""
		
		m_blnCancel = False
		g_blnExitClicked = False
		
		'-- get rid of the first two tabs

		tbcTopLevel.TabPages.RemoveAt(0)
		' The second RemoveAt(0) removes the page that was originally at index 1. The later
		' SelectedIndex of 2 therefore picks the page that was originally fifth.
		tbcTopLevel.TabPages.RemoveAt(0)

		Me.Show()
		MyDoEvents()
		
		tbcTopLevel.SelectedIndex = 2
		
		HourGlassCursor(Me)
		MyDoEvents()

		txtCEResultsID.Text = m_intInfoForContactAssociateID
		txtStatus.Visible = True
		txtStatus.Text = "Retrieving contact event data..."
		Me.Text = "Constant Contact Events for ID# " & m_intInfoForContactAssociateID
		MyDoEvents()
		
		' The record counts as an associate when m_strInfoForType starts with "A" or "a".
		' m_intConstContactID receives the Constant Contact ID, or -1.
		dt = GetResultsContactEvents(m_intInfoForContactAssociateID, Strings.Left(m_strInfoForType, 1).ToUpper = "A", stErrMsg, m_intConstContactID)
		
		NormalCursor(Me)
		
		' Cancel is checked before the Nothing test, so a stop shows its own message and leaves
		' the form open.
		If m_blnCancel Then
			MsgBox("Cancel clicked -- data not retrieved")
			txtStatus.Visible = False
			g_blnExitClicked = False
			Exit Sub
		End If
		
		' Nothing covers a blank email, an address not found, a declined ID mismatch and an early
		' stop. stErrMsg explains the first three.
		If dt Is Nothing Then
			MsgBox("No Constant Contact Events were found for this record." & vbCrLf & stErrMsg, MsgBoxStyle.OkOnly, "Results Constant Contact Integration (CCI)")
			Me.Close()
			Exit Sub
		End If
		
		
		lvwCECampEvents.Items.Clear()
		If stErrMsg = "" Then
			Dim ix As Integer
			Dim stCampanyName As String
			Dim intLastItem As Integer
			
			' Rows with no campaign name are skipped. Each kept row adds placeholder subitems and
			' then overwrites them with opens, clicks, forwards, opt-out reason and bounce reason.
			' Val turns blank counts into 0.
			For ix = 0 To dt.Rows.Count - 1
				stCampanyName = GetDTValue(dt, "<campaign><name>", ix)
				If stCampanyName = "" Then
					'do nothing, this one is not a click or an open  (maybe a forward or send
				Else
					lvwCECampEvents.Items.Add(stCampanyName)
					intLastItem = lvwCECampEvents.Items.Count - 1
					
					With lvwCECampEvents.Items(intLastItem)
						.SubItems(0).Text = stCampanyName
						.SubItems.Add("1")
						.SubItems(1).Text = Val(GetDTValue(dt, "<Opens>", ix))
						.SubItems.Add("2")
						.SubItems(2).Text = Val(GetDTValue(dt, "<Clicks>", ix))
						.SubItems.Add("3")
						.SubItems(3).Text = Val(GetDTValue(dt, "<Forwards>", ix))
						.SubItems.Add("4")
						.SubItems(4).Text = GetDTValue(dt, "<OptOutReason>", ix)
						.SubItems.Add("5")
						.SubItems(5).Text = GetDTValue(dt, "<BounceReason>", ix)
					End With
				End If
			Next 
		Else
			MsgBox(stErrMsg, MsgBoxStyle.OkOnly, "Results Constant Contact Integration (CCI)")
		End If
		
		txtStatus.Visible = False

		#End Region
	End Sub

	''' <summary>
	''' Relies on m_intConstContactID, which GetResultsContactEvents set earlier.
	''' </summary>
	Private Sub lvwCECampEvents_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwCECampEvents.SelectedIndexChanged
		#Region "lvwCECampEvents_SelectedIndexChanged"
		Dim stCampName As String

		If Me.lvwCECampEvents.SelectedItems.Count > 0 Then
			stCampName = Me.lvwCECampEvents.SelectedItems(0).SubItems.Item(0).Text
			Call ShowClicksForContactCampaign(Me.m_intConstContactID, stCampName)
		End If
		#End Region
	End Sub


	''' <summary>
	''' Starts from the failure values (Nothing, empty message, CC ID -1), so every early exit
	''' returns them. It looks up the record's email, finds its Constant Contact ID, checks that the
	''' contact's CustomField1 points back to the record, and then fetches the events.
	''' </summary>
	Public Function GetResultsContactEvents(ByVal v_intContAssocID As Integer, ByVal v_blnIsAssociate As Boolean, ByRef r_strErrMsg As String, ByRef r_intCCID As Integer) As DataTable
		#Region "GetResultsContactEvents"
		Dim stEmailToUse As String
		Dim intCCID As Integer
		Dim stWhichType As String 'for error message
		Dim dtDetails As DataTable
		Dim dt As New DataTable
		Dim dtUrls As New DataTable
		Dim intContID As Integer
		
		GetResultsContactEvents = Nothing
		r_strErrMsg = ""
		r_intCCID = -1
		
		If v_blnIsAssociate = False Then
			stEmailToUse = GetContactEmail(v_intContAssocID, False)
			stWhichType = "Contact"
		Else
			stEmailToUse = GetAssociateEmail(v_intContAssocID, False, "", Nothing)
			stWhichType = "Associate"
		End If
		
		If NullB(stEmailToUse) = "" Then
			r_strErrMsg = "The " & stWhichType & " ID " & v_intContAssocID & "'s email address is blank"
			Exit Function
		End If
		
		txtStatus.Text = "Retrieving contact event data. Finding CC ID for " & stEmailToUse & "..."
		MyDoEvents()
		
		intCCID = GetCCIDByEMail(stEmailToUse)
		'-- user may have clicked the stop button...
		If m_blnCancel Then Exit Function
		
		' A negative ID means the email was not found.
		If intCCID < 0 Then
			r_strErrMsg = "The " & stWhichType & " ID " & v_intContAssocID & "'s email address: " & stEmailToUse & " is not in Constant Contact"
			Exit Function
		Else
			r_intCCID = intCCID
			txtStatus.Text = "Retrieving detail contact info for " & stEmailToUse & "..."
			MyDoEvents()
			
			dtDetails = CC_GetContactDetail(intCCID)
			'-- user may have clicked the stop button...
			If m_blnCancel Then Exit Function
			
			' CustomField1 is compared with the requested record ID. A value of 0 with status
			' "Removed" only shows a note. Any other difference asks the user first: a record 42
			' whose CustomField1 is "17" reports "pointing to 17, not to 42". A value of 0 without
			' "Removed" also gets this prompt.
			intContID = Val(GetDTValue(dtDetails, "<CustomField1>", 1))
			If intContID = 0 AndAlso GetDTValue(dtDetails, "<Status>", 1) = "Removed" Then
				MsgBox("Note: This contact has Status of Removed")
			ElseIf intContID <> v_intContAssocID Then
				r_strErrMsg = "The Constant Contact record for " & stEmailToUse & " is pointing to " & intContID & ", not to " & v_intContAssocID
				If MsgBox(r_strErrMsg & ".  Continue anyway?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
					Exit Function
				Else
					' Answering Yes clears the message, so the caller's stErrMsg test passes.
					r_strErrMsg = ""
				End If
			End If
			
			txtStatus.Text = "Retrieving event details for " & stEmailToUse & "..."
			MyDoEvents()
			
			GetResultsContactEvents = GetCCContactEvents(intCCID, Me.txtStatus)
			Exit Function
			
		End If
		#End Region
	End Function
	
	''' <summary>
	''' m_dtContactClicks is loaded once and then reused; it is reloaded on every call only while
	''' fnDMATesting returns True. Or evaluates both operands, so fnDMATesting always runs.
	''' </summary>
	Public Sub ShowClicksForContactCampaign(ByVal v_intCCId As Integer, ByVal v_strCampaignName As String)
		#Region "ShowClicksForContactCampaign"
		Dim stFilter As String
		Dim drfound() As DataRow
		Dim ix As Integer
		
		If m_dtContactClicks Is Nothing Or fnDMATesting() Then
			Call CC_GetContactClickEventsCompiled(v_intCCId, m_dtContactClicks)
		End If
		
		'-- filter by campaign name
		stFilter = "CampName = '" & Replace(v_strCampaignName, "'", "''") & "'"
		drfound = m_dtContactClicks.Select(stFilter)
		
		Me.lvwCEClicks.Items.Clear()
		
		' Each matching row gives one item with its URL and ClickCount.
		For ix = 0 To drfound.Length - 1
			Me.lvwCEClicks.Items.Add("")
			Me.lvwCEClicks.Items.Item(ix).SubItems(0).Text = drfound(ix).Item("URL")
			
			Me.lvwCEClicks.Items.Item(ix).SubItems.Add("1")
			Me.lvwCEClicks.Items.Item(ix).SubItems(1).Text = drfound(ix).Item("ClickCount")
			
		Next 
		#End Region
	End Sub

	''' <summary>
	''' One handler serves all six list views. Its Static locals keep a single sort state across
	''' every call and every list.
	''' </summary>
	Private Sub lvwAny_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwResList.ColumnClick, lvwEvent.ColumnClick, lvwURLs.ColumnClick, lvwLists.ColumnClick, lvwCECampEvents.ColumnClick, lvwCEClicks.ColumnClick
		#Region "lvwAny_ColumnClick"
		Static intSortCols() As Integer
		Static objSortOrder As Object = Nothing
		
		' Sets the sort-column array to {-1} the first time the handler runs.
		If intSortCols Is Nothing Then intSortCols = New Integer() {-1}
		SortListView(CType(sender, System.Windows.Forms.ListView), e, intSortCols, objSortOrder)
		#End Region
	End Sub

	''' <summary>
	''' Returns the cell text in row v_intRow under the column whose Name matches v_strColHdr.
	''' </summary>
	Public Function lvwText(ByRef r_lvwA As System.Windows.Forms.ListView, ByVal v_intRow As Integer, ByVal v_strColHdr As String) As String
		#Region "lvwText"
		Dim intCol As Short = lvwCol(r_lvwA, v_strColHdr)
		lvwText = r_lvwA.Items(v_intRow).SubItems(intCol).Text
		Exit Function
		
		Dim stNames As String = ""
		Dim ctlChild As System.Windows.Forms.Control
		For Each ctlChild In Me.Controls("tbcTopLevel").Controls("TabPage2").Controls("lvwEvent").Controls
			stNames = stNames & ctlChild.Name & ", "
		Next
		MsgBox(stNames)
		Stop
		Stop
		#End Region
	End Function

	''' <summary>
	''' Matches on the column's Name, not its header text, and returns the first match. With no
	''' match the result stays 0, so lvwText reads the first column.
	''' </summary>
	Public Function lvwCol(ByRef r_lvwA As System.Windows.Forms.ListView, ByVal v_strColHdr As String) As Short
		#Region "lvwCol"
		Dim intCol As Short
		
		For intCol = 0 To r_lvwA.Columns.Count - 1
			If r_lvwA.Columns(intCol).Name = v_strColHdr Then
				lvwCol = intCol
				Exit For
			End If
		Next
		#End Region
	End Function

	''' <summary>
	''' Adds one item for each row that has a non-empty email, unless v_blnNoClear is False, in
	''' which case the list is cleared first. The new item starts with one subitem and then gets
	''' Columns.Count more, so every column index has a subitem to write into.
	''' </summary>
	Public Sub AddInputDataTableToListView(ByVal dt1 As DataTable, ByRef lvwEvent As System.Windows.Forms.ListView, ByVal v_blnNoClear As Boolean, ByVal v_intUrlNo As Integer)
		#Region "AddInputDataTableToListView"
		Dim intEmailCol As Integer
		Dim intCodeCol As Integer
		Dim intDescCol As Integer
		Dim stEmail As String
		Dim ix As Integer
		Dim intLastItem As Integer
		Dim intPos As Integer
		Dim intCCID As Integer
		Dim intSub As Short
		
		intEmailCol = WhatCol3(dt1, "<EmailAddress>", True)
		intCodeCol = WhatCol3(dt1, "<Code>", False)
		intDescCol = WhatCol3(dt1, "<Description>", False)
		
		intPos = 1
		If Not v_blnNoClear Then lvwEvent.Items.Clear()
		
		For ix = 0 To dt1.Rows.Count - 1
			stEmail = NullB(GetDTValue(dt1, intEmailCol, ix))
			If stEmail <> "" Then
				lvwEvent.Items.Add(" ")
				intLastItem = lvwEvent.Items.Count - 1
				For intSub = 1 To lvwEvent.Columns.Count
					lvwEvent.Items(intLastItem).SubItems.Add("")
				Next
				lvwEvent.Items(intLastItem).SubItems(SVEMail.Index).Text = stEmail
				
				'-- pull the contact's id from the link that follows the email address
				intPos = InStr(intPos, g_strXmlResponse, "</EmailAddress>")
				' intPos moves forward through g_strXmlResponse and restarts at 1 on each call.
				' This pairs the n-th email row with the n-th "</EmailAddress>". After that tag
				' the code takes the next quoted value, goes back to its last "/", and reads the
				' number there: a value ending "/123" gives 123. If the tag is not found, the item
				' index is used instead.
				If intPos > 0 Then
					intPos = InStr(intPos, g_strXmlResponse, """") + 1
					intPos = InStr(intPos, g_strXmlResponse, """")
					intPos = InStrRev(g_strXmlResponse, "/", intPos) + 1
					intCCID = Val(Mid(g_strXmlResponse, intPos))
				Else
					intCCID = intLastItem
				End If
				lvwEvent.Items(intLastItem).SubItems(SVID.Index).Text = intCCID
				' Records which pass (the URL number) produced the row.
				lvwEvent.Items(intLastItem).SubItems(SVUrlNo.Index).Text = v_intUrlNo
			End If
		Next
		
		MyDoEvents()
		#End Region
	End Sub

	''' <summary>
	''' Click events take one pass per entry in g_strClickUrls, starting at URL index 1. Other
	''' events take a single pass at index 0. Each pass reads a first page and then follows the
	''' next-chunk IDs.
	''' </summary>
	Public Function CC_GetCampaignEventList(ByVal v_strCampaignID As String, ByVal v_strWhatEvent As String, ByVal v_strNextRowTag As String, ByVal v_strKnownCount As Integer, ByVal txtStatus As System.Windows.Forms.TextBox, ByVal lvwEvent As System.Windows.Forms.ListView, ByVal v_blnIncludeDetails As Boolean) As Boolean
		#Region "CC_GetCampaignEventList"
		Dim dt As DataTable
		Dim stNextChunk As String
		Dim stLastChunk As String = ""
		
		CC_GetCampaignEventList = True
		
		Dim blnFirstUrl As Boolean
		Dim intUrlIndex As Integer
		Dim intUrlCount As Integer
		
		If Strings.Left(v_strWhatEvent.ToUpper, 5) = "CLICK" Then
			intUrlCount = g_strClickUrls.Count
			intUrlIndex = 1
		Else
			intUrlCount = 1
			intUrlIndex = 0
		End If
		
		MyDoEvents()
		
		Dim intPass As Integer
		For intPass = 1 To intUrlCount
			If fnDMATesting() Then
				LogMe("", 0)
				LogMe("==== " & intPass & " Get starting campaign event list for " & v_strWhatEvent & "  at " & Now & " ======", 0)
				If intUrlIndex > 0 Then
					LogMe("=== Clicks for URL " & g_strClickUrls(intUrlIndex - 1), 0)
				End If
			End If
			
			dt = GetSingleCampaignEvent(v_strCampaignID, v_strWhatEvent, v_strNextRowTag, "", intUrlIndex)
			If dt Is Nothing Then
				CC_GetCampaignEventList = False
				Exit Function
			End If
			
			' Only URL index 0 or 1 clears the list. With three click URLs, pass 1 clears, passes
			' 2 and 3 append, and rows are tagged 1, 2 and 3.
			blnFirstUrl = intUrlIndex < 2
			AddInputDataTableToListView(dt, lvwEvent, Not blnFirstUrl, intPass)
			MyDoEvents()
			
			stNextChunk = GetNextChunkID(v_strWhatEvent)
			If txtStatus IsNot Nothing Then
				txtStatus.Text = "Getting " & v_strWhatEvent & " 0"
				MyDoEvents()
			End If
			
			' Also ends the loop when the same chunk ID comes back twice in a row, which would
			' otherwise request the same page forever.
			Do While stNextChunk <> "" And stNextChunk <> stLastChunk And Not m_blnCancel
				If fnDMATesting() Then
					LogMe("----- next chunk at ID " & stNextChunk & " ------", 0)
				End If
				If txtStatus IsNot Nothing Then
					txtStatus.Text = "Getting " & v_strWhatEvent & " " & lvwEvent.Items.Count & "  (" & stNextChunk & ")"
					MyDoEvents()
				End If
				
				dt = GetSingleCampaignEvent(v_strCampaignID, v_strWhatEvent, v_strNextRowTag, stNextChunk, intUrlIndex)
				If dt Is Nothing Then
					CC_GetCampaignEventList = False
					Exit Function
				End If
				AddInputDataTableToListView(dt, lvwEvent, True, intPass)
				stLastChunk = stNextChunk
				stNextChunk = GetNextChunkID(v_strWhatEvent)
				MyDoEvents()
			Loop
			
			intUrlIndex = intUrlIndex + 1
			'-- user may have clicked the stop button...
			If Not txtStatus.Visible Then
				Exit For
			End If
		Next
		
		' Details load only if nothing stopped the run. m_blnCancel is cleared here but not on the
		' early False returns.
		If v_blnIncludeDetails And txtStatus.Visible And Not m_blnCancel Then FillEventListViewWithDetails(txtStatus)
		m_blnCancel = False
		#End Region
	End Function

	''' <summary>
	''' Walks the form's lvwEvent. Even-numbered rows update the status and check for a stop. Each
	''' row fetches contact detail by its stored Constant Contact ID; CustomField1 and CustomField2
	''' become the contact and associate IDs that FillEventListViewWithResultsData reads.
	''' </summary>
	Public Sub FillEventListViewWithDetails(ByRef txtStatus As System.Windows.Forms.TextBox)
		#Region "FillEventListViewWithDetails"
		Dim ix As Integer
		Dim dt As DataTable
		
		For ix = 0 To lvwEvent.Items.Count - 1
			If ix Mod 2 = 0 And txtStatus IsNot Nothing Then
				txtStatus.Text = "retrieving list details " & ix & "..."
				MyDoEvents()
				'-- user may have clicked the stop button...
				If Not txtStatus.Visible Then Exit Sub
			End If
			
			With lvwEvent.Items(ix)
				dt = CC_GetContactDetail(Val(.SubItems(SVID.Index).Text))
				.SubItems(SVContactID.Index).Text = GetDTValue(dt, "<CustomField1>", 1)
				.SubItems(SVAssocID.Index).Text = GetDTValue(dt, "<CustomField2>", 1)
				.SubItems(SVDisplayName.Index).Text = GetDTValue(dt, "<Name>", 1)
				.SubItems(SVFirstName.Index).Text = GetDTValue(dt, "<FirstName>", 1)
				.SubItems(SVLastName.Index).Text = GetDTValue(dt, "<LastName>", 1)
				.SubItems(SVCompany.Index).Text = GetDTValue(dt, "<CompanyName>", 1)
			End With
		Next
		#End Region
	End Sub

End Class
