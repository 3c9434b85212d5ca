' Loads the current table's column definitions from RefColumn, keeps one row per column in
' arrFieldProp, and creates a WinForms control for each column that needs one. The query
' self-joins RefColumn so each row also carries its container's type and UDF tab settings. During
' the same loop the scatter strings (strScatterCols, strScatterTables, strScatterJoin) are built
' for the select that reads the table's data. Reference columns are passed to
' BuildReferenceStrings. After the loop the trailing separators are trimmed and SetupUDFGrids
' runs.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VALROTIA_Controls

Partial Public Class clsReference

    ''' <summary>
    ''' Returns True unless the column query fails or BuildReferenceStrings returns False. After
    ''' that second failure arrFieldProp and the scatter strings are left partly built, and
    ''' SetupUDFGrids is not called.
    ''' </summary>
    Private Function SetupControls() As Boolean

        'This procedure gets all the column definitions for this table (TableNumber),
        'sets the control properties for the ones that will be shown,
        'and builds the scatter string with the fields that the user will
        'be able to see.

        Dim strSQL As String
        ' Filled by OpenSQL as a two-dimensional array. The first index is the result row and the
        ' second is the position in the SELECT list, so index 42 is the container's CTYPE and 69
        ' and 70 are its UDFTABS and UDFTABSPERROW.
        Dim rstColumns As Object = Nothing
        ' Holds the highest row index from UBound, not the row count, so the loop runs from zero
        ' to it inclusive.
        Dim lngNumberOfColumns As Integer
        Dim lngCount As Integer
        Dim lngTabCount As Long
        Dim lngRibbonGroupCount As Long
        Dim objNewControl As Control = Nothing

        ' Starts as True; only the two failure branches change it before the jump to GetOut.
        SetupControls = True
        ' Neither this counter nor the ribbon group counter is changed here; both are passed to
        ' SetupUDFGrids at the end with their starting value of zero.
        lngTabCount = 0

        'Get all the column definitions for this table.

        strSQL = "SELECT RefColumn.SLABEL, RefColumn.CNAME, RefColumn.DESCRIPTION, " &
            "RefColumn.CSIZE, RefColumn.CHEIGHT, RefColumn.CMASK, " &
            "RefColumn.CMASK_CHAR_TABLE, RefColumn.CTYPE, RefColumn.CREQ, " &
            "RefColumn.CDEFVAL, RefColumn.CPROP, RefColumn.CMAXCHARS, " &
            "RefColumn.CUCASE, RefColumn.CINTDIGITS, RefColumn.CDECDIGITS, " &
            "RefColumn.COL_ID, RefColumn.CCOMBO, RefColumn.ENCRYPT, " &
            "RefColumn.CTOP, RefColumn.CLEFT, RefColumn.TAB, " &
            "RefColumn.SEQNAME, RefColumn.SEQFIELDNAME, RefColumn.VISIBLE, " &
            "RefColumn.ENABLED, RefColumn.REFERENCE, " &
            "RefColumn.LINK_TAB_LINKID, RefColumn.LINK_COL_ID, " &
            "RefColumn.LINK_DISP_COL_ID, RefColumn.LABELTEXT, " &
            "RefColumn.DEFNULL, RefColumn.INCLTIME, RefColumn.DEFAULTFOCUS, " &
            "RefColumn.CONTAINER_COL_ID, RefColumn.CONTAINER_TAB, " &
            "RefColumn.FONTNAME, RefColumn.FONTSIZE, RefColumn.FONTBOLD, " &
            "RefColumn.FONTITALIC, RefColumn.BUTTONTYPE, RefColumn.UDFTABS, " &
            "RefColumn.UDFTABSPERROW, UDFRefColumn.CTYPE, " &
            "RefColumn.TabIndex, RefColumn.UseRTF, RefColumn.CheckType, " &
            "RefColumn.CImage, RefColumn.TabStop, RefColumn.MultiLine, " &
            "RefColumn.LBLFONTNAME, RefColumn.LBLFONTSIZE, " &
            "RefColumn.LBLFONTBOLD, RefColumn.LBLFONTITALIC, " &
            "RefColumn.DateSpinner, RefColumn.DateDrop, RefColumn.MemoLabelLeft, " &
            "RefColumn.UseAMPM, RefColumn.SoundEx, RefColumn.SoundExFieldName, " &
            "RefColumn.CustomFormat, RefColumn.ComboNotReq, " &
            "RefColumn.URL, RefColumn.LineType, RefColumn.MinValue, RefColumn.MaxValue, " &
            "RefColumn.ResizeField, RefColumn.AllowDblClick, " &
            "RefColumn.DistanceFromBottom, RefColumn.NoBorder, " &
            "UDFRefColumn.UDFTABS, UDFRefColumn.UDFTABSPERROW " &
            "FROM RefColumn LEFT JOIN REFCOLUMN AS UDFRefColumn ON " &
            "(RefColumn.CONTAINER_COL_ID = UDFRefColumn.COL_ID) AND " &
            "(RefColumn.TAB_LINKID = UDFRefColumn.TAB_LINKID) " &
            "WHERE RefColumn.TAB_LINKID = " & CStr(TableNumber) & " AND " &
            "(RefColumn.HiddenField <> '" & "Y" & "' OR " &
            "RefColumn.HiddenField Is Null) "

        'If we have chosen a custom tab then we cannot include any fields whose
        'container_tab is not in the custom tab filter.
        If InStr(m_strFlags, "DPS") > 0 And Len(Trim(CustomTabs)) > 0 Then
            ' Tab 0 is always kept in the list, so fields outside any container tab survive the
            ' custom tab filter. CustomTabs is placed straight into the IN list, so it must be a
            ' comma-separated list of numbers.
            strSQL = strSQL & "AND (RefColumn.Container_Tab IN (0," & CustomTabs & ") OR " &
                "RefColumn.Container_Tab Is Null) "
        End If

        ' Keeps only rows with no flag or whose flag equals CustomHiddenFlags exactly. Appending
        ' an empty string turns Nothing into empty text, and doubling single quotes keeps the
        ' value one SQL literal.
        strSQL = strSQL & "AND (RefColumn.Flags Is Null OR " &
            "RefColumn.Flags = '' OR " &
            "RefColumn.Flags = '" & Replace(CustomHiddenFlags & "", "'", "''") & "')"

        ' TabIndex is the first sort key, so it fixes the order of arrFieldProp rows and the order
        ' in which controls are created.
        strSQL = strSQL & "ORDER BY RefColumn.TabIndex, RefColumn.TAB, " &
            "RefColumn.CONTAINER_TAB, RefColumn.CONTAINER_CTOP, " &
            "RefColumn.CONTAINER_CLEFT, RefColumn.CTOP, RefColumn.CLEFT, " &
            "RefColumn.COLUMN_REF, RefColumn.COL_ID"

        ' On failure nothing is allocated or changed; the method jumps to GetOut and returns
        ' False.
        If Not objRefCommonDB.OpenSQL(strSQL, rstColumns, Nothing, False) Then
            SetupControls = False
            GoTo GetOut
        Else

            lngNumberOfColumns = UBound(rstColumns, 1)

            ' ReDim without Preserve discards any properties from an earlier call. Every row gets
            ' property slots 0 to 50.
            ReDim arrFieldProp(lngNumberOfColumns, 50)

            lngRibbonGroupCount = 0
            strScatterCols = ""
            ' The main table is the first entry in the table list; reference columns may add to it
            ' through BuildReferenceStrings.
            strScatterTables = WF2(UCase(strTableName), intDBType)
            strScatterJoin = ""

            'Next add the properties for each column.

            For lngCount = 0 To lngNumberOfColumns
                'Name
                arrFieldProp(lngCount, 0) = UCase(rstColumns(lngCount, 1))
                'Short label
                arrFieldProp(lngCount, 8) = CC(rstColumns(lngCount, 0))
                'Description
                arrFieldProp(lngCount, 11) = CC(rstColumns(lngCount, 2))
                'Control type
                arrFieldProp(lngCount, 1) = UCase(CC(rstColumns(lngCount, 7)))
                'Required rules
                arrFieldProp(lngCount, 2) = UCase(rstColumns(lngCount, 8))
                'Default value
                arrFieldProp(lngCount, 3) = rstColumns(lngCount, 9)
                'Properties
                arrFieldProp(lngCount, 4) = UCase(rstColumns(lngCount, 10))
                'Max chars
                arrFieldProp(lngCount, 5) = NC(rstColumns(lngCount, 11))
                'Format mask character table
                arrFieldProp(lngCount, 21) = CC(rstColumns(lngCount, 6))
                'Format mask
                arrFieldProp(lngCount, 6) = UCase(rstColumns(lngCount, 5))
                'Label name
                arrFieldProp(lngCount, 19) = ""
                'Uppercase
                arrFieldProp(lngCount, 7) = IIf(Not IsDBNull(rstColumns(lngCount, 12)), UCase(CC(rstColumns(lngCount, 12))), "N")
                'Combo
                arrFieldProp(lngCount, 9) = IIf(Not IsDBNull(rstColumns(lngCount, 16)), UCase(CC(rstColumns(lngCount, 16))), "N")
                'Column id
                arrFieldProp(lngCount, 10) = rstColumns(lngCount, 15)
                'Encrypt
                arrFieldProp(lngCount, 12) = IIf(Not IsDBNull(rstColumns(lngCount, 17)), UCase(CC(rstColumns(lngCount, 17))), "N")
                'Sequence name
                arrFieldProp(lngCount, 13) = Trim(CC(rstColumns(lngCount, 21)))
                'Sequence field name
                arrFieldProp(lngCount, 14) = Trim(CC(rstColumns(lngCount, 22)))
                'Enabled
                arrFieldProp(lngCount, 15) = IIf(CC(rstColumns(lngCount, 24)) = "Y", "Y", "N")
                ' Slot 30 is set to True for every column here and is not changed anywhere else in
                ' this method.
                arrFieldProp(lngCount, 30) = True
                'Memo label on the left
                arrFieldProp(lngCount, 29) = IIf(CC(rstColumns(lngCount, 55)) = "Y", "Y", "N")
                'Visible
                arrFieldProp(lngCount, 18) = IIf(CC(rstColumns(lngCount, 23)) = "Y", "Y", "N")
                ' These control types are forced visible whatever the VISIBLE column holds. An
                ' empty control type also matches, because InStr returns 1 for an empty search
                ' string.
                If InStr("U|L|F|T|O|Z|H", arrFieldProp(lngCount, 1)) > 0 Then
                    arrFieldProp(lngCount, 18) = "Y"
                End If
                'Reference
                arrFieldProp(lngCount, 16) = IIf(CC(rstColumns(lngCount, 25)) = "Y", "Y", "N")
                'Tab
                arrFieldProp(lngCount, 17) = IIf(NC(rstColumns(lngCount, 20)) <> 0, NC(rstColumns(lngCount, 20)) - 1, 0)
                'Default null
                arrFieldProp(lngCount, 20) = IIf(CC(rstColumns(lngCount, 30)) = "Y", "Y", "N")
                'Include time
                arrFieldProp(lngCount, 26) = IIf(CC(rstColumns(lngCount, 31)) = "Y", "Y", "N")
                'Check type
                arrFieldProp(lngCount, 28) = IIf(CC(rstColumns(lngCount, 45)) = "Y", "Y", "N")
                'SoundEx
                arrFieldProp(lngCount, 31) = IIf(CC(rstColumns(lngCount, 57)) = "Y", "Y", "N")
                'SoundEx field name
                arrFieldProp(lngCount, 32) = Trim(CC(rstColumns(lngCount, 58)))
                'ComboNotReq
                arrFieldProp(lngCount, 33) = IIf(CC(rstColumns(lngCount, 60)) = "Y", "Y", "N")
                'URL
                arrFieldProp(lngCount, 34) = CC(rstColumns(lngCount, 61))
                'Resize field
                arrFieldProp(lngCount, 35) = IIf(CC(rstColumns(lngCount, 65)) = "Y", "Y", "N")
                'Allow double click
                arrFieldProp(lngCount, 37) = IIf(CC(rstColumns(lngCount, 66)) = "Y", "Y", "N")
                'Distance from bottom
                arrFieldProp(lngCount, 36) = NC(rstColumns(lngCount, 67))
                'Container column id
                arrFieldProp(lngCount, 38) = NC(rstColumns(lngCount, 33))
                'Container tab
                arrFieldProp(lngCount, 39) = NC(rstColumns(lngCount, 34))
                'Container control type
                arrFieldProp(lngCount, 40) = CC(rstColumns(lngCount, 42))
                'Top
                arrFieldProp(lngCount, 41) = NC(rstColumns(lngCount, 18))
                'Left
                arrFieldProp(lngCount, 42) = NC(rstColumns(lngCount, 19))
                'Toolbar button and control (set below)
                arrFieldProp(lngCount, 44) = Nothing
                arrFieldProp(lngCount, 45) = Nothing
                'Button type
                arrFieldProp(lngCount, 43) = rstColumns(lngCount, 39)
                'Number of rows of UDF tabs
                arrFieldProp(lngCount, 47) = 1
                ' Columns 69 and 70 come from the joined container row. Rows are the tab count
                ' divided by tabs per row, rounded up. Example: 7 tabs at 3 per row
                ' gives 2.33, rounded up to 3. At exactly 6 and 3 it gives 2. When tabs do not
                ' exceed tabs per row, the value stays 1.
                If NC(rstColumns(lngCount, 69)) > NC(rstColumns(lngCount, 70)) Then
                    arrFieldProp(lngCount, 47) = Math.Ceiling(CDbl(NC(rstColumns(lngCount, 69))) / CDbl(NC(rstColumns(lngCount, 70))))
                End If
                'Numeric format
                arrFieldProp(lngCount, 27) = ""
                ' Only numeric-type columns with CDECDIGITS above zero get a format. For 2 decimal
                ' digits the format is "0." followed by PadLeft's result for length 2, such as
                ' 0.00. All other columns keep the empty format.
                If (arrFieldProp(lngCount, 1) = "N" Or arrFieldProp(lngCount, 1) = "S" Or arrFieldProp(lngCount, 1) = "A") _
                        AndAlso NC(rstColumns(lngCount, 14)) > 0 Then
                    arrFieldProp(lngCount, 27) = "0." & PadLeft("", CInt(NC(rstColumns(lngCount, 14))), "0")
                End If
                'Store the tab number zero-based.
                rstColumns(lngCount, 20) = IIf(NC(rstColumns(lngCount, 20)) > 0, NC(rstColumns(lngCount, 20)) - 1, 0)

                ' These types hold no stored value, so each one adds a placeholder expression
                ' aliased to its own name. The field name then still appears in the scatter
                ' select.
                If arrFieldProp(lngCount, 1) <> "L" And
                   arrFieldProp(lngCount, 1) <> "F" And
                   arrFieldProp(lngCount, 1) <> "U" And
                   arrFieldProp(lngCount, 1) <> "T" And
                   arrFieldProp(lngCount, 1) <> "O" And
                   arrFieldProp(lngCount, 1) <> "Z" And
                   arrFieldProp(lngCount, 1) <> "I" And
                   arrFieldProp(lngCount, 1) <> "H" Then
                    ' Reference columns hand the scatter strings and the current row, whose tab
                    ' value is already zero-based, to BuildReferenceStrings. A False result ends
                    ' setup at once and skips the trim and SetupUDFGrids.
                    If arrFieldProp(lngCount, 16) = "Y" Then
                        If Not BuildReferenceStrings(objRefCommonDB,
                                                 arrFieldProp, intDBType,
                                                 TableNumber, strTableName,
                                                 rstColumns, lngCount,
                                                 strScatterTables, strScatterJoin,
                                                 strScatterCols) Then
                            'We have a problem - exit this procedure.
                            SetupControls = False
                            GoTo GetOut
                        End If
                    Else
                        'For fields that just have a regular value, put it in the scatter string.
                        strScatterCols = strScatterCols & strTableName &
                                            "." & arrFieldProp(lngCount, 0) & ", "
                    End If
                Else
                    'Put a dummy value in the scatter string.
                    strScatterCols = strScatterCols & "'' As " & arrFieldProp(lngCount, 0) & ", "
                End If

                ' Reset for every row so that a row with an unmatched type, or a toolbar button
                ' row, does not store the previous row's control in slot 44.
                objNewControl = Nothing
                ' Branches that create a control directly store the row index in its Tag, so the
                ' control can be matched back to its arrFieldProp row. Types with no Case leave
                ' slot 44 as Nothing.
                Select Case arrFieldProp(lngCount, 1)
                    ' For numeric types, the combo flag in slot 9 chooses a lookup box over a
                    ' numeric textbox, the same choice made for character type C.
                    Case "A", "N", "S"
                        If arrFieldProp(lngCount, 9) = "Y" Then
                            'Lookup Box
                            objNewControl = SetLookupProperties(rstColumns, lngCount)
                        Else
                            'Numeric textbox
                            objNewControl = SetDoubleProperties(rstColumns, lngCount)
                        End If
                    Case "T"
                        'Tab container
                        objNewControl = New TabControl
                        objNewControl.Tag = lngCount
                    ' The NoBorder column (index 68) set to Y gives a Panel instead of a GroupBox.
                    Case "F"
                        'Group container
                        If CC(rstColumns(lngCount, 68)) = "Y" Then
                            objNewControl = New Panel
                        Else
                            objNewControl = New GroupBox
                        End If
                        objNewControl.Tag = lngCount
                    Case "D"
                        'Date
                        objNewControl = SetDateProperties(rstColumns, lngCount)
                    Case "C"
                        If arrFieldProp(lngCount, 9) = "Y" Then
                            'Lookup Box
                            objNewControl = SetLookupProperties(rstColumns, lngCount)
                        Else
                            'Character textbox
                            objNewControl = SetTextProperties(rstColumns, lngCount)
                        End If
                    Case "B"
                        'Checkbox
                        objNewControl = SetCheckBoxProperties(rstColumns, lngCount)
                    Case "M"
                        'Memo
                        objNewControl = SetMemoProperties(rstColumns, lngCount)
                    Case "P"
                        'Picture Box
                        objNewControl = New PictureBox
                        objNewControl.Tag = lngCount
                    Case "L"
                        'Label
                        objNewControl = New Label
                        objNewControl.Tag = lngCount
                    Case "I"
                        'Image
                        objNewControl = New PictureBox
                        objNewControl.Tag = lngCount
                    ' Buttons, radio buttons, H checkboxes and Z textboxes are forced enabled
                    ' whatever the ENABLED column says. A non-zero BUTTONTYPE (index 39) puts a
                    ' ToolStripButton straight into slot 44 and leaves objNewControl as Nothing.
                    Case "U"
                        'Button or toolbar button
                        arrFieldProp(lngCount, 15) = "Y"
                        If NC(rstColumns(lngCount, 39)) = 0 Then
                            'It's a button
                            objNewControl = New Button
                            objNewControl.Tag = lngCount
                        Else
                            'It's a toolbar button
                            arrFieldProp(lngCount, 44) = New ToolStripButton
                            arrFieldProp(lngCount, 44).Tag = lngCount
                        End If
                    Case "O"
                        'Radio Button
                        arrFieldProp(lngCount, 15) = "Y"
                        objNewControl = New RadioButton
                        objNewControl.Tag = lngCount
                    Case "H"
                        'Checkbox
                        arrFieldProp(lngCount, 15) = "Y"
                        objNewControl = New CheckBox
                        objNewControl.Tag = lngCount
                    ' Z creates a clsTextBox even though its scatter entry is only a placeholder,
                    ' because Z is in the no-value list above.
                    Case "Z"
                        arrFieldProp(lngCount, 15) = "Y"
                        objNewControl = New clsTextBox
                        objNewControl.Tag = lngCount
                End Select

                ' The check stops the toolbar button branch from having its ToolStripButton in
                ' slot 44 overwritten with Nothing.
                If Not IsNothing(objNewControl) Then
                    arrFieldProp(lngCount, 44) = objNewControl
                End If
            Next

            ' Removes the last comma and space. This needs at least one column row, since an empty
            ' string would make the length negative.
            strScatterCols = Left(strScatterCols, Len(strScatterCols) - 2)
            If strScatterJoin <> "" Then
                ' Cuts five characters from the end of the join text built by
                ' BuildReferenceStrings. This runs only when some reference column added join
                ' text.
                strScatterJoin = Left(strScatterJoin, Len(strScatterJoin) - 5)
            End If

            'Set up all the UDF Tabs and columns within those tabs.

            Call SetupUDFGrids(lngTabCount, lngRibbonGroupCount)

        End If

' Both failure paths jump here; the function returns whatever SetupControls holds at that point.
GetOut:

    End Function

End Class
