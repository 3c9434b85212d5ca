' Builds a search panel at run time from a two-dimensional definition array, with one row per
' field, and writes the user's entries back into that same array as search text, range text and
' search-type codes. A caller assigns arrSearch, together with the database objects, table number
' and options, and then calls ShowSearch. ShowSearch creates a value box, a range box, a
' search-type list and labels for each row flagged searchable, then the caller waits for
' CommandExit. cmdSearch_Click validates the entries, fills the array's result columns, sets
' OK2Search, IsEmptySearch and MaxRows, and raises CommandExit. cmdCancel_Click raises the same
' event with OK2Search False. The Change handlers stop Start of Field from being combined with a
' range, and lFrmLoading keeps them quiet while ShowSearch loads values.
Imports System.Windows.Forms

Public Class ctlSearch
    ''' <summary>
    ''' Search-type codes kept as ItemData in each row's search-type list. cmdSearch_Click maps 0,
    ''' 1, 2, 3 and 4 to the letters E, L, S, N and A in pSRCHTYPE, and AssignSearchCombo is used to
    ''' map the letters back.
    ''' </summary>
    Private Const pEXACT As Integer = 0
    Private Const pLIKE As Integer = 1
    Private Const pSOUNDEX As Integer = 2
    Private Const pEMPTY As Integer = 3
    Private Const pALL As Integer = 4

    ''' <summary>
    ''' Column indexes into the second dimension of arrSearch. pSRCHTEXT, pRANGETEXT and pSRCHTYPE
    ''' are read as initial values and also written back as results. pSRCHMASK is filled in by
    ''' ShowSearch.
    ''' </summary>
    Private Const pSRCHFIELDNAME As Integer = 0
    Private Const pSRCHTEXT As Integer = 1
    Private Const pRANGETEXT As Integer = 2
    Private Const pSRCHMASK As Integer = 3
    Private Const pSRCHTYPE As Integer = 4
    Private Const pSRCHFIELDTYPE As Integer = 5
    Private Const pSRCHSUMFIELD As Integer = 6

    Private Const pSRCHCMASK As Integer = 7
    Private Const pSRCHCMAXCHARS As Integer = 8
    Private Const pSRCHCMASK_CHAR_TABLE As Integer = 9
    Private Const pSRCHCUCASE As Integer = 10
    Private Const pSRCHSLABEL As Integer = 11
    Private Const pSRCHTABLENAME As Integer = 12
    Private Const pSRCHENCRYPT As Integer = 13
    Private Const pSRCHINCLTIME As Integer = 14
    Private Const pSRCHSORTSEARCH As Integer = 15
    Private Const pSRCHCHECKTYPE As Integer = 16

    Private Const pSRCHSOUNDEX As Integer = 17
    Private Const pSRCHSOUNDEXFIELDNAME As Integer = 18
    Private Const pSRCHCUSTOMFORMAT As Integer = 19
    Private Const pSRCHORDER As Integer = 20

    ''' <summary>
    ''' pSRCHCCOMBO holds "Y" for rows that use lookups instead of text boxes. Columns 24 to 28 hold
    ''' the controls ShowSearch creates for a row, and the arrSearch setter removes and disposes
    ''' them. pSRCHMAXCOLS equals 28, the highest column index used here.
    ''' </summary>
    Private Const pSRCHCOL_ID As Integer = 21
    Private Const pSRCHCCOMBO As Integer = 22
    Private Const pSRCHREFERENCE As Integer = 23
    Private Const pSRCHCONTROLSEARCH As Integer = 24
    Private Const pSRCHCONTROLRANGE As Integer = 25
    Private Const pSRCHCONTROLCOMBO As Integer = 26
    Private Const pSRCHLBLFIELD As Integer = 27
    Private Const pSRCHLBLTO As Integer = 28
    Private Const pSRCHMAXCOLS As Integer = 28

    ''' <summary>
    ''' The caller's definition array, indexed (row, column) with the column constants above.
    ''' Nothing means there are no fields, and each method that loops over the rows checks for that
    ''' first.
    ''' </summary>
    Private m_arrSearch As Object = Nothing

    ''' <summary>
    ''' Raised by cmdCancel_Click and by a cmdSearch_Click that passes validation. OK2Search is
    ''' False after a cancel and True after a search, so a handler can tell the two apart.
    ''' </summary>
    Public Event CommandExit(ByRef r_ctlSearch As ctlSearch)

    ''' <summary>
    ''' Set to True only by a cmdSearch_Click that passes ValidSearch. ShowSearch, cmdCancel_Click
    ''' and cmdClear_Click set it back to False.
    ''' </summary>
    Public OK2Search As Boolean
    Public bolInternet As Boolean
    Public MaxRows As Long
    ''' <summary>
    ''' Starts True in ShowSearch and is then set from EmptySearch after each search. It is True
    ''' when no row's stored text goes beyond its blank-mask text.
    ''' </summary>
    Public IsEmptySearch As Boolean
    Public HelpFile As String
    ''' <summary>
    ''' cmdHelp is shown only when this is greater than zero.
    ''' </summary>
    Public SearchContextID As Long
    ''' <summary>
    ''' True while ShowSearch builds and fills the controls. While it is set, the Change handlers do
    ''' not reset search types or show warnings for values loaded from the array.
    ''' </summary>
    Private lFrmLoading As Boolean
    ''' <summary>
    ''' True means rows are combined with OR, shown by optUnion. cmdSearch_Click reads it from
    ''' optUnion and forces it True whenever txtSearchAll has text.
    ''' </summary>
    Public SearchByOR As Boolean
    ''' <summary>
    ''' Set by cmdReset_Click before it clears and searches, and set back to False by ShowSearch.
    ''' This lets a caller tell a reset from an ordinary search.
    ''' </summary>
    Public ResetSearch As Boolean
    ''' <summary>
    ''' When True, ShowSearch hides Cancel, Reset and the max-rows box, and cmdSearch_Click builds
    ''' WhereClause itself before raising CommandExit.
    ''' </summary>
    Public SearchOnly As Boolean = False
    ''' <summary>
    ''' When True, rows start higher and split into two columns, and only each row's value box and
    ''' label stay visible.
    ''' </summary>
    Public SingleFieldSearch As Boolean = False
    ''' <summary>
    ''' Passed, with intDBType, TableNumber, MaxRows, WildChar and Flags, to SetupLookup for each
    ''' lookup row.
    ''' </summary>
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer

    Private Const pACCESS As Integer = 0
    Private Const pORACLE As Integer = 1
    Private Const pSQLSERVER As Integer = 2
    ''' <summary>
    ''' Passed unchanged to SetupLookup and GetWhereFromQuickSearch.
    ''' </summary>
    Public intDBType As Integer
    Public TableNumber As Long
    ''' <summary>
    ''' Wildcard text handed to SetupLookup and GetWhereFromQuickSearch.
    ''' </summary>
    Public WildChar As String = "%"
    Public Flags As String
    ''' <summary>
    ''' Filled only when SearchOnly is True, from GetWhereFromQuickSearch over the finished array.
    ''' Otherwise it keeps its previous value.
    ''' </summary>
    Public WhereClause As String = ""
    Public FromClause As String = ""

    ''' <summary>
    ''' Selects the first list entry whose ItemData equals v_intValue. If no entry matches,
    ''' ListIndex is left as it was, and callers fall back to entry 0 when nothing is selected. For
    ''' example, a date row offers no Start of Field entry. A stored L therefore finds no match in
    ''' ShowSearch, and the fallback picks Exact Match.
    ''' </summary>
    Private Sub AssignSearchCombo(ByRef r_cboCombo As VBP_Controls.ctlComboBox, ByVal v_intValue As Integer)
        Dim i As Integer

        For i = 0 To r_cboCombo.ListCount - 1
            If r_cboCombo.ItemData(i) = v_intValue Then
                r_cboCombo.ListIndex = i
                Exit For
            End If
        Next i

    End Sub

    ''' <summary>
    ''' The getter returns the array itself, so callers and this control read and change the same
    ''' rows. The setter first removes and disposes every label, value, range and search-type
    ''' control held in the current array, then stores the new array. Reassign the array, even the
    ''' same one, before calling ShowSearch again; otherwise the earlier controls stay on the panel
    ''' while their slots are overwritten.
    ''' </summary>
    Public Property arrSearch() As Object
        Get
            arrSearch = m_arrSearch
        End Get

        Set(value As Object)
            If Not IsNothing(arrSearch) Then
                For intLoop As Integer = 0 To UBound(arrSearch)
                    Me.Controls.Remove(arrSearch(intLoop, pSRCHLBLFIELD))
                    Me.Controls.Remove(arrSearch(intLoop, pSRCHCONTROLSEARCH))
                    Me.Controls.Remove(arrSearch(intLoop, pSRCHLBLTO))
                    Me.Controls.Remove(arrSearch(intLoop, pSRCHCONTROLRANGE))
                    Me.Controls.Remove(arrSearch(intLoop, pSRCHCONTROLCOMBO))
                    ' Controls.Remove only detaches the controls, so this separate pass releases
                    ' them. Slots of rows that never got controls hold nothing, fail the TypeOf
                    ' test and are skipped.
                    For Each intCol As Integer In New Integer() {pSRCHLBLFIELD, pSRCHCONTROLSEARCH, pSRCHLBLTO, pSRCHCONTROLRANGE, pSRCHCONTROLCOMBO}
                        If TypeOf arrSearch(intLoop, intCol) Is IDisposable Then CType(arrSearch(intLoop, intCol), IDisposable).Dispose()
                    Next intCol
                Next intLoop
            End If
            m_arrSearch = value
        End Set
    End Property

    ''' <summary>
    ''' Creates controls for each row whose pSRCHSORTSEARCH is "Y" and stores them in that row's
    ''' control columns. It loads the row's stored text, range and search type into them. It then
    ''' places the search-all box, buttons and max-rows box below the last row and sizes the panel
    ''' to fit. arrSearch must be set first, and for lookup rows so must the database objects and
    ''' TableNumber.
    ''' </summary>
    Public Sub ShowSearch()
        Dim cboSearchType As VBP_Controls.ctlComboBox
        Dim objContr1 As Object = Nothing
        Dim objContr2 As Object = Nothing
        Dim intLoop As Integer
        Dim intLoop2 As Integer
        Dim lngNextTop As Long
        Dim lngNextLeft As Long
        Dim lngTabIndex As Long
        Dim objNew As Object
        Dim objphantom As Object
        Dim lkpControl1 As VBP_Lookup.ctlLookup = Nothing
        Dim lkpControl2 As VBP_Lookup.ctlLookup = Nothing
        Dim intSortSearchCount As Integer = 0
        Dim txtControl1 As VBP_Controls.ctlTextBox
        Dim txtControl2 As VBP_Controls.ctlTextBox
        Dim lblSearchField As Label
        Dim lblSearchField2 As Label

        ' Each showing starts as a non-reset, unconfirmed, empty search. lFrmLoading stays True
        ' until the end so the Change handlers ignore the values loaded below.
        ResetSearch = False
        lFrmLoading = True
        OK2Search = False
        IsEmptySearch = True

        ' The first row's top is 4 in single-field mode and 28 otherwise, leaving room for the
        ' header labels. Value boxes start at x 108.
        lngNextTop = IIf(SingleFieldSearch, 4, 28)
        lngNextLeft = 108
        lngTabIndex = 0
        cmdHelp.Visible = (SearchContextID > 0)

        ' An array of Nothing leaves the panel without rows and its height unchanged.
        If Not IsNothing(arrSearch) Then
            ' Counts the searchable rows. The truncated result of Utility.Divz with 2 becomes the
            ' row sequence number at which single-field mode starts a second column.
            For intLoop = 0 To UBound(arrSearch)
                If arrSearch(intLoop, pSRCHSORTSEARCH) = "Y" Then
                    intSortSearchCount += 1
                End If
            Next intLoop
            intSortSearchCount = Math.Truncate(Utility.Divz(intSortSearchCount, 2, 0))

            ' intLoop2 numbers only the searchable rows from 0, while intLoop indexes every array
            ' row. Handlers receive intLoop through UniqueID so they address the right array row.
            intLoop2 = -1
            For intLoop = 0 To UBound(arrSearch)
                If arrSearch(intLoop, pSRCHSORTSEARCH) = "Y" Then
                    intLoop2 += 1
                    'Add Search Type Combo
                    cboSearchType = New VBP_Controls.ctlComboBox
                    cboSearchType.Style = VBP_Controls.ctlComboBox.StyleType.DropDownList
                    cboSearchType.HeaderText = "Code"
                    cboSearchType.ShowColumnHeader = False
                    AddHandler cboSearchType.Change, AddressOf cboSearchType_Change
                    ' UniqueID carries the array row index to cboSearchType_Change.
                    cboSearchType.UniqueID = intLoop
                    Me.Controls.Add(cboSearchType)
                    cboSearchType.Clear()
                    cboSearchType.Width = 105
                    cboSearchType.Height = 19

                    ' The control kind depends on the field type. "D" gets two date boxes without
                    ' time and "B" gets two three-entry lists. Rows with pSRCHCCOMBO "Y" get two
                    ' non-editable lookups, and all others get two text boxes.
                    Select Case arrSearch(intLoop, pSRCHFIELDTYPE)

                        Case "D"
                            'Add value and range searches
                            objContr1 = New VBP_Controls.ctlDateBox
                            CType(objContr1, VBP_Controls.ctlDateBox).HourFormat = VBP_Controls.ctlDateBox.HourFormatType.VBLongTime
                            CType(objContr1, VBP_Controls.ctlDateBox).UseAMPM = False
                            CType(objContr1, VBP_Controls.ctlDateBox).ShowDateDrop = True
                            CType(objContr1, VBP_Controls.ctlDateBox).ShowSpinner = True
                            CType(objContr1, VBP_Controls.ctlDateBox).ShowCentury = True
                            CType(objContr1, VBP_Controls.ctlDateBox).ShowTime = False
                            Me.Controls.Add(objContr1)

                            objContr2 = New VBP_Controls.ctlDateBox
                            CType(objContr2, VBP_Controls.ctlDateBox).HourFormat = VBP_Controls.ctlDateBox.HourFormatType.VBLongTime
                            CType(objContr2, VBP_Controls.ctlDateBox).UseAMPM = False
                            CType(objContr2, VBP_Controls.ctlDateBox).ShowDateDrop = True
                            CType(objContr2, VBP_Controls.ctlDateBox).ShowSpinner = True
                            CType(objContr2, VBP_Controls.ctlDateBox).ShowCentury = True
                            CType(objContr2, VBP_Controls.ctlDateBox).ShowTime = False
                            Me.Controls.Add(objContr2)

                        Case "B"
                            'Add value and range searches
                            objContr1 = New ComboBox
                            CType(objContr1, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList
                            Me.Controls.Add(objContr1)
                            ' Entry order matters. Index 1 stands for Y and index 2 for N, both
                            ' when loading in ShowSearch and when saving in cmdSearch_Click, and
                            ' index 0 means no filter.
                            CType(objContr1, ComboBox).Items.Add("None")
                            CType(objContr1, ComboBox).Items.Add("Checked")
                            CType(objContr1, ComboBox).Items.Add("UnChecked")

                            objContr2 = New ComboBox
                            CType(objContr2, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList
                            Me.Controls.Add(objContr2)
                            CType(objContr2, ComboBox).Items.Add("None")
                            CType(objContr2, ComboBox).Items.Add("Checked")
                            CType(objContr2, ComboBox).Items.Add("UnChecked")

                        Case Else
                            If arrSearch(intLoop, pSRCHCCOMBO) = "Y" Then
                                'Add lookup control
                                lkpControl1 = New VBP_Lookup.ctlLookup
                                lkpControl1.AllowEdit = False

                                ' Both lookups are set up identically from the row's column id and
                                ' field type (column 5 is pSRCHFIELDTYPE). Only the range lookup
                                ' also gets a Change handler, which enforces the range rule.
                                SetupLookup(objRefCommonDB, objSWCommonDB, intDBType, lkpControl1, TableNumber,
                                            arrSearch(intLoop, pSRCHCOL_ID), arrSearch(intLoop, 5),
                                            MaxRows, WildChar, Flags, False, 0)

                                AddHandler lkpControl1.KeyPress, AddressOf lkpSearch_KeyPress
                                lkpControl1.UniqueID = intLoop
                                Me.Controls.Add(lkpControl1)

                                lkpControl2 = New VBP_Lookup.ctlLookup
                                lkpControl2.AllowEdit = False

                                SetupLookup(objRefCommonDB, objSWCommonDB, intDBType, lkpControl2, TableNumber,
                                            arrSearch(intLoop, pSRCHCOL_ID), arrSearch(intLoop, 5),
                                            MaxRows, WildChar, Flags, False, 0)

                                AddHandler lkpControl2.KeyPress, AddressOf lkpRange_KeyPress
                                AddHandler lkpControl2.Change, AddressOf lkpRange_Change
                                lkpControl2.UniqueID = intLoop
                                Me.Controls.Add(lkpControl2)

                                objContr1 = lkpControl1
                                objContr2 = lkpControl2
                            Else
                                'Add textbox
                                txtControl1 = New VBP_Controls.ctlTextBox
                                AddHandler txtControl1.KeyPress, AddressOf txtSearch_KeyPress
                                ' Rows flagged in pSRCHCUCASE also get upper-case CaseStyle on the
                                ' text box itself.
                                If arrSearch(intLoop, pSRCHCUCASE) = "Y" Then txtControl1.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.UpperCase
                                txtControl1.UniqueID = intLoop
                                Me.Controls.Add(txtControl1)

                                txtControl2 = New VBP_Controls.ctlTextBox
                                AddHandler txtControl2.KeyPress, AddressOf txtRange_KeyPress
                                If arrSearch(intLoop, pSRCHCUCASE) = "Y" Then txtControl2.CaseStyle = VBP_Controls.ctlTextBox.CaseStyleType.UpperCase
                                AddHandler txtControl2.Change, AddressOf txtRange_Change
                                txtControl2.UniqueID = intLoop
                                Me.Controls.Add(txtControl2)

                                objContr1 = txtControl1
                                objContr2 = txtControl2
                            End If
                    End Select

                    ' Storing the controls in the row lets the handlers, ValidSearch,
                    ' cmdClear_Click, cmdSearch_Click and the arrSearch setter reach them by row
                    ' index.
                    arrSearch(intLoop, pSRCHCONTROLCOMBO) = cboSearchType
                    arrSearch(intLoop, pSRCHCONTROLSEARCH) = objContr1
                    arrSearch(intLoop, pSRCHCONTROLRANGE) = objContr2

                    ' Each row takes three consecutive tab indexes: value box, range box, then the
                    ' search-type list set further down. Row 0 therefore uses 0 to 2, and row 1
                    ' uses 3 to 5.
                    objContr1.TabIndex = lngTabIndex
                    lngTabIndex = lngTabIndex + 1
                    objContr2.TabIndex = lngTabIndex
                    lngTabIndex = lngTabIndex + 1

                    objNew = objContr1
                    ' SetBounds fixes width 141 and height 21. The value box is repositioned just
                    ' below, while the range box stays at x 284.
                    objNew.SetBounds(lngNextLeft, objNew.Top, 141, 21)

                    objphantom = objContr2
                    objphantom.SetBounds(284, objContr2.Top, 141, 21)

                    ' Rows after the first move down by the value control's height plus 4. If the
                    ' control keeps its 21-pixel height, rows sit at tops 28, 53, 78 and so on.
                    If intLoop2 > 0 Then
                        lngNextTop = lngNextTop + objContr1.Height + 4
                    End If
                    ' In single-field mode, the row whose sequence number equals
                    ' intSortSearchCount restarts at top 4 in a second column at x 375. Later rows
                    ' continue downward from there.
                    If SingleFieldSearch And intLoop2 = intSortSearchCount Then
                        lngNextTop = 4
                        lngNextLeft = 375
                    End If
                    objContr1.Top = lngNextTop
                    objContr1.left = lngNextLeft
                    objContr2.Top = lngNextTop

                    lblSearchField = New System.Windows.Forms.Label
                    Me.Controls.Add(lblSearchField)
                    lblSearchField2 = New System.Windows.Forms.Label
                    Me.Controls.Add(lblSearchField2)
                    cboSearchType.TabIndex = lngTabIndex
                    lngTabIndex = lngTabIndex + 1
                    lblSearchField.AutoSize = True
                    lblSearchField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
                    lblSearchField.Text = arrSearch(intLoop, pSRCHSLABEL)
                    lblSearchField.Top = (objContr1.Top + 2)
                    ' Text is set before Left is computed, so the AutoSize width is known and the
                    ' label ends 5 pixels left of the value control.
                    lblSearchField.Left = (objContr1.Left - lblSearchField.Width) - 5
                    lblSearchField.Visible = True

                    lblSearchField2.AutoSize = True
                    lblSearchField2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
                    lblSearchField2.Text = "-to-"
                    lblSearchField2.Top = (objContr2.Top + 2)
                    lblSearchField2.Left = (objContr2.Left - lblSearchField2.Width) - 7
                    ' The -to- label, like the range box further down, is hidden for "B" and "M"
                    ' rows, so those rows show a single value.
                    lblSearchField2.Visible = ((arrSearch(intLoop, pSRCHFIELDTYPE) <> "B") And (arrSearch(intLoop, pSRCHFIELDTYPE) <> "M"))
                    arrSearch(intLoop, pSRCHLBLFIELD) = lblSearchField
                    arrSearch(intLoop, pSRCHLBLTO) = lblSearchField2

                    ' "B" rows show no search-type list and keep whatever AssignSearchCombo
                    ' selects below.
                    cboSearchType.Visible = (arrSearch(intLoop, pSRCHFIELDTYPE) <> "B")

                    ' List entries depend on the field. Exact Match is added unless the type is
                    ' "M". Start of Field and Any Part of Field are added only for types other
                    ' than "D", "N" and "S" with no mask. Soundex appears only when the row allows
                    ' it, and Empty always. ItemData holds the code, not the position, so codes
                    ' are looked up rather than used as indexes.
                    If arrSearch(intLoop, pSRCHFIELDTYPE) <> "M" Then
                        cboSearchType.AddItem("Exact Match")
                        cboSearchType.ItemData(cboSearchType.NewIndex) = 0
                    End If

                    If Not (arrSearch(intLoop, pSRCHFIELDTYPE) = "D" Or arrSearch(intLoop, pSRCHFIELDTYPE) = "N" Or arrSearch(intLoop, pSRCHFIELDTYPE) = "S" Or (Len(Trim(arrSearch(intLoop, pSRCHCMASK))) > 0)) Then
                        cboSearchType.AddItem("Start of Field")
                        cboSearchType.ItemData(cboSearchType.NewIndex) = 1
                        cboSearchType.AddItem("Any Part of Field")
                        cboSearchType.ItemData(cboSearchType.NewIndex) = 4
                    End If

                    If arrSearch(intLoop, pSRCHSOUNDEX) = "Y" Then
                        cboSearchType.AddItem("Soundex")
                        cboSearchType.ItemData(cboSearchType.NewIndex) = 2
                    End If

                    cboSearchType.AddItem("Empty")
                    cboSearchType.ItemData(cboSearchType.NewIndex) = 3

                    ' The list sits 11 pixels right of the range box, at x 436 (284 plus 141 plus
                    ' 11).
                    cboSearchType.ValueCol = 0
                    cboSearchType.Top = objContr2.Top
                    cboSearchType.Left = (objContr2.Left + objContr2.Width) + 11

                    objContr1.Visible = True
                    objContr2.Visible = ((arrSearch(intLoop, pSRCHFIELDTYPE) <> "B") And (arrSearch(intLoop, pSRCHFIELDTYPE) <> "M"))
                    ' Stored values are loaded as follows. Date boxes are set only when the stored
                    ' date is not empty. "B" lists map Y to Checked, N to UnChecked and anything
                    ' else to None.
                    Select Case arrSearch(intLoop, pSRCHFIELDTYPE)
                        Case "D"
                            If Not IsEmptyDate(arrSearch(intLoop, pSRCHTEXT)) Then
                                objContr1.Value = CDate(arrSearch(intLoop, pSRCHTEXT))
                            End If
                            If Not IsEmptyDate(arrSearch(intLoop, pRANGETEXT)) Then
                                objContr2.Value = CDate(arrSearch(intLoop, pRANGETEXT))
                            End If
                        Case "B"
                            objContr1.SelectedIndex = 0
                            If arrSearch(intLoop, pSRCHTEXT) = "Y" Then
                                objContr1.SelectedIndex = 1
                            ElseIf arrSearch(intLoop, pSRCHTEXT) = "N" Then
                                objContr1.SelectedIndex = 2
                            End If

                            objContr2.SelectedIndex = 0
                            If arrSearch(intLoop, pRANGETEXT) = "Y" Then
                                objContr2.SelectedIndex = 1
                            ElseIf arrSearch(intLoop, pRANGETEXT) = "N" Then
                                objContr2.SelectedIndex = 2
                            End If
                        Case Else
                            If arrSearch(intLoop, pSRCHCCOMBO) <> "Y" Then
                                ' For text rows, any earlier mask is cleared first. The row's mask
                                ' is then reapplied with its MaxCharacters, and with the character
                                ' table only when the mask is "?".
                                objContr1.Mask = ""
                                objContr1.CharacterTable = ""
                                objContr1.Text = ""
                                objContr2.Mask = ""
                                objContr2.Text = ""
                                objContr2.CharacterTable = ""
                                If Len(Trim(arrSearch(intLoop, pSRCHCMASK))) > 0 Then
                                    objContr1.Mask = arrSearch(intLoop, pSRCHCMASK)
                                    objContr2.Mask = arrSearch(intLoop, pSRCHCMASK)
                                    objContr1.MaxCharacters = arrSearch(intLoop, pSRCHCMAXCHARS)
                                    objContr2.MaxCharacters = arrSearch(intLoop, pSRCHCMAXCHARS)
                                    If Trim(arrSearch(intLoop, pSRCHCMASK)) = "?" Then
                                        objContr1.CharacterTable = arrSearch(intLoop, pSRCHCMASK_CHAR_TABLE)
                                        objContr2.CharacterTable = arrSearch(intLoop, pSRCHCMASK_CHAR_TABLE)
                                    End If
                                End If

                                ' Recorded before the stored text is loaded, so pSRCHMASK holds
                                ' what a blank box with this mask shows. EmptySearch and
                                ' cboSearchType_Change treat text equal to it as unfilled.
                                arrSearch(intLoop, pSRCHMASK) = objContr1.Text
                                objContr1.Text = arrSearch(intLoop, pSRCHTEXT)
                                objContr2.Text = arrSearch(intLoop, pRANGETEXT)
                            Else
                                lkpControl1.Value(False) = arrSearch(intLoop, pSRCHTEXT)
                                lkpControl2.Value(False) = arrSearch(intLoop, pRANGETEXT)
                            End If
                    End Select

                    ' Tag also records the array row index on the value and range controls.
                    objContr1.Tag = intLoop
                    objContr2.Tag = intLoop

                    ' Selects the stored search type. A letter with no matching entry leaves the
                    ' new list unselected, and the next step then falls back to entry 0.
                    Select Case arrSearch(intLoop, pSRCHTYPE)
                        Case "L"
                            AssignSearchCombo(cboSearchType, pLIKE)
                        Case "S"
                            AssignSearchCombo(cboSearchType, pSOUNDEX)
                        Case "N"
                            AssignSearchCombo(cboSearchType, pEMPTY)
                        Case "A"
                            AssignSearchCombo(cboSearchType, pALL)
                        Case Else
                            AssignSearchCombo(cboSearchType, pEXACT)
                    End Select

                    If CType(arrSearch(intLoop, pSRCHCONTROLCOMBO), VBP_Controls.ctlComboBox).ListIndex = -1 Then
                        CType(arrSearch(intLoop, pSRCHCONTROLCOMBO), VBP_Controls.ctlComboBox).ListIndex = 0
                    End If

                    ' Single-field mode keeps only the value box and its label for each row, and
                    ' hides the Clear button and header labels.
                    If SingleFieldSearch Then
                        cmdClear.Visible = False
                        lblExactSearch.Visible = False
                        lblRange.Visible = False
                        lblTypeOfSearch.Visible = False
                        arrSearch(intLoop, pSRCHCONTROLRANGE).Visible = False
                        arrSearch(intLoop, pSRCHCONTROLCOMBO).Visible = False
                        arrSearch(intLoop, pSRCHLBLTO).Visible = False
                    End If
                End If
            Next intLoop

            ' The search-all row goes 10 pixels (the value of pSRCHCUCASE) below the last value
            ' box. objContr1 is Nothing only when no row was searchable, and lngNextTop is used
            ' then.
            lblSearchAll.Top = If(objContr1 Is Nothing, lngNextTop, objContr1.Top + objContr1.Height + pSRCHCUCASE)
            txtSearchAll.Top = lblSearchAll.Top
            ' With n = intLoop2 + 1 searchable rows, txtSearchAll gets tab index 4n and the
            ' buttons and max-rows box follow it. Two rows, for example, give 8 to 12, after the
            ' rows' own 0 to 5.
            txtSearchAll.TabIndex = (intLoop2 + 1) * 4
            cmdSearch.Top = txtSearchAll.Top + txtSearchAll.Height + pSRCHCUCASE
            cmdSearch.TabIndex = (intLoop2 + 1) * 4 + 1
            cmdCancel.Top = txtSearchAll.Top + txtSearchAll.Height + pSRCHCUCASE
            cmdCancel.TabIndex = (intLoop2 + 1) * 4 + 2
            cmdReset.Top = txtSearchAll.Top + txtSearchAll.Height + pSRCHCUCASE
            cmdReset.TabIndex = (intLoop2 + 1) * 4 + 3
            ' The AND/OR option frame sits 9 pixels above the buttons, and its bottom edge becomes
            ' the panel's height.
            picSearchType.Top = cmdSearch.Top - 9
            optInterSection.Checked = Not SearchByOR
            optUnion.Checked = SearchByOR
            lblMaxRows.Top = cmdSearch.Top + 8
            txtMaxRows.Top = cmdSearch.Top + 4
            txtMaxRows.TabIndex = (intLoop2 + 1) * 4 + 4
            ' Shows the current row limit, which cmdSearch_Click reads back into MaxRows.
            txtMaxRows.Text = MaxRows
            If SearchOnly Then
                cmdCancel.Visible = False
                cmdReset.Visible = False
                lblMaxRows.Visible = False
                txtMaxRows.Visible = False
            End If

            Me.Height = picSearchType.Top + picSearchType.Height
        End If

        lFrmLoading = False
    End Sub

    ''' <summary>
    ''' Keeps a range from being used with Start of Field (code 1). Once loading is over and the
    ''' range lookup holds a non-blank value, a row set to Start of Field is switched back to Exact
    ''' Match and a warning is shown. UniqueID is the array row index set in ShowSearch.
    ''' </summary>
    Private Sub lkpRange_Change(UniqueID As Object)
        Dim cboSearchType As VBP_Controls.ctlComboBox

        cboSearchType = arrSearch(UniqueID, pSRCHCONTROLCOMBO)

        If Trim(CType(arrSearch(UniqueID, pSRCHCONTROLRANGE), VBP_Lookup.ctlLookup).Value(False)) <> "" Then
            ' The ListIndex test comes first so ItemData is never read with no selection.
            If Not lFrmLoading AndAlso cboSearchType.ListIndex >= 0 Then
                If cboSearchType.ItemData(cboSearchType.ListIndex) = 1 Then
                    AssignSearchCombo(cboSearchType, pEXACT)
                    MsgBox("Like Search Not Allowed With a Range!!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Search Error")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Upper-cases typed letters for rows flagged in pSRCHCUCASE. ASCII a to z (97 to 122) minus 32
    ''' gives A to Z, so 'b' (98) becomes 'B' (66). KeyAscii is ByRef, so the lookup receives the
    ''' new code.
    ''' </summary>
    Private Sub lkpRange_KeyPress(UniqueID As Object, ByRef KeyAscii As Integer)
        If KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then
            If arrSearch(UniqueID, pSRCHCUCASE) = "Y" Then
                KeyAscii = KeyAscii - 32
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same upper-casing as lkpRange_KeyPress, applied to the value lookup.
    ''' </summary>
    Private Sub lkpSearch_KeyPress(UniqueID As Object, ByRef KeyAscii As Integer)
        If KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then
            If arrSearch(UniqueID, pSRCHCUCASE) = "Y" Then
                KeyAscii = KeyAscii - 32
            End If
        End If
    End Sub

    ''' <summary>
    ''' Text-box version of lkpRange_Change. A non-blank range text forces a Start of Field row back
    ''' to Exact Match with a warning, except while ShowSearch is loading.
    ''' </summary>
    Private Sub txtRange_Change(UniqueID As Object)
        Dim cboSearchType As VBP_Controls.ctlComboBox

        cboSearchType = arrSearch(UniqueID, pSRCHCONTROLCOMBO)

        If Trim(arrSearch(UniqueID, pSRCHCONTROLRANGE).Text) <> "" Then
            If Not lFrmLoading AndAlso cboSearchType.ListIndex >= 0 Then
                If cboSearchType.ItemData(cboSearchType.ListIndex) = 1 Then
                    AssignSearchCombo(cboSearchType, pEXACT)
                    MsgBox("Like Search Not Allowed With a Range!!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Search Error")
                End If
            End If
        End If
    End Sub

    Private Sub txtRange_KeyPress(UniqueID As Object, KeyAscii As Integer)
        If KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then
            If arrSearch(UniqueID, pSRCHCUCASE) = "Y" Then
                KeyAscii = KeyAscii - 32
            End If
        End If
    End Sub

    Private Sub txtSearch_KeyPress(UniqueID As Object, ByVal KeyAscii As Integer)
        If KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then
            If arrSearch(UniqueID, pSRCHCUCASE) = "Y" Then
                KeyAscii = KeyAscii - 32
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True unless some row's stored search text is non-blank and differs from its
    ''' blank-mask text in pSRCHMASK. It reads the array, not the controls, so it gives a meaningful
    ''' answer only after cmdSearch_Click copies values back. Range text is not considered, and an
    ''' array of Nothing counts as empty.
    ''' </summary>
    Private Function EmptySearch() As Boolean
        Dim intLoop As Integer

        EmptySearch = True
        If IsNothing(arrSearch) Then Exit Function
        For intLoop = 0 To UBound(arrSearch)
            If Trim(arrSearch(intLoop, pSRCHTEXT)) <> Trim(arrSearch(intLoop, pSRCHMASK)) And Trim(arrSearch(intLoop, pSRCHTEXT)) <> "" Then
                EmptySearch = False
                Exit For
            End If
        Next intLoop
    End Function

    ''' <summary>
    ''' Checks the searchable rows in order and stops at the first problem. It then shows a message,
    ''' focuses that row's value control and returns False. A range without a start value fails for
    ''' rows other than "D" and "B", and non-numeric text fails for "N", "S" and "A" rows. It
    ''' returns True when every row passes or the array is Nothing.
    ''' </summary>
    Private Function ValidSearch() As Boolean
        Dim strSearch As String = ""
        Dim strSearch2 As String = ""
        Dim intLoop As Integer

        ValidSearch = False

        If Not IsNothing(arrSearch) Then

            For intLoop = 0 To UBound(arrSearch)
                If arrSearch(intLoop, pSRCHSORTSEARCH) = "Y" Then
                    If arrSearch(intLoop, pSRCHFIELDTYPE) <> "D" And arrSearch(intLoop, pSRCHFIELDTYPE) <> "B" Then
                        If arrSearch(intLoop, pSRCHCCOMBO) <> "Y" Then
                            ' Text rows are read from Text and lookup rows from Value; both go
                            ' through SU and Trim before the checks.
                            strSearch = Trim(SU(arrSearch(intLoop, pSRCHCONTROLSEARCH).Text))
                            strSearch2 = Trim(SU(arrSearch(intLoop, pSRCHCONTROLRANGE).Text))
                        Else
                            strSearch = Trim(SU(arrSearch(intLoop, pSRCHCONTROLSEARCH).Value))
                            strSearch2 = Trim(SU(arrSearch(intLoop, pSRCHCONTROLRANGE).Value))
                        End If
                        If strSearch2 <> "" And strSearch = "" Then
                            MsgBox("Invalid Range!!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Validation Error")
                            If arrSearch(intLoop, pSRCHCCOMBO) <> "Y" Then
                                arrSearch(intLoop, pSRCHCONTROLSEARCH).Focus()
                            Else
                                arrSearch(intLoop, pSRCHCONTROLSEARCH).Focus()
                            End If
                            Exit Function
                        End If
                    End If

                    Select Case arrSearch(intLoop, pSRCHFIELDTYPE)
                        Case "N", "S", "A"
                            If strSearch <> "" And Not IsNumeric(strSearch) Then
                                MsgBox("Invalid Number!!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Validation Error")
                                If arrSearch(intLoop, pSRCHCCOMBO) <> "Y" Then
                                    arrSearch(intLoop, pSRCHCONTROLSEARCH).Focus()
                                Else
                                    arrSearch(intLoop, pSRCHCONTROLSEARCH).Focus()
                                End If
                                Exit Function
                            ElseIf strSearch2 <> "" And Not IsNumeric(strSearch2) Then
                                MsgBox("Invalid Number!!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Validation Error")
                                If arrSearch(intLoop, pSRCHCCOMBO) <> "Y" Then
                                    arrSearch(intLoop, pSRCHCONTROLSEARCH).Focus()
                                Else
                                    arrSearch(intLoop, pSRCHCONTROLSEARCH).Focus()
                                End If
                                Exit Function
                            End If
                    End Select
                End If
            Next intLoop

        End If
        ValidSearch = True
    End Function

    ''' <summary>
    ''' Applies the range rule when the user picks a search type, for text-box rows other than "D"
    ''' and "M". If Start of Field (code 1) is chosen while the range box holds text that is neither
    ''' blank nor the blank mask text, the list reverts to Exact Match with a warning. The TypeOf
    ''' test excludes lookup rows, whose rule lives in lkpRange_Change.
    ''' </summary>
    Private Sub cboSearchType_Change(UniqueID As Object)
        Static bolBusy As Boolean
        Dim cboSearchType As VBP_Controls.ctlComboBox
        Dim txtRange As VBP_Controls.ctlTextBox

        If arrSearch(UniqueID, pSRCHFIELDTYPE) <> "D" And arrSearch(UniqueID, pSRCHFIELDTYPE) <> "M" And arrSearch(UniqueID, pSRCHSORTSEARCH) = "Y" And TypeOf arrSearch(UniqueID, pSRCHCONTROLRANGE) Is VBP_Controls.ctlTextBox Then
            cboSearchType = arrSearch(UniqueID, pSRCHCONTROLCOMBO)
            txtRange = arrSearch(UniqueID, pSRCHCONTROLRANGE)

            If Not lFrmLoading AndAlso Not bolBusy AndAlso cboSearchType.ListIndex >= 0 AndAlso cboSearchType.ItemData(cboSearchType.ListIndex) = 1 AndAlso (txtRange.Text <> arrSearch(UniqueID, pSRCHMASK) And Trim(txtRange.Text) <> "") Then
                AssignSearchCombo(cboSearchType, pEXACT)
                If Not bolBusy Then
                    MsgBox("Like Search Not Allowed With a Range!!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Search Error")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancels without writing to arrSearch. OK2Search is False when CommandExit is raised.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        OK2Search = False

        Dim objArgs As New System.EventArgs
        RaiseEvent CommandExit(Me)

    End Sub

    ''' <summary>
    ''' Resets each searchable row's controls to blank and reselects the search type stored in
    ''' pSRCHTYPE. Blank means the default Date for date boxes, None for "B" lists, blank mask text
    ''' for text boxes and empty lookups. It then clears search-all, switches back to AND and
    ''' focuses the first row's value box. The array's text columns keep their values until
    ''' cmdSearch_Click copies the cleared controls back.
    ''' </summary>
    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        Dim intLoop As Integer
        Dim intCtrls As Integer
        Dim dteEmpty As Date
        Dim objFirst As Object = Nothing

        OK2Search = False

        If Not IsNothing(arrSearch) Then

            intCtrls = -1
            For intLoop = 0 To UBound(arrSearch)
                If arrSearch(intLoop, pSRCHSORTSEARCH) = "Y" Then
                    intCtrls = intCtrls + 1
                    ' Remembers the first searchable row's value control for the final focus.
                    If intCtrls = 0 Then objFirst = arrSearch(intLoop, pSRCHCONTROLSEARCH)
                    Select Case arrSearch(intLoop, pSRCHFIELDTYPE)
                        Case "D"
                            arrSearch(intLoop, pSRCHCONTROLSEARCH).Value = dteEmpty
                            arrSearch(intLoop, pSRCHCONTROLRANGE).Value = dteEmpty
                        Case "B"
                            arrSearch(intLoop, pSRCHCONTROLSEARCH).SelectedIndex = 0
                            arrSearch(intLoop, pSRCHCONTROLRANGE).SelectedIndex = 0
                        Case Else
                            If arrSearch(intLoop, pSRCHCCOMBO) <> "Y" Then
                                arrSearch(intLoop, pSRCHCONTROLSEARCH).Mask = ""
                                arrSearch(intLoop, pSRCHCONTROLSEARCH).Text = ""
                                arrSearch(intLoop, pSRCHCONTROLRANGE).Mask = ""
                                arrSearch(intLoop, pSRCHCONTROLRANGE).Text = ""

                                ' The mask is reapplied after the text is blanked. Unlike
                                ' ShowSearch, MaxCharacters is set here even when the row has no
                                ' mask.
                                If Trim(arrSearch(intLoop, pSRCHCMASK)) <> "" Then
                                    arrSearch(intLoop, pSRCHCONTROLSEARCH).Mask = arrSearch(intLoop, pSRCHCMASK)
                                    arrSearch(intLoop, pSRCHCONTROLRANGE).Mask = arrSearch(intLoop, pSRCHCMASK)
                                End If

                                arrSearch(intLoop, pSRCHCONTROLSEARCH).MaxCharacters = arrSearch(intLoop, pSRCHCMAXCHARS)
                                arrSearch(intLoop, pSRCHCONTROLRANGE).MaxCharacters = arrSearch(intLoop, pSRCHCMAXCHARS)
                            Else
                                arrSearch(intLoop, pSRCHCONTROLSEARCH).Value = ""
                                arrSearch(intLoop, pSRCHCONTROLRANGE).Value = ""
                            End If
                    End Select
                    Select Case arrSearch(intLoop, pSRCHTYPE)
                        Case "L"
                            AssignSearchCombo(arrSearch(intLoop, pSRCHCONTROLCOMBO), pLIKE)
                        Case "S"
                            AssignSearchCombo(arrSearch(intLoop, pSRCHCONTROLCOMBO), pSOUNDEX)
                        Case "N"
                            AssignSearchCombo(arrSearch(intLoop, pSRCHCONTROLCOMBO), pEMPTY)
                        Case "A"
                            AssignSearchCombo(arrSearch(intLoop, pSRCHCONTROLCOMBO), pALL)
                        Case Else
                            AssignSearchCombo(arrSearch(intLoop, pSRCHCONTROLCOMBO), pEXACT)
                    End Select

                    ' A stored type with no matching entry keeps the previous selection, and only
                    ' a list with nothing selected falls back to entry 0.
                    If arrSearch(intLoop, pSRCHCONTROLCOMBO).ListIndex = -1 Then
                        arrSearch(intLoop, pSRCHCONTROLCOMBO).ListIndex = 0
                    End If
                End If

            Next intLoop

        End If

        txtSearchAll.Text = ""
        SearchByOR = False
        optInterSection.Checked = True

        If Not IsNothing(objFirst) Then objFirst.Focus()
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click

    End Sub

    ''' <summary>
    ''' Marks ResetSearch, clears the controls, then runs a search over the cleared values, so any
    ''' CommandExit reaches the caller with ResetSearch True.
    ''' </summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click

        ResetSearch = True
        cmdClear_Click(sender, e)
        cmdSearch_Click(sender, e)

    End Sub

    ''' <summary>
    ''' After ValidSearch passes, copies each searchable row's controls into pSRCHTEXT and
    ''' pRANGETEXT and turns its list selection into a pSRCHTYPE letter. It then applies any
    ''' search-all text, sets IsEmptySearch and MaxRows, builds WhereClause when SearchOnly, and
    ''' raises CommandExit. Nothing is written if validation fails.
    ''' </summary>
    Private Sub cmdSearch_Click(sender As Object, e As EventArgs) Handles cmdSearch.Click
        Dim intLoop As Integer
        Dim intCtrls As Integer
        Dim uniMax As Integer
        Dim dblValue As Double
        Dim objSearchType As Object
        Dim objFieldType As Object

        If ValidSearch() Then
            OK2Search = True

            If Not IsNothing(arrSearch) Then
                SearchByOR = optUnion.Checked
                uniMax = UBound(arrSearch)
                intCtrls = -1
                For intLoop = 0 To uniMax
                    If arrSearch(intLoop, pSRCHSORTSEARCH) = "Y" Then
                        intCtrls = intCtrls + 1
                        Select Case arrSearch(intLoop, pSRCHFIELDTYPE)
                            Case "D"
                                ' Dates are stored as yyyy-MM-dd text, whatever display format the
                                ' date box uses.
                                arrSearch(intLoop, pSRCHTEXT) = CStr(Format(arrSearch(intLoop, pSRCHCONTROLSEARCH).Value, "yyyy-MM-dd"))
                                arrSearch(intLoop, pRANGETEXT) = CStr(Format(arrSearch(intLoop, pSRCHCONTROLRANGE).Value, "yyyy-MM-dd"))
                            Case "B"
                                arrSearch(intLoop, pSRCHTEXT) = ""
                                ' For "B" rows, None stores empty text, Checked stores Y and
                                ' UnChecked stores N.
                                If arrSearch(intLoop, pSRCHCONTROLSEARCH).SelectedIndex > 0 Then
                                    arrSearch(intLoop, pSRCHTEXT) = IIf(arrSearch(intLoop, pSRCHCONTROLSEARCH).SelectedIndex = 1, "Y", "N")
                                End If

                                arrSearch(intLoop, pRANGETEXT) = ""
                                If arrSearch(intLoop, pSRCHCONTROLRANGE).SelectedIndex > 0 Then
                                    arrSearch(intLoop, pRANGETEXT) = IIf(arrSearch(intLoop, pSRCHCONTROLRANGE).SelectedIndex = 1, "Y", "N")
                                End If
                            Case "N"
                                'The search text and range text gets nothing
                                arrSearch(intLoop, pSRCHTEXT) = ""
                                arrSearch(intLoop, pRANGETEXT) = ""
                                ' "N" rows keep a value only when NC gives a non-zero result. Text
                                ' boxes store that number, while lookups store their own text.
                                ' When NC returns 0, the column stays empty.
                                If arrSearch(intLoop, pSRCHCCOMBO) <> "Y" Then
                                    dblValue = NC(arrSearch(intLoop, pSRCHCONTROLSEARCH).Text)
                                    If dblValue <> 0 Then
                                        arrSearch(intLoop, pSRCHTEXT) = dblValue
                                    End If
                                    dblValue = NC(arrSearch(intLoop, pSRCHCONTROLRANGE).Text)
                                    If dblValue <> 0 Then
                                        arrSearch(intLoop, pRANGETEXT) = dblValue
                                    End If
                                Else
                                    If NC(arrSearch(intLoop, pSRCHCONTROLSEARCH).Text) <> 0 Then
                                        arrSearch(intLoop, pSRCHTEXT) = arrSearch(intLoop, pSRCHCONTROLSEARCH).Text
                                    End If
                                    If NC(arrSearch(intLoop, pSRCHCONTROLRANGE).Text) <> 0 Then
                                        arrSearch(intLoop, pRANGETEXT) = arrSearch(intLoop, pSRCHCONTROLRANGE).Text
                                    End If
                                End If
                            Case Else
                                If arrSearch(intLoop, pSRCHCCOMBO) <> "Y" Then
                                    arrSearch(intLoop, pSRCHTEXT) = arrSearch(intLoop, pSRCHCONTROLSEARCH).Text
                                    arrSearch(intLoop, pRANGETEXT) = arrSearch(intLoop, pSRCHCONTROLRANGE).Text
                                Else
                                    arrSearch(intLoop, pSRCHTEXT) = arrSearch(intLoop, pSRCHCONTROLSEARCH).Text
                                    arrSearch(intLoop, pRANGETEXT) = arrSearch(intLoop, pSRCHCONTROLRANGE).Text
                                End If
                                ' Square brackets are removed from the search text, though not
                                ' from the range text, before it is stored.
                                arrSearch(intLoop, pSRCHTEXT) = Replace(arrSearch(intLoop, pSRCHTEXT), "[", "")
                                arrSearch(intLoop, pSRCHTEXT) = Replace(arrSearch(intLoop, pSRCHTEXT), "]", "")
                        End Select

                        ' The selected entry's ItemData is the code. 1 becomes L, 0 E, 2 S, 3 N
                        ' and 4 A, the reverse of the mapping used in ShowSearch.
                        objSearchType = arrSearch(intLoop, pSRCHCONTROLCOMBO).ItemData(arrSearch(intLoop, pSRCHCONTROLCOMBO).ListIndex)

                        Select Case objSearchType
                            Case 1
                                arrSearch(intLoop, pSRCHTYPE) = "L"
                            Case 0
                                arrSearch(intLoop, pSRCHTYPE) = "E"
                            Case 2
                                arrSearch(intLoop, pSRCHTYPE) = "S"
                            Case 3
                                arrSearch(intLoop, pSRCHTYPE) = "N"
                            Case 4
                                arrSearch(intLoop, pSRCHTYPE) = "A"
                        End Select
                    End If
                Next intLoop

                ' Search-all text forces OR and overrides each searchable row whose type fits it.
                ' A date sets date rows to an exact match, and a number sets "N" and "S" rows to
                ' exact. Text that is neither sets the other rows to Any Part of Field with
                ' brackets removed. For example, abc fills only the text rows; date and number
                ' rows keep what the first loop stored.
                If Len(Trim(txtSearchAll.Text)) > 0 Then
                    SearchByOR = True
                    For intLoop = 0 To uniMax
                        If arrSearch(intLoop, pSRCHSORTSEARCH) = "Y" Then
                            intCtrls = intCtrls + 1
                            objFieldType = arrSearch(intLoop, pSRCHFIELDTYPE)
                            Select Case objFieldType
                                Case "D"
                                    If IsDate(txtSearchAll.Text) Then
                                        arrSearch(intLoop, pSRCHTEXT) = CStr(Format(CDate(txtSearchAll.Text), "yyyy-MM-dd"))
                                        arrSearch(intLoop, pSRCHTYPE) = "E"
                                    End If
                                Case "N", "S"
                                    If IsNumeric(txtSearchAll.Text) Then
                                        arrSearch(intLoop, pSRCHTEXT) = txtSearchAll.Text
                                        arrSearch(intLoop, pSRCHTYPE) = "E"
                                    End If
                                Case Else
                                    If Not IsDate(txtSearchAll.Text) And Not IsNumeric(txtSearchAll.Text) Then
                                        arrSearch(intLoop, pSRCHTEXT) = txtSearchAll.Text
                                        arrSearch(intLoop, pSRCHTEXT) = Replace(arrSearch(intLoop, pSRCHTEXT), "[", "")
                                        arrSearch(intLoop, pSRCHTEXT) = Replace(arrSearch(intLoop, pSRCHTEXT), "]", "")
                                        arrSearch(intLoop, pSRCHTYPE) = "A"
                                    End If
                            End Select
                        End If
                    Next intLoop
                End If
            End If

            ' Computed after the array is updated, because EmptySearch reads the stored text
            ' rather than the controls.
            IsEmptySearch = EmptySearch()

            ' MaxRows takes the value typed in the box, converted through NC.
            MaxRows = NC(txtMaxRows.Text)

            If SearchOnly Then
                ' m_arrSearch is passed directly, with optUnion.Checked as the OR flag.
                WhereClause = GetWhereFromQuickSearch(intDBType, m_arrSearch, optUnion.Checked, WildChar)
            End If

            RaiseEvent CommandExit(Me)
        End If
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts. With Ctrl held, True And vbKeyC evaluates to vbKeyC, so Ctrl+C cancels
    ''' and Ctrl+F searches. With only Alt held, both Case values become 0 and no key matches.
    ''' SuppressKeyPress keeps the handled key from reaching the focused control.
    ''' </summary>
    Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Dim lngControl As Boolean
        Dim lngAlt As Boolean

        lngControl = e.Control
        lngAlt = e.Alt

        If lngControl Or lngAlt Then
            Select Case e.KeyCode
                Case lngControl And vbKeyC
                    Call cmdCancel_Click(sender, e)
                    e.SuppressKeyPress = True
                Case lngControl And vbKeyF
                    Call cmdSearch_Click(sender, e)
                    e.SuppressKeyPress = True
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Typing into search-all switches to OR, in line with cmdSearch_Click, which forces SearchByOR
    ''' True whenever this box has text.
    ''' </summary>
    Private Sub txtSearchAll_Change(sender As Object, e As EventArgs) Handles txtSearchAll.TextChanged
        If Not optUnion.Checked And Len(txtSearchAll.Text) > 0 Then
            optUnion.Checked = True
        End If
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim Zoom_icon As System.Drawing.Bitmap = DirectCast(Me.cmdHelp.Image, System.Drawing.Bitmap)
        ' Magenta pixels in the Help, Search and Cancel button images are made transparent.
        ' DirectCast requires each image to be a Bitmap.
        Zoom_icon.MakeTransparent(System.Drawing.Color.Magenta)
        Me.cmdHelp.Image = Zoom_icon

        Zoom_icon = DirectCast(Me.cmdSearch.Image, System.Drawing.Bitmap)
        Zoom_icon.MakeTransparent(System.Drawing.Color.Magenta)
        Me.cmdSearch.Image = Zoom_icon

        Zoom_icon = DirectCast(Me.cmdCancel.Image, System.Drawing.Bitmap)
        Zoom_icon.MakeTransparent(System.Drawing.Color.Magenta)
        Me.cmdCancel.Image = Zoom_icon
    End Sub
    Private Sub ctlSearch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Enter triggers Search and Esc triggers Cancel on the hosting form, so the control must
        ' sit on a form when it loads.
        Me.ParentForm.AcceptButton = cmdSearch
        Me.ParentForm.CancelButton = cmdCancel

    End Sub

End Class
