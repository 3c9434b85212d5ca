' Replaces or merges a value in the field being edited on the selected reference row, inside one
' transaction that also covers every table bound to that field. ReplaceMerge reads the current
' value and format from the field's edit control and shows frmReplaceMerge to get the new value.
' It raises a before-event that can cancel, then calls ReplaceMergeDoIt to repoint bound columns
' in other tables. After that it runs its own UPDATE (replace) or DELETE (merge), then commits or
' rolls back.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class ctlReference
	Inherits UserControl

	'set to a common db layer connected to the current access database
	'set to a common db layer connected to the database where this table is stored
	'may be same DB as that referenced by the SWCommonDB. added V2.2.27 this also solves
	'the problem that we previously didn't have a common db open to the reference database
	'if doing a meta update)

	Private Sub ReplaceMerge(ByVal v_intType As Integer)
		Dim intI As Integer
		Dim intUBound As Integer
		Dim varOldValue As Object = ""
		Dim intCaseStyle As Integer
		Dim intMaxLength As Integer
		Dim intDecDigits As Integer
		Dim intIntDigits As Integer
		Dim strSQL As String = ""
		Dim lstItem As System.Windows.Forms.ListViewItem = Nothing
		Dim blnContinue As Boolean

		' Nothing happens unless a row is selected in grdReference; lstItem receives that row, and
		' its Tag is used later as the row's system ID.
		If IsSelected(grdReference, lstItem, False) Then
			intUBound = UBound(arrFieldProp, 1)
			' Takes the first field with column 4 "A" and column 18 "Y" and a type code of C, D,
			' N, S or A; Exit For leaves intI on that field. If nothing matches, intI ends at
			' intUBound + 1.
			For intI = 0 To intUBound
				If arrFieldProp(intI, 4) = "A" And arrFieldProp(intI, 18) = "Y" Then
					Select Case arrFieldProp(intI, 1)
						Case "C"
							' Column 9 "Y" means the editor in column 44 is a ctlLookup, read with
							' Value(False); otherwise it is a text box, whose case style and
							' maximum length are also passed to the dialog.
							If arrFieldProp(intI, 9) <> "Y" Then
								Dim txtBox As VALROTIA_Controls.clsTextBox = CType(arrFieldProp(intI, 44), VALROTIA_Controls.clsTextBox)
								varOldValue = txtBox.Text
								intCaseStyle = txtBox.CaseStyle
								intMaxLength = txtBox.MaxLength
								Exit For
							End If
							varOldValue = CType(arrFieldProp(intI, 44), VALROTIA_Lookup.ctlLookup).Value(False)
							Exit For
						Case "D"
							varOldValue = CType(arrFieldProp(intI, 44), VALROTIA_Controls.ctlDateBox).Value
							Exit For
						' For the numeric codes N, S and A the editor is a ctlDoubleBox, whose
						' decimal places become the dialog's format digits.
						Case "N", "S", "A"
							If arrFieldProp(intI, 9) <> "Y" Then
								Dim dblBox As VALROTIA_Controls.ctlDoubleBox = CType(arrFieldProp(intI, 44), VALROTIA_Controls.ctlDoubleBox)
								varOldValue = dblBox.Value
								intDecDigits = dblBox.DecimalPlaces
								Exit For
							End If
							varOldValue = CType(arrFieldProp(intI, 44), VALROTIA_Lookup.ctlLookup).Value(False)
							Exit For
					End Select
				End If
			Next

			' This is false only when the scan above found no field, so no dialog is shown.
			If intI <= intUBound Then
				Dim frmRM As New frmReplaceMerge
				frmRM.objSWCommonDB = objSWCommonDB
				frmRM.ReplaceMerge = v_intType
				frmRM.FieldType = CStr(arrFieldProp(intI, 1))
				frmRM.Encrypt = CStr(arrFieldProp(intI, 12))
				frmRM.OrigValue = varOldValue
				frmRM.FmtDecDigits = intDecDigits
				frmRM.FmtIntDigits = intIntDigits
				frmRM.CaseStyle = intCaseStyle
				frmRM.MaxLength = intMaxLength
				frmRM.TableName = strTableName
				frmRM.FieldName = CStr(arrFieldProp(intI, 0))
				frmRM.DefWhereClause = strDefWhereClause
				frmRM.DBType = pintDBType
				frmRM.HelpFile = strHelpFile
				frmRM.MergeContextID = m_lngMergeContextID
				frmRM.ShowDialog(Me)
				' The work is bracketed by UpdateControls(True) here and UpdateControls(False)
				' after the operation, whether it succeeded, failed or was cancelled.
				If frmRM.DoIt Then
					UpdateControls(True)
					blnContinue = True
					' Type 1 raises JustBeforeReplace and type 2 raises JustBeforeMerge.
					' blnContinue starts True, and the operation goes ahead only if it is still
					' True afterwards.
					If v_intType = 1 Then
						RaiseEvent JustBeforeReplace(TableNumber, strSysRowID, CStr(lstItem.Tag), varOldValue, frmRM.NewValue, blnContinue)
					ElseIf v_intType = 2 Then
						RaiseEvent JustBeforeMerge(TableNumber, strSysRowID, CStr(lstItem.Tag), varOldValue, frmRM.NewValue, blnContinue)
					End If
					If blnContinue Then
						' The transaction opens before the linked updates, so the bound tables and
						' this table are committed or rolled back together.
						objSWCommonDB.BeginTrans()
						If ReplaceMergeDoIt(CInt(arrFieldProp(intI, 10)), CStr(arrFieldProp(intI, 1)), varOldValue, frmRM.NewValue) Then
							' Replace rewrites every row holding the old value, not just the
							' selected one. For example, old "ABC" and new "XYZ" on field F gives
							' UPDATE T SET F = 'XYZ' WHERE F = 'ABC', with both values passed
							' through CheckEncrypt and ApConv.
							If v_intType = 1 Then
								Select Case arrFieldProp(intI, 1)
									Case "C"
										strSQL = "UPDATE " & strTableName & " SET " & arrFieldProp(intI, 0) & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(arrFieldProp(intI, 12), frmRM.NewValue, False)) & "' " & "WHERE " & arrFieldProp(intI, 0) & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(arrFieldProp(intI, 12), varOldValue, False)) & "'"
										' In form-only mode WhereClause is pointed at the new
										' value, so the form keeps finding the record it was
										' showing.
										If FormOnly Then
											WhereClause = arrFieldProp(intI, 0) & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(arrFieldProp(intI, 12), frmRM.NewValue, False)) & "'"
										End If
									Case "D"
										strSQL = "UPDATE " & strTableName & " SET " & arrFieldProp(intI, 0) & " = " & Utility.SQLDate(pintDBType, CDate(frmRM.NewValue), Nothing) & " " & "WHERE " & arrFieldProp(intI, 0) & " = " & Utility.SQLDate(pintDBType, CDate(varOldValue), Nothing)
										If FormOnly Then
											WhereClause = arrFieldProp(intI, 0) & " = " & Utility.SQLDate(pintDBType, CDate(frmRM.NewValue), Nothing)
										End If
									Case "N", "S", "A"
										strSQL = "UPDATE " & strTableName & " SET " & arrFieldProp(intI, 0) & " = " & SQLNumber(frmRM.NewValue) & " " & "WHERE " & arrFieldProp(intI, 0) & " = " & SQLNumber(varOldValue)
										If FormOnly Then
											WhereClause = arrFieldProp(intI, 0) & " = " & SQLNumber(frmRM.NewValue)
										End If
								End Select
							Else
								' A merge deletes only the selected row, found by its system row
								' ID, once its linked references have been moved to the new value.
								strSQL = "DELETE FROM " & strTableName & " WHERE " & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " = " & CommonRef.SQLSysRowIDType(intDBType, lstItem.Tag, strSysRowIDType, "")
							End If
							' Adding the table's default where clause keeps the statement within
							' the same subset the control works on.
							If Len(Trim(strDefWhereClause)) > 0 Then
								strSQL = strSQL & " AND " & strDefWhereClause
							End If
							If objSWCommonDB.ExecuteSQL(strSQL) Then
								objSWCommonDB.CommitTrans()
								' The list is refiltered after commit; if that fails,
								' AddReference(False) is called instead, and the current row
								' resets to 0.
								If Not FilterReference(True, "", False, False) Then
									AddReference(False)
								End If
								m_intCurrRow = 0
							Else
								' A failed statement rolls back the linked updates made by
								' ReplaceMergeDoIt as well.
								objSWCommonDB.RollBack()
							End If
						Else
							objSWCommonDB.RollBack()
						End If
					End If
					UpdateControls(False)
				End If
				frmRM = Nothing
			End If
		End If
	End Sub

	''' <summary>
	''' Carries a value change into every column that is bound to this field through RefCombo with
	''' Col2Bind = 'Y'. Columns that have RefUDFCombo entries are skipped. blnOK is cleared when a
	''' linked update fails, so the caller rolls the transaction back.
	''' </summary>
	Private Function ReplaceMergeDoIt(ByVal v_intFieldCol_ID As Integer, ByVal v_strFieldType As String, ByVal v_varOldValue As Object, ByVal v_varNewValue As Object) As Boolean
		Dim blnOK As Boolean
		Dim strSQL As String
		Dim rsRef As CommonDBLayer.Arrayset = Nothing
		Dim rsAdd As CommonDBLayer.Arrayset = Nothing
		Dim rsCount As CommonDBLayer.Arrayset = Nothing

		blnOK = True
		' Finds every column in other reference tables bound to this table's column
		' v_intFieldCol_ID, along with the column's name, encrypt flag, table name and that
		' table's default where clause.
		strSQL = "SELECT RefParent.User_Reference, RefParent.TableName, RefColumn.CName, RefColumn.Description, RefColumn.CType, RefColumn.EnCrypt, RefCombo.Tab_LinkID, RefCombo.Col_ID, RefParent.DefWhereClause FROM RefParent, RefColumn, RefCombo WHERE RefParent.Tab_LinkID = RefColumn.Tab_LinkID AND RefColumn.Tab_LinkID = RefCombo.Tab_LinkID AND RefColumn.Col_ID = RefCombo.Col_ID AND RefCombo.Combo_Tab_LinkID = " & TableNumber & " AND RefCombo.Combo_Col_ID = " & v_intFieldCol_ID & " AND RefCombo.Col2Bind = 'Y'"
		' If this query fails the function returns False. An empty result returns True because
		' there is nothing to update.
		blnOK = objRefCommonDB.OpenArraySet(strSQL, rsRef)
		If blnOK AndAlso Not rsRef.IsEmptySet() Then
			Dim strAddWhere As String
			Dim strAddClause As String
			With rsRef
				.MoveFirst()
				Do While Not .EOF
					strSQL = "SELECT Count(*) As CountOfRecs FROM RefUDFCombo WHERE Tab_LinkID = " & rsRef.DefField("Tab_LinkID").Value(-1) & " AND " & "Col_ID = " & rsRef.DefField("Col_ID").Value(-1)
					' A failed count query ends the scan of the remaining linked columns and returns
					' False, so the caller rolls back.
					If Not objRefCommonDB.OpenArraySet(strSQL, rsCount) Then
						Return False
					End If
					If rsCount.DefField("CountOfRecs").Value(-1) = 0 Then
						strAddClause = ""
						' RefCombo rows with Add_Col_ID > 0 give extra match conditions; each
						' non-blank fragment from GetAddColField is joined with AND, e.g. " AND a
						' = 1 AND b = 2".
						strSQL = "SELECT Combo_Tab_LinkID, Combo_Col_ID, Add_Col_ID FROM RefCombo WHERE Tab_LinkID = " & rsRef.DefField("Tab_LinkID").Value(-1) & " AND Col_ID = " & rsRef.DefField("Col_ID").Value(-1) & " AND " & "Add_Col_ID > 0"
						If objRefCommonDB.OpenArraySet(strSQL, rsAdd) AndAlso Not rsAdd.IsEmptySet() Then
							Do While Not rsAdd.EOF
								strAddWhere = GetAddColField(objRefCommonDB, CLng(Utility.NC(rsRef.DefField("Tab_LinkID").Value(-1))), CLng(Utility.NC(rsAdd.DefField("Add_Col_ID").Value(-1))), CLng(Utility.NC(rsAdd.DefField("Combo_Col_ID").Value(-1))))
								If Len(Trim(strAddWhere)) > 0 Then
									strAddClause = strAddClause & " AND " & strAddWhere
								End If
								rsAdd.MoveNext()
							Loop
						End If
						' The statement form follows the type of the field being edited, but
						' encryption uses the linked column's own Encrypt flag.
						Select Case v_strFieldType
							Case "C"
								strSQL = "UPDATE " & .DefField("TableName").Value(-1) & " SET " & .DefField("CNAME").Value(-1) & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(rsRef.DefField("Encrypt").Value(-1), v_varNewValue, False)) & "' " & "WHERE " & .DefField("CNAME").Value(-1) & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(rsRef.DefField("Encrypt").Value(-1), v_varOldValue, False)) & "'"
							Case "D"
								strSQL = "UPDATE " & .DefField("TableName").Value(-1) & " SET " & .DefField("CNAME").Value(-1) & " = " & Utility.SQLDate(pintDBType, CDate(v_varNewValue), Nothing) & " " & "WHERE " & .DefField("CNAME").Value(-1) & " = " & Utility.SQLDate(pintDBType, CDate(v_varOldValue), Nothing)
							Case "N", "S", "A"
								strSQL = "UPDATE " & .DefField("TableName").Value(-1) & " SET " & .DefField("CNAME").Value(-1) & " = " & SQLNumber(v_varNewValue) & " " & "WHERE " & .DefField("CNAME").Value(-1) & " = " & SQLNumber(v_varOldValue)
						End Select
						If Len(Trim(.DefField("DefWhereClause").Value(-1))) > 0 Then
							strSQL = strSQL & " AND " & .DefField("DefWhereClause").Value(-1)
						End If
						If Len(strAddClause) > 0 Then
							strSQL &= strAddClause
						End If
						' If an update fails, rows in the linked table still holding the old value
						' are deleted, blnOK is cleared and the scan moves on to the next linked
						' column, so the caller rolls everything back.
						If Not objSWCommonDB.ExecuteSQL(strSQL) Then
							strSQL = "DELETE FROM " & .DefField("TableName").Value(-1) & " WHERE " & .DefField("CNAME").Value(-1) & " = '" & Utility.ApConv(CommonRef.CheckEncrypt(rsRef.DefField("Encrypt").Value(-1), v_varOldValue, False)) & "'"
							objSWCommonDB.ExecuteSQL(strSQL)
							blnOK = False
						End If
					End If
					.MoveNext()
				Loop
			End With
		End If
		Return blnOK
	End Function


End Class
