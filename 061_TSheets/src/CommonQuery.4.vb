' Saves and restores query-builder definitions kept in the QBProperties, QBSelect and QBWhere
' tables, and resolves lookup joins from RefCombo metadata. GetComboRelation adds lookup-table
' joins to caller-owned FROM and WHERE strings, or returns a qualified display column instead.
' LoadProperties first purges stale temporary queries and orphaned select and where rows, then
' loads or starts a properties row and refreshes its activity date. RestSelect and RestWhere
' rebuild caller collections of clsSelect and clsWhere from stored rows. Each row is matched to
' arsQBFields through GetFieldID, and rows it cannot match are dropped.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports CommonDBLayer
Imports CommonSystem

Partial Public Module CommonQuery

	''' <summary>
	''' Walks the RefCombo rows for one source column, sorted by Col2Bind descending so "Y" rows
	''' come before lower values such as "N". strFrom and strRelWhere are ByRef accumulators, so
	''' joins build up across calls.
	''' </summary>
	Private Sub GetComboRelation(ByRef objRefCommonDB As clsCommonDBLayer,
	                             v_lngTableNumber As Long,
	                             v_lngCol_ID As Long,
	                             v_lngChildTableNumber As Long,
	                             v_lngChildCol_ID As Long,
	                             ByRef strFrom As String,
	                             ByRef strRelWhere As String,
	                             v_intDBType As Integer,
	                             ByRef v_strOverRideField2Display As String,
	                             Optional ByVal v_blnCrystalReportsFormatted As Boolean = False)

		Dim arsRefCombo As CommonDBLayer.Arrayset
		Dim arsRefParent As CommonDBLayer.Arrayset
		Dim strSQL As String
		Dim lngID2GEtParent As Long

		arsRefParent = New CommonDBLayer.Arrayset

		arsRefCombo = New CommonDBLayer.Arrayset

		' Each row returns the lookup table's name, its display column name and its default where
		' clause, joined through Combo_Tab_LinkID and Combo_Col_ID.
		strSQL = "SELECT RefParent.TableName, RefColumn.CName, " & _
			"RefParent.DefWhereClause, " & _
			"RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID, RefCombo.Col2Bind " & _
			"FROM RefCombo, RefParent, RefColumn " & _
			"WHERE RefCombo.Tab_LinkID = " & v_lngTableNumber & _
			" AND RefCombo.Col_ID = " & v_lngCol_ID & _
			" AND RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
			"AND RefColumn.Col_ID = RefCombo.Combo_Col_ID " & _
			"ORDER BY RefCombo.Col2Bind DESC"
		objRefCommonDB.OpenArraySet(strSQL, arsRefCombo)
		If arsRefCombo.IsEmptySet = False Then
			arsRefCombo.MoveFirst()
			Do While Not arsRefCombo.EOF
				' Reset on every row, so a row whose Col2Bind is not "Y" and whose Add_Col_ID is 0
				' or less makes no lookup at all.
				lngID2GEtParent = 0
				If arsRefCombo.DefField("Col2Bind").Value = "Y" Then
					lngID2GEtParent = v_lngCol_ID
				ElseIf arsRefCombo.DefField("Add_Col_ID").Value > 0 Then 'use the linked field as the join field
					lngID2GEtParent = arsRefCombo.DefField("Add_Col_ID").Value
				End If
				If lngID2GEtParent > 0 Then
					' Finds the name of the join column in the source table; arsRefParent is
					' reused for every row.
					strSQL = "SELECT RefParent.TableName, RefColumn.CName " & _
						"FROM RefParent, RefColumn " & _
						"WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & _
						" AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
						"AND RefColumn.Col_ID = " & lngID2GEtParent
					Call objRefCommonDB.OpenArraySet(strSQL, arsRefParent)
					If arsRefParent.IsEmptySet = False Then
						' When this combo points at the requested child table and column and is
						' bound, no join is made. The upper-cased source column becomes the
						' display field and the loop stops. For example, child 7/3 matches a row
						' with Combo_Tab_LinkID 7 and Combo_Col_ID 3.
						If arsRefCombo.DefField("Combo_Tab_LinkID").Value = v_lngChildTableNumber _
							And arsRefCombo.DefField("Combo_Col_ID").Value = v_lngChildCol_ID _
							And arsRefCombo.DefField("Col2Bind").Value = "Y" Then
							v_strOverRideField2Display = WF(UCase(arsRefParent.DefField("TableName").Value), v_intDBType, v_blnCrystalReportsFormatted) & "." & WF(UCase(arsRefParent.DefField("CName").Value), v_intDBType, v_blnCrystalReportsFormatted)
							Exit Do
						Else
							' Otherwise the source column is joined to the lookup table's display
							' column, with every name passed through WF for the database type and
							' report format.
							Call Add2Joins(WF(arsRefParent.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted), WF(arsRefParent.DefField("CName").Value, v_intDBType, v_blnCrystalReportsFormatted), WF(arsRefCombo.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted), WF(arsRefCombo.DefField("CName").Value, v_intDBType, v_blnCrystalReportsFormatted), strFrom, strRelWhere, v_intDBType)
							If Len(Trim(arsRefCombo.DefField("DefWhereClause").Value)) > 0 Then 'There is some special logic requiring further conditioning of the join
								' The InStr check keeps a default clause shared by several combos
								' from being appended twice. Each appended clause leaves
								' strRelWhere ending in " AND ".
								If InStr(strRelWhere, arsRefCombo.DefField("DefWhereClause").Value) = 0 Then
									strRelWhere = strRelWhere & arsRefCombo.DefField("DefWhereClause").Value & " AND "
								End If
							End If
						End If
					End If
				End If
				arsRefCombo.MoveNext()
			Loop
		End If
	End Sub

	''' <summary>
	''' Must run before the properties row is used, because it deletes expired temporary queries and
	''' their orphaned child rows first.
	''' </summary>
	Public Sub LoadProperties(ByRef Sys As clsSystem,
	                          ByRef r_arsQBProperties As Arrayset,
	                          v_lngQueryID As Long,
	                          v_lngTableNumber As Long)

		' The cutoff is 20 minutes before now; at 10:30, rows with an ActivityDate at or before
		' 10:10 qualify.
		Dim dtmNow As Date : dtmNow = DateAdd(DateInterval.Minute, -20, Now)

		Dim strSQL As String
		'delete any QBProperty's over 20 minutes old from the QBProperty table
		If Sys.DBType = clsSystem.DBTypeType.DBSqlServer Then
			' On SQL Server a null QBTemp counts as 0, meaning not temporary. The other branch
			' compares directly, so null rows are never matched there either.
			strSQL = "DELETE FROM QBProperties WHERE ActivityDate <= " & SQLDate(Sys.DBType, dtmNow, dtmNow) & " AND IsNull(QBTemp,0) <> 0"
		Else
			strSQL = "DELETE FROM QBProperties WHERE ActivityDate <= " & SQLDate(Sys.DBType, dtmNow, dtmNow) & " AND QBTemp <> 0"
		End If
		Call Sys.objCommonDB.ExecuteSQL(strSQL)
		'delete any orphan qbs using a simple rule; it does not have a parent qb in qbprperties
		strSQL = "DELETE FROM QBSelect WHERE Not Exists (SELECT * FROM QBProperties WHERE QBProperties.RowID = QBSelect.QBProperties_RowID)"
		Call Sys.objCommonDB.ExecuteSQL(strSQL)
		strSQL = "DELETE FROM QBWhere WHERE Not Exists (SELECT * FROM QBProperties WHERE QBProperties.RowID = QBWhere.QBProperties_RowID)"
		Call Sys.objCommonDB.ExecuteSQL(strSQL)

		' Both ScreenNum and RowID must match; a query ID of 0, or one already purged, gives an
		' empty set.
		strSQL = "SELECT * FROM QBProperties WHERE ScreenNum = " & v_lngTableNumber & " AND RowID = " & v_lngQueryID
		With Sys.objCommonDB
			If .OpenArraySet(strSQL, r_arsQBProperties) Then
				With r_arsQBProperties
					If .IsEmptySet Then
						' A new in-memory row gets default heading and page settings and is owned
						' by the current security user. QBTemp 1 puts it under the same 20-minute
						' expiry.
						Call .AddNew()
						.DefField("Heading").Value = "Query Results"
						.DefField("PageOrient").Value = "P"
						.DefField("PageSize").Value = "L"
						.DefField("QBTemp").Value = 1
						.DefField("SecUsers_RowID").Value = Sys.objSecurity.RowID
					End If
				End With
			End If
		End With
		'refresh the activity date so as to keep this report agold query from being deleted
		If v_lngQueryID > 0 Then
			' Only positive IDs are touched. This runs after the load, so r_arsQBProperties still
			' holds the earlier ActivityDate.
			strSQL = "UPDATE QBProperties SET ActivityDate = " & SQLDate(Sys.DBType, Now, Now) & " WHERE RowID = " & v_lngQueryID
			Call Sys.objCommonDB.ExecuteSQL(strSQL)
		End If
	End Sub

	''' <summary>
	''' v_blnSearchOnly True loads only rows with QueryType 'S'; False loads every other type.
	''' </summary>
	Public Sub RestSelect(ByRef objCommonDB As clsCommonDBLayer, v_intDBType As Integer, ByRef arsQBFields As CommonDBLayer.Arrayset, ByRef r_colSelect As Collection, ByVal v_lngQueryID As Long, ByVal v_lngTableNumber As Long, ByVal v_blnSearchOnly As Boolean)
		Dim strSQL As String
		Dim varResult As Object = Nothing
		Dim i As Integer
		Dim intCount As Integer
		Dim lngFieldID As Integer
		Dim objSelect As clsSelect

		If v_intDBType = pACCESS Then
			strSQL = "Select Tab_LinkID, Col_ID, FieldType, FieldFormat, Title, FieldName, QBSize, QBSort, QBAggregate, " & _
				"NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, FieldOrder, Parent_Tab_LinkID, Parent_Col_ID " & _
				"FROM QBSelect " & _
				"WHERE ScreenNum = " & v_lngTableNumber & _
				" AND QBProperties_RowID = " & v_lngQueryID & _
				" AND QueryType " & IIf(v_blnSearchOnly = True, "=", "<>") & " 'S' " & _
				"ORDER BY FieldOrder"
		Else
			strSQL = "Select Tab_LinkID, Col_ID, FieldType, FieldFormat, Title, FieldName, QBSize, QBSort, QBAggregate, " & _
				"NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, FieldOrder, Parent_Tab_LinkID, Parent_Col_ID " & _
				"FROM QBSelect " & _
				"WHERE ScreenNum = " & v_lngTableNumber & _
				" AND QBProperties_RowID = " & v_lngQueryID & _
				" AND QueryType " & IIf(v_blnSearchOnly = True, "=", "<>") & " 'S' " & _
				"ORDER BY FieldOrder"
		End If
		' r_colSelect is cleared only when the query succeeds; on failure its old contents stay.
		If objCommonDB.OpenSQL(strSQL, varResult, Nothing, False) Then
			intCount = r_colSelect.Count
			' Removes from the end because Collection indexes are 1-based and shift down after
			' each removal.
			For i = intCount To 1 Step -1
				r_colSelect.Remove(i)
			Next i
			If IsNothing(varResult) = False Then
				' varResult is a rows-by-columns array whose column indexes follow the SELECT
				' order. For example, 14 and 15 are Parent_Tab_LinkID and Parent_Col_ID.
				intCount = UBound(varResult, 1)
				For i = 0 To intCount
					objSelect = New clsSelect
					lngFieldID = GetFieldID(arsQBFields, varResult(i, 0), varResult(i, 1), varResult(i, 14), varResult(i, 15))
					' Rows whose field no longer resolves give a negative ID and are skipped, so
					' the collection can hold fewer items than rows read.
					If lngFieldID >= 0 Then
						objSelect.FieldID = lngFieldID
						objSelect.FieldType = CC(varResult(i, 2))
						objSelect.FieldFormat = CC(varResult(i, 3))
						' Title and FieldName are cut to 100 characters.
						objSelect.Title = Left(CC(varResult(i, 4)), 100)
						objSelect.FieldName = Left(CC(varResult(i, 5)), 100)
						objSelect.Size = NC(varResult(i, 6))
						objSelect.Sort = CC(varResult(i, 7))
						objSelect.Aggregate = CC(varResult(i, 8))
						objSelect.NumChars = NC(varResult(i, 9))
						objSelect.FmtIntDigits = NC(varResult(i, 10))
						objSelect.FmtDecDigits = NC(varResult(i, 11))
						' Any nonzero stored value counts as True.
						objSelect.LeadingZeros = NC(varResult(i, 12)) <> 0
						objSelect.FieldOrder = NC(varResult(i, 13))
						r_colSelect.Add(objSelect)
						objSelect = Nothing
					End If
				Next i
			End If
		Else ' Failed to retrieve fieldnames.

		End If
	End Sub


	''' <summary>
	''' Same clear-then-rebuild pattern as RestSelect, over QBWhere rows; on a failed query
	''' r_colWhere is left as it was.
	''' </summary>
	Public Sub RestWhere(ByRef objCommonDB As clsCommonDBLayer, ByRef arsQBFields As CommonDBLayer.Arrayset, ByRef r_colWhere As Collection, ByVal v_lngQueryID As Long, ByVal v_lngTableNumber As Long, ByVal v_blnSearchOnly As Boolean)
		Dim strSQL As String
		Dim varResult As Object = Nothing
		Dim i As Integer
		Dim intCount As Integer
		Dim lngFieldID As Integer
		Dim objWhere As clsWhere

		strSQL = "SELECT Tab_LinkID, Col_ID, FieldType, FieldName, Operation, Operator, BeginGroup, EndGroup, StringValue, DateValue, NumericValue, " & _
			"Parent_Tab_LinkID, Parent_Col_ID, CurrDatePlus, DateType " & _
			"FROM QBWhere " & _
			"WHERE ScreenNum = " & v_lngTableNumber & _
			" AND QBProperties_RowID = " & v_lngQueryID & _
			" AND " & _
			"QueryType " & IIf(v_blnSearchOnly = True, "=", "<>") & " 'S' " & _
			"ORDER BY FieldOrder"
		If objCommonDB.OpenSQL(strSQL, varResult, Nothing, False) Then
			intCount = r_colWhere.Count
			For i = intCount To 1 Step -1
				r_colWhere.Remove(i)
			Next i
			If IsNothing(varResult) = False Then
				intCount = UBound(varResult, 1)
				For i = 0 To intCount
					' Columns 11 and 12 hold the parent table and column that GetFieldID uses to
					' tell apart fields reached through different lookups.
					lngFieldID = GetFieldID(arsQBFields, varResult(i, 0), varResult(i, 1), varResult(i, 11), varResult(i, 12))
					If lngFieldID >= 0 Then
						objWhere = New clsWhere
						objWhere.FieldID = lngFieldID
						objWhere.FieldType = CC(varResult(i, 2))
						objWhere.FieldName = Left(CC(varResult(i, 3)), 100)
						objWhere.Operation = CC(varResult(i, 4))
						objWhere.Operator = CC(varResult(i, 5))
						objWhere.BeginGroup = varResult(i, 6) <> 0
						objWhere.EndGroup = varResult(i, 7) <> 0
						' CheckType comes from the record arsQBFields is currently positioned on,
						' not from this row's values.
						objWhere.CheckType = IIf(CC(arsQBFields.DefField("CheckType").Value) = "Y", "Y", "N")
						objWhere.CurrDatePlus = varResult(i, 13) <> 0
						objWhere.DateType = CC(varResult(i, 14))
						' FieldType picks the stored column for Value. "D" uses NumericValue when
						' CurrDatePlus is set and DateValue otherwise; "C" and "M" use
						' StringValue. "B" uses NumericValue or StringValue by CheckType, and "A",
						' "S" and "N" use NumericValue. Any other type leaves Value unset. For
						' example, a "D" row with CurrDatePlus nonzero and NumericValue 5 gets
						' Value 5.
						Select Case varResult(i, 2).ToString()
							Case "D"
								If objWhere.CurrDatePlus = True Then
									objWhere.Value = varResult(i, 10)
								Else
									objWhere.Value = varResult(i, 9)
								End If

							Case "C", "M"
								objWhere.Value = CC(varResult(i, 8))

							Case "B"
								If objWhere.CheckType = "Y" Then
									objWhere.Value = NC(varResult(i, 10))
								Else
									objWhere.Value = CC(varResult(i, 8))
								End If

							Case "A", "S", "N"
								'numeric value
								objWhere.Value = NC(varResult(i, 10))

						End Select

						r_colWhere.Add(objWhere)
						objWhere = Nothing
					End If
				Next i
			End If
		Else ' Failed to retrieve fields.

		End If
	End Sub

End Module
