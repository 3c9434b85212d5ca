Option Strict Off
Option Explicit On
Imports Legacy
Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module QBIOldArrayRoutines
	''' <summary>
	''' Grows the first dimension, which holds the columns. ReDim Preserve can only resize the last
	''' dimension, so the values are copied out, the array is recreated and the values are copied
	''' back. The added slots start as Nothing.
	''' </summary>
	Public Sub AddColumnsToStringArray(ByRef r_strTbl(,) As String, ByVal v_intAdd As Short)

		'Adds columns on the end of the array.
		'updated 7/6/2002

		Dim v_intRowsInCol As Short ' 1st index size of array
		Dim v_intColsInRow As Short ' 2nd index size of array
		Dim v_intRow As Short ' current row to fill or read
		Dim v_intCol As Short ' current col to fill or read
		Dim v_strTmp(,) As String ' temporary array to save old values

		v_intRowsInCol = UBound(r_strTbl, 1)
		v_intColsInRow = UBound(r_strTbl, 2)
		ReDim v_strTmp(v_intRowsInCol, v_intColsInRow)

		'save the old values in the temporary array
		For v_intRow = 0 To v_intRowsInCol
			For v_intCol = 0 To v_intColsInRow
				v_strTmp(v_intRow, v_intCol) = r_strTbl(v_intRow, v_intCol)
			Next v_intCol
		Next v_intRow

		'enlarge the passed table by the amount requested
		ReDim r_strTbl(v_intRowsInCol + v_intAdd, v_intColsInRow)

		'put the original values back into the passed table
		For v_intRow = 0 To v_intRowsInCol
			For v_intCol = 0 To v_intColsInRow
				r_strTbl(v_intRow, v_intCol) = v_strTmp(v_intRow, v_intCol)
			Next v_intCol
		Next v_intRow
	End Sub

	''' <summary>
	''' Passes no-add, so an unknown tag yields "" without adding a column.
	''' </summary>
	Public Function GetFromArray(ByRef r_strTbl(,) As String, ByVal v_intRow As Integer, ByVal v_strTag As String) As String

		'Return the value from the col with the heading named v_strTag

		Dim v_intCol As Integer

		v_intCol = WhatCol(r_strTbl, v_strTag, 0, True)
		If v_intCol > 0 Then
			GetFromArray = r_strTbl(v_intCol, v_intRow)
		Else
			GetFromArray = ""
		End If
	End Function

	Public Function GetQBInfo(ByVal r_strXMLFile As Object, ByRef r_strParams(,) As String, ByRef r_strTbl(,) As String) As Boolean

		'Read the info from qb into the string table

		'input  r_strXMLFile     the name of the xml file
		'input  r_strParams      the array of values to rplace in the xml
		'input/output r_strTbl   the table to load with the returned data
		'output  function        tRUE is returned if we found the data

		Dim v_strTmp As String

		' The file name is taken relative to the XML folder under g_strThisPath. ByVal leaves the
		' caller's variable unchanged.
		v_strTmp = g_strThisPath & "XML\"
		r_strXMLFile = v_strTmp & r_strXMLFile
		LoadFileIntoRequest(r_strXMLFile, r_strParams)
		RemoveXmlNullValues()
		' True means the request was processed. Parse problems show only in r_strTbl(0, 0).
		If ProcessXmlRequest() = True Then
			ParseXMLQuery2(r_strTbl)
			GetQBInfo = True
		Else
			GetQBInfo = False
		End If
	End Function

	Public Function ModifiedDate_Array(ByRef r_strtbl(,) As String, ByRef r_intRow As Integer) As String

		'produce a "created or modified" date message using the row information in r_strtbl

		Dim v_strCreated As String
		Dim v_strModified As String

		' These lookups add the column when the tag is missing, leaving an empty cell.
		v_strCreated = r_strtbl(WhatCol(r_strtbl, "<TimeCreated>"), r_intRow)
		' Left 10 keeps the date part of a date-time value before formatting.
		v_strCreated = VB6.Format(Left(v_strCreated, 10), "Short Date")
		v_strModified = r_strtbl(WhatCol(r_strtbl, "<TimeModified>"), r_intRow)

		ModifiedDate_Array = VB6.Format(Left(v_strModified, 10), "Short Date") & " created " & VB6.Format(Left(v_strCreated, 10), "Short Date")

	End Function

	Public Sub ParseXMLQuery(ByRef r_strTbl(,) As String)
		Dim v_intRow As Short
		Dim v_i As Integer
		Dim v_strXMLstring As String
		Dim v_strThisLine As String
		Dim v_strStartTag As String
		Dim v_strEndTag As String
		Dim v_strLastTag As String
		Dim v_strCurTag As String
		Dim v_strCurVal As String
		Dim v_strLongTag As String
		Dim v_strTmpTag As String

		'load the string array with the provided xml response file 
		'this routine does not handle very deep xml files --
		'it looks for "leaves" with no subordinates

		v_strLongTag = ""
		v_strXMLstring = ""
		On Error GoTo UhOh
		v_strXMLstring = g_strXmlResponse
		v_strTmpTag = "requestID"
		v_i = InStr(v_strXMLstring, v_strTmpTag)
		If v_i > 0 Then
			v_i = InStr(v_i, v_strXMLstring, ">")
		End If
		' -1 means no requestID was found, -2 that the first tag is a closing tag.
		If v_i = 0 Then
			r_strTbl(0, 0) = "-1"
			Exit Sub
		End If
		v_i = InStr(v_i, v_strXMLstring, "<") 'index at the start of the next tag
		v_strXMLstring = Mid$(v_strXMLstring, v_i)

		v_strStartTag = GetNextXMLTag(v_strXMLstring)
		' The end tag is built from the start tag, e.g. "<X>" gives "</X>".
		v_strEndTag = ("</" & Mid(v_strStartTag, 2))
		v_strCurTag = v_strStartTag 'seed the while condition so we go into the loop

		If Left(v_strStartTag, 2) = "</" Then 'likely a premature end of file coming in
			r_strTbl(0, 0) = "-2"
			Exit Sub
		End If

		Do While v_strCurTag = v_strStartTag    'we should stop when we hit another tag of the same type

			v_intRow = v_intRow + 1    'get ready for the next row
			v_strCurTag = GetNextXMLTag(v_strXMLstring)
			Do While v_strCurTag <> v_strEndTag And Len(v_strXMLstring) > 0 'repeat until place all the values
				If Left(v_strXMLstring, 1) = "<" Then    'there is a new tag that is not the end tag
					v_strLastTag = v_strCurTag
					v_strCurTag = GetNextXMLTag(v_strXMLstring)
				End If
				v_strCurVal = GetXMLValue2(v_strXMLstring)
				If Left(v_strCurVal, 1) = "<" Then MsgBox("Can't parse -- too deep") : Exit Sub
				' The column key is the parent tag followed by the leaf tag.
				StoreInArray(v_intRow, v_strLastTag & v_strCurTag, v_strCurVal, r_strTbl)
				v_strCurTag = GetNextXMLTag(v_strXMLstring) 'get the tag after the value
				v_strCurTag = GetNextXMLTag(v_strXMLstring) 'get the current tag
				If Left(v_strCurTag, 2) = "</" Then
					If v_strCurTag <> v_strEndTag Then    'then this is a deeper tag
						v_strLastTag = ""        'and no more values here
						v_strCurTag = GetNextXMLTag(v_strXMLstring)
					End If
				End If
			Loop

			v_strCurTag = GetNextXMLTag(v_strXMLstring)
			If Left(v_strCurTag, 2) = "</" Then
				v_strCurTag = GetNextXMLTag(v_strXMLstring)
				v_strCurTag = GetNextXMLTag(v_strXMLstring)
			End If
		Loop
		r_strTbl(0, v_intRow) = "*LAST*"
		r_strTbl(0, 0) = v_intRow

		Exit Sub

UhOh:

		MsgBox("XML Parse Error " & ErrorToString())
		' Continues with the statement after the failing one.
		Resume Next

	End Sub

	Public Function ParseXMLQuery2(ByRef r_strTbl(,) As String, Optional ByRef r_strStartNewRowTag As String = "") As Boolean

		'r_strStartNewRowTag if passed, will start a new row every time this tag is encountered.
		'******* Note that this variable needs to be trimmed of all whitespaces.

		'Revised 2/5/99 to handle the "<Old>x</Old><New>y</New>" value pairs

		'load the string array with the provided xml response file 
		'this routine does not handle very deep xml files --
		'it looks for "leaves" with no subordinates
		'11/17/2003 - handle CDATA's values.
		'8/7/2006 added the DTD check


		'---------------------------------------------------------------------
		'   N O T E
		'   This is under Edits On Parse modification.
		'   When editing this procedure, please make the changes under the Edits On Parse modification as well
		'   Thanks!
		'----------------------------------------------------------------------
		Dim v_i As Integer
		Dim l_strThisLine As String
		Dim v_strNextLine As String
		Dim v_intOutRow As Short

		Dim l_strTmp As String
		Dim l_strLongTag As String
		Dim v_intArrayLen As Short
		Dim l_intNowSlot As Short
		' Stack of open tags in slots 1 to 10. Their concatenation is the column key, e.g.
		' "|<A><B><Leaf>|". More than 10 open levels raises a subscript error.
		Dim l_strNowArray(10) As String
		Dim l_blnOutputCDATAChar As Boolean
		Dim l_bln_renew As Boolean
		Dim l_strThisTag As String
		Dim l_strTmpTag As String

		Dim l_strXML As String
		Dim l_strTagIs As String
		Dim l_strTagWas As String
		Dim l_strLastTag As String
		Dim l_strCurTag As String
		Dim l_strCurVal As String
		Dim l_intFileNum As Short
		Dim l_strX As String
		Dim l_blnNextLine As Boolean
		Dim l_blnLookForNewTag As Boolean
		Dim l_strClassOfError As String
		Dim l_strValue As String
		Dim l_blnNoReturn As Boolean
		Dim l_blnIsErrorOccurred As Boolean
		Dim l_saveError_Existing As Boolean
		Dim l_blnError As Boolean

		l_strXML = ""
		l_strTagIs = ""
		l_strTmpTag = ""

		On Error GoTo UhOh
		l_saveError_Existing = False
		' Retry loop. Each pass parses the whole reply again from the start. The loop ends only
		' when no store has failed.
		Do While l_saveError_Existing = False
			' Lines before the one carrying this success status are read as warnings or errors.
			l_strXML = "statusCode=""0"""
			l_strX = g_strXmlResponse    'Make a temporary copy of the xml response
			l_saveError_Existing = True
			Do While Len(l_strX) And InStr(l_strThisLine, "requestID") < 2   'ok found the request id
				l_strThisLine = NextLine(l_strX, "", "")
			Loop
			If Len(l_strX) = 0 Then
				r_strTbl(0, 0) = "-1"
				r_strTbl(0, 1) = "*LAST*BADS"
				' Returns True even though the table is marked -1, so callers must check
				' r_strTbl(0, 0).
				Return (l_saveError_Existing)
			End If

			l_strClassOfError = ""
			Do While InStr(l_strThisLine, l_strXML) = 0 And Len(l_strX) > 0 And l_strClassOfError <> "Warn"
				l_blnIsErrorOccurred = WarnOrError(l_strX, l_strThisLine, r_strTbl, v_intOutRow, l_strClassOfError)
			Loop
			If Len(l_strX) = 0 Then v_intOutRow = v_intOutRow - 1
			If l_strClassOfError = "Warn" Then
				l_strLastTag = GetNextXMLTag(l_strThisLine)
				l_blnNextLine = True 'we are here already
			Else
				l_strLastTag = GetNextXMLTag(l_strX)
				l_blnNextLine = True
			End If
			If Left(l_strX, 8) = "</QBXML>" Then l_strX = ""

			Do While Len(l_strX)        'repeat until done

				v_intOutRow = v_intOutRow + 1    'get ready for the next row
				l_intNowSlot = 0
				l_strCurVal = ""
				' Opens the row by storing the tag that started it under "|<StartRowTag>|".
				If Not StoreInArray(v_intOutRow, "|" & l_strCurVal & "<StartRowTag>|", l_strLastTag, r_strTbl) Then
					l_strX = ""
					l_saveError_Existing = False
					l_intNowSlot = -1
					v_intOutRow = 0
				End If
				Do While l_intNowSlot >= 0            'repeat until place all the values
					' These codes only mark progress. They are shown in the error message to place
					' a failure.
					l_strThisTag = "AAA"
					l_strThisLine = NextLine(l_strX, "", "")
					If Left(l_strThisLine, 2) = "</" Then
						l_strThisTag = "BAA"
						l_intNowSlot = l_intNowSlot - 1
						l_strCurVal = ""
						For l_intArrayLen = 1 To l_intNowSlot
							l_strCurVal = l_strCurVal & l_strNowArray(l_intArrayLen)
						Next l_intArrayLen
					Else
						If InStr(l_strThisLine, "</") = 0 And Len(l_strThisLine) > 0 Then    'this is a start tag
							l_strThisTag = "CAA"
							l_intNowSlot = l_intNowSlot + 1
							l_strNowArray(l_intNowSlot) = l_strThisLine
							l_strCurVal = l_strCurVal & l_strThisLine
							If l_strCurTag = l_strLastTag Then l_strCurTag = ""
						Else
							l_strThisTag = "DAA"
							If Left(l_strThisLine, 1) = "<" Then    'there is a new tag that is not the end tag
								l_strCurTag = GetNextXMLTag(l_strThisLine)
								l_blnOutputCDATAChar = False
							Else
								l_blnOutputCDATAChar = True
							End If
							l_strValue = GetXMLValue2(l_strThisLine)
							l_strThisTag = "DDA"
							If Len(r_strStartNewRowTag) Then
								' The raw path is matched as is, which is why the tag passed in
								' must carry no whitespace.
								If InStr(l_strCurVal & l_strCurTag, r_strStartNewRowTag) Then
									v_intOutRow = v_intOutRow + 1
								End If
							End If

							'store everything after the start row tag
							l_strThisTag = "DDB"
							If Not StoreInArray(v_intOutRow, "|" & l_strCurVal & l_strCurTag & "|", RTrim(l_strValue), r_strTbl) Then
								l_strX = ""
								l_saveError_Existing = False
								l_intNowSlot = -1
								v_intOutRow = 0
							End If

							'store the data from the allowed tag AFTER it is processed above.
							l_strThisTag = "DDC"
							' A value line that does not start with a tag closes the slot pushed
							' before it, and the path is rebuilt.
							If l_blnOutputCDATAChar = True Then
								l_intNowSlot = l_intNowSlot - 1
								l_strCurVal = ""
								For l_intArrayLen = 1 To l_intNowSlot
									l_strCurVal = l_strCurVal & l_strNowArray(l_intArrayLen)
								Next l_intArrayLen
							End If
						End If
					End If
				Loop       'repeat with the same start tag

				l_strThisTag = "HAA"
				If l_saveError_Existing Then l_strCurTag = NextLine(l_strX, "", "")
				l_strThisTag = "HAB"

				l_strThisTag = "HBA"
				Do While l_strCurTag <> l_strLastTag And Len(l_strX) > 0  'see if this tag is like the "end" tag
					l_bln_renew = False
					' A later line carrying requestID without the success status is another
					' reply's message.
					If InStr(l_strCurTag, "requestID") > 2 And InStr(l_strCurTag, l_strXML) = 0 Then
						l_blnIsErrorOccurred = l_blnIsErrorOccurred Or WarnOrError(l_strX, l_strCurTag, r_strTbl, v_intOutRow, l_strClassOfError)
						l_bln_renew = True
					Else
						If InStr(l_strCurTag, "requestID") > 0 Then    'this is the beginning of a new tag.
							l_strLastTag = ""
						Else
							' A tag sharing its first or last five characters with the row's start
							' tag counts as another record of that kind. For example,
							' "<CustomerRet>" and "<VendorRet>" both end in "rRet>".
							If Left(l_strCurTag, 5) = Left(l_strLastTag, 5) Or Right(l_strCurTag, 5) = Right(l_strLastTag, 5) Then
								l_strLastTag = l_strCurTag
								l_bln_renew = True
							End If
						End If
					End If
					If l_bln_renew = False Then l_strCurTag = NextLine(l_strX, "", "")
					' With no known end tag, the next tag read becomes it.
					If l_strLastTag = "" Then l_strLastTag = l_strCurTag    'if we can't find anything else use the next tag for "end tag"
				Loop

			Loop

			l_strThisTag = "WBA"

			' Column 0 of the last row holds "*LAST*", with "BADS" added when an error was stored.
			' Cell (0, 0) holds the row count.
			If v_intOutRow > 0 Then
				r_strTbl(0, v_intOutRow) = "*LAST*"
				If l_blnIsErrorOccurred Then
					r_strTbl(0, v_intOutRow) = r_strTbl(0, v_intOutRow) & "BADS"
				End If
				r_strTbl(0, 0) = v_intOutRow    'record how many
			Else
				If l_saveError_Existing Then
					r_strTbl(0, 1) = "*LAST*BADS"
					r_strTbl(0, 0) = 1
				End If
			End If

			If (Not l_saveError_Existing) Then
				' Make variable bigger
				ReDim r_strTbl(UBound(r_strTbl, 1) + 10, UBound(r_strTbl, 2))
				If UBound(r_strTbl, 1) > 500 Then
					MsgBox("Please report to support@vendor.example the process you were running and that a data exception was captured by Parse XML Query.")
					End
				End If
			End If

		Loop

		Return (l_saveError_Existing)

UhOh:

		Dim l_iFileNumber As Short

		If (MsgBox("Unexpected Error in Parse: " & ErrorToString() & " " & Erl() _
			   & " " & l_strThisTag & " - " & v_intOutRow, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel) Then

			l_iFileNumber = FreeFile
			FileOpen(l_iFileNumber, Program.Sys.Configuration.DataDirectory & "dbg.txt", OpenMode.Output)

			l_strX = g_strXmlResponse
			Do While Len(l_strX)
				v_i = InStr(l_strX & "|<", "|<")
				PrintLine(l_iFileNumber, Left(l_strX, v_i))
				l_strX = Mid(l_strX, v_i + 1)
			Loop

			FileClose()

			Dim v_frm As System.Windows.Forms.Form = Nothing
			CloseQBIForm(v_frm)

		Else
			' Retries the failing statement. Cancel instead dumps the reply to dbg.txt, one line
			' per "|<" split, then closes the form.
			Resume
		End If

		Return (l_saveError_Existing)

	End Function

	Public Function StoreInArray(ByVal r_intOutRow As Integer, ByVal r_strTag As String, ByVal r_strVlu As String, ByRef r_strTbl(,) As String) As Boolean
		Dim v_intCol As Short ' Index into String Array

		StoreInArray = True
		' Rows are the last dimension, so ReDim Preserve keeps the data here. At least one spare
		' row is kept past r_intOutRow.
		If r_intOutRow + 1 > UBound(r_strTbl, 2) Then
			ReDim Preserve r_strTbl(UBound(r_strTbl, 1), r_intOutRow + 1)
		End If

		v_intCol = WhatCol(r_strTbl, r_strTag)
		' The handler is set after WhatCol, so errors raised there go to the caller.
		On Error GoTo UhOh
		r_strTbl(v_intCol, r_intOutRow) = r_strVlu
		On Error GoTo 0
		Exit Function

UhOh:

		' Error 9 is a subscript out of range. Returning False tells ParseXMLQuery2 to widen the
		' table and parse again. Other errors are logged and still return True.
		If Err.Number = 9 Then
			Return False
		Else
			LogMe("Error storing last string " & ErrorToString(), 9)
			LogMe(g_strXmlResponse, 9)
		End If
	End Function

	Public Function WarnOrError(ByRef r_strXML As String, ByRef l_strThisLine As String, ByRef r_strtbl(,) As String, ByRef r_intOutRow As Short, ByRef r_strSever As Object) As Boolean

		'return true if an error or unexpected message occurs.

		Dim l_strErrID As String
		Dim l_strErrSevr As String
		Dim l_strErrMsg As String

		WarnOrError = False
		l_strErrID = ""
		l_strErrSevr = ""
		l_strErrMsg = ""
		' The row is taken only for errors. For anything else it is handed back, so its cells stay
		' in the row the next record uses.
		r_intOutRow = r_intOutRow + 1
		l_strErrSevr = ""
		r_strSever = ""
		GetProblemInfo(l_strThisLine, l_strErrID, l_strErrSevr, l_strErrMsg)
		If Len(l_strErrID) Then
			StoreInArray(r_intOutRow, "<ErrCode>", l_strErrID, r_strtbl)
			StoreInArray(r_intOutRow, "<ErrSevr>", l_strErrSevr, r_strtbl)
			StoreInArray(r_intOutRow, "<ErrMsg>", l_strErrMsg, r_strtbl)
			r_strSever = l_strErrSevr
		End If
		l_strThisLine = NextLine(r_strXML, "", "")

		If l_strErrSevr = "Error" Then
			WarnOrError = True
			' After an error, lines are skipped up to the next reply's requestID.
			Do While Len(r_strXML) And InStr(l_strThisLine, "requestID") < 2   'this looks like the problem description just after the error number
				l_strThisLine = NextLine(r_strXML, "", "")
			Loop
		Else
			r_intOutRow = r_intOutRow - 1
		End If
	End Function

	''' <summary>
	''' Looks up a column number in the header held at r_strTbl(1, 0), in the form
	''' "|tag|001|tag|002". Data is addressed (column, row); column 0 is never returned for a tag,
	''' so 0 means "not found". The first entry containing r_strTag as a substring wins.
	''' </summary>
	Public Function WhatCol(ByRef r_strTbl(,) As String, ByVal r_strTag As String, Optional ByRef o_intRow As Short = 0, Optional ByRef v_blnNoAdd As Boolean = False, Optional ByRef o_strMatchThis As String = "") As Double

		'return the col number of r_strTag and handle the required adding of columns.
		'if o_intRow is set > O and o_strMatchThis is set, then only match columns 
		'that have something in the o_intRow


		'Append this header bit to the array with unique num
		'returns the index for that tag, assumes that u check the
		'linel then call it to update the line and get the index
		Dim l_intCol As Short

		Dim l_strLine As String

		l_strLine = r_strTbl(1, 0)
		l_intCol = InStr(l_strLine, r_strTag)

		If l_intCol > 0 Then
			Dim l_blnContinue As Boolean = True
			Do While l_blnContinue
				' Skips to the "|" after the tag and reads the three-digit number behind it. For
				' "|<A>|001|<B>|002" and "<B>", the tag is at 10, the "|" at 13, and Val reads
				' "002" from 14, giving 2.
				l_intCol = InStr(l_intCol + 2, l_strLine, "|", vbBinaryCompare) + 1
				WhatCol = Val(Mid$(l_strLine, l_intCol))
				If o_intRow = 0 Then
					l_blnContinue = False
				Else
					If r_strTbl(CInt(WhatCol), o_intRow) <> "" AndAlso (o_strMatchThis = "" Or r_strTbl(CInt(WhatCol), o_intRow) = o_strMatchThis) Then
						l_blnContinue = False
					Else
						l_intCol = InStr(l_intCol, l_strLine, r_strTag, vbBinaryCompare)
						If l_intCol = 0 Then
							WhatCol = 0
							l_blnContinue = False
						End If
					End If
				End If
			Loop
		Else
            If v_blnNoAdd = False Then
                ' A new column gets the last header number plus one. On an empty header, Right
                ' gives "", so Val("000") + 1 = 1. Numbers are written as three digits, so 7
                ' becomes "007".
                WhatCol = Val("000" & Right(l_strLine, 3)) + 1
                If Left(r_strTag, 1) = "|" Then r_strTag = Mid(r_strTag, 2)
                If Right(r_strTag, 1) = "|" Then r_strTag = Left(r_strTag, Len(r_strTag) - 1)
                l_strLine = l_strLine & "|" & r_strTag & "|" & Right("00" & CStr(WhatCol), 3)
                r_strTbl(1, 0) = l_strLine
                ' Columns are the first dimension, so they grow in steps of 10 through the copy
                ' routine rather than ReDim Preserve.
                If WhatCol > UBound(r_strTbl, 1) Then
                    AddColumnsToStringArray(r_strTbl, 10)    'add columns to the array to handle all the definitions
                End If
            Else
                WhatCol = 0
            End If
		End If
	End Function

End Module
