' Builds SQL fragments from the Ref* metadata tables and restores saved query-builder settings.
' Key numbers convert to letter codes and back. GetGridRelation and GetComboRelation read parent
' and child table and column names through the caller's clsCommonDBLayer and pass each pair to
' Add2Joins, which receives the caller's strFrom and strRelWhere by reference, so one pair of
' strings can gather joins over several calls. RestSelect reads QBSelect rows and turns each into
' a clsSelect, using GetFieldID to map the row to a position in the caller's field collection.
Imports CommonDBLayer

Partial Public Module CommonQuery
Public Function ConvertKey(ByVal lngKey As Long) As String
	'===============================================================================================================
	'   Name: ConvertKey
	'   Date: April 4th 2005
	'   Desc: Returns Name of Key Number Supplied
	'   Output is the letter for (key Mod 26), repeated once more for every full 26
	'===============================================================================================================

	Dim strName As String
	Dim lngNum As Integer
	Dim lngIndex As Integer

	lngNum = lngKey Mod 26
	' Int removes the fraction of the floating division before CInt sees it, so 51 gives 1 repeat
	' rather than the 2 that CInt would round 1.96 to.
	lngIndex = CInt(Int(lngKey / 26))

	' Worked example: key 28 gives 28 Mod 26 = 2, so "B", and 28 / 26 floors to 1 extra copy, so
	' "BB"; key 3 gives "C".
	strName = Chr(64 + lngNum)

	Dim lngCount As Integer
	ConvertKey = strName
	For lngCount = 1 To lngIndex
		ConvertKey = ConvertKey & (strName)
	Next 

End Function

''' <summary>
''' Reverses ConvertKey using only the first letter and the length, so "BB" gives (66 - 64) + (2 -
''' 1) * 26 = 28; letters after the first are never read.
''' </summary>
Public Function UnConvertKey(ByVal strKey As String) As Long
	Dim lngNum As Integer
	Dim lngChar As Integer
	lngChar = Len(strKey) - 1
	lngNum = Asc(Left(strKey, 1)) - 64
	UnConvertKey = lngNum + (lngChar * 26)
End Function


Private Sub GetGridRelation(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngChildTableNumber As Long, ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer, ByVal v_lngGrid_ID As Long, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False, Optional ByRef R_strWhere As String = "", Optional ByVal v_lngAliasGrid_ID As Long = 0, Optional ByRef r_strOverRideField As String = "")
	'===============================================================================================================
	'   Name: GetGridRelation
	'   Date: 7th April 2005
	'   Inputs: ByRef strFROM - String containing table names in the FROM clause of the SQL statement
	'           ByRef strWHERE - String containing the WHERE clause of the SQL statement
	'           ByVal v_lngTableNumber - Integer containing the parent Table Number
	'           ByVal v_lngChildTableNumber - Integer containing the child table number
	'           ByVal v_intDBType - Type of DB being targeted (0 = Access, 1 = SQL Server, etc...)
	'           ByVal v_lngGrid_ID - Unique key from RefGrids & RefGridsLink defined by the InfoKey
	'   Desc: uses InfoKeys defined to join any required tables in order to
	'         link child tables to parent tables using correct linkages
	'===============================================================================================================

	Dim rstColumn As Arrayset
	Dim rstChildColumn As Arrayset

	Dim strSQL As String
	Dim strColumnName As String
	Dim strChildColumn As String
	Dim strTableName As String
	Dim strChildTableName As String

	' Parent side of the link. The Grid_ID test is added only when v_lngGrid_ID > 0; otherwise any
	' grid linking these two tables qualifies.
	strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefGrids, RefGridsLink, RefColumn, RefParent WHERE " & IIf(v_lngGrid_ID > 0, "RefGrids.Grid_ID = " & CStr(v_lngGrid_ID) & " AND ", vbNullString) & "RefGrids.Tab_LinkID = " & v_lngTableNumber & " AND RefGrids.Child_Tab_LinkID = " & v_lngChildTableNumber & " AND " & "RefGridsLink.Tab_LinkID = RefGrids.Tab_LinkID AND " & "RefGridsLink.Grid_ID = RefGrids.Grid_ID AND " & "RefColumn.Tab_LinkID = RefGrids.Tab_LinkID AND " & "RefColumn.Col_ID = RefGridsLink.Col_ID AND " & "RefParent.Tab_LinkID = RefColumn.Tab_LinkID GROUP BY RefParent.TableName, RefColumn.CName"
	objRefCommonDB.OpenArraySet(strSQL, rstColumn)
	'Get Child Fields
	strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefGrids, RefGridsLink, RefColumn, RefParent WHERE " & IIf(v_lngGrid_ID > 0, "RefGrids.Grid_ID = " & CStr(v_lngGrid_ID) & " AND ", vbNullString) & "RefGrids.Tab_LinkID = " & v_lngTableNumber & " AND RefGrids.Child_Tab_LinkID = " & v_lngChildTableNumber & " AND " & "RefGridsLink.Tab_LinkID = RefGrids.Tab_LinkID AND " & "RefGridsLink.Grid_ID = RefGrids.Grid_ID AND " & "RefColumn.Tab_LinkID = RefGrids.Child_Tab_LinkID AND " & "RefColumn.Col_ID = RefGridsLink.Child_Col_ID AND " & "RefParent.Tab_LinkID = RefColumn.Tab_LinkID GROUP BY RefParent.TableName, RefColumn.CName"
	objRefCommonDB.OpenArraySet(strSQL, rstChildColumn)

	' Rows from the two sets are paired by position, so the nth parent column joins the nth child
	' column. When the counts differ, nothing is joined and every ByRef output keeps its incoming
	' value.
	If rstColumn.ArrayCount >= 0 And rstColumn.ArrayCount = rstChildColumn.ArrayCount Then
		Do Until rstColumn.EOF
			strTableName = WF(rstColumn.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)
			strColumnName = WF(rstColumn.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted)
			strChildTableName = WF(rstChildColumn.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)
			strChildColumn = WF(rstChildColumn.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted)

			Dim strFullyQualifiedAliasName As String
			strFullyQualifiedAliasName = ""

			' With an alias grid, the child table is joined under its upper-cased name with the
			' alias grid number appended, and Add2Joins receives that alias.
			If v_lngAliasGrid_ID > 0 Then
				strFullyQualifiedAliasName = WF(UCase(rstChildColumn.DefField("TableName").Value & v_lngAliasGrid_ID), v_intDBType, v_blnCrystalReportsFormatted)
				r_strOverRideField = strFullyQualifiedAliasName
			End If
			Call Add2Joins(strTableName, strColumnName, strChildTableName, strChildColumn, strFrom, strRelWhere, v_intDBType, strFullyQualifiedAliasName)

			If v_lngAliasGrid_ID > 0 Then
				' This replaces the alias value from a few lines up, so after the loop the caller
				' holds the last pair's child "table.column".
				r_strOverRideField = strChildTableName & "." & strChildColumn
			End If

			' Each pair adds "child.col = parent.col AND " onto whatever R_strWhere already held.
			' Crystal formatting wraps each field reference in braces, e.g. "{T2.C2} = {T1.C1} AND
			' ".
			If v_blnCrystalReportsFormatted = False Then
				R_strWhere = R_strWhere & strChildTableName & "." & strChildColumn & " = " & strTableName & "." & strColumnName & " AND "
			Else
				R_strWhere = R_strWhere & "{" & strChildTableName & "." & strChildColumn & "} = {" & strTableName & "." & strColumnName & "} AND "
			End If

			rstColumn.MoveNext()
			rstChildColumn.MoveNext()
		Loop 


		' The EXISTS prefix uses the last pair's child table. The result still ends in " AND "
		' with the parenthesis open, so whatever the caller appends must finish the condition and
		' close it.
		If v_blnCrystalReportsFormatted = False Then
			R_strWhere = "EXISTS (SELECT * FROM " & strChildTableName & " WHERE " & R_strWhere
		Else
			R_strWhere = "EXISTS (SELECT * FROM {" & strChildTableName & "} WHERE " & R_strWhere
		End If
	End If

End Sub

''' <summary>
''' Joins a parent table to the tables its combo column draws values from, as listed in RefCombo for
''' v_lngTableNumber/v_lngCol_ID. Joins go to strFrom and strRelWhere through Add2Joins. When the
''' requested child table and column are the bound combo itself, the parent's own column is returned
''' through v_strOverRideField2Display instead, and no join is added for that row.
''' </summary>
Private Sub GetComboRelation(ByRef objRefCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngCol_ID As Long, ByVal v_lngChildTableNumber As Long, ByVal v_lngChildCol_ID As Long, ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer, ByRef v_strOverRideField2Display As String, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False)
	Dim rstParentColumn As Arrayset
	Dim rstComboColumn As Arrayset
	Dim strSQL As String
	' TableName, CName and DefWhereClause here describe the combo table and column. Sorting
	' Col2Bind descending puts "Y" rows before rows with lower letters.
	strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause, RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID, RefCombo.Col2Bind FROM RefCombo, RefParent, RefColumn WHERE RefCombo.Tab_LinkID = " & v_lngTableNumber & " AND RefCombo.Col_ID = " & v_lngCol_ID & " AND RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = RefCombo.Combo_Col_ID ORDER BY RefCombo.Col2Bind DESC"
	objRefCommonDB.OpenArraySet(strSQL, rstComboColumn)
	If rstComboColumn.IsEmptySet = False Then
		' When ArrayCount is 0 on a non-empty set, the row is marked as bound in the in-memory
		' set, so it joins on v_lngCol_ID below.
		If rstComboColumn.ArrayCount = 0 And rstComboColumn.DefField("Col2Bind").Value <> "Y" Then
			rstComboColumn.DefField("Col2Bind").Value = "Y"
		End If

		rstComboColumn.MoveFirst()
		Do Until rstComboColumn.EOF
			Dim lngCol_ID As Long
			lngCol_ID = 0
			' A bound row joins on the caller's column, an unbound row on its own Add_Col_ID. A
			' row with neither is skipped.
			If rstComboColumn.DefField("Col2Bind").Value = "Y" Then
				lngCol_ID = v_lngCol_ID
			ElseIf rstComboColumn.DefField("Add_Col_ID").Value > 0 Then
				lngCol_ID = rstComboColumn.DefField("Add_Col_ID").Value
			End If

			If lngCol_ID > 0 Then

				' Looks up the parent table name and the column name for the chosen column in
				' v_lngTableNumber.
				strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & lngCol_ID
				objRefCommonDB.OpenArraySet(strSQL, rstParentColumn)

				If rstParentColumn.IsEmptySet = False Then
					' A bound row that matches the requested child table and column needs no join.
					' The parent column, upper-cased, becomes the display field, and the loop
					' stops, so later rows add nothing.
					If rstComboColumn.DefField("Combo_Tab_LinkID").Value = v_lngChildTableNumber And rstComboColumn.DefField("Combo_Col_ID").Value = v_lngChildCol_ID And rstComboColumn.DefField("Col2Bind").Value = "Y" Then
						v_strOverRideField2Display = WF(UCase(rstParentColumn.DefField("TableName").Value), v_intDBType, v_blnCrystalReportsFormatted) & "." & WF(UCase(rstParentColumn.DefField("CNAME").Value), v_intDBType, v_blnCrystalReportsFormatted)
						Exit Do
					End If
					Dim strTableName As String
					Dim strColumnName As String
					strTableName = WF(rstParentColumn.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted)
					strColumnName = WF(rstParentColumn.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted)
					' Joins parent table.column to combo table.column with no alias.
					Call Add2Joins(strTableName, strColumnName, WF(rstComboColumn.DefField("TableName").Value, v_intDBType, v_blnCrystalReportsFormatted), WF(rstComboColumn.DefField("CNAME").Value, v_intDBType, v_blnCrystalReportsFormatted), strFrom, strRelWhere, v_intDBType, "")
					If Len(Trim(rstComboColumn.DefField("DefWhereClause").Value)) > 0 Then
						' The combo table's default filter is added only if strRelWhere does not
						' already contain it, so repeated combos on one table add it once, each
						' time followed by " AND ".
						If InStr(strRelWhere, rstComboColumn.DefField("DefWhereClause").Value) = 0 Then
							strRelWhere = strRelWhere & rstComboColumn.DefField("DefWhereClause").Value & " AND "
						End If
					End If
				End If
			End If
			rstComboColumn.MoveNext()
		Loop 
	End If
End Sub

	''' <summary>
	''' Linear search of the 1-based collection for the first field whose six link IDs all match,
	''' with the four parent IDs passed through NC before comparing. It returns that position (e.g.
	''' 3 for the third item), or -1 when nothing matches, so a duplicate later in the collection is
	''' never returned.
	''' </summary>
	Public Function GetFieldID(ByRef r_objQBFields As Collection, ByVal v_lngTab_LinkID As Long, ByVal v_lngCol_ID As Long, ByVal v_lngParent_Tab_LinkID As Long, ByVal v_lngParent_Col_ID As Long, ByVal v_lngParentGrid_Tab_LinkID As Long, ByVal v_lngParentGrid_Col_ID As Long) As Integer

		Dim lngCount As Integer
		Dim objQBField As clsQBField
		GetFieldID = -1
		For lngCount = 1 To r_objQBFields.Count
			objQBField = r_objQBFields(lngCount)
			If objQBField.Tab_LinkID = v_lngTab_LinkID And objQBField.Col_ID = v_lngCol_ID And NC((objQBField.Parent_Tab_LinkID)) = v_lngParent_Tab_LinkID And NC(objQBField.Parent_Col_ID) = v_lngParent_Col_ID And NC(objQBField.ParentGrid_Tab_LinkID) = v_lngParentGrid_Tab_LinkID And NC((objQBField.ParentGrid_Col_ID)) = v_lngParentGrid_Col_ID Then
				GetFieldID = lngCount
				Exit Function
			End If
		Next lngCount

	End Function


	Public Sub RestSelect(ByRef objQBCommonDB As clsCommonDBLayer, ByVal v_intDBType As Integer, ByRef r_objQBFields As Collection, ByRef r_colSelect As Collection, ByVal v_lngQBProp_RowID As Long, ByVal v_lngTableNumber As Long, ByVal v_blnSearchOnly As Boolean)
		'=============================================================================================================
		'   name: RestSelect
		'   desc: restores the select part of the Select Collection from the database
		'=============================================================================================================
		Dim varRstResults As Object

		Dim objSelect As clsSelect
		Dim strSql As String
		Dim lngIndex As Integer
		Dim lngCurrCount As Integer
		Dim intFieldID As Integer
		varRstResults = Nothing

		' Both branches build the same query. v_blnSearchOnly selects rows whose QueryType is 'S',
		' otherwise every other type. FieldOrder sets the order of the rebuilt collection.
		If v_intDBType = 0 Then
			strSql = "Select Tab_LinkID, Col_ID, FieldType, FieldFormat, Title, FieldName, QBSize, QBSort, QBAggregate, NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, FieldOrder, Parent_Tab_LinkID, Parent_Col_ID, ParentGrid_Tab_LinkID, ParentGrid_Col_ID " & "FROM QBSelect WHERE ScreenNum = " & CStr(v_lngTableNumber) & " AND QBProperties_RowID = " & CStr(v_lngQBProp_RowID) & " AND QueryType " & IIf(v_blnSearchOnly, "=", "<>") & " 'S' " & "ORDER BY FieldOrder"
		Else
			strSql = "Select Tab_LinkID, Col_ID, FieldType, FieldFormat, Title, FieldName, QBSize, QBSort, QBAggregate, NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, FieldOrder, Parent_Tab_LinkID, Parent_Col_ID, ParentGrid_Tab_LinkID, ParentGrid_Col_ID " & "FROM QBSelect WHERE ScreenNum = " & CStr(v_lngTableNumber) & " AND QBProperties_RowID = " & CStr(v_lngQBProp_RowID) & " AND QueryType " & IIf(v_blnSearchOnly, "=", "<>") & " 'S' " & "ORDER BY FieldOrder"
		End If

		' When OpenSQL returns False, the sub exits before clearing, so r_colSelect keeps its
		' previous contents.
		If objQBCommonDB.OpenSQL(strSql, varRstResults, Nothing, False) = False Then Exit Sub


		'remove all previous objects in select
		lngCurrCount = r_colSelect.Count
		' Removing from the highest index down keeps the remaining indexes valid while items are
		' deleted.
		For lngIndex = lngCurrCount To 1 Step -1
			r_colSelect.Remove(lngIndex)
		Next lngIndex

		If IsNothing(varRstResults) = False Then

			' varRstResults is indexed (row, column), with columns in the SELECT's order: 0
			' Tab_LinkID, 1 Col_ID, and 14 to 17 the parent IDs. UBound on dimension 1 is the last
			' row index.
			lngCurrCount = UBound(varRstResults, 1)
			For lngIndex = 0 To lngCurrCount
				objSelect = New clsSelect
				intFieldID = GetFieldID(r_objQBFields, varRstResults(lngIndex, 0), varRstResults(lngIndex, 1), NC(varRstResults(lngIndex, 14)), NC(varRstResults(lngIndex, 15)), NC(varRstResults(lngIndex, 16)), NC(varRstResults(lngIndex, 17)))
				' Rows whose field is not found in r_objQBFields are dropped silently. FieldID
				' stores a 1-based position, so it stays correct only while r_objQBFields keeps
				' the same order.
				If intFieldID >= 0 Then
					objSelect.FieldID = intFieldID
					objSelect.FieldType = CC(varRstResults(lngIndex, 2))
					objSelect.FieldFormat = CC(varRstResults(lngIndex, 3))
					' Title is cut to 50 characters and FieldName to 100.
					objSelect.Title = Left(CC(varRstResults(lngIndex, 4)), 50)
					objSelect.FieldName = Left(CC(varRstResults(lngIndex, 5)), 100)
					objSelect.Size = NC(varRstResults(lngIndex, 6))
					objSelect.Sort = CC(varRstResults(lngIndex, 7))
					objSelect.Aggregate = CC(varRstResults(lngIndex, 8))
					objSelect.NumChars = NC(varRstResults(lngIndex, 9))
					objSelect.FmtIntDigits = NC(varRstResults(lngIndex, 10))
					objSelect.FmtDecDigits = NC(varRstResults(lngIndex, 11))
					' LeadingZeros is True for any non-zero stored value.
					objSelect.LeadingZeros = varRstResults(lngIndex, 12) <> 0
					objSelect.FieldOrder = NC(varRstResults(lngIndex, 13))
					r_colSelect.Add(objSelect)
					objSelect = Nothing
				End If
			Next lngIndex

		End If

	End Sub


End Module
