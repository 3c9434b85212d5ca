''' <summary>
''' A user control that wraps the WinForms TextBox txtTextBox, adds input masks, fill characters and
''' case styling to it, and re-raises the inner box's events with UniqueID in front. A keystroke
''' runs KeyDown (which records pintLastKey), then KeyPress. KeyPress re-cases the key through
''' CheckCaseStyle, raises KeyPress to the host, then hands the key to ValidateMask when a Mask is
''' set and to AddedFillChar otherwise. Those two routines write txtTextBox.Text themselves and
''' return 0 so the native keystroke is cancelled. The Text setter formats values through
''' DefaultMask and DefaultCase, and the getter strips fill characters. GotFocus adds padding and
''' LostFocus strips it, with m_blnDontTriggerChange muting Change during both rewrites.
''' </summary>
Public Class ctlTextBox

    Public Event Change(ByVal UniqueID)
    Public Event Click(ByVal UniqueID)
    Public Event DblClick(ByVal UniqueID)
    Public Event GotFocus(ByVal UniqueID)
    Public Event KeyDown(ByVal UniqueID As Object, ByRef e As KeyEventArgs)
    ''' <summary>
    ''' KeyAscii is passed ByVal and has already been re-cased, so a host handler sees the styled
    ''' key but cannot change or cancel it; only KeyDown hands over its event args ByRef.
    ''' </summary>
    Public Event KeyPress(ByVal UniqueID As Object, ByVal KeyAscii As Integer)
    Public Event KeyUp(ByVal UniqueID As Object, ByVal KeyCode As Integer, ByVal Shift As Integer)
    Public Event LostFocus(ByVal UniqueID)
    Public Event MouseDown(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Event MouseMove(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Event MouseUp(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)

    ''' <summary>
    ''' Nothing in this class reads UniqueID except to pass it as the first argument of every raised
    ''' event.
    ''' </summary>
    Public UniqueID As Object          ' public Identifier. Maintained for developer's use.
    ''' <summary>
    ''' Holds a CaseStyleType value; CheckCaseStyle tests it against the raw numbers 1 to 4, and 0
    ''' (MixedCase) leaves keys untouched.
    ''' </summary>
    Private pintCaseStyle As Integer
    Private pstrCharacterTable As String
    Private pstrFillChar As String
    Private pbolFocusSelect As Boolean
    Private pstrMask As String
    Private pbolUseFillChar As Boolean

    ''' <summary>
    ''' Column indexes into the two-dimensional parrMaskChars: column 0 holds a custom mask
    ''' character and column 1 holds the characters that slot accepts.
    ''' </summary>
    Private Const pMASKCHAR As Integer = 0
    Private Const pVALIDCHAR As Integer = 1

    ''' <summary>
    ''' Either Nothing or a two-dimensional array of rows laid out as described for pMASKCHAR and
    ''' pVALIDCHAR; UBound without a dimension walks the rows.
    ''' </summary>
    Private parrMaskChars As Object
    ''' <summary>
    ''' Set to 0 in New and applied to Alignment on LostFocus, undoing GotFocus forcing Left.
    ''' </summary>
    Private pintSaveAlignment As Integer
    ''' <summary>
    ''' The key code from KeyDown or the character code from KeyPress; TextChanged re-pads unmasked
    ''' text when it is 46 or 8, and ValidateMask clears it for backspace and ".".
    ''' </summary>
    Private pintLastKey As Integer
    ''' <summary>
    ''' Cleared around the Focus call in GotFocus so a nested GotFocus skips the formatting block;
    ''' LostFocus only strips fill characters while it is True.
    ''' </summary>
    Private pbolDoGotFocus As Boolean
    ''' <summary>
    ''' Passed by the Text setter to DefaultMask, so mask slots get FillChar only while the box has
    ''' focus and spaces otherwise.
    ''' </summary>
    Private pbolHasFocus As Boolean
    Private m_blnDontTriggerChange As Boolean
    ''' <summary>
    ''' Set by Enter and consumed by the next Click, which then selects the text.
    ''' </summary>
    Private m_blnEnterCell As Boolean = False

    Public Enum CaseStyleType
        MixedCase = 0
        UpperCase = 1
        LowerCase = 2
        ProperCase = 3      ' upper case every first char after a space
        ''' <summary>
        ''' Only the character typed at caret position 0 is upper-cased.
        ''' </summary>
        FirstCap = 4
    End Enum


    Public Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
        Get
            ContextMenuStrip = txtTextBox.ContextMenuStrip
        End Get
        Set(ByVal Value As System.Windows.Forms.ContextMenuStrip)
            txtTextBox.ContextMenuStrip = Value
        End Set
    End Property
    Public Property Alignment() As System.Windows.Forms.HorizontalAlignment
        Get
            Alignment = txtTextBox.TextAlign
        End Get
        Set(ByVal Value As System.Windows.Forms.HorizontalAlignment)
            txtTextBox.TextAlign = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns KeyAscii re-cased according to CaseStyle and appends the resulting character to
    ''' r_strText. intSelStart is the zero-based caret, so Mid$(strText, intSelStart, 1) is the
    ''' character just left of it.
    ''' </summary>
    Private Function CheckCaseStyle(ByVal KeyAscii As Integer, ByVal strText As String, ByVal intSelStart As Integer, Optional ByRef r_strText As String = "") As Integer
        Dim s As Boolean, intLen As Integer, intPos As Integer, i As Integer
        Dim strPrevWord As String, arrProperCaseOKWords() As String

        ' Words that ProperCase lower-cases again when a space is typed right after them.
        ReDim arrProperCaseOKWords(8)
        arrProperCaseOKWords(0) = "IS" : arrProperCaseOKWords(1) = "THE" : arrProperCaseOKWords(2) = "THAT"
        arrProperCaseOKWords(3) = "OR" : arrProperCaseOKWords(4) = "EITHER" : arrProperCaseOKWords(5) = "AND"
        arrProperCaseOKWords(6) = "AS" : arrProperCaseOKWords(7) = "A" : arrProperCaseOKWords(8) = "OF"

        Select Case CaseStyle
            Case 1                              ' UpperCase
                If KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then KeyAscii -= 32
            Case 2                              ' LowerCase
                If KeyAscii >= Asc("A") And KeyAscii <= Asc("Z") Then KeyAscii += 32
            Case 4                              ' First Character cap
                If intSelStart = 0 Then
                    If KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then KeyAscii -= 32
                End If
            Case 3                              ' ProperCase
                ' s marks a letter to capitalise: at the start, after a space or apostrophe, or
                ' right after "Mc" (typing "d" at caret 2 of "Mc" reads Mid$("Mc", 1, 2) = "Mc"
                ' and gives "McD").
                If intSelStart = 0 Then
                    s = True
                ElseIf Mid$(strText, intSelStart, 1) = " " Or Mid$(strText, intSelStart, 1) = "'" Or Mid$(strText, IIf(intSelStart - 1 > 1, intSelStart - 1, 1), 2) = "Mc" Then
                    s = True
                ElseIf KeyAscii = 32 Then
                    intPos = InStrRev(strText, " ", intSelStart)

                    If intPos > 0 Then
                        strPrevWord = UCase$(Mid$(strText, intPos + 1, intSelStart - intPos))
                        For i = 0 To UBound(arrProperCaseOKWords)
                            If arrProperCaseOKWords(i) = strPrevWord Then
                                txtTextBox.Text = Microsoft.VisualBasic.Left$(strText, intPos) & LCase$(arrProperCaseOKWords(i)) & Mid$(strText, intSelStart + 1)
                                ' Keeps the string DefaultCase is building in step; at that point
                                ' r_strText is intSelStart characters long, so keeping intPos of
                                ' them matches the rewritten box text.
                                r_strText = Microsoft.VisualBasic.Left$(r_strText, intPos) & LCase$(arrProperCaseOKWords(i))
                                ' The caret moves to the end of the text even when typing happened
                                ' mid-text.
                                SelStart = Microsoft.VisualBasic.Len(txtTextBox.Text)
                                Exit For
                            End If
                        Next
                    End If
                End If

                ' Only letters flagged by s are raised; any other letter keeps the case it was
                ' typed in.
                If KeyAscii >= Microsoft.VisualBasic.Asc("a") And KeyAscii <= Microsoft.VisualBasic.Asc("z") And s Then KeyAscii = KeyAscii - 32
        End Select

        r_strText = r_strText & Chr(KeyAscii)
        CheckCaseStyle = KeyAscii

    End Function

    ''' <summary>
    ''' Re-applies the case rules to a whole string by feeding each character through CheckCaseStyle
    ''' as if it were typed at caret i - 1. Lookbacks read the original strText, not the result
    ''' built so far. With ProperCase, "mary ann" gives "M" at caret 0 and "A" at caret 5 (after the
    ''' space), so the result is "Mary Ann".
    ''' </summary>
    Private Function DefaultCase(ByVal strText As String) As String
        Dim i As Integer, strRetString As String

        strRetString = ""

        For i = 1 To Len(strText)
            CheckCaseStyle(Asc(Mid$(strText, i, 1)), strText, i - 1, strRetString)
        Next

        DefaultCase = strRetString

    End Function

    'PURPOSE: Returns default mask based on text

    Public Function DefaultMask(ByVal strText As String, ByVal bolUseFill As Boolean) As String
        Dim intPos As Integer
        Dim strChar As String, strTextChar As String, strNewText As String, strFillChar As String

        ' The output is as long as Mask. Literal mask characters are copied as they are, and each
        ' slot (*%#UL? or a custom character) takes the character at the same position of strText,
        ' or the fill character if that one is blank. With Mask "##/##", FillChar "_" and fill
        ' enabled, "12" becomes "12/__". With no mask, strText comes back unchanged.
        If Len(Mask) > 0 Then
            ' The fill character is used only when UseFillChar is on and the caller asks for it
            ' (focus held, or a key being handled); otherwise slots are padded with spaces.
            strFillChar = IIf(UseFillChar And bolUseFill, FillChar, " ")
            strNewText = ""

            For intPos = 1 To Len(Mask)
                strChar = Mid$(Mask, intPos, 1)

                If InStr("*%#UL?", strChar) = 0 And Not IsCustomMaskChar(strChar) Then
                    strNewText = strNewText & strChar
                Else
                    ' Trim$ makes a space in a slot count as empty, so it is re-padded.
                    strTextChar = Trim$(Mid$(strText, intPos, 1))
                    ' With fill characters off, a stored fill character is treated as blank and
                    ' becomes a space.
                    If strTextChar = FillChar And Not UseFillChar Then
                        strTextChar = " "
                    End If
                    strNewText = strNewText & IIf(Len(strTextChar) = 0, strFillChar, strTextChar)
                End If
            Next
            DefaultMask = strNewText
        Else
            DefaultMask = strText
        End If
    End Function

    Public Property BackColor() As System.Drawing.Color
        Get
            BackColor = txtTextBox.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            txtTextBox.BackColor = Value
        End Set
    End Property
    Public Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            BorderStyle = txtTextBox.BorderStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            txtTextBox.BorderStyle = Value
        End Set
    End Property
    ''' <summary>
    ''' The characters the "?" mask slot accepts; New sets it to "", so "?" rejects every key until
    ''' it is assigned.
    ''' </summary>
    Public Property CharacterTable() As String
        Get
            CharacterTable = pstrCharacterTable
        End Get
        Set(ByVal Value As String)
            pstrCharacterTable = Value
        End Set
    End Property

    ''' <summary>
    ''' Overlays each non-space character of strTextDefault onto strMask at the same position; mask
    ''' "##-##" with default "1 " gives "1#-##". Either argument being empty returns strMask
    ''' unchanged.
    ''' </summary>
    Private Function CheckTextDefault(ByVal strMask, ByVal strTextDefault) As String
        Dim intPos As Integer

        If Len(strTextDefault) > 0 And Len(strMask) > 0 Then
            For intPos = 1 To Len(strTextDefault)
                If Mid$(strTextDefault, intPos, 1) <> " " Then
                    strMask = Mid$(strMask, 1, intPos - 1) & Mid$(strTextDefault, intPos, 1) & Mid$(strMask, intPos + 1)
                End If
            Next
        End If
        CheckTextDefault = strMask

    End Function
    Public Property Enabled() As Boolean
        Get
            Enabled = txtTextBox.Enabled
        End Get
        Set(ByVal Value As Boolean)
            txtTextBox.Enabled = Value
        End Set
    End Property
    Public Property MultiLine() As Boolean
        Get
            MultiLine = txtTextBox.Multiline
        End Get
        Set(ByVal Value As Boolean)
            txtTextBox.Multiline = Value
        End Set
    End Property
    Public Property FillChar() As String
        Get
            FillChar = pstrFillChar
        End Get
        Set(ByVal Value As String)
            ' Only the first character is kept; an empty value stays empty.
            pstrFillChar = Microsoft.VisualBasic.Left$(Value, 1)
        End Set
    End Property
    Public Property FocusSelect() As Boolean
        Get
            FocusSelect = pbolFocusSelect
        End Get
        Set(ByVal Value As Boolean)
            pbolFocusSelect = Value
        End Set
    End Property
    ''' <summary>
    ''' True when strMaskChar matches column 0 of any parrMaskChars row; False when no array is set.
    ''' </summary>
    Private Function IsCustomMaskChar(ByVal strMaskChar As String) As Boolean
        Dim intPos As Integer

        IsCustomMaskChar = False
        If Not IsNothing(parrMaskChars) Then
            For intPos = 0 To UBound(parrMaskChars)
                If strMaskChar = parrMaskChars(intPos, 0) Then
                    IsCustomMaskChar = True
                    Exit For
                End If
            Next
        End If
    End Function

    Public Property Font() As System.Drawing.Font
        Get
            Font = txtTextBox.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            txtTextBox.Font = Value
            ' Refits the inner box and grows the control to the box's new height.
            ResizeBox()
        End Set
    End Property
    Public Property ForeColor() As System.Drawing.Color
        Get
            ForeColor = txtTextBox.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            txtTextBox.ForeColor = Value
        End Set
    End Property
    Public Property Locked() As Boolean
        Get
            Locked = txtTextBox.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            txtTextBox.ReadOnly = Value
        End Set
    End Property
    Public Property Mask() As String
        Get
            Mask = pstrMask
        End Get
        Set(ByVal Value As String)
            ' A non-empty mask fixes MaxLength to its length; an empty mask leaves MaxLength as it
            ' was. Text is then reset, so old content is dropped and, with Mask "##/##" and no
            ' focus, the box shows "  /  ".
            pstrMask = Value
            If Len(pstrMask) > 0 Then
                MaxLength = Len(pstrMask)
            End If
            Text = ""
        End Set
    End Property

    ''' <summary>
    ''' MaxCharacters, MaxLength and TextLength all read and write the same txtTextBox.MaxLength.
    ''' </summary>
    Public Property MaxCharacters() As Integer
        Get
            MaxCharacters = txtTextBox.MaxLength
        End Get
        Set(ByVal Value As Integer)
            txtTextBox.MaxLength = Value
        End Set
    End Property
    Public Property MaxLength() As Integer
        Get
            MaxLength = txtTextBox.MaxLength
        End Get
        Set(ByVal Value As Integer)
            txtTextBox.MaxLength = Value
        End Set
    End Property
    Public Property Cursor() As System.Windows.Forms.Cursor
        Get
            Cursor = txtTextBox.Cursor
        End Get
        Set(ByVal Value As System.Windows.Forms.Cursor)
            txtTextBox.Cursor = Value
        End Set
    End Property
    Public Property PasswordChar() As String
        Get
            PasswordChar = txtTextBox.PasswordChar
        End Get
        Set(ByVal Value As String)
            ' Values longer than one character show a message box and leave the current
            ' PasswordChar as it was.
            If Len(Value) > 1 Then
                MsgBox("Invalid Property Value!", MsgBoxStyle.Critical, "Microsoft Visual Basic")
            Else
                txtTextBox.PasswordChar = Microsoft.VisualBasic.Left$(Value, 1)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Does nothing unless UseFillChar is on and MaxLength is above 0. Without a mask, only
    ''' trailing fill characters are trimmed: "a_b_" becomes "a_b". With a mask, every fill
    ''' character turns into a space and the length is kept: "12/__" becomes "12/  ".
    ''' </summary>
    Private Function RemoveFillChar(ByVal strText As String) As String
        Dim strTextLen As Integer, intPos As Integer

        If UseFillChar And MaxLength > 0 Then
            strTextLen = Len(strText)
            If Len(Mask) = 0 Then
                For intPos = strTextLen To 1 Step -1
                    If Mid$(strText, intPos, 1) <> FillChar Then Exit For
                    strText = Microsoft.VisualBasic.Left$(strText, intPos - 1)
                Next
            Else
                For intPos = 1 To strTextLen
                    If Mid$(strText, intPos, 1) = FillChar Then
                        strText = Mid$(strText, 1, intPos - 1) & " " & Mid$(strText, intPos + 1)
                    End If
                Next
            End If
        End If
        RemoveFillChar = strText

    End Function
    Public Property Text() As String
        Get
            ' Returns the shown text without fill characters; TextRaw returns it with them.
            Text = RemoveFillChar(txtTextBox.Text)
        End Get
        Set(ByVal Value As String)
            ' Assigning txtTextBox.Text fires TextChanged, which raises Change unless a focus
            ' handler has muted it.
            txtTextBox.Text = DefaultMask(Value, pbolHasFocus)
            If CaseStyle > 0 Then
                txtTextBox.Text = DefaultCase(txtTextBox.Text)
            End If
        End Set
    End Property
    Public Property ToolTip() As String
        Get
            Dim myTip As New System.Windows.Forms.ToolTip
            ToolTip = myTip.GetToolTip(txtTextBox)
        End Get
        Set(ByVal Value As String)
            Dim myTip As New System.Windows.Forms.ToolTip
            myTip.SetToolTip(txtTextBox, Value)
        End Set
    End Property
    Public Property UseFillChar() As Boolean
        Get
            UseFillChar = pbolUseFillChar
        End Get
        Set(ByVal Value As Boolean)
            pbolUseFillChar = Value
            ' Reassigns the raw box text so it is reformatted under the new setting.
            Text = txtTextBox.Text
        End Set
    End Property

    ''' <summary>
    ''' Applies one key against the mask by rewriting txtTextBox.Text directly. For keys 32 to 126
    ''' and backspace it always sets KeyAscii to 0, valid or not, so the caller cancels the native
    ''' keystroke. Other codes, and ".", pass through untouched.
    ''' </summary>
    Private Sub ValidateMask(ByRef KeyAscii As Integer)
        Dim strTextSoFar As String, strMaskChar As String, intPos As Integer
        Dim intSelLen As Integer, strFillChar As String, bolValidKey As Boolean
        Dim intLoop As Integer, txtCurrent As System.Windows.Forms.TextBox

        txtCurrent = txtTextBox

        If Len(Mask) > 0 Then

            ' Always allow decimal point
            ' (it will always line up in the right place anyway)
            If KeyAscii = Asc(".") Then
                ' Clearing pintLastKey keeps TextChanged from re-padding after the native box
                ' inserts the point.
                pintLastKey = 0
                Exit Sub
            End If

            ' If the key is between 32 and 126, or if it's a backspace, check the mask

            If (KeyAscii >= 32 And KeyAscii <= 126) Or KeyAscii = 8 Then
                bolValidKey = False
                strFillChar = IIf(UseFillChar, FillChar, " ")
                strTextSoFar = txtCurrent.Text
                intPos = SelStart
                intSelLen = 0
                ' A selection is blanked with spaces and then re-masked, so its slots show fill
                ' characters before the key lands at SelStart: "12/34" with the first two
                ' characters selected becomes "__/34".
                If SelLength > 0 Then
                    intSelLen = SelLength
                    strTextSoFar = Mid$(txtCurrent.Text, 1, intPos) & Space(intSelLen) & Mid$(txtCurrent.Text, intPos + intSelLen + 1)
                    strTextSoFar = DefaultMask(strTextSoFar, True)
                End If
                ' Backspace walks left past literal mask characters to the nearest slot and clears
                ' it; the caret ends on that slot. At caret 0, or with a selection (already blanked
                ' above), nothing more changes.
                If KeyAscii = 8 Then                   '   Backspace pressed
                    pintLastKey = 0
                    Do While intPos > 0 And intSelLen = 0
                        intPos = intPos - 1
                        strMaskChar = Mid$(Mask, intPos + 1, 1)
                        If InStr("*%#UL?", strMaskChar) > 0 Or (IsCustomMaskChar(strMaskChar)) Then
                            ' intPos is zero-based here, so this replaces character intPos + 1,
                            ' the slot being cleared.
                            strTextSoFar = Mid$(strTextSoFar, 1, intPos) & strFillChar & Mid$(strTextSoFar, intPos + 2)

                            Exit Do
                        End If
                    Loop
                Else                                                          '   Regular character pressed
                    ' Starting at the caret, literal mask characters are skipped through Case Else
                    ' until a slot decides whether the key is valid. With mask "##/##", text
                    ' "12/__" and caret 2, typing "3" skips "/" to reach slot 3, giving "12/3_"
                    ' with the caret at 4. Past the end of the mask, no key is valid.
                    Do While intPos < Len(Mask)
                        strMaskChar = Mid$(Mask, intPos + 1, 1)
                        If IsCustomMaskChar(strMaskChar) Then
                            If Not IsNothing(parrMaskChars) Then
                                For intLoop = 0 To UBound(parrMaskChars)
                                    If parrMaskChars(intLoop, pMASKCHAR) = strMaskChar Then
                                        ' Valid when the key occurs in the row's column 1 text
                                        ' after passing it through Utility.CC; finding the row
                                        ' ends the scan either way.
                                        bolValidKey = InStr(Utility.CC(parrMaskChars(intLoop, pVALIDCHAR)), Chr(KeyAscii)) > 0
                                        Exit Do
                                    End If
                                Next
                            End If
                        Else
                            Select Case strMaskChar
                                Case "*"
                                    bolValidKey = True
                                    Exit Do
                                Case "%"                  ' allow all digits and '-'
                                    bolValidKey = (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or KeyAscii = Asc("-")
                                    Exit Do
                                Case "#"                  ' allow all digits, '-', and '.'
                                    bolValidKey = (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or KeyAscii = Asc("-") Or KeyAscii = Asc(".")
                                    Exit Do
                                ' "U" accepts A to Z and upper-cases a to z; every other character
                                ' is rejected.
                                Case "U"                  ' allow all letters except numbers
                                    bolValidKey = (KeyAscii >= Asc("A") And KeyAscii <= Asc("Z"))
                                    If Not bolValidKey Then
                                        If KeyAscii >= Microsoft.VisualBasic.Asc("a") And KeyAscii <= Microsoft.VisualBasic.Asc("z") Then
                                            KeyAscii = KeyAscii - 32
                                            bolValidKey = True
                                        End If
                                    End If
                                    Exit Do
                                ' "L" accepts a to z and lower-cases A to Z; every other character
                                ' is rejected.
                                Case "L"                  ' allow all letters
                                    bolValidKey = (KeyAscii >= Asc("a") And KeyAscii <= Asc("z"))
                                    If Not bolValidKey Then
                                        If KeyAscii >= Microsoft.VisualBasic.Asc("A") And KeyAscii <= Microsoft.VisualBasic.Asc("Z") Then
                                            KeyAscii = KeyAscii + 32
                                            bolValidKey = True
                                        End If
                                    End If
                                    Exit Do
                                ' "?" accepts only characters found in CharacterTable.
                                Case "?"                  ' allow all characters
                                    bolValidKey = InStr(CharacterTable, Chr(KeyAscii)) > 0
                                    Exit Do
                                Case Else
                                    intPos = intPos + 1
                            End Select
                        End If
                    Loop
                End If
                If bolValidKey Then
                    ' A valid key overwrites the slot instead of inserting, and the caret moves
                    ' past it. An invalid key leaves the text as it is but moves the caret to the
                    ' slot it was tried on: typing "x" at caret 2 of "12/__" leaves the caret at
                    ' 3.
                    strTextSoFar = Mid$(strTextSoFar, 1, intPos) & Chr(KeyAscii) & Mid$(strTextSoFar, intPos + 2)
                    intPos = intPos + 1
                End If
                ' This assignment raises Change through TextChanged.
                txtCurrent.Text = strTextSoFar
                SelStart = intPos
                KeyAscii = 0
            End If
        End If
    End Sub

    Private Sub txtTextBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox.Enter
        m_blnEnterCell = True
    End Sub
    Private Sub txtTextBox_GotFocus(ByVal sender As Object, ByVal E As System.EventArgs) Handles txtTextBox.GotFocus
        Dim intLen As Integer
        ' Set first so that later Text assignments during focus use fill characters.
        pbolHasFocus = True

        If pbolDoGotFocus Then
            ' Forced to Left while editing; LostFocus applies pintSaveAlignment again.
            Me.Alignment = HorizontalAlignment.Left
            ' Cleared around Focus() so that a GotFocus raised from inside this call skips this
            ' block.
            pbolDoGotFocus = False

            If txtTextBox.Visible And txtTextBox.Enabled Then
                txtTextBox.Focus()
            End If
            pbolDoGotFocus = True
            ' Measured before padding, so FocusSelect selects the text that was there, not the
            ' fill added next.
            intLen = Len(txtTextBox.Text)

            m_blnDontTriggerChange = True
            ' Text strips fill characters and AddFillChar pads unmasked text again; for masked
            ' text, DefaultMask turns blank slots into fill characters ("12/  " becomes "12/__").
            ' Change is muted for this rewrite.
            txtTextBox.Text = DefaultMask(AddFillChar(Text), True)
            m_blnDontTriggerChange = False

            If FocusSelect Then
                SelStart = 0
                SelLength = intLen
            End If
        End If
        RaiseEvent GotFocus(UniqueID)
    End Sub

    ''' <summary>
    ''' Handles a printable key in an unmasked box with fill characters on. It removes any
    ''' selection, strips fill characters, inserts the key at the caret if the result still fits
    ''' MaxLength, writes the text back through Text, and cancels the native key. When there is no
    ''' room, KeyAscii is left as it is and the keystroke goes to the native box.
    ''' </summary>
    Private Sub AddedFillChar(ByRef KeyAscii As Integer)
        Dim strFuture As String, iSelStart As Integer, iSelLen As Integer
        Dim txtCurrent As TextBox

        txtCurrent = txtTextBox

        If UseFillChar And MaxLength > 0 And KeyAscii >= 32 And KeyAscii <= 126 Then
            strFuture = txtCurrent.Text
            iSelLen = 0
            If SelLength > 0 Then
                iSelLen = SelLength
                strFuture = Mid(txtCurrent.Text, 1, SelStart) & Mid(txtCurrent.Text, SelStart + iSelLen + 1)
            End If

            strFuture = RemoveFillChar(strFuture)
            If Len(strFuture) + 1 <= MaxLength Then
                iSelStart = SelStart
                strFuture = Mid(strFuture, 1, iSelStart) & Chr(KeyAscii) & Mid(strFuture, iSelStart + 1)
                ' The caret goes just after the inserted character, clamped to the end of the
                ' text. With caret 4 in "ab___", the stripped text is "ab", the result is "abc",
                ' and the caret ends at 3.
                If Len(strFuture) > iSelStart Then
                    iSelStart = iSelStart + 1
                Else
                    iSelStart = Len(strFuture)
                End If

                ' The Text setter also re-applies CaseStyle to the padded string.
                Text = Utility.PadRight(strFuture, MaxLength, FillChar)
                SelStart = iSelStart
                KeyAscii = 0
            End If
        End If
    End Sub

    Private Function AddFillChar(ByVal strText As String) As String

        ' Masked text is returned as it is because DefaultMask already fills its slots; unmasked
        ' text is passed to Utility.PadRight only when fill is on and MaxLength is positive.
        If Len(Mask) = 0 Then
            If UseFillChar And MaxLength > 0 Then
                AddFillChar = Utility.PadRight(strText, MaxLength, FillChar)
            Else
                AddFillChar = strText
            End If
        Else
            AddFillChar = strText
        End If

    End Function

    Private Sub ResizeBox()

        ' Max keeps the bounds from going negative; a single-line box can end up taller than
        ' requested, so the control grows to match it.
        txtTextBox.SetBounds(0, 0, Max(Me.Width, 0), Max(Me.Height, 0))
        If Me.Height < txtTextBox.Height Then Me.Height = txtTextBox.Height

    End Sub

    ''' <summary>
    ''' Late-bound comparison on untyped arguments; on a tie the first value is returned.
    ''' </summary>
    Public Function Max(ByVal varValue1, ByVal varValue2) As Object
        Max = varValue1
        If varValue2 > varValue1 Then Max = varValue2
    End Function

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim controlFont As Font = New Font("MicroSoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point)

        pintSaveAlignment = 0
        Alignment = HorizontalAlignment.Left
        BackColor = SystemColors.Window
        BorderStyle = BorderStyle.Fixed3D
        CaseStyle = 0
        CharacterTable = ""
        Enabled = True
        ' UseFillChar is assigned after Text and reassigns Text again, so the box is formatted
        ' once more under the final settings.
        FillChar = "_"                      ' must preceed mask because an underscore fillchar ouwld be converted to a space
        FocusSelect = False
        Font = controlFont

        ForeColor = SystemColors.WindowText
        Locked = False
        Mask = ""                           ' mask must preceed text
        MaskChars = Nothing
        MaxLength = 0
        MultiLine = False
        PasswordChar = ""
        Text = ""
        ToolTip = ""
        UseFillChar = False
        pintLastKey = 0
        pbolDoGotFocus = True
        parrMaskChars = Nothing
        pbolHasFocus = False
        m_blnDontTriggerChange = False
        Me.MultiLine = False

    End Sub
    Private Sub ctlTextBox_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

    End Sub
    Public Sub Unload()
        ' Only the inner TextBox is disposed; the user control itself stays alive.
        txtTextBox.Dispose()
    End Sub
    Private Sub UserControl_Resize(ByVal sender As Object, ByVal E As System.EventArgs) Handles Me.Resize
        ResizeBox()
    End Sub
    Public Property MaskChars() As Object
        Get
            MaskChars = parrMaskChars
        End Get
        Set(ByVal Value As Object)
            parrMaskChars = Value
        End Set
    End Property
    Public Property TextLength() As Integer
        Get
            TextLength = txtTextBox.MaxLength
        End Get
        Set(ByVal Value As Integer)
            txtTextBox.MaxLength = Value
        End Set
    End Property
    Public Property CaseStyle() As CaseStyleType
        Get
            CaseStyle = pintCaseStyle
        End Get
        Set(ByVal Value As CaseStyleType)
            pintCaseStyle = Value
            ' Reassigns the raw text so existing content is re-cased; since DefaultCase only runs
            ' when CaseStyle > 0, switching back to MixedCase keeps the current casing.
            Text = txtTextBox.Text
        End Set
    End Property
    Public Property TextColor() As System.Drawing.Color
        Get
            TextColor = txtTextBox.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            txtTextBox.ForeColor = Value
        End Set
    End Property
    Public Property TextRaw() As String
        Get
            TextRaw = txtTextBox.Text
        End Get
        Set(ByVal Value As String)
            ' Same as assigning Text, so the value is masked and re-cased.
            Text = Value
        End Set
    End Property
    Public Property SelStart() As Integer
        Get
            SelStart = txtTextBox.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            txtTextBox.SelectionStart = Value
        End Set
    End Property
    Public Property SelLength() As Integer
        Get
            SelLength = txtTextBox.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            txtTextBox.SelectionLength = Value
        End Set
    End Property
    Public Property SelText() As String
        Get
            SelText = txtTextBox.SelectedText
        End Get
        Set(ByVal Value As String)
            txtTextBox.SelectedText = Value
        End Set
    End Property

    Private Sub txtTextBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox.Click
        If m_blnEnterCell = True Then
            ' The first click after Enter selects from position 0 for the length of the trimmed
            ' text.
            txtTextBox.Select(0, Len(Trim(txtTextBox.Text)))
            m_blnEnterCell = False
        End If
        RaiseEvent Click(UniqueID)
    End Sub

    Private Sub txtTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox.TextChanged
        Dim lngCurPos As Integer

        ' Only an unmasked box reaches this path after backspace or Delete; saving and restoring
        ' SelStart keeps the caret where the edit left it, since assigning the text moves it.
        ' pintLastKey is cleared first so the TextChanged raised by that assignment does not
        ' re-pad again.
        If pintLastKey = 46 Or pintLastKey = 8 Then
            pintLastKey = 0
            lngCurPos = SelStart
            Text = AddFillChar(Text)
            SelStart = lngCurPos
        End If

        If Not m_blnDontTriggerChange Then
            RaiseEvent Change(UniqueID)
        End If
    End Sub
    Private Sub txtTextBox_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox.DoubleClick
        RaiseEvent DblClick(UniqueID)
    End Sub
    Private Sub txtTextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTextBox.KeyDown
        Dim intKeyCode As Integer

        ' Recorded before the host's KeyDown handler runs; KeyPress overwrites it with the
        ' character code.
        pintLastKey = e.KeyCode
        RaiseEvent KeyDown(UniqueID, e)
        ' Keys.Delete is 46, the same value as Asc("."), so ValidateMask takes its decimal-point
        ' exit: it only clears pintLastKey and returns.
        If Len(Mask) > 0 And e.KeyCode = Keys.Delete Then
            intKeyCode = e.KeyCode
            ValidateMask(intKeyCode)
        End If
    End Sub
    Private Sub txtTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTextBox.KeyPress
        pintLastKey = Asc(e.KeyChar)
        Dim tempKeyChar As Integer = Asc(e.KeyChar)
        ' Order matters: the key is re-cased first, so the host and the mask check both see the
        ' styled code, and "U"/"L" slots may change it again.
        tempKeyChar = CheckCaseStyle(tempKeyChar, txtTextBox.Text, SelStart)
        RaiseEvent KeyPress(UniqueID, tempKeyChar)
        If Len(Mask) > 0 Then
            ValidateMask(tempKeyChar)
        Else
            AddedFillChar(tempKeyChar)
        End If
        ' A zero from ValidateMask or AddedFillChar means the text was already written, so the
        ' native insert is suppressed; otherwise the possibly re-cased character replaces the
        ' typed one.
        If tempKeyChar = 0 Then
            e.KeyChar = Chr(0)
            e.Handled = True
        Else
            e.KeyChar = Chr(tempKeyChar)
        End If
    End Sub
    Private Sub txtTextBox_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTextBox.KeyUp
        Dim strMask As String
        ' After any key, if the character right of the caret occurs in Mask but is not a slot
        ' symbol, the caret hops over such literals: right by default, left on the Left arrow.
        ' With "12/__", a caret at 2 moves to 3.
        strMask = Mid(txtTextBox.Text, txtTextBox.SelectionStart + 1, 1)
        Do While InStr(Mask, strMask) > 0 And txtTextBox.SelectionStart < Len(txtTextBox.Text) _
                And InStr("*%#UL?", strMask) = 0 And Not IsCustomMaskChar(strMask)
            If e.KeyCode = Keys.Left Then
                txtTextBox.SelectionStart = txtTextBox.SelectionStart - 1
                ' Leftward hopping stops once the caret nears the start, so Mid never gets a start
                ' below 1.
                If txtTextBox.SelectionStart - 1 < 1 Then Exit Do
                strMask = Mid(txtTextBox.Text, txtTextBox.SelectionStart - 1, 1)
            Else
                txtTextBox.SelectionStart = txtTextBox.SelectionStart + 1
                strMask = Mid(txtTextBox.Text, txtTextBox.SelectionStart + 1, 1)
            End If
        Loop

        RaiseEvent KeyUp(UniqueID, e.KeyCode, e.Shift)
    End Sub
    Private Sub txtTextBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox.LostFocus
        pbolHasFocus = False

        ' Only when not inside GotFocus's own refocus; the fill characters are stripped from the
        ' box with Change muted, and the saved alignment is restored.
        If pbolDoGotFocus Then
            m_blnDontTriggerChange = True

            txtTextBox.Text = RemoveFillChar(txtTextBox.Text)

            m_blnDontTriggerChange = False

            Alignment = pintSaveAlignment
        End If

        RaiseEvent LostFocus(UniqueID)
    End Sub
    ''' <summary>
    ''' The mouse events pass Button as the MouseButtons value converted to Integer, with
    ''' coordinates relative to the inner box.
    ''' </summary>
    Private Sub txtTextBox_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTextBox.MouseMove
        RaiseEvent MouseMove(UniqueID, e.Button, e.X, e.Y)
    End Sub
    Private Sub txtTextBox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTextBox.MouseUp
        RaiseEvent MouseUp(UniqueID, e.Button, e.X, e.Y)
    End Sub
    Private Sub txtTextBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTextBox.MouseDown
        RaiseEvent MouseDown(UniqueID, e.Button, e.X, e.Y)

    End Sub

End Class
