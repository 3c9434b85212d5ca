' Turns the RefColumn rows that describe one table's form into the shared arrFieldProp array, one
' row per field, and creates a Windows Forms control for each field type. While walking the rows
' it also builds the select list, table list and join text (strScatterCols, strScatterTables,
' strScatterJoin) used to read the table's data, and hands reference fields to
' BuildReferenceStrings. Type-specific helpers such as SetTextProperties receive the raw row set
' and the row index, so the array slots and RS values they read must already be set when they are
' called. SetupUDFGrids runs last, after every row is processed.
Imports System.Windows.Forms
Imports Legacy.Lookup
Imports CommonDBLayer
Imports VBP_Controls

Partial Public Class clsReference

#Region "Setup Controls"


    ''' <summary>
    ''' Returns True on success and False if the definition query or any reference-string build
    ''' fails; an early False leaves arrFieldProp filled only up to the failing row.
    ''' </summary>
    Private Function SetupControls() As Boolean

        Dim strSQL As String
        ' OpenSQL fills RS as a two-dimensional array indexed (row, column), with columns in the
        ' order of the select list below, so every RS(RecCount, n) index depends on that order.
        Dim RS As Object = Nothing
        Dim RecCount As Integer
        Dim RecCount2 As Integer
        ' ActNoTabs and ActNoTabsPerRow are never changed here, so SetupUDFGrids receives zero for
        ' both.
        Dim ActNoTabs As Long
        Dim ActNoTabsPerRow As Long
        Dim Control As Control = Nothing

        SetupControls = True

        '-- Now capture all the field details for the table into a 2 dimensional array


        ActNoTabs = 0

        ' The self-join brings in the container field's own row, matched on CONTAINER_COL_ID
        ' within the same TAB_LINKID. That row supplies the container's type (column 42) and its
        ' tab counts (columns 69 and 70). A field is excluded when HiddenField is 'Y', and a NULL
        ' HiddenField keeps it.
        strSQL = "SELECT RefColumn.SLABEL, RefColumn.CNAME, RefColumn.DESCRIPTION, " & _
        "RefColumn.CSIZE, RefColumn.CHEIGHT, RefColumn.CMASK, " & _
        "RefColumn.CMASK_CHAR_TABLE, RefColumn.CTYPE, RefColumn.CREQ, RefColumn.CDEFVAL, " & _
        "RefColumn.CPROP, " & _
        "RefColumn.CMAXCHARS, RefColumn.CUCASE, RefColumn.CINTDIGITS, RefColumn.CDECDIGITS, " & _
        "RefColumn.COL_ID, RefColumn.CCOMBO, RefColumn.ENCRYPT, RefColumn.CTOP, RefColumn.CLEFT, " & _
        "RefColumn.TAB, RefColumn.SEQNAME, " & _
        "RefColumn.SEQFIELDNAME, RefColumn.VISIBLE, RefColumn.ENABLED, RefColumn.REFERENCE, " & _
        "RefColumn.LINK_TAB_LINKID, RefColumn.LINK_COL_ID, RefColumn.LINK_DISP_COL_ID, " & _
        "RefColumn.LABELTEXT, RefColumn.DEFNULL, RefColumn.INCLTIME, RefColumn.DEFAULTFOCUS, " & _
        "RefColumn.CONTAINER_COL_ID, RefColumn.CONTAINER_TAB, " & _
        "RefColumn.FONTNAME, RefColumn.FONTSIZE, RefColumn.FONTBOLD, RefColumn.FONTITALIC, " & _
        "RefColumn.BUTTONTYPE, RefColumn.UDFTABS, RefColumn.UDFTABSPERROW, " & _
        "UDFRefColumn.CTYPE, RefColumn.TabIndex, RefColumn.UseRTF, RefColumn.CheckType, " & _
        "RefColumn.CImage, RefColumn.TabStop, RefColumn.MultiLine, RefColumn.LBLFONTNAME, " & _
        "RefColumn.LBLFONTSIZE, RefColumn.LBLFONTBOLD, RefColumn.LBLFONTITALIC, " & _
        "RefColumn.DateSpinner, RefColumn.DateDrop, RefColumn.MemoLabelLeft, " & _
        "RefColumn.UseAMPM, RefColumn.SoundEx, RefColumn.SoundExFieldName, " & _
        "RefColumn.CustomFormat, RefColumn.ComboNotReq, RefColumn.URL, " & _
        "RefColumn.LineType, RefColumn.MinValue, RefColumn.MaxValue, " & _
        "RefColumn.ResizeField, RefColumn.AllowDblClick, RefColumn.DistanceFromBottom, " & _
        "RefColumn.NoBorder, " & _
        "UDFRefColumn.UDFTABS, UDFRefColumn.UDFTABSPERROW " & _
        "FROM RefColumn LEFT JOIN REFCOLUMN AS UDFRefColumn " & _
        "ON (RefColumn.CONTAINER_COL_ID = UDFRefColumn.COL_ID) " & _
        "AND (RefColumn.TAB_LINKID = UDFRefColumn.TAB_LINKID) " & _
        "WHERE RefColumn.TAB_LINKID = " & TableNumber & " " & _
        "AND (RefColumn.HiddenField <> 'Y' OR RefColumn.HiddenField Is Null) "

        ' With the DPS flag and a non-empty CustomTabs, only fields with container tab 0, a NULL
        ' container tab or one of the listed tabs are loaded. CustomTabs is inserted verbatim, so
        ' it must be a comma-separated list.
        If InStr(m_strFlags, "DPS") > 0 And Len(Trim(CustomTabs)) > 0 Then
            strSQL = strSQL & "AND (RefColumn.Container_Tab IN (0," & CustomTabs & ") OR " & _
                             "RefColumn.Container_Tab Is Null) "
        End If

        ' A field is kept when its Flags is NULL, empty or exactly equal to CustomHiddenFlags;
        ' quotes are doubled so the literal stays valid.
        strSQL = strSQL & "AND (RefColumn.Flags Is Null OR RefColumn.Flags = '' OR " & _
                              "RefColumn.Flags = '" & Replace(CustomHiddenFlags & "", "'", "''") & "')"

        '---------------- YES - ordering by TAB & CTOP etc. - dont ask, but leave as is
        strSQL = strSQL & "ORDER BY RefColumn.TabIndex, RefColumn.TAB, RefColumn.CONTAINER_TAB, " & _
                       "RefColumn.CONTAINER_CTOP, RefColumn.CONTAINER_CLEFT, RefColumn.CTOP, RefColumn.CLEFT, " & _
                       "RefColumn.COLUMN_REF, RefColumn.COL_ID"


        ' A failure here exits before the array is allocated or the scatter strings are touched.
        If objRefCommonDB.OpenSQL(strSQL, RS, Nothing, False) = False Then

            SetupControls = False
            Exit Function
        End If

        '-- Prepare a double dimension array to hold field properties

        RecCount2 = UBound(RS, 1)
        ' UBound gives the last row index, so the array has one row per definition row and slots 0
        ' to 50 per field; ReDim discards any earlier contents.
        ReDim arrFieldProp(RecCount2, 50)

        ActNoTabsPerRow = 0

        strScatterCols = ""
        ' The table list is seeded from the upper-cased table name; BuildReferenceStrings may add
        ' to it.
        strScatterTables = WF2(UCase(strTableName), intDBType)
        strScatterJoin = ""

        '-- Build the relevent commands for the relevant controls
        For RecCount = 0 To RecCount2

            '------ Unique ID 

            arrFieldProp(RecCount, 0) = UCase(RS(RecCount, 1))

            ' Slot 8 holds SLABEL, slot 11 the description, and slot 1 the upper-cased field type
            ' that drives the Select Case below.
            arrFieldProp(RecCount, 8) = CC(RS(RecCount, 0))

            arrFieldProp(RecCount, 11) = CC(RS(RecCount, 2))

            arrFieldProp(RecCount, 1) = UCase(CC(RS(RecCount, 7)))

            arrFieldProp(RecCount, 2) = UCase(RS(RecCount, 8))

            arrFieldProp(RecCount, 3) = RS(RecCount, 9)

            arrFieldProp(RecCount, 4) = UCase(RS(RecCount, 10))

            arrFieldProp(RecCount, 5) = NC(RS(RecCount, 11))

            arrFieldProp(RecCount, 21) = CC(RS(RecCount, 6))

            arrFieldProp(RecCount, 6) = UCase(RS(RecCount, 5))

            arrFieldProp(RecCount, 19) = ""

            ' CUCASE, CCOMBO and ENCRYPT default to "N" when NULL and otherwise keep their
            ' upper-cased value.
            arrFieldProp(RecCount, 7) = If(IsDBNull(RS(RecCount, 12)) = False, UCase(RS(RecCount, 12)), "N")
            arrFieldProp(RecCount, 9) = If(IsDBNull(RS(RecCount, 16)) = False, UCase(RS(RecCount, 16)), "N")

            arrFieldProp(RecCount, 10) = RS(RecCount, 15)

            arrFieldProp(RecCount, 12) = If(IsDBNull(RS(RecCount, 17)) = False, UCase(RS(RecCount, 17)), "N")


            arrFieldProp(RecCount, 13) = Trim(CC(RS(RecCount, 21)))

            arrFieldProp(RecCount, 14) = Trim(CC(RS(RecCount, 22)))

            ' From here on, each Y/N slot is normalised so that anything other than an exact "Y"
            ' becomes "N".
            arrFieldProp(RecCount, 15) = IIf(CC(RS(RecCount, 24)) = "Y", "Y", "N")

            arrFieldProp(RecCount, 30) = True

            arrFieldProp(RecCount, 29) = IIf(CC(RS(RecCount, 55)) = "Y", "Y", "N")
            arrFieldProp(RecCount, 18) = IIf(CC(RS(RecCount, 23)) = "Y", "Y", "N")


            ' Labels, frames, tabs, buttons and the other non-data types listed are set visible
            ' whatever the VISIBLE column says.
            If InStr("U|L|F|T|O|Z|H", arrFieldProp(RecCount, 1)) > 0 Then
                arrFieldProp(RecCount, 18) = "Y"
            End If
            arrFieldProp(RecCount, 16) = IIf(CC(RS(RecCount, 25)) = "Y", "Y", "N")
            ' Slot 17 turns the stored tab number into a zero-based index, so TAB 3 becomes 2 and
            ' 0 stays 0.
            arrFieldProp(RecCount, 17) = IIf(NC(RS(RecCount, 20)) <> 0, NC(RS(RecCount, 20)) - 1, 0)

            arrFieldProp(RecCount, 20) = IIf(CC(RS(RecCount, 30)) = "Y", "Y", "N")
            arrFieldProp(RecCount, 26) = IIf(CC(RS(RecCount, 31)) = "Y", "Y", "N")

            arrFieldProp(RecCount, 28) = IIf(CC(RS(RecCount, 45)) = "Y", "Y", "N")

            arrFieldProp(RecCount, 31) = IIf(CC(RS(RecCount, 57)) = "Y", "Y", "N")
            arrFieldProp(RecCount, 32) = Trim(CC(RS(RecCount, 58)))

            arrFieldProp(RecCount, 33) = IIf(CC(RS(RecCount, 60)) = "Y", "Y", "N")
            arrFieldProp(RecCount, 34) = CC(RS(RecCount, 61))
            arrFieldProp(RecCount, 35) = IIf(CC(RS(RecCount, 65)) = "Y", "Y", "N")
            arrFieldProp(RecCount, 37) = IIf(CC(RS(RecCount, 66)) = "Y", "Y", "N")
            arrFieldProp(RecCount, 36) = NC(RS(RecCount, 67))
            ' Slots 38 to 40 hold the container's column id, the tab within that container and the
            ' container's own type from the joined row. Slots 41 and 42 hold CTOP and CLEFT.
            arrFieldProp(RecCount, 38) = NC(RS(RecCount, 33))
            arrFieldProp(RecCount, 39) = NC(RS(RecCount, 34))
            arrFieldProp(RecCount, 40) = CC(RS(RecCount, 42))
            arrFieldProp(RecCount, 41) = NC(RS(RecCount, 18))
            arrFieldProp(RecCount, 42) = NC(RS(RecCount, 19))
            arrFieldProp(RecCount, 44) = Nothing 'The picture or other control will be held here.

            arrFieldProp(RecCount, 45) = Nothing

            ' Slot 43 keeps the raw BUTTONTYPE value, which also decides below whether a U field
            ' becomes a Button or a ToolStripButton.
            arrFieldProp(RecCount, 43) = RS(RecCount, 39)
            arrFieldProp(RecCount, 47) = 1

            ' Slot 47 is the number of tab rows for the container. For example, 7 tabs at 3 per
            ' row gives 7/3 = 2.33, which rounds up to 3.
            If NC(RS(RecCount, 69)) > NC(RS(RecCount, 70)) Then
                arrFieldProp(RecCount, 47) = Math.Ceiling(NC(RS(RecCount, 69)) / NC(RS(RecCount, 70)))
            End If

            ' Slot 27 stays empty except for N, S and A fields with decimal places. For those it
            ' becomes "0." followed by an empty string padded with "0" to the CDECDIGITS count.
            arrFieldProp(RecCount, 27) = ""

            If arrFieldProp(RecCount, 1) = "N" Or arrFieldProp(RecCount, 1) = "S" Or arrFieldProp(RecCount, 1) = "A" Then
                If NC(RS(RecCount, 14)) > 0 Then

                    arrFieldProp(RecCount, 27) = "0." & PadLeft("", NC(RS(RecCount, 14)), "0")

                End If

            End If

            ' RS itself is rewritten to the same zero-based tab, because the Set...Properties
            ' helpers and BuildReferenceStrings read RS directly and must see the value held in
            ' slot 17.
            RS(RecCount, 20) = IIf(NC(RS(RecCount, 20)) > 0, NC(RS(RecCount, 20)) - 1, 0)




            ' Only data-bearing types read a real table column. The excluded types still add an
            ' empty-string placeholder aliased to their field name, so each of them has an entry
            ' in the select list.
            If (arrFieldProp(RecCount, 1) <> "L" And _
                arrFieldProp(RecCount, 1) <> "F" And _
                arrFieldProp(RecCount, 1) <> "U" And _
                arrFieldProp(RecCount, 1) <> "T" And _
                arrFieldProp(RecCount, 1) <> "O" And _
                arrFieldProp(RecCount, 1) <> "Z" And _
                arrFieldProp(RecCount, 1) <> "I" And _
                arrFieldProp(RecCount, 1) <> "H") Then


                If arrFieldProp(RecCount, 16) = "Y" Then
                    ' Fields with REFERENCE = Y go to BuildReferenceStrings together with the
                    ' three scatter strings and the row; a False result aborts the whole setup.
                    If BuildReferenceStrings(objRefCommonDB, arrFieldProp, intDBType, TableNumber, strTableName, RS, RecCount, strScatterTables, strScatterJoin, strScatterCols) = False Then
                        SetupControls = False
                        Exit Function
                    End If
                Else
                    strScatterCols = strScatterCols & strTableName & "." & arrFieldProp(RecCount, 0) & ", "
                End If
            Else
                strScatterCols = strScatterCols & "'' As " & arrFieldProp(RecCount, 0) & ", "
            End If

            ' Cleared on each pass so that a type with no Case below cannot store the previous
            ' row's control in slot 44.
            Control = Nothing

            Select Case arrFieldProp(RecCount, 1)

                Case "F"

                    ' A frame with NoBorder = Y becomes a borderless Panel; any other value gives
                    ' a GroupBox.
                    If CC(RS(RecCount, 68)) = "Y" Then
                        Control = New Panel
                    Else
                        Control = New GroupBox
                    End If

                    ' The Tag holds the row index so the control can be matched back to its
                    ' arrFieldProp row.
                    Control.Tag = RecCount


                Case "T"

                    Control = New TabControl
                    Control.Tag = RecCount

                Case "C"
                    '-- Its a text box or button control

                    If arrFieldProp(RecCount, 9) = "Y" Then

                        ' A character field with CCOMBO = Y gets a lookup control instead of a
                        ' plain text control; numeric types follow the same rule below.
                        Control = SetLookupProperties(RS, RecCount)

                    Else

                        Control = SetTextProperties(RS, RecCount)

                    End If


                Case "D"

                    Control = SetDateProperties(RS, RecCount)

                Case "N", "S", "A"


                    If arrFieldProp(RecCount, 9) = "Y" Then
                        Control = SetLookupProperties(RS, RecCount)

                    Else
                        Control = SetDoubleProperties(RS, RecCount)

                    End If

                Case "B"
                    Control = SetCheckBoxProperties(RS, RecCount)

                Case "M"
                    Control = SetMemoProperties(RS, RecCount)

                Case "P"

                    Control = New PictureBox
                    Control.Tag = RecCount

                Case "L"

                    Control = New Label
                    Control.Tag = RecCount

                Case "I"

                    Control = New PictureBox
                    Control.Tag = RecCount

                Case "U"
                    ' Buttons, radio buttons, check boxes and Z fields are forced enabled whatever
                    ' the ENABLED column says.
                    arrFieldProp(RecCount, 15) = "Y"
                    ' BUTTONTYPE 0 gives a form Button. Any other value gives a ToolStripButton,
                    ' which is not a Control, so it goes straight into slot 44 while Control stays
                    ' Nothing.
                    If NC(RS(RecCount, 39)) = 0 Then

                        Control = New Button
                        Control.Tag = RecCount

                    Else

                        arrFieldProp(RecCount, 44) = New ToolStripButton
                        arrFieldProp(RecCount, 44).Tag = RecCount

                    End If


                Case "O"
                    arrFieldProp(RecCount, 15) = "Y"
                    Control = New RadioButton

                    Control.Tag = RecCount

                Case "H"
                    arrFieldProp(RecCount, 15) = "Y"
                    Control = New CheckBox
                    Control.Tag = RecCount

                Case "Z"
                    arrFieldProp(RecCount, 15) = "Y"
                    Control = New clsTextBox
                    Control.Tag = RecCount

            End Select

            ' Slot 44 stays Nothing for a type with no Case, and keeps the ToolStripButton for a U
            ' field.
            If IsNothing(Control) = False Then
                arrFieldProp(RecCount, 44) = Control
            End If

        Next RecCount

        ' Removes the trailing ", " left after the last column was appended.
        strScatterCols = Left(strScatterCols, Len(strScatterCols) - 2)
        If strScatterJoin <> "" Then
            ' Removes the last five characters left after the final join clause.
            strScatterJoin = Left(strScatterJoin, Len(strScatterJoin) - 5)
        End If

        ' Called only after every row has been loaded and its control created.
        SetupUDFGrids(ActNoTabs, ActNoTabsPerRow)

        Exit Function

    End Function


#End Region

End Class
