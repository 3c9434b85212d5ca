' Extends the Windows Forms TextBox with input masks, fill-character padding and automatic letter
' casing, and re-raises the base control's events with a caller-supplied UniqueID as the first
' argument. A typed character goes from KeyPress to CheckCaseStyle, then to the public KeyPress
' event, then to ValidateMask when Mask is set or to AddedFillChar otherwise; these write the text
' themselves and set KeyAscii to 0 so the base control inserts nothing. Assigning Text runs the
' value through DefaultMask and then DefaultCase, and reading Text strips fill characters through
' RemoveFillChar. Focus drives the display: GotFocus pads the text with FillChar and LostFocus
' removes it, with m_blnDontTriggerChange keeping those rewrites from raising Change and
' pbolDoGotFocus blocking re-entry. CaseStyle and UseFillChar reformat the current text as soon as
' they are set.
Option Explicit On

Imports System.Data
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class clsTextBox
Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' Stored in pintCaseStyle; any value above MixedCase (0) makes the Text setter run
    ''' DefaultCase, and CheckCaseStyle decides for each typed character how the style changes it.
    ''' </summary>
    Public Enum CaseStyleType
        MixedCase = 0
        UpperCase = 1
        LowerCase = 2
        ProperCase = 3
        FirstCap = 4
    End Enum

    ''' <summary>
    ''' Every event hands back UniqueID so one handler can serve several boxes; KeyDown's e and
    ''' KeyPress's KeyAscii are ByRef, so a handler can change the key, and a KeyAscii of 0 makes
    ''' the KeyPress handler swallow it. KeyUp's Shift receives e.Shift, a Boolean converted to
    ''' Integer, so a held Shift arrives as -1.
    ''' </summary>
    Public Delegate Sub ChangeEventHandler(ByVal UniqueID As Object)
    Public Delegate Sub ClickEventHandler(ByVal UniqueID As Object)
    Public Delegate Sub DblClickEventHandler(ByVal UniqueID As Object)
    Public Delegate Sub GotFocusEventHandler(ByVal UniqueID As Object)
    Public Delegate Sub KeyDownEventHandler(ByVal UniqueID As Object, ByRef e As KeyEventArgs)
    Public Delegate Sub KeyPressEventHandler(ByVal UniqueID As Object, ByRef KeyAscii As Integer)
    Public Delegate Sub KeyUpEventHandler(ByVal UniqueID As Object, ByVal KeyCode As Integer, ByVal Shift As Integer)
    Public Delegate Sub LostFocusEventHandler(ByVal UniqueID As Object)
    Public Delegate Sub MouseDownEventHandler(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Delegate Sub MouseMoveEventHandler(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Delegate Sub MouseUpEventHandler(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)

    Public Event Change                             As ChangeEventHandler
    Public Event Click                              As ClickEventHandler
    Public Event DblClick                           As DblClickEventHandler
    Public Event GotFocus                           As GotFocusEventHandler
    Public Event KeyDown                            As KeyDownEventHandler
    Public Event KeyPress                           As KeyPressEventHandler
    Public Event KeyUp                              As KeyUpEventHandler
    Public Event LostFocus                          As LostFocusEventHandler
    Public Event MouseDown                          As MouseDownEventHandler
    Public Event MouseMove                          As MouseMoveEventHandler
    Public Event MouseUp                            As MouseUpEventHandler

    ''' <summary>
    ''' Set by the owner and passed unchanged as the first argument of every event this class
    ''' raises.
    ''' </summary>
    Public UniqueID                                 As Object


    Public Overloads Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
        Get
            ContextMenuStrip = MyBase.ContextMenuStrip
        End Get
        Set(ByVal Value As System.Windows.Forms.ContextMenuStrip)
            MyBase.ContextMenuStrip = Value
        End Set
    End Property

    ''' <summary>
    ''' Alias for TextAlign; GotFocus forces it to Left while the box has focus, and LostFocus sets
    ''' it from pintSaveAlignment.
    ''' </summary>
    Public Property Alignment() As System.Windows.Forms.HorizontalAlignment
        Get
            Alignment = TextAlign
        End Get
        Set(ByVal Value As System.Windows.Forms.HorizontalAlignment)
            TextAlign = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the key code after applying CaseStyle to one character typed at zero-based caret
    ''' position intSelStart in strText. When DefaultCase calls it, r_strText accumulates the
    ''' converted text, with each call appending the returned character; when KeyPress calls it,
    ''' r_strText is left at its default and ignored.
    ''' </summary>
    Private Function CheckCaseStyle(ByVal KeyAscii As Integer, ByVal strText As String, ByVal intSelStart As Integer, Optional ByRef r_strText As String = "") As Integer

        Dim i                                       As Integer
        Dim bolStartWord                            As Boolean
        Dim strWord                                 As String
        ' Short words that ProperCase lowers again when a space is typed after them, unless they
        ' are the first word.
        Dim arrUnCaps(0 To 8)                       As String

        arrUnCaps(0) = "IS"
        arrUnCaps(1) = "THE"
        arrUnCaps(2) = "THAT"
        arrUnCaps(3) = "OR"
        arrUnCaps(4) = "EITHER"
        arrUnCaps(5) = "AND"
        arrUnCaps(6) = "AS"
        arrUnCaps(7) = "A"
        arrUnCaps(8) = "OF"

        Select Case CaseStyle
            Case CaseStyleType.UpperCase
                If KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then
                    ' ASCII lower- and upper-case letters are 32 apart, so 'a' (97) becomes 'A'
                    ' (65); characters outside a to z pass unchanged.
                    KeyAscii = KeyAscii - 32
                End If
            Case CaseStyleType.LowerCase
                If KeyAscii >= Asc("A") And KeyAscii <= Asc("Z") Then
                    KeyAscii = KeyAscii + 32
                End If
            ' Only the very first character of the text is capitalised; everything after it keeps
            ' the case it was typed in.
            Case CaseStyleType.FirstCap
                If intSelStart = 0 Then
                    If KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then
                        KeyAscii = KeyAscii - 32
                    End If
                End If
            ' A letter starts a word at the start of the text, after a space or apostrophe, or
            ' after 'Mc'. Mid$ is one-based, so Mid$(strText, intSelStart, 1) is the character
            ' just before the caret, and the two-character read covers the pair ending there.
            ' Example: typing 'd' after 'Mc' at caret 2 gives 'McD'.
            Case CaseStyleType.ProperCase
                If intSelStart = 0 Then
                    bolStartWord = True
                    Exit Select
                End If
                'check second letter in case of Mc
                If Mid$(strText, intSelStart, 1) = " " Or Mid$(strText, intSelStart, 1) = "'" Or _
                    Mid$(strText, IIf(intSelStart - 1 > 1, intSelStart - 1, 1), 2) = "Mc" Then
                    bolStartWord = True
                    Exit Select
                End If
                ' The rest runs only when a space is typed, and it lowers a finished small word.
                If KeyAscii <> Asc(" ") Then Exit Select
                Dim intPos                              As Integer
                ' Finds the space before the word just completed; when there is none, the word is
                ' the first one and keeps its capital.
                intPos = InStrRev(strText, " ", intSelStart)
                If intPos <= 0 Then Exit Select
                ' Example: text 'Jack And' with the caret at 8 finds the space at 5, reads 'AND',
                ' matches the list and rewrites the text as 'Jack and' before the space is added.
                strWord = UCase(Mid$(strText, intPos + 1, intSelStart - intPos))
                For i = 0 To UBound(arrUnCaps)
                    If arrUnCaps(i) = strWord Then
                        ' Writes the base text directly and then moves the caret to the end of the
                        ' text, so the typed space lands there.
                        MyBase.Text = Strings.Left(strText, intPos) & _
                                  LCase(arrUnCaps(i)) & Mid$(strText, intSelStart + 1)
                        r_strText = Strings.Left(r_strText, intPos) & LCase(arrUnCaps(i))
                        Me.SelStart = Len(MyBase.Text)
                        Exit For
                    End If
                Next
        End Select
        ' Shared by every style, but bolStartWord is set only in the ProperCase branch, so this
        ' upper-cases the first letter of each word there.
        If KeyAscii >= Asc("a") And KeyAscii <= Asc("z") And bolStartWord Then
            KeyAscii = KeyAscii - 32
        End If
        ' Appending here keeps r_strText in step with the character actually kept, including after
        ' a lowered word has been rebuilt above.
        r_strText = r_strText & Chr(KeyAscii)
        CheckCaseStyle = KeyAscii
    End Function

    ''' <summary>
    ''' Recases a whole string by replaying its characters through CheckCaseStyle as if they were
    ''' typed one by one at their own positions, reading context from the original string and
    ''' collecting the result in strNewText. Example: with UpperCase, 'ab' becomes 'AB'.
    ''' </summary>
    Private Function DefaultCase(ByVal strText As String) As String
        Dim intIndex                                As Integer
        Dim strNewText                              As String 'used to retain actual cDefaultCase value (won't change text property)
        strNewText = ""
        For intIndex = 1 To Len(strText)
            ' Position intIndex - 1 is the zero-based caret the character would have been typed
            ' at. Under ProperCase, a space after a listed word also writes MyBase.Text inside
            ' CheckCaseStyle; the Text setter assigns the returned string afterwards, which
            ' replaces that write.
            Call CheckCaseStyle(Asc(Mid$(strText, intIndex, 1)), strText, intIndex - 1, strNewText)
        Next
        DefaultCase = strNewText
    End Function

    ''' <summary>
    ''' Lays strText over Mask position by position, so the result has the mask's length. Literal
    ''' mask characters are copied from Mask, and each placeholder (*, %, #, U, L, ? or a custom
    ''' MaskChars entry) takes the character at the same index of strText, or the fill character
    ''' when that is blank or missing. Text characters at literal positions are dropped, so input
    ''' must carry the literals in place. Example: Mask '##/##', strText '1234' and fill '_' give
    ''' '12/4_'. With no Mask, strText comes back unchanged.
    ''' </summary>
    Public Function DefaultMask(ByVal strText As String, ByVal bolUseFill As Boolean) As String

        Dim intIndex                                As Integer
        Dim strMask                                 As String
        Dim strMaskChar                             As String
        Dim strMaskDisplay                          As String
        Dim strFillChar                             As String

        'Apply mask to given string without using accompanying properties
        If Len(Mask) > 0 Then
            ' FillChar shows only when both the property and the caller ask for it; otherwise
            ' empty placeholders become spaces. The Text setter passes pbolHasFocus, so fill
            ' characters appear only while the box has focus.
            strFillChar = IIf(UseFillChar And bolUseFill, FillChar, " ")
            strMaskDisplay = ""
            For intIndex = 1 To Len(Mask)
                strMaskChar = Mid$(Mask, intIndex, 1)
                If InStr("*%#UL?", strMaskChar) = 0 And Not IsCustomMaskChar(strMaskChar) Then
                    strMaskDisplay = strMaskDisplay & strMaskChar
                Else
                    ' Trim$ turns a space into an empty string, so a blanked placeholder is
                    ' refilled below.
                    strMask = Trim$(Mid$(strText, intIndex, 1))
                    ' A leftover fill character is shown as a space when fill characters are
                    ' switched off.
                    If strMask = FillChar And Not UseFillChar Then strMask = " "
                    strMaskDisplay = strMaskDisplay & IIf(Len(strMask) = 0, strFillChar, strMask)
                End If
            Next
            DefaultMask = strMaskDisplay
        Else
            DefaultMask = strText
        End If
    End Function

    Public Overloads Property BackColor() As System.Drawing.Color
        Get
            BackColor = MyBase.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            MyBase.BackColor = Value
        End Set
    End Property

    Public Overloads Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            BorderStyle = MyBase.BorderStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            MyBase.BorderStyle = Value
        End Set
    End Property

    Public Overloads Property CharacterTable() As String
        Get
            CharacterTable = pstrCharacterTable
        End Get
        Set(ByVal Value As String)
            pstrCharacterTable = Value
        End Set
    End Property

    Private Function CheckTextDefault(ByVal strMask As Object, ByVal strTextDefault As Object) As String
        Dim intIndex                                As Integer

        If Len(strTextDefault) > 0 And Len(strMask) > 0 Then
            For intIndex = 1 To Len(strTextDefault)
                If Mid$(strTextDefault, intIndex, 1) <> " " Then

                    strMask = Mid$(strMask, 1, intIndex - 1) & _
                            Mid$(strTextDefault, intIndex, 1) & _
                            Mid$(strMask, intIndex + 1)
                End If
            Next
        End If
        CheckTextDefault = strMask
    End Function

    Public Overloads Property Enabled() As Boolean
        Get
            Enabled = MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    Dim m_blnMultiLine                              As Boolean
    ''' <summary>
    ''' Keeps its own copy of the value and reads that copy back rather than the base property.
    ''' </summary>
    Public Overrides Property Multiline() As Boolean
        Get
            Multiline = m_blnMultiLine
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Multiline = Value
            m_blnMultiLine = Value
        End Set
    End Property

    Public Overloads Property FillChar() As String
        Get
            FillChar = pstrFillChar
        End Get
        Set(ByVal Value As String)
            ' Only the first character is kept; an empty value stays empty.
            pstrFillChar = Strings.Left(Value, 1)
        End Set
    End Property

    Public Overloads Property FocusSelect() As Boolean
        Get
            FocusSelect = pbolFocusSelect
        End Get
        Set(ByVal Value As Boolean)
            pbolFocusSelect = Value
        End Set
    End Property

    ''' <summary>
    ''' MaskChars is a two-dimensional array in which each row holds a placeholder character in
    ''' column pMASKCHAR and its allowed characters in column pVALIDCHAR. UBound gives the last row,
    ''' and when no array is set no character counts as custom.
    ''' </summary>
    Private Function IsCustomMaskChar(ByVal strMaskChar As String) As Boolean
        Dim i                                       As Integer
        IsCustomMaskChar = False
        If Not IsNothing(parrMaskChars) Then
            For i = 0 To UBound(parrMaskChars)
                If strMaskChar = parrMaskChars(i, pMASKCHAR) Then
                    IsCustomMaskChar = True
                    Exit For
                End If
            Next
        End If
    End Function

    Public Overloads Property Font() As System.Drawing.Font
        Get
            Font = MyBase.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            MyBase.Font = Value
        End Set
    End Property

    Public Overloads Property ForeColor() As System.Drawing.Color
        Get
            ForeColor = MyBase.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            MyBase.ForeColor = Value
        End Set
    End Property

    Public Overloads Property Locked() As Boolean
        Get
            Locked = Me.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.ReadOnly = Value
        End Set
    End Property

    Public Overloads Property Mask() As String
        Get
            Mask = pstrMask
        End Get
        Set(ByVal Value As String)
            ' Setting a non-empty mask caps MaxLength at the mask length and clears the text. The
            ' clear goes through the Text setter, so the box then shows the mask literals with
            ' blank or filled placeholders; for '##/##' without focus this is '  /  '. An empty
            ' mask leaves MaxLength as it was.
            pstrMask = Value
            If Len(pstrMask) > 0 Then MaxLength = Len(pstrMask)
            Me.Text = ""
        End Set
    End Property

    ''' <summary>
    ''' Another name for MaxLength, reading and writing the same base value.
    ''' </summary>
    Public Overloads Property MaxCharacters() As Integer
        Get
            MaxCharacters = MyBase.MaxLength()
        End Get
        Set(ByVal Value As Integer)
            MyBase.MaxLength = Value
        End Set
    End Property

    Public Overrides Property MaxLength() As Integer
        Get
            MaxLength = MyBase.MaxLength
        End Get
        Set(ByVal Value As Integer)
            MyBase.MaxLength = Value
        End Set
    End Property

    Public Overloads Property Cursor() As System.Windows.Forms.Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal Value As System.Windows.Forms.Cursor)
            MyBase.Cursor = Value
        End Set
    End Property

    Public Overloads Property PasswordChar() As String
        Get
            PasswordChar = MyBase.PasswordChar
        End Get
        Set(ByVal Value As String)
            ' A value longer than one character shows an error box and leaves the current password
            ' character in place.
            If Len(Value) > 1 Then
                MsgBox("Invalid Property Value!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Microsoft Visual Basic")
            Else
                MyBase.PasswordChar = Strings.Left(Value, 1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Undoes fill-character padding, but only when UseFillChar is on and MaxLength is positive.
    ''' Without a mask, fill characters are stripped from the right up to the first other character,
    ''' so 'ab__' becomes 'ab'. With a mask, each fill character is replaced by a space so positions
    ''' still line up with Mask, so '12/__' becomes '12/  '.
    ''' </summary>
    Private Function RemoveFillChar(ByVal strText As String) As String
        Dim intPos                                  As Integer
        If UseFillChar And MaxLength > 0 Then
            Dim intLen                              As Integer
            intLen = Len(strText)
            If Len(Mask) = 0 Then
                For intPos = intLen To 1 Step -1
                    If Mid$(strText, intPos, 1) <> FillChar Then Exit For
                    strText = Strings.Left(strText, intPos - 1)
                Next intPos
            Else
                For intPos = 1 To intLen
                    If Mid$(strText, intPos, 1) = FillChar Then
                        strText = Mid$(strText, 1, intPos - 1) & " " & Mid$(strText, intPos + 1)
                    End If
                Next intPos
            End If
        End If
        RemoveFillChar = strText
    End Function

    Public Overloads Property Text() As String
        Get
            ' Callers get the text without padding; TextRaw returns it as displayed.
            Text = RemoveFillChar(MyBase.Text)
        End Get
        Set(ByVal Value As String)
            ' The case pass below reads back through this property's getter, so it works on the
            ' masked text after RemoveFillChar, and only when CaseStyle is not MixedCase.
            MyBase.Text = DefaultMask(Value, pbolHasFocus)
            If CaseStyle > 0 Then MyBase.Text = DefaultCase(Text)
        End Set
    End Property

    Public Property ToolTip() As String
        Get
            Dim tt                                  As New System.Windows.Forms.ToolTip()
            ToolTip = tt.GetToolTip(Me)
        End Get
        Set(ByVal Value As String)
            Dim tt                                  As New System.Windows.Forms.ToolTip()
            tt.SetToolTip(Me, Value)
        End Set
    End Property

    Public Overloads Property UseFillChar() As Boolean
        Get
            UseFillChar = pbolUseFillChar
        End Get
        Set(ByVal Value As Boolean)
            pbolUseFillChar = Value
            ' Reassigns the displayed text through the Text setter so it is masked again under the
            ' new setting.
            Text = MyBase.Text
        End Set
    End Property

    ''' <summary>
    ''' Applies one keystroke to the masked text. A period, and any key other than printable ASCII
    ''' (32 to 126) or Backspace (8), is left alone and reaches the base control unchanged; every
    ''' other key is written into the text here, and KeyAscii is then set to 0.
    ''' </summary>
    Private Sub ValidateMask(ByRef KeyAscii As Integer)
        Dim strText                                 As String
        Dim strMaskChar                             As String
        Dim intPos                                  As Integer
        Dim intSelLen                               As Integer
        Dim strFillChar                             As String
        Dim bolMatch                                As Boolean
        Dim i                                       As Integer

        ' Working through a TextBox reference means .Text reads and writes the base property, not
        ' the shadowing Text of this class, so the string goes in exactly as it is built here.
        With CType(Me, System.Windows.Forms.TextBox)

            If Len(Mask) > 0 Then
                If KeyAscii = Asc(".") Then
                    pintLastKey = 0
                Else

                    If (KeyAscii >= 32 And KeyAscii <= 126) Or KeyAscii = 8 Then

                        bolMatch = False
                        ' Placeholders cleared here get the fill character when UseFillChar is on,
                        ' and a space otherwise.
                        strFillChar = IIf(UseFillChar, FillChar, " ")
                        strText = .Text
                        intPos = SelStart
                        intSelLen = 0
                        If SelLength > 0 Then
                            intSelLen = SelLength
                            ' A selection is blanked first and the text is masked again with fill
                            ' characters, so typing over a selection empties it before the key
                            ' lands.
                            strText = Mid$(.Text, 1, intPos) & Space(intSelLen) & Mid$(.Text, intPos + intSelLen + 1)
                            strText = DefaultMask(strText, True)
                        End If

                        If KeyAscii = 8 Then

                            pintLastKey = 0
                            ' Moves left past literal mask characters and blanks the nearest
                            ' placeholder, leaving the caret on it. At the start of the text, or
                            ' with a selection (already blanked above), nothing more changes.
                            ' Example: "12/3_" with the caret at 4 gives "12/__" with the caret
                            ' at 3.
                            Do While intPos > 0 And intSelLen = 0
                                intPos = intPos - 1
                                strMaskChar = Mid$(Mask, intPos + 1, 1)
                                If InStr("*%#UL?", strMaskChar) > 0 Or IsCustomMaskChar(strMaskChar) Then
                                    strText = Mid$(strText, 1, intPos) & strFillChar & Mid$(strText, intPos + 2)
                                    Exit Do
                                End If
                            Loop

                        Else

                            ' Starting at the caret, walks right over literal mask characters to
                            ' the first placeholder and tests the key against that placeholder's
                            ' rule. At or beyond the end of Mask the loop does not run, bolMatch
                            ' stays False and the key is discarded.
                            Do While intPos < Len(Mask)
                                strMaskChar = Mid$(Mask, intPos + 1, 1)
                                If IsCustomMaskChar(strMaskChar) Then
                                    If Not IsNothing(parrMaskChars) Then
                                        For i = 0 To UBound(parrMaskChars)
                                            If parrMaskChars(i, pMASKCHAR) = strMaskChar Then
                                                ' A custom placeholder accepts the key only if it
                                                ' appears, case-sensitively, among the allowed
                                                ' characters taken from the row's pVALIDCHAR column.
                                                bolMatch = InStr(Utility.CC(parrMaskChars(i, pVALIDCHAR)), Chr(KeyAscii), CompareMethod.Binary) > 0
                                                Exit Do
                                            End If
                                        Next
                                    End If
                                Else
                                    Select Case strMaskChar
                                        Case "*"
                                            bolMatch = True
                                            Exit Do
                                        ' '%' takes digits or a minus sign; '#' below also takes a
                                        ' period.
                                        Case "%"
                                            bolMatch = (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) _
                                                        Or KeyAscii = Asc("-")
                                            Exit Do
                                        Case "#"
                                            bolMatch = (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) _
                                                        Or KeyAscii = Asc("-") _
                                                        Or KeyAscii = Asc(".")
                                            Exit Do
                                        ' 'U' and 'L' accept letters of either case and convert
                                        ' them to the placeholder's case, which also changes
                                        ' KeyAscii for the caller.
                                        Case "U"
                                            bolMatch = KeyAscii >= Asc("A") And KeyAscii <= Asc("Z")
                                            If Not bolMatch And KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then
                                                KeyAscii = KeyAscii - 32
                                                bolMatch = True
                                            End If
                                            Exit Do
                                        Case "L"
                                            bolMatch = KeyAscii >= Asc("a") And KeyAscii <= Asc("z")
                                            If Not bolMatch And KeyAscii >= Asc("A") And KeyAscii <= Asc("Z") Then
                                                KeyAscii = KeyAscii + 32
                                                bolMatch = True
                                            End If
                                            Exit Do
                                        ' '?' accepts any character found in CharacterTable.
                                        Case "?"
                                            bolMatch = InStr(Me.CharacterTable, Chr(KeyAscii), CompareMethod.Binary) > 0
                                            Exit Do
                                        Case Else
                                            'merely skip it
                                            intPos = intPos + 1
                                    End Select
                                End If
                            Loop
                        End If

                        ' Overwrites the placeholder at the caret rather than inserting, and moves
                        ' the caret past it. Example: Mask '##/##', text '12/__', caret 2 and key
                        ' '3': position 2 is '/', so the walk stops at 3, giving '12/3_' with the
                        ' caret at 4.
                        If bolMatch Then
                            strText = Mid$(strText, 1, intPos) & Chr(KeyAscii) & Mid$(strText, intPos + 2)
                            intPos = intPos + 1
                        End If

                        ' The text is written back even when nothing matched, and the caret moves
                        ' to intPos, which is past any literals skipped above.
                        .Text = strText
                        Me.SelStart = intPos
                        ' Zero tells the KeyPress handler to mark the key as handled.
                        KeyAscii = 0

                    End If

                End If

            End If

        End With
    End Sub

    Public Sub UnLoad()
        Dispose()
    End Sub

    Private Sub clsTextBox_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

    End Sub

    ''' <summary>
    ''' Marks that focus has arrived, so the next Click selects the text.
    ''' </summary>
    Private Sub txtTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        m_blnEnterCell = True
    End Sub

    ''' <summary>
    ''' Runs only while pbolDoGotFocus is True. The flag is cleared around Me.Focus() and around
    ''' raising GotFocus, so focus events set off from inside this body, including LostFocus, skip
    ''' their work instead of repeating it.
    ''' </summary>
    Private Sub txtTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        Dim intSelLen                               As Integer
        ' Set first so the Text setter uses fill characters for any text assigned while the box
        ' has focus.
        pbolHasFocus = True
        If pbolDoGotFocus Then
            Me.Alignment = System.Windows.Forms.HorizontalAlignment.Left
            pbolDoGotFocus = False
            If Me.Visible And MyBase.Enabled Then
                Me.Focus()
            End If
            pbolDoGotFocus = True

            ' The length is taken before padding, so FocusSelect selects only the real text: 'ab'
            ' with MaxLength 5 becomes 'ab___' with its first two characters selected.
            intSelLen = Len(MyBase.Text)
            m_blnDontTriggerChange = True
            ' Me.Text strips any fill characters first, AddFillChar pads to MaxLength when there
            ' is no mask, and DefaultMask fills empty placeholders when there is one;
            ' m_blnDontTriggerChange keeps this rewrite from raising Change.
            MyBase.Text = DefaultMask(Me.AddFillChar(Me.Text), True)
            m_blnDontTriggerChange = False
            If Me.FocusSelect Then
                Me.SelStart = 0
                Me.SelLength = intSelLen
            End If
            pbolDoGotFocus = False
            RaiseEvent GotFocus(Me.UniqueID)
            pbolDoGotFocus = True
        End If

    End Sub

    ''' <summary>
    ''' Handles a keystroke when there is no Mask but UseFillChar is on and MaxLength is positive.
    ''' The key is inserted into the unpadded text at the caret, the result is padded to MaxLength
    ''' with FillChar again, and KeyAscii is zeroed so the base control adds nothing. If the insert
    ''' would exceed MaxLength, the key is left as it was.
    ''' </summary>
    Private Sub AddedFillChar(ByRef KeyAscii As Integer)
        Dim strText                                 As String
        Dim intPos                                  As Integer
        Dim intSelLen                               As Integer
        With CType(Me, System.Windows.Forms.TextBox)
            If UseFillChar And MaxLength > 0 Then
                If KeyAscii >= 32 And KeyAscii <= 126 Then
                    strText = .Text
                    intSelLen = 0
                    If SelLength > 0 Then
                        intSelLen = SelLength
                        ' Any selection is cut out first so the key replaces it.
                        strText = Mid$(.Text, 1, SelStart) & Mid$(.Text, SelStart + intSelLen + 1)
                    End If
                    ' Trailing fill characters are removed so the length check counts only real
                    ' characters.
                    strText = RemoveFillChar(strText)
                    If Len(strText) + 1 <= MaxLength Then
                        intPos = SelStart
                        strText = Mid$(strText, 1, intPos) & Chr(KeyAscii) & Mid$(strText, intPos + 1)
                        ' A caret inside the padding is pulled back to just after the new
                        ' character. Example: 'ab__' with the caret at 4 and key 'c' is stripped
                        ' to 'ab', the insert gives 'abc', and the caret goes to 3.
                        If Len(strText) > intPos Then
                            intPos = intPos + 1
                        Else
                            intPos = Len(strText)
                        End If
                        ' Assigned through the Text setter, so CaseStyle is applied to the result
                        ' as well; the string comes from Utility.PadRight called with MaxLength
                        ' and FillChar.
                        Text = Utility.PadRight(strText, MaxLength, FillChar)
                        SelStart = intPos
                        KeyAscii = 0
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Pads with FillChar to MaxLength only when there is no mask; masked text gets its fill
    ''' characters from DefaultMask instead.
    ''' </summary>
    Private Function AddFillChar(ByVal strText As String) As String
        If Len(Mask) = 0 Then
            If (UseFillChar And MaxLength > 0) Then
                AddFillChar = Utility.PadRight(strText, MaxLength, FillChar)
            Else
                AddFillChar = strText
            End If
        Else
            AddFillChar = strText
        End If
    End Function

    Public Function Max(ByVal varValue1 As Object, ByVal varValue2 As Object) As Object
        Max = varValue1
        If varValue2 > varValue1 Then Max = varValue2
    End Function

    ''' <summary>
    ''' Holds a CaseStyleType value; the CaseStyle property reads and writes it.
    ''' </summary>
    Private pintCaseStyle                           As Integer

    Private pstrCharacterTable                      As String

    Private pstrFillChar                            As String

    Private pbolFocusSelect                         As Boolean

    Private pstrMask                                As String

    Private pbolUseFillChar                         As Boolean

    'parrMaskChars Indexes
    Private Const pMASKCHAR                         As Integer = 0 'array index for Mask Char
    Private Const pVALIDCHAR                        As Integer = 1 'array index for Valid Char
    ''' <summary>
    ''' Two-dimensional array of custom placeholders, or Nothing; IsCustomMaskChar describes its
    ''' layout.
    ''' </summary>
    Private parrMaskChars                           As Object

    Private pintSaveAlignment                       As Integer

    ''' <summary>
    ''' Last key code from KeyDown or character code from KeyPress. TextChanged pads again after
    ''' Delete (46) or Backspace (8), and ValidateMask clears this field.
    ''' </summary>
    Private pintLastKey                             As Integer

    ''' <summary>
    ''' Re-entry guard shared by the focus handlers; it is True except while GotFocus is calling
    ''' Focus or raising its event.
    ''' </summary>
    Private pbolDoGotFocus                          As Boolean

    ''' <summary>
    ''' True between GotFocus and LostFocus; the Text setter passes it to DefaultMask to choose
    ''' between fill characters and spaces.
    ''' </summary>
    Private pbolHasFocus                            As Boolean

    ''' <summary>
    ''' While True, TextChanged does not raise Change; the focus handlers set it around their own
    ''' rewrites.
    ''' </summary>
    Private m_blnDontTriggerChange                  As Boolean

    ''' <summary>
    ''' Set by Enter and cleared by the first Click that follows.
    ''' </summary>
    Private m_blnEnterCell                          As Boolean

    ''' <summary>
    ''' Order matters here: Mask is cleared before Text is assigned, and the CaseStyle, Mask,
    ''' UseFillChar and Text setters each pass the current text through the Text setter again.
    ''' </summary>
    Public Sub New()

        m_blnEnterCell = False
        m_blnMultiLine = False

        Dim font1                                   As New System.Drawing.Font("MicroSoft Sans Serif", CType(8.0!, Single), System.Drawing.FontStyle.Regular, _
            System.Drawing.GraphicsUnit.Point)

        pintSaveAlignment = 0
        Me.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        CaseStyle = CInt(CaseStyleType.MixedCase)
        CharacterTable = ""
        Enabled = True
        FillChar = "_"
        FocusSelect = False
        Font = font1
        ForeColor = System.Drawing.SystemColors.WindowText
        Locked = False
        Mask = ""
        MaskChars = Nothing
        ' With MaxLength 0, unmasked padding stays off until a positive MaxLength is set, because
        ' AddFillChar, AddedFillChar and RemoveFillChar all require one.
        MaxLength = 0
        Me.Multiline = False
        PasswordChar = ""
        Text = ""
        ToolTip = ""
        UseFillChar = False
        pintLastKey = 0
        pbolDoGotFocus = True
        parrMaskChars = Nothing
        pbolHasFocus = False
        m_blnDontTriggerChange = False
        'Default for Multiline   = 0 (False)
        Multiline = False
    End Sub

    Public Property MaskChars() As Object
        Get
            MaskChars = parrMaskChars
        End Get
        Set(ByVal Value As Object)
            parrMaskChars = Value
        End Set
    End Property

    Public Overloads Property CaseStyle() As CaseStyleType
        Get
            CaseStyle = pintCaseStyle
        End Get
        Set(ByVal Value As CaseStyleType)
            'hope that this is OK!
            pintCaseStyle = Value
            Text = MyBase.Text 'Reapply case style according to new property
        End Set
    End Property

    Public Overloads Property TextColor() As System.Drawing.Color
        Get
            TextColor = MyBase.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            MyBase.ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the text as displayed, with mask literals and fill characters; the setter
    ''' is the same as assigning Text.
    ''' </summary>
    Public Property TextRaw() As String
        Get
            'read textbox w/o mask or case applied
            TextRaw = MyBase.Text
        End Get
        Set(ByVal Value As String)
            'allow programmer to set entire formatted text at once
            Text = Value
        End Set
    End Property

    Public Overloads Property SelStart() As Integer
        Get
            SelStart = Me.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            Me.SelectionStart = Value
        End Set
    End Property

    Public Overloads Property SelLength() As Integer
        Get
            SelLength = MyBase.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            MyBase.SelectionLength = Value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the selection through the base control, then cuts the text back to MaxLength when
    ''' that is positive and restores the caret to where the selection began. Example: MaxLength 5,
    ''' 'abcde' with 'c' selected and new value 'xyz' gives 'abxyzde', which is cut to 'abxyz' with
    ''' the caret at 2.
    ''' </summary>
    Public Overloads Property SelText() As String
        Get
            SelText = MyBase.SelectedText
        End Get
        Set(ByVal Value As String)
            Dim intSelStart                         As Long

            intSelStart = MyBase.SelectionStart
            MyBase.SelectedText = Value
            If MaxLength > 0 Then If Len(MyBase.Text) > MaxLength Then MyBase.Text = Strings.Left(MyBase.Text, MaxLength)
            If intSelStart <= MaxLength Then MyBase.SelectionStart = intSelStart
        End Set
    End Property

    ''' <summary>
    ''' On the first click after entering, selects from the start for the length of the text with
    ''' surrounding spaces trimmed; later clicks leave the selection alone.
    ''' </summary>
    Private Sub txtTextBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
        If m_blnEnterCell Then
            Me.Select(0, Len(Trim(MyBase.Text)))
            m_blnEnterCell = False
        End If
        RaiseEvent Click(Me.UniqueID)
    End Sub

    ''' <summary>
    ''' After Delete or Backspace the text is shorter, so it is padded again. pintLastKey is cleared
    ''' first so the TextChanged raised by that assignment does not pad a second time, and the caret
    ''' is saved and restored because assigning Text moves it.
    ''' </summary>
    Private Sub txtTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.TextChanged
        Dim intSelPos As Integer
        If pintLastKey = 46 Or pintLastKey = 8 Then
            pintLastKey = 0
            intSelPos = SelStart
            Me.Text = AddFillChar(Me.Text)
            SelStart = intSelPos
        End If
        If Not m_blnDontTriggerChange Then
            RaiseEvent Change(Me.UniqueID)
        End If
    End Sub

    Private Sub txtTextBox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DoubleClick
        RaiseEvent DblClick(Me.UniqueID)
    End Sub

    ''' <summary>
    ''' Raises the public event before the mask check so a handler sees the key first; Delete in a
    ''' masked box is then passed on to ValidateMask.
    ''' </summary>
    Private Sub txtTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        pintLastKey = e.KeyCode
        RaiseEvent KeyDown(Me.UniqueID, e)
        If Len(Mask) > 0 And e.KeyCode = Keys.Delete Then
            Dim KeyAscii                            As Integer = CInt(e.KeyCode)
            ValidateMask(KeyAscii)
        End If
    End Sub

    ''' <summary>
    ''' The public KeyPress sees the key after case conversion and before masking, so any change a
    ''' handler makes still goes through ValidateMask or AddedFillChar.
    ''' </summary>
    Private Sub txtTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
        pintLastKey = Asc(e.KeyChar)
        Dim KeyAscii As Integer = Asc(e.KeyChar)

        KeyAscii = CheckCaseStyle(KeyAscii, MyBase.Text, Me.SelStart)

        RaiseEvent KeyPress(Me.UniqueID, KeyAscii)
        If Len(Mask) > 0 Then
            ValidateMask(KeyAscii)
        Else
            AddedFillChar(KeyAscii)
        End If

        ' A KeyAscii of 0 from a handler, ValidateMask or AddedFillChar cancels the key; otherwise
        ' the possibly converted character replaces the one typed.
        If KeyAscii = 0 Then
            e.KeyChar = Nothing
            e.Handled = True
        Else
            e.KeyChar = Chr(KeyAscii)
        End If
    End Sub

    ''' <summary>
    ''' Moves the caret off literal mask characters so it rests on a placeholder, stepping right, or
    ''' left after the Left arrow key. The test is whether the character at the caret occurs
    ''' anywhere in Mask and is not a placeholder symbol. Example: with Mask '##/##' and text
    ''' '12/__', a caret landing at 2 moves to 3.
    ''' </summary>
    Private Sub txtTextBox_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyUp
        Dim strMaskChar                             As String
        strMaskChar = Mid$(MyBase.Text, Me.SelectionStart + 1, 1)
        Do While InStr(Mask, strMaskChar) > 0 _
             And Me.SelectionStart < Len(MyBase.Text) _
             And InStr("*%#UL?", strMaskChar) = 0 _
             And Not IsCustomMaskChar(strMaskChar)
            If e.KeyCode = Keys.Left Then
                Me.SelectionStart = Me.SelectionStart - 1
                If Me.SelectionStart - 1 < 1 Then
                    Exit Do
                Else
                    strMaskChar = Mid$(MyBase.Text, Me.SelectionStart - 1, 1)
                End If
            Else
                Me.SelectionStart = Me.SelectionStart + 1
                strMaskChar = Mid$(MyBase.Text, Me.SelectionStart + 1, 1)
            End If
        Loop

        RaiseEvent KeyUp(Me.UniqueID, e.KeyCode, e.Shift)

    End Sub

    ''' <summary>
    ''' Skipped while GotFocus is itself calling Focus. Strips the padding without raising Change
    ''' (with a mask, fill characters become spaces), restores the saved alignment and raises
    ''' LostFocus.
    ''' </summary>
    Private Sub txtTextBox_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.LostFocus
        pbolHasFocus = False
        If pbolDoGotFocus Then
            m_blnDontTriggerChange = True
            MyBase.Text = RemoveFillChar(MyBase.Text)
            m_blnDontTriggerChange = False
            Me.Alignment = CType(pintSaveAlignment, System.Windows.Forms.HorizontalAlignment)
            RaiseEvent LostFocus(Me.UniqueID)
        End If
    End Sub

    ''' <summary>
    ''' The mouse handlers forward the button as an Integer and the X and Y coordinates as Single,
    ''' along with UniqueID.
    ''' </summary>
    Private Sub txtTextBox_MouseMove(ByVal sender As Object, ByVal MouseEventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        RaiseEvent MouseMove(Me.UniqueID, MouseEventArgs.Button, MouseEventArgs.X, MouseEventArgs.Y)
    End Sub

    Private Sub txtTextBox_MouseUp(ByVal sender As Object, ByVal MouseEventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        RaiseEvent MouseUp(Me.UniqueID, MouseEventArgs.Button, MouseEventArgs.X, MouseEventArgs.Y)
    End Sub

    Private Sub txtTextBox_MouseDown(ByVal sender As Object, ByVal MouseEventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        RaiseEvent MouseDown(Me.UniqueID, MouseEventArgs.Button, MouseEventArgs.X, MouseEventArgs.Y)
    End Sub

End Class
