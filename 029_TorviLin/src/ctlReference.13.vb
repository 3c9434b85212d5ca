' Builds this control's data-entry form from the RefColumn definition rows for table TableNumber.
' One query reads each non-hidden column together with its container row's type and UDF tab
' settings. Each result row becomes a row of property slots in arrFieldProp, which the host may
' adjust through the ChangeBaseProperties event. A second pass then picks a builder by column
' type, adds the column to the scatter SELECT strings and records the lowest bottom and rightmost
' edge of visible controls. Those extents size the UDF grids and set CalcHeight and CalcWidth,
' unless bolGridOnly replaces them with defaults.
Imports System.ComponentModel
Imports CommonDBLayer
Imports VB = Microsoft.VisualBasic
Imports VALROTIA_Controls
Imports ValvoTo


Partial Public Class ctlReference
    Inherits UserControl


#Region "SetupControls"


    ''' <summary>
    ''' Returns False only when the definition query or BuildReferenceStrings fails, and it returns
    ''' at once. Controls already built for earlier rows stay in place, and the scatter strings are
    ''' left part-built.
    ''' </summary>
    Private Function SetupControls() As Boolean
        Dim intIdx, intIdx2 As Integer
        Dim arrRowData
        Dim lngLeft As Long
        Dim lngTop As Long
        Dim lngMaxLeft As Long
        Dim ctlNewControl As Control = Nothing
        Dim strSQL As String


        ' bolEditButtons starts False and becomes True only when some row passes the edit-button
        ' test in the second loop.
        SetupControls = True
        bolEditButtons = False
        lngTop = 0

        ' Assign the Tab headers
        AssignTabCaptions()

        ' The position of each column in this SELECT is the index read from arrRowData below. For
        ' example, 20 is TAB, 42 is the container's CTYPE, and 69 and 70 are the container's
        ' UDFTABS and UDFTABSPERROW from the self-join on CONTAINER_COL_ID.
        strSQL = "SELECT RefColumn.SLABEL, RefColumn.CNAME, RefColumn.DESCRIPTION, RefColumn.CSIZE, RefColumn.CHEIGHT, " & _
                      "RefColumn.CMASK, RefColumn.CMASK_CHAR_TABLE, RefColumn.CTYPE, RefColumn.CREQ, RefColumn.CDEFVAL, " & _
                      "RefColumn.CPROP, RefColumn.CMAXCHARS, RefColumn.CUCASE, RefColumn.CINTDIGITS, RefColumn.CDECDIGITS, " & _
                      "RefColumn.COL_ID, RefColumn.CCOMBO, RefColumn.ENCRYPT, RefColumn.CTOP, RefColumn.CLEFT, " & _
                      "RefColumn.TAB, RefColumn.SEQNAME, RefColumn.SEQFIELDNAME, RefColumn.VISIBLE, RefColumn.ENABLED, " & _
                      "RefColumn.REFERENCE, RefColumn.LINK_TAB_LINKID, RefColumn.LINK_COL_ID, RefColumn.LINK_DISP_COL_ID, " & _
                      "RefColumn.LABELTEXT, RefColumn.DEFNULL, RefColumn.INCLTIME, RefColumn.DEFAULTFOCUS, " & _
                      "RefColumn.CONTAINER_COL_ID, RefColumn.CONTAINER_TAB, RefColumn.FONTNAME, RefColumn.FONTSIZE, " & _
                      "RefColumn.FONTBOLD, RefColumn.FONTITALIC, RefColumn.BUTTONTYPE, RefColumn.UDFTABS, " & _
                      "RefColumn.UDFTABSPERROW, UDFRefColumn.CTYPE, RefColumn.TabIndex, RefColumn.UseRTF, RefColumn.CheckType, " & _
                      "RefColumn.CImage, RefColumn.TabStop, RefColumn.MultiLine, RefColumn.LBLFONTNAME, RefColumn.LBLFONTSIZE, " & _
                      "RefColumn.LBLFONTBOLD, RefColumn.LBLFONTITALIC, RefColumn.DateSpinner, RefColumn.DateDrop, " & _
                      "RefColumn.MemoLabelLeft, RefColumn.UseAMPM, RefColumn.SoundEx, RefColumn.SoundExFieldName, " & _
                      "RefColumn.CustomFormat, RefColumn.ComboNotReq, RefColumn.URL, RefColumn.LineType, RefColumn.MinValue, RefColumn.MaxValue, " & _
                      "RefColumn.ResizeField, RefColumn.AllowDblClick, RefColumn.DistanceFromBottom, RefColumn.NoBorder, " & _
                      "UDFRefColumn.UDFTABS, UDFRefColumn.UDFTABSPERROW " & _
                      "FROM RefColumn LEFT JOIN REFCOLUMN AS UDFRefColumn ON " & _
                      "(RefColumn.CONTAINER_COL_ID = UDFRefColumn.COL_ID) AND " & _
                      "(RefColumn.TAB_LINKID = UDFRefColumn.TAB_LINKID) " & _
                      "WHERE RefColumn.TAB_LINKID = " & TableNumber & " " & _
                      "AND (RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null) "

        'Hide any custom tabs
        If InStr(m_strFlags, "DPS") > 0 And Len(Trim(CustomTabs)) > 0 Then
            ' Only digits, commas and spaces survive the Regex.Replace, so CustomTabs "2, 3"
            ' becomes "IN (0,2, 3)". Tab 0 and a null Container_Tab are always kept.
            strSQL = strSQL & "AND (RefColumn.Container_Tab IN (0," & System.Text.RegularExpressions.Regex.Replace(CustomTabs, "[^0-9, ]", "") & ") OR RefColumn.Container_Tab Is Null) "
        End If

        ' Single quotes in CustomHiddenFlags are doubled so the value stays one SQL literal. Only
        ' rows with a null or empty Flags, or exactly that value, are kept.
        strSQL = strSQL & "AND (RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(CustomHiddenFlags, "'", "''") & "')"
        ' This ordering fixes the order in which rows are processed, so controls are created in
        ' TabIndex, then tab, then position order.
        strSQL = strSQL & "ORDER BY RefColumn.TabIndex, RefColumn.TAB, RefColumn.CONTAINER_TAB, RefColumn.CONTAINER_CTOP, RefColumn.CONTAINER_CLEFT, RefColumn.CTOP, RefColumn.CLEFT, RefColumn.COLUMN_REF, RefColumn.COL_ID"

        If objRefCommonDB.OpenSQL(strSQL, arrRowData, Nothing, False) = False Then
            SetupControls = False
            Exit Function
        End If

        ' intIdx2 is the last row index. The ReDim that follows discards earlier properties and
        ' gives each row slots 0 to 50.
        intIdx2 = UBound(arrRowData, 1)

        'Clear the Field information first
        ReDim arrFieldProp(0 To intIdx2, 0 To 50)
        lngMaxLeft = 0

        strScatterCols = ""
        ' strScatterTables starts from the main table, and BuildReferenceStrings may extend it
        ' along with strScatterJoin for reference columns.
        strScatterTables = Utility.WF2(UCase$(strTableName), intDBType)
        strScatterJoin = ""

        For intIdx = 0 To intIdx2

            'Set field length and type to be variables not a table
            arrFieldProp(intIdx, 0) = UCase(arrRowData(intIdx, 1))
            ' Slot numbers do not follow query order, so each assignment maps one query column to
            ' its slot. The IIf flags store "N" for any value other than exactly "Y".
            arrFieldProp(intIdx, 8) = CC(arrRowData(intIdx, 0))
            arrFieldProp(intIdx, 11) = CC(arrRowData(intIdx, 2))
            arrFieldProp(intIdx, 1) = UCase(CC(arrRowData(intIdx, 7)))
            arrFieldProp(intIdx, 2) = UCase(arrRowData(intIdx, 8))
            arrFieldProp(intIdx, 3) = arrRowData(intIdx, 9)
            arrFieldProp(intIdx, 4) = UCase(arrRowData(intIdx, 10))
            arrFieldProp(intIdx, 5) = NC(arrRowData(intIdx, 11))
            arrFieldProp(intIdx, 21) = CC(arrRowData(intIdx, 6))
            arrFieldProp(intIdx, 6) = UCase(arrRowData(intIdx, 5))
            arrFieldProp(intIdx, 19) = ""
            arrFieldProp(intIdx, 7) = IIf(CC(arrRowData(intIdx, 12)) = "Y", "Y", "N")
            arrFieldProp(intIdx, 9) = IIf(CC(arrRowData(intIdx, 16)) = "Y", "Y", "N")
            arrFieldProp(intIdx, 10) = arrRowData(intIdx, 15)
            ' A null ENCRYPT becomes "N"; any other value is kept uppercased rather than reduced
            ' to Y or N.
            arrFieldProp(intIdx, 12) = IIf(Not IsDBNull(arrRowData(intIdx, 17)), UCase(CC(arrRowData(intIdx, 17))), "N")
            arrFieldProp(intIdx, 13) = Trim(CC(arrRowData(intIdx, 21)))
            arrFieldProp(intIdx, 14) = Trim(CC(arrRowData(intIdx, 22)))
            arrFieldProp(intIdx, 15) = IIf(CC(arrRowData(intIdx, pGRIDTABADJUST)) = "Y", "Y", "N")
            arrFieldProp(intIdx, 30) = True
            arrFieldProp(intIdx, 29) = IIf(CC(arrRowData(intIdx, 55)) = "Y", "Y", "N")
            arrFieldProp(intIdx, 18) = IIf(CC(arrRowData(intIdx, 23)) = "Y", "Y", "N")
            ' InStr also matches an empty type string, so a row with no CTYPE is treated as
            ' visible here too.
            If InStr("U|L|F|T|O|Z|H", arrFieldProp(intIdx, 1)) > 0 Then
                arrFieldProp(intIdx, 18) = "Y"
            End If
            arrFieldProp(intIdx, 16) = IIf(CC(arrRowData(intIdx, 25)) = "Y", "Y", "N")
            ' Kept zero-based to match the tab page index. Null or 0 maps to the first tab.
            'Make sure that the container value isn't too high, this can mess up the delete function
            If NC(arrRowData(intIdx, 20)) > tabReference.TabCount Then arrRowData(intIdx, 20) = tabReference.TabCount
            arrFieldProp(intIdx, 17) = IIf(NC(arrRowData(intIdx, 20)) <> 0, NC(arrRowData(intIdx, 20)) - 1, 0)
            arrFieldProp(intIdx, 20) = IIf(CC(arrRowData(intIdx, 30)) = "Y", "Y", "N")
            arrFieldProp(intIdx, 26) = IIf(CC(arrRowData(intIdx, 31)) = "Y", "Y", "N")
            arrFieldProp(intIdx, 28) = IIf(CC(arrRowData(intIdx, 45)) = "Y", "Y", "N")
            arrFieldProp(intIdx, 31) = IIf(CC(arrRowData(intIdx, 57)) = "Y", "Y", "N")
            arrFieldProp(intIdx, 32) = Trim(CC(arrRowData(intIdx, 58)))
            arrFieldProp(intIdx, 33) = IIf(CC(arrRowData(intIdx, 60)) = "Y", "Y", "N")
            arrFieldProp(intIdx, 34) = CC(arrRowData(intIdx, 61))
            arrFieldProp(intIdx, 35) = IIf(CC(arrRowData(intIdx, 65)) = "Y", "Y", "N")
            arrFieldProp(intIdx, 37) = IIf(CC(arrRowData(intIdx, 66)) = "Y", "Y", "N")
            arrFieldProp(intIdx, 36) = NC(arrRowData(intIdx, 67))
            arrFieldProp(intIdx, 38) = NC(arrRowData(intIdx, 33))
            arrFieldProp(intIdx, 39) = NC(arrRowData(intIdx, 34))
            arrFieldProp(intIdx, 40) = CC(arrRowData(intIdx, 42))
            arrFieldProp(intIdx, 41) = NC(arrRowData(intIdx, 18))
            arrFieldProp(intIdx, 42) = NC(arrRowData(intIdx, 19))
            ' Slot 44 is later filled with the control built for the row and read back when
            ' sending labels to the back.
            arrFieldProp(intIdx, 44) = Nothing
            arrFieldProp(intIdx, 45) = Nothing
            arrFieldProp(intIdx, 43) = arrRowData(intIdx, 39)
            arrFieldProp(intIdx, 50) = arrRowData(intIdx, 3)
            arrFieldProp(intIdx, 47) = 1
            If NC(arrRowData(intIdx, 69)) > NC(arrRowData(intIdx, 70)) Then
                ' Rows of UDF tabs for the container, rounded up: 7 tabs at 3 per row gives 7/3
                ' = 2.33, rounded up to 3. It stays 1 unless the tab count is above the per-row
                ' count.
                arrFieldProp(intIdx, 47) = Math.Ceiling(NC(arrRowData(intIdx, 69)) / NC(arrRowData(intIdx, 70)))
            End If

            arrFieldProp(intIdx, 27) = ""
            ' Only number types with a positive CDECDIGITS get a format string of "0." followed by
            ' PadLeft's output for that digit count. All other types keep "".
            If (arrFieldProp(intIdx, 1) = "N" Or arrFieldProp(intIdx, 1) = "S" Or arrFieldProp(intIdx, 1) = "A") AndAlso NC(arrRowData(intIdx, 14)) > 0 Then
                arrFieldProp(intIdx, 27) = "0." & PadLeft("", NC(arrRowData(intIdx, 14)), "0")
            End If
        Next intIdx

        ' Arrays are reference types, so any changes a handler makes to arrFieldProp are what the
        ' loop below works from.
        RaiseEvent ChangeBaseProperties(TableNumber, arrFieldProp, True, False)

        'Check to see if the edit buttons are required
        For intIdx = 0 To intIdx2
            ' Edit buttons are needed if any visible, non-reference data column has slot 15 set to
            ' "Y". This test runs before the Select Case below forces slot 15 to "Y" for U, O, H
            ' and Z, and those types are excluded here anyway.
            If arrFieldProp(intIdx, 18) = "Y" And arrFieldProp(intIdx, 16) = "N" And arrFieldProp(intIdx, 1) <> "L" And arrFieldProp(intIdx, 1) <> "F" And arrFieldProp(intIdx, 1) <> "U" And arrFieldProp(intIdx, 1) <> "T" And arrFieldProp(intIdx, 1) <> "O" And arrFieldProp(intIdx, 1) <> "Z" And arrFieldProp(intIdx, 1) <> "I" And arrFieldProp(intIdx, 15) = "Y" And arrFieldProp(intIdx, 1) <> "H" Then
                bolEditButtons = True
            End If

            ' arrRowData's TAB is made zero-based in place before any builder receives the row.
            ' The 5-on-3-tabs case above arrives as 2.
            arrRowData(intIdx, 20) = CInt(IIf(NC(arrRowData(intIdx, 20)) > 0, NC(arrRowData(intIdx, 20)) - 1, 0))

            ' Reference columns extend the tables, join and column strings through
            ' BuildReferenceStrings. Non-data types add an empty literal under their own name, so
            ' every row still adds a column to the list.
            If arrFieldProp(intIdx, 1) <> "L" And arrFieldProp(intIdx, 1) <> "F" And arrFieldProp(intIdx, 1) <> "U" And arrFieldProp(intIdx, 1) <> "T" And arrFieldProp(intIdx, 1) <> "O" And arrFieldProp(intIdx, 1) <> "Z" And arrFieldProp(intIdx, 1) <> "I" And arrFieldProp(intIdx, 1) <> "H" Then
                If arrFieldProp(intIdx, 16) = "Y" Then
                    If BuildReferenceStrings(objRefCommonDB, arrFieldProp, intDBType, TableNumber, strTableName, arrRowData, intIdx, strScatterTables, strScatterJoin, strScatterCols) = False Then
                        SetupControls = False
                        Exit Function
                    End If
                Else
                    strScatterCols = strScatterCols & strTableName & "." & arrFieldProp(intIdx, 0) & ", "
                End If
            Else
                strScatterCols = strScatterCols & "'' As " & arrFieldProp(intIdx, 0) & ", "
            End If

            'Check if this is a special column
            ctlNewControl = Nothing
            ' Types not listed here, and "I" lines, leave ctlNewControl as Nothing, so they get no
            ' slot 44 control and do not move the layout extents. "C" and number types build a
            ' lookup instead when the combo flag is "Y".
            Select Case arrFieldProp(intIdx, 1)
                Case "F"
                    ctlNewControl = SetFrameProperties(arrRowData, intIdx)
                Case "T"
                    ctlNewControl = SetTabProperties(arrRowData, intIdx)
                Case "C"
                    If arrFieldProp(intIdx, 9) = "Y" Then
                        ctlNewControl = SetLookupProperties(arrRowData, intIdx)
                    Else
                        ctlNewControl = SetTextProperties(arrRowData, intIdx)
                    End If
                Case "D"
                    ctlNewControl = SetDateProperties(arrRowData, intIdx)
                Case "N", "S", "A"
                    If arrFieldProp(intIdx, 9) = "Y" Then
                        ctlNewControl = SetLookupProperties(arrRowData, intIdx)
                    Else
                        ctlNewControl = SetDoubleProperties(arrRowData, intIdx)
                    End If
                Case "B"
                    ctlNewControl = SetCheckBoxProperties(arrRowData, intIdx)
                Case "M"
                    ctlNewControl = SetMemoProperties(arrRowData, intIdx)
                Case "P"
                    ctlNewControl = SetPictureProperties(arrRowData, intIdx)
                Case "L"
                    ctlNewControl = SetLabelProperties(arrRowData, intIdx)
                Case "I"
                    Call SetLineProperties(arrRowData, intIdx)
                Case "U"
                    arrFieldProp(intIdx, 15) = "Y"
                    ctlNewControl = SetButtonProperties(arrRowData, intIdx)
                Case "O"
                    arrFieldProp(intIdx, 15) = "Y"
                    ctlNewControl = SetOptionProperties(arrRowData, intIdx)
                Case "H"
                    arrFieldProp(intIdx, 15) = "Y"
                    ctlNewControl = SetUDFCheckBoxProperties(arrRowData, intIdx)
                Case "Z"
                    arrFieldProp(intIdx, 15) = "Y"
                    ctlNewControl = SetUDFBoxProperties(arrRowData, intIdx)

            End Select

            ' Only visible rows push lngTop to their bottom edge and lngMaxLeft to their right
            ' edge. Hidden controls are still stored in slot 44.
            If IsNothing(ctlNewControl) = False Then
                arrFieldProp(intIdx, 44) = ctlNewControl


                'Work out the location of the next object
                If ctlNewControl.Top + ctlNewControl.Height > lngTop And arrFieldProp(intIdx, 18) = "Y" Then lngTop = ctlNewControl.Top + ctlNewControl.Height
                lngLeft = ctlNewControl.Left + ctlNewControl.Width
                If lngLeft > lngMaxLeft And arrFieldProp(intIdx, 18) = "Y" Then lngMaxLeft = lngLeft
            End If

        Next intIdx


        'Hide the Edit Buttons if required
        If bolEditButtons = False Then
            cmdAdd.Visible = False
            cmdAdd2.Visible = False
            cmdAddDup.Visible = False
            cmdSave.Visible = False
            cmdCancel.Visible = False
            cmdDelete.Visible = False
            cmdFieldReplace.Visible = False
            ' cmdMergeSep follows cmdFieldReplace, which was just hidden, so it is hidden too.
            cmdMergeSep.Visible = cmdFieldReplace.Visible
        End If


        'Set the container control for each control
        SetUDFContainers()

        'Setup the scattered cols string
        strScatterCols = VB.Left(strScatterCols, Len(strScatterCols) - 2)
        If strScatterJoin <> "" Then
            ' Drops the last five characters of the join text, but only when some reference column
            ' added a join.
            strScatterJoin = VB.Left(strScatterJoin, Len(strScatterJoin) - 5)
        End If

        ' lngTop becomes the bottom of the visible controls plus the first tab page's Top offset
        ' plus 7. It is passed on as the grids' starting position.
        lngTop = lngTop + tabReference.TabPages(0).Top + 7

        SetupUDFGrids(lngTop, lngMaxLeft)

        'Set the labels to the back
        SetLabels2Back(tabReference)

        ' This runs as a separate pass after every row has its control, so each tab and frame in
        ' slot 44 already exists. The upper bound equals intIdx2.
        For intIdx = 0 To UBound(arrFieldProp, 1)
            If arrFieldProp(intIdx, 1) = "T" Then
                SetLabels2Back(arrFieldProp(intIdx, 44))
            ElseIf arrFieldProp(intIdx, 1) = "F" Then
                SetLabels2BackFrame(arrFieldProp(intIdx, 44))
            End If
        Next intIdx

        UpdateControls(False)


        'Sizing setup
        CalcHeight = lngTop
        CalcWidth = lngMaxLeft

        ' In grid-only mode, the size comes from the default height plus fraReference's Top and
        ' the default width, not from the control layout.
        If bolGridOnly Then
            CalcHeight = lngDefHeight + fraReference.Top
            CalcWidth = lngDefWidth
        End If


    End Function


#End Region


End Class
