' Builds join SQL for reports from the Ref* metadata tables and keeps the saved query-builder
' state in the QB* tables. The grid and combo routines read parent and child table/column names,
' pass each name through WF with the caller's DBType and Crystal flag, and hand each pair to
' Add2Joins. Add2Joins extends the caller's FROM and WHERE strings, which are passed ByRef and
' build up over calls. LoadProperties purges stale temporary queries and then opens or seeds the
' properties for one query. RestSelect rebuilds the caller's collection of clsSelect field
' definitions from QBSelect.
Imports VB = Microsoft.VisualBasic

Partial Module CommonQuery

	Private Sub GetGridRelation(ByRef objRefCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngChildTableNumber As Long, ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False)
        '^*******************************************************************************
        '
        '     Function:    GetGridRelation
        '     Description: Determines the relationships for subform reports and
        '                  generates the join SQL for query
        '
        '*******************************************************************************
        Dim arsParentPri As New CommonDBLayer.Arrayset
        Dim arsParentSec As New CommonDBLayer.Arrayset
		Dim strSQL As String
		Dim strPriTable As String
		Dim strPriField As String
        Dim strSecTable As String

        strSQL = ""

        'First determine the key relationships between the two screens
		strSQL = "SELECT RefParent.TableName, RefColumn.CName " & "FROM RefGrids, RefGridsLink, RefColumn, RefParent " & "WHERE RefGrids.Tab_LinkID = " & v_lngTableNumber & " " & "AND RefGrids.Child_Tab_LinkID = " & v_lngChildTableNumber & " " & "AND RefGridsLink.Tab_LinkID = RefGrids.Tab_LinkID " & "AND RefGridsLink.Grid_ID = RefGrids.Grid_ID " & "AND RefColumn.Tab_LinkID = RefGrids.Tab_LinkID " & "AND RefColumn.Col_ID = RefGridsLink.Col_ID " & "AND RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & "GROUP BY RefParent.TableName, RefColumn.CName"

        ' This query and the next differ only in how RefColumn is joined: Tab_LinkID/Col_ID here,
        ' Child_Tab_LinkID/Child_Col_ID there. So arsParentPri holds the parent side of each link
        ' column and arsParentSec holds the child side.
        objRefCommonDB.OpenArraySet(strSQL, arsParentPri)

		strSQL = "SELECT RefParent.TableName, RefColumn.CName " & "FROM RefGrids, RefGridsLink, RefColumn, RefParent " & "WHERE RefGrids.Tab_LinkID = " & v_lngTableNumber & " " & "AND RefGrids.Child_Tab_LinkID = " & v_lngChildTableNumber & " " & "AND RefGridsLink.Tab_LinkID = RefGrids.Tab_LinkID " & "AND RefGridsLink.Grid_ID = RefGrids.Grid_ID " & "AND RefColumn.Tab_LinkID = RefGrids.Child_Tab_LinkID " & "AND RefColumn.Col_ID = RefGridsLink.Child_Col_ID " & "AND RefParent.Tab_LinkID = RefColumn.Tab_LinkID " & "GROUP BY RefParent.TableName, RefColumn.CName"

		objRefCommonDB.OpenArraySet(strSQL, arsParentSec)

		' Rows are paired by position, so joins are added only when both sets report the same
		' ArrayCount. If the counts differ, no join is added at all and strFrom/strRelWhere are
		' left untouched.
		If arsParentPri.ArrayCount >= 0 And arsParentPri.ArrayCount = arsParentSec.ArrayCount Then
			Do Until arsParentPri.EOF

				strPriTable = WF(arsParentPri.DefField("TableName").Value(0), v_intDBType, v_blnCrystalReportsFormatted)
				strPriField = WF(arsParentPri.DefField("CName").Value(0), v_intDBType, v_blnCrystalReportsFormatted)

				strSecTable = WF(arsParentSec.DefField("TableName").Value(0), v_intDBType, v_blnCrystalReportsFormatted)

				Add2Joins(strPriTable, strPriField, strSecTable, WF(arsParentSec.DefField("CName").Value(0), v_intDBType, v_blnCrystalReportsFormatted), strFrom, strRelWhere, v_intDBType)

				' Both sets advance together to keep the pairing aligned. The loop ends on the
				' parent set's EOF, which the equal-count check makes coincide with the child
				' set's.
				arsParentPri.MoveNext()
				arsParentSec.MoveNext()
			Loop

        End If

    End Sub

    Private Sub GetComboRelation(ByRef objRefCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngCol_ID As Long, ByVal v_lngChildTableNumber As Long, ByVal v_lngChildCol_ID As Long, ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer, ByRef v_strOverRideField2Display As String, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False)
		Dim arsParentPri As New CommonDBLayer.Arrayset
		Dim arsParentSec As New CommonDBLayer.Arrayset

        Dim strSQL As String

		Dim strPriTable As String
		Dim strPriField As String
		Dim strSecTable As String
		Dim lngComboParent As Long
        '^*******************************************************************************
        '
        '     Function:    GetComboRelation
        '     Description: Finds the relationship referenced by a Combo link based on
        '                  display field from dataentry.
        '
        '*******************************************************************************

        strSQL = ""
		lngComboParent = 0
		' Sorting Col2Bind descending puts rows marked 'Y' ahead of lower values such as 'N'. The
		' bound row for a combo is therefore examined before its additional-column rows.
		strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause, RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, " & "RefCombo.Add_Col_ID, RefCombo.Col2Bind " & "FROM RefCombo, RefParent, RefColumn " & "WHERE RefCombo.Tab_LinkID = " & v_lngTableNumber & " " & "AND RefCombo.Col_ID = " & v_lngCol_ID & " " & "AND RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID " & "AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & "AND RefColumn.Col_ID = RefCombo.Combo_Col_ID " & "ORDER BY RefCombo.Col2Bind DESC"

		objRefCommonDB.OpenArraySet(strSQL, arsParentSec)


		If Not arsParentSec.IsEmptySet Then
			arsParentSec.MoveFirst()


			Do Until arsParentSec.EOF
				' Reset for each combo row so a value from a previous row cannot carry over.
				lngComboParent = 0
				' A bound combo uses its own column as the parent key. Otherwise a positive
				' Add_Col_ID is used, for example Col2Bind 'N' with Add_Col_ID 7 gives 7. With
				' neither, lngComboParent stays 0 and the row is skipped.
				If arsParentSec.DefField("Col2Bind").Value(0) = "Y" Then
					lngComboParent = v_lngCol_ID
				ElseIf arsParentSec.DefField("Add_Col_ID").Value(0) > 0 Then
					lngComboParent = arsParentSec.DefField("Add_Col_ID").Value(0)
				End If

				If lngComboParent > 0 Then
					' Looks up the name of the chosen parent column within the calling screen's
					' own table, v_lngTableNumber.
					strSQL = "SELECT RefParent.TableName, RefColumn.CName " & "FROM RefParent, RefColumn " & "WHERE RefParent.Tab_LinkID = " & v_lngTableNumber & " " & "AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & "AND RefColumn.Col_ID = " & lngComboParent

					objRefCommonDB.OpenArraySet(strSQL, arsParentPri)

					If Not arsParentPri.IsEmptySet Then
						' When the bound combo points at exactly the requested child table and
						' column, no join is needed. The display field is replaced by the
						' upper-cased parent TABLE.COLUMN, and the method returns at once, though
						' joins added by earlier rows remain.
						If arsParentSec.DefField("Combo_Tab_LinkID").Value(0) = v_lngChildTableNumber And arsParentSec.DefField("Combo_Col_ID").Value(0) = v_lngChildCol_ID And arsParentSec.DefField("Col2Bind").Value(0) = "Y" Then

							v_strOverRideField2Display = WF(UCase(arsParentPri.DefField("TableName").Value(0)), v_intDBType, v_blnCrystalReportsFormatted) & "." & WF(UCase(arsParentPri.DefField("CName").Value(0)), v_intDBType, v_blnCrystalReportsFormatted)

							Exit Sub
						Else

							strPriTable = WF(arsParentPri.DefField("TableName").Value(0), v_intDBType, v_blnCrystalReportsFormatted)
							strPriField = WF(arsParentPri.DefField("CName").Value(0), v_intDBType, v_blnCrystalReportsFormatted)
							strSecTable = WF(arsParentSec.DefField("TableName").Value(0), v_intDBType, v_blnCrystalReportsFormatted)

							Add2Joins(strPriTable, strPriField, strSecTable, WF(arsParentSec.DefField("CName").Value(0), v_intDBType, v_blnCrystalReportsFormatted), strFrom, strRelWhere, v_intDBType)
							' The combo's default WHERE clause is appended once, with a trailing "
							' AND " that the caller's final WHERE text must absorb. The InStr test
							' stops the same clause being added twice when several combos share
							' it.
							If Len(Trim(arsParentSec.DefField("DefWhereClause").Value(0))) > 0 Then
								If InStr(strRelWhere, arsParentSec.DefField("DefWhereClause").Value(0)) = 0 Then
									strRelWhere = strRelWhere & arsParentSec.DefField("DefWhereClause").Value(0) & " AND "
								End If
                            End If
						End If
                    End If
                End If
                arsParentSec.MoveNext()
            Loop
        End If

    End Sub

    Public Sub LoadProperties(ByRef Sys As CommonSystem.clsSystem, ByRef r_arsQBProperties As CommonDBLayer.Arrayset, ByVal v_lngQueryID As Long, ByVal v_lngTableNumber As Long)
        '^*******************************************************************************
        '
        '     Function:    LoadProperties
        '     Description: Opens the QBPProperties arrayset and retrieves the properties
        '                  most currently modified
        '
        '*******************************************************************************
		Dim strSQL As String
        Dim Ars As CommonDBLayer.Arrayset
		Dim datQBHeading As Date

		' Cutoff for temporary queries is twenty minutes before now; rows whose ActivityDate is at
		' or before it are purged.
		datQBHeading = VB.DateAdd(Microsoft.VisualBasic.DateInterval.Minute, - 20, VB.Now)
		' For DBType 2, IsNull(QBTemp,0) turns a NULL flag into 0, so such rows are kept. The
		' other branch compares directly, and a NULL comparison likewise excludes the row.
		If Sys.DBType = 2 Then
			strSQL = "DELETE FROM QBProperties " & "WHERE ActivityDate <= " & SQLDate(Sys.DBType, datQBHeading, datQBHeading) & " " & "AND IsNull(QBTemp,0) <> 0"
		Else
			strSQL = "DELETE FROM QBProperties " & "WHERE ActivityDate <= " & SQLDate(Sys.DBType, datQBHeading, datQBHeading) & " " & "AND QBTemp <> 0"
		End If

		Sys.objCommonDB.ExecuteSQL(strSQL)

		' Child rows are removed after the property purge so that selections and criteria orphaned
		' by it, or left from earlier, go too.
		strSQL = "DELETE FROM QBSelect " & "WHERE Not Exists (SELECT * FROM QBProperties WHERE QBProperties.RowID = QBSelect.QBProperties_RowID)"
		Sys.objCommonDB.ExecuteSQL(strSQL)

		strSQL = "DELETE FROM QBWhere " & "WHERE Not Exists (SELECT * FROM QBProperties WHERE QBProperties.RowID = QBWhere.QBProperties_RowID)"
		Sys.objCommonDB.ExecuteSQL(strSQL)

		strSQL = "SELECT * FROM QBProperties " & "WHERE ScreenNum = " & v_lngTableNumber & " " & "AND RowID = " & v_lngQueryID

        ' If the open fails, nothing is seeded into r_arsQBProperties, but the activity-date
        ' update below still runs.
        If Sys.objCommonDB.OpenArraySet(strSQL, r_arsQBProperties) Then
            'SQL opened successfully

            Ars = r_arsQBProperties

            If Ars.IsEmptySet Then
                'This is the first time a report has been done for this screen

                Ars.AddNew()
                Ars.DefField("Heading").Value(0) = "Query Results"
                Ars.DefField("PageOrient").Value(0) = "P"
                Ars.DefField("PageSize").Value(0) = "L"
                Ars.DefField("QBTemp").Value(0) = 1
                ' Ties the new query to the current security user.
                Ars.DefField("SecUsers_RowID").Value(0) = Sys.objSecurity.RowID

            End If

        End If

        ' Refreshing ActivityDate keeps an existing temporary query from being purged on the next
        ' call; IDs of zero or less are skipped.
        If v_lngQueryID > 0 Then
			strSQL = "UPDATE QBProperties SET ActivityDate = " & SQLDate(Sys.DBType, VB.Now, VB.Now) & " WHERE RowID = " & v_lngQueryID

			Sys.objCommonDB.ExecuteSQL(strSQL)
		End If

	End Sub

    Public Sub RestSelect(ByRef objCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal v_intDBType As Integer, ByRef arsQBFields As CommonDBLayer.Arrayset, ByRef r_colSelect As Collection, ByVal v_lngQueryID As Long, ByVal v_lngTableNumber As Long, ByVal v_blnSearchOnly As Boolean)
        '^*******************************************************************************
        '
        '     Function:    RestSelect
        '     Description: Populates the collection of selected fields to display in
        '                  the rpt
        '
        '*******************************************************************************
		Dim strSQL As String
        Dim varSelect As Object
        Dim objSelect As clsSelect
		Dim i As Integer
		Dim k As Integer
		Dim intFieldID As Integer

		varSelect = Nothing

		' Both branches build the same statement. v_blnSearchOnly chooses QueryType = 'S' rows or
		' all other rows, always in FieldOrder.
		If v_intDBType = 0 Then


			strSQL = "Select Tab_LinkID, Col_ID, FieldType, FieldFormat, " & "Title, FieldName, QBSize, QBSort, QBAggregate, " & "NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, " & "FieldOrder, Parent_Tab_LinkID, Parent_Col_ID " & "FROM QBSelect " & "WHERE ScreenNum = " & v_lngTableNumber & " " & "AND QBProperties_RowID = " & v_lngQueryID & " " & "AND QueryType " & VB.IIf(v_blnSearchOnly, "=", "<>") & " 'S' " & "ORDER BY FieldOrder"
		Else

			strSQL = "Select Tab_LinkID, Col_ID, FieldType, FieldFormat, " & "Title, FieldName, QBSize, QBSort, QBAggregate, " & "NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, " & "FieldOrder, Parent_Tab_LinkID, Parent_Col_ID " & "FROM QBSelect " & "WHERE ScreenNum = " & v_lngTableNumber & " " & "AND QBProperties_RowID = " & v_lngQueryID & " " & "AND QueryType " & VB.IIf(v_blnSearchOnly, "=", "<>") & " 'S' " & "ORDER BY FieldOrder"
		End If


		' On failure the method returns before clearing, so the caller's collection keeps its
		' previous contents.
		If objCommonDB.OpenSQL(strSQL, varSelect, Nothing, False) = False Then
			Exit Sub
		End If

		'Clear the selected fields collection

		For i = r_colSelect.Count To 1 Step - 1
			r_colSelect.Remove(i)
		Next i

		If Not VB.IsNothing(varSelect) Then
			'Set the fields in the collection from the arrayset

			k = VB.UBound(varSelect, 1)
			For i = 0 To k
				objSelect = New clsSelect
				' GetFieldID resolves the stored table, column and parent keys to a position in
				' arsQBFields. A negative result drops the row, so fields no longer present in
				' arsQBFields are silently left out.
				intFieldID = GetFieldID(arsQBFields, varSelect(i, 0), varSelect(i, 1), varSelect(i, 14), varSelect(i, 15))
				If intFieldID >= 0 Then
					objSelect.FieldID = intFieldID
					objSelect.FieldType = CC(varSelect(i, 2))
					objSelect.FieldFormat = CC(varSelect(i, 3))
					' Title and FieldName are cut to at most 100 characters.
					objSelect.Title = VB.Left(CC(varSelect(i, 4)), 100)
					objSelect.FieldName = VB.Left(CC(varSelect(i, 5)), 100)
					objSelect.Size = NC(varSelect(i, 6))
					objSelect.Sort = CC(varSelect(i, 7))
					objSelect.Aggregate = CC(varSelect(i, 8))
					objSelect.NumChars = CInt(NC(varSelect(i, 9)))
					objSelect.FmtIntDigits = CInt(NC(varSelect(i, 10)))
					objSelect.FmtDecDigits = CInt(NC(varSelect(i, 11)))
					' Any non-zero stored value turns on leading zeros.
					objSelect.LeadingZeros = NC(varSelect(i, 12)) <> 0
					objSelect.FieldOrder = CInt(NC(varSelect(i, 13)))

					r_colSelect.Add(objSelect)
					objSelect = Nothing
				End If
			Next i
		End If

	End Sub

End Module
