' Reads the visible column definitions of one table from RefColumn and turns each row into a row
' of the field-property array that screen building uses. RefColumn is joined to itself on
' CONTAINER_COL_ID to also get each column's container column type. While looping it also builds
' the scatter query's column list, table list and join text, appends NDF defaults from the
' request, decides whether edit buttons are needed, and tracks the furthest right and bottom edge
' of any control. arrColumns is also changed here and passed to BuildReferenceStrings and
' GetLookupDefinitions, so its column positions must follow the SELECT order.
Option Strict Off
Option Explicit On

Imports System.Web

Partial Public Class clsScreenWizard


	Private Sub SetupControls(ByRef Sys As CommonSystem.clsSystem, ByRef arrColumns As Object, ByRef arrFieldProp As Object, ByRef r_lngMaxWidth As Long, ByRef r_lngMaxHeight As Long, ByVal TableNumber As Long, ByRef NewDefaults As String, ByRef bolEditButtons As Boolean, ByVal strTableName As String, ByRef strScatterTables As String, ByRef strScatterCols As String, ByRef strScatterJoin As String)
        'Function gets records from Column dbase and sets up field properties.

		Dim SQL As String
		Dim i As Integer
		Dim j As Integer
		Dim lngColWidth As Long
		Dim lngColHeight As Long
        Dim strDefault As String


        ' Set to False once here and only ever set to True inside the loop, so one qualifying
        ' field is enough to turn edit buttons on.
        bolEditButtons = False


        ' The order of this SELECT list fixes every arrColumns index used below; for example 3 is
        ' CSIZE, 4 CHEIGHT, 7 CTYPE, 14 CDECDIGITS, 18 CTOP, 19 CLEFT and 20 TAB, and the
        ' p-prefixed constants must match the same positions.
        SQL = "SELECT RefColumn.SLABEL" & Sys.SWLanguage & ", RefColumn.CNAME, RefColumn.DESCRIPTION" & Sys.SWLanguage & ", " & _
            "RefColumn.CSIZE, RefColumn.CHEIGHT, RefColumn.CMASK, RefColumn.CMASK_CHAR_TABLE, RefColumn.CTYPE, RefColumn.CREQ, " & _
            "RefColumn.CDEFVAL, RefColumn.CPROP, RefColumn.CMAXCHARS, RefColumn.CUCASE, " & _
            "RefColumn.CINTDIGITS, RefColumn.CDECDIGITS, RefColumn.COL_ID, RefColumn.CCOMBO, RefColumn.ENCRYPT, " & _
            "RefColumn.CTOP, RefColumn.CLEFT, RefColumn.TAB, RefColumn.SEQNAME, RefColumn.SEQFIELDNAME, " & _
            "RefColumn.VISIBLE, RefColumn.ENABLED, " & _
            "RefColumn.REFERENCE, " & _
            "RefColumn.LINK_TAB_LINKID, " & _
            "RefColumn.LINK_COL_ID, RefColumn.LINK_DISP_COL_ID, " & _
            "RefColumn.LABELTEXT" & Sys.SWLanguage & ", RefColumn.DEFNULL, RefColumn.INCLTIME, RefColumn.DEFAULTFOCUS, " & _
            "RefColumn.CONTAINER_COL_ID, RefColumn.CONTAINER_TAB, " & _
            "RefColumn.FONTNAME, RefColumn.FONTSIZE, RefColumn.FONTBOLD, RefColumn.FONTITALIC, " & _
            "RefColumn.BUTTONTYPE, RefColumn.UDFTABS, RefColumn.UDFTABSPERROW, UDFRefColumn.CTYPE, " & _
            "RefColumn.TabIndex, RefColumn.UseRTF, RefColumn.CheckType, RefColumn.CImage, RefColumn.TabStop, " & _
            "RefColumn.MultiLine, RefColumn.LBLFONTNAME, RefColumn.LBLFONTSIZE, RefColumn.LBLFONTBOLD, RefColumn.LBLFONTITALIC, " & _
        "RefColumn.PicLocation, RefColumn.PicAction, RefColumn.UseWebPos, RefColumn.WebTop, RefColumn.WebLeft, " & _
                "RefColumn.WebHeight, RefColumn.WebWidth, RefColumn.TargetWindow, RefColumn.LabelWidth, " & _
         "RefColumn.ComboNotReq, RefColumn.UseAMPM, RefColumn.ComboWebWidth, RefColumn.NoBorder, RefColumn.UseWebLookup, " & _
         "RefColumn.SuperEncrypt, RefColumn.PlainTextDate, RefColumn.FileTextBox, RefColumn.SoundEx, " & _
         "RefColumn.SoundExFieldName, RefColumn.AllComboCols, " & _
        "RefColumn.CCNo, RefColumn.CPassword, " & _
        "RefColumn.AutoPostBack, RefColumn.Min_Incr_15, RefColumn.MemoLabelLeft, RefColumn.Min_Incr_30, RefColumn.ResizeField, RefColumn.UseHTML, RefColumn.ALLOWDBLCLICK" & _
            " FROM RefColumn LEFT JOIN REFCOLUMN AS UDFRefColumn " & _
            "ON (RefColumn.CONTAINER_COL_ID = UDFRefColumn.COL_ID) " & _
            "AND (RefColumn.TAB_LINKID = UDFRefColumn.TAB_LINKID) " & _
            "WHERE RefColumn.TAB_LINKID = " & TableNumber & " AND (RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null) "
        ' Keeps only columns whose Flags are null, empty or exactly CustomHiddenFlags; any other
        ' flag value hides the column.
        SQL = SQL & "AND (RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & CustomHiddenFlags & "')"

        ' Sorting by top, then left, tab index and COL_ID gives a fixed top-to-bottom,
        ' left-to-right row order, with COL_ID breaking ties.
        SQL = SQL & "ORDER BY RefColumn.CTOP, RefColumn.CLEFT, RefColumn.TabIndex, RefColumn.COL_ID"

		' If the query fails, nothing below runs, so arrFieldProp, the scatter strings and both
		' size outputs keep whatever the caller passed in.
		If Sys.objRefCommonDB.OpenSQL(SQL, arrColumns, Nothing, False) = True Then
			
			j = UBound(arrColumns, 1)

            ' The second dimension is written up to index 54, so pPICACTION must be at least
            ' 54.
            ReDim arrFieldProp(j, pPICACTION)
			' Only the width is reset; r_lngMaxHeight starts from the caller's value, which acts
			' as a floor for the Max below.
			r_lngMaxWidth = 0
			strScatterCols = ""
			' BuildReferenceStrings may add more tables to this list for reference fields.
			strScatterTables = UCase(strTableName)
            strScatterJoin = ""

			For i = 0 To j
				arrFieldProp(i, 0) = UCase(arrColumns(i, 1)) 'Name
				arrFieldProp(i, 8) = CC(arrColumns(i, 0)) 'MCaption
				arrFieldProp(i, 11) = CC(arrColumns(i, 2)) 'Caption
				' The type is upper-cased here, so every later type test compares against single
				' upper-case letters.
				arrFieldProp(i, 1) = UCase(CC(arrColumns(i, 7))) 'Type
                arrFieldProp(i, 2) = UCase(arrColumns(i, 8)) 'Required
                ' A CPROP value of "A" forces the field to be required, whatever CREQ holds.
                If UCase(arrColumns(i, 10)) = "A" Then arrFieldProp(i, 2) = "Y" 'Required
				arrFieldProp(i, 3) = arrColumns(i, 9) 'Default
				arrFieldProp(i, 4) = UCase(arrColumns(i, 10)) 'Proper Flag
				arrFieldProp(i, 5) = NC(arrColumns(i, 11)) 'Int Digits
				arrFieldProp(i, 21) = CC(arrColumns(i, 6)) 'MC Properties
				arrFieldProp(i, 6) = UCase(arrColumns(i, 5)) 'Max Characters
                arrFieldProp(i, 19) = ""
                ' A Nothing value falls back to "N"; the same pattern is used for the combo,
                ' encrypt and super-encrypt flags.
                arrFieldProp(i, 7) = IIf(Not IsNothing(arrColumns(i, 12)), UCase(arrColumns(i, 12)), "N")
                arrFieldProp(i, 9) = IIf(Not IsNothing(arrColumns(i, 16)), UCase(arrColumns(i, 16)), "N") 'Combo box
				arrFieldProp(i, 10) = arrColumns(i, 15) 'Lookup Columns
                arrFieldProp(i, 12) = IIf(Not IsNothing(arrColumns(i, 17)), UCase(arrColumns(i, 17)), "N") 'Encrypted
                arrFieldProp(i, 13) = Trim(CC(arrColumns(i, 21))) 'Seq Name
                arrFieldProp(i, 14) = Trim(CC(arrColumns(i, 22))) 'Seq Field Name
				arrFieldProp(i, 15) = IIf(CC(arrColumns(i, 24)) = "Y", "Y", "N") 'Include Time
                arrFieldProp(i, 29) = "Y" 'Size to Fit
				arrFieldProp(i, 18) = IIf(CC(arrColumns(i, 23)) = "Y", "Y", "N") 'Default Focus
				' InStr treats the pipe list as plain text, so a one-letter type such as "L"
				' matches, and an empty type also matches because InStr returns 1 for an empty
				' search string.
				If InStr("U|L|F|T|O|Z|H", arrFieldProp(i, 1)) > 0 Then arrFieldProp(i, 18) = "Y" 'No Uppercase for listbox or dropdown.
				arrFieldProp(i, 16) = IIf(CC(arrColumns(i, 25)) = "Y", "Y", "N") 'Null Flag
				arrFieldProp(i, 17) = IIf(NC(arrColumns(i, 20)) <> 0, NC(arrColumns(i, 20)), 0) 'UDF Col Ref
				arrFieldProp(i, 20) = IIf(CC(arrColumns(i, 30)) = "Y", "Y", "N") 'Record Lookup Box
				arrFieldProp(i, 26) = IIf(CC(arrColumns(i, 31)) = "Y", "Y", "N") 'Dropdown Memo Box
                arrFieldProp(i, 28) = IIf(CC(arrColumns(i, 45)) = "Y", "Y", "N") 'Web Lookup Set
                arrFieldProp(i, 34) = "" 'Link Column Name
                arrFieldProp(i, 35) = IIf(CC(arrColumns(i, pCOMBONOTREQ)) = "Y", "Y", "N") 'ComboNotReq
                arrFieldProp(i, 36) = IIf(CC(arrColumns(i, pUSEAMPM)) = "Y", "Y", "N") 'UseAMPM
                arrFieldProp(i, 37) = "N" 'Large Combo
                arrFieldProp(i, 38) = CC(arrColumns(i, 29)) 'Reference
                arrFieldProp(i, 39) = IIf(Not IsNothing(arrColumns(i, pSUPERENCRYPT)), UCase(arrColumns(i, pSUPERENCRYPT)), "N") 'Super Encrypt Flag
                arrFieldProp(i, 40) = "N"
                arrFieldProp(i, 41) = Nothing
                arrFieldProp(i, 42) = IIf(CC(arrColumns(i, pPLAINTEXTDATE)) = "Y", "Y", "N") 'PlainTextDate
                arrFieldProp(i, 43) = IIf(CC(arrColumns(i, pSOUNDEX)) = "Y", "Y", "N") 'Soundex
                arrFieldProp(i, 44) = Trim(CC(arrColumns(i, pSOUNDEXFIELDNAME))) 'SoundEx
                arrFieldProp(i, 45) = IIf(CC(arrColumns(i, pALLCOMBOCOLS)) = "Y", "Y", "N") 'AllComboCols
                arrFieldProp(i, 46) = IIf(CC(arrColumns(i, pUSEWEBLOOKUP)) = "Y", "Y", "N") 'Web Combo
                arrFieldProp(i, 47) = IIf(CC(arrColumns(i, pCOMBOWEBWIDTH)) = "Y", "Y", "N") 'ComboWebWidth
                arrFieldProp(i, 48) = IIf(CC(arrColumns(i, pCCNO)) = "Y", "Y", "N") 'CCNo
                'arrFieldProp(i, 49) used in CreateQBE
                arrFieldProp(i, 50) = Drawing.Color.DarkBlue 'LabelForeColor
                arrFieldProp(i, 51) = IIf(CC(arrColumns(i, pMIN_INCR_15)) = "Y", "Y", "N")
                arrFieldProp(i, 52) = IIf(CC(arrColumns(i, pMIN_INCR_30)) = "Y", "Y", "N")
                arrFieldProp(i, 53) = IIf(CC(arrColumns(i, pALLOWDBLCLICK)) = "Y", "Y", "N") 'Allow dblclick 
                arrFieldProp(i, 54) = IIf(CC(arrColumns(i, pPASSWORD)) = "Y", "Y", "N") 'Password

                arrFieldProp(i, 27) = "" 'Stores the default format for each field
                ' Only types N, S and A with a CDECDIGITS value above zero get a format, built as
                ' "0." followed by the MyString result for that digit count.
                If (arrFieldProp(i, 1) = "N" Or arrFieldProp(i, 1) = "S" Or arrFieldProp(i, 1) = "A") AndAlso NC(arrColumns(i, 14)) > 0 Then
                    arrFieldProp(i, 27) = "0." & MyString((NC(arrColumns(i, 14))), "0")
                End If

                ' Looks up a request value named "NDF" plus the field name. If the field is
                ' CUSTNAME and the value is Smith, "&NDFCUSTNAME=Smith" is appended to
                ' NewDefaults, which is added to and never cleared here.
                strDefault = GetCgiValue(Sys, "NDF" & arrFieldProp(i, 0), False)
                If Len(strDefault) > 0 And arrFieldProp(i, 16) <> "Y" Then 'cgiNDF and no autocomplete
                    NewDefaults = NewDefaults & "&NDF" & arrFieldProp(i, 0) & "=" & strDefault
                End If


                If arrFieldProp(i, 18) = "Y" And arrFieldProp(i, 16) = "N" And arrFieldProp(i, 1) <> "L" And arrFieldProp(i, 1) <> "F" And arrFieldProp(i, 1) <> "U" And arrFieldProp(i, 1) <> "T" Then
                    bolEditButtons = True
                End If


                ' Rewrites the TAB value in the caller's array so that zero, negative or empty
                ' values become 0 before GetLookupDefinitions and later callers read it.
                arrColumns(i, 20) = IIf(NC(arrColumns(i, 20)) > 0, NC(arrColumns(i, 20)), 0)


                'Put fields not used by the screen in the QBE grid but don't add speedbuttons or lookup columns
                If arrFieldProp(i, 1) <> "L" And arrFieldProp(i, 1) <> "F" And arrFieldProp(i, 1) <> "U" And arrFieldProp(i, 1) <> "T" And arrFieldProp(i, 1) <> "O" And arrFieldProp(i, 1) <> "Z" And arrFieldProp(i, 1) <> "I" And arrFieldProp(i, 1) <> "H" Then
                    ' For data-bearing types, fields flagged Y at index 16 go through
                    ' BuildReferenceStrings. If that returns False, the sub exits at once, leaving
                    ' strScatterCols with its trailing ", " and the sizes unscaled.
                    If arrFieldProp(i, 16) = "Y" Then
                        If Not BuildReferenceStrings(Sys.objRefCommonDB, TableNumber, arrFieldProp, arrColumns, i, strTableName, strScatterTables, strScatterJoin, strScatterCols) Then Exit Sub
                    Else
                        strScatterCols = strScatterCols & strTableName & "." & arrFieldProp(i, 0) & ", "
                    End If
                Else
                    strScatterCols = strScatterCols & "'' As " & arrFieldProp(i, 0) & ", "
                    arrFieldProp(i, 15) = "Y"
                End If

                ' Runs after all properties for this row are set, so the lookup code sees the
                ' final values for this field.
                If arrFieldProp(i, 9) = "Y" Then GetLookupDefinitions(Sys, arrColumns, arrFieldProp, i, TableNumber)

                ' This is the control's bottom edge, CTOP plus CHEIGHT.
                lngColHeight = NC(arrColumns(i, 18)) + NC(arrColumns(i, 4)) 'top + height
                r_lngMaxHeight = Max(r_lngMaxHeight, lngColHeight)
                'Add a 'Comments Field" space to the bottom of the screen if the screen has comment boxes
                If arrFieldProp(i, 1) = "M" Then r_lngMaxHeight = r_lngMaxHeight + 285

                ' This is the control's right edge, CLEFT plus CSIZE, with a CLEFT of 0 treated as
                ' 2305. CLEFT 0 and CSIZE 1000 give 3305.
                lngColWidth = IIf(NC(arrColumns(i, 19)) = 0, 2305, NC(arrColumns(i, 19))) + NC(arrColumns(i, 3))

                r_lngMaxWidth = Max(r_lngMaxWidth, lngColWidth)

            Next

            ' Removes the ", " left after the last column added by the loop.
            strScatterCols = Left(strScatterCols, Len(strScatterCols) - 2)
            ' Empty join text is skipped, so Left is never called with a negative length.
            If strScatterJoin <> "" Then strScatterJoin = Left(strScatterJoin, Len(strScatterJoin) - 5)

            ' Integer division by 15 truncates: a width of 3305 becomes 220 and a height of 4285
            ' becomes 285.
            r_lngMaxWidth = r_lngMaxWidth \ 15
            r_lngMaxHeight = r_lngMaxHeight \ 15

        End If

    End Sub

End Class
