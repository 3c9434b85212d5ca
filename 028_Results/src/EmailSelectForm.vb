''' <summary>
''' Lets the user choose which email addresses, date range and, when Outlook use is configured,
''' which Outlook mail folders an email search should cover. The caller sets m_lngContactID and
''' m_lngAssociateID before the form loads, because Load queries the contact's addresses with them
''' and fills the address grid; with Outlook it also lists the mail stores and fills the folder grid
''' from the chosen store. Pressing Process reads the ticked grid rows and the typed addresses into
''' m_arrMail and m_arrFolders, stores the dates, sets m_blnProcess and hides the form. User closes
''' only hide the form, so the caller can still read the public fields afterwards. Ticks are
''' pictures in column 0 of each grid, compared by reference against m_imgChecked.
''' </summary>
Friend Class EmailSelectForm
	Inherits System.Windows.Forms.Form
	'
	' Purpose:  Allow User to Specify the criteria for email searches.
	'

	Public m_arrFolders As Object
	''' <summary>
	''' Two-dimensional array: slot 0 is the address, 1 the display name, 2 the contact ID, 3 the
	''' associate ID, and the second index is one entry per address. Nothing when no address is
	''' chosen.
	''' </summary>
	Public m_arrMail As Object
	''' <summary>
	''' Within this form only Process assigns it, setting it to True before hiding.
	''' </summary>
	Public m_blnProcess As Boolean
	''' <summary>
	''' Copied from the pickers even when "all dates" is ticked, so callers must check that box
	''' themselves.
	''' </summary>
	Public m_dtmEnd As Date
	Public m_dtmStart As Date
	''' <summary>
	''' Zero means the contact and all of its associates. Any other value means only that associate.
	''' </summary>
	Public m_lngAssociateID As Integer
	Public m_lngContactID As Integer
	''' <summary>
	''' Starts True after Load, so the first click on the folder header unticks every folder.
	''' </summary>
	Dim m_blnAllSelected As Boolean
	''' <summary>
	''' Display name of the loaded row whose IDs match the form's. It is given to every typed-in
	''' address.
	''' </summary>
	Private m_strDefaultDisplayName As String
	' The image list hands out a new picture on each read, so the ticks are set from and compared with these.
	Private m_imgChecked, m_imgUnChecked As System.Drawing.Image

	Private Sub chkAllDates_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkAllDates.CheckStateChanged
		fraDateRange.Enabled = (chkAllDates.CheckState = System.Windows.Forms.CheckState.Unchecked)
	End Sub

	Private Sub cmdExit_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cmdExit.Click
		Me.Hide()
	End Sub

	Private Sub cmdProcess_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cmdProcess.Click
		'
		' Purpose:  Retrieve list of email addresses selected for inclusion in search, along with
		'           the optional starting and ending date. If mail folders are defined (in Outlook),
		'           retrieve list of mail folders to be searched.
		'
		Dim iRowCounter As Short
		' The range is only checked when it is in use. DateDiff in days is negative when the end
		' is before the start, e.g. start on the 5th and end on the 4th gives -1.
		If chkAllDates.CheckState = System.Windows.Forms.CheckState.Unchecked And DateAndTime.DateDiff(DateInterval.Day, dtmStartDate.Value, dtmEndDate.Value) < 0 Then
			MsgBox("Ending date cannot be earlier than starting date", MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		Dim blnRowEntered As Boolean = False

		Dim iTemp As Short
		Dim lAllFoldersMinukLevel As Short

		m_dtmStart = dtmStartDate.Value
		m_dtmEnd = dtmEndDate.Value
		'
		' Create m_arrMail array here.
		'
		m_arrMail = Nothing
		With grdEmailAddr
			.Col = 0
			' Row 0 is the header, so data starts at row 1. Grid column 2 (address) goes to slot 0
			' and column 1 (name) to slot 1.
			For iRowCounter = 1 To .Rows - 1 Step 1
				.Row = iRowCounter
				If .CellPicture.Equals(m_imgChecked) Then
					If IsNothing(m_arrMail) Then
						iTemp = 0
						' ReDim Preserve can only resize the last dimension, so the four fields
						' stay in the first index and entries grow along the second.
						ReDim m_arrMail(3, iTemp)
					Else
						iTemp = UBound(m_arrMail, 2) + 1
						ReDim Preserve m_arrMail(3, iTemp)
					End If
					m_arrMail(0, iTemp) = UCase(Trim(.TextMatrix(iRowCounter, 2)))
					m_arrMail(1, iTemp) = UCase(Trim(.TextMatrix(iRowCounter, 1)))
					m_arrMail(2, iTemp) = UCase(Trim(.TextMatrix(iRowCounter, 3)))
					m_arrMail(3, iTemp) = UCase(Trim(.TextMatrix(iRowCounter, 4)))
				End If
			Next 
		End With
		'
		' Add any additional email address to array (after grid to prevent duplications)
		'
		If Len(txtEmailAddr.Text) > 0 Then
			' Each semicolon-separated piece becomes one entry as typed, e.g. "a@x;b@y" adds two
			' entries with the form's default name and IDs.
			Dim arrAddlEmailAddrs As Object = Split(txtEmailAddr.Text, ";")
			For iRowCounter = 0 To UBound(arrAddlEmailAddrs)
				' Create m_arrMail array here.
				If IsNothing(m_arrMail) Then
					iTemp = 0
					ReDim m_arrMail(3, iTemp)
				Else
					iTemp = UBound(m_arrMail, 2) + 1
					ReDim Preserve m_arrMail(3, iTemp)
				End If
				m_arrMail(0, iTemp) = arrAddlEmailAddrs(iRowCounter)
				m_arrMail(1, iTemp) = m_strDefaultDisplayName
				m_arrMail(2, iTemp) = m_lngContactID
				m_arrMail(3, iTemp) = m_lngAssociateID
			Next 
		End If
		'
		' Create m_arrFolders array here.
		'
		m_arrFolders = Nothing
		If Program.Sys.Configuration.UseOutLook = "Y" Then
			With grdFolders
				.Col = 0
				For iRowCounter = 1 To .Rows - 1 Step 1
					.Row = iRowCounter
					'
					' This logic ensures that subfolders are not selected more than once
					' e.g. In Outlook, the defaults are to scan all subfolders off the INBOX
					' and subfolders of the sent items folder. Program.Sys.Configuration.MailSubFolders
					' specifies the number of levels to be searched.
					'
					If Not blnRowEntered Or (blnRowEntered And CShort(.TextMatrix(CInt(iRowCounter), 3)) <= lAllFoldersMinukLevel) Then
						blnRowEntered = False
						If .CellPicture.Equals(m_imgChecked) Then
							If IsNothing(m_arrFolders) Then
								ReDim m_arrFolders(0)
							Else
								ReDim Preserve m_arrFolders(UBound(m_arrFolders) + 1)
							End If
							m_arrFolders(UBound(m_arrFolders)) = UCase(Trim(.TextMatrix(CInt(iRowCounter), 2)))
							'
							' If Subfolder scanning requested, search subfolders
							' of selected folder
							'
							If chkSearchSubFolders.CheckState = System.Windows.Forms.CheckState.Checked Then
								' Walks every depth below the folder, not just the levels shown in
								' the grid.
								frmEmailSelect_GetSubFolderIDs(UCase(Trim(.TextMatrix(CInt(iRowCounter), 2))))
								blnRowEntered = True
								' Column 3 holds the level as text and is converted to Short on
								' assignment.
								lAllFoldersMinukLevel = .TextMatrix(CInt(iRowCounter), 3)
							End If
						End If
					End If
				Next 
			End With
		End If
		' The flag is set before hiding, so the caller can tell Process from Exit.
		m_blnProcess = True
		Me.Hide()
	End Sub

	Private Sub cmdHelp_ClickEvent(eventSender As Object, eventArgs As EventArgs)
		SWUtilities.ResultsHelp(Me)
	End Sub

	Private Sub cboDefaultOutlookDB_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles cboDefaultOutlookDB.SelectedIndexChanged
		frmEmailSelect_GetMailFolders()

	End Sub

	Private Sub cboDefaultOutlookDB_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles cboDefaultOutlookDB.TextChanged
		' The combo text is used as the store name, so typing can also reload the folder grid.
		frmEmailSelect_GetMailFolders()
	End Sub

	Private Sub frmEmailSelect_FormClosing(eventSender As Object, eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		' A user close becomes a hide, keeping the instance and its results. Other close reasons
		' go ahead.
		If UnloadMode = System.Windows.Forms.CloseReason.UserClosing Then
			Cancel = True
			Me.Hide()
		End If
		eventArgs.Cancel = Cancel
	End Sub

	Private Sub frmEmailSelect_GetMailFolders()
		'
		' Purpose:  If Outlook users are being supported, retrieve list of mail folders
		'           to select within.
		'

		Dim objFolders As System.Object
		Dim oApp As Object
		Dim intLevel As Short

		' Resets the folder grid to a header row. Hidden columns 2 and 3 hold each folder's
		' EntryID and tree level.
		grdFolders.Redraw = False

		With grdFolders
			.Clear()
			.Rows = 1
			.Cols = 4
			.FixedCols = 0
			.set_ColWidth(0, 650)
			.set_ColWidth(1, 5000)
			.set_ColWidth(2, 0)
			.set_ColWidth(3, 0)
			.set_ColAlignment(0, 4)

			.set_TextMatrix(0, 0, "Select?")
			.set_TextMatrix(0, 1, "Folder")
		End With

		oApp = CreateObject("Outlook.Application")
		objFolders = oApp.GetNamespace("MAPI")
		objFolders.Logon()
		intLevel = 0
		Dim objStore As Object = Nothing
		Try
			' Folders(name) throws a COMException when no store has that name. objStore then stays
			' Nothing and the grid keeps only its header.
			objStore = objFolders.Folders(cboDefaultOutlookDB.Text)
		Catch ex As System.Runtime.InteropServices.COMException
		End Try
		If objStore IsNot Nothing Then frmEmailSelect_LoadSubFolders(objStore, intLevel)

		objFolders.Logoff()
		objFolders = Nothing
		oApp = Nothing

		grdFolders.Redraw = True
	End Sub

	''' <summary>
	''' Recursive, depth first. Each call opens and logs on to its own MAPI session, then appends
	''' each mail subfolder's EntryID before descending into it.
	''' </summary>
	Private Sub frmEmailSelect_GetSubFolderIDs(ByRef r_strFolderID As String)
		'
		' Purpose:  Get EntryID of all subfolders of a given folder, store in m_arrFolders().
		'
		Dim strFolderName As String
		Dim oFolder, oApp, objFolders, vFolder As Object

		oApp = CreateObject("Outlook.Application")
		objFolders = oApp.GetNamespace("MAPI")
		objFolders.Logon()

		' Get Parent Folder from ID.
		vFolder = objFolders.GetFolderFromID(r_strFolderID)

		' Get Subfolders of the Parent Folder.
		For Each oFolder In vFolder.Folders

			' Process only mail folders.
			If oFolder.DefaultItemType = 0 Then

				' Create case-agnostic folder name.
				strFolderName = UCase(oFolder.Name)

				' Deleted Items and its whole subtree are left out, whatever the casing of the
				' name.
				If strFolderName <> "DELETED ITEMS" Then

					If IsNothing(m_arrFolders) Then
						ReDim m_arrFolders(0)
					Else
						ReDim Preserve m_arrFolders(UBound(m_arrFolders) + 1)
					End If
					m_arrFolders(UBound(m_arrFolders)) = oFolder.EntryID

					frmEmailSelect_GetSubFolderIDs(oFolder.EntryID)

				End If

			End If 'oFolder.DefaultItemType = 0

		Next oFolder

		oFolder = Nothing
		vFolder = Nothing
		objFolders.Logoff()
		objFolders = Nothing
		oApp = Nothing

	End Sub

	Private Sub frmEmailSelect_InitGrid()

		With grdEmailAddr
			.Redraw = False
			.Clear()
			.Rows = 1
			' Columns 3 and 4 have zero width and carry the contact and associate IDs read back by
			' Process.
			.Cols = 5
			.FixedCols = 0
			.set_ColWidth(0, 650)
			.set_ColWidth(1, 3000)
			.set_ColWidth(2, 3000)
			.set_ColWidth(3, 0)
			.set_ColWidth(4, 0)
			.set_ColAlignment(0, 4)

			.set_TextMatrix(0, 0, "Select?")
			.set_TextMatrix(0, 1, "Display Name")
			.set_TextMatrix(0, 2, "Email Address")

			.Redraw = True
		End With


	End Sub

	Private Sub frmEmailSelect_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles Me.KeyDown
		Dim iKeyCode As Short = eventArgs.KeyCode
		' Modifier bits in KeyData start at &H10000, so this yields 1 for Shift, 2 for Ctrl and 4
		' for Alt. E.g. Ctrl+A is &H20041, giving 2.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		'  no hot keys - not a zoom form
		If iKeyCode = System.Windows.Forms.Keys.F1 Then
			iKeyCode = 0
		End If
	End Sub

	Private Sub frmEmailSelect_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
		' Must come before the grids load, because rows are ticked with these exact instances.
		m_imgChecked = Images.Images.Item("Checked")
		m_imgUnChecked = Images.Images.Item("UnChecked")
		CenterToScreen()

		KeyPreview = True

		' Default range is yesterday through today.
		dtmStartDate.Value = DateAdd(DateInterval.Day, -1, Today)
		dtmEndDate.Value = Today
		frmEmailSelect_LoadEmailGrid()

		If Program.Sys.Configuration.UseOutLook = "Y" Then
			frmEmailSelect_LoadOutlookDB_Names()
			If cboDefaultOutlookDB.Items.Count > 1 Then
				' MailFolderNumber is a one-based store position and is applied only when in
				' range, e.g. 2 selects index 1.
				If Program.Sys.Configuration.MailFolderNumber > 0 And Program.Sys.Configuration.MailFolderNumber <= cboDefaultOutlookDB.Items.Count Then cboDefaultOutlookDB.SelectedIndex = Program.Sys.Configuration.MailFolderNumber - 1
				cboDefaultOutlookDB.Visible = True
				lblOutlookDB.Visible = True
			Else
				cboDefaultOutlookDB.Visible = False
				lblOutlookDB.Visible = False
				' With the store combo hidden, the folder grid moves up into its place.
				grdFolders.Top = cboDefaultOutlookDB.Top
			End If
			frmEmailSelect_GetMailFolders()
		Else
			fraFolders.Visible = False
			cmdProcess.Top = fraFolders.Top
			cmdExit.Top = fraFolders.Top
			' Sums the button's top and height in twips, adds a 600-twip margin, and converts back
			' to pixels. At 15 twips per pixel that margin is 40 pixels.
			Me.Height = Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(cmdProcess.Top) + Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(cmdProcess.Height) + 600)
		End If

		m_blnAllSelected = True

	End Sub

	Private Sub frmEmailSelect_LoadEmailGrid()
		'
		' Purpose:  Load Contact (and associate, if associate supplied) Email addresses
		'           in grid.
		'
		Dim strSQL As String
		Dim Rs As CommonDBLayer.Arrayset = Nothing
		Dim lRowCount As Short

		frmEmailSelect_InitGrid()

		If m_lngAssociateID = 0 Then
			' With no associate, the contact's own address (reported with AssociateID 0) is joined
			' with every associate's address. Email > '' drops empty and NULL addresses.
			strSQL = "SELECT DisplayName, Email, ContactID, 0 AS AssociateID" & " FROM Results_Contacts" & " WHERE ContactID = " & CStr(m_lngContactID) & " AND Email > '' UNION ALL " & "SELECT DisplayName, Email, ContactID, AssociateID" & " FROM Results_ContactAssociates" & " WHERE ContactID = " & CStr(m_lngContactID) & " AND Email > '' ORDER BY DisplayName"

		Else
			strSQL = "SELECT DisplayName, Email, ContactID, AssociateID" & " FROM Results_ContactAssociates" & " WHERE ContactID = " & CStr(m_lngContactID) & " AND AssociateID = " & CStr(m_lngAssociateID) & " AND Email > '' ORDER BY DisplayName"
		End If

		If Program.CommonDB.OpenArraySet(strSQL, Rs) Then
			' An empty result leaves the grid with only its header, and no default display name is
			' set.
			If Rs.IsEmptySet() Then
				Exit Sub
			End If
		End If


		With Rs
			grdEmailAddr.Redraw = False
			.MoveFirst()

			Do While Not .EOF
				'     Add row to grid
				lRowCount = grdEmailAddr.Rows
				grdEmailAddr.Rows = lRowCount + 1
				grdEmailAddr.Row = lRowCount
				grdEmailAddr.Col = 0
				' Every loaded address starts ticked.
				grdEmailAddr.CellPicture = m_imgChecked
				grdEmailAddr.CellPictureAlignment = 4 'Centered
				grdEmailAddr.set_TextMatrix(lRowCount, 1, .Fields("DisplayName").Value)
				grdEmailAddr.set_TextMatrix(lRowCount, 2, .Fields("email").Value)
				grdEmailAddr.set_TextMatrix(lRowCount, 3, .Fields("ContactID").Value)
				grdEmailAddr.set_TextMatrix(lRowCount, 4, .Fields("AssociateID").Value)
				' With associate 0 this matches the contact's own row, because that row reports
				' AssociateID 0.
				If m_lngContactID = .Fields("ContactID").Value And m_lngAssociateID = .Fields("AssociateID").Value Then m_strDefaultDisplayName = .Fields("DisplayName").Value
				.MoveNext()
			Loop
			grdEmailAddr.Redraw = True
		End With
	End Sub

	Private Sub frmEmailSelect_LoadOutlookDB_Names()

		Dim intDefaultPosition As Short

		On Error GoTo fTrapError

		Dim objFolders, oApp As Object
		Dim intI As Short

		oApp = CreateObject("Outlook.Application")
		objFolders = oApp.GetNamespace("MAPI")
		objFolders.Logon()

		' Lists top-level folders whose default item type is mail as stores. It records the
		' one-based position of the store holding the default Inbox (GetDefaultFolder(6)).
		For intI = 1 To objFolders.Folders.Count
			If objFolders.Folders(intI).DefaultItemType = 0 Then 'MailItem
				cboDefaultOutlookDB.Items.Add(objFolders.Folders(intI).Name)
				If objFolders.Folders(intI).StoreID = objFolders.GetDefaultFolder(6).Parent.StoreID Then
					intDefaultPosition = cboDefaultOutlookDB.Items.Count
				End If
			End If
		Next intI

		If cboDefaultOutlookDB.Items.Count > 0 Then
			' If no store matched, the position stays 0, giving index -1, which leaves nothing
			' selected.
			cboDefaultOutlookDB.SelectedIndex = intDefaultPosition - 1
		End If

		objFolders.Logoff()
		objFolders = Nothing
		oApp = Nothing

fTrapError:
		On Error GoTo 0

	End Sub

	Private Sub frmEmailSelect_LoadSubFolders(ByRef r_objFolder As Object, Optional ByRef v_intLevel As Short = 0)
		'
		' Purpose:  This is a recursive function. If all subfolders of the parent folder are to be
		'           scanned based on the settings in Program.Sys.Configuration, load the default mail folders.
		'
		Dim strFolderName As String
		Dim iRowCounter As Short
		Dim blnCheck As Boolean
		Dim oFolder As Object

		' Levels beyond MailSubFolders are not loaded, e.g. a setting of 1 loads levels 0 and 1
		' only.
		If v_intLevel > Program.Sys.Configuration.MailSubFolders Then
			Exit Sub
		End If

		For Each oFolder In r_objFolder.Folders
			If oFolder.DefaultItemType = 0 Then
				strFolderName = UCase(oFolder.Name)
				If strFolderName <> "DELETED ITEMS" Then
					' Inbox and Sent Items start ticked. All folders start ticked when
					' ScanAllMailFolders is "Y".
					blnCheck = (strFolderName = "INBOX" Or strFolderName = "SENT ITEMS" Or Program.Sys.Configuration.ScanAllMailFolders = "Y")
					iRowCounter = grdFolders.Rows
					grdFolders.Rows = iRowCounter + 1
					grdFolders.Row = iRowCounter
					grdFolders.Col = 0
					If blnCheck Then
						grdFolders.CellPicture = m_imgChecked
					Else
						grdFolders.CellPicture = m_imgUnChecked
					End If
					grdFolders.CellPictureAlignment = 4 'Centered
					' Indents five spaces per level, e.g. level 2 gets ten spaces.
					grdFolders.set_TextMatrix(iRowCounter, 1, New String(" ", v_intLevel * 5) & oFolder.Name)
					grdFolders.set_TextMatrix(iRowCounter, 2, oFolder.EntryID)
					grdFolders.set_TextMatrix(iRowCounter, 3, CStr(v_intLevel))
					' Adding the parent before its children keeps the tree order that Process
					' relies on when skipping descendants.
					frmEmailSelect_LoadSubFolders(oFolder, v_intLevel + 1)
				End If
			End If
		Next oFolder
		oFolder = Nothing

	End Sub

	Private Sub grdEmailAddr_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles grdEmailAddr.ClickEvent
		' Only data rows in the tick column toggle.
		If grdEmailAddr.MouseRow <> 0 And grdEmailAddr.MouseCol = 0 Then
			If grdEmailAddr.CellPicture.Equals(m_imgChecked) Then
				grdEmailAddr.CellPicture = m_imgUnChecked
			Else
				grdEmailAddr.CellPicture = m_imgChecked
			End If
		End If
	End Sub

	Private Sub grdFolders_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles grdFolders.ClickEvent
		' A grid with only the header row has nothing to toggle.
		If grdFolders.Rows = grdFolders.FixedRows Then Exit Sub
		If grdFolders.MouseCol = 0 Then
			If grdFolders.MouseRow <> 0 Then
				grdFolders.Col = 0
				If grdFolders.CellPicture.Equals(m_imgChecked) Then
					grdFolders.CellPicture = m_imgUnChecked
				Else
					grdFolders.CellPicture = m_imgChecked
				End If
			Else
				' A header click flips m_blnAllSelected and sets one picture while the selection
				' spans every data row of column 0.
				grdFolders.Redraw = False
				grdFolders.Col = 0
				grdFolders.Row = grdFolders.FixedRows
				grdFolders.ColSel = 0
				grdFolders.RowSel = grdFolders.Rows - 1
				m_blnAllSelected = Not m_blnAllSelected
				If m_blnAllSelected Then
					grdFolders.CellPicture = m_imgChecked
				Else
					grdFolders.CellPicture = m_imgUnChecked
				End If
				' Returns the current row to the first data row after the range operation.
				grdFolders.Row = grdFolders.FixedRows
				grdFolders.Redraw = True
			End If
		End If
	End Sub

	Private Sub HelpButton_Clicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
		' Same help as the help button, opened from the title-bar help button.
		SWUtilities.ResultsHelp(Me)
	End Sub
End Class
