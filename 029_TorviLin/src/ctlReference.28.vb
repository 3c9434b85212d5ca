' Takes a snapshot of the form's controls into a fresh clsSW, raises the one screen-wizard event
' picked by intValidType so handlers can read and change that snapshot, then pushes the changed
' entries back onto the controls. Rows of arrFieldProp whose ValidInput column is "N" become
' SWField entries keyed by name, each grid in arrGridProp becomes one more, and two named entries,
' MAINTAB and DETAILSTATUS, carry the main tab control and the status label. The write-back keeps
' arrFieldProp, arrGridProp, m_colTabsEnabled and m_colTabsVisible in step with the controls. It
' also reads strActivity, which it briefly sets to "LOAD" while lookups refresh, and bolOK2Exit,
' and it can change bolViewOnly.
Imports System.ComponentModel
Imports CommonDBLayer
Imports VALROTIA_Controls
Imports VALROTIA_Lookup
Imports VALROTIA_Search
Imports ValvoTo
Imports TorviLin.clsSW

Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl

#Region " Screen Wizard "
	''' <summary>
	''' Returns True unless an event or step clears it: BeforeEdit and UnLoad return the value of
	''' blnCheck after their event, and PreValidation and PostValidation return blnForceValidInput.
	''' strColumnName names the field that fired, and ReCalc treats an empty name as a whole-form
	''' recalc. v_blnSpinUp only reaches SpinChange, v_intPreviousTab only reaches tab fields, and
	''' r_arrdata and r_blnLock are ByRef so FillUDFGrid and JustBeforeLock can pass data back to
	''' the caller.
	''' </summary>
	Private Function ValidColFields(ByVal strColumnName As String, _
																	ByVal intValidType As Integer, _
																	Optional ByVal v_blnSpinUp As Boolean = False, _
																	Optional ByVal v_intPreviousTab As Integer = 0, _
																	Optional ByRef r_arrdata As Object = Nothing, _
																	Optional ByRef r_blnLock As Boolean = False) As Boolean
		Dim aryDefs As Object
		Dim objSWField As SWField
		Dim objLI As ListViewItem = Nothing
		Dim objTabEnabled As clsBoolean
		Dim objTabVisible As clsBoolean
		Dim objTabCaption As clsCaption
		Dim aryNewDefs As Object
		Dim lngCounter As Integer
		Dim lngDefs As Integer
		Dim lngIdx As Integer
		Dim lngIdx2 As Integer
		Dim lngIdx3 As Integer
		Dim blnChanged As Boolean
		Dim blnCheck As Boolean
		Dim strTempActivity As String
		Dim blnForceValidInput As Boolean
		Dim objSW As clsSW
		Dim lngLI As Integer
		Dim lngGridProp As Integer
		Dim lngFieldProp As Integer
		Dim tmpUDFCheck As VALROTIA_Controls.ctlMemo
		Dim tmpUDF As VALROTIA_Controls.clsTextBox
		Dim dtpDate As VALROTIA_Controls.ctlDateBox
		Dim dsplDouble As VALROTIA_Controls.ctlDoubleBox
		Dim chkCheck As System.Windows.Forms.CheckBox
		Dim pctPic As System.Windows.Forms.PictureBox
		Dim dscplLabel As System.Windows.Forms.Label
		Dim cmdCmd As System.Windows.Forms.Button
		Dim mnuMenu As System.Windows.Forms.ToolStripItem
		Dim optRadio As System.Windows.Forms.RadioButton
		Dim ctlControl As System.Windows.Forms.Control
		Dim tabCtl As System.Windows.Forms.TabControl
		Dim tbpTab As System.Windows.Forms.TabPage
		Dim lkpLookup As VALROTIA_Lookup.ctlLookup
		Dim grdGrid As System.Windows.Forms.DataGridView
		Dim gdrSelectedRow As System.Windows.Forms.DataGridViewRow = Nothing

		' A new clsSW is built on each call, so handlers always see the controls as they are at
		' this moment. Nothing is carried over between calls except the tab-state collections that
		' arrFieldProp and the m_colTabs fields keep.
		objSW = New clsSW

		' RefreshGrid starts False so the grid is only refreshed after the event if a handler asks
		' for it, and ViewOnly starts as the current mode so the check after the write-back can
		' see whether a handler changed it.
		objSW.RefreshGrid = False
		objSW.UseLetters = UseLetters
		objSW.Activity = strActivity
		objSW.ViewOnly = bolViewOnly

		' Errors are suppressed only while the parent form's bounds are copied, for example when
		' the control has no parent form. Any bound that cannot be read keeps whatever clsSW
		' already holds, and normal error handling resumes straight after.
		On Error Resume Next
		objSW.Top = Me.ParentForm.Top
		objSW.Left = Me.ParentForm.Left
		objSW.Width = Me.ParentForm.Width
		objSW.Height = Me.ParentForm.Height
		On Error GoTo 0

		' The default result; only the BeforeEdit, UnLoad and validation branches assign a
		' different value.
		ValidColFields = True

		' UBound without a dimension gives the last row of arrFieldProp. Each row describes one
		' screen field, and its columns are picked by the constc and consti constants.
		lngFieldProp = UBound(arrFieldProp)

		For lngIdx = 0 To lngFieldProp
			' A row is snapshotted only when it holds a control and its ValidInput column is
			' exactly "N"; other rows are left out of clsSW and so are never written back.
			If Not IsNothing(arrFieldProp(lngIdx, constcCControl)) Then
				If arrFieldProp(lngIdx, constcValidInput) = "N" Then
					' The type code decides which control class the stored control is cast to, so
					' the code in a row must match the control actually stored there. The
					' control's Tag is then used as its row index for all other columns, while
					' SWField.Index records lngIdx so the write-back can find the control again.
					Select Case arrFieldProp(lngIdx, constcType)
						Case "F"
							ctlControl = arrFieldProp(lngIdx, constcCControl)
							objSWField = New SWField
							objSWField.Index = lngIdx
							' Name is the collection key used at Fields.Add, so the handler looks
							' the field up by the column name kept in the row.
							objSWField.Name = arrFieldProp(ctlControl.Tag, constiColName)
							objSWField.Label = ctlControl.Text
							objSWField.FieldType = arrFieldProp(ctlControl.Tag, constiValidType)
							objSWField.Enabled = arrFieldProp(ctlControl.Tag, constcEnabled)
							objSWField.Lookup = Nothing
							objSWField.Changed = False
							objSWField.ColColor = ctlControl.BackColor
							objSWField.BackColor = ctlControl.BackColor
							objSWField.SetFocus = False
							' Visible is the OR of the live control state and the row's Visible
							' column. A control whose Visible is False but whose column is "Y" is
							' reported as visible, and the write-back then stores the result in
							' both places.
							objSWField.Visible = ctlControl.Visible Or (arrFieldProp(ctlControl.Tag, constcVisible) = "Y")
							objSWField.Container_Col_ID = arrFieldProp(ctlControl.Tag, constcContainer_Col)
							objSWField.Container_Tab = arrFieldProp(ctlControl.Tag, constcContainer_Tab)
							objSWField.ContainerChanged = False
							objSWField.Top = ctlControl.Top
							objSWField.Left = ctlControl.Left
							objSWField.Width = ctlControl.Width
							objSWField.Height = ctlControl.Height
							objSWField.Font = ctlControl.Font

							' Fields is keyed by the field's Name, so two rows with the same
							' column name cannot both be added.
							objSW.Fields.Add(objSWField, objSWField.Name)

						Case "T"
							tabCtl = arrFieldProp(lngIdx, constcCControl)
							objSWField = New SWField
							objSWField.Index = lngIdx
							objSWField.Name = arrFieldProp(tabCtl.Tag, constiColName)
							' SelectedIndex is zero-based but Value is one-based: the third page
							' gives 3, and a tab control with no selection (-1) gives 0. The
							' write-back subtracts 1 again.
							objSWField.Value = tabCtl.SelectedIndex + 1
							objSWField.FieldType = arrFieldProp(tabCtl.Tag, constiValidType)
							' PreviousTab gets the same +1 shift, so the handler compares tab
							' numbers in one-based form throughout.
							objSWField.PreviousTab = v_intPreviousTab + 1
							objSWField.Enabled = tabCtl.Enabled
							objSWField.Lookup = Nothing
							objSWField.Changed = False
							objSWField.ColColor = tabCtl.BackColor
							objSWField.BackColor = tabCtl.BackColor
							objSWField.SetFocus = False
							' The enabled collection is made once, with one True per page, and
							' stored back in the row. Later calls reuse that same stored
							' collection, so page flags a handler changes carry over to the next
							' snapshot instead of being reset.
							If IsNothing(arrFieldProp(lngIdx, constcTabEnabledCollection)) Then
								For lngIdx3 = 0 To tabCtl.TabPages.Count - 1
									objTabEnabled = New clsBoolean
									objTabEnabled.Value = True
									objSWField.TabEnabled.Add(objTabEnabled)
								Next
								arrFieldProp(lngIdx, constcTabEnabledCollection) = objSWField.TabEnabled
							Else
								objSWField.TabEnabled = arrFieldProp(lngIdx, constcTabEnabledCollection)
							End If
							' The visible collection follows the same create-once-then-reuse rule
							' as the enabled flags above, with one True per page on first use.
							If IsNothing(arrFieldProp(lngIdx, constcTabVisibleCollection)) Then
								For lngIdx3 = 0 To tabCtl.TabPages.Count - 1
									objTabVisible = New clsBoolean
									objTabVisible.Value = True
									objSWField.TabVisible.Add(objTabVisible)
								Next
								arrFieldProp(lngIdx, constcTabVisibleCollection) = objSWField.TabVisible
							Else
								objSWField.TabVisible = arrFieldProp(lngIdx, constcTabVisibleCollection)
							End If
							' Captions, unlike the enabled and visible flags, are rebuilt from the
							' page texts on every call. The write-back reads them one-based, so
							' the list must keep one entry per page.
							For lngIdx3 = 0 To tabCtl.TabPages.Count - 1
								objTabCaption = New clsCaption
								objTabCaption.Value = tabCtl.TabPages.Item(lngIdx3).Text
								objSWField.TabCaption.Add(objTabCaption)
							Next
							objSWField.Visible = tabCtl.Visible Or (arrFieldProp(tabCtl.Tag, constcVisible) = "Y")
							objSWField.Container_Col_ID = arrFieldProp(tabCtl.Tag, constcContainer_Col)
							objSWField.Container_Tab = arrFieldProp(tabCtl.Tag, constcContainer_Tab)
							objSWField.ContainerChanged = False
							objSWField.Font = tabCtl.Font
							' Tabs gives the handler the page count it needs to index the
							' TabEnabled, TabVisible and TabCaption lists, which all run from 1 to
							' Tabs.
							objSWField.Tabs = tabCtl.TabPages.Count
							objSWField.Top = tabCtl.Top
							objSWField.Left = tabCtl.Left
							objSWField.Width = tabCtl.Width
							objSWField.Height = tabCtl.Height

							objSW.Fields.Add(objSWField, objSWField.Name)

						Case "C"
							' For code "C" the Zombie column chooses the control class: "Y" means
							' the row holds a ctlLookup, and any other value means a clsTextBox.
							If arrFieldProp(lngIdx, constcZombie) = "Y" Then
								lkpLookup = arrFieldProp(lngIdx, constcCControl)
								objSWField = New SWField
								objSWField.Index = lngIdx
								objSWField.Name = arrFieldProp(lkpLookup.Tag, constiColName)
								objSWField.Value = lkpLookup.Value
								objSWField.FieldType = arrFieldProp(lkpLookup.Tag, constiValidType)
								' Enabled needs the LookupTable column to be "Y" and the Enabled
								' column to be true. A field whose FieldType column is "A" is also
								' only enabled while strActivity is "ADD" or "LOAD". For example,
								' with both flags set, FieldType "A" and activity "EDIT", the
								' handler sees Enabled = False.
								objSWField.Enabled = (arrFieldProp(lkpLookup.Tag, constcLookupTable) = "Y" And arrFieldProp(lkpLookup.Tag, constcEnabled)) And (arrFieldProp(lkpLookup.Tag, constcFieldType) <> "A" Or strActivity = "ADD" Or strActivity = "LOAD")
								objSWField.Changed = False
								objSWField.ForeColor = lkpLookup.ForeColor
								objSWField.ColColor = lkpLookup.BackColor
								objSWField.BackColor = lkpLookup.BackColor
								objSWField.SetFocus = False
								objSWField.Visible = lkpLookup.Visible Or (arrFieldProp(lkpLookup.Tag, constcVisible) = "Y")
								' The caption comes from the row's separate label object when one
								' is stored; otherwise Label keeps the SWField default.
								If Not IsNothing(arrFieldProp(lngIdx, constcLabel)) Then
									objSWField.Label = arrFieldProp(lngIdx, constcLabel).Text
								End If
								objSWField.Container_Col_ID = arrFieldProp(lkpLookup.Tag, constcContainer_Col)
								objSWField.Container_Tab = arrFieldProp(lkpLookup.Tag, constcContainer_Tab)
								objSWField.ContainerChanged = False
								objSWField.Font = lkpLookup.Font
								objSWField.Top = lkpLookup.Top
								objSWField.Left = lkpLookup.Left
								objSWField.Width = lkpLookup.Width
								objSWField.Height = lkpLookup.Height
								' The lookup's definitions are cut down to three columns for the
								' handler. Column 0 holds the lookup's column 0, column 2 holds
								' its column 3, and column 1 starts as Nothing. A handler fills
								' column 1 to send a value back, and the write-back only acts on
								' rows where column 1 is no longer Nothing.
								lngDefs = UBound(lkpLookup.arrDefinitions)
								' ReDim with upper bound 2 gives columns 0 to 2, one row per
								' lookup definition row (0 to lngDefs).
								ReDim aryNewDefs(lngDefs, 2)
								For lngIdx2 = 0 To lngDefs
									aryNewDefs(lngIdx2, 0) = lkpLookup.arrDefinitions(lngIdx2, 0) 'Description
									aryNewDefs(lngIdx2, 2) = lkpLookup.arrDefinitions(lngIdx2, 3) 'DefinitionID
									'end of the array
									aryNewDefs(lngIdx2, 1) = Nothing
								Next
								objSWField.Lookup = aryNewDefs
								' The where clause is passed out so a handler can change it. The
								' write-back refreshes the lookup only when the returned clause
								' differs from the current one.
								objSWField.DefWhereClause = lkpLookup.DefWhereClause
								' ComboData starts as Nothing; the write-back only loads combo
								' data into the lookup when a handler puts an array here.
								objSWField.ComboData = Nothing
								objSW.Fields.Add(objSWField, objSWField.Name)
							Else
								tmpUDF = arrFieldProp(lngIdx, constcCControl)
								objSWField = New SWField
								objSWField.Index = lngIdx
								objSWField.Name = arrFieldProp(tmpUDF.Tag, constiColName)
								objSWField.Value = tmpUDF.Text
								objSWField.FieldType = arrFieldProp(tmpUDF.Tag, constiValidType)
								objSWField.Enabled = (arrFieldProp(tmpUDF.Tag, constcLookupTable) = "Y" And arrFieldProp(tmpUDF.Tag, constcEnabled)) And (arrFieldProp(tmpUDF.Tag, constcFieldType) <> "A" Or strActivity = "ADD" Or strActivity = "LOAD")
								objSWField.Lookup = Nothing
								objSWField.Changed = False
								objSWField.ColColor = tmpUDF.BackColor
								objSWField.BackColor = tmpUDF.BackColor
								objSWField.ForeColor = tmpUDF.ForeColor
								objSWField.SetFocus = False
								objSWField.Visible = tmpUDF.Visible Or (arrFieldProp(tmpUDF.Tag, constcVisible) = "Y")
								If Not IsNothing(arrFieldProp(lngIdx, constcLabel)) Then
									objSWField.Label = arrFieldProp(lngIdx, constcLabel).Text
								End If
								' The caret position is taken with Value2Insert set to empty. A
								' handler that wants to insert text at the caret sets
								' Value2Insert, and the write-back then puts it at CursorPosition.
								objSWField.CursorPosition = tmpUDF.SelStart
								objSWField.Value2Insert = ""
								objSWField.Container_Col_ID = arrFieldProp(tmpUDF.Tag, constcContainer_Col)
								objSWField.Container_Tab = arrFieldProp(tmpUDF.Tag, constcContainer_Tab)
								objSWField.ContainerChanged = False
								objSWField.Top = tmpUDF.Top
								objSWField.Left = tmpUDF.Left
								objSWField.Width = tmpUDF.Width
								objSWField.Height = tmpUDF.Height
								objSWField.Font = tmpUDF.Font
								objSW.Fields.Add(objSWField, objSWField.Name)
							End If

						Case "D"
							dtpDate = arrFieldProp(lngIdx, constcCControl)
							objSWField = New SWField
							objSWField.Index = lngIdx
							objSWField.Name = arrFieldProp(dtpDate.Tag, constiColName)
							objSWField.Value = dtpDate.Value
							objSWField.FieldType = arrFieldProp(dtpDate.Tag, constiValidType)
							objSWField.Enabled = (arrFieldProp(dtpDate.Tag, constcLookupTable) = "Y" And arrFieldProp(dtpDate.Tag, constcEnabled)) And (arrFieldProp(dtpDate.Tag, constcFieldType) <> "A" Or strActivity = "ADD" Or strActivity = "LOAD")
							objSWField.Lookup = Nothing
							objSWField.Changed = False
							objSWField.ColColor = dtpDate.BackColor
							objSWField.BackColor = dtpDate.BackColor
							objSWField.ForeColor = dtpDate.ForeColor
							objSWField.SetFocus = False
							objSWField.Visible = dtpDate.Visible Or (arrFieldProp(dtpDate.Tag, constcVisible) = "Y")
							If Not IsNothing(arrFieldProp(lngIdx, constcLabel)) Then
								objSWField.Label = arrFieldProp(lngIdx, constcLabel).Text
							End If
							objSWField.Container_Col_ID = arrFieldProp(dtpDate.Tag, constcContainer_Col)
							objSWField.Container_Tab = arrFieldProp(dtpDate.Tag, constcContainer_Tab)
							objSWField.ContainerChanged = False
							objSWField.Top = dtpDate.Top
							objSWField.Left = dtpDate.Left
							objSWField.Width = dtpDate.Width
							objSWField.Height = dtpDate.Height
							objSWField.Font = dtpDate.Font
							objSW.Fields.Add(objSWField, objSWField.Name)

						' Codes N, S and A share one path. With Zombie "Y" the control is a
						' ctlLookup handled just like code "C", and otherwise it is a ctlDoubleBox
						' whose numeric Value is passed out.
						Case "N", "S", "A"
							If arrFieldProp(lngIdx, constcZombie) = "Y" Then
								lkpLookup = arrFieldProp(lngIdx, constcCControl)
								objSWField = New SWField
								objSWField.Index = lngIdx
								objSWField.Name = arrFieldProp(lkpLookup.Tag, constiColName)
								objSWField.Value = lkpLookup.Value
								objSWField.FieldType = arrFieldProp(lkpLookup.Tag, constiValidType)
								objSWField.Enabled = (arrFieldProp(lkpLookup.Tag, constcLookupTable) = "Y" And arrFieldProp(lkpLookup.Tag, constcEnabled)) And (arrFieldProp(lkpLookup.Tag, constcFieldType) <> "A" Or strActivity = "ADD" Or strActivity = "LOAD")
								objSWField.Changed = False
								objSWField.ForeColor = lkpLookup.ForeColor
								objSWField.ColColor = lkpLookup.BackColor
								objSWField.BackColor = lkpLookup.BackColor
								objSWField.SetFocus = False
								objSWField.Visible = lkpLookup.Visible Or (arrFieldProp(lkpLookup.Tag, constcVisible) = "Y")
								If Not IsNothing(arrFieldProp(lngIdx, constcLabel)) Then
									objSWField.Label = arrFieldProp(lngIdx, constcLabel).Text
								End If
								objSWField.Container_Col_ID = arrFieldProp(lkpLookup.Tag, constcContainer_Col)
								objSWField.Container_Tab = arrFieldProp(lkpLookup.Tag, constcContainer_Tab)
								objSWField.ContainerChanged = False
								objSWField.Font = lkpLookup.Font
								objSWField.Top = lkpLookup.Top
								objSWField.Left = lkpLookup.Left
								objSWField.Width = lkpLookup.Width
								objSWField.Height = lkpLookup.Height
								lngDefs = UBound(lkpLookup.arrDefinitions)
								ReDim aryNewDefs(lngDefs, 2)
								For lngIdx2 = 0 To lngDefs
									aryNewDefs(lngIdx2, 0) = lkpLookup.arrDefinitions(lngIdx2, 0) 'Description
									aryNewDefs(lngIdx2, 2) = lkpLookup.arrDefinitions(lngIdx2, 3) 'DefinitionID
									'end of the array
									aryNewDefs(lngIdx2, 1) = Nothing
								Next
								objSWField.Lookup = aryNewDefs
								objSWField.DefWhereClause = lkpLookup.DefWhereClause
								objSWField.ComboData = Nothing
								objSW.Fields.Add(objSWField, objSWField.Name)
							Else
								' Double boxes pass Value as it stands. The write-back compares it
								' with Val of the returned value, so a handler may return either a
								' number or numeric text.
								dsplDouble = arrFieldProp(lngIdx, constcCControl)
								objSWField = New SWField
								objSWField.Index = lngIdx
								objSWField.Name = arrFieldProp(dsplDouble.Tag, constiColName)
								objSWField.Value = dsplDouble.Value
								objSWField.FieldType = arrFieldProp(dsplDouble.Tag, constiValidType)
								objSWField.Enabled = (arrFieldProp(dsplDouble.Tag, constcLookupTable) = "Y" And arrFieldProp(dsplDouble.Tag, constcEnabled)) And (arrFieldProp(dsplDouble.Tag, constcFieldType) <> "A" Or strActivity = "ADD" Or strActivity = "LOAD")
								objSWField.Lookup = Nothing
								objSWField.Changed = False
								objSWField.ColColor = dsplDouble.BackColor
								objSWField.BackColor = dsplDouble.BackColor
								objSWField.ForeColor = dsplDouble.ForeColor
								objSWField.SetFocus = False
								objSWField.Visible = dsplDouble.Visible Or (arrFieldProp(dsplDouble.Tag, constcVisible) = "Y")
								If Not IsNothing(arrFieldProp(lngIdx, constcLabel)) Then
									objSWField.Label = arrFieldProp(lngIdx, constcLabel).Text
								End If
								objSWField.Container_Col_ID = arrFieldProp(dsplDouble.Tag, constcContainer_Col)
								objSWField.Container_Tab = arrFieldProp(dsplDouble.Tag, constcContainer_Tab)
								objSWField.ContainerChanged = False
								objSWField.Top = dsplDouble.Top
								objSWField.Left = dsplDouble.Left
								objSWField.Width = dsplDouble.Width
								objSWField.Height = dsplDouble.Height
								objSWField.Font = dsplDouble.Font
								objSW.Fields.Add(objSWField, objSWField.Name)
							End If

						Case "B"
							chkCheck = arrFieldProp(lngIdx, constcCControl)
							objSWField = New SWField
							objSWField.Index = lngIdx
							objSWField.Name = arrFieldProp(chkCheck.Tag, constiColName)
							' With ReturnBoolean "Y" the handler gets a Boolean; otherwise it gets
							' the string "Y" or "N". The write-back reads the value back in the
							' same form, so a handler must keep to the form it was given.
							If arrFieldProp(chkCheck.Tag, constiReturnBoolean) = "Y" Then ' "Returns Boolean" 2 radios, 1 yes/no field
								objSWField.Value = chkCheck.Checked
							Else
								objSWField.Value = IIf(chkCheck.Checked, "Y", "N")
							End If
							objSWField.FieldType = arrFieldProp(chkCheck.Tag, constiValidType)
							objSWField.Enabled = (arrFieldProp(chkCheck.Tag, constcLookupTable) = "Y" And arrFieldProp(chkCheck.Tag, constcEnabled)) And (arrFieldProp(chkCheck.Tag, constcFieldType) <> "A" Or strActivity = "ADD" Or strActivity = "LOAD")
							objSWField.Lookup = Nothing
							objSWField.Changed = False
							objSWField.ColColor = chkCheck.BackColor
							objSWField.BackColor = chkCheck.BackColor
							objSWField.ForeColor = chkCheck.ForeColor
							objSWField.SetFocus = False
							objSWField.Visible = chkCheck.Visible Or (arrFieldProp(chkCheck.Tag, constcVisible) = "Y")
							' The check box's own Text is its label, so no separate label row is
							' read here, and the write-back puts Label back into chkCheck.Text.
							objSWField.Label = chkCheck.Text
							objSWField.Container_Col_ID = arrFieldProp(chkCheck.Tag, constcContainer_Col)
							objSWField.Container_Tab = arrFieldProp(chkCheck.Tag, constcContainer_Tab)
							objSWField.ContainerChanged = False
							objSWField.Top = chkCheck.Top
							objSWField.Left = chkCheck.Left
							objSWField.Width = chkCheck.Width
							objSWField.Height = chkCheck.Height
							objSWField.Font = chkCheck.Font
							objSW.Fields.Add(objSWField, objSWField.Name)

						Case "M"
							tmpUDFCheck = arrFieldProp(lngIdx, constcCControl)
							objSWField = New SWField
							objSWField.Index = lngIdx
							objSWField.Name = arrFieldProp(tmpUDFCheck.Tag, constiColName)
							objSWField.Value = tmpUDFCheck.Text
							objSWField.FieldType = arrFieldProp(tmpUDFCheck.Tag, constiValidType)
							objSWField.Enabled = (arrFieldProp(tmpUDFCheck.Tag, constcLookupTable) = "Y" And arrFieldProp(tmpUDFCheck.Tag, constcEnabled)) And (arrFieldProp(tmpUDFCheck.Tag, constcFieldType) <> "A" Or strActivity = "ADD" Or strActivity = "LOAD")
							objSWField.Lookup = Nothing
							objSWField.Changed = False
							objSWField.ColColor = tmpUDFCheck.BackColor
							objSWField.BackColor = tmpUDFCheck.BackColor
							objSWField.SetFocus = False
							objSWField.Visible = tmpUDFCheck.Visible Or (arrFieldProp(tmpUDFCheck.Tag, constcVisible) = "Y")
							If Not IsNothing(arrFieldProp(lngIdx, constcLabel)) Then
								objSWField.Label = arrFieldProp(lngIdx, constcLabel).Text
							End If
							objSWField.CursorPosition = tmpUDFCheck.SelStart
							objSWField.Value2Insert = ""
							objSWField.Container_Col_ID = arrFieldProp(tmpUDFCheck.Tag, constcContainer_Col)
							objSWField.Container_Tab = arrFieldProp(tmpUDFCheck.Tag, constcContainer_Tab)
							objSWField.ContainerChanged = False
							objSWField.Top = tmpUDFCheck.Top
							objSWField.Left = tmpUDFCheck.Left
							objSWField.Width = tmpUDFCheck.Width
							objSWField.Height = tmpUDFCheck.Height
							objSWField.Font = tmpUDFCheck.Font
							objSW.Fields.Add(objSWField, objSWField.Name)

						' Picture fields pass no value, colours or font. The write-back for "P"
						' only applies Enabled, Visible and the container columns, so changes a
						' handler makes to the other properties are dropped.
						Case "P"
							pctPic = arrFieldProp(lngIdx, constcCControl)
							objSWField = New SWField
							objSWField.Index = lngIdx
							objSWField.Name = arrFieldProp(pctPic.Tag, constiColName)
							objSWField.Enabled = (arrFieldProp(pctPic.Tag, constcLookupTable) = "Y" And arrFieldProp(pctPic.Tag, constcEnabled)) And (arrFieldProp(pctPic.Tag, constcFieldType) <> "A" Or strActivity = "ADD" Or strActivity = "LOAD")
							objSWField.FieldType = arrFieldProp(pctPic.Tag, constiValidType)
							objSWField.Lookup = Nothing
							objSWField.Changed = False
							objSWField.SetFocus = False
							objSWField.Visible = pctPic.Visible Or (arrFieldProp(pctPic.Tag, constcVisible) = "Y")
							objSWField.Container_Col_ID = arrFieldProp(pctPic.Tag, constcContainer_Col)
							objSWField.Container_Tab = arrFieldProp(pctPic.Tag, constcContainer_Tab)
							objSWField.ContainerChanged = False
							objSWField.Top = pctPic.Top
							objSWField.Left = pctPic.Left
							objSWField.Width = pctPic.Width
							objSWField.Height = pctPic.Height
							objSW.Fields.Add(objSWField, objSWField.Name)

						Case "L"
							dscplLabel = arrFieldProp(lngIdx, constcCControl)
							objSWField = New SWField
							objSWField.Index = lngIdx
							objSWField.Name = arrFieldProp(dscplLabel.Tag, constiColName)
							objSWField.Value = dscplLabel.Text
							objSWField.FieldType = arrFieldProp(dscplLabel.Tag, constiValidType)
							' Display labels are always reported as disabled, and the write-back
							' for "L" never sets Enabled, so this flag is for reading only.
							objSWField.Enabled = False
							objSWField.Lookup = Nothing
							objSWField.Changed = False
							objSWField.ColColor = dscplLabel.BackColor
							objSWField.BackColor = dscplLabel.BackColor
							objSWField.ForeColor = dscplLabel.ForeColor
							objSWField.SetFocus = False
							objSWField.Visible = dscplLabel.Visible Or (arrFieldProp(dscplLabel.Tag, constcVisible) = "Y")
							objSWField.Container_Col_ID = arrFieldProp(dscplLabel.Tag, constcContainer_Col)
							objSWField.Container_Tab = arrFieldProp(dscplLabel.Tag, constcContainer_Tab)
							objSWField.ContainerChanged = False
							objSWField.Top = dscplLabel.Top
							objSWField.Left = dscplLabel.Left
							objSWField.Width = dscplLabel.Width
							objSWField.Height = dscplLabel.Height
							objSWField.Font = dscplLabel.Font
							objSW.Fields.Add(objSWField, objSWField.Name)

						Case "U"
							' Code "U" holds either a Button, when Utility.NC of the ControlType
							' column gives 0, or a ToolStripItem. The menu form has no colours,
							' font or bounds, so only its text, Enabled and Visible take part.
							If Utility.NC(arrFieldProp(lngIdx, constcControlType)) = 0 Then
								cmdCmd = arrFieldProp(lngIdx, constcCControl)
								objSWField = New SWField
								objSWField.Index = lngIdx
								objSWField.Name = arrFieldProp(cmdCmd.Tag, constiColName)
								objSWField.Value = cmdCmd.Text
								' Codes U, O, H and Z use the shorter Enabled rule: the
								' LookupTable column must be "Y" and the Enabled column must be
								' true, with no check of FieldType or activity.
								objSWField.Enabled = (arrFieldProp(cmdCmd.Tag, constcLookupTable) = "Y" And arrFieldProp(cmdCmd.Tag, constcEnabled))
								objSWField.FieldType = arrFieldProp(cmdCmd.Tag, constiValidType)
								objSWField.Lookup = Nothing
								objSWField.Changed = False
								objSWField.ColColor = cmdCmd.BackColor
								objSWField.BackColor = cmdCmd.BackColor
								objSWField.SetFocus = False
								objSWField.Visible = cmdCmd.Visible Or (arrFieldProp(cmdCmd.Tag, constcVisible) = "Y")
								objSWField.Container_Col_ID = arrFieldProp(cmdCmd.Tag, constcContainer_Col)
								objSWField.Container_Tab = arrFieldProp(cmdCmd.Tag, constcContainer_Tab)
								objSWField.ContainerChanged = False
								objSWField.Top = cmdCmd.Top
								objSWField.Left = cmdCmd.Left
								objSWField.Width = cmdCmd.Width
								objSWField.Height = cmdCmd.Height
								objSWField.Font = cmdCmd.Font
								objSW.Fields.Add(objSWField, objSWField.Name)
							Else
								mnuMenu = arrFieldProp(lngIdx, constcCControl)
								objSWField = New SWField
								objSWField.Index = lngIdx
								objSWField.Name = arrFieldProp(mnuMenu.Tag, constiColName)
								objSWField.Value = mnuMenu.Text
								objSWField.Enabled = (arrFieldProp(mnuMenu.Tag, constcLookupTable) = "Y" And arrFieldProp(mnuMenu.Tag, constcEnabled))
								objSWField.FieldType = arrFieldProp(mnuMenu.Tag, constiValidType)
								objSWField.Lookup = Nothing
								objSWField.Changed = False
								objSWField.SetFocus = False
								objSWField.Visible = mnuMenu.Visible Or (arrFieldProp(mnuMenu.Tag, constcVisible) = "Y")
								objSW.Fields.Add(objSWField, objSWField.Name)
							End If

						Case "O"
							optRadio = arrFieldProp(lngIdx, constcCControl)
							objSWField = New SWField
							objSWField.Index = lngIdx
							objSWField.Name = arrFieldProp(optRadio.Tag, constiColName)
							objSWField.Value = optRadio.Checked
							objSWField.Enabled = (arrFieldProp(optRadio.Tag, constcLookupTable) = "Y" And arrFieldProp(optRadio.Tag, constcEnabled))
							objSWField.FieldType = arrFieldProp(optRadio.Tag, constiValidType)
							objSWField.Lookup = Nothing
							objSWField.Changed = False
							objSWField.ColColor = optRadio.BackColor
							objSWField.BackColor = optRadio.BackColor
							objSWField.SetFocus = False
							objSWField.Visible = optRadio.Visible Or (arrFieldProp(optRadio.Tag, constcVisible) = "Y")
							objSWField.Container_Col_ID = arrFieldProp(optRadio.Tag, constcContainer_Col)
							objSWField.Container_Tab = arrFieldProp(optRadio.Tag, constcContainer_Tab)
							objSWField.ContainerChanged = False
							objSWField.Top = optRadio.Top
							objSWField.Left = optRadio.Left
							objSWField.Width = optRadio.Width
							objSWField.Height = optRadio.Height
							objSWField.Font = optRadio.Font
							objSW.Fields.Add(objSWField, objSWField.Name)

						Case "H"
							chkCheck = arrFieldProp(lngIdx, constcCControl)
							objSWField = New SWField
							objSWField.Index = lngIdx
							objSWField.Name = arrFieldProp(chkCheck.Tag, constiColName)
							objSWField.Value = chkCheck.Checked
							objSWField.Enabled = (arrFieldProp(chkCheck.Tag, constcLookupTable) = "Y" And arrFieldProp(chkCheck.Tag, constcEnabled))
							objSWField.FieldType = arrFieldProp(chkCheck.Tag, constiValidType)
							objSWField.Lookup = Nothing
							objSWField.Changed = False
							objSWField.ColColor = chkCheck.BackColor
							objSWField.BackColor = chkCheck.BackColor
							objSWField.SetFocus = False
							objSWField.Visible = chkCheck.Visible Or (arrFieldProp(chkCheck.Tag, constcVisible) = "Y")
							objSWField.Container_Col_ID = arrFieldProp(chkCheck.Tag, constcContainer_Col)
							objSWField.Container_Tab = arrFieldProp(chkCheck.Tag, constcContainer_Tab)
							objSWField.ContainerChanged = False
							objSWField.Top = chkCheck.Top
							objSWField.Left = chkCheck.Left
							objSWField.Width = chkCheck.Width
							objSWField.Height = chkCheck.Height
							objSWField.Font = chkCheck.Font
							objSW.Fields.Add(objSWField, objSWField.Name)

						Case "Z"
							tmpUDF = arrFieldProp(lngIdx, constcCControl)
							objSWField = New SWField
							objSWField.Index = lngIdx
							objSWField.Name = arrFieldProp(tmpUDF.Tag, constiColName)
							objSWField.Value = tmpUDF.Text
							objSWField.Enabled = (arrFieldProp(tmpUDF.Tag, constcLookupTable) = "Y" And arrFieldProp(tmpUDF.Tag, constcEnabled))
							objSWField.FieldType = arrFieldProp(tmpUDF.Tag, constiValidType)
							objSWField.Lookup = Nothing
							objSWField.Changed = False
							objSWField.ColColor = tmpUDF.BackColor
							objSWField.BackColor = tmpUDF.BackColor
							objSWField.SetFocus = False
							objSWField.Visible = tmpUDF.Visible Or (arrFieldProp(tmpUDF.Tag, constcVisible) = "Y")
							objSWField.Container_Col_ID = arrFieldProp(tmpUDF.Tag, constcContainer_Col)
							objSWField.Container_Tab = arrFieldProp(tmpUDF.Tag, constcContainer_Tab)
							objSWField.ContainerChanged = False
							objSWField.Top = tmpUDF.Top
							objSWField.Left = tmpUDF.Left
							objSWField.Width = tmpUDF.Width
							objSWField.Height = tmpUDF.Height
							objSWField.Font = tmpUDF.Font
							objSW.Fields.Add(objSWField, objSWField.Name)

					End Select
				End If
			End If
		Next lngIdx

		' Each grid row in arrGridProp becomes one more field. Column 13 holds the DataGridView
		' and column 4 holds the name, trimmed so the name test in the write-back can match it.
		If Not IsNothing(arrGridProp) Then
			lngGridProp = UBound(arrGridProp)
			For lngIdx = 0 To lngGridProp
				grdGrid = arrGridProp(lngIdx, 13)
				objSWField = New SWField
				' Index here is the row in arrGridProp, not in arrFieldProp. That is why the
				' write-back handles grids by name first and jumps past the arrFieldProp lookup.
				objSWField.Index = lngIdx
				objSWField.Name = Trim(arrGridProp(lngIdx, 4))
				objSWField.Value = Nothing
				' Value is the selected row's Tag when IsSelectedData finds a selected row, and
				' Nothing otherwise.
				If IsSelectedData(grdGrid, gdrSelectedRow) Then
					objSWField.Value = gdrSelectedRow.Tag
				End If
				objSWField.Enabled = True
				objSWField.Lookup = Nothing
				objSWField.Changed = False
				objSWField.ColColor = grdGrid.BackColor
				objSWField.BackColor = grdGrid.BackColor
				objSWField.ForeColor = grdGrid.ForeColor
				' In these grid columns "Y" switches an action off, so each flag is a negation.
				' Add is enabled only when neither the add-edit column nor the edit-enabled column
				' is "Y". For example, an edit-enabled column of "Y" turns off add, delete, edit
				' and replicate together.
				objSWField.GridAddEnabled = arrGridProp(lngIdx, lngGridPropGridaddeditsetting) <> "Y" And arrGridProp(lngIdx, glngGridPropGridEditEnabled) <> "Y"
				objSWField.GridDeleteEnabled = arrGridProp(lngIdx, glngGridPropGriddeletesetting) <> "Y" And arrGridProp(lngIdx, glngGridPropGridEditEnabled) <> "Y"
				objSWField.GridEditEnabled = arrGridProp(lngIdx, glngGridPropGridEditEnabled) <> "Y"
				' Replicate needs all three columns to be other than "Y": replicate, add-edit and
				' edit-enabled.
				objSWField.GridReplicateEnabled = arrGridProp(lngIdx, glngGridPropGridreplicatesetting) <> "Y" And arrGridProp(lngIdx, glngGridPropGridaddeditsetting) <> "Y" And arrGridProp(lngIdx, glngGridPropGridEditEnabled) <> "Y"
				objSWField.GridPrintEnabled = arrGridProp(lngIdx, glngGridpropGridPrintEnabled) <> "Y"
				objSWField.SetFocus = False
				' Grid visibility comes only from the stored column, not from the control's
				' Visible, unlike the other fields.
				objSWField.Visible = arrGridProp(lngIdx, lngGridPropGridControlVisible) = "Y"
				objSWField.Top = grdGrid.Top
				objSWField.Left = grdGrid.Left
				objSWField.Width = grdGrid.Width
				objSWField.Height = grdGrid.Height
				objSWField.Font = grdGrid.Font


				objSW.Fields.Add(objSWField, objSWField.Name)

			Next lngIdx
		End If

		'Get the Main Tab
		objSWField = New SWField
		' MAINTAB is a named field with no arrFieldProp row behind it. The write-back finds it by
		' name after the Select Case. Its Value is the one-based page of tabReference.
		objSWField.Name = "MAINTAB"
		objSWField.Value = tabReference.SelectedIndex + 1
		objSWField.Enabled = False
		objSWField.Lookup = Nothing
		objSWField.Changed = False
		objSWField.ColColor = tabReference.BackColor
		objSWField.BackColor = tabReference.BackColor
		objSWField.SetFocus = False
		' The main tab's flag collections follow the create-once rule of the "T" fields, but they
		' are cached in m_colTabsEnabled and m_colTabsVisible. The write-back uses them to rewrite
		' captions.
		If IsNothing(m_colTabsEnabled) Then
			For lngIdx3 = 0 To tabReference.TabPages.Count - 1
				objTabEnabled = New clsBoolean
				objTabEnabled.Value = True
				objSWField.TabEnabled.Add(objTabEnabled)
			Next
			m_colTabsEnabled = objSWField.TabEnabled
		Else
			objSWField.TabEnabled = m_colTabsEnabled
		End If
		If IsNothing(m_colTabsVisible) Then
			For lngIdx3 = 0 To tabReference.TabPages.Count - 1
				objTabVisible = New clsBoolean
				objTabVisible.Value = True
				objSWField.TabVisible.Add(objTabVisible)
			Next
			m_colTabsVisible = objSWField.TabVisible
		Else
			objSWField.TabVisible = m_colTabsVisible
		End If
		objSWField.Visible = True
		objSWField.Font = tabReference.Font
		objSW.Fields.Add(objSWField, objSWField.Name)


		'Get the Details Message
		objSWField = New SWField
		' DETAILSTATUS exposes the status label. Here ColColor holds the label's ForeColor, and
		' the write-back puts ColColor back into ForeColor, so a handler changes the text colour
		' through ColColor.
		objSWField.Name = "DETAILSTATUS"
		objSWField.Value = lblDetailStatus.Text
		objSWField.Enabled = False
		objSWField.Lookup = Nothing
		objSWField.Changed = False
		objSWField.ColColor = lblDetailStatus.ForeColor
		objSWField.BackColor = lblDetailStatus.BackColor
		objSWField.SetFocus = False
		objSWField.Visible = True
		objSWField.Font = lblDetailStatus.Font
		objSW.Fields.Add(objSWField, objSWField.Name)

		' Validation passes by default. Only a ValidInput handler that sets this to False makes
		' the function return False and skips the follow-up ReCalc.
		blnForceValidInput = True
		Select Case intValidType

			' Only the branch matching intValidType runs, so each call raises exactly one
			' screen-wizard event, or two for validation, or none for a code that is not listed.
			Case SWEventType.LoadAfterInit
				RaiseEvent LoadAfterInit(lngTableNumber, objSW)

			Case SWEventType.FillUDFGrid
				RaiseEvent FillUDFGrid(lngTableNumber, strColumnName, objSW, r_arrdata)

			Case SWEventType.ButtonClick
				RaiseEvent ButtonClick(lngTableNumber, strColumnName, objSW)

			Case SWEventType.BeforeNew
				' BeforeNew and BeforeSubSet raise the same event; the final argument (False here,
				' True for the subset case) tells the handler which one fired.
				RaiseEvent BeforeNew(TableNumber, objSW, False)

			Case SWEventType.BeforeEdit
				' blnCheck is seeded True and whatever it holds after the event becomes the
				' result. A False result lets the caller see that the edit should not go ahead.
				blnCheck = True
				RaiseEvent BeforeEdit(TableNumber, objSW, blnCheck)
				ValidColFields = blnCheck

			Case SWEventType.BeforeSubSet
				RaiseEvent BeforeNew(TableNumber, objSW, True)

			Case SWEventType.JustAfterSave
				RaiseEvent JustAfterSave(TableNumber, objSW, strActivity)

			Case SWEventType.JustBeforeSave
				RaiseEvent JustBeforeSave(TableNumber, objSW, strActivity)

			Case SWEventType.JustBeforeLock
				' r_blnLock is passed straight through, so a value the handler returns in it
				' reaches the caller through the ByRef parameter.
				RaiseEvent JustBeforeLock(TableNumber, objSW, strActivity, r_blnLock)

			Case SWEventType.ReCalc
				' The second argument is True when no column is named, meaning a whole-form
				' recalc. After that recalc, unless bolOK2Exit is set, the lookups are reloaded
				' through SetRefLookups, except in ADD mode.
				RaiseEvent ReCalc(TableNumber, Len(strColumnName) = 0, strColumnName, objSW, strActivity)
				If Not bolOK2Exit Then
					If Len(strColumnName) = 0 And strActivity <> "ADD" Then
						'refresh whole form.
						SetRefLookups(objRefCommonDB, intDBType, TableNumber, arrFieldProp)
					End If
				End If

			Case SWEventType.SWGotFocus
				RaiseEvent SWGotFocus(TableNumber, strColumnName, objSW, strActivity)

			Case SWEventType.JustBeforeCancel
				RaiseEvent JustBeforeCancel(TableNumber, objSW, strActivity)

			Case SWEventType.UnLoad
				' UnLoad follows the BeforeEdit pattern: blnCheck is seeded True and its value
				' after the event is the result, so the caller sees the handler's answer.
				blnCheck = True
				RaiseEvent UnLoad(TableNumber, objSW, blnCheck)
				ValidColFields = blnCheck

			Case SWEventType.PreValidation, SWEventType.PostValidation
				' blnCheck is True for PreValidation and False for PostValidation. The same flag
				' is then passed to ReCalc, which runs only when validation still passes and
				' bolOK2Exit is not set.
				blnCheck = intValidType = SWEventType.PreValidation
				RaiseEvent ValidInput(TableNumber, blnCheck, strColumnName, objSW, blnForceValidInput, strActivity)
				ValidColFields = blnForceValidInput
				If blnForceValidInput And Not bolOK2Exit Then
					RaiseEvent ReCalc(TableNumber, blnCheck, strColumnName, objSW, strActivity)
				End If

			Case SWEventType.SpinChange
				RaiseEvent SpinChange(lngTableNumber, strColumnName, objSW, v_blnSpinUp)

			Case SWEventType.ExtraButtonClick
				' ExtraButtonClick is raised only when grdReference has a selected item, and the
				' item's Tag is passed with the current row id and type; with no selection,
				' nothing is raised.
				If IsSelected(grdReference, objLI, False) Then
					RaiseEvent ExtraButtonClick(lngTableNumber, strSysRowID, strSysRowIDType, objLI.Tag, objSW)
				End If

		End Select

		' A requested grid refresh happens at once only when no activity is running ("NOACT").
		' During any other activity it is deferred by setting RefreshGridAfterSave.
		If objSW.RefreshGrid Then
			If strActivity = "NOACT" Then
				'refresh the grid
				RefreshGrid()
			Else
				RefreshGridAfterSave = True
			End If
		End If

		'OK, get data back from the screen wizard and enable controls
		lngFieldProp = objSW.Fields.Count
		For lngIdx = 1 To lngFieldProp
			objSWField = objSW.Fields.Item(lngIdx)
			' Only entries a handler marked Changed are applied, and only when Index is zero or
			' more; untouched entries leave their controls and array columns as they were.
			If objSWField.Changed And (objSWField.Index >= 0) Then

				' Grid entries are matched by name against arrGridProp before the type switch.
				' Their Index is a grid row, so they must not reach the arrFieldProp lookup below.
				If Not IsNothing(arrGridProp) Then
					lngGridProp = UBound(arrGridProp)
					For lngLI = 0 To lngGridProp

						grdGrid = arrGridProp(lngLI, 13)

						If arrGridProp(lngLI, lngGridPropGridName) = objSWField.Name Then
							grdGrid.Enabled = objSWField.Enabled
							' BackColor is set from ColColor and then from BackColor, so BackColor
							' decides the final colour. The same pair of assignments appears in
							' most branches below.
							grdGrid.BackColor = objSWField.ColColor
							grdGrid.BackColor = objSWField.BackColor
							grdGrid.ForeColor = objSWField.ForeColor
							grdGrid.Font = objSWField.Font
							grdGrid.Top = objSWField.Top
							grdGrid.Left = objSWField.Left
							grdGrid.Width = objSWField.Width
							grdGrid.Height = objSWField.Height
							' The returned flags are stored negated, with "N" for enabled and "Y"
							' for disabled, to keep the convention used when the snapshot was
							' built.
							arrGridProp(lngLI, lngGridPropGridAddEnabled) = IIf(objSWField.GridAddEnabled, "N", "Y")
							arrGridProp(lngLI, lngGridPropGridDeleteEnabled) = IIf(objSWField.GridDeleteEnabled, "N", "Y")
							arrGridProp(lngLI, lngGridPropGridEditEnabled) = IIf(objSWField.GridEditEnabled, "N", "Y")
							arrGridProp(lngLI, lngGridPropGridReplicateEnabled) = IIf(objSWField.GridReplicateEnabled, "N", "Y")
							arrGridProp(lngLI, glngGridpropGridPrintEnabled) = IIf(objSWField.GridPrintEnabled, "N", "Y")

							'Add buttons
							arrGridProp(lngLI, lngGridPropAddButton).Enabled = arrGridProp(lngLI, lngGridPropGridaddeditsetting) <> "Y" And arrGridProp(lngLI, lngGridPropGridEditEnabled) <> "Y"
							arrGridProp(lngLI, lngGridPropDeleteButton).Enabled = arrGridProp(lngLI, lngGridPropGriddeletesetting) <> "Y" And arrGridProp(lngLI, lngGridPropGridEditEnabled) <> "Y"
							arrGridProp(lngLI, lngGridPropEditButton).Enabled = arrGridProp(lngLI, lngGridPropGridEditEnabled) <> "Y"
							arrGridProp(lngLI, lngGridPropReplicateButton).Enabled = arrGridProp(lngLI, lngGridPropGridreplicatesetting) <> "Y" And arrGridProp(lngLI, lngGridPropGridaddeditsetting) <> "Y" And arrGridProp(lngLI, lngGridPropGridEditEnabled) <> "Y"
							arrGridProp(lngLI, lngGridPropPrintButton).Enabled = arrGridProp(lngLI, glngGridpropGridPrintEnabled) <> "Y"
							arrGridProp(lngLI, lngGridPropGridControlVisible) = IIf(objSWField.Visible, "Y", "N")
							grdGrid.Visible = objSWField.Visible
							'Add Buttons
							arrGridProp(lngLI, lngGridPropAddButton).Visible = arrGridProp(lngLI, lngGridPropGridaddeditsetting) <> "Y" And arrGridProp(lngLI, lngGridPropGridEditEnabled) <> "Y" And objSWField.Visible
							arrGridProp(lngLI, lngGridPropDeleteButton).Visible = arrGridProp(lngLI, lngGridPropGriddeletesetting) <> "Y" And arrGridProp(lngLI, lngGridPropGridEditEnabled) <> "Y" And objSWField.Visible
							arrGridProp(lngLI, lngGridPropEditButton).Visible = arrGridProp(lngLI, lngGridPropGridEditEnabled) <> "Y" And objSWField.Visible
							arrGridProp(lngLI, lngGridPropReplicateButton).Visible = arrGridProp(lngLI, lngGridPropGridreplicatesetting) <> "Y" And arrGridProp(lngLI, lngGridPropGridaddeditsetting) <> "Y" And arrGridProp(lngLI, lngGridPropGridEditEnabled) <> "Y" And objSWField.Visible
							arrGridProp(lngLI, lngGridPropPrintButton).Visible = arrGridProp(lngLI, glngGridpropGridPrintEnabled) <> "Y" And arrGridProp(lngLI, lngGridPropGridEditEnabled) <> "Y" And objSWField.Visible

							' The grid is reloaded using the handler's GridSQLWhere for this grid
							' row. GoTo then skips the field-type switch, which would otherwise
							' read arrFieldProp with a grid index.
							ScatterUDFGrid(lngLI, objSWField.GridSQLWhere, -1, 0)

							grdGrid.Refresh()
							GoTo NextField
						End If
					Next lngLI
				End If

				' For ordinary fields Index is the arrFieldProp row recorded in the snapshot, and
				' the type code in that row picks the control class again.
				Select Case arrFieldProp(objSWField.Index, constcType)
					Case "F"
						ctlControl = arrFieldProp(objSWField.Index, constcCControl)
						ctlControl.Enabled = objSWField.Enabled
						' The Enabled and Visible columns are updated together with the control,
						' so the next snapshot and other code reading arrFieldProp see the
						' handler's choice.
						arrFieldProp(ctlControl.Tag, constcEnabled) = objSWField.Enabled
						ctlControl.BackColor = objSWField.ColColor
						ctlControl.BackColor = objSWField.BackColor
						arrFieldProp(ctlControl.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
						ctlControl.Visible = objSWField.Visible
						' For "F" controls the handler's Label becomes the control's Text,
						' matching how the snapshot filled Label from ctlControl.Text.
						ctlControl.Text = objSWField.Label
						ctlControl.Font = objSWField.Font
						ctlControl.Top = objSWField.Top
						ctlControl.Left = objSWField.Left
						ctlControl.Width = objSWField.Width
						ctlControl.Height = objSWField.Height
						arrFieldProp(ctlControl.Tag, constcContainer_Col) = objSWField.Container_Col_ID
						arrFieldProp(ctlControl.Tag, constcContainer_Tab) = objSWField.Container_Tab

					Case "T"
						tabCtl = arrFieldProp(objSWField.Index, constcCControl)
						tabCtl.Enabled = objSWField.Enabled
						arrFieldProp(tabCtl.Tag, constcEnabled) = objSWField.Enabled
						tabCtl.BackColor = objSWField.ColColor
						tabCtl.BackColor = objSWField.BackColor
						arrFieldProp(tabCtl.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
						tabCtl.Visible = objSWField.Visible
						tabCtl.Font = objSWField.Font
						'Replace the Tab Captions (if necessary)
						For lngIdx3 = 0 To tabCtl.TabPages.Count - 1
							tbpTab = tabCtl.TabPages.Item(lngIdx3)
							' TabCaption is one-based, so page lngIdx3 takes caption lngIdx3 + 1.
							' Every page is rewritten, even if its caption is unchanged.
							tbpTab.Text = objSWField.TabCaption(lngIdx3 + 1).Value
						Next
						' The flag collections are stored back in the row so the next snapshot
						' reuses them.
						arrFieldProp(tabCtl.Tag, constcTabEnabledCollection) = objSWField.TabEnabled
						arrFieldProp(tabCtl.Tag, constcTabVisibleCollection) = objSWField.TabVisible
						' The tab is selected only when the returned one-based value is no larger
						' than the page count. For example, 3 on a four-page control selects index
						' 2, while 5 is ignored.
						If objSWField.Value <= tabCtl.TabPages.Count Then
							tabCtl.SelectedIndex = objSWField.Value - 1
						End If
						tabCtl.Top = objSWField.Top
						tabCtl.Left = objSWField.Left
						tabCtl.Width = objSWField.Width
						tabCtl.Height = objSWField.Height
						arrFieldProp(tabCtl.Tag, constcContainer_Col) = objSWField.Container_Col_ID
						arrFieldProp(tabCtl.Tag, constcContainer_Tab) = objSWField.Container_Tab

					Case "C"
						If arrFieldProp(objSWField.Index, constcZombie) = "Y" Then
							lkpLookup = arrFieldProp(objSWField.Index, constcCControl)
							' With no activity running, a value changed by a handler first goes
							' through RefreshControls. If that returns False, the reference is
							' cancelled and the function returns at once, so later fields are not
							' written back.
							If (strActivity = "NOACT") And lkpLookup.Value <> objSWField.Value Then
								If Not RefreshControls() Then
									Call CancelReference(True)
									Return ValidColFields
								End If
							End If
							aryNewDefs = objSWField.Lookup
							lngDefs = UBound(aryNewDefs)
							' For each cut-down definition whose column 1 a handler filled, every
							' lookup definition with the same column 0 text gets that value in its
							' column 7. For example, if column 1 becomes 5 and the matching row's
							' column 7 is Nothing or 4, that row changes and the lookup is
							' refreshed; if it is already 5, no refresh happens.
							For lngIdx2 = 0 To lngDefs
								If Not IsNothing(aryNewDefs(lngIdx2, 1)) Then
									aryDefs = lkpLookup.arrDefinitions
									blnChanged = False
									lngCounter = UBound(aryDefs)
									For lngIdx3 = 0 To lngCounter
										If aryNewDefs(lngIdx2, 0) = aryDefs(lngIdx3, 0) Then
											' A missing column 7 counts as a change, so the first
											' value a handler supplies always causes a refresh.
											If (IsNothing(aryDefs(lngIdx3, 7))) Or (aryDefs(lngIdx3, 7) <> aryNewDefs(lngIdx2, 1)) Then
												blnChanged = True
											End If
											aryDefs(lngIdx3, 7) = aryNewDefs(lngIdx2, 1)
										End If
									Next lngIdx3
									If blnChanged Then
										lkpLookup.arrDefinitions = aryDefs
										strTempActivity = strActivity
										' strActivity is set to "LOAD" only for the duration of
										' the refresh and restored from strTempActivity right
										' after. Code that reads it during the refresh sees a load
										' rather than the user's activity, and ADD or LOAD also
										' satisfy the "A"-type enable rule.
										strActivity = "LOAD"
										lkpLookup.Refresh()
										strActivity = strTempActivity
									End If
								End If
							Next
							' Combo data is applied only when the handler supplied an array;
							' Nothing or any value that is not an array is ignored.
							If Not IsNothing(objSWField.ComboData) Then
								If IsArray(objSWField.ComboData) Then
									lkpLookup.ComboData = objSWField.ComboData
									strTempActivity = strActivity
									strActivity = "LOAD"
									lkpLookup.Refresh()
									strActivity = strTempActivity
								End If
							End If
							'Set the value
							strTempActivity = strActivity
							' The lookup's value is set under the same temporary "LOAD" activity
							' and restored at once.
							strActivity = "LOAD"
							lkpLookup.Value = objSWField.Value
							strActivity = strTempActivity
							lkpLookup.Enabled = objSWField.Enabled
							arrFieldProp(lkpLookup.Tag, constcEnabled) = objSWField.Enabled
							lkpLookup.ForeColor = objSWField.ForeColor
							lkpLookup.BackColor = objSWField.ColColor
							lkpLookup.BackColor = objSWField.BackColor
							arrFieldProp(lkpLookup.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
							lkpLookup.Visible = objSWField.Visible
							' ReSetLabel receives the control's Tag as its row number, along with
							' the handler's visibility and caption, for the label tied to this
							' control.
							Call ReSetLabel(CInt(lkpLookup.Tag), objSWField.Visible, objSWField.Label)
							lkpLookup.Font = objSWField.Font
							lkpLookup.Top = objSWField.Top
							lkpLookup.Left = objSWField.Left
							lkpLookup.Width = objSWField.Width
							lkpLookup.Height = objSWField.Height
							arrFieldProp(lkpLookup.Tag, constcContainer_Col) = objSWField.Container_Col_ID
							arrFieldProp(lkpLookup.Tag, constcContainer_Tab) = objSWField.Container_Tab
							' The lookup is reloaded only when the handler changed the where
							' clause, so an unchanged clause costs no refresh.
							If lkpLookup.DefWhereClause <> objSWField.DefWhereClause Then
								lkpLookup.DefWhereClause = objSWField.DefWhereClause
								'Set the combo box so it'll only show from the correct table with the correct where clause.
								strTempActivity = strActivity
								strActivity = "LOAD"
								lkpLookup.Refresh()
								strActivity = strTempActivity
							End If
							' RefFieldsCheck runs with the column name, valid type and the
							' lookup's value after it was set, not the raw value the handler
							' returned.
							Call RefFieldsCheck(arrFieldProp(lkpLookup.Tag, constiColName), _
																arrFieldProp(lkpLookup.Tag, constiValidType), _
																lkpLookup.Value)
							' A focus request is honoured only when the control ended up both
							' enabled and visible.
							If objSWField.SetFocus Then
								If lkpLookup.Enabled And lkpLookup.Visible Then
									lkpLookup.Focus()
								End If
							End If
						Else
							tmpUDF = arrFieldProp(objSWField.Index, constcCControl)
							' The text box comparison uses Utility.CC on the returned value before
							' comparing it with the current Text.
							If (strActivity = "NOACT") And tmpUDF.Text <> Utility.CC(objSWField.Value) Then
								If Not RefreshControls() Then
									Call CancelReference(True)
									Return ValidColFields
								End If
							End If
							tmpUDF.Text = objSWField.Value
							tmpUDF.Enabled = objSWField.Enabled
							arrFieldProp(tmpUDF.Tag, constcEnabled) = objSWField.Enabled
							tmpUDF.BackColor = objSWField.ColColor
							tmpUDF.BackColor = objSWField.BackColor
							tmpUDF.ForeColor = objSWField.ForeColor
							tmpUDF.PasswordChar = objSWField.PasswordChar
							arrFieldProp(tmpUDF.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
							tmpUDF.Visible = objSWField.Visible
							Call ReSetLabel(CInt(tmpUDF.Tag), objSWField.Visible, objSWField.Label)
							tmpUDF.Font = objSWField.Font
							tmpUDF.Top = objSWField.Top
							tmpUDF.Left = objSWField.Left
							tmpUDF.Width = objSWField.Width
							tmpUDF.Height = objSWField.Height
							arrFieldProp(tmpUDF.Tag, constcContainer_Col) = objSWField.Container_Col_ID
							arrFieldProp(tmpUDF.Tag, constcContainer_Tab) = objSWField.Container_Tab
							' A non-empty Value2Insert is placed at the caret position captured in
							' the snapshot, and the control takes focus even if SetFocus was not
							' requested.
							If Len(objSWField.Value2Insert) > 0 Then
								tmpUDF.SelStart = objSWField.CursorPosition
								tmpUDF.SelText = objSWField.Value2Insert
								tmpUDF.Focus()
							End If
							If objSWField.SetFocus Then
								If tmpUDF.Enabled And tmpUDF.Visible Then
									tmpUDF.Focus()
								End If
							End If
						End If

					Case "D"
						dtpDate = arrFieldProp(objSWField.Index, constcCControl)
						If (strActivity = "NOACT") And dtpDate.Value <> objSWField.Value Then
							If Not RefreshControls() Then
								Call CancelReference(True)
								Return ValidColFields
							End If
						End If
						dtpDate.Value = objSWField.Value
						dtpDate.Enabled = objSWField.Enabled
						arrFieldProp(dtpDate.Tag, constcEnabled) = objSWField.Enabled
						dtpDate.BackColor = objSWField.ColColor
						dtpDate.BackColor = objSWField.BackColor
						dtpDate.ForeColor = objSWField.ForeColor
						arrFieldProp(dtpDate.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
						dtpDate.Visible = objSWField.Visible
						Call ReSetLabel(CInt(dtpDate.Tag), objSWField.Visible, objSWField.Label)
						dtpDate.Font = objSWField.Font
						dtpDate.Top = objSWField.Top
						dtpDate.Left = objSWField.Left
						dtpDate.Width = objSWField.Width
						dtpDate.Height = objSWField.Height
						arrFieldProp(dtpDate.Tag, constcContainer_Col) = objSWField.Container_Col_ID
						arrFieldProp(dtpDate.Tag, constcContainer_Tab) = objSWField.Container_Tab
						If objSWField.SetFocus Then
							If dtpDate.Enabled And dtpDate.Visible Then
								dtpDate.Focus()
							End If
						End If

					Case "N", "S", "A"
						If arrFieldProp(objSWField.Index, constcZombie) = "Y" Then
							lkpLookup = arrFieldProp(objSWField.Index, constcCControl)
							If (strActivity = "NOACT") AndAlso lkpLookup.Value <> objSWField.Value Then
								If Not RefreshControls() Then
									Call CancelReference(True)
									Return ValidColFields
								End If
							End If
							aryNewDefs = objSWField.Lookup
							lngDefs = UBound(aryNewDefs)
							For lngIdx2 = 0 To lngDefs
								If Not IsNothing(aryNewDefs(lngIdx2, 1)) Then
									aryDefs = lkpLookup.arrDefinitions
									blnChanged = False
									lngCounter = UBound(aryDefs)
									For lngIdx3 = 0 To lngCounter
										If aryNewDefs(lngIdx2, 0) = aryDefs(lngIdx3, 0) Then
											If (IsNothing(aryDefs(lngIdx3, 7))) Or (aryDefs(lngIdx3, 7) <> aryNewDefs(lngIdx2, 1)) Then
												blnChanged = True
											End If
											aryDefs(lngIdx3, 7) = aryNewDefs(lngIdx2, 1)
										End If
									Next lngIdx3
									If blnChanged Then
										lkpLookup.arrDefinitions = aryDefs
										strTempActivity = strActivity
										strActivity = "LOAD"
										lkpLookup.Refresh()
										strActivity = strTempActivity
									End If
								End If
							Next
							If Not IsNothing(objSWField.ComboData) Then
								If IsArray(objSWField.ComboData) Then
									lkpLookup.ComboData = objSWField.ComboData
									strTempActivity = strActivity
									strActivity = "LOAD"
									lkpLookup.Refresh()
									strActivity = strTempActivity
								End If
							End If
							'Set the value
							lkpLookup.Value = objSWField.Value
							lkpLookup.Enabled = objSWField.Enabled
							arrFieldProp(lkpLookup.Tag, constcEnabled) = objSWField.Enabled
							lkpLookup.ForeColor = objSWField.ForeColor
							lkpLookup.BackColor = objSWField.ColColor
							lkpLookup.BackColor = objSWField.BackColor
							arrFieldProp(lkpLookup.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
							lkpLookup.Visible = objSWField.Visible
							Call ReSetLabel(CInt(lkpLookup.Tag), objSWField.Visible, objSWField.Label)
							lkpLookup.Font = objSWField.Font
							lkpLookup.Top = objSWField.Top
							lkpLookup.Left = objSWField.Left
							lkpLookup.Width = objSWField.Width
							lkpLookup.Height = objSWField.Height
							arrFieldProp(lkpLookup.Tag, constcContainer_Col) = objSWField.Container_Col_ID
							arrFieldProp(lkpLookup.Tag, constcContainer_Tab) = objSWField.Container_Tab
							If lkpLookup.DefWhereClause <> objSWField.DefWhereClause Then
								lkpLookup.DefWhereClause = objSWField.DefWhereClause
								'Set the combo box so it'll only show from the correct table with the correct where clause.
								strTempActivity = strActivity
								strActivity = "LOAD"
								lkpLookup.Refresh()
								strActivity = strTempActivity
							End If
							Call RefFieldsCheck(arrFieldProp(lkpLookup.Tag, constiColName), _
																	arrFieldProp(lkpLookup.Tag, constiValidType), _
																	lkpLookup.Value)
							If objSWField.SetFocus Then
								If lkpLookup.Enabled And lkpLookup.Visible Then
									lkpLookup.Focus()
								End If
							End If
						Else
							dsplDouble = arrFieldProp(objSWField.Index, constcCControl)
							' The double box's Value is compared with Val of the returned value,
							' so numeric text such as "12.5" equals 12.5 and does not force
							' RefreshControls.
							If (strActivity = "NOACT") And dsplDouble.Value <> Val(objSWField.Value) Then
								If Not RefreshControls() Then
									Call CancelReference(True)
									Return ValidColFields
								End If
							End If
							dsplDouble.Value = objSWField.Value
							dsplDouble.Enabled = objSWField.Enabled
							arrFieldProp(dsplDouble.Tag, constcEnabled) = objSWField.Enabled
							dsplDouble.BackColor = objSWField.ColColor
							dsplDouble.BackColor = objSWField.BackColor
							dsplDouble.ForeColor = objSWField.ForeColor
							arrFieldProp(dsplDouble.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
							dsplDouble.Visible = objSWField.Visible
							Call ReSetLabel(CInt(dsplDouble.Tag), objSWField.Visible, objSWField.Label)
							dsplDouble.Font = objSWField.Font
							dsplDouble.Top = objSWField.Top
							dsplDouble.Left = objSWField.Left
							dsplDouble.Width = objSWField.Width
							dsplDouble.Height = objSWField.Height
							arrFieldProp(dsplDouble.Tag, constcContainer_Col) = objSWField.Container_Col_ID
							arrFieldProp(dsplDouble.Tag, constcContainer_Tab) = objSWField.Container_Tab
							Call RefFieldsCheck(arrFieldProp(dsplDouble.Tag, constiColName), _
																	arrFieldProp(dsplDouble.Tag, constiValidType), _
																	dsplDouble.Value)
							If objSWField.SetFocus Then
								If dsplDouble.Enabled And dsplDouble.Visible Then
									dsplDouble.Focus()
								End If
							End If
						End If

					Case "B"
						chkCheck = arrFieldProp(objSWField.Index, constcCControl)
						If arrFieldProp(chkCheck.Tag, constiReturnBoolean) = "Y" Then   ' "Returns Boolean" 2 radios, 1 yes/no field
							' In Boolean mode the returned value is compared and applied as a
							' Boolean; otherwise only the string "Y" checks the box, and any other
							' value clears it.
							If (strActivity = "NOACT") And chkCheck.Checked <> objSWField.Value Then
								If Not RefreshControls() Then
									Call CancelReference(True)
									Return ValidColFields
								End If
							End If
							chkCheck.Checked = CBool(objSWField.Value)
						Else
							If (strActivity = "NOACT") And chkCheck.Checked <> (objSWField.Value = "Y") Then
								If Not RefreshControls() Then
									Call CancelReference(True)
									Return ValidColFields
								End If
							End If
							chkCheck.Checked = objSWField.Value = "Y"
						End If

						chkCheck.Enabled = objSWField.Enabled
						arrFieldProp(chkCheck.Tag, constcEnabled) = objSWField.Enabled
						chkCheck.BackColor = objSWField.ColColor
						chkCheck.BackColor = objSWField.BackColor
						chkCheck.ForeColor = objSWField.ForeColor
						arrFieldProp(chkCheck.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
						chkCheck.Visible = objSWField.Visible
						chkCheck.Text = objSWField.Label
						chkCheck.Font = objSWField.Font
						chkCheck.Top = objSWField.Top
						chkCheck.Left = objSWField.Left
						chkCheck.Width = objSWField.Width
						chkCheck.Height = objSWField.Height
						arrFieldProp(chkCheck.Tag, constcContainer_Col) = objSWField.Container_Col_ID
						arrFieldProp(chkCheck.Tag, constcContainer_Tab) = objSWField.Container_Tab
						If objSWField.SetFocus Then
							If chkCheck.Enabled And chkCheck.Visible Then
								chkCheck.Focus()
							End If
						End If

					Case "M"
						tmpUDFCheck = arrFieldProp(objSWField.Index, constcCControl)
						If (strActivity = "NOACT") And (tmpUDFCheck.Text <> objSWField.Value Or Len(objSWField.Value2Insert) > 0) Then
							If Not RefreshControls() Then
								Call CancelReference(True)
								Return ValidColFields
							End If
						End If
						tmpUDFCheck.Text = objSWField.Value
						' Memo fields use Locked rather than Enabled, so a disabled memo still
						' shows its text but cannot be edited.
						tmpUDFCheck.Locked = Not objSWField.Enabled
						arrFieldProp(tmpUDFCheck.Tag, constcEnabled) = objSWField.Enabled
						tmpUDFCheck.BackColor = objSWField.ColColor
						tmpUDFCheck.BackColor = objSWField.BackColor
						arrFieldProp(tmpUDFCheck.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
						tmpUDFCheck.Visible = objSWField.Visible
						Call ReSetLabel(CInt(tmpUDFCheck.Tag), objSWField.Visible, objSWField.Label)
						tmpUDFCheck.Font = objSWField.Font
						tmpUDFCheck.Top = objSWField.Top
						tmpUDFCheck.Left = objSWField.Left
						tmpUDFCheck.Width = objSWField.Width
						tmpUDFCheck.Height = objSWField.Height
						arrFieldProp(tmpUDFCheck.Tag, constcContainer_Col) = objSWField.Container_Col_ID
						arrFieldProp(tmpUDFCheck.Tag, constcContainer_Tab) = objSWField.Container_Tab
						' As with the text box, inserted text goes in at the captured caret
						' position. A non-empty Value2Insert also forces RefreshControls in the
						' NOACT check above.
						If Len(objSWField.Value2Insert) > 0 Then
							tmpUDFCheck.SelStart = objSWField.CursorPosition
							tmpUDFCheck.SelText = objSWField.Value2Insert
							tmpUDFCheck.Focus()
						End If
						If objSWField.SetFocus Then
							If tmpUDFCheck.Enabled And tmpUDFCheck.Visible Then
								tmpUDFCheck.Focus()
							End If
						End If

					Case "P"
						pctPic = arrFieldProp(objSWField.Index, constcCControl)
						pctPic.Enabled = objSWField.Enabled
						arrFieldProp(pctPic.Tag, constcEnabled) = objSWField.Enabled
						pctPic.Visible = objSWField.Visible
						arrFieldProp(pctPic.Tag, constcContainer_Col) = objSWField.Container_Col_ID
						arrFieldProp(pctPic.Tag, constcContainer_Tab) = objSWField.Container_Tab

					Case "L"
						dscplLabel = arrFieldProp(objSWField.Index, constcCControl)
						' Numeric values are right-aligned and others left-aligned. For example,
						' "12.5" gives MiddleRight and "abc" gives MiddleLeft.
						If IsNumeric(objSWField.Value) Then
							dscplLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
						Else
							dscplLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
						End If
						dscplLabel.Text = objSWField.Value
						dscplLabel.BackColor = objSWField.BackColor
						dscplLabel.ForeColor = objSWField.ForeColor
						arrFieldProp(dscplLabel.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
						dscplLabel.Visible = objSWField.Visible
						dscplLabel.Font = objSWField.Font
						dscplLabel.Top = objSWField.Top
						dscplLabel.Left = objSWField.Left
						dscplLabel.Width = objSWField.Width
						dscplLabel.Height = objSWField.Height
						arrFieldProp(dscplLabel.Tag, constcContainer_Col) = objSWField.Container_Col_ID
						arrFieldProp(dscplLabel.Tag, constcContainer_Tab) = objSWField.Container_Tab

					Case "U"
						If Utility.NC(arrFieldProp(objSWField.Index, constcControlType)) = 0 Then 'command button
							cmdCmd = arrFieldProp(objSWField.Index, constcCControl)
							cmdCmd.Enabled = objSWField.Enabled
							arrFieldProp(cmdCmd.Tag, constcEnabled) = objSWField.Enabled
							cmdCmd.BackColor = objSWField.ColColor
							cmdCmd.BackColor = objSWField.BackColor
							arrFieldProp(cmdCmd.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
							cmdCmd.Visible = objSWField.Visible
							cmdCmd.Text = objSWField.Value
							cmdCmd.Font = objSWField.Font
							cmdCmd.Top = objSWField.Top
							cmdCmd.Left = objSWField.Left
							cmdCmd.Width = objSWField.Width
							cmdCmd.Height = objSWField.Height
							arrFieldProp(cmdCmd.Tag, constcContainer_Col) = objSWField.Container_Col_ID
							arrFieldProp(cmdCmd.Tag, constcContainer_Tab) = objSWField.Container_Tab
						Else ' context menu
							' Menu items only take Enabled, Visible and Text; colours, font and
							' bounds are not applied to a ToolStripItem.
							mnuMenu = arrFieldProp(objSWField.Index, constcCControl)
							mnuMenu.Enabled = objSWField.Enabled
							arrFieldProp(mnuMenu.Tag, constcEnabled) = objSWField.Enabled
							arrFieldProp(mnuMenu.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
							mnuMenu.Visible = objSWField.Visible
							mnuMenu.Text = objSWField.Value
							'Also take care of the label
							mnuMenu = arrFieldProp(objSWField.Index, constcLabel)
							If Not IsNothing(mnuMenu) Then
								mnuMenu.Visible = objSWField.Visible
							End If
						End If

					Case "O"
						optRadio = arrFieldProp(objSWField.Index, constcCControl)
						optRadio.Enabled = objSWField.Enabled
						arrFieldProp(optRadio.Tag, constcEnabled) = objSWField.Enabled
						optRadio.BackColor = objSWField.ColColor
						optRadio.BackColor = objSWField.BackColor
						arrFieldProp(optRadio.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
						optRadio.Visible = objSWField.Visible
						' The returned value is converted on assignment, so a handler should leave
						' it as the Boolean it was given.
						optRadio.Checked = objSWField.Value
						optRadio.Font = objSWField.Font
						optRadio.Top = objSWField.Top
						optRadio.Left = objSWField.Left
						optRadio.Width = objSWField.Width
						optRadio.Height = objSWField.Height
						arrFieldProp(optRadio.Tag, constcContainer_Col) = objSWField.Container_Col_ID
						arrFieldProp(optRadio.Tag, constcContainer_Tab) = objSWField.Container_Tab

					Case "H"    'a checkbox on a grid
						chkCheck = arrFieldProp(objSWField.Index, constcCControl)
						chkCheck.Enabled = objSWField.Enabled
						arrFieldProp(chkCheck.Tag, constcEnabled) = objSWField.Enabled
						chkCheck.BackColor = objSWField.ColColor
						chkCheck.BackColor = objSWField.BackColor
						arrFieldProp(chkCheck.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
						chkCheck.Visible = objSWField.Visible
						chkCheck.Checked = objSWField.Value
						chkCheck.Font = objSWField.Font
						chkCheck.Top = objSWField.Top
						chkCheck.Left = objSWField.Left
						chkCheck.Width = objSWField.Width
						chkCheck.Height = objSWField.Height
						arrFieldProp(chkCheck.Tag, constcContainer_Col) = objSWField.Container_Col_ID
						arrFieldProp(chkCheck.Tag, constcContainer_Tab) = objSWField.Container_Tab

					Case "Z"    'a textbox UDF
						tmpUDF = arrFieldProp(objSWField.Index, constcCControl)
						tmpUDF.Enabled = objSWField.Enabled
						arrFieldProp(tmpUDF.Tag, constcEnabled) = objSWField.Enabled
						tmpUDF.BackColor = objSWField.ColColor
						tmpUDF.BackColor = objSWField.BackColor
						arrFieldProp(tmpUDF.Tag, constcVisible) = IIf(objSWField.Visible, "Y", "N")
						tmpUDF.Visible = objSWField.Visible
						tmpUDF.Text = objSWField.Value
						tmpUDF.Font = objSWField.Font
						tmpUDF.Top = objSWField.Top
						tmpUDF.Left = objSWField.Left
						tmpUDF.Width = objSWField.Width
						tmpUDF.Height = objSWField.Height
						arrFieldProp(tmpUDF.Tag, constcContainer_Col) = objSWField.Container_Col_ID
						arrFieldProp(tmpUDF.Tag, constcContainer_Tab) = objSWField.Container_Tab
						' The text box's Alignment is 1 when the value is numeric and 0 otherwise,
						' mirroring the label rule above.
						tmpUDF.Alignment = IIf(IsNumeric(objSWField.Value), 1, 0)

				End Select
				' MAINTAB is handled by name after the type switch. Its Value is one-based, so 1
				' selects the first page.
				If objSWField.Name = "MAINTAB" Then
					tabReference.SelectedIndex = objSWField.Value - 1
					tabReference.BackColor = objSWField.ColColor
					tabReference.BackColor = objSWField.BackColor
					tabReference.Font = objSWField.Font
					'Replace the Tab Captions (if necessary)
					For lngIdx3 = 0 To tabReference.TabPages.Count - 1
						tbpTab = tabReference.TabPages.Item(lngIdx3)
						' A page whose enabled or visible flag is False gets the caption "xxx".
						' Captions of pages whose flags are True are not restored here.
						If Not objSWField.TabEnabled.Item(lngIdx3 + 1).Value Then
							tbpTab.Text = "xxx"
						End If
						If Not objSWField.TabVisible.Item(lngIdx3 + 1).Value Then
							tbpTab.Text = "xxx"
						End If
					Next
					' The flag collections are cached so the next snapshot hands the same objects
					' back to handlers.
					m_colTabsEnabled = objSWField.TabEnabled
					m_colTabsVisible = objSWField.TabVisible

				End If
				If objSWField.Name = "DETAILSTATUS" Then
					' Ampersands are doubled so the label shows them literally instead of as a
					' mnemonic marker. For example, "A & B" becomes "A && B".
					lblDetailStatus.Text = Replace(objSWField.Value, "&", "&&")
					lblDetailStatus.ForeColor = objSWField.ColColor
					lblDetailStatus.BackColor = objSWField.BackColor
					lblDetailStatus.Font = objSWField.Font
				End If
			End If
' Target of the GoTo after a grid entry is applied, so grid entries skip the field-type switch and
' the MAINTAB and DETAILSTATUS checks.
NextField:
		Next lngIdx

		' If a handler switched ViewOnly, the new mode is stored and UpdateControls(False) runs
		' once, after all fields have been written back.
		If ViewOnly <> objSW.ViewOnly Then
			bolViewOnly = objSW.ViewOnly
			UpdateControls(False)
		End If
	End Function
#End Region

End Class
