' Loads exportable contacts into the lvwPick list (and projects into lvwPickProj when
' m_blnDoProjects is set), filtered by a modification date and by type, and lets the user check
' rows for export. cmdLoadContacts_Click builds a numbered criteria array, passes it to
' QBIDAO.GetContactsToSelect and fills the list, paging through results by sort-column value.
' AutoExportToCustThisID runs that load and then cmdProcess_Click with no user input, and leaves
' its outcome in m_strDisplayMessage. Success is judged from global counters and g_strXmlResponse,
' which the processing step shares with this code.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid

Partial Friend Class QBIExportCustomersVendorsForm
    Inherits System.Windows.Forms.Form

    Public WithEvents lblNoModification As Label
    Public WithEvents cmdAllUnselect As Button
    Public WithEvents cmdAllSelect As Button
    Public WithEvents lblLvwPick As Label
    Public WithEvents cmdAllUnSelectProj As Button
    Public WithEvents cmdAllSelectProj As Button
    Public WithEvents Label2 As Label
    Public WithEvents CheckBox1 As CheckBox
    Public WithEvents Label3 As Label
    Public WithEvents cmdOpen As Button
    Public WithEvents cmdCancel As Button


	''' <summary>
	''' Uses a far-future modification date so the date filter does not hide the contact. It checks
	''' the first row and exports it only when that row's type text is found within "CVE".
	''' </summary>
	Public Sub AutoExportToCustThisID()
		Dim q As Short
		Dim Pos1, Pos2 As Integer
		Dim strAccType As String

		'-- use dtpModDate.value 12/31/3000
		dtmCVModDate.Value = "3000/12/31"
		' Passes the first load button as sender, so the handler takes its idx = 0 branch, which
		' adds no paging clause and allows the associates query.
		cmdLoadContacts_Click(cmdLoadContacts_0, New System.EventArgs())

		'-- read listview item - if C, check it and process
		If lvwPick.Items.Count > 0 Then strAccType = lvwPick.Items.Item(0).SubItems(m_QBCustVendCol).Text

		If lvwPick.Items.Count > 0 AndAlso InStr("CVE", strAccType) > 0 Then
			lvwPick.Items(0).Checked = True
			cmdProcess_Click(cmdProcess, New System.EventArgs())

			'-- if export good - if not, display what the problem was
			If g_lngImpExpCount + g_lngImpExpProc + m_lngAssocExpCount > 0 Then
				m_strDisplayMessage = "Export Successful"
			Else
				If m_strDisplayMessage = "" Then
					' InStr returns 0 when the tag is absent, so Pos1 equals 15 only when it is
					' missing. +15 skips the 14 characters of statusMessage= plus the opening
					' quote; for example, a match at 10 gives Pos1 = 25, the first character of
					' the message.
					Pos1 = InStr(g_strXmlResponse, "statusMessage=") + 15
					If Pos1 <> 15 Then
						Pos2 = InStr(Pos1, g_strXmlResponse, Chr(34))
						m_strDisplayMessage = Mid(g_strXmlResponse, Pos1, Pos2 - Pos1)
						Call DecodeSpecialCharacters(m_strDisplayMessage)
					End If
				End If
				' The prefix is added even when no status message was found.
				m_strDisplayMessage = "Export Failed: " & m_strDisplayMessage
			End If
		Else
			m_strDisplayMessage = "Invalid Contact Type"
		End If

	End Sub


	Private Sub cboSort_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSort.SelectedIndexChanged

        ' A new sort column invalidates the paging value taken from the old one, so the next-set
        ' button is hidden until a fresh load.
        cmdLoadContacts_1.Visible = False
    End Sub

	Private Sub cmdAllSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllSelect.Click
		Call SelectAll(lvwPick, "y")
		' After checking every row, rows that cannot be exported are unchecked again.
		Call UncheckAndHideUnexportableRows(-1, -1)
	End Sub

	Private Sub cmdAllSelectProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAllSelectProj.Click
		Call SelectAll(Me.lvwPickProj, "y")
	End Sub

	Private Sub cmdAllUnselect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllUnselect.Click
		Call SelectAll(lvwPick, "n")
	End Sub

	Private Sub cmdAllUnselectProj_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllUnSelectProj.Click
		Call SelectAll(Me.lvwPickProj, "n")
	End Sub

	Private Sub cmdDebug_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDebug.Click
		MsgBox("debug does continue now")
		m_blnDebugClicked = True
	End Sub

	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		' The global flag is set before closing, so the close path can see that the user chose to
		' exit.
		g_blnExitClicked = True
		Me.Close()
	End Sub

	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
	End Sub

	''' <summary>
	''' Handles both the initial-load and load-next-set buttons. The numbered labels let Err.Erl
	''' report which section failed. Criteria slots: 1 is the mod date, 2 is the exclude date, 3 and
	''' 8 are type and flag lists, 4 is the auto-add id, 5 is the sort column, 6 is the paging
	''' clause and 7 is the row limit.
	''' </summary>
	Private Sub cmdLoadContacts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadContacts_0.Click, _
		cmdLoadContacts_1.Click
		Dim idx As Short
		Dim lngContactID As Integer
		Dim strCriteriaValues(10, 1) As String
		Dim rstTemp As New DataSet
		Dim lngMaxGridRecords As Integer
		Dim strWhereID, strLastEntered, strListHeader, strSortHeader As String
		Dim q As Integer
		Dim strMsg As String

		strMsg = ""
		On Error GoTo ErrorHandler
100:
		Call lvwPick_ColumnClick(lvwPick, Nothing)
		Call lvwPickProj_ColumnClick(Me.lvwPickProj, Nothing)
		'-- collect the parms

		idx = MyGetButtonIndex(eventSender)
        If m_blnDoProjects Then
            Call LoadProjectsGrid(idx)
        End If

200:
		If lblLvwPick.Tag <> "" Then
			lblLvwPick.Text = lblLvwPick.Tag
		End If

		strCriteriaValues(1, 1) = dtmCVModDate.Value
		' With exclude unchecked, the far-future date is used in slot 2 instead of the mod date.
		strCriteriaValues(2, 1) = IIf(chkExclude.Checked, strCriteriaValues(1, 1), "01/01/3000")
300:
		If chkExcludeN.CheckState Then
			strCriteriaValues(3, 1) = "'C','V','E'"
			strCriteriaValues(8, 1) = "'Y'"
		Else
			strCriteriaValues(3, 1) = "'C','V','E','N'"
			strCriteriaValues(8, 1) = "'Y','N',''"
		End If

		'-- handle the auto add id from estaff
400:
		strCriteriaValues(4, 1) = g_lngAutoAddContactID & ""

		'-- collect the sort or if firstname, if Lastname or if part of the name, use that
		'   otherwise use the sort column name
		If idx = 0 Then
			strCriteriaValues(6, 1) = ""
		Else
			With lvwPick
				' This first holds the last row's index as text; it is later overwritten with that
				' row's sort value.
				strLastEntered = .Items.Count - 1

500:
				strListHeader = Me.cboSort.Text
				' cboSort text is a caption, three spaces, the column name, and a two-digit column
				' number. For example, "Last Name   LastName 05" becomes "LastName 05", which
				' gives the header LastName and list column 5.
				strListHeader = Trim(Mid(strListHeader, InStr(strListHeader, "   ")))
				'-- strip out the field number
				strSortHeader = Strings.Left(strListHeader, Len(strListHeader) - 3)
600:
				If strLastEntered >= 0 Then
					strWhereID = QBIDAO.MyLvTextMatrix(lvwPick, strLastEntered, m_AssocIDCol)
					lvwACol = Val(Strings.Right(strListHeader, 2))
					strLastEntered = MyLvTextMatrix(lvwPick, strLastEntered, lvwACol)
					If IsDate(strLastEntered) Then
						'-- Save date using SW SQLDate for proper DB format
						strLastEntered = SWUtilities.SQLDate(Sys.DB_Type, strLastEntered, Nothing)
                    ElseIf Strings.Right(strSortHeader, 2) <> "ID" Then
                        ' Columns ending in ID are left unquoted; other text is quoted with
                        ' apostrophes doubled.
                        strLastEntered = "'" & Replace(strLastEntered, "'", "''") & "'"
					End If
					' Using >= makes the next page start at the last loaded row's value, so that
					' row can appear again.
					strCriteriaValues(6, 1) = strSortHeader & " >= " & strLastEntered & " AND "
				Else
700:
					' An empty list pages from "ZZZZZ".
					strCriteriaValues(6, 1) = strSortHeader & " >= '" & "ZZZZZ" & "' AND "
				End If
			End With
		End If
		strCriteriaValues(5, 1) = Trim(Mid(cboSort.Text, InStr(cboSort.Text, "   ")))
		strCriteriaValues(5, 1) = Strings.Left(strCriteriaValues(5, 1), Len(strCriteriaValues(5, 1)) - 3)

800:
		' Defaults to 1000 rows when the ini value is absent.
		lngMaxGridRecords = CInt(GetIniParam("[QBI]", "QBI_MaxGridRecords", 1000))
		strCriteriaValues(7, 1) = "Top " & CStr(lngMaxGridRecords)

		lvwPick.Items.Clear() 'clear list view

		Call QBIDAO.HourGlassCursor(Me)
        Call MyDoEvents()
		If lngContactID = 0 Then
			Call QBIDAO.GetContactsToSelect(strCriteriaValues, rstTemp, False)
			If rstTemp.Tables(0).Rows.Count > 0 Then
				Call QBIDAO.FillListViewFromRecordset(rstTemp, lvwPick, True, False)
                Call MyDoEvents()

                cmdAllSelect.Enabled = True
				cmdAllUnselect.Enabled = True
				cmdProcess.Enabled = True
			Else
				If g_lngAutoAddContactID <> 0 Then
					m_strDisplayMessage = "Invalid Contact Type"
				End If
			End If
		End If
900:
		' Associates are added only on the initial load and only when no auto-add contact id is
		' set.
		If m_blnDoAssociates And idx = 0 And g_lngAutoAddContactID = 0 Then
			Call QBIDAO.GetContactsToSelect(strCriteriaValues, rstTemp, True)
			If rstTemp.Tables(0).Rows.Count > 0 Then
                '-- put marker in grid for associates - in this case "J"
                For idx = 0 To rstTemp.Tables(0).Rows.Count - 1
                    ' A "Y" in the first column becomes the "J" associate marker; any other value
                    ' becomes "n".
                    If rstTemp.Tables(0).Rows(idx).Item(0) = "Y" Then
                        rstTemp.Tables(0).Rows(idx).Item(0) = "J"
                    Else
                        rstTemp.Tables(0).Rows(idx).Item(0) = "n"
                    End If
                Next
				Call QBIDAO.FillListViewFromRecordset(rstTemp, lvwPick, True, True)
			End If
		End If

1000:
		' When only projects were found, the second tab is shown.
		If lvwPick.Items.Count = 0 And lvwPickProj.Items.Count > 0 Then
			tbcMain.SelectedIndex = 1
		End If

2000:
		cmdProcess.Enabled = True
		If lvwPick.Items.Count = 0 And lvwPickProj.Items.Count = 0 Then
			cmdProcess.Enabled = False
			Call QBIDAO.NormalCursor(Me)
            Call MyDoEvents()
            strMsg = "No Customers, Vendors or Employees to export based on date and selections."
			If m_blnDoAssociates Then
				strMsg = "No Customers, Vendors, Employees or Associates to export based on date and selections."
			End If
			If m_blnDoProjects Then
				strMsg = Replace(strMsg, "Customers", "Projects, Customers")
			End If
			' During a run over everything, the message is logged instead of shown.
			If Not g_blnDoingAll Then
				MsgBox(strMsg, vbInformation + vbOKOnly)
			Else
				q = 0
				LogMe(strMsg, q)
			End If
			Exit Sub
		End If

		lvwPick.Visible = True
		UncheckAndHideUnexportableRows(-1, -1)
		cmdProcess.Enabled = True

2200:
		' A full page in either list suggests more rows remain, so the next-set button is offered.
		cmdLoadContacts_1.Visible = (lvwPick.Items.Count >= lngMaxGridRecords) Or (lvwPickProj.Items.Count >= lngMaxGridRecords)
		cmdLoadContacts_1.Text = "Load Next Set of " & CStr(lngMaxGridRecords) & " Contacts"

2300:
		Call QBIDAO.NormalCursor(Me)
        Call MyDoEvents()

        Exit Sub

ErrorHandler:
        If Not g_blnDoingAll Then
            MsgBox("Please report Load Contacts Error: " & Err.Description & " " & Err.Erl)
        End If
        ' Continues with the statement after the one that failed, so a load error does not stop
        ' the rest of the routine.
        Resume Next
    End Sub

End Class
