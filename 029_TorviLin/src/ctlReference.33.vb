' Part of a user control that handles the reference screen's tab clicks, toolbar and menu buttons,
' grid key presses, the search dialog, retrieve-all and the field-properties dialog. It also
' exposes public Wrap methods that re-raise the control's events, so code outside the class can
' fire them. Search and retrieve-all share arrSearch, MaxRows, m_blnSearchByOR and
' m_blnRetrieveAll, which later filling of the grid reads. Work that changes many controls at once
' sits between UpdateControls(True) and UpdateControls(False), and each path keeps that pair
' matched.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports CommonDBLayer
Imports VALROTIA_Controls.clsSW
Imports VALROTIA_Lookup.clsLookupSW
Imports ValvoTo
Imports VALROTIA_Search

Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl

	' Variables for the navigation of the records using keystrokes


	Private Sub tabReference_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tabReference.Click
		' The UDF grid is refilled for the newly selected tab index, and both ValidCol calls run
		' between UpdateControls(True) and UpdateControls(False).
		UpdateControls(True)
		ScatterUDFGrid(-2, "", tabReference.SelectedIndex, 0)
		ValidCol("MAINTAB", 2, False, 0, Nothing, False)
		ValidCol("", 3, False, 0, Nothing, False)
		UpdateControls(False)
	End Sub

	''' <summary>
	''' Each Wrap method passes its arguments unchanged to the matching RaiseEvent, so a class
	''' holding this control can raise its events. Parameters taken ByRef let the caller read back
	''' whatever the event leaves in them, such as a continue or OK flag.
	''' </summary>
	Public Sub WrapButtonClick(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByRef r_objSW As clsSW)
		RaiseEvent ButtonClick(lngTableNumber, strColumnName, r_objSW)
	End Sub
	Public Sub WrapChangeBaseProperties(ByVal v_lngTableNumber As Long, ByVal r_arrFieldProp As Object, ByVal v_blnFields As Boolean, ByVal v_blnGrids As Boolean)
		RaiseEvent ChangeBaseProperties(v_lngTableNumber, r_arrFieldProp, v_blnFields, v_blnGrids)
	End Sub
	Public Sub WrapFillingOfGrid(ByVal v_lngTableNumber As Long, ByVal v_strGridName As String, ByVal v_strFieldName As String, ByRef r_objRow As Object, ByRef r_varValue As Object)
		RaiseEvent FillingOfGrid(v_lngTableNumber, v_strGridName, v_strFieldName, r_objRow, r_varValue)
	End Sub
	Public Sub WrapJustBeforeImportOfEachRecord(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_blnContinueWithImportOfThisRecord As Boolean)
		RaiseEvent JustBeforeImportOfEachRecord(lngTableNumber, r_objSW, r_blnContinueWithImportOfThisRecord)
	End Sub
	Public Sub WrapSpinChange(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByRef r_objSW As clsSW, ByVal blnSpinUp As Boolean)
		RaiseEvent SpinChange(lngTableNumber, strColumnName, r_objSW, blnSpinUp)
	End Sub
	Public Sub WrapExtraButtonClick(ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strFieldKeyType As String, ByVal varValue As Object, ByVal r_objSW As clsSW)
		RaiseEvent ExtraButtonClick(lngTableNumber, strFieldKey, strFieldKeyType, varValue, r_objSW)
	End Sub
	Public Sub WrapBeforeNew(ByVal lngTableNumber As Object, ByVal r_objSW As clsSW, ByVal v_blnReplicate As Boolean)
		RaiseEvent BeforeNew(lngTableNumber, r_objSW, v_blnReplicate)
	End Sub
	Public Sub WrapBeforeEdit(ByVal lngTableNumber As Long, ByVal r_objSW As clsSW, ByRef r_blnContinueWithEdit As Boolean)
		RaiseEvent BeforeEdit(lngTableNumber, r_objSW, r_blnContinueWithEdit)
	End Sub
	Public Sub WrapDefaultSearch(ByVal lngTableNumber As Long, ByVal arrSearch As Object)
		RaiseEvent DefaultSearch(lngTableNumber, arrSearch)
	End Sub
	Public Sub WrapJustAfterSave(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String)
		RaiseEvent JustAfterSave(lngTableNumber, r_objSW, strActivity)
	End Sub
	Public Sub WrapLoad(ByRef r_lngTableNumber As Long, ByRef r_objNewDefaults As DefFields, ByRef r_Title As String, ByRef r_objSWInit As clsSWInit, ByRef r_colCustomMergeFields As Collection)
		RaiseEvent Load(r_lngTableNumber, r_objNewDefaults, r_Title, r_objSWInit, r_colCustomMergeFields)
	End Sub
	Public Sub WrapLoadAfterInit(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW)
		RaiseEvent LoadAfterInit(lngTableNumber, r_objSW)
	End Sub
	''' <summary>
	''' The before-delete wrapper takes bolOK2Delete ByRef so a handler's answer can return to the
	''' caller. The after-delete wrapper below takes it ByVal and only reports it.
	''' </summary>
	Public Sub WrapJustBeforeDelete(ByVal lngTableNumber As Long, ByVal strFieldKey As Object, ByVal strKey As String, ByRef bolOK2Delete As Boolean, ByVal v_lngParentTableNumber As Long)
		RaiseEvent JustBeforeDelete(lngTableNumber, strFieldKey, strKey, bolOK2Delete, v_lngParentTableNumber)
	End Sub
	Public Sub WrapJustAfterDelete(ByVal lngTableNumber As Long, ByVal strFieldKey As Object, ByVal strKey As String, ByVal bolOK2Delete As Boolean, ByVal v_lngParentTableNumber As Long)
		RaiseEvent JustAfterDelete(lngTableNumber, strFieldKey, strKey, bolOK2Delete, v_lngParentTableNumber)
	End Sub
	Public Sub WrapJustBeforeMerge(ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String, ByVal OriginalValue As Object, ByVal NewValue As Object, ByRef OK2Merge As Boolean)
		RaiseEvent JustBeforeMerge(lngTableNumber, strFieldKey, strKey, OriginalValue, NewValue, OK2Merge)
	End Sub
	''' <summary>
	''' Replace uses the same ByRef OK2Merge flag as merge, so a handler can veto either one the
	''' same way.
	''' </summary>
	Public Sub WrapJustBeforeReplace(ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String, ByVal OriginalValue As Object, ByVal NewValue As Object, ByRef OK2Merge As Boolean)
		RaiseEvent JustBeforeReplace(lngTableNumber, strFieldKey, strKey, OriginalValue, NewValue, OK2Merge)
	End Sub
	Public Sub WrapJustBeforeSave(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String)
		RaiseEvent JustBeforeSave(lngTableNumber, r_objSW, strActivity)
	End Sub
	Public Sub WrapJustBeforeLock(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String, ByRef r_blnLock As Boolean)
		RaiseEvent JustBeforeLock(lngTableNumber, r_objSW, strActivity, r_blnLock)
	End Sub
	Public Sub WrapUnload(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_blnContinueWithUnload As Boolean)
		RaiseEvent UnLoad(lngTableNumber, r_objSW, r_blnContinueWithUnload)
	End Sub
	Public Sub WrapReCalc(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByVal r_objSW As clsSW, ByVal strActivity As String)
		RaiseEvent ReCalc(lngTableNumber, bolCheckAll, strColumnName, r_objSW, strActivity)
	End Sub
	Public Sub WrapSWGotFocus(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByRef r_objSW As clsSW, ByVal strActivity As String)
		RaiseEvent SWGotFocus(lngTableNumber, strColumnName, r_objSW, strActivity)
	End Sub
	Public Sub WrapValidInput(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByRef r_objSW As clsSW, ByRef bolValid As Boolean, ByVal strActivity As String)
		RaiseEvent ValidInput(lngTableNumber, bolCheckAll, strColumnName, r_objSW, bolValid, strActivity)
	End Sub
	Public Sub WrapJustBeforeLetterMerge(ByVal v_lngTableNumber As Long, ByVal v_lngLetterID As Long, ByVal v_strRowID As String, ByVal v_strLetterSubject As String, ByVal v_strLetterBody As String, ByVal v_blnEMail As Boolean, ByVal v_blnPrint As Boolean, ByVal v_blnFirstTime As Boolean)
		RaiseEvent JustBeforeLetterMerge(v_lngTableNumber, v_lngLetterID, v_strRowID, v_strLetterSubject, v_strLetterBody, v_blnEMail, v_blnPrint, v_blnFirstTime)
	End Sub
	Public Sub WrapJustBeforeCancel(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String)
		RaiseEvent JustBeforeCancel(lngTableNumber, r_objSW, strActivity)
	End Sub
	Public Sub WrapFillUDFGrid(ByVal v_lngTableNumber As Long, ByVal v_strGridName As String, ByVal r_objSW As clsSW, ByRef r_arrdata As Object)
		RaiseEvent FillUDFGrid(v_lngTableNumber, v_strGridName, r_objSW, r_arrdata)
	End Sub
	Public Sub WrapCheckForAddOnTheFly(ByVal v_lngTableNumber As Long, ByRef OK2Add As Boolean)
		RaiseEvent CheckForAddOnTheFly(v_lngTableNumber, OK2Add)
	End Sub
	Public Sub WrapCheckForLookup(ByVal v_lngTableNumber As Long, ByRef OK2ForLookup As Boolean, ByRef r_blnReadOnly As Boolean)
		RaiseEvent CheckForLookup(v_lngTableNumber, OK2ForLookup, r_blnReadOnly)
	End Sub
	Public Sub WrapAfterLetterAdd(ByVal v_lngTableNumber As Long, ByVal v_lngLetterID As Long, ByVal v_strRowID As String)
		RaiseEvent AfterLetterAdd(v_lngTableNumber, v_lngLetterID, v_strRowID)
	End Sub

#Region "Toolbar/Menu Buttons"
	Private Sub cmdAddDup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddDup.Click
		AddReference(True)
	End Sub

	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
		DeleteReference()
	End Sub

	Private Sub grdReference_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles grdReference.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		' Every key goes to HotKeys first. Delete then also removes the record, but only when
		' HideDelete is False.
		HotKeys(KeyCode, eventArgs, Nothing)
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And Not HideDelete Then
			DeleteReference()
		End If
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Dim answer As Long
		' MsgBox returns a MsgBoxResult, which is stored in a Long and compared with vbYes and
		' vbNo.
		answer = MsgBox("Do you wish to save your changes?", vbExclamation + vbYesNoCancel, "System Message")

		' Cancel matches neither branch and leaves the pending changes in place.
		If answer = vbYes Then
			SaveReference()
		ElseIf answer = vbNo Then
			CancelReference(True)
		End If
	End Sub

	Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
		SaveReference()
	End Sub

	Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
		Refresh()
	End Sub
	''' <summary>
	''' Shows the search dialog, seeded with the current criteria, and applies what the user
	''' confirms. If the filter finds nothing, the criteria are cleared and a fresh dialog is shown
	''' again, until a search matches or the user cancels. Returns OK2Search from the last dialog
	''' shown, so a retry that ends in Cancel returns False.
	''' </summary>
	Private Function SearchReference(Optional ByVal v_blnDefault2Search As Boolean = False) As Boolean
		Dim blnRecordsFound As Boolean

		Dim l_frmSearch As frmSearch = New frmSearch 'New instance of the form for searching

		On Error Resume Next 'enabled added in case an access violation has occurred
		' The control is disabled while the dialog is up and re-enabled at ExitSearch on both the
		' OK and Cancel paths. Resume Next makes the control go on if setting Enabled fails.
		Me.Enabled = False
		On Error GoTo 0 'Turn error trapping off again
' Jumping back here re-seeds a new dialog but does not re-enable the control, so it stays disabled
' through every retry.
StartSearch: 'needed a jumping off point that leaves the form running

		With l_frmSearch
			.MyIcon = Me.ParentForm.Icon
			' The dialog receives copies of the control's search state and database objects. Its
			' edited criteria, row limit and OR setting are read back only when it returns
			' OK2Search.
			.arrSearch = arrSearch
			.strTitle = lblTitle.Text
			.MaxRows = MaxRows
			.HelpFile = strHelpFile
			.SearchContextID = m_lngSearchContextID
			.SearchByOR = m_blnSearchByOR

			.objRefCommonDB = objRefCommonDB
			.objSWCommonDB = objSWCommonDB
			.intDBType = intDBType
			.TableNumber = TableNumber
			.WildChar = WildChar
			.Flags = m_strFlags

			'Show the form, and display contents to screen
			.ShowSearch()

			' ShowDialog blocks until the dialog closes. Only after that are its properties read.
			.ShowDialog(Me)

			blnRecordsFound = .OK2Search

			If .OK2Search Then 'Proceed with search
				' The saved m_strQBWhere, m_strQBFROM and QBAdvFindName are cleared before
				' FilterReference runs with the new criteria.
				m_strQBWhere = ""
				QBAdvFindName = ""
				m_strQBFROM = ""

				m_blnSearchByOR = .SearchByOR

				arrSearch = .arrSearch
				MaxRows = .MaxRows
				' Reset Retrieve All flag to false when Searching
				m_blnRetrieveAll = False
				Dim blnReset As Boolean
				blnReset = .ResetSearch
				UpdateControls(True)
				' UpdateControls(True) is called only on this OK path. The Cancel jump to
				' ExitSearch skips UpdateControls(False), and the pair stays matched.
				If Not FilterReference(blnReset, , , v_blnDefault2Search) Then
					MsgBox("No records retrieved based on the current search criteria!", vbExclamation, "Search Error") 'no matches found
					Dim intRow As Integer
					For intRow = 0 To UBound(arrSearch)
						arrSearch(intRow, 1) = ""
						arrSearch(intRow, 2) = ""
						arrSearch(intRow, 3) = ""
						' Criteria columns 1 to 3 are emptied. Column 4 is reset from column 5: a
						' row whose column 5 is "C" gets "L", and one whose column 5 is "D" gets
						' "E".
						arrSearch(intRow, 4) = IIf(InStr("C,M", arrSearch(intRow, 5)) > 0, "L", "E")
					Next


					UpdateControls(False)
					' The used dialog is disposed and replaced, so the retry starts from a new
					' form that is filled from the cleared arrSearch.
					l_frmSearch.Dispose()
					l_frmSearch = Nothing

					l_frmSearch = New frmSearch
					GoTo StartSearch
				End If
			Else 'Cancel Clicked
				GoTo ExitSearch
			End If
		End With

		'If records found on default search - add record if not found value to search on
		If v_blnDefault2Search And blnRecordsFound Then
			' For a default search that the user confirmed, the filter runs again with reset and
			' an empty value. If that returns False, a new, non-replicated record is started.
			If Not FilterReference(True, "", False, False) Then
				AddReference(False)
			End If
		End If

		' The current-row index goes back to the first row after any confirmed search.
		m_intCurrRow = 0

		UpdateControls(False)
ExitSearch:
		l_frmSearch.Dispose()
		l_frmSearch = Nothing
		On Error Resume Next 'enabled added in case an access violation has occurred
		Me.Enabled = True
		On Error GoTo 0 'Turn error trapping off again
		' FindFirst runs after both a confirmed search and a cancelled one.
		FindFirst(False)

		Return blnRecordsFound

	End Function
	Private Sub cmdFind_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.ButtonClick
		SearchReference(False)
	End Sub

	Private Sub FindToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FindToolStripMenuItem.Click
		SearchReference(False)
	End Sub

	Private Sub RetrieveAllToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RetrieveAllToolStripMenuItem.Click
		RetrieveAll()
	End Sub
	''' <summary>
	''' Only a Yes answer changes anything. SilentCount is saved, forced True while the grid fills,
	''' and restored afterwards. The search criteria are cleared in the same way as after a failed
	''' search, so FillGrid runs with no filter.
	''' </summary>
	Private Sub RetrieveAll()
		If MsgBox("Retrieve all records - some slowdown may occur?" & vbCr & vbCr & "Continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Retrieving All") = MsgBoxResult.Yes Then
			Dim blnCount As Boolean = SilentCount
			SilentCount = True

			UpdateControls(True)
			'empty the search array when retrieving all records
			Dim intRow As Integer
			For intRow = 0 To UBound(arrSearch)
				arrSearch(intRow, 1) = ""
				arrSearch(intRow, 2) = ""
				arrSearch(intRow, 3) = ""
				arrSearch(intRow, 4) = IIf(InStr("C,M", arrSearch(intRow, 5)) > 0, "L", "E")
			Next

			' m_blnRetrieveAll is set before FillGrid. If nothing comes back, the flag is cleared
			' again and a blank record is started through AddReference(False).
			m_blnRetrieveAll = True
			If Not FillGrid("", "", "", False) Then
				MsgBox("No records retrieved based on the current search criteria!", vbExclamation, "Search Error") 'no matches found
				m_blnRetrieveAll = False 'reset flag
				AddReference(False)
			End If

			UpdateControls(False)

			SilentCount = blnCount
		End If
	End Sub

	Private Sub cmdAdd_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.ButtonClick
		AddReference(False)
	End Sub

	Private Sub AddToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddToolStripMenuItem.Click
		AddReference(False)
	End Sub

	Private Sub ReplicateToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ReplicateToolStripMenuItem.Click
		AddReference(True)
	End Sub
#End Region

	''' <summary>
	''' Opens the modal properties dialog for one field or grid, placed over that control's current
	''' bounds. v_intPropRow indexes arrFieldProp for a field. For a grid it indexes both
	''' arrGridProp and arrMasterGrids.
	''' </summary>
	Private Sub FieldAttributes(ByVal v_intPropRow As Long, ByVal v_blnIsGrid As Boolean)
		Dim Field As Object
		Dim lblLabel As System.Windows.Forms.Label
		Dim frmAttributes As frmAttributes = New frmAttributes

		With frmAttributes
			.MyIcon = Me.ParentForm.Icon
			.ParentRef = Me
			.PropRow = v_intPropRow
			.IsGrid = v_blnIsGrid

			If v_blnIsGrid Then
				' Column 13 of arrGridProp and column 44 of arrFieldProp hold the control whose
				' position and size are read below. Those members are late-bound through Object.
				Field = arrGridProp(v_intPropRow, 13)
			Else
				Field = arrFieldProp(v_intPropRow, 44)
			End If

			If Not v_blnIsGrid Then
				.FieldName = arrFieldProp(v_intPropRow, 0)
				.SLabel = arrFieldProp(v_intPropRow, 8)
				.Desc = arrFieldProp(v_intPropRow, 11)
			Else
				.FieldName = "Grid (" & arrMasterGrids(v_intPropRow, 15)
			End If

			If Not v_blnIsGrid AndAlso arrFieldProp(v_intPropRow, 1) = "M" Then
				' A field with type "M" and flag "N" in column 29 gets a top above its label. For
				' example, Top 100 with a label of Height 13 gives 100 - 13 - 3 = 84. Every other
				' case uses the control's own Top.
				If arrFieldProp(v_intPropRow, 29) = "N" Then
					lblLabel = arrFieldProp(v_intPropRow, 45)

					.lngTop = Field.Top - lblLabel.Height - 3
				Else
					.lngTop = Field.Top()
				End If
			ElseIf Not v_blnIsGrid Then
				.lngTop = Field.Top()
			Else
				.lngTop = Field.Top()
			End If
			.lngLeft = Field.Left()
			.lngWidth = Field.Width()
			.lngHeight = Field.Height()
			.lngTabIndex = Field.TabIndex()
			Dim strSelSQL As String
			' The SQL is built only for fields, by joining the table number and the column ID from
			' column 10 of arrFieldProp into the text.
			If Not v_blnIsGrid Then strSelSQL = "SELECT LabelWidth FROM RefColumn WHERE Tab_LinkID = " & Me.TableNumber & " AND Col_ID = " & arrFieldProp(v_intPropRow, 10)

			Dim arrData As CommonDBLayer.Arrayset = Nothing
			' LabelWidth is set only for a field whose query returns a row; otherwise the dialog
			' keeps its own value.
			If Not v_blnIsGrid AndAlso objRefCommonDB.OpenArraySet(strSelSQL, arrData) Then
				If Not arrData.IsEmptySet Then
					.LabelWidth = arrData.DefField("LabelWidth").Value
				End If
			End If
			.Text = "Properties"
			.SnapToIncr = SnapToIncr
			' ShowDialog blocks until the dialog closes. The form is disposed only after that.
			.ShowDialog(Me) 'form is modal

		End With
		frmAttributes.Dispose()
		frmAttributes = Nothing
	End Sub
End Class
