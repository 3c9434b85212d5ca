''' <summary>
''' Builds SQL text pieces and hands out new numeric keys through the clsCommonDBLayer object passed
''' in. NewSeqID reads a one-row counter table and either advances it with UPDATE or seeds it with
''' INSERT. Unless the sequence is forced, it also reads the current maximum of the target column,
''' so the key it returns can follow rows already in that table. SQLStr and DF turn values into
''' literals that are joined into SQL text, and they return the bare word Null when there is nothing
''' to write.
''' </summary>
Module UtilityDB

	''' <summary>
	''' Returns the next sequence value for v_strFieldName. v_strSeqTable must be a
	''' table with one record and one field. If the sequence table is empty or the
	''' fieldvalue lower than max of v_strTableName.v_strFieldName, it updates the
	''' sequence table and returns its value.
	''' </summary>
	Public Function NewSeqID(ByVal r_objCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal v_strTableName As String, ByVal v_strFieldName As String, ByVal v_strSeqTableName As String, ByVal v_strSeqFieldName As String, Optional ByVal v_blnForceSequence As Boolean = False) As Long

		Dim l_strSQL As String
		Dim l_rsSet1 As Object
		Dim l_rsSet2 As Object
		Dim l_lngNewID As Long

		l_rsSet1 = Nothing
		l_rsSet2 = Nothing

		' Default key, which is what an empty counter table ends up inserting when the target
		' table has no positive maximum.
		l_lngNewID = 1

		l_strSQL = "SELECT " & v_strSeqFieldName & " FROM " & v_strSeqTableName
		If r_objCommonDB.OpenSQL(l_strSQL, l_rsSet1, Nothing, False) Then
			' A Nothing recordset is treated as an empty counter table and handled by the Else
			' branch below.
			If Not IsNothing(l_rsSet1) Then
				l_strSQL = "UPDATE " & v_strSeqTableName _
					& " SET " & v_strSeqFieldName & " = " _
					& CStr(NC(l_rsSet1(0, 0)) + 1)
				r_objCommonDB.ExecuteSQL(l_strSQL)
				l_lngNewID = NC(l_rsSet1(0, 0)) + 1
				' With v_blnForceSequence set, the counter alone decides the key and the target
				' table is never queried.
				If Not v_blnForceSequence Then
					l_strSQL = "SELECT Max(" & v_strFieldName & ") FROM " & v_strTableName
					If r_objCommonDB.OpenSQL(l_strSQL, l_rsSet2, Nothing, False) Then
						If Not IsNothing(l_rsSet2) Then
							' Example: the counter holds 5 and the column maximum is 9, so the
							' first UPDATE writes 6, then 9 > 5 overwrites the counter with 10 and
							' 10 is returned.
							If Val(NC(l_rsSet2(0, 0))) > NC(l_rsSet1(0, 0)) Then
								l_strSQL = "UPDATE " & v_strSeqTableName _
									& " SET " & v_strSeqFieldName & " = " _
									& CStr(NC(l_rsSet2(0, 0)) + 1)
								r_objCommonDB.ExecuteSQL(l_strSQL)
								l_lngNewID = NC(l_rsSet2(0, 0)) + 1
							End If
						End If
					End If
				End If
			Else
				If Not v_blnForceSequence Then
					l_strSQL = "SELECT Max(" & v_strFieldName & ") FROM " & v_strTableName
					If r_objCommonDB.OpenSQL(l_strSQL, l_rsSet2, Nothing, False) Then
						If Not IsNothing(l_rsSet2) Then
							' Only a positive maximum replaces the default, so an empty target
							' table seeds the counter with 1.
							If Val(NC(l_rsSet2(0, 0))) > 0 Then l_lngNewID = NC(l_rsSet2(0, 0)) + 1
						End If
					End If
				End If
				l_strSQL = "INSERT INTO " & v_strSeqTableName & " " _
					& "(" & v_strSeqFieldName & ") VALUES (" & CStr(l_lngNewID) & ")"
				Call r_objCommonDB.ExecuteSQL(l_strSQL)
			End If
		End If

		Return l_lngNewID

	End Function

	Public Function SQLStr(ByVal v_lngColType As Long, _
		ByVal v_varValue As Object) As String

		' Returned unquoted so it can be dropped straight into SQL as a null literal.
		SQLStr = "Null"

		Select Case v_lngColType
			' Column types 1 and 18 become quoted strings after Utility.ApConv.
			Case 1, 18

				If Not IsNothing(v_varValue) Then
					SQLStr = "'" & Utility.ApConv(CStr(v_varValue)) & "'"
				End If

			Case 16, 133, 134, 135
				' Date-time types give Null for an empty date, not a quoted value.
				If Not IsNothing(v_varValue) And Not Utility.IsEmptyDate(v_varValue) Then
					SQLStr = "'" & Format(v_varValue, "yyyy-MM-dd HH:mm:ss") & "'"
				End If

			Case Else
				' Any other type is written as its plain string form, without quotes.
				If Not IsNothing(v_varValue) Then
					SQLStr = "" & v_varValue
				End If

		End Select

	End Function

	Public Function DF(ByVal dDate As Date, Optional ByVal tTime As Object = Nothing) As String

		DF = "Null"

		If IsDate(dDate) Then

			dDate = CDate(dDate)
			If IsNothing(tTime) Then
				DF = "'" & Format(dDate, "yyyy-MM-dd") & "'"
			Else
				' A time value that is not a date is passed to Format as it is.
				If IsDate(tTime) Then
					tTime = CDate(tTime)
				End If
				DF = "'" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "'"
			End If
		End If

	End Function

End Module
