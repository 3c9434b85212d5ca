' Wraps a multi-column combo box (cboMulti, rebuilt over ComboBox1 in the constructor) and keeps
' its rows in aGrid, an ArrayList of ListRow objects bound as the combo's data source. AddItem
' splits delimited text into 1-based row columns. The Text/Value setter and ListIndex find a row
' by the value column (ValueCol + 1) or by column 1, then sync the inner combo's text and selected
' index. CheckCombo runs after typing, text and selection changes to map the shown text back to a
' row index and value. Every event from the inner combo is re-raised with UniqueID. Cols must be
' set before ColWidth, ColAlignment and HeaderText, because it resizes the arrays they use.
#Region "ctlComboBox"

Public Class ctlComboBox

    ''' <summary>
    ''' Every event passes UniqueID first, so one handler can serve several instances of this
    ''' control.
    ''' </summary>
    Public Event Change(ByVal UniqueID)
    Public Event DropDownChange(ByVal UniqueID)
    Public Event Click(ByVal UniqueID)
    Public Event GotFocus(ByVal UniqueID)
    Public Event KeyDown(ByVal UniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs)
    Public Event KeyPress(ByVal UniqueID As Object, ByVal KeyAscii As Integer)
    Public Event KeyUp(ByVal UniqueID As Object, ByVal KeyCode As Integer, ByVal Shift As Integer)
    Public Event MouseDown(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Event MouseMove(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Event MouseUp(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Event ComboEdit(ByVal UniqueID)

    Public UniqueID As Object

    Public AllowEdit As Boolean
    Public UDFLookup As Boolean
    ''' <summary>
    ''' Index of the row last appended by AddItem; the constructor sets it to -1.
    ''' </summary>
    Public NewIndex As Long

    Public ColumnAlign As String
    Public lFixedRow As Boolean
    ''' <summary>
    ''' When True, the ListIndex setter records the index without pushing text into the combo or
    ''' raising Click and DropDownChange.
    ''' </summary>
    Public lFormLoading As Boolean

    Private pintAutoSearch As Integer
    Private pstrColDelim As String
    ''' <summary>
    ''' One width per column, with -1 meaning unset; Cols re-creates it.
    ''' </summary>
    Private parrColWidth() As Integer
    Private pstrColWidths As String
    Private pintListBoxHeight As Long
    Private pintListBoxWidth As Long
    ''' <summary>
    ''' Position in aGrid of the current row, or -1 for none; set by CheckCombo, the Text setter and
    ''' ListIndex.
    ''' </summary>
    Private pintListIndex As Integer
    Private m_blnFocusSelect As Boolean
    Private pintStyle As Integer
    Private pintValueCol As Integer
    Private pintBranchCol As Integer
    Private pintCols As Integer
    ''' <summary>
    ''' Declared as Object so that ColAlign can replace the whole array.
    ''' </summary>
    Private parrColAlign As Object
    Private pintScrollBar As Integer
    Private lItemsAdded As Boolean
    ''' <summary>
    ''' Column n (0-based) of a row is read as r(n + 1); this list is what the combo is bound to.
    ''' </summary>
    Private aGrid As ArrayList

    Private grdKeyCode As Integer
    Private lRowHiLite As Boolean
    Private cHeaderText As String
    Private oleRowHiLtColor As Color
    Private oleBackColorSel As Color
    Private oleBackColorDDSel As Color
    Private oleBackColorFixed As Color
    Private oleForeColorSel As Color
    Private oleForeColorDDSel As Color
    Private oleForeColorFixed As Color

    Public Enum StyleType
        DropDown_Combo
        ''' <summary>
        ''' DropDown_Combo is 0 and DropDown_List is 2; the value 1 is skipped.
        ''' </summary>
        DropDown_List = 2
    End Enum

    Public Enum ScrollBarType
        ScrollBarNone
        ScrollBarHor
        ScrollBarVer
        Scrollbarboth
    End Enum

    Public Enum ColAlignType
        AlignLeftTop
        AlignLeftCenter
        AlignLeftBottom
        AlignCenterTop
        AlignCenterCenter
        AlignCenterBottom
        AlignRightTop
        AlignRightCenter
        AlignRightBottom
        AlignGeneral
    End Enum

    Public Property DataSource() As Object
        Get
            ' List, ListCount, CheckCombo and the Text setter read aGrid, not this property.
            DataSource = cboMulti.DataSource
        End Get
        Set(ByVal value As Object)
            cboMulti.DataSource = value
        End Set
    End Property

    Public Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
        Get
            ContextMenuStrip = cboMulti.ContextMenuStrip
        End Get
        Set(ByVal value As System.Windows.Forms.ContextMenuStrip)
            cboMulti.ContextMenuStrip = value
            ' Set on both objects because the constructor re-parents ComboBox1 to this control and
            ' wraps it in cboMulti.
            ComboBox1.ContextMenuStrip = value
        End Set
    End Property

    Public Sub Clear()

        ' ListIndex -1 is out of range, so this runs the Text setter with "" against the old rows
        ' before aGrid is replaced and rebound.
        Me.ListIndex = -1
        Me.aGrid = New ArrayList()
        cboMulti.DataSource = aGrid

    End Sub

    Public Function List(ByVal Index As Integer) As Object

        ' Returns the value-column text of a row, or "" outside 0..ListCount-1; with ValueCol 1
        ' and row "A|x", List(0) is r(2) = "x".
        If Index >= 0 And Index <= Me.ListCount - 1 Then
            List = CType(aGrid(Index), ListRow)(ValueCol + 1)
        Else
            List = ""
        End If

    End Function

    Public ReadOnly Property ListCount() As Object
        Get
            ListCount = aGrid.Count()
        End Get
    End Property

    ''' <summary>
    ''' ComboEdit handlers run first; the caller then gets the same ArrayList object, so edits made
    ''' through it change this control's rows.
    ''' </summary>
    Public Sub RaiseComboEdit(ByRef r_aGrid As ArrayList)

        RaiseEvent ComboEdit(Me.UniqueID)
        r_aGrid = aGrid

    End Sub

    Public Sub AddItem(ByVal v_strItem As String)

        ' ColDelim splits the text into the row's columns; NewIndex is the new row's index.
        Dim r As New ListRow
        ' With ColDelim "|", "A|Apple" gives r(1) = "A" and r(2) = "Apple"; with the constructor's
        ' empty ColDelim, Split returns the whole string as column 1.
        Dim arrCols() As String = Split(v_strItem, pstrColDelim)
        For intLoop As Integer = 0 To UBound(arrCols)
            r(intLoop + 1) = arrCols(intLoop)
        Next
        ' Index is the row's position when it was appended; RemoveItem does not renumber the later
        ' rows, and the constructor binds Index as ImageIndexMember.
        r.Index = aGrid.Count
        aGrid.Add(r)
        NewIndex = r.Index

    End Sub

    Public Sub RemoveItem(ByVal v_intIndex As Integer)

        ' Out-of-range indexes are ignored, and pintListIndex is not adjusted after a removal.
        If v_intIndex >= 0 And v_intIndex <= Me.ListCount - 1 Then
            aGrid.RemoveAt(v_intIndex)
        End If

    End Sub

    Private Sub ResizeControl()

        ' The inner combo has its own minimum height, so the control grows to match it; the
        ' resulting Resize calls this again, and that pass changes nothing.
        Me.cboMulti.SetBounds(0, 0, Me.Width, Me.Height)
        If Me.Height < Me.cboMulti.Height Then
            Me.Height = Me.cboMulti.Height
        End If

    End Sub

    ''' <summary>
    ''' Friend wrappers let other classes in the assembly raise this control's key events.
    ''' </summary>
    Friend Sub WrapKeyUp(ByVal KeyCode As Integer, ByVal Shift As Integer)

        RaiseEvent KeyUp(Me.UniqueID, KeyCode, Shift)

    End Sub

    ''' <summary>
    ''' Only e is forwarded; KeyCode is not passed on.
    ''' </summary>
    Friend Sub WrapKeyDown(ByVal KeyCode As Integer, ByRef e As System.Windows.Forms.KeyEventArgs)

        RaiseEvent KeyDown(Me.UniqueID, e)

    End Sub

    Friend Sub WrapKeyPress(ByVal KeyAscii As Integer)

        RaiseEvent KeyPress(Me.UniqueID, KeyAscii)

    End Sub

    Private Sub cmdDropDown_KeyDown(ByVal KeyCode As Integer, ByRef e As System.Windows.Forms.KeyEventArgs)

        RaiseEvent KeyDown(Me.UniqueID, e)

    End Sub

    Private Sub cmdDropDown_KeyPress(ByVal KeyAscii As Integer)

        RaiseEvent KeyPress(Me.UniqueID, KeyAscii)

    End Sub

    Private Sub cmdDropDown_KeyUp(ByVal KeyCode As Integer, ByVal Shift As Integer)

        RaiseEvent KeyUp(Me.UniqueID, KeyCode, Shift)

    End Sub

    ''' <summary>
    ''' The cmdDropDown mouse forwarders drop Shift, because the public mouse events have no Shift
    ''' parameter.
    ''' </summary>
    Private Sub cmdDropDown_MouseDown(ByVal Button As Integer, ByVal Shift As Integer, ByVal x As Single, ByVal y As Single)

        RaiseEvent MouseDown(Me.UniqueID, Button, x, y)

    End Sub

    Private Sub cmdDropDown_MouseMove(ByVal Button As Integer, ByVal Shift As Integer, ByVal x As Single, ByVal y As Single)

        RaiseEvent MouseMove(Me.UniqueID, Button, x, y)

    End Sub

    Private Sub cmdDropDown_MouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal x As Single, ByVal y As Single)

        RaiseEvent MouseUp(Me.UniqueID, Button, x, y)

    End Sub

    Private Sub cboMulti_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMulti.SelectedIndexChanged

        ' Runs before the events so that handlers see the updated ListIndex and Value.
        CheckCombo(False)

        RaiseEvent Click(Me.UniqueID)
        RaiseEvent DropDownChange(Me.UniqueID)

    End Sub

    ''' <summary>
    ''' Compares cboMulti.Text, ignoring case, with each row's column 1 (FromLookup) or value
    ''' column; with partial matching, a prefix also counts. The first hit sets m_varValue and
    ''' pintListIndex. With rows "Apple" and "Apricot", partial "ap" picks row 0.
    ''' </summary>
    Private Sub CheckCombo(ByVal v_blnCheckPartial As Boolean)

        Dim intLoop As Integer
        Dim nLimit As Integer
        Dim r As ListRow

        ' Only empty text clears the index; non-empty text with no match leaves the previous index
        ' in place.
        If Len(cboMulti.Text) = 0 Then
            pintListIndex = -1
        End If

        ' Skipped while the Text setter is changing the combo, so its own text and index changes
        ' are not re-matched.
        If Not m_blnLoading Then
            nLimit = aGrid.Count()

            For intLoop = 0 To nLimit - 1
                r = aGrid.Item(intLoop)
                ' With empty text and partial matching, Left(x, 0) equals "", so the first row
                ' matches and pintListIndex becomes 0 even after the reset above.
                If UCase(r(IIf(FromLookup, 1, ValueCol + 1))) = UCase(cboMulti.Text) Or _
                    (v_blnCheckPartial And Strings.Left(UCase(r(IIf(FromLookup, 1, ValueCol + 1))), Len(cboMulti.Text)) = UCase(cboMulti.Text)) Then
                    m_varValue = r(ValueCol + 1)
                    pintListIndex = intLoop
                    Exit For
                ElseIf cboMulti.ValueMember <> cboMulti.DisplayMember Then
                    If Len(Trim(cboMulti.ValueMember)) > 0 AndAlso Len(Trim(cboMulti.DisplayMember)) > 0 Then
                        If UCase(r(IIf(FromLookup, 1, ValueCol + 1))) = UCase(CType(cboMulti, MultiColumnComboBox).SelectedValue) Then
                            m_varValue = r(ValueCol + 1)
                            pintListIndex = intLoop
                            Exit For
                        End If
                    End If
                End If
            Next

            ' A loop that ends without Exit For leaves intLoop = nLimit (0 for an empty list), so
            ' only then, and only with ValueCol 0, the raw text becomes the value.
            If intLoop > nLimit - 1 And Me.ValueCol = 0 Then
                m_varValue = cboMulti.Text
            End If
        End If

    End Sub

    Private Sub cboMulti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMulti.Click

        RaiseEvent Click(Me.UniqueID)

    End Sub

    Private Sub cboMulti_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMulti.GotFocus

        ' FocusSelect is True by default from the constructor.
        If Me.FocusSelect Then
            cboMulti.SelectAll()
        End If

        cboMulti.BackColor = BackColorSel
        cboMulti.ForeColor = ForeColorSel

        RaiseEvent GotFocus(Me.UniqueID)

    End Sub

    Private Sub cboMulti_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboMulti.KeyDown

        RaiseEvent KeyDown(Me.UniqueID, e)

    End Sub

    Private Sub cboMulti_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMulti.KeyPress

        ' Asc turns the typed character into its character code.
        RaiseEvent KeyPress(Me.UniqueID, Asc(e.KeyChar))

    End Sub

    Private Sub cboMulti_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboMulti.KeyUp

        ' e.Shift is a Boolean converted to Integer, so the handler receives -1 for True and 0 for
        ' False.
        RaiseEvent KeyUp(Me.UniqueID, e.KeyCode, e.Shift)

        ' The typed text is stored first; a prefix match in CheckCombo(True) then replaces it,
        ' e.g. typing "ap" with ValueCol 0 and row "Apple" gives Value "Apple".
        If Not FromLookup Then
            m_varValue = cboMulti.Text
        End If

        CheckCombo(True)

    End Sub

    Private Sub cboMulti_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboMulti.MouseDown

        RaiseEvent MouseDown(Me.UniqueID, e.Button, e.X, e.Y)

    End Sub

    Private Sub cboMulti_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboMulti.MouseMove

        RaiseEvent MouseMove(Me.UniqueID, e.Button, e.X, e.Y)

    End Sub

    Private Sub cboMulti_MouseUp1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboMulti.MouseUp

        RaiseEvent MouseUp(Me.UniqueID, e.Button, e.X, e.Y)

    End Sub

    Public Property BackColor() As System.Drawing.Color
        Get
            BackColor = cboMulti.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            cboMulti.BackColor = Value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Enabled = cboMulti.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' Only assigns when the state actually changes.
            If Value <> cboMulti.Enabled Then
                cboMulti.Enabled = Value
            End If
        End Set
    End Property

    Public Property Font() As System.Drawing.Font
        Get
            Font = cboMulti.Font()
        End Get
        Set(ByVal Value As System.Drawing.Font)
            cboMulti.Font = Value
            ' A new font changes the inner combo's height, so the minimum-height rule is applied
            ' again.
            ResizeControl()
        End Set
    End Property

    Public Property ForeColor() As System.Drawing.Color
        Get
            ForeColor = cboMulti.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            cboMulti.ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' MouseIcon and MousePointer both read and write the same cboMulti.Cursor.
    ''' </summary>
    Public Property MouseIcon() As System.Windows.Forms.Cursor
        Get
            MouseIcon = cboMulti.Cursor
        End Get
        Set(ByVal Value As System.Windows.Forms.Cursor)
            cboMulti.Cursor = Value
        End Set
    End Property

    Public Property MousePointer() As System.Windows.Forms.Cursor
        Get
            MousePointer = cboMulti.Cursor
        End Get
        Set(ByVal Value As System.Windows.Forms.Cursor)
            cboMulti.Cursor = Value
        End Set
    End Property
    ''' <summary>
    ''' True only while the Text setter runs.
    ''' </summary>
    Private m_blnLoading As Boolean

    ''' <summary>
    ''' When True, the combo shows column 1 while Text and Value return the stored m_varValue.
    ''' </summary>
    Public FromLookup As Boolean
    Private m_varValue As Object
    Public Property Text(Optional ByVal v_blnForceSetByFirstColumn As Boolean = False) As String
        Get
            ' Passing True reads the displayed text even when FromLookup is on.
            If FromLookup And Not v_blnForceSetByFirstColumn Then
                Text = m_varValue
            Else
                Text = cboMulti.Text
            End If
        End Get
        Set(ByVal value As String)
            ' Example: FromLookup, ValueCol 1, row {"Apple","A1"}. Text = "a1" matches r(2), shows
            ' "Apple" and keeps m_varValue as "a1" exactly as given. Text(True) = "apple" searches
            ' column 1 instead and stores r(2) = "A1".
            Dim intLoop As Integer
            Dim intColumn As Integer
            Dim nLimit As Integer
            Dim r As ListRow

            m_blnLoading = True
            m_varValue = value
            intColumn = ValueCol + 1
            If v_blnForceSetByFirstColumn Then
                intColumn = 1
            End If

            nLimit = aGrid.Count
            For intLoop = 0 To nLimit - 1
                r = aGrid.Item(intLoop)
                If UCase(r(intColumn)) = UCase(value) Then
                    Me.pintListIndex = intLoop
                    If FromLookup Then
                        cboMulti.Text = r(1)
                    Else
                        cboMulti.Text = r(ValueCol + 1)
                    End If
                    If v_blnForceSetByFirstColumn Then
                        m_varValue = r(ValueCol + 1)
                    End If
                    ' When the inner combo holds fewer items than aGrid, SelectedIndex is left
                    ' unchanged for this row.
                    If intLoop > cboMulti.Items.Count - 1 Then
                        Exit For
                    End If
                    cboMulti.SelectedIndex = intLoop
                    Exit For
                End If
            Next

            ' A full loop with no match leaves intLoop = nLimit, so the selection is cleared and
            ' the given string is shown as typed text.
            If intLoop > nLimit - 1 Or aGrid.Count() = 0 Then
                cboMulti.SelectedIndex = -1
                Me.pintListIndex = -1
                cboMulti.Text = value
            End If

            m_blnLoading = False
        End Set
    End Property

    ''' <summary>
    ''' One ToolTip component per control instance, attached to cboMulti.
    ''' </summary>
    Private m_oToolTip As New ToolTip

    Public Property ToolTip() As String
        Get
            ToolTip = m_oToolTip.GetToolTip(cboMulti)
        End Get
        Set(ByVal Value As String)
            m_oToolTip.SetToolTip(cboMulti, Value)
        End Set
    End Property

    Public Property Cols() As Integer
        Get
            Cols = pintCols
        End Get
        Set(ByVal Value As Integer)

            ' Values of 0 or less are ignored; ReDim without Preserve resets every width to -1 and
            ' every alignment to AlignGeneral.
            If Value > 0 Then
                pintCols = Value

                ReDim parrColWidth(Me.Cols - 1)
                Dim intLoop As Integer
                For intLoop = 0 To Me.Cols - 1
                    parrColWidth(intLoop) = -1
                Next

                ReDim parrColAlign(Me.Cols - 1)
                For intLoop = 0 To Me.Cols - 1
                    parrColAlign(intLoop) = ColAlignType.AlignGeneral
                Next
            End If
        End Set
    End Property

    Public Property ValueCol() As Integer
        Get
            ValueCol = pintValueCol
        End Get
        Set(ByVal Value As Integer)
            Dim intCurrentIndex As Integer

            ' The value is stored even when it is out of range; rebinding happens only for a valid
            ' column with at least one row.
            pintValueCol = Value
            If Me.ValueCol >= 0 And Me.ValueCol <= Me.Cols - 1 And aGrid.Count > 0 Then

                intCurrentIndex = Me.ListIndex

                cboMulti.DataSource = aGrid
                ' "Column" & ValueCol + 1 adds first, so ValueCol 1 gives "Column2"; the display
                ' member is always column 1.
                cboMulti.ValueMember = "Column" & Me.ValueCol + 1
                cboMulti.DisplayMember = "Column1"

                ' Re-applies the saved index through the ListIndex setter, which re-sets Text and
                ' raises Click and DropDownChange unless lFormLoading is set.
                Me.ListIndex = intCurrentIndex

            End If
        End Set
    End Property

    Public Property BranchCol() As Integer
        Get
            BranchCol = pintBranchCol
        End Get
        Set(ByVal Value As Integer)
            ' Indexes outside 0..Cols-1 are ignored and the old value is kept.
            If Value >= 0 And Value <= Me.Cols - 1 Then
                pintBranchCol = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Takes a 0-based column of the current row; returns "" for a bad column or when no row is
    ''' selected.
    ''' </summary>
    Public Function ColText(ByVal nColIndex As Integer) As String

        ColText = ""
        If nColIndex >= 0 And nColIndex <= Me.Cols - 1 Then
            If pintListIndex > -1 Then
                ColText = aGrid.Item(pintListIndex).Column(nColIndex + 1)
            End If
        End If

    End Function

    ''' <summary>
    ''' Same as Text; assigning converts the object to a String.
    ''' </summary>
    Public Property Value(Optional ByVal v_blnForceSetByFirstColumn As Boolean = False) As Object
        Get
            Value = Me.Text(v_blnForceSetByFirstColumn)
        End Get
        Set(ByVal vNewValue As Object)
            Me.Text(v_blnForceSetByFirstColumn) = vNewValue
        End Set
    End Property

    Public Property ListIndex() As Integer
        Get
            ListIndex = pintListIndex
        End Get
        Set(ByVal Value As Integer)
            ' Reset first, so any invalid value, including -1, ends as -1 and clears the text.
            pintListIndex = -1
            If Value >= 0 And Value <= Me.ListCount() - 1 Then
                pintListIndex = Value
                If Not lFormLoading Then
                    ' This re-runs the text search, so with duplicate value text the index can
                    ' move: rows 0 and 2 both "X", ListIndex = 2 sets Text "X", which matches row
                    ' 0 first.
                    Me.Text() = aGrid.Item(pintListIndex).Column(Me.ValueCol + 1)
                    RaiseEvent Click(Me.UniqueID)
                    RaiseEvent DropDownChange(Me.UniqueID)
                End If
            Else
                ' No Click or DropDownChange is raised from here for a cleared index.
                Me.Text() = ""
            End If
        End Set
    End Property

    Public Property ColDelim() As String
        Get
            ColDelim = pstrColDelim
        End Get
        Set(ByVal Value As String)
            pstrColDelim = Value
        End Set
    End Property

    Public Property Style() As StyleType
        Get
            Style = pintStyle
        End Get
        Set(ByVal Value As StyleType)
            pintStyle = Value
        End Set
    End Property

    Public Property ListBoxHeight() As Long
        Get
            ListBoxHeight = pintListBoxHeight
        End Get
        Set(ByVal Value As Long)
            ' Negative heights are ignored.
            If Value >= 0 Then
                pintListBoxHeight = Value
            End If
        End Set
    End Property

    Public Property ListBoxWidth() As Long
        Get
            ListBoxWidth = pintListBoxWidth
        End Get
        Set(ByVal Value As Long)
            If Value >= 0 Then
                pintListBoxWidth = Value
            End If
        End Set
    End Property

    Public Property MaxLength() As Integer
        Get
            MaxLength = cboMulti.MaxLength
        End Get
        Set(ByVal Value As Integer)
            cboMulti.MaxLength = Value
        End Set
    End Property

    Public Property AutoSearch() As clsControls.AutoSearchType
        Get
            ' Stored as an Integer; nothing in this class reads it.
            AutoSearch = pintAutoSearch
        End Get
        Set(ByVal Value As clsControls.AutoSearchType)
            pintAutoSearch = Value
        End Set
    End Property

    Public Property ColWidths() As String
        Get
            ColWidths = pstrColWidths
        End Get
        Set(ByVal Value As String)
            ' Stored as given; per-column widths come from ColWidth instead.
            pstrColWidths = Value
        End Set
    End Property

    Public Property ColWidth(ByVal Index As Integer) As Integer
        Get
            ' Returns 0 (the Integer default) for a bad index or an unset (-1) width.
            If Index >= 0 And Index < Me.Cols Then
                If parrColWidth(Index) >= 0 Then
                    ColWidth = parrColWidth(Index)
                End If
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Negative widths and bad indexes are ignored.
            If Index >= 0 And Index < Me.Cols And Value >= 0 Then
                parrColWidth(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copies a 2-D array into a new one with nDims2Add extra entries in the first dimension; a 3x2
    ''' array (bounds 2,1) with 2 added gets bounds 4,1, and the new rows stay empty.
    ''' </summary>
    Private Function DimInsert(ByVal aRa2Clone As Object, ByVal nDims2Add As Integer, Optional ByVal OneBased As Boolean = False) As Object
        Dim Loop1 As Integer
        Dim Loop2 As Integer
        Dim lLBound As Integer
        Dim aRa2 As Object

        ' With OneBased, copying starts at index 1, so index 0 of each dimension stays empty.
        If OneBased = False Then
            lLBound = 0
            ReDim aRa2(UBound(aRa2Clone, 1) + nDims2Add, UBound(aRa2Clone, 2))
        Else
            lLBound = 1
            ReDim aRa2(UBound(aRa2Clone, 1) + nDims2Add, UBound(aRa2Clone, 2))
        End If

        For Loop1 = lLBound To UBound(aRa2Clone, 1)
            For Loop2 = lLBound To UBound(aRa2Clone, 2)
                aRa2(Loop1, Loop2) = aRa2Clone(Loop1, Loop2)
            Next
        Next

        DimInsert = aRa2

    End Function

    ''' <summary>
    ''' Moves to the first row whose value text starts with the given character and differs from the
    ''' current Text. With rows Apple, Apricot, Avocado and Text "Apple", pressing "a" gives
    ''' Apricot; pressing it again gives Apple.
    ''' </summary>
    Private Sub ListFind(ByVal v_strChar As String)

        Dim intLoop As Integer
        Dim r As ListRow

        v_strChar = UCase(v_strChar)
        For intLoop = 0 To aGrid.Count() - 1
            r = aGrid.Item(intLoop)
            If UCase(Mid(r(ValueCol + 1), 1, 1)) = v_strChar Then
                If Me.Text() <> r(ValueCol + 1) Then
                    Me.Text = r(ValueCol + 1)
                    Exit For
                End If
            End If
        Next

        ' Focus is returned to the inner combo whether or not a row was found.
        cboMulti.Focus()

    End Sub

    Public Property ItemData(ByVal Index As Integer) As Object
        Get
            ItemData = ""
            ' Reads per-row data from the ListRow; returns "" outside the range, and out-of-range
            ' writes are ignored.
            If Index >= 0 And Index <= Me.ListCount() - 1 Then
                ItemData = aGrid.Item(Index).ItemData()
            End If
        End Get
        Set(ByVal Value As Object)
            If Index >= 0 And Index <= Me.ListCount - 1 Then
                aGrid.Item(Index).ItemData() = Value
            End If
        End Set
    End Property

    Public Property RowHiLite() As Boolean
        Get
            RowHiLite = lRowHiLite
        End Get
        Set(ByVal Value As Boolean)
            lRowHiLite = Value
        End Set
    End Property

    Public Property ScrollBars() As ScrollBarType
        Get
            ScrollBars = pintScrollBar
        End Get
        Set(ByVal Value As ScrollBarType)
            pintScrollBar = Value
        End Set
    End Property

    Public Property RowHiLtColor() As Color
        Get
            RowHiLtColor = oleRowHiLtColor
        End Get
        Set(ByVal Value As Color)
            oleRowHiLtColor = Value
        End Set
    End Property

    Public Property ForeColorSel() As Color
        Get
            ForeColorSel = oleForeColorSel
        End Get
        Set(ByVal Value As Color)
            oleForeColorSel = Value
        End Set
    End Property

    Public Property ForeColorFixed() As Color
        Get
            ForeColorFixed = oleForeColorFixed
        End Get
        Set(ByVal Value As Color)
            oleForeColorFixed = Value
        End Set
    End Property

    Public Property BackColorSel() As Color
        Get
            BackColorSel = oleBackColorSel
        End Get
        Set(ByVal Value As Color)
            oleBackColorSel = Value
        End Set
    End Property

    Public Property BackColorFixed() As Color
        Get
            BackColorFixed = oleBackColorFixed
        End Get
        Set(ByVal Value As Color)
            oleBackColorFixed = Value
        End Set
    End Property

    Public Property HeaderText() As String
        Get
            HeaderText = cHeaderText
        End Get
        Set(ByVal Value As String)
            ' Rebuilds all Cols columns. Each column takes its title from HeaderText and snapshots
            ' its width from parrColWidth, so set Cols and ColWidth before this; an unset width is
            ' passed as -1.
            Dim aColumn As MultiColumnComboBox.Column
            Dim intCounter As Integer

            cHeaderText = Value
            cboMulti.Columns.Clear()
            For intCounter = 1 To Me.Cols
                aColumn = New MultiColumnComboBox.Column()
                aColumn.Header = GetTitleText(Me.cHeaderText, intCounter)
                aColumn.ColumnMember = "Column" & intCounter
                aColumn.Width = Me.parrColWidth(intCounter - 1)
                cboMulti.Columns.Add(aColumn)
            Next

        End Set
    End Property

    ''' <summary>
    ''' Counts ColDelim characters to find segment nIndex and trims it; with "|", "Code | Name" and
    ''' nIndex 2 gives "Name". Only a one-character delimiter can match; with an empty ColDelim,
    ''' column 1 gets the whole text and the other columns get "".
    ''' </summary>
    Private Function GetTitleText(ByVal cTitleText As String, ByVal nIndex As Integer) As String

        Dim intLoop As Integer
        Dim nColIndex As Integer
        Dim strChar As String

        GetTitleText = ""
        nColIndex = 1
        For intLoop = 1 To Len(cTitleText)
            strChar = Mid(cTitleText, intLoop, 1)
            If strChar = Me.ColDelim Then
                nColIndex += 1
            Else
                If nColIndex = nIndex Then
                    GetTitleText = GetTitleText & strChar
                End If
            End If
        Next

        GetTitleText = Trim(GetTitleText)

    End Function

    Public Property ColAlignment(ByVal Index As Integer) As ColAlignType
        Get
            ' For a bad index the getter returns 0, which is AlignLeftTop.
            If Index >= 0 And Index < Me.Cols Then
                ColAlignment = parrColAlign(Index)
            End If
        End Get
        Set(ByVal Value As ColAlignType)
            If Index >= 0 And Index < Me.Cols Then
                parrColAlign(Index) = Value
            End If
        End Set
    End Property

    Public Property BackColorDDSel() As Color
        Get
            BackColorDDSel = oleBackColorDDSel
        End Get
        Set(ByVal Value As Color)
            oleBackColorDDSel = Value
        End Set
    End Property

    Public Property ForeColorDDSel() As Color
        Get
            ForeColorDDSel = oleForeColorDDSel
        End Get
        Set(ByVal Value As Color)
            oleForeColorDDSel = Value
        End Set
    End Property

    Public Property ColAlign() As Object
        Get
            ' Exposes the array itself, so changes through it change this control's alignments.
            ColAlign = parrColAlign
        End Get
        Set(ByVal Value As Object)
            parrColAlign = Value
        End Set
    End Property

    Public Property FocusSelect() As Boolean
        Get
            FocusSelect = m_blnFocusSelect
        End Get
        Set(ByVal value As Boolean)
            m_blnFocusSelect = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' One-element arrays and aGrid must exist before ListIndex and Cols run, since those
        ' setters read them.
        ReDim parrColWidth(0)
        ReDim parrColAlign(0)
        parrColWidth(0) = -1

        aGrid = New ArrayList

        Me.ListIndex = -1
        Me.NewIndex = -1
        Me.FocusSelect = True
        m_blnLoading = False
        Me.AllowEdit = False
        Me.UDFLookup = False

        pstrColDelim = ""
        ' Cols = 1 sizes the arrays; ValueCol = 0 does not rebind yet, because aGrid is still
        ' empty.
        Cols = 1
        ValueCol = 0

        ' The designer's cboMulti is removed and replaced by a wrapper over ComboBox1; because
        ' cboMulti is assigned as a WithEvents field, the Handles routines attach to the new
        ' instance.
        Me.Controls.Remove(cboMulti)
        ComboBox1.Parent = Me

        cboMulti = New MultiColumnComboBox(ComboBox1)

        ' aGrid is created again and bound to the new wrapper.
        aGrid = New ArrayList()
        cboMulti.DataSource = (aGrid)
        cboMulti.ShowColumnHeader = True
        ' Binds each row's Index property, set by AddItem, as its image index.
        cboMulti.ImageIndexMember = "Index"
        cboMulti.ShowColumns = True
        cboMulti.ColumnHeaderBorderStyle = Border3DStyle.Adjust Or Border3DStyle.Etched

    End Sub

    Public Property ShowColumnHeader() As Boolean
        Get
            ShowColumnHeader = cboMulti.ShowColumnHeader
        End Get
        Set(ByVal sh As Boolean)
            cboMulti.ShowColumnHeader = sh
        End Set
    End Property

    Private Sub ctlComboBox_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        ResizeControl()

    End Sub

    Private Sub cboMulti_TextChanged(sender As Object, e As EventArgs) Handles cboMulti.TextChanged

        ' Exact matching only, before Change is raised; during the Text setter the match is
        ' skipped, but Change is still raised.
        CheckCombo(False)

        RaiseEvent Change(Me.UniqueID)

    End Sub

End Class
#End Region
