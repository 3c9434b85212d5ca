' Restores and prepares query-builder state for one screen. RestWhere rebuilds the filter
' collection from saved QBWhere rows. LoadProperties purges expired temporary queries and their
' orphaned select and where rows, then opens or starts the properties record.
' GetComboRelationWithWhere turns combo-box metadata into a FROM list and join conditions against
' the alias "z". SQLFieldType renders a stored value as an SQL literal, reading the same field
' type codes and CheckType flag that RestWhere uses to choose a value column.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports ScreenWizard.CommonSecurity.clsSecurity
Imports ScreenWizard.CommonDDLData.clsDDLData
Imports CommonSystem
Imports System.Web
Imports ScreenWizard.CommonSecCache.clsSecCache

Partial Public Module CommonQuery


	''' <summary>
	''' Reads where rows for the screen and query in FieldOrder. When v_blnSearchOnly is True it
	''' takes only QueryType 'S' rows, otherwise every other type. The collection is cleared only
	''' after the query opens, so a failed open leaves the previous filters in place.
	''' </summary>
	Public Sub RestWhere(ByRef objQBCommonDB As clsCommonDBLayer, ByRef r_objQBFields As Collection, ByRef r_colWhere As Collection, v_lngQBProp_RowID As Long, v_lngTableNumber As Long, v_blnSearchOnly As Boolean)
		Dim varEOF As Object = Nothing
		Dim objWhere As clsWhere
		Dim strSelect As String
		Dim lngWhereRowCount As Integer
		Dim lngFieldID As Integer
		Dim objField As clsQBField

		strSelect = "Select Tab_LinkID, Col_ID, FieldType, FieldName, Operation, Operator, BeginGroup, EndGroup, StringValue, DateValue, NumericValue, Parent_Tab_LinkID, Parent_Col_ID, CurrDatePlus, DateType, ParentGrid_Tab_LinkID, ParentGrid_Col_ID" &
					" FROM QBWhere" &
					" WHERE ScreenNum = " & v_lngTableNumber &
					" AND QBProperties_RowID = " & v_lngQBProp_RowID &
					" AND QueryType " & IIf(v_blnSearchOnly, "=", "<>") & " 'S'" &
					" ORDER BY FieldOrder"

		If objQBCommonDB.OpenSQL(strSelect, varEOF, Nothing, False) Then
			'clear where clause
			For lngWhereRowCount = r_colWhere.Count To 1 Step -1
				' Removing from Count down to 1 keeps every remaining index valid, because a
				' Collection is 1-based and shifts items left after each removal.
				r_colWhere.Remove(lngWhereRowCount)
			Next

			' varEOF stays Nothing when no rows match, which leaves the collection empty.
			If Not IsNothing(varEOF) Then
				' varEOF is indexed (row, column), with columns in SELECT order: 0 is Tab_LinkID
				' and 16 is ParentGrid_Col_ID.
				For lngWhereRowCount = 0 To UBound(varEOF, 1)

					' A negative index means no field in r_objQBFields matches this row, so the
					' row is dropped.
					lngFieldID = GetFieldID(r_objQBFields, varEOF(lngWhereRowCount, 0), varEOF(lngWhereRowCount, 1), varEOF(lngWhereRowCount, 11), varEOF(lngWhereRowCount, 12), CLng(NC(varEOF(lngWhereRowCount, 15))), CLng(NC(varEOF(lngWhereRowCount, 16))))
					If lngFieldID >= 0 Then
						objField = CType(r_objQBFields(lngFieldID), clsQBField)
						objWhere = New clsWhere

						objWhere.FieldID = lngFieldID
						objWhere.FieldType = CC(varEOF(lngWhereRowCount, 2))
						objWhere.FieldName = Left(CC(varEOF(lngWhereRowCount, 3)), 100)
						objWhere.Operation = CC(varEOF(lngWhereRowCount, 4))
						objWhere.Operator_ = CC(varEOF(lngWhereRowCount, 5))
						objWhere.BeginGroup = CBool(varEOF(lngWhereRowCount, 6) <> 0)
						objWhere.EndGroup = CBool(varEOF(lngWhereRowCount, 7) <> 0)
						' Normalised so anything other than "Y" on the matched field becomes "N";
						' the "B" case below and SQLFieldType test for "Y" only.
						objWhere.CheckType = CStr(IIf(CC(objField.CheckType) = "Y", "Y", "N"))
						objWhere.CurrDatePlus = CBool(varEOF(lngWhereRowCount, 13) <> 0)
						objWhere.DateType = CC(varEOF(lngWhereRowCount, 14))

						' Chooses the stored column by type. A relative date ("D" with
						' CurrDatePlus) takes NumericValue as a day offset, so 7 later becomes
						' seven days after now in SQLFieldType. Unlisted types leave Value unset.
						Select Case CC(varEOF(lngWhereRowCount, 2))
							Case "D"
								If objWhere.CurrDatePlus Then
									objWhere.Value = varEOF(lngWhereRowCount, 10)
								Else
									objWhere.Value = varEOF(lngWhereRowCount, 9)
								End If
							Case "M", "C"
								objWhere.Value = CC(varEOF(lngWhereRowCount, 8))
							Case "N", "S", "A"
								objWhere.Value = NC(varEOF(lngWhereRowCount, 10))
							Case "B"
								If objWhere.CheckType = "Y" Then
									objWhere.Value = NC(varEOF(lngWhereRowCount, 10))
								Else
									objWhere.Value = CC(varEOF(lngWhereRowCount, 8))
								End If
						End Select

						r_colWhere.Add(objWhere)

						objWhere = Nothing
					End If
				Next
			End If

		End If
	End Sub

	''' <summary>
	''' Cleanup runs before the lookup. The orphan deletes on QBSelect and QBWhere must follow the
	''' QBProperties delete so they also catch children of the rows it just removed.
	''' </summary>
	Public Sub LoadProperties(ByRef Sys As clsSystem, ByRef r_arsQBProperties As Arrayset, v_lngQueryID As Long, v_lngTableNumber As Long)
		Dim strSQL As String
		Dim dtmTempCutOne As Date

		' Cut-off is 20 minutes ago. A temporary query last touched 25 minutes ago is deleted; one
		' touched 15 minutes ago survives.
		dtmTempCutOne = DateAdd(DateInterval.Minute, -20, Now)
		' On SQL Server, IsNull treats a null QBTemp as 0. The other branch compares directly, and
		' a null there also fails the <> 0 test.
		If Sys.DBType = clsSystem.DBTypeType.DBSqlServer Then
			strSQL = "DELETE FROM QBProperties WHERE ActivityDate <= " & SQLDate(Sys.DBType, dtmTempCutOne, dtmTempCutOne) & " AND IsNull(QBTemp,0) <> 0"
		Else
			strSQL = "DELETE FROM QBProperties WHERE ActivityDate <= " & SQLDate(Sys.DBType, dtmTempCutOne, dtmTempCutOne) & " AND QBTemp <> 0"
		End If
		Sys.objCommonDB.ExecuteSQL(strSQL)

		strSQL = "DELETE FROM QBSelect WHERE Not Exists (SELECT * FROM QBProperties WHERE QBProperties.RowID = QBSelect.QBProperties_RowID)"
		Sys.objCommonDB.ExecuteSQL(strSQL)

		strSQL = "DELETE FROM QBWhere WHERE Not Exists (SELECT * FROM QBProperties WHERE QBProperties.RowID = QBWhere.QBProperties_RowID)"
		Sys.objCommonDB.ExecuteSQL(strSQL)

		strSQL = "SELECT * FROM QBProperties" &
						" WHERE ScreenNum = " & v_lngTableNumber &
						" AND RowID = " & v_lngQueryID

		If Sys.objCommonDB.OpenArraySet(strSQL, r_arsQBProperties) Then
			With r_arsQBProperties
				' When no row matches (for example query ID 0), a new in-memory record is started
				' with defaults, flagged temporary and owned by the current user. It is not saved
				' here.
				If .IsEmptySet Then
					.AddNew()
					.DefField("Heading").Value = "Query Results"
					.DefField("PageOrient").Value = "P"
					.DefField("PageSize").Value = "L"
					.DefField("QBTemp").Value = 1
					.DefField("SecUsers_RowID").Value = Sys.objSecurity.RowID
				End If
			End With
		End If

		' Only an existing query has its ActivityDate refreshed, which keeps it out of the next
		' 20-minute purge.
		If v_lngQueryID > 0 Then
			strSQL = "UPDATE QBProperties SET ActivityDate = " & SQLDate(Sys.DBType, Now, Now) & " WHERE RowID = " & v_lngQueryID
			Sys.objCommonDB.ExecuteSQL(strSQL)

		End If

	End Sub

	''' <summary>
	''' Walks the combo definitions for one column, with Col2Bind "Y" rows first. Each row maps to a
	''' parent column: the column itself when bound, otherwise Add_Col_ID when positive. Each
	''' mapping adds a "z.col = Parent.col AND " condition, and strFrom ends up as the last row's
	''' combo table. If the row matching the child table and column is the bound one, the display
	''' override is set and the method returns at once.
	''' </summary>
	Private Sub GetComboRelationWithWhere(ByRef objRefCommonDB As clsCommonDBLayer, v_lngTableNumber As Long, v_lngCol_ID As Long, v_lngChildTableNumber As Long, v_lngChildCol_ID As Long, _
																						  ByRef r_strParentFrom As String, ByRef strFrom As String, ByRef strRelWhere As String, _
																						  v_intDBType As Integer, ByRef v_strOverRideField2Display As String, v_blnCrystalReportsFormatted As Boolean, v_blnUseWhereForJoins As Boolean, _
																						  Optional ByRef r_blnEncrypted As Boolean = False)
		Dim objRSParent As Arrayset = Nothing
		Dim objRSCombo As Arrayset = Nothing
		Dim strSQL As String
		Dim lngColID As Long

		strRelWhere = ""

		'A combobox bound to a UDF column2bind uses the unique id -1,
		'so the sql is built for that case here
		If v_lngChildTableNumber = -1 Then
			' This synthetic row always has Col2Bind 'Y', so the Add_Col_ID branch, which this row
			' lacks, is never reached.
			strSQL = "SELECT 'RefUDFCombo' AS TableName, 'Code' As CName, 'RefUDFCombo.Tab_LinkID = " & v_lngTableNumber & " AND RefUDFCombo.Col_ID = " & v_lngCol_ID & "' As DefWhereClause, -1 As Combo_Tab_LinkID, 0 As Combo_Col_ID, 'Y' As Col2Bind, 'N' As Encrypt"
		Else
			strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause, RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID, RefCombo.Col2Bind, RefColumn.Encrypt " &
							"FROM (RefCombo INNER JOIN RefParent ON RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID) INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = RefCombo.Combo_Col_ID " &
							"WHERE RefCombo.Tab_LinkID = " & v_lngTableNumber & " AND RefCombo.Col_ID = " & v_lngCol_ID & " " &
							"ORDER BY RefCombo.Col2Bind DESC"
		End If

		objRefCommonDB.OpenArraySet(strSQL, objRSCombo)

		If Not objRSCombo.IsEmptySet Then
			objRSCombo.MoveFirst()
			Do Until objRSCombo.EOF
				lngColID = 0
				If objRSCombo.DefField("Col2Bind").Value = "Y" Then
					lngColID = v_lngCol_ID
				ElseIf objRSCombo.DefField("Add_Col_ID").Value > 0 Then
					lngColID = CLng(objRSCombo.DefField("Add_Col_ID").Value)
				End If
				' The flag is only ever set True here, so any other outcome keeps the caller's
				' value.
				If objRSCombo.DefField("Combo_Tab_LinkID").Value = v_lngChildTableNumber And objRSCombo.DefField("Combo_Col_ID").Value = v_lngChildCol_ID And objRSCombo.DefField("Encrypt").Value = "Y" Then
					r_blnEncrypted = True
				End If
				If lngColID > 0 Then
					strSQL = "SELECT RefParent.TableName, RefColumn.CName" &
										" FROM RefParent INNER JOIN RefColumn ON RefColumn.Tab_LinkID = RefParent.Tab_LinkID" &
										" WHERE RefParent.Tab_LinkID = " & v_lngTableNumber &
										" AND RefColumn.Col_ID = " & lngColID

					objRefCommonDB.OpenArraySet(strSQL, objRSParent)

					If Not objRSParent.IsEmptySet Then
						If objRSCombo.DefField("Combo_Tab_LinkID").Value = v_lngChildTableNumber And objRSCombo.DefField("Combo_Col_ID").Value = v_lngChildCol_ID And objRSCombo.DefField("Col2Bind").Value = "Y" Then
							v_strOverRideField2Display = WF(UCase(objRSParent.DefField("TableName").Value), v_intDBType, v_blnCrystalReportsFormatted) & "." & WF(UCase(objRSParent.DefField("CNAME").Value), v_intDBType, v_blnCrystalReportsFormatted)
							Exit Sub
						End If

						If v_blnUseWhereForJoins = False Then
							' The parent table is appended only when its name is not already a
							' substring of the list. "A" becomes "A, B", and a later "A" adds
							' nothing.
							If InStr(r_strParentFrom, WF(UCase(objRSParent.DefField("TableName").Value), v_intDBType, v_blnCrystalReportsFormatted)) = 0 Then
								r_strParentFrom = r_strParentFrom & IIf(Len(r_strParentFrom) > 0, ", ", "") & WF(UCase(objRSParent.DefField("TableName").Value), v_intDBType, v_blnCrystalReportsFormatted)
							End If
						End If

						strFrom = WF(objRSCombo.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)

						strRelWhere = strRelWhere & WF("z", v_intDBType, v_blnCrystalReportsFormatted) & "." & WF(objRSCombo.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted) & " = " & WF(objRSParent.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted) & "." & WF(objRSParent.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted) & " AND "

						If Len(Trim(objRSCombo.DefField("DefWhereClause").Value)) > 0 Then
							If InStr(strRelWhere, objRSCombo.DefField("DefWhereClause").Value) = 0 Then
								' The default clause is uppercased and its table prefix rewritten
								' to the alias. With TableName Cust, "CUST.ACTIVE = 1" becomes
								' "z.ACTIVE = 1".
								strRelWhere = strRelWhere & Replace(UCase(objRSCombo.DefField("DefWhereClause").Value), UCase(objRSCombo.DefField("TableName").Value) & ".", "z.", 1, -1, vbBinaryCompare) & " AND "
							End If
						End If

					End If
				End If

				objRSCombo.MoveNext()
			Loop
		End If
	End Sub

	''' <summary>
	''' Returns "" for an unlisted type. Str always uses a period as the decimal mark and pads
	''' positive numbers with a leading space, which Trim removes: 3.5 gives "3.5".
	''' </summary>
	Private Function SQLFieldType(v_intDBType As Integer, varText As Object, strFieldType As String, v_strCheckType As String, v_blnCurrDatePlus As Boolean) As String
		SQLFieldType = ""
		Select Case strFieldType
			Case "C", "M"
				SQLFieldType = "'" & ApConv(CType(varText, String)) & "'"
			Case "D"
				If v_blnCurrDatePlus Then
					SQLFieldType = SQLDate(v_intDBType, DateAdd("d", varText, Now))
				Else
					SQLFieldType = SQLDate(v_intDBType, CType(varText, Date))
				End If
			Case "N", "S", "A"
				SQLFieldType = Trim(Str(NC(varText)))
			Case "B"
				If v_strCheckType = "Y" Then
					SQLFieldType = Trim(Str(NC(varText)))
				Else
					SQLFieldType = "'" & ApConv(Trim(CType(varText, String))) & "'"
				End If
		End Select
	End Function

End Module
