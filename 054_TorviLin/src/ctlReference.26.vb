Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl

	' Sizing Vars
	' Validation

	Private Sub Grid_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
		Dim SortedPropArray As Object
		Dim SortedGrd As System.Windows.Forms.DataGridView
		Dim intMasterTag As Integer

		intMasterTag = sender.tag
		SortedGrd = arrGridProp(intMasterTag, 13)
		SortedPropArray = arrMasterGrids(intMasterTag, 9)
		' When this grid's flag is "Y" no re-sort happens, but the direction flag below still
		' toggles.
		If arrMasterGrids(intMasterTag, 14) = "Y" Then
		Else
			If SortedPropArray(e.ColumnIndex - 1, 6) = "A" Then
				arrMasterGrids(intMasterTag, 4) = SortedPropArray(e.ColumnIndex - 1, 7) & " " & "ASC"
			Else
				arrMasterGrids(intMasterTag, 4) = SortedPropArray(e.ColumnIndex - 1, 7) & " " & "DESC"
			End If
			ScatterUDFGrid(intMasterTag, "", -1, 0)
			ValidCol("", 3, False, 0, Nothing, Nothing)
		End If
		' The flip happens after the sort, so the next click on this column sorts the other way.
		SortedPropArray(e.ColumnIndex - 1, 6) = IIf(SortedPropArray(e.ColumnIndex - 1, 6) = "A", "D", "A")
		arrMasterGrids(intMasterTag, 9) = SortedPropArray

	End Sub

	Private Sub grdReference_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles grdReference.ColumnClick

		Dim intSPos As Integer

		Me.Cursor = Cursors.WaitCursor
		' Every path out of this handler must reach LockWindowUpdate(0) and restore the cursor, or
		' the window stays frozen.
		LockWindowUpdate(Me.Handle)
		'set meta data array
		For intSPos = 0 To UBound(arrSort, 2)
			If arrSort(3, intSPos) = arrSearch(e.Column - 1, 21) Then
				Exit For
			End If
		Next
		' When no sort entry matches, the loop leaves intSPos one past UBound, so nothing is
		' re-sorted and the direction flag is not toggled.
		If intSPos > UBound(arrSort, 2) Then    'movable field has changed
			' do nothing it will handle flip
		Else
			If (arrSearch(e.Column - 1, 20) = "A") Then
				ReOrderGrid(intSPos, "ASC")
			Else
				ReOrderGrid(intSPos, "DESC")
			End If
			'set reference (meta data array)
			arrSearch(e.Column - 1, 20) = IIf(arrSearch(e.Column - 1, 20) = "A", "D", "A")
		End If

		LockWindowUpdate(0)
		Me.Cursor = Cursors.Default

	End Sub
	Sub ReOrderGrid(ByVal intLeadingSort As Integer, ByVal strSortOrder As String)
		Dim bolStatus As Boolean

		UpdateControls(True)
		'set meta data array
		ReOrderSort(arrSort, intLeadingSort, strSortOrder)
		bolStatus = FilterReference(True, "", False, False)
		If Not bolStatus Then
			MsgBox("No records retrieved based on the current search criteria!", vbExclamation, "Search Error")
		End If
		' Resetting the current row after refiltering makes the next selection always scatter its
		' row, even if it has the same index as before.
		m_intCurrRow = 0
		UpdateControls(False)
	End Sub

	''' <summary>
	''' The array reference is shared, so the swap changes the caller's sort list. The chosen entry
	''' moves to slot 0 with the new direction, and the old leading entry takes its slot with its
	''' own direction kept. For example, with entries A,B,C and a leading index of 2 with DESC, the
	''' result is C(DESC),B,A. With index 0 only the direction changes. "NONE" only sets that
	''' entry's direction and moves nothing.
	''' </summary>
	Private Sub ReOrderSort(ByVal arrSort As Object, ByVal intLeadingSort As Integer, ByVal strSortOrder As String)
		Dim O(4) As Object


		If Not strSortOrder = "NONE" Then
			O(0) = arrSort(0, 0)
			O(1) = arrSort(1, 0)
			O(2) = arrSort(2, 0)
			O(3) = arrSort(3, 0)
			O(4) = arrSort(4, 0)
			'Reorder
			arrSort(0, 0) = arrSort(0, intLeadingSort)
			arrSort(1, 0) = strSortOrder
			arrSort(2, 0) = arrSort(2, intLeadingSort)
			arrSort(3, 0) = arrSort(3, intLeadingSort)
			arrSort(4, 0) = arrSort(4, intLeadingSort)
			If intLeadingSort > 0 Then
				arrSort(0, intLeadingSort) = O(0)
				arrSort(1, intLeadingSort) = O(1)
				arrSort(2, intLeadingSort) = O(2)
				arrSort(3, intLeadingSort) = O(3)
				arrSort(4, intLeadingSort) = O(4)
			End If
		Else
			arrSort(1, intLeadingSort) = strSortOrder
		End If

	End Sub


	Private Sub grdReference_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReference.DoubleClick

		Dim iLoop As Integer

		'if there is a custom button on this tab
		'then it is a tab display and Double-click
		'invokes the custom program of this tab

		If Me.cmdExtra.Visible = True Then
			ExtraClick()
			Exit Sub
		End If

		For iLoop = 0 To UBound(arrFieldProp, 1)
			If arrFieldProp(iLoop, 1) = "U" Then
				If arrFieldProp(iLoop, 37) = "Y" Then
					SW_Click(iLoop)
					Exit For
				End If
			End If
		Next


	End Sub

	Private Sub grdReference_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReference.GotFocus
		If bolCheckControl And bolControlChanged Then
			' Validation runs only while a record is being edited, and never for "B" fields. If
			' the check fails, focus returns to the edited control.
			If strActivity <> "NOACT" And strActivity <> "LOAD" And arrFieldProp(ctlCheck.Tag, 1) <> "B" Then
				If Not ValidCol(arrFieldProp(ctlCheck.Tag, 0), 7, False, 0, Nothing, Nothing) Then
					ctlCheck.Focus()
				Else
					If Not ValidCombo(ctlCheck.Tag, False) Then
						ctlCheck.Focus()
					End If
				End If
			End If
		End If

		If bolCheckControl Then
			' Errors are ignored here, so a control without BackColor or with an unmatched Tag
			' does not stop the focus change.
			On Error Resume Next
			If Not arrFieldProp(ctlCheck.Tag, 1) = "B" Then
				'UPGRADE_ISSUE: Control color property BackColor was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"'
				ctlCheck.BackColor = IIf(CC(arrFieldProp(ctlCheck.Tag, 2)) = "Y", lngReqColor, lngUnReqColor)
			End If
			On Error GoTo 0
		End If
		' Both flags are cleared whether or not validation passed.
		bolControlChanged = False
		bolCheckControl = False
		Me.lblDetailStatus.Text = ""
		FieldLevelMenu(bolCheckControl, False, -1)
	End Sub

	Private Sub FieldLevelMenu(ByVal bolEnabled As Boolean, ByVal bolUDF As Boolean, Optional ByVal v_intPropRow As Integer = -1)

	End Sub

	Private Sub grdReference_ItemSelectionChanged(sender As Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles grdReference.ItemSelectionChanged
		Dim lItem As ListViewItem = Nothing

		Application.DoEvents()
		' Selection changes are handled only when no record activity is in progress; any activity
		' other than "NOACT", including "LOAD", leaves here.
		If strActivity <> "NOACT" Or strActivity = "LOAD" Then
			Exit Sub
		End If
		If Not IsSelected(Me.grdReference, lItem, False) Then
			Exit Sub
		End If
		' A row with a blank tag is not a record, so selection moves to the last row.
		If (Len(lItem.Tag) = 0) And (Me.grdReference.Items.Count > 0) Then
			grdReference.Items(grdReference.Items.Count - 1).Selected = True
			grdReference.Items(grdReference.Items.Count - 1).EnsureVisible()
		End If

		' Setting Selected inside this handler raises the event again; bolModifyRow makes that
		' nested call skip the scatter.
		If Not bolModifyRow Then
			bolModifyRow = True
			With Me.grdReference
				' Reselecting the row already shown does not scatter it again.
				If m_intCurrRow <> lItem.Index Then
					LockWindowUpdate(Me.Handle)
					' The summing row is never scattered; selection moves to the row above it,
					' which requires at least two rows.
					If CC(lItem.Tag) = "SUMMINGCOL" Then
						lItem.Selected = False
						lItem = grdReference.Items(grdReference.Items.Count - 2)
						lItem.Selected = True
					End If
					Scatter(lItem, True)
					On Error Resume Next
					m_intCurrRow = lItem.Index
					On Error GoTo 0
					LockWindowUpdate(0)
				End If

			End With
			bolModifyRow = False
		End If
		If grdReference.Enabled And grdReference.Visible Then
			grdReference.Focus()
		End If
	End Sub

	Function OK2Exit(Optional ByVal bolVerify As Boolean = True) As Boolean
		Dim iAnswer As Integer
		Dim grd As ListViewItem = Nothing

		' Once exit has been approved, later calls return True without prompting or saving again.
		If bolOK2Exit Then
			'Leave OK2Exit flag just in case Leave gets called twice...
			OK2Exit = True
			Exit Function
		End If
		'if change is made
		'   Save Record  if invalid reject (exit)
		'   Discard Changes
		'   Allow Lookup Window Close with Y/N prompt for save
		iAnswer = 0
		If strActivity <> "NOACT" And strActivity <> "LOAD" Then
			iAnswer = vbYes
			' With bolVerify False the answer is taken as Yes, so changes are saved without
			' asking.
			If bolVerify Then
				iAnswer = MsgBox("Do you wish to save your changes?", vbYesNoCancel, "System Message")
			End If
			Select Case iAnswer
				Case vbYes  'Save... Won't exit if invalid save
					If SaveReference() Then
						bolOK2Exit = True
					End If
				Case vbNo   'No save, undo
					CancelReference(False)
					bolOK2Exit = True
				' Cancel leaves bolOK2Exit False, so the caller stays open and the next call
				' prompts again.
				Case vbCancel   'Don't save, don't exit
			End Select
		Else
			bolOK2Exit = True
		End If
		OK2Exit = bolOK2Exit
		If bolOK2Exit Then
			'Sync the lookup window to the current item if any
			If IsSelected(grdReference, grd, False) Then
				' The selected row's tag is copied before tear-down, because the grid is disposed
				' during the exit.
				SysRowID = grd.Tag
			End If
			WrapCommandExit()
		End If


	End Function

	Public Sub WrapCommandExit()
		'RowEntered is set in the beginning of the Form_Unload event before
		'anything else is done.  Prevents all controls from being set to invalid
		'   if the form is re-entered.
		If Not m_blnAlreadyUnloaded Then
			' Mode 9 validation must pass before anything is disposed. On failure bolOK2Exit is
			' reset, so a later exit request prompts again.
			If ValidCol("", 9, False, 0, Nothing, Nothing) Then
				UnloadAllControls()
				RaiseEvent CommandExit()
			Else
				bolOK2Exit = False
			End If
		End If
	End Sub

	Private Sub UnloadAllControls()
		Dim iLoop As Integer

		' The flag is set before any disposal, so events raised while disposing cannot start a
		' second unload.
		m_blnAlreadyUnloaded = True
		'unload dynamically added controls
		For iLoop = 0 To UBound(arrFieldProp, 1)
			If Not IsNothing(arrFieldProp(iLoop, 44)) Then
				' Only "N" and "C" fields get Unload before Dispose.
				If arrFieldProp(iLoop, 1) = "N" Or arrFieldProp(iLoop, 1) = "C" Then
					'UPGRADE_ISSUE: Load method was not found. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="7D1E8676-1437-494B-BF49-2EE2F5E74CE3"'
					'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					arrFieldProp(iLoop, 44).Unload()
				End If
				'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				arrFieldProp(iLoop, 44).Dispose()
			End If
			'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If Not IsNothing(arrFieldProp(iLoop, 45)) Then
				'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				arrFieldProp(iLoop, 45).Dispose()
			End If
		Next
		'dispose detail grid controls
		If Not IsNothing(arrGridProp) Then
			For iLoop = 0 To UBound(arrGridProp, 1)
				If Not IsNothing(arrGridProp(iLoop, 13)) Then
					'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					arrGridProp(iLoop, 13).Dispose()
				End If
				'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If Not IsNothing(arrGridProp(iLoop, 14)) Then
					'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					arrGridProp(iLoop, 14).Dispose()
				End If
				'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If Not IsNothing(arrGridProp(iLoop, 15)) Then
					'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					arrGridProp(iLoop, 15).Dispose()
				End If
				'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If Not IsNothing(arrGridProp(iLoop, 16)) Then
					'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					arrGridProp(iLoop, 16).Dispose()
				End If
				'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If Not IsNothing(arrGridProp(iLoop, 17)) Then
					'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					arrGridProp(iLoop, 17).Dispose()
				End If
				'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If Not IsNothing(arrGridProp(iLoop, 18)) Then
					'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					arrGridProp(iLoop, 18).Dispose()
				End If
			Next
		End If

		'Dispose the toolbar objects; they'll get recreated when the control is reloaded
		For iLoop = Me.SWToolBar.Items.Count - 1 To 0 Step -1
			Me.SWToolBar.Items(iLoop).Dispose()
		Next

		' The toolbar is detached from its parent before it is disposed.
		Me.SWToolBar.Parent = Nothing
		Me.SWToolBar.Dispose()


		' The pages are disposed in reverse for the same reason as the toolbar items.
		For iLoop = Me.tabReference.TabPages.Count - 1 To 0 Step -1
			Me.tabReference.TabPages(iLoop).Dispose()
		Next
		Me.tabReference.Dispose()

		'UPGRADE_ISSUE: Control grdReference was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="FAE78A8D-8978-4FD4-8208-5B7324A8F795"'
		Me.grdReference.Dispose()

		'UPGRADE_NOTE: Object spVSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		spVSet = Nothing
		'UPGRADE_NOTE: Object objSWCommonDB may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		objSWCommonDB = Nothing
		'UPGRADE_NOTE: Object objRefCommonDB may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		objRefCommonDB = Nothing
		'UPGRADE_NOTE: Object objQBCommonDB may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		objQBCommonDB = Nothing
		'UPGRADE_NOTE: Object ctlFirst may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		ctlFirst = Nothing
		bolctlFirstHasBeenSet = False
		ctlDefaultFocus = Nothing
		'UPGRADE_NOTE: Object objNewDefaults may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		objNewDefaults = Nothing
		'UPGRADE_NOTE: Object ctlCheck may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		ctlCheck = Nothing
		'UPGRADE_NOTE: Object arrSort may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		arrSort = Nothing
		'UPGRADE_NOTE: Object arrFieldProp may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		arrFieldProp = Nothing
		'UPGRADE_NOTE: Object arrGridProp may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		arrGridProp = Nothing

		' The control disposes itself last, so it cannot be shown again after this.
		Me.Dispose()

	End Sub

	Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
		If OK2Exit() Then
			Exit Sub
		End If

	End Sub

	Private Sub cmdExitLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExitLeft.Click
		If OK2Exit() Then
			Exit Sub
		End If

	End Sub

	Private Sub cmdExit2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit2.Click
		' This button raises CommandExit directly, with no save prompt, validation or control
		' unload.
		RaiseEvent CommandExit()
	End Sub

	Private Sub picDetailStatus_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDetailStatus.Resize

		If Not UseAsWizard And Not bolGridOnly Then
			' Max keeps the width from going negative on a narrow strip. 120 twips is 8 pixels at
			' 96 DPI, so a 400-pixel strip with a 100-pixel edit label gives 292.
			Me.lblDetailStatus.Width = Max(picDetailStatus.Width - (Me.lblEditStatus.Width) - Twips2Pixel(120), 0)

		Else
			' In wizard or grid-only mode the edit label is hidden and the detail label takes the
			' full width.
			Me.lblEditStatus.Visible = False
			Me.lblDetailStatus.Width = Me.picDetailStatus.Width
		End If
	End Sub

End Class
