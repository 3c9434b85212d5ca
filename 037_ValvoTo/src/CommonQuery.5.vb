' Builds a query with BuildSQLString using objRefCommonDB, runs it on objSWCommonDB, and writes
' the returned rows to a text file. The file is quoted comma-separated when the type is "C",
' tab-separated when it is "T", and fixed-width when the type is blank. Each result column takes
' its title, width and formatting from the colSelect item at the same position. The module also
' declares the LevelType enumeration.
Partial Public Module CommonQuery
	''' <summary>
	''' Returns True only when the query returned data and every row was written. It returns False
	''' when no array came back, and no file is opened in that case.
	''' </summary>
	Function WriteTextFile(v_intDBType As Integer, objSWCommonDB As CommonDBLayer.clsCommonDBLayer, objRefCommonDB As CommonDBLayer.clsCommonDBLayer, v_lngTableNumber As Long, colSelect As Collection, colWhere As Collection, r_objQBFields As Collection, v_strFileName As String, v_blnAddHeader As Boolean, v_strFileType As String, v_strWhereClause As String, r_blnUseWhereForJoins As Boolean) As Boolean
		Dim arrData_Renamed As Object
		Dim strSQL As String
		Dim intRec As Integer
		Dim intFld As Integer
		Dim intRecs As Integer
		Dim intFlds As Integer
		Dim strDta As String
		Dim strString As String
		Dim strFormatMask As String
		Dim tmpObject As clsPL
		Dim blnResult As Boolean

		blnResult = False
		strSQL = BuildSQLString(v_intDBType, objRefCommonDB, v_lngTableNumber, colSelect, colWhere, r_objQBFields, "", "", v_strWhereClause, False, "", r_blnUseWhereForJoins)

		' Errors from OpenSQL are suppressed, so a failed query shows up only as arrData_Renamed
		' still being Nothing.
		On Error Resume Next
		objSWCommonDB.OpenSQL((strSQL), arrData_Renamed)
		On Error GoTo 0

		If Not IsNothing(arrData_Renamed) Then
			tmpObject = New clsPL
			tmpObject.OpenFile(v_strFileName)

			' The array's first dimension is the record and its second is the field. UBound gives
			' the last index, so the loops run inclusively from 0. Field intFld maps to colSelect
			' item intFld+1 because Collection is 1-based.
			intRecs = UBound(arrData_Renamed, 1)
			intFlds = UBound(arrData_Renamed, 2)

			If v_blnAddHeader Then
				strDta = ""
				' A "C" line starts with a quote, joins fields with "," and ends with a quote, so
				' every field is wrapped in quotes.
				If v_strFileType = "C" Then
					strDta = """"
				End If
				For intFld = 0 To intFlds
					strString = colSelect.Item(intFld + 1).Title

					' For fixed-width output the title is padded and then cut to its rightmost
					' NumChars, so a long title loses its start. Header titles are not
					' quote-escaped.
					If (Len(Trim(v_strFileType)) = 0) And (colSelect.Item(intFld + 1).NumChars > 0) Then
						strString = PadRight(strString, CInt(colSelect.Item(intFld + 1).NumChars), "")
						strString = Right(strString, colSelect.Item(intFld + 1).NumChars)
					End If
					strDta = strDta & strString

					If (v_strFileType = "C") And (intFld < intFlds) Then
						strDta = strDta & ""","""
					End If
					If (v_strFileType = "T") And (intFld < intFlds) Then
						strDta = strDta & Chr(9)
					End If
				Next intFld
				If v_strFileType = "C" Then
					strDta = strDta & """"
				End If
				tmpObject.PrintLine((strDta))
			End If

			For intRec = 0 To intRecs
				strDta = ""
				If v_strFileType = "C" Then
					strDta = """"
				End If
				For intFld = 0 To intFlds
					' If you need to read D & S columns as you see in grid (all N columns can use this as well) then
					If Len(colSelect.Item(intFld + 1).FieldFormat) > 0 Then
						strString = Format(arrData_Renamed(intRec, intFld), colSelect.Item(intFld + 1).FieldFormat)
					Else
						strString = CC(arrData_Renamed(intRec, intFld))
					End If
					'replace CC(arr... with text formated as defined in qbe/report(N) or specified in server_design(CV,D,T)
					Select Case colSelect.Item(intFld + 1).FieldType
						' These types keep the leftmost NumChars; with NumChars 3, "ABCDE" becomes
						' "ABC".
						Case "D", "S"
							If colSelect.Item(intFld + 1).NumChars > 0 Then
								strString = PadRight(strString, CInt(colSelect.Item(intFld + 1).NumChars), "")
								strString = Left(strString, colSelect.Item(intFld + 1).NumChars)
							End If
						Case "N"
							strFormatMask = ""

							' With FmtIntDigits 3, FmtDecDigits 2 and LeadingZeros, the mask is
							' "000.00", so 5.5 becomes "005.50".
							If colSelect.Item(intFld + 1).FmtDecDigits > 0 Then
								strFormatMask = "." & StrDup(colSelect.Item(intFld + 1).FmtDecDigits, CStr(0))
							End If

							If colSelect.Item(intFld + 1).FmtIntDigits > 0 Then
								If colSelect.Item(intFld + 1).LeadingZeros Then
									strFormatMask = StrDup(colSelect.Item(intFld + 1).FmtIntDigits, CStr(0)) & strFormatMask
								Else
									strFormatMask = StrDup(colSelect.Item(intFld + 1).FmtIntDigits, CStr(" ")) & strFormatMask
								End If
							End If

							If Len(strFormatMask) > 0 Then
								strString = Format(strString, strFormatMask)
							End If

							' This applies for every file type. The value is left-padded with "0"
							' or a space and then cut to the rightmost NumChars; with NumChars 4,
							' "12" becomes "0012".
							If colSelect.Item(intFld + 1).NumChars > 0 Then
								strString = PadLeft(strString, colSelect.Item(intFld + 1).NumChars, IIf(colSelect.Item(intFld + 1).LeadingZeros, "0", " "))
								strString = Right(strString, colSelect.Item(intFld + 1).NumChars)
							End If
						Case Else
							' Other field types are sized only in fixed-width output.
							If (Len(Trim(v_strFileType)) = 0) And (colSelect.Item(intFld + 1).NumChars > 0) Then
								strString = PadRight(strString, CInt(colSelect.Item(intFld + 1).NumChars), "")
								strString = Right(strString, colSelect.Item(intFld + 1).NumChars)
							End If
					End Select
					If v_strFileType = "C" Then
						' Embedded quotes are doubled so they survive inside the quoted CSV field.
						strString = Replace(strString, """", """""")
					End If
					strDta = strDta & strString
					If (v_strFileType = "C") And (intFld < intFlds) Then
						strDta = strDta & ""","""
					End If
					If (v_strFileType = "T") And (intFld < intFlds) Then
						strDta = strDta & Chr(9)
					End If
				Next intFld
				If v_strFileType = "C" Then
					strDta = strDta & """"
				End If

				tmpObject.PrintLine((strDta))
			Next intRec

			' The file is opened and closed only on the path where data was returned.
			tmpObject.CloseFile()

			blnResult = True
		End If

		WriteTextFile = blnResult
	End Function

	''' <summary>
	''' Members take the values 0 to 3 in declaration order.
	''' </summary>
	Public Enum LevelType
		All
		Main_Screen
		Grids_On_Main
		Grids_On_Grids_On_Main
	End Enum

End Module
