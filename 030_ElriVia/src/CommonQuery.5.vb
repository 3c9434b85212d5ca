Option Strict Off
Option Explicit On


Partial Module CommonQuery


	Public Sub RestWhere(ByRef objCommonDB As CommonDBLayer.clsCommonDBLayer, ByRef arsQBFields As CommonDBLayer.Arrayset, ByRef r_colWhere As Collection, ByVal v_lngQueryID As Long, ByVal v_lngTableNumber As Long, ByVal v_blnSearchOnly As Boolean)
		'===============================================================================================
		'Description: This restores the previously saved Where Criteria
		'
		'Parameters: v_lngQueryID - If Search Only then just opening the Search Criteria from the previous QBTemp record
		'       Otherwise restoring last save.
		'            v_lngTableNumber - The Main Table
		'            v_blnSearchOnly - NOT MAIN Query
		'Change History
		' Date      Reason
		' 03/05/01  Fix Status History and Multi-Select Lookups
		' 08/31/04  Upsize
		'================================================================================================

		Dim strSQL As String
		Dim lngReturn As Integer
		Dim lngWhereNumber As Integer
		Dim objWhere As clsWhere
		Dim avntWhere As Object
		Dim lngCount As Integer

		'Description: Restore the Selection Criteria
		strSQL = "SELECT Tab_LinkID, Col_ID, FieldType, FieldName, Operation, Operator, BeginGroup, EndGroup, StringValue, " & "DateValue, NumericValue, Parent_Tab_LinkID, Parent_Col_ID, CurrDatePlus, DateType " & "FROM QBWhere WHERE ScreenNum = " & CStr(v_lngTableNumber) & " AND QBProperties_RowID = " & CStr(v_lngQueryID) & " AND " & "QueryType " & IIf(v_blnSearchOnly, "=", "<>") & " 'S' ORDER BY FieldOrder"

		' If the read fails, the caller's existing criteria stay as they were, because the
		' collection has not been cleared yet.
		If Not objCommonDB.OpenSQL(strSQL, avntWhere, Nothing, False) Then
			Exit Sub
		End If

		lngCount = r_colWhere.Count

		' Removes from the end because Collection is 1-based and each Remove shifts the later
		' items down.
		For lngWhereNumber = lngCount To 1 Step -1
			r_colWhere.Remove(lngWhereNumber)
		Next 'lngWhereNumber

		If Not IsNothing(avntWhere) Then

			' The For bound is read once at loop start, so reusing lngReturn for the field row
			' inside the loop does not change how many rows are read.
			lngReturn = UBound(avntWhere, 1)

			For lngWhereNumber = 0 To lngReturn

				' The avntWhere column numbers follow the SELECT list order, so changing that list
				' means changing every index here. Saved criteria whose column is no longer in
				' arsQBFields get -1 and are dropped.
				lngReturn = GetFieldID(arsQBFields, CLng(avntWhere(lngWhereNumber, 0)), CLng(avntWhere(lngWhereNumber, 1)), CLng(avntWhere(lngWhereNumber, 11)), CLng(avntWhere(lngWhereNumber, 12)))

				If lngReturn >= 0 Then
					objWhere = New clsWhere
					objWhere.FieldID = lngReturn
					objWhere.FieldType = CC(avntWhere(lngWhereNumber, 2))
					objWhere.FieldName = Left(CC(avntWhere(lngWhereNumber, 3)), 100)
					objWhere.Operation = CC(avntWhere(lngWhereNumber, 4))
					objWhere.Operator = CC(avntWhere(lngWhereNumber, 5))
					objWhere.BeginGroup = (avntWhere(lngWhereNumber, 6) <> 0)
					objWhere.EndGroup = (avntWhere(lngWhereNumber, 7) <> 0)
					' GetFieldID leaves arsQBFields positioned on the matched row, so CheckType is
					' read from the field this criterion belongs to.
					objWhere.CheckType = IIf(CC(arsQBFields.DefField("CheckType").Value(0)) = "Y", "Y", "N")
					objWhere.CurrDatePlus = (avntWhere(lngWhereNumber, 13) <> 0)
					objWhere.DateType = CC(avntWhere(lngWhereNumber, 14))


					Select Case avntWhere(lngWhereNumber, 2).ToString

						Case "D"
							'If date then check plus field
							If objWhere.CurrDatePlus Then
								' A relative date keeps its day offset in NumericValue, and
								' SQLFieldType adds it to Now. A fixed date comes from DateValue.
								objWhere.Value = avntWhere(lngWhereNumber, 10)
							Else
								objWhere.Value = avntWhere(lngWhereNumber, 9)
							End If

						Case "C", "M"
							objWhere.Value = CC(avntWhere(lngWhereNumber, 8))

						Case "N", "S", "A"
							objWhere.Value = NC(avntWhere(lngWhereNumber, 10))

						Case "B"
							' A check-box field with CheckType "Y" is stored as a number. Any
							' other check box is stored as text.
							If objWhere.CheckType = "Y" Then
								objWhere.Value = NC(avntWhere(lngWhereNumber, 10))
							Else
								objWhere.Value = CC(avntWhere(lngWhereNumber, 8))
							End If

					End Select

					r_colWhere.Add(objWhere)
					objWhere = Nothing
				End If

			Next

		End If

	End Sub

	Public Function GetFieldID(ByRef arsQBFields As CommonDBLayer.Arrayset, ByVal v_lngTab_LinkID As Long, ByVal v_lngCol_ID As Long, ByVal v_lngParent_Tab_LinkID As Long, ByVal v_lngParent_Col_ID As Long) As Integer
		'===============================================================================================
		'Description: Used to get the QBFields recordset row with the Search Criteria
		'
		'Parameters: arsQbFields - Recordset hold the columns for the Source/Current Table
		'            v_lngTab_LinkID -  The Table Link ID for the column that have criteria on
		'            v_lngCol_ID -  The Column ID for the column that have criteria on
		'            v_lngParent_Tab_LinkID - The Parent Tablelink holds the date for the Table
		'            v_lngParent_Col_ID - The Parent Column ID holds the data for the Column
		'
		'Assumptions: NONE
		'
		'Returns: Rowid or -1 if not found
		'
		'Change History:
		' Date       Reason
		' 10/16/01   Build for QBModule
		'
		'=================================================================================================

		Dim lngRow As Integer

		lngRow = -1

		With arsQBFields

			.MoveFirst()

			Do While Not .EOF

				If .DefField("Tab_LinkID").Value(0) = v_lngTab_LinkID And
						.DefField("Col_ID").Value(0) = v_lngCol_ID And
						NC(.DefField("Parent_Tab_LinkID").Value(0)) = v_lngParent_Tab_LinkID And
						NC(.DefField("Parent_Col_ID").Value(0)) = v_lngParent_Col_ID Then

					' The loop exits without MoveNext, so the recordset stays on the matching row
					' for the caller. If nothing matches, the cursor ends at EOF and -1 is
					' returned.
					lngRow = .AbsolutePosition
					Exit Do
				Else
					.MoveNext()
				End If

			Loop

		End With

		Return lngRow

	End Function

	Private Sub GetComboRelationWithWhere(ByRef objRefCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal v_lngTableNumber As Long,
		ByVal v_lngCol_ID As Long, ByVal v_lngChildTableNumber As Long,
		ByVal v_lngChildCol_ID As Long, ByRef r_strParentFrom As String,
		ByRef strFrom As String, ByRef strRelWhere As String, ByVal v_intDBType As Integer,
		ByRef v_strOverRideField2Display As String, Optional v_blnCrystalReportsFormatted As Boolean = False)
		'===============================================================================================
		'Description:  This check to see if a Parent Table needs to be FROM so that we can bring correct values
		'           Especially used when needed to program (Replace)
		'
		'Assumptions: NONE
		'
		'Returns: r_strParentFrom -  Parent Table
		'         r_strRelWhere - Rel Where
		'
		' Change History
		' Date        Reason
		' 10/31/03    Add Overrides
		'================================================================================================

		Dim objRsP As New CommonDBLayer.Arrayset
		Dim objRs As New CommonDBLayer.Arrayset
		Dim strSQL As String
		Dim lngOverRideCol_ID As Long

		strSQL = ""
		lngOverRideCol_ID = 0
		' Only strRelWhere is reset here. r_strParentFrom keeps adding tables across calls.
		strRelWhere = ""

		' Sorting Col2Bind descending puts the "Y" rows first, so a display override is found
		' before any joins are built.
		strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause, " & "RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID, " & "RefCombo.Col2Bind FROM RefCombo, RefParent, RefColumn WHERE RefCombo.Tab_LinkID = " & CStr(v_lngTableNumber) & " AND RefCombo.Col_ID = " & CStr(v_lngCol_ID) & " AND RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = RefCombo.Combo_Col_ID ORDER BY RefCombo.Col2Bind DESC"
		objRefCommonDB.OpenArraySet(strSQL, objRs)

		If Not objRs.IsEmptySet Then

			objRs.MoveFirst()

			Do While Not objRs.EOF

				lngOverRideCol_ID = 0

				If objRs.DefField("Col2Bind").Value(0) = "Y" Then
					lngOverRideCol_ID = v_lngCol_ID
				ElseIf objRs.DefField("Add_Col_ID").Value(0) > 0 Then
					lngOverRideCol_ID = CLng(objRs.DefField("Add_Col_ID").Value(0))
				End If

				If lngOverRideCol_ID > 0 Then
					strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefParent, RefColumn " & "WHERE RefParent.Tab_LinkID = " & CStr(v_lngTableNumber) & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & CStr(lngOverRideCol_ID)
					objRefCommonDB.OpenArraySet(strSQL, objRsP)

					If Not objRsP.IsEmptySet Then

						If objRs.DefField("Combo_Tab_LinkID").Value(0) = v_lngChildTableNumber And
								objRs.DefField("Combo_Col_ID").Value(0) = v_lngChildCol_ID And objRs.DefField("Col2Bind").Value(0) = "Y" Then

							v_strOverRideField2Display = WF(UCase(objRsP.DefField("TableName").Value(0)), v_intDBType, v_blnCrystalReportsFormatted) & "." & WF(UCase(objRsP.DefField("CName").Value(0)), v_intDBType, v_blnCrystalReportsFormatted)
							' Finding the override ends the scan, so joins from later rows are not
							' added.
							Exit Do

						Else

							If InStr(r_strParentFrom, WF(UCase(objRsP.DefField("TableName").Value(0)), v_intDBType, v_blnCrystalReportsFormatted)) = 0 Then
								r_strParentFrom = r_strParentFrom & IIf(Len(r_strParentFrom) > 0, ", ", "") & WF(UCase(objRsP.DefField("TableName").Value(0)), v_intDBType, v_blnCrystalReportsFormatted)
							End If

							strFrom = WF(objRs.DefField("TableName").Value(0), v_intDBType, v_blnCrystalReportsFormatted)
							' Every condition ends with " AND ", so the caller must append a
							' further condition or cut off the trailing text.
							strRelWhere = strRelWhere & WF(objRs.DefField("TableName").Value(0), v_intDBType, v_blnCrystalReportsFormatted) & "." & WF(objRs.DefField("CName").Value(0), v_intDBType, v_blnCrystalReportsFormatted) & " = " & WF(objRsP.DefField("TableName").Value(0), v_intDBType, v_blnCrystalReportsFormatted) & "." & WF(objRsP.DefField("CName").Value(0), v_intDBType, v_blnCrystalReportsFormatted) & " AND "

							If Len(Trim(objRs.DefField("DefWhereClause").Value(0))) > 0 Then
								' The table's default clause is added only once, even if several
								' rows share the table.
								If InStr(strRelWhere, objRs.DefField("DefWhereClause").Value(0)) = 0 Then
									strRelWhere = strRelWhere & objRs.DefField("DefWhereClause").Value(0) & " AND "
								End If
							End If

						End If

					End If

				End If

				objRs.MoveNext()

			Loop

		End If

	End Sub


	Private Function SQLFieldType(ByVal v_intDBType As Integer, ByVal varText As Object, ByVal strFieldType As String, ByVal v_strCheckType As String, ByVal v_blnCurrDatePlus As Boolean) As String
		'===============================================================================================
		'DESCRIPTION: Get the Calculated SQL for a Field
		'
		'RETURNS: String
		'
		'Change History
		' 10/29/01   Upsize Hotfix 5.6 b Enough Time Frames
		'===============================================================================================

		Dim strSQLFieldType As String
		strSQLFieldType = ""

		' Any field type not listed here yields an empty string.
		Select Case strFieldType

			Case "C", "M"
				strSQLFieldType = "'" & ApConv(varText) & "'"

			Case "D"
				'Two types Advance or Specific
				If v_blnCurrDatePlus Then
					' The stored value is a day offset from the moment the SQL is built. For
					' example, -7 gives seven days before now.
					strSQLFieldType = SQLDate(v_intDBType, DateAdd("d", CDbl(varText), Now), Nothing)
				Else
					strSQLFieldType = SQLDate(v_intDBType, CDate(varText), Nothing)
				End If

			Case "N", "S", "A"
				' Str always uses "." as the decimal separator and puts a leading space before
				' positive numbers, which Trim removes. For example, 3.5 becomes "3.5".
				strSQLFieldType = Trim(Str(NC(varText)))

			Case "B"
				If v_strCheckType = "Y" Then
					strSQLFieldType = Trim(Str(NC(varText)))
				Else
					strSQLFieldType = "'" & ApConv(Trim(varText)) & "'"
				End If

		End Select

		SQLFieldType = strSQLFieldType

	End Function

End Module
