' Builds a search-criteria panel at run time from a two-dimensional Object array given through
' arrSearch. Each row of the array describes one field, and the columns named by the pSRCH
' constants hold its definition, its current search and range text, its search type and the
' controls created for it. ShowSearch creates and lays out an input pair, two labels and a
' search-type combo for every row flagged for search, then loads their values from the array. The
' Search click runs ValidSearch, writes the control values back into the text, range and type
' columns, lets the search-all box override them, and raises CommandExit; Cancel raises the same
' event with OK2Search False. Assigning a new array removes and disposes the old row controls, so
' ShowSearch must run again afterwards, and event handlers find their row through the UniqueID
' given to each control.
Namespace VBP_Search
Public Class ctlSearch

    ''' <summary>
    ''' Search-type codes in the order used as ItemData on each row's type combo; cmdSearch_Click
    ''' maps 0 to type letter E, 1 to L, 2 to S, 3 to N and 4 to A in column pSRCHTYPE.
    ''' </summary>
    Private Const pEXACT As Integer = 0
    Private Const pLIKE As Integer = 1
    Private Const pSOUNDEX As Integer = 2
    Private Const pEMPTY As Integer = 3
    Private Const pALL As Integer = 4

    ''' <summary>
    ''' Column indexes into the second dimension of arrSearch; the first dimension has one row per
    ''' field, and every member reads a cell as arrSearch(row, column).
    ''' </summary>
    Const pSRCHFIELDNAME As Integer = 0
    Const pSRCHTEXT As Integer = 1
    Const pRANGETEXT As Integer = 2
    Const pSRCHMASK As Integer = 3
    Const pSRCHTYPE As Integer = 4
    Const pSRCHFIELDTYPE As Integer = 5
    Const pSRCHSUMFIELD As Integer = 6
    Const pSRCHCMASK As Integer = 7
    Const pSRCHCMAXCHARS As Integer = 8
    Const pSRCHCMASK_CHAR_TABLE As Integer = 9
    Const pSRCHCUCASE As Integer = 10
    Const pSRCHSLABEL As Integer = 11
    Const pSRCHTABLENAME As Integer = 12
    Const pSRCHENCRYPT As Integer = 13
    Const pSRCHINCLTIME As Integer = 14
    Const pSRCHSORTSEARCH As Integer = 15
    Const pSRCHCHECKTYPE As Integer = 16
    Const pSRCHSOUNDEX As Integer = 17
    Const pSRCHSOUNDEXFIELDNAME As Integer = 18
    Const pSRCHCUSTOMFORMAT As Integer = 19
    Const pSRCHORDER As Integer = 20
    Const pSRCHCOL_ID As Integer = 21
    Const pSRCHCCOMBO As Integer = 22
    Const pSRCHREFERENCE As Integer = 23
    ''' <summary>
    ''' Columns pSRCHCONTROLSEARCH to pSRCHLBLTO are filled by ShowSearch with the controls and
    ''' labels it creates, and the arrSearch setter removes and disposes whatever they hold.
    ''' </summary>
    Const pSRCHCONTROLSEARCH As Integer = 24
    Const pSRCHCONTROLRANGE As Integer = 25
    Const pSRCHCONTROLCOMBO As Integer = 26
    Const pSRCHLBLFIELD As Integer = 27 'Label for the Search
    Const pSRCHLBLTO As Integer = 28 'Label for the Search
    ''' <summary>
    ''' Equals the highest column index, pSRCHLBLTO, rather than the column count, so an array sized
    ''' with it as the upper bound has columns 0 to 28.
    ''' </summary>
    Const pSRCHMAXCOLS As Integer = 28

    ''' <summary>
    ''' Backing store for arrSearch; cells are read late-bound, so members such as Text, Value and
    ''' ListIndex resolve against whatever control or value a cell holds at run time.
    ''' </summary>
    Private m_arrSearch As Object = Nothing
    ''' <summary>
    ''' Raised by both Search, after validation passes, and Cancel; the host tells them apart
    ''' through OK2Search.
    ''' </summary>
    Public Event CommandExit(ByRef r_ctlSearch As ctlSearch)

    Public Property arrSearch() As Object
        Set(value As Object)
            Dim intCtrl As Integer
            ' Runs against the array still stored, before the new value replaces it, so the
            ' controls being removed belong to the previous layout.
            If Not IsNothing(arrSearch) Then
                For intCtrl = 0 To UBound(arrSearch)
                    Me.Controls.Remove(CType(arrSearch(intCtrl, pSRCHLBLFIELD), Control))
                    Me.Controls.Remove(CType(arrSearch(intCtrl, pSRCHCONTROLSEARCH), Control))
                    Me.Controls.Remove(CType(arrSearch(intCtrl, pSRCHLBLTO), Control))
                    Me.Controls.Remove(CType(arrSearch(intCtrl, pSRCHCONTROLRANGE), Control))
                    Me.Controls.Remove(CType(arrSearch(intCtrl, pSRCHCONTROLCOMBO), Control))
                    ' Each created control and label is disposed after it leaves the Controls
                    ' collection; cells that hold Nothing fail the TypeOf test and are skipped.
                    For Each intCol As Integer In New Integer() {pSRCHLBLFIELD, pSRCHCONTROLSEARCH, pSRCHLBLTO, pSRCHCONTROLRANGE, pSRCHCONTROLCOMBO}
                        If TypeOf arrSearch(intCtrl, intCol) Is IDisposable Then CType(arrSearch(intCtrl, intCol), IDisposable).Dispose()
                    Next
                Next
            End If
            ' The new array is stored as given; its control columns stay as they are until
            ' ShowSearch fills them for the rows flagged for search.
            m_arrSearch = value
        End Set
        Get
            ' Returns the stored array itself, so the writes that cmdSearch_Click and ShowSearch
            ' make through arrSearch(row, column) change the state the host reads back.
            arrSearch = m_arrSearch
        End Get
    End Property

    ''' <summary>
    ''' Selects the combo item whose ItemData equals the value, scanning every item so the last
    ''' match wins. When nothing matches, ListIndex is left as it was, which is why callers fall
    ''' back to index 0 when it is still -1; for example, a date row offers only ItemData 0 and 3,
    ''' so a stored type of L (1) finds no item.
    ''' </summary>
    Private Sub AssignSearchCombo(ByRef r_cboCombo As VBP_Controls.ctlComboBox, ByVal v_intValue As Integer)

        Dim i As Integer

        For i = 0 To r_cboCombo.ListCount - 1
            If r_cboCombo.ItemData(i) = v_intValue Then r_cboCombo.ListIndex = i
        Next

    End Sub

    ''' <summary>
    ''' Set True only by cmdSearch_Click after ValidSearch succeeds, and False by Cancel, Clear and
    ''' ShowSearch.
    ''' </summary>
    Public OK2Search As Boolean
    Public bolInternet As Boolean
    ''' <summary>
    ''' Shown in txtMaxRows by ShowSearch and read back through NC on Search; it is also passed to
    ''' SetupLookup for lookup rows.
    ''' </summary>
    Public MaxRows As Long
    ''' <summary>
    ''' Result of EmptySearch after the last successful Search; ShowSearch sets it True while the
    ''' panel is rebuilt.
    ''' </summary>
    Public IsEmptySearch As Boolean '#6125
    Public HelpFile As String
    ''' <summary>
    ''' A value above zero makes the Help button visible in ShowSearch.
    ''' </summary>
    Public SearchContextID As Long
    ''' <summary>
    ''' True while ShowSearch builds the rows, so cboSearchType_Change ignores the combo changes
    ''' caused by loading stored types.
    ''' </summary>
    Private lFrmLoading As Boolean  '<CheckSum>
    ''' <summary>
    ''' Read back from optUnion on Search, forced True when the search-all box is used, and shown
    ''' again by ShowSearch through the AND/OR options.
    ''' </summary>
    Public SearchByOR As Boolean
    ''' <summary>
    ''' Set True only by the Reset button and cleared by ShowSearch, letting the host tell a reset
    ''' from an ordinary search.
    ''' </summary>
    Public ResetSearch As Boolean
    ''' <summary>
    ''' When True, Search builds WhereClause itself, and ShowSearch hides Cancel, Reset and the
    ''' max-rows box.
    ''' </summary>
    Public SearchOnly As Boolean = False
    ''' <summary>
    ''' Switches ShowSearch to a two-column layout that hides the range, type combo and -to- label
    ''' of every row.
    ''' </summary>
    Public SingleFieldSearch As Boolean = False
    ''' <summary>
    ''' Both database layers, the database type, TableNumber, WildChar and Flags are passed
    ''' unchanged to SetupLookup for lookup rows.
    ''' </summary>
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer
    Const pACCESS As Integer = 0
    Const pORACLE As Integer = 1
    Const pSQLSERVER As Integer = 2
    ''' <summary>
    ''' Compared with nothing here; it is handed to SetupLookup and GetWhereFromQuickSearch, which
    ''' take the pACCESS, pORACLE and pSQLSERVER values above.
    ''' </summary>
    Public intDBType As Integer
    Public TableNumber As Long
    Public WildChar As String = "%"
    Public Flags As String
    ''' <summary>
    ''' Filled only in SearchOnly mode, by GetWhereFromQuickSearch on a successful Search.
    ''' </summary>
    Public WhereClause As String = ""
    Public FromClause As String = "" '#6374

    ''' <summary>
    ''' Returns True when no row holds real search text. A row counts as filled when its trimmed
    ''' column pSRCHTEXT is not blank and differs from its trimmed pSRCHMASK, the text an empty
    ''' masked box showed when ShowSearch captured it. Every row is checked, including rows not
    ''' flagged for search, and range text is ignored; a missing array counts as empty.
    ''' </summary>
    Private Function EmptySearch() As Boolean

        '#6125 Start
        Dim Ctrl As Integer
        Dim bolEmpty As Boolean

        bolEmpty = True
        ' A missing array means no criteria at all, so the search is reported as empty.
        If IsNothing(arrSearch) Then Return bolEmpty
        For Ctrl = 0 To UBound(arrSearch)
            If (Trim(arrSearch(Ctrl, pSRCHTEXT)) <> Trim(arrSearch(Ctrl, pSRCHMASK))) And Trim(arrSearch(Ctrl, pSRCHTEXT)) <> "" Then
                bolEmpty = False
                Exit For
            End If
        Next Ctrl
        Return bolEmpty
        '#6125 End

    End Function

    ''' <summary>
    ''' Checks the values currently in the controls, before anything is written back, for every row
    ''' flagged for search. A range without a start value is rejected, and field types N, S and A
    ''' need numeric text in both boxes. At the first failure it shows a message, moves focus to
    ''' that row's search control and returns False, so cmdSearch_Click writes nothing and raises no
    ''' event.
    ''' </summary>
    Private Function ValidSearch() As Boolean

        Dim lintSearchCtrl As Integer
        Dim lstrSearch As String = ""   '<CheckSum>
        Dim lstrSearchRange As String = ""  '<CheckSum>

        ValidSearch = False
        '#6061 Start
        If Not IsNothing(arrSearch) Then

            For lintSearchCtrl = 0 To UBound(arrSearch)

                If arrSearch(lintSearchCtrl, pSRCHSORTSEARCH) = "Y" Then
                    '#6274 System search have no search text control
                    If (arrSearch(lintSearchCtrl, pSRCHFIELDTYPE) <> "D" And arrSearch(lintSearchCtrl, pSRCHFIELDTYPE) <> "B") Then
                        ' Lookup rows expose their entry through Value and text-box rows through
                        ' Text; both are passed through SU and trimmed before the checks.
                        If arrSearch(lintSearchCtrl, pSRCHCCOMBO) <> "Y" Then
                            lstrSearch = Trim(SU(arrSearch(lintSearchCtrl, pSRCHCONTROLSEARCH).Text))
                            lstrSearchRange = Trim(SU(arrSearch(lintSearchCtrl, pSRCHCONTROLRANGE).Text))
                        Else
                            lstrSearch = Trim(SU(arrSearch(lintSearchCtrl, pSRCHCONTROLSEARCH).Value))
                            lstrSearchRange = Trim(SU(arrSearch(lintSearchCtrl, pSRCHCONTROLRANGE).Value))
                        End If

                        ' For example, a blank start with a range of 100 is refused, because a
                        ' range needs a starting value.
                        If lstrSearchRange <> "" And lstrSearch = "" Then
                            MsgBox("Invalid Range!!", MsgBoxStyle.Exclamation, "Validation Error")
                            If arrSearch(lintSearchCtrl, pSRCHCCOMBO) <> "Y" Then
                                arrSearch(lintSearchCtrl, pSRCHCONTROLSEARCH).Focus()
                            Else
                                arrSearch(lintSearchCtrl, pSRCHCONTROLSEARCH).Focus()
                            End If
                            Exit Function
                        End If
                    End If
                    ' Date and boolean rows skip the text read above, and no case here matches
                    ' them, so they pass untouched.
                    Select Case arrSearch(lintSearchCtrl, pSRCHFIELDTYPE)
                        Case "N", "S", "A"
                            ' A start value such as 12a fails IsNumeric and stops validation at
                            ' this row; a blank value is allowed.
                            If lstrSearch <> "" And Not IsNumeric(lstrSearch) Then
                                MsgBox("Invalid Number!!", MsgBoxStyle.Exclamation, "Validation Error")
                                If arrSearch(lintSearchCtrl, pSRCHCCOMBO) <> "Y" Then
                                    arrSearch(lintSearchCtrl, pSRCHCONTROLSEARCH).Focus()
                                Else
                                    arrSearch(lintSearchCtrl, pSRCHCONTROLSEARCH).Focus()
                                End If
                                Exit Function
                            End If
                            ' The range box gets the same numeric test, but focus still goes to
                            ' the row's search control.
                            If lstrSearchRange <> "" And Not IsNumeric(lstrSearchRange) Then
                                MsgBox("Invalid Number!!", MsgBoxStyle.Exclamation, "Validation Error")
                                If arrSearch(lintSearchCtrl, pSRCHCCOMBO) <> "Y" Then
                                    arrSearch(lintSearchCtrl, pSRCHCONTROLSEARCH).Focus()
                                Else
                                    arrSearch(lintSearchCtrl, pSRCHCONTROLSEARCH).Focus()
                                End If
                                Exit Function
                            End If
                    End Select

                End If

            Next

        End If
        '#6061 End

        ValidSearch = True

    End Function

    ''' <summary>
    ''' Enforces the rule that a Like search cannot be combined with a range on text-box rows. If
    ''' the row's type combo now holds ItemData 1 while the range box holds non-blank text other
    ''' than the stored empty mask text, the combo is switched back to Exact Match and a warning is
    ''' shown. UniqueID is the row index set when ShowSearch created the combo, and the whole check
    ''' is skipped while lFrmLoading is True.
    ''' </summary>
    Private Sub cboSearchType_Change(ByVal UniqueID As Object)

        Static bolSkipCheck As Boolean

        ' Columns 5 and 15 are pSRCHFIELDTYPE and pSRCHSORTSEARCH. Only text-box rows have a
        ' range text box.
        If arrSearch(UniqueID, 5) <> "D" And _
        arrSearch(UniqueID, 5) <> "M" And _
        arrSearch(UniqueID, 15) = "Y" And TypeOf arrSearch(UniqueID, pSRCHCONTROLRANGE) Is VBP_Controls.ctlTextBox Then

            'Error in case of combo query search type not getting to exact match
            Dim v_cboCombo As VBP_Controls.ctlComboBox
            Dim v_txtRange As VBP_Controls.ctlTextBox

            ' The combo and range box are read back from the row's control columns rather than
            ' from the sender.
            v_cboCombo = arrSearch(UniqueID, pSRCHCONTROLCOMBO)
            v_txtRange = arrSearch(UniqueID, pSRCHCONTROLRANGE)

            If Not lFrmLoading Then ' <CheckSum>
                If Not bolSkipCheck Then ' <CheckSum>
                    ' A combo with no selection has no ItemData to test, so the rule is only
                    ' applied once an item is selected.
                    If v_cboCombo.ListIndex >= 0 Then

                        If v_cboCombo.ItemData(v_cboCombo.ListIndex) = 1 And _
                        v_txtRange.Text <> arrSearch(UniqueID, pSRCHMASK) And _
                        Trim(v_txtRange.Text) <> "" Then

                            ' ItemData 0 is Exact Match, which ShowSearch adds for every field
                            ' type except M.
                            AssignSearchCombo(v_cboCombo, 0)
                            If Not bolSkipCheck Then ' <CheckSum>
                                MsgBox("Like Search Not Allowed With a Range!!", MsgBoxStyle.Exclamation, "Search Error")
                            End If ' <CheckSum>

                        End If

                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaves the array as it was, so the host should ignore the criteria when OK2Search is False.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        OK2Search = False
        RaiseEvent CommandExit(Me)

    End Sub

    ''' <summary>
    ''' Resets each shown row's controls to blank values and restores its type combo from the stored
    ''' type in pSRCHTYPE. Only the controls change; the text and range columns keep the last
    ''' searched values until the next Search writes the blanks back. The first shown row's search
    ''' control receives focus, and the search-all box and AND/OR choice are reset too.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click

        'Clear all the fields on the Search Screen

        Dim v_lngSearchCtrl As Integer
        Dim v_intCheckCtrl As Integer
        Dim objFirst As Object = Nothing

        'Added clear functionality for Like fields too
        OK2Search = False
        If Not IsNothing(arrSearch) Then

            '#5802 Start
            v_intCheckCtrl = -1
            For v_lngSearchCtrl = 0 To UBound(arrSearch)
                If arrSearch(v_lngSearchCtrl, pSRCHSORTSEARCH) = "Y" Then
                    v_intCheckCtrl = v_intCheckCtrl + 1
                    If v_intCheckCtrl = 0 Then objFirst = arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH)

                    Select Case arrSearch(v_lngSearchCtrl, 5)       'Search Field Type

                        Case "D"        'Search field a date/time field
                            ' New Date is the default Date value, midnight on 1 January of year 1;
                            ' cmdSearch_Click formats it like any other date.
                            arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).Value = New Date
                            arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).Value = New Date

                        Case "B"        'Search field a boolean field

                            '#5386 Removed first empty item in search
                            arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).SelectedIndex = 0
                            arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).SelectedIndex = 0

                        Case Else

                            If arrSearch(v_lngSearchCtrl, pSRCHCCOMBO) <> "Y" Then

                                ' Mask and text are emptied before the mask from column pSRCHCMASK
                                ' is put back, the same order ShowSearch uses, so a cleared box
                                ' shows the same empty masked text stored in pSRCHMASK and
                                ' EmptySearch still treats it as empty.
                                arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).Mask = ""
                                arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).Text = ""
                                arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).Mask = ""
                                arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).Text = ""

                                If Trim(arrSearch(v_lngSearchCtrl, 7)) <> "" Then
                                    arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).Mask = arrSearch(v_lngSearchCtrl, 7)
                                    arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).Mask = arrSearch(v_lngSearchCtrl, 7)
                                End If
                                ' Column pSRCHCMAXCHARS is reapplied even for rows without a mask.
                                arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).MaxCharacters = arrSearch(v_lngSearchCtrl, 8)
                                arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).MaxCharacters = arrSearch(v_lngSearchCtrl, 8)

                            Else

                                ' Lookup rows are cleared through Value, the same member
                                ' ShowSearch loads them with.
                                arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).Value = ""
                                arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).Value = ""

                            End If
                    End Select

                    ' Column pSRCHTYPE was rewritten by the last Search, so Clear restores the
                    ' last searched type rather than the one first supplied.
                    Select Case arrSearch(v_lngSearchCtrl, 4)       'Search additional Qualifier L,N,E,S,A

                        Case "L" 'Search field should Equal Or Wildcard
                            AssignSearchCombo(arrSearch(v_lngSearchCtrl, pSRCHCONTROLCOMBO), 1)
                        Case "S" 'Search field should Sound Like
                            AssignSearchCombo(arrSearch(v_lngSearchCtrl, pSRCHCONTROLCOMBO), 2)
                        Case "N" 'Search field should be Empty
                            AssignSearchCombo(arrSearch(v_lngSearchCtrl, pSRCHCONTROLCOMBO), 3)
                        Case "A" 'Search field should Start With Value specified
                            AssignSearchCombo(arrSearch(v_lngSearchCtrl, pSRCHCONTROLCOMBO), 4)
                        Case Else 'Search field should Equal value specifed Equals a particular value
                            AssignSearchCombo(arrSearch(v_lngSearchCtrl, pSRCHCONTROLCOMBO), 0)
                    End Select

                    ' Covers a stored type with no matching combo item, such as L on a numeric
                    ' row, by falling back to the first item.
                    If arrSearch(v_lngSearchCtrl, pSRCHCONTROLCOMBO).ListIndex = -1 Then
                        arrSearch(v_lngSearchCtrl, pSRCHCONTROLCOMBO).ListIndex = 0
                    End If
                End If
            Next
            '#5802 End

        End If

        txtSearchAll.Text = ""
        SearchByOR = False
        optInterSection.Checked = True
        ' objFirst stays Nothing when no row is flagged for search, so focus is then left alone.
        If Not IsNothing(objFirst) Then objFirst.Focus()

    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
    End Sub

    ''' <summary>
    ''' Clear has to run before Search so that the blanked controls are what Search validates and
    ''' writes back; ResetSearch marks the resulting CommandExit as a reset.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click

        ResetSearch = True
        cmdClear_Click(eventSender, eventArgs)
        cmdSearch_Click(eventSender, eventArgs)

    End Sub

    ''' <summary>
    ''' Writes the user's entries back into the array after ValidSearch passes. For each shown row
    ''' it fills pSRCHTEXT and pRANGETEXT according to the field type, then sets pSRCHTYPE from the
    ''' type combo's selected ItemData. A non-blank search-all box then overrides the search text of
    ''' rows whose type suits the entered value and forces OR matching. Finally it records
    ''' IsEmptySearch and MaxRows, builds WhereClause in SearchOnly mode and raises CommandExit.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click

        Dim v_lngSearchCtrl As Integer
        Dim v_lngMaxSearchCtrl As Integer
        Dim v_intCheckCtrl As Integer
        Dim v_crrValueNumber As Double

        If ValidSearch() Then
            OK2Search = True
            If Not IsNothing(arrSearch) Then

                SearchByOR = optUnion.Checked

                v_intCheckCtrl = -1
                v_lngMaxSearchCtrl = UBound(arrSearch)
                For v_lngSearchCtrl = 0 To v_lngMaxSearchCtrl
                    If arrSearch(v_lngSearchCtrl, pSRCHSORTSEARCH) = "Y" Then
                        v_intCheckCtrl = v_intCheckCtrl + 1
                        Select Case arrSearch(v_lngSearchCtrl, 5)       'Search Field Type

                            Case "D"        'Search field a date/time field
                                ' Dates are stored as yyyy-MM-dd text, so a cleared date box
                                ' becomes 0001-01-01.
                                arrSearch(v_lngSearchCtrl, 1) = Format(arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).Value, "yyyy-MM-dd")
                                arrSearch(v_lngSearchCtrl, 2) = Format(arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).Value, "yyyy-MM-dd")

                            Case "B"        'Search field a boolean field

                                arrSearch(v_lngSearchCtrl, 1) = ""  'clear search text
                                ' Boolean combos map index 1 (Checked) to Y, index 2 (UnChecked)
                                ' to N, and index 0 (None) to an empty criterion.
                                If arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).SelectedIndex > 0 Then
                                    arrSearch(v_lngSearchCtrl, 1) = IIf(arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).SelectedIndex = 1, "Y", "N")
                                End If

                                arrSearch(v_lngSearchCtrl, 2) = ""  'clear range text
                                If arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).SelectedIndex > 0 Then
                                    arrSearch(v_lngSearchCtrl, 2) = IIf(arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).SelectedIndex = 1, "Y", "N")
                                End If

                            Case "N"        'Search field a numeric field

                                ' Both columns are blanked first, so a value that NC turns into 0
                                ' leaves the criterion empty.
                                arrSearch(v_lngSearchCtrl, 1) = ""
                                arrSearch(v_lngSearchCtrl, 2) = ""

                                'is the field plain text?
                                If arrSearch(v_lngSearchCtrl, pSRCHCCOMBO) <> "Y" Then

                                    ' Plain numeric boxes store NC's numeric result, for example
                                    ' 1500 for an entry NC reads as 1500, while lookup rows keep
                                    ' the original text.
                                    v_crrValueNumber = NC(arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).Text)
                                    If v_crrValueNumber <> 0 Then _
                                        arrSearch(v_lngSearchCtrl, 1) = v_crrValueNumber

                                    v_crrValueNumber = NC(arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).Text)
                                    If v_crrValueNumber <> 0 Then _
                                        arrSearch(v_lngSearchCtrl, 2) = v_crrValueNumber

                                Else

                                    If NC(arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).Text) <> 0 Then _
                                        arrSearch(v_lngSearchCtrl, 1) = arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).Text

                                    If NC(arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).Text) <> 0 Then _
                                        arrSearch(v_lngSearchCtrl, 2) = arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).Text

                                End If

                            Case Else

                                'is the field plain text?
                                If arrSearch(v_lngSearchCtrl, pSRCHCCOMBO) <> "Y" Then
                                    arrSearch(v_lngSearchCtrl, 1) = arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).Text
                                    arrSearch(v_lngSearchCtrl, 2) = arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).Text
                                Else
                                    arrSearch(v_lngSearchCtrl, 1) = arrSearch(v_lngSearchCtrl, pSRCHCONTROLSEARCH).Text
                                    arrSearch(v_lngSearchCtrl, 2) = arrSearch(v_lngSearchCtrl, pSRCHCONTROLRANGE).Text
                                End If
                                ' Square brackets are stripped from the search text only, so an
                                ' entry of [AB] is stored as AB; the range text keeps them.
                                arrSearch(v_lngSearchCtrl, 1) = Replace(arrSearch(v_lngSearchCtrl, 1), "[", "")
                                arrSearch(v_lngSearchCtrl, 1) = Replace(arrSearch(v_lngSearchCtrl, 1), "]", "")

                        End Select

                        ' ShowSearch and cmdClear leave every type combo with a selection, so
                        ' ListIndex is at least 0 here.
                        Select Case arrSearch(v_lngSearchCtrl, pSRCHCONTROLCOMBO).ItemData(arrSearch(v_lngSearchCtrl, pSRCHCONTROLCOMBO).ListIndex)       'Search additional Qualifier 0=E,1=L,2=S,3=N...
                            Case 1 'Search field should Equal Or Wildcard
                                arrSearch(v_lngSearchCtrl, 4) = "L"
                            Case 0 'Search field should Equal value specifed Equals a particular value
                                arrSearch(v_lngSearchCtrl, 4) = "E"
                            Case 2 'Search field should Sound Like
                                arrSearch(v_lngSearchCtrl, 4) = "S"
                            Case 3 'Search field should be Empty
                                arrSearch(v_lngSearchCtrl, 4) = "N"
                            Case 4 'Search field should Start With Value specified
                                arrSearch(v_lngSearchCtrl, 4) = "A"
                        End Select
                    End If
                Next v_lngSearchCtrl

                ' The search-all value only replaces pSRCHTEXT and pSRCHTYPE; range text and rows
                ' of other kinds keep the values written above.
                If Len(Trim(txtSearchAll.Text)) > 0 Then
                    SearchByOR = True
                    For v_lngSearchCtrl = 0 To v_lngMaxSearchCtrl

                        If arrSearch(v_lngSearchCtrl, pSRCHSORTSEARCH) = "Y" Then

                            v_intCheckCtrl = v_intCheckCtrl + 1
                            Select Case arrSearch(v_lngSearchCtrl, 5)       'Search Field Type

                                Case "D" 'Search field a date/time field
                                    ' Date rows take the value only when it parses as a date, and
                                    ' match it exactly.
                                    If IsDate(txtSearchAll.Text) Then
                                        arrSearch(v_lngSearchCtrl, 1) = Format(CDate(txtSearchAll.Text), "yyyy-MM-dd")
                                        arrSearch(v_lngSearchCtrl, 4) = "E"
                                    End If

                                Case "N", "S"
                                    ' For example, entering 42 fills every N and S row with 42 as
                                    ' an exact match while text and date rows keep their own
                                    ' criteria.
                                    If IsNumeric(txtSearchAll.Text) Then
                                        arrSearch(v_lngSearchCtrl, 1) = txtSearchAll.Text
                                        arrSearch(v_lngSearchCtrl, 4) = "E"
                                    End If

                                Case Else
                                    ' Other rows take the value only when it is neither a date nor
                                    ' a number, so entering Smith fills them with Smith and type
                                    ' A, the Any Part of Field search.
                                    If Not IsDate(txtSearchAll.Text) And _
                                       Not IsNumeric(txtSearchAll.Text) Then

                                        arrSearch(v_lngSearchCtrl, 1) = txtSearchAll.Text
                                        arrSearch(v_lngSearchCtrl, 1) = Replace(arrSearch(v_lngSearchCtrl, 1), "[", "")
                                        arrSearch(v_lngSearchCtrl, 1) = Replace(arrSearch(v_lngSearchCtrl, 1), "]", "")
                                        arrSearch(v_lngSearchCtrl, 4) = "A"

                                    End If

                            End Select

                        End If

                    Next v_lngSearchCtrl
                End If
            End If
            ' EmptySearch runs after the write-back, so it sees the search-all values as well.
            IsEmptySearch = EmptySearch()   '#6125
            MaxRows = NC(txtMaxRows.Text)
            If SearchOnly Then
                ' The clause is built from the array just written, with OR matching taken from the
                ' option button.
                WhereClause = GetWhereFromQuickSearch(intDBType, m_arrSearch, optUnion.Checked, WildChar)
            End If
            RaiseEvent CommandExit(Me)
        End If

    End Sub

    ''' <summary>
    ''' Keyboard shortcuts: with Control held, True converts to -1, so bolControl And Keys.C equals
    ''' Keys.C and Ctrl+C cancels, while Ctrl+F searches. SuppressKeyPress stops the key from
    ''' reaching the focused input.
    ''' </summary>
    Private Sub Form_KeyDown(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim bolControl As Boolean = e.Control
        Dim bolAlt As Boolean = e.Alt

        If bolControl Or bolAlt Then
            Select Case e.KeyCode
                Case bolControl And Keys.C
                    cmdCancel_Click(sender, e)
                    e.SuppressKeyPress = True
                Case bolControl And Keys.F
                    cmdSearch_Click(sender, e)
                    e.SuppressKeyPress = True
            End Select
        End If

        If e.KeyCode = Keys.F1 Then
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the panel from arrSearch. For each row flagged for search it creates an input pair
    ''' matching the field type, a field label, a -to- label and a type combo. It stores them in the
    ''' row's control columns, places them one below another and loads their values from the text,
    ''' range and type columns. The buttons, search-all box and max-rows box are then moved below
    ''' the last row. lFrmLoading stays True throughout so that change handlers ignore the values
    ''' being loaded.
    ''' </summary>
    Public Sub ShowSearch()

        Dim v_lngMaxSrchCtrl As Integer

        Dim cSearch1 As Object = Nothing
        Dim cSearch2 As Object = Nothing

        Dim intNextStartRow As Long
        Dim intNextStartCol As Long
        Dim v_lngSearchStartIndex As Long

        Dim v_cboSearchType As VBP_Controls.ctlComboBox
        Dim v_txtTextBox1 As VBP_Controls.ctlDateBox
        Dim v_txtTextBox2 As VBP_Controls.ctlDateBox
        Dim v_chkTextBox1 As ComboBox
        Dim v_chkTextBox2 As ComboBox
        Dim v_lkpTextBox1 As VBP_Lookup.ctlLookup = Nothing
        Dim v_lkpTextBox2 As VBP_Lookup.ctlLookup = Nothing
        Dim v_txtTextBox3 As VBP_Controls.ctlTextBox
        Dim v_txtTextBox4 As VBP_Controls.ctlTextBox
        Dim v_lblNewLabel As Label
        Dim v_lblNewLabel2 As Label
        Dim intSortSearchCount As Integer
        Dim intMaxSortSearchCount As Integer

        ResetSearch = False

        lFrmLoading = True ' <CheckSum>

        OK2Search = False
        IsEmptySearch = True '#6125
        'support text wrapping of labels
        intNextStartRow = IIf(SingleFieldSearch, 4, 28)
        intNextStartCol = 108
        v_lngSearchStartIndex = 0

        cmdHelp.Visible = (SearchContextID > 0)
        '#5490 Start
        If Not IsNothing(arrSearch) Then
            intMaxSortSearchCount = 0
            For v_lngMaxSrchCtrl = 0 To UBound(arrSearch)
                If arrSearch(v_lngMaxSrchCtrl, pSRCHSORTSEARCH) = "Y" Then
                    intMaxSortSearchCount = intMaxSortSearchCount + 1
                End If
            Next v_lngMaxSrchCtrl

            ' The number of shown rows, halved through Divz and truncated, is the row index at
            ' which single-field mode starts its second column.
            intMaxSortSearchCount = Math.Truncate(Divz(intMaxSortSearchCount, 2, 0))

            intSortSearchCount = -1
            For v_lngMaxSrchCtrl = 0 To UBound(arrSearch)
                If arrSearch(v_lngMaxSrchCtrl, pSRCHSORTSEARCH) = "Y" Then
                    intSortSearchCount = intSortSearchCount + 1
                    v_cboSearchType = New VBP_Controls.ctlComboBox            'Add new combo box to the form
                    v_cboSearchType.Style = VBP_Controls.ctlComboBox.StyleType.DropDown_List
                    v_cboSearchType.HeaderText = "Code"
                    v_cboSearchType.ShowColumnHeader = False
                    AddHandler v_cboSearchType.Change, AddressOf cboSearchType_Change
                    ' UniqueID carries the row index so that cboSearchType_Change can find the
                    ' row's range box and mask in the array.
                    v_cboSearchType.UniqueID = v_lngMaxSrchCtrl
                    Me.Controls.Add(v_cboSearchType)
                    v_cboSearchType.Clear()
                    v_cboSearchType.Width = 105
                    v_cboSearchType.Height = 19
                    Select Case arrSearch(v_lngMaxSrchCtrl, 5)      'Search Field Type

                        Case "D"        'Search field a date/time field
                            ' Date rows get two date boxes showing the date only, in 24-hour
                            ' format, with drop-down and spinner.
                            v_txtTextBox1 = New VBP_Controls.ctlDateBox        'Add new control to the form
                            v_txtTextBox1.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
                            v_txtTextBox1.UseAMPM = False
                            v_txtTextBox1.ShowDateDrop = True
                            v_txtTextBox1.ShowSpinner = True
                            v_txtTextBox1.ShowCentury = True
                            v_txtTextBox1.ShowTime = False
                            Me.Controls.Add(v_txtTextBox1)
                            v_txtTextBox2 = New VBP_Controls.ctlDateBox        'Add new control to the form
                            v_txtTextBox2.HourFormat = VBP_Controls.ctlDateBox.HourFormatType.Format24Hour
                            v_txtTextBox2.UseAMPM = False
                            v_txtTextBox2.ShowDateDrop = True
                            v_txtTextBox2.ShowSpinner = True
                            v_txtTextBox2.ShowCentury = True
                            v_txtTextBox2.ShowTime = False
                            Me.Controls.Add(v_txtTextBox2)
                            cSearch1 = v_txtTextBox1
                            cSearch2 = v_txtTextBox2

                        Case "B"        'Searchfield a boolean field checkbox
                            ' Boolean rows use plain combos whose item order matters:
                            ' cmdSearch_Click and the loading code below map index 1 to Y and
                            ' index 2 to N.
                            v_chkTextBox1 = New ComboBox
                            v_chkTextBox1.DropDownStyle = ComboBoxStyle.DropDownList
                            Me.Controls.Add(v_chkTextBox1)
                            v_chkTextBox1.Items.Add("None")
                            v_chkTextBox1.Items.Add("Checked")
                            v_chkTextBox1.Items.Add("UnChecked")
                            v_chkTextBox2 = New ComboBox
                            v_chkTextBox2.DropDownStyle = ComboBoxStyle.DropDownList
                            Me.Controls.Add(v_chkTextBox2)
                            v_chkTextBox2.Items.Add("None")
                            v_chkTextBox2.Items.Add("Checked")
                            v_chkTextBox2.Items.Add("UnChecked")
                            cSearch1 = v_chkTextBox1
                            cSearch2 = v_chkTextBox2

                        Case Else

                            'Lookup control
                            If arrSearch(v_lngMaxSrchCtrl, pSRCHCCOMBO) = "Y" Then
                                ' Lookup rows get two read-only lookups configured by SetupLookup
                                ' from the table, column id and field type; only the range lookup
                                ' gets a Change handler for the range rule.
                                v_lkpTextBox1 = New VBP_Lookup.ctlLookup
                                v_lkpTextBox1.AllowEdit = False
                                SetupLookup(objRefCommonDB, objSWCommonDB, intDBType, v_lkpTextBox1, TableNumber, arrSearch(v_lngMaxSrchCtrl, pSRCHCOL_ID), arrSearch(v_lngMaxSrchCtrl, 5), MaxRows, WildChar, Flags, False, 0)

                                AddHandler v_lkpTextBox1.KeyPress, AddressOf lkpSearch_KeyPress
                                v_lkpTextBox1.UniqueID = v_lngMaxSrchCtrl
                                Me.Controls.Add(v_lkpTextBox1)
                                v_lkpTextBox2 = New VBP_Lookup.ctlLookup
                                v_lkpTextBox2.AllowEdit = False
                                SetupLookup(objRefCommonDB, objSWCommonDB, intDBType, v_lkpTextBox2, TableNumber, arrSearch(v_lngMaxSrchCtrl, pSRCHCOL_ID), arrSearch(v_lngMaxSrchCtrl, 5), MaxRows, WildChar, Flags, False, 0)

                                AddHandler v_lkpTextBox2.KeyPress, AddressOf lkpRange_KeyPress
                                AddHandler v_lkpTextBox2.Change, AddressOf lkpRange_Change
                                v_lkpTextBox2.UniqueID = v_lngMaxSrchCtrl
                                Me.Controls.Add(v_lkpTextBox2)
                                cSearch1 = v_lkpTextBox1
                                cSearch2 = v_lkpTextBox2
                            Else

                                ' Text rows get two text boxes that uppercase input when column
                                ' pSRCHCUCASE is Y; only the range box has a Change handler, which
                                ' enforces the no-Like-with-range rule.
                                v_txtTextBox3 = New VBP_Controls.ctlTextBox        'Add new text box to the form
                                AddHandler v_txtTextBox3.KeyPress, AddressOf txtSearch_KeyPress
                                If arrSearch(v_lngMaxSrchCtrl, pSRCHCUCASE) = "Y" Then v_txtTextBox3.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.UpperCase
                                v_txtTextBox3.UniqueID = v_lngMaxSrchCtrl
                                Me.Controls.Add(v_txtTextBox3)
                                v_txtTextBox4 = New VBP_Controls.ctlTextBox        'Add new textbox to the form
                                AddHandler v_txtTextBox4.KeyPress, AddressOf txtRange_KeyPress
                                If arrSearch(v_lngMaxSrchCtrl, pSRCHCUCASE) = "Y" Then v_txtTextBox4.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.UpperCase
                                AddHandler v_txtTextBox4.Change, AddressOf txtRange_Change
                                v_txtTextBox4.UniqueID = v_lngMaxSrchCtrl
                                Me.Controls.Add(v_txtTextBox4)
                                cSearch1 = v_txtTextBox3
                                cSearch2 = v_txtTextBox4
                            End If

                    End Select
                    ' Storing the controls in the row is what lets ValidSearch, Clear, Search and
                    ' the arrSearch setter reach them later.
                    arrSearch(v_lngMaxSrchCtrl, pSRCHCONTROLCOMBO) = v_cboSearchType
                    arrSearch(v_lngMaxSrchCtrl, pSRCHCONTROLSEARCH) = cSearch1
                    arrSearch(v_lngMaxSrchCtrl, pSRCHCONTROLRANGE) = cSearch2
                    ' Each row takes three tab stops in turn, search, range then type combo, so
                    ' row k uses 3k, 3k+1 and 3k+2.
                    cSearch1.TabIndex = v_lngSearchStartIndex
                    v_lngSearchStartIndex = v_lngSearchStartIndex + 1
                    cSearch2.TabIndex = v_lngSearchStartIndex
                    v_lngSearchStartIndex = v_lngSearchStartIndex + 1
                    ' Search controls are 141 by 21 at the current column, and range controls
                    ' always sit at x 284, so they line up down the panel.
                    cSearch1.SetBounds(intNextStartCol, cSearch1.Top, 141, 21)

                    'FAULT 8648/8961 - align paired To fields vertically as well as horizontally
                    cSearch2.SetBounds(284, cSearch2.Top, 141, 21)

                    ' Rows after the first move down by the search control's height plus 4; with a
                    ' 21-pixel height, rows sit at 28, 53, 78 and so on.
                    If intSortSearchCount > 0 Then intNextStartRow = intNextStartRow + cSearch1.Height + 4

                    ' In single-field mode the row at the half-way index restarts at the top in a
                    ' second column at x 375.
                    If SingleFieldSearch And intSortSearchCount = intMaxSortSearchCount Then
                        intNextStartRow = 4
                        intNextStartCol = 375
                    End If

                    cSearch1.Top = intNextStartRow
                    cSearch1.left = intNextStartCol

                    cSearch2.Top = intNextStartRow

                    v_lblNewLabel = New System.Windows.Forms.Label
                    Me.Controls.Add(v_lblNewLabel)

                    v_lblNewLabel2 = New System.Windows.Forms.Label
                    Me.Controls.Add(v_lblNewLabel2)

                    v_cboSearchType.TabIndex = v_lngSearchStartIndex
                    v_lngSearchStartIndex = v_lngSearchStartIndex + 1

                    v_lblNewLabel.AutoSize = True
                    v_lblNewLabel.TextAlign = ContentAlignment.MiddleRight
                    v_lblNewLabel.Text = arrSearch(v_lngMaxSrchCtrl, pSRCHSLABEL)
                    v_lblNewLabel.Top = cSearch1.Top + 2
                    ' Field labels size themselves to their text and end 5 pixels left of the
                    ' search control.
                    v_lblNewLabel.Left = cSearch1.Left - v_lblNewLabel.Width - 5
                    v_lblNewLabel.Visible = True

                    v_lblNewLabel2.AutoSize = True
                    v_lblNewLabel2.TextAlign = ContentAlignment.MiddleRight
                    v_lblNewLabel2.Text = "-to-"
                    v_lblNewLabel2.Top = cSearch2.Top + 2
                    v_lblNewLabel2.Left = cSearch2.Left - v_lblNewLabel2.Width - 7
                    ' The -to- label is hidden for B and M rows, the same rows whose range control
                    ' is hidden further down.
                    v_lblNewLabel2.Visible = (arrSearch(v_lngMaxSrchCtrl, 5) <> "B" And arrSearch(v_lngMaxSrchCtrl, 5) <> "M")

                    arrSearch(v_lngMaxSrchCtrl, pSRCHLBLFIELD) = v_lblNewLabel
                    arrSearch(v_lngMaxSrchCtrl, pSRCHLBLTO) = v_lblNewLabel2
                    ' Boolean rows show no type combo, since their criterion is just None, Checked
                    ' or UnChecked.
                    v_cboSearchType.Visible = (arrSearch(v_lngMaxSrchCtrl, 5) <> "B")

                    If arrSearch(v_lngMaxSrchCtrl, 5) <> "M" Then

                        'Defaults available for all search field criteria except Custom combo searches
                        v_cboSearchType.AddItem("Exact Match")
                        v_cboSearchType.ItemData(v_cboSearchType.NewIndex) = 0

                    End If

                    ' Date, numeric and S fields, and any field with a mask in column pSRCHCMASK,
                    ' get no Start of Field or Any Part of Field items, so a text field with
                    ' Soundex lists Exact Match, Start of Field, Any Part of Field, Soundex and
                    ' Empty.
                    If arrSearch(v_lngMaxSrchCtrl, 5) = "D" Or _
                    arrSearch(v_lngMaxSrchCtrl, 5) = "N" Or _
                    arrSearch(v_lngMaxSrchCtrl, 5) = "S" Or Len(Trim(arrSearch(v_lngMaxSrchCtrl, 7))) > 0 Then

                        'Date and Numeric Fields do not support Like searches

                    Else

                        v_cboSearchType.AddItem("Start of Field")
                        v_cboSearchType.ItemData(v_cboSearchType.NewIndex) = 1
                        v_cboSearchType.AddItem("Any Part of Field")
                        v_cboSearchType.ItemData(v_cboSearchType.NewIndex) = 4

                    End If

                    If arrSearch(v_lngMaxSrchCtrl, pSRCHSOUNDEX) = "Y" Then

                        'IF Text Searches are available check for Sounds Like
                        v_cboSearchType.AddItem("Soundex")
                        v_cboSearchType.ItemData(v_cboSearchType.NewIndex) = 2

                    End If

                    ' Empty is added for every row, so even M rows have at least one item.
                    v_cboSearchType.AddItem("Empty")
                    v_cboSearchType.ItemData(v_cboSearchType.NewIndex) = 3

                    v_cboSearchType.ValueCol = 0
                    v_cboSearchType.Top = cSearch2.Top
                    ' The combo sits 11 pixels right of the range control; with a 141-pixel range
                    ' box that puts it at x 436.
                    v_cboSearchType.Left = cSearch2.Left + _
                                          cSearch2.Width + _
                                          11

                    cSearch1.Visible = True
                    cSearch2.Visible = (arrSearch(v_lngMaxSrchCtrl, 5) <> "B" And arrSearch(v_lngMaxSrchCtrl, 5) <> "M")

                    Select Case arrSearch(v_lngMaxSrchCtrl, 5)      ' Search Field Type

                        Case "D" ' Search field a date/time field
                            ' Stored dates are loaded only when IsEmptyDate rejects them as empty;
                            ' otherwise the date boxes keep their defaults.
                            If Not IsEmptyDate(arrSearch(v_lngMaxSrchCtrl, 1)) Then cSearch1.Value = CDate(arrSearch(v_lngMaxSrchCtrl, 1))
                            If Not IsEmptyDate(arrSearch(v_lngMaxSrchCtrl, 2)) Then cSearch2.Value = CDate(arrSearch(v_lngMaxSrchCtrl, 2))

                        Case "B" ' Search field a boolean field
                            cSearch1.SelectedIndex = 0
                            If arrSearch(v_lngMaxSrchCtrl, 1) = "Y" Then
                                cSearch1.SelectedIndex = 1
                            ElseIf arrSearch(v_lngMaxSrchCtrl, 1) = "N" Then
                                cSearch1.SelectedIndex = 2
                            End If

                            cSearch2.SelectedIndex = 0
                            If arrSearch(v_lngMaxSrchCtrl, 2) = "Y" Then
                                cSearch2.SelectedIndex = 1
                            ElseIf arrSearch(v_lngMaxSrchCtrl, 2) = "N" Then
                                cSearch2.SelectedIndex = 2
                            End If

                        Case Else

                            If arrSearch(v_lngMaxSrchCtrl, pSRCHCCOMBO) <> "Y" Then

                                ' Masks and character tables are cleared before text so that the
                                ' optional mask from column pSRCHCMASK, and for a ? mask the table
                                ' from column pSRCHCMASK_CHAR_TABLE, is applied to an empty box.
                                cSearch1.Mask = ""
                                cSearch1.CharacterTable = ""
                                cSearch1.Text = ""
                                cSearch2.Mask = ""
                                cSearch2.Text = ""
                                cSearch2.CharacterTable = ""
                                If Len(Trim(arrSearch(v_lngMaxSrchCtrl, 7))) > 0 Then
                                    cSearch1.Mask = arrSearch(v_lngMaxSrchCtrl, pSRCHCMASK)
                                    cSearch2.Mask = arrSearch(v_lngMaxSrchCtrl, pSRCHCMASK)
                                    cSearch1.MaxCharacters = arrSearch(v_lngMaxSrchCtrl, pSRCHCMAXCHARS)
                                    cSearch2.MaxCharacters = arrSearch(v_lngMaxSrchCtrl, pSRCHCMAXCHARS)

                                    If Trim(arrSearch(v_lngMaxSrchCtrl, pSRCHCMASK)) = "?" Then
                                        cSearch1.CharacterTable = arrSearch(v_lngMaxSrchCtrl, pSRCHCMASK_CHAR_TABLE)
                                        cSearch2.CharacterTable = arrSearch(v_lngMaxSrchCtrl, pSRCHCMASK_CHAR_TABLE)
                                    End If

                                End If
                                ' Captures the empty box's text under its mask before the stored
                                ' text is loaded; EmptySearch and cboSearchType_Change compare
                                ' against this value, so it must be taken first.
                                arrSearch(v_lngMaxSrchCtrl, pSRCHMASK) = cSearch1.Text
                                cSearch1.Text = arrSearch(v_lngMaxSrchCtrl, pSRCHTEXT)
                                cSearch2.Text = arrSearch(v_lngMaxSrchCtrl, pRANGETEXT)
                            Else
                                ' Lookup rows load both stored values through Value.
                                v_lkpTextBox1.Value = arrSearch(v_lngMaxSrchCtrl, pSRCHTEXT)
                                v_lkpTextBox2.Value = arrSearch(v_lngMaxSrchCtrl, pRANGETEXT)
                            End If

                    End Select

                    ' Tag repeats the row index on both input controls.
                    cSearch1.Tag = v_lngMaxSrchCtrl
                    cSearch2.Tag = v_lngMaxSrchCtrl

                    ' Selects the combo item for the stored type letter, the reverse of the
                    ' mapping in cmdSearch_Click.
                    Select Case arrSearch(v_lngMaxSrchCtrl, 4)      ' Search additional Qualifier E,L,S,N...

                        Case "L" 'Search field should Equal Or Wildcard
                            AssignSearchCombo(v_cboSearchType, 1)

                        Case "S" 'Search field should Sound Like
                            AssignSearchCombo(v_cboSearchType, 2)

                        Case "N" 'Search field should be Empty
                            AssignSearchCombo(v_cboSearchType, 3)

                        Case "A" 'Search field should Start With Value specified
                            AssignSearchCombo(v_cboSearchType, 4)

                        Case Else 'Search field should Equal value specifed Equals a particular value
                            AssignSearchCombo(v_cboSearchType, 0)

                    End Select

                    ' Falls back to the first item when the stored type has no item on this row,
                    ' as for a Like type on a date row.
                    If v_cboSearchType.ListIndex = -1 Then v_cboSearchType.ListIndex = 0

                    ' Single-field mode hides the Clear button and header labels, then hides each
                    ' row's range, type combo and -to- label.
                    If (SingleFieldSearch) Then
                        'Remove Range Fields for single column Search and Hide the object
                        cmdClear.Visible = False
                        lblExactSearch.Visible = False
                        lblRange.Visible = False
                        lblTypeOfSearch.Visible = False
                        arrSearch(v_lngMaxSrchCtrl, pSRCHCONTROLRANGE).Visible = False
                        arrSearch(v_lngMaxSrchCtrl, pSRCHCONTROLCOMBO).Visible = False
                        arrSearch(v_lngMaxSrchCtrl, pSRCHLBLTO).Visible = False

                    End If

                End If

            Next

            ' cSearch1 still holds the last row's search control, so the bottom section starts 10
            ' pixels below it, or at the start row when no row was shown.
            lblSearchAll.Top = If(cSearch1 Is Nothing, intNextStartRow, cSearch1.Top + cSearch1.Height + 10)
            txtSearchAll.Top = lblSearchAll.Top
            ' Bottom tab stops follow the rows using a stride of 4 per row; with three shown rows
            ' the search-all box gets 12, Search 13, Cancel 14, Reset 15 and max rows 16.
            txtSearchAll.TabIndex = (intSortSearchCount + 1) * 4
            cmdSearch.Top = txtSearchAll.Top + txtSearchAll.Height + 10
            cmdSearch.TabIndex = ((intSortSearchCount + 1) * 4) + 1
            cmdCancel.Top = txtSearchAll.Top + txtSearchAll.Height + 10
            cmdCancel.TabIndex = ((intSortSearchCount + 1) * 4) + 2

            cmdReset.Top = txtSearchAll.Top + txtSearchAll.Height + 10
            cmdReset.TabIndex = ((intSortSearchCount + 1) * 4) + 3

            picSearchType.Top = cmdSearch.Top - 9
            ' Shows the OR option when SearchByOR was left True by the previous search.
            optInterSection.Checked = Not SearchByOR  '#TC1930
            optUnion.Checked = SearchByOR   '#TC1930
            lblMaxRows.Top = cmdSearch.Top + 8
            txtMaxRows.Top = cmdSearch.Top + 4
            txtMaxRows.TabIndex = (intSortSearchCount + 1) * 4 + 4
            txtMaxRows.Text = MaxRows
            If SearchOnly Then
                cmdCancel.Visible = False
                cmdReset.Visible = False
                lblMaxRows.Visible = False
                txtMaxRows.Visible = False
            End If
            ' The panel's height ends at the bottom of the AND/OR option box, which sits 9 pixels
            ' above the buttons.
            Me.Height = picSearchType.Top + picSearchType.Height

        End If
        ' Change handlers apply their checks again from here on.
        lFrmLoading = False ' <CheckSum>

    End Sub

    ''' <summary>
    ''' Lookup version of the no-Like-with-range rule: any non-blank range value while Start of
    ''' Field (ItemData 1) is selected switches the row back to Exact Match and warns.
    ''' </summary>
    Private Sub lkpRange_Change(ByVal UniqueID As Object)

        Dim v_cboCombo As VBP_Controls.ctlComboBox
        Dim v_lkpRange As VBP_Lookup.ctlLookup

        v_cboCombo = arrSearch(UniqueID, pSRCHCONTROLCOMBO)
        v_lkpRange = arrSearch(UniqueID, pSRCHCONTROLRANGE)

        If Trim(v_lkpRange.Value) <> "" Then
            If v_cboCombo.ListIndex >= 0 Then
                If v_cboCombo.ItemData(v_cboCombo.ListIndex) = 1 Then
                    AssignSearchCombo(v_cboCombo, 0)
                    MsgBox("Like Search Not Allowed With a Range!!", MsgBoxStyle.Exclamation, "Search Error")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Letters a to z (97 to 122) become uppercase by subtracting 32 when the row's pSRCHCUCASE
    ''' column is Y, so a (97) becomes A (65); KeyAscii is ByRef, so the adjusted code reaches the
    ''' lookup.
    ''' </summary>
    Private Sub lkpRange_KeyPress(ByVal UniqueID As Object, ByRef KeyAscii As Integer)
        If KeyAscii >= 97 And KeyAscii <= 122 Then
            If arrSearch(UniqueID, pSRCHCUCASE) = "Y" Then KeyAscii = KeyAscii - 32
        End If
    End Sub

    Private Sub lkpSearch_KeyPress(ByVal UniqueID As Object, ByRef KeyAscii As Integer)
        If KeyAscii >= 97 And KeyAscii <= 122 Then
            If arrSearch(UniqueID, pSRCHCUCASE) = "Y" Then KeyAscii = KeyAscii - 32
        End If
    End Sub

    ''' <summary>
    ''' Fires as the range text changes, so the rule is applied while typing; unlike
    ''' cboSearchType_Change, it does not compare against the stored empty mask text.
    ''' </summary>
    Private Sub txtRange_Change(ByVal UniqueID As Object)

        'Like search type not allowed in case of range search

        Dim v_cboCombo As VBP_Controls.ctlComboBox
        Dim v_txtRange As VBP_Controls.ctlTextBox

        v_cboCombo = arrSearch(UniqueID, pSRCHCONTROLCOMBO)
        v_txtRange = arrSearch(UniqueID, pSRCHCONTROLRANGE)

        If Trim(v_txtRange.Text) <> "" Then
            If v_cboCombo.ListIndex >= 0 Then
                If v_cboCombo.ItemData(v_cboCombo.ListIndex) = 1 Then
                    AssignSearchCombo(v_cboCombo, 0)
                    MsgBox("Like Search Not Allowed With a Range!!", MsgBoxStyle.Exclamation, "Search Error")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same uppercase mapping as the lookup handlers, for the range text box created in ShowSearch.
    ''' </summary>
    Private Sub txtRange_KeyPress(ByVal UniqueID As Object, ByVal KeyAscii As Integer)
        If KeyAscii >= 97 And KeyAscii <= 122 Then
            If arrSearch(UniqueID, pSRCHCUCASE) = "Y" Then KeyAscii = KeyAscii - 32
        End If
    End Sub

    ''' <summary>
    ''' Same uppercase mapping, for the search text box created in ShowSearch.
    ''' </summary>
    Private Sub txtSearch_KeyPress(ByVal UniqueID As Object, ByVal KeyAscii As Integer)
        If KeyAscii >= 97 And KeyAscii <= 122 Then
            If arrSearch(UniqueID, pSRCHCUCASE) = "Y" Then KeyAscii = KeyAscii - 32
        End If
    End Sub

    ''' <summary>
    ''' Typing in the search-all box switches to OR matching, since cmdSearch_Click forces OR for it
    ''' anyway; clearing the box does not switch back.
    ''' </summary>
    Private Sub txtSearchAll_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchAll.TextChanged

        If optUnion.Checked = False And Len(txtSearchAll.Text) > 0 Then optUnion.Checked = True

    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Magenta pixels in the designer-set images of the Help, Search and Cancel buttons are
        ' made transparent, and each image is assigned back to its button.
        Dim bmImage As Bitmap = cmdHelp.Image
        bmImage.MakeTransparent(Color.Magenta)
        cmdHelp.Image = bmImage

        bmImage = cmdSearch.Image
        bmImage.MakeTransparent(Color.Magenta)
        cmdSearch.Image = bmImage

        bmImage = cmdCancel.Image
        bmImage.MakeTransparent(Color.Magenta)
        cmdCancel.Image = bmImage
    End Sub

    ''' <summary>
    ''' The control must already sit on a form when Load fires, because ParentForm is used directly:
    ''' Enter then triggers Search and Escape triggers Cancel.
    ''' </summary>
    Private Sub ctlSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.ParentForm.AcceptButton = cmdSearch
        Me.ParentForm.CancelButton = cmdCancel

    End Sub
End Class
End Namespace
