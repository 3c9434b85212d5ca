Imports System.IO.Path

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Builds the controls, the select list and the joins from the field rows for TableNumber. It
    ''' returns False if the query or a reference build fails; those paths exit before the last
    ''' line, so the Boolean default False is returned.
    ''' </summary>
    Private Function SetupControls() As Boolean
        Dim bolRetVal As Boolean
        Dim strWhereRef As String
        Dim i As Integer
        Dim j As Long
        Dim k As Long
        Dim lngLowestLeft, lngLowestTop As Long
        Dim c As Control = Nothing
        Dim intInsert As Short
        Dim arrRefs As Object = Nothing
        Dim intRefCount As Integer

        bolRetVal = True
        bolEditButtons = False
        lngLowestTop = 0
        'Assign Tab captions to tabs on form.
        AssignTabCaptions()
        'Make SQL
        'Changed join for the container fields to be technical name, not colid.
        strWhereRef = "SELECT RefColumn.SLABEL, RefColumn.CNAME, RefColumn.DESCRIPTION, RefColumn.CSIZE, RefColumn.CHEIGHT, RefColumn.CMASK, RefColumn.CMASK_CHAR_TABLE, RefColumn.CTYPE, RefColumn.CREQ, RefColumn.CDEFVAL, RefColumn.CPROP, RefColumn.CMAXCHARS, RefColumn.CUCASE, RefColumn.CINTDIGITS, RefColumn.CDECDIGITS, RefColumn.COL_ID, RefColumn.CCOMBO, RefColumn.ENCRYPT, RefColumn.CTOP, RefColumn.CLEFT, RefColumn.TAB, RefColumn.SEQNAME, RefColumn.SEQFIELDNAME, RefColumn.VISIBLE, RefColumn.ENABLED, RefColumn.REFERENCE, RefColumn.LINK_TAB_LINKID, RefColumn.LINK_COL_ID, RefColumn.LINK_DISP_COL_ID, RefColumn.LABELTEXT, RefColumn.DEFNULL, RefColumn.INCLTIME, RefColumn.DEFAULTFOCUS, RefColumn.CONTAINER_COL_ID, RefColumn.CONTAINER_TAB, RefColumn.FONTNAME, RefColumn.FONTSIZE, RefColumn.FONTBOLD, RefColumn.FONTITALIC, RefColumn.BUTTONTYPE, RefColumn.UDFTABS, RefColumn.UDFTABSPERROW, UDFRefColumn.CTYPE, RefColumn.TabIndex, RefColumn.UseRTF, RefColumn.CheckType, RefColumn.CImage, RefColumn.TabStop, RefColumn.MultiLine, RefColumn.LBLFONTNAME, RefColumn.LBLFONTSIZE, RefColumn.LBLFONTBOLD, RefColumn.LBLFONTITALIC, RefColumn.DateSpinner, RefColumn.DateDrop, RefColumn.MemoLabelLeft, RefColumn.UseAMPM, RefColumn.SoundEx, RefColumn.SoundExFieldName, RefColumn.CustomFormat, RefColumn.ComboNotReq, RefColumn.URL, RefColumn.LineType, RefColumn.MinValue, RefColumn.MaxValue, RefColumn.ResizeField, RefColumn.AllowDblClick, RefColumn.DistanceFromBottom, RefColumn.NoBorder, UDFRefColumn.UDFTABS, UDFRefColumn.UDFTABSPERROW " &
                        "FROM RefColumn LEFT JOIN REFCOLUMN AS UDFRefColumn ON (RefColumn.CONTAINER_COL_ID = UDFRefColumn.COL_ID) AND (RefColumn.TAB_LINKID = UDFRefColumn.TAB_LINKID) " &
                        "WHERE RefColumn.TAB_LINKID = " & TableNumber & " AND (RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null) "
        'If Custom Screen Type, get any fields with the specific tabs defined.
        If InStr(m_strFlags, "DPS") > 0 And Len(Trim(CustomTabs)) > 0 Then
            ' CustomTabs is placed into the IN list as it stands, so it must be a comma-separated
            ' list of numbers. Container tab 0 and null are always kept.
            strWhereRef = strWhereRef & "AND (RefColumn.Container_Tab IN (0," & CustomTabs & ") OR RefColumn.Container_Tab Is Null) "
        End If

        ' Single quotes in CustomHiddenFlags are doubled so the value stays inside the SQL string
        ' literal.
        strWhereRef = strWhereRef & "AND (RefColumn.Flags Is Null OR RefColumn.Flags = '' OR RefColumn.Flags = '" & Replace(CustomHiddenFlags, "'", "''") & "')"
        strWhereRef = strWhereRef & "ORDER BY RefColumn.TabIndex, RefColumn.TAB, RefColumn.CONTAINER_TAB, RefColumn.CONTAINER_CTOP, RefColumn.CONTAINER_CLEFT, RefColumn.CTOP, RefColumn.CLEFT, RefColumn.COLUMN_REF, RefColumn.COL_ID"

        'Make recordset.
        If Not objRefCommonDB.OpenSQL(strWhereRef, arrRefs, Nothing, False) Then
            bolRetVal = False
            Exit Function
        End If


        ' UBound returns the last index, so the row count is intRefCount + 1 and both loops run
        ' inclusive.
        intRefCount = UBound(arrRefs, 1)

        'Redimension array for all the table info.
        ReDim arrFieldProp(intRefCount, 50)
        'update 24/06
        k = 0
        strScatterCols = ""
        strScatterTables = WF2(UCase(strTableName), intDBType)
        strScatterJoin = ""

        For i = 0 To intRefCount

            'Get properties from arrRefs and place in arrFieldProp.  Uppercase any necessary properties
            arrFieldProp(i, 0) = UCase(arrRefs(i, 1)) 'Column Name (Hidden)
            arrFieldProp(i, 8) = CC(arrRefs(i, 0)) 'Label Text (Shown)
            arrFieldProp(i, 11) = CC(arrRefs(i, 2)) 'Description
            arrFieldProp(i, 1) = UCase$(CC(arrRefs(i, 7))) 'Control Type
            arrFieldProp(i, 2) = UCase(arrRefs(i, 8)) 'Mask
            arrFieldProp(i, 3) = arrRefs(i, 9) 'Required
            arrFieldProp(i, 4) = UCase(arrRefs(i, 10)) 'Property Types
            arrFieldProp(i, 5) = NC(arrRefs(i, 11)) 'Max number of characters
            arrFieldProp(i, 21) = CC(arrRefs(i, 6))
            arrFieldProp(i, 6) = UCase(arrRefs(i, 5)) 'Mask Character Table
            arrFieldProp(i, 19) = "" 'not used
            arrFieldProp(i, 7) = IIf(CC(arrRefs(i, 12)) = "Y", "Y", "N") 'Uppercase
            arrFieldProp(i, 9) = IIf(CC(arrRefs(i, 16)) = "Y", "Y", "N") 'Combo, as opposed to list box.
            arrFieldProp(i, 10) = arrRefs(i, 15)      'Combo: tab. of vals
            arrFieldProp(i, 12) = If(IsDBNull(arrRefs(i, 17)), "N", UCase(arrRefs(i, 17))) 'Encryption?
            arrFieldProp(i, 13) = Trim(CC(arrRefs(i, 21))) 'top
            arrFieldProp(i, 14) = Trim(CC(arrRefs(i, 22))) 'Left
            arrFieldProp(i, 15) = IIf(CC(arrRefs(i, pGRIDTABADJUST)) = "Y", "Y", "N")     'appGRIDTABADJUST
            ' Every field starts out marked as changed.
            arrFieldProp(i, 30) = True 'Field Is Changed
            arrFieldProp(i, 29) = IIf(CC(arrRefs(i, 55)) = "Y", "Y", "N")     'appGRIDInsert
            arrFieldProp(i, 18) = IIf(CC(arrRefs(i, 23)) = "Y", "Y", "N") 'Visible
            ' These types are always visible, whatever VISIBLE says. An empty type also matches,
            ' because InStr returns 1 for an empty search string.
            If InStr("U|L|F|T|O|Z|H", arrFieldProp(i, 1)) > 0 Then
                arrFieldProp(i, 18) = "Y"
            End If
            arrFieldProp(i, 16) = IIf(CC(arrRefs(i, 25)) = "Y", "Y", "N") 'Reference Field
            ' TAB is stored 1-based and converted to 0-based here. Null or 0 maps to tab 0.
            arrFieldProp(i, 17) = IIf(NC(arrRefs(i, 20)) <> 0, NC(arrRefs(i, 20)) - 1, 0) 'Jumping Tab
            ' Caps the raw 1-based tab at TabCount. The second loop converts it to 0-based for the
            ' Set routines.
            If NC(arrRefs(i, 20)) > tabReference.TabCount Then
                arrRefs(i, 20) = tabReference.TabCount
            End If
            arrFieldProp(i, 20) = IIf(CC(arrRefs(i, 30)) = "Y", "Y", "N") 'Grid Tab Adjust
            arrFieldProp(i, 26) = IIf(CC(arrRefs(i, 31)) = "Y", "Y", "N") 'Int Text Box?
            arrFieldProp(i, 28) = IIf(CC(arrRefs(i, 45)) = "Y", "Y", "N") 'spinner
            arrFieldProp(i, 31) = IIf(CC(arrRefs(i, 57)) = "Y", "Y", "N") '&nbsp
            arrFieldProp(i, 32) = Trim(CC(arrRefs(i, 58))) 'format
            arrFieldProp(i, 33) = IIf(CC(arrRefs(i, 60)) = "Y", "Y", "N") 'soundex
            arrFieldProp(i, 34) = CC(arrRefs(i, 61)) 'sndxname
            arrFieldProp(i, 35) = IIf(CC(arrRefs(i, 65)) = "Y", "Y", "N") 'suppress null/bold in search,combo
            arrFieldProp(i, 37) = IIf(CC(arrRefs(i, 66)) = "Y", "Y", "N") 'MemoLabelLeft
            arrFieldProp(i, 36) = NC(arrRefs(i, 67)) 'Minimum value for textbox
            arrFieldProp(i, 38) = NC(arrRefs(i, 33)) 'Maximum value for textbox
            arrFieldProp(i, 39) = NC(arrRefs(i, 34))  '(Per My Post)~Grid Column Sort Order
            arrFieldProp(i, 40) = CC(arrRefs(i, 42)) 'URL
            arrFieldProp(i, 41) = NC(arrRefs(i, 18)) 'ResizeFld
            arrFieldProp(i, 42) = NC(arrRefs(i, 19)) 'AllowDblClick
            arrFieldProp(i, 44) = Nothing
            arrFieldProp(i, 45) = Nothing
            arrFieldProp(i, 43) = arrRefs(i, 39)
            arrFieldProp(i, 50) = arrRefs(i, 3)    'ComboNotReq
            arrFieldProp(i, 47) = 1
            If NC(arrRefs(i, 69)) > NC(arrRefs(i, 70)) Then
                ' With column 69 above column 70, the ratio is rounded up. For example, 10 and 4
                ' give 3, and 6 and 2 give 3.
                arrFieldProp(i, 47) = Math.Ceiling(NC(arrRefs(i, 69)) / NC(arrRefs(i, 70)))
            End If

            ' Non-numeric types keep an empty format.
            arrFieldProp(i, 27) = ""
            If arrFieldProp(i, 1) = "N" Or arrFieldProp(i, 1) = "S" Or arrFieldProp(i, 1) = "A" Then
                If NC(arrRefs(i, 14)) > 0 Then
                    ' Numeric types with decimal digits get a fixed format string. For example, 2
                    ' decimal digits should give "0.00".
                    arrFieldProp(i, 27) = "0." & PadLeft("", NC(arrRefs(i, 14)), "0")
                End If
            End If

        Next i

        'actual change 9/21/05
        'Replace the AL3 tokens
        RaiseEvent ChangeBaseProperties(TableNumber, arrFieldProp, True, False)

        'Cycle through fields.
        For i = 0 To intRefCount
            'If the field is a visible field, then set the necessary properties in the field property array
            'and build references if necessary.
            If arrFieldProp(i, 18) = "Y" And arrFieldProp(i, 16) = "N" And arrFieldProp(i, 1) <> "L" _
                And arrFieldProp(i, 1) <> "F" And arrFieldProp(i, 1) <> "U" And arrFieldProp(i, 1) <> "T" _
                And arrFieldProp(i, 1) <> "O" And arrFieldProp(i, 1) <> "Z" And arrFieldProp(i, 1) <> "I" _
                And arrFieldProp(i, 15) = "Y" And arrFieldProp(i, 1) <> "H" Then
                ' Edit buttons stay only if at least one visible, non-reference data field has
                ' column 15 set to "Y".
                bolEditButtons = True
            End If
            ' Converts the tab in place. The Set routines below read the 0-based value from
            ' arrRefs.
            arrRefs(i, 20) = IIf(NC(arrRefs(i, 20)) > 0, NC(arrRefs(i, 20)) - 1, 0)
            If arrFieldProp(i, 1) <> "L" And arrFieldProp(i, 1) <> "F" And arrFieldProp(i, 1) <> "U" And arrFieldProp(i, 1) <> "T" _
                And arrFieldProp(i, 1) <> "O" And arrFieldProp(i, 1) <> "Z" And arrFieldProp(i, 1) <> "I" _
                And arrFieldProp(i, 1) <> "H" Then
                'Code to Build References
                If arrFieldProp(i, 16) = "Y" Then
                    ' Reference fields add their own columns and joins. A failure stops setup and
                    ' returns False.
                    If Not CommonRef.BuildReferenceStrings(objRefCommonDB, arrFieldProp, intDBType, TableNumber, strTableName, arrRefs, i,
                     strScatterTables, strScatterJoin, strScatterCols) Then
                        bolRetVal = False
                        Exit Function
                    End If
                Else
                    ' Each entry ends in ", "; the last separator is removed after the loop.
                    strScatterCols = strScatterCols & strTableName & "." & arrFieldProp(i, 0) & ", "
                End If
            Else
                ' Display-only types have no table column, so they are selected as an empty string
                ' under their own name.
                strScatterCols = strScatterCols & "'' As " & arrFieldProp(i, 0) & ", "
            End If

            'Case statement to add fields to tab control.
            c = Nothing
            Select Case arrFieldProp(i, 1)
                Case "F"
                    c = SetFrameProperties(arrRefs, i)
                Case "T"
                    c = SetTabProperties(arrRefs, i)
                    'UPD, Data Link, Compose< Advanced Text Box
                Case "C"
                    ' Column 9 = "Y" turns the field into a lookup instead of a plain box.
                    If arrFieldProp(i, 9) = "Y" Then
                        c = SetLookupProperties(arrRefs, i)
                    Else
                        c = SetTextProperties(arrRefs, i)
                    End If
                Case "D"
                    c = SetDateProperties(arrRefs, i)
                Case "N", "S", "A" 'Add Scientific Form and Store code
                    If arrFieldProp(i, 9) = "Y" Then
                        c = SetLookupProperties(arrRefs, i)
                    Else
                        c = SetDoubleProperties(arrRefs, i)
                    End If
                Case "B"
                    c = SetCheckBoxProperties(arrRefs, i)
                Case "M"
                    c = SetMemoProperties(arrRefs, i)
                Case "P"
                    c = SetPictureProperties(arrRefs, i)
                Case "L"
                    c = SetLabelProperties(arrRefs, i)
                Case "I"
                    ' Lines do not set c, so they never count toward the screen extent.
                    SetLineProperties(arrRefs, i)
                Case "U"
                    ' Buttons, options and UDF boxes are forced to "Y" only after the edit-button
                    ' test above, which already excludes these types.
                    arrFieldProp(i, 15) = "Y"
                    c = SetButtonProperties(arrRefs, i)
                Case "O"
                    arrFieldProp(i, 15) = "Y"
                    c = SetOptionProperties(arrRefs, i)
                Case "H"
                    arrFieldProp(i, 15) = "Y"
                    c = SetUDFCheckBoxProperties(arrRefs, i)
                Case "Z"
                    arrFieldProp(i, 15) = "Y"
                    c = SetUDFBoxProperties(arrRefs, i)
            End Select
            If Not IsNothing(c) Then
                ' Column 44 keeps the created control. Tab and frame containers are read back from
                ' it below.
                arrFieldProp(i, 44) = c
                'Get largest left & top values
                If c.Top + c.Height > lngLowestTop And arrFieldProp(i, 18) = "Y" Then
                    lngLowestTop = c.Top + c.Height
                End If
                lngLowestLeft = c.Left + c.Width
                ' j holds the widest right edge found so far and starts at 0.
                If lngLowestLeft > j And arrFieldProp(i, 18) = "Y" Then
                    j = lngLowestLeft
                End If
            End If
        Next i
        'Hide edit buttons if they should not be available depending on what kinds of
        'fields are on a screen with this DisplayMode.
        If Not bolEditButtons Then
            cmdAdd.Visible = False
            cmdAdd2.Visible = False
            cmdAddDup.Visible = False
            cmdSave.Visible = False
            cmdCancel.Visible = False
            cmdDelete.Visible = False
            cmdFieldReplace.Visible = False
            ' Copies the value just set, so it is hidden too.
            cmdMergeSep.Visible = cmdFieldReplace.Visible
        End If

        'Change all controls whose containers are UDF group boxes so that they have
        'the group box they belong to as both their container and parent.
        SetUDFContainers()

        ' Drops the trailing ", " from the last column.
        strScatterCols = Strings.Left(strScatterCols, Len(strScatterCols) - 2)
        If strScatterJoin <> "" Then
            ' Drops the five-character separator that follows the last join.
            strScatterJoin = Strings.Left(strScatterJoin, Len(strScatterJoin) - 5)
        End If

        ' Adds the first tab page's top plus a margin of 7 to the lowest bottom edge.
        lngLowestTop = lngLowestTop + (tabReference.TabPages(0).Top + 7)
        SetupUDFGrids(lngLowestTop, j)

        SetLabels2Back(tabReference)

        'Set dynamic label backgrounds to be transparent.
        For i = 0 To UBound(arrFieldProp, 1)
            If arrFieldProp(i, 1) = "T" Then
                SetLabels2Back(arrFieldProp(i, 44))
            ElseIf arrFieldProp(i, 1) = "F" Then
                SetLabels2BackFrame(arrFieldProp(i, 44))
            End If
        Next
        UpdateControls(False)
        'Set up CalcHeight parameter
        CalcHeight = lngLowestTop
        CalcWidth = j
        'bolPrevious is False. Therefore, don't use fraGrid in calculations
        If bolGridOnly Then
            CalcHeight = lngDefHeight + fraReference.Top
            CalcWidth = lngDefWidth
        End If
        SetupControls = bolRetVal
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Class
