''' <summary>
''' Numeric entry control that stacks a plain text box and an up-down spinner at the same bounds and
''' shows only one of them, chosen by Spin. Keys typed in the text box pass through CheckDouble,
''' which admits digits, a single decimal separator and a minus key that flips the sign in place.
''' Value reads from whichever editor is visible and strips punctuation before parsing, while
''' setting Value writes both editors and reformats the text from MoneyFormat, DecimalPlaces and
''' CustomFormat. When the text box loses focus or the spinner changes, MinValue and MaxValue clamp
''' the number unless both are zero. Each inner event is raised again with UniqueID so one handler
''' can serve many instances.
''' </summary>
Public Class ctlDoubleBox

  Public Event Change(ByVal UniqueID As Object)
  Public Event Click(ByVal UniqueID As Object)
  Public Event DblClick(ByVal UniqueID As Object)
  Public Event GotFocus(ByVal UniqueID As Object)
  Public Event KeyDown(ByVal UniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs)
  Public Event KeyPress(ByVal UniqueID As Object, ByRef KeyAscii As Integer)
  Public Event KeyUp(ByVal UniqueID As Object, ByVal KeyCode As Integer, ByVal Shift As Integer)
  Public Event MouseDown(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
  Public Event MouseMove(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
  Public Event MouseUp(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
  Public Event ValueChanged(ByVal UniqueID As Object)
  Public Event OnDataChanged()

  ''' <summary>
  ''' Untyped public field, so it holds any Object; it is passed unchanged as the first argument of
  ''' every event this control raises.
  ''' </summary>
  Public UniqueID 'This property is intentionally no longer a property so that it will opperate faster

  Private m_strCustomFormat As String
  Private pbolMoneyFormat As Boolean
  Private pdblMaxValue As Double
  Private pdblMinValue As Double
  Private pbolFocusSelect As Boolean
  Private pintSpinType As clsControls.SpinType

  ''' <summary>
  ''' Decimal separator used by CheckDouble and by the Value getter; nothing in this class assigns
  ''' it after this initialiser, so Value parses with Val.
  ''' </summary>
  Private m_strDecimal = "." 'decimal point
  ''' <summary>
  ''' Set on Enter and cleared by the first Click that follows, so only the click that brings focus
  ''' selects the whole contents and later clicks place the caret normally.
  ''' </summary>
  Private m_blnEnterCell As Boolean = False
  ''' <summary>
  ''' One ToolTip component serves both inner editors and is disposed with the control.
  ''' </summary>
  Private m_objToolTip As New System.Windows.Forms.ToolTip

  ''' <summary>
  ''' Both editors fill the control; if the text box will not shrink below its font height, the
  ''' control grows to that height instead of clipping it.
  ''' </summary>
  Private Sub ResizeBox()
    txtNumericBox.SetBounds(0, 0, Width, Height)
    txtTextBox.SetBounds(0, 0, Width, Height)
    If Height < txtNumericBox.Height Then Height = txtNumericBox.Height
  End Sub

  ''' <summary>
  ''' Rebuilds the displayed text from Value only when CustomFormat is non-blank; with a blank
  ''' format the text built by the caller stays as it is.
  ''' </summary>
  Private Sub AssignCustomFormat()
    Dim dblValue As Double

    If Len(Trim(CustomFormat)) > 0 Then
      dblValue = Value
      ' "PERCENT" or any format containing % appends a literal % without scaling, e.g. Value 12.5
      ' with 2 decimal places shows "12.50%", not "1250%".
      If UCase(CustomFormat) = "PERCENT" Or InStr(CustomFormat, "%") > 0 Then
        If txtNumericBox.DecimalPlaces > 0 Then
          ' The pattern forces DecimalPlaces digits and then allows up to five more, e.g. 3 places
          ' gives "0.000#####", so 1.5 shows "1.500" and 1.23456 shows "1.23456".
          txtTextBox.Text = Format(Value, "0." & StrDup(txtNumericBox.DecimalPlaces, "0") & "#####")
        Else
          txtTextBox.Text = Trim(dblValue)
        End If
        txtTextBox.Text = txtTextBox.Text & "%"
      Else
        ' Any other format goes straight to Format, e.g. "#,##0.00" turns 1234.5 into "1,234.50".
        txtTextBox.Text = Format(dblValue, CustomFormat)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Returns the key to keep, or 0 to drop it. KeyPress calls it with KeyCode 0 and KeyDown with
  ''' KeyAscii 0; the result is KeyCode when that survives and KeyAscii otherwise.
  ''' </summary>
  Private Function CheckDouble(ByVal KeyAscii As Integer, ByVal KeyCode As Integer) As Integer

    Dim j As Integer
    Dim k As Integer
    Dim spacesAfterDecimal As Integer
    Dim spacesBeforeDecimal As Integer

    'trap for numbers and zero - any number will work
    If KeyAscii >= 48 And KeyAscii <= 57 Or KeyAscii = 45 Or KeyCode = 109 Or (KeyAscii = Asc(m_strDecimal) Or KeyCode = 110 And m_strDecimal = ".") Then
      ' A separator key is dropped when the text already contains one.
      If KeyAscii = 46 Or KeyCode = Asc(m_strDecimal) Then
        If InStr(txtTextBox.Text, m_strDecimal) > 0 Or (txtNumericBox.DecimalPlaces = 0 And txtNumericBox.DecimalPlaces > 0) Then  'only 1 decimal place.
          KeyAscii = 0
          KeyCode = 0
        End If
      ElseIf KeyAscii = 45 Or KeyCode = 109 Then    'was the minus key pressed?
        ' When the whole text is selected it is cleared first, so minus starts a new negative
        ' number instead of negating the old one.
        If Len(Trim(txtTextBox.Text)) = txtTextBox.SelectionLength Then txtTextBox.Text = ""
        If Len(Trim(txtTextBox.Text)) > 0 And NC(txtTextBox.Text) <> 0 Then  'if there is text, and the text is not 0
          ' The caret shifts by one for the "-" added or removed, e.g. text "25" with caret 2
          ' gives k = 3 and "-25" with the caret still after the 5; Max keeps k from going below
          ' 0.
          k = CInt(Max(txtTextBox.SelectionStart + IIf(NC(txtTextBox.Text) > 0, 1, -1), 0))
          txtTextBox.Text = Trim(CStr(CDbl(txtTextBox.Text) * -1))
          txtTextBox.SelectionStart = k
        Else
          ' Empty or zero text becomes a lone "-" with the caret after it, so the next digit
          ' builds a negative number.
          txtTextBox.Text = "-"
          txtTextBox.SelectionStart = 1
        End If
        ' The minus is always consumed here because the sign change has already been written into
        ' the text.
        KeyAscii = 0
        KeyCode = 0
      End If
      ' A digit is blocked when the caret sits after the separator and the fraction already has
      ' DecimalPlaces digits, e.g. 2 places, text "3.14" and caret 4: the separator is at 2,
      ' spacesAfterDecimal is 2 and 2 + 1 > 2, so a third fractional digit is dropped, while a
      ' digit typed in the integer part still goes through.
      If (KeyAscii >= 48 And KeyAscii <= 57) And (txtNumericBox.DecimalPlaces > 0 Or txtNumericBox.DecimalPlaces > 0) Then
        k = txtTextBox.SelectionStart
        j = CInt(InStr(txtTextBox.Text, m_strDecimal) - 1)
        spacesAfterDecimal = CInt(-1)
        If j = -1 Then
          spacesBeforeDecimal = Len(txtTextBox.Text)
        Else
          spacesAfterDecimal = Len(txtTextBox.Text) - InStr(txtTextBox.Text, m_strDecimal)
        End If
        '(k >= j) - is that cursor location after the decimal point? 
        '(spacesAfterDecimal + 1 >) is the text after the decimal point less than or equal to the decimal places allowed
        If (spacesAfterDecimal > -1) And (k >= InStr(txtTextBox.Text, m_strDecimal)) And (spacesAfterDecimal + 1 > txtNumericBox.DecimalPlaces) Then
          KeyAscii = 0
          KeyCode = 0
        End If
      Else
        ' Without decimal places, a second separator is still refused.
        If KeyAscii = 46 Or KeyCode = Asc(m_strDecimal) Then
          If InStr(txtTextBox.Text, m_strDecimal) > 0 Then
            KeyAscii = 0
            KeyCode = 0
          End If
        End If
      End If
    Else
      ' Every other key is dropped except KeyCode 46 from KeyDown and KeyAscii 8 (Backspace).
      If KeyCode <> 46 And KeyAscii <> 8 Then  'Delete Key
        KeyAscii = 0
        KeyCode = 0
      End If
    End If

    CheckDouble = CInt(IIf(KeyCode = 0, KeyAscii, KeyCode))

  End Function

  ''' <summary>
  ''' This and the appearance properties below read from the spinner and write both editors, so
  ''' switching Spin never shows a box styled differently.
  ''' </summary>
  Public Overloads Property BackColor() As System.Drawing.Color
    Get
      Return txtNumericBox.BackColor
    End Get
    Set(value As System.Drawing.Color)
      txtNumericBox.BackColor = value
      txtTextBox.BackColor = value
    End Set
  End Property

  Public Property SelText() As String
    Get
      Return txtTextBox.SelectedText
    End Get
    Set(ByVal Value As String)
      txtTextBox.SelectedText = Value
    End Set
  End Property

  Public Overloads Property BorderStyle() As System.Windows.Forms.BorderStyle
    Get
      Return txtNumericBox.BorderStyle
    End Get
    Set(ByVal value As System.Windows.Forms.BorderStyle)
      txtNumericBox.BorderStyle = value
      txtTextBox.BorderStyle = value
    End Set
  End Property

  Public Overloads Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
    Get
      Return txtTextBox.ContextMenuStrip
    End Get
    Set(ByVal Value As System.Windows.Forms.ContextMenuStrip)
      txtTextBox.ContextMenuStrip = Value
      txtNumericBox.ContextMenuStrip = Value
    End Set
  End Property

  Overloads Property Enabled() As Boolean
    Get
      Return txtNumericBox.Enabled
    End Get
    Set(ByVal Value As Boolean)
      txtNumericBox.Enabled = Value
      txtTextBox.Enabled = Value
    End Set
  End Property

  ''' <summary>
  ''' When true, each GotFocus selects the editor's contents.
  ''' </summary>
  Public Property FocusSelect() As Boolean
    Get
      Return pbolFocusSelect
    End Get
    Set(ByVal Value As Boolean)
      pbolFocusSelect = Value
    End Set
  End Property

  Overloads Property Font() As System.Drawing.Font
    Get
      Return txtNumericBox.Font
    End Get
    Set(ByVal Value As System.Drawing.Font)
      txtNumericBox.Font = Value
      txtTextBox.Font = Value
      ResizeBox()
    End Set
  End Property

  Public Overloads Property ForeColor() As System.Drawing.Color
    Get
      Return txtNumericBox.ForeColor
    End Get
    Set(value As System.Drawing.Color)
      txtNumericBox.ForeColor = value
      txtTextBox.ForeColor = value
    End Set
  End Property

  Public Property Locked() As Boolean
    Get
      Return txtNumericBox.ReadOnly
    End Get
    Set(ByVal Value As Boolean)
      txtNumericBox.ReadOnly = Value
      txtTextBox.ReadOnly = Value
    End Set
  End Property

  Public Overloads Property MouseIcon() As System.Windows.Forms.Cursor
    Get
      Return txtNumericBox.Cursor
    End Get
    Set(ByVal value As Windows.Forms.Cursor)
      txtNumericBox.Cursor = value
      txtTextBox.Cursor = value
    End Set
  End Property

  Public Overloads Property ToolTip() As String
    Get
      Return m_objToolTip.GetToolTip(txtNumericBox)
    End Get
    Set(ByVal Value As String)
      m_objToolTip.SetToolTip(txtNumericBox, Value)
      m_objToolTip.SetToolTip(txtTextBox, Value)
    End Set
  End Property

  ''' <summary>
  ''' Reads the text box when Spin is 0 and the spinner otherwise; text that cannot be parsed yields
  ''' 0.
  ''' </summary>
  Public Overloads Property Value() As Double
    Get
      Dim varValue As Double = 0
      Dim i As Integer
      Dim strValue As String
      If Spin = 0 Then
        strValue = txtTextBox.Text
      Else
        strValue = Trim(Str(txtNumericBox.Value))
      End If

      ' For "CURRENCY" the text is parsed back through a Currency format, and non-numeric text
      ' yields 0.
      If (UCase(CustomFormat) = "CURRENCY") Then
        If IsNumeric(strValue) Then varValue = CDbl(Format(strValue, "Currency"))
      Else
        ' Removes every listed punctuation character except the separator, so "1,234.5" becomes
        ' "1234.5" and "12.5%" becomes "12.5"; "-" is not in the list, so the sign survives.
        For i = 1 To Len("~`!@#$%^&*()_+=}{][':;><?/|\,.") 'Don't Strip Out Periods
          If Mid("~`!@#$%^&*()_+=}{][':;><?/|\,.", i, 1) <> m_strDecimal Then strValue = Replace(strValue, Mid("~`!@#$%^&*()_+=}{][':;><?/|\,.", i, 1), "")
        Next i

        If IsNumeric(strValue) And Len(strValue) > 0 Then
          If m_strDecimal = "." Then
            ' Val reads "." as the separator and stops at the first character it cannot use.
            varValue = Val(strValue)
          Else
            varValue = CDbl(strValue)
          End If
        End If
      End If
      Return varValue
    End Get
    Set(ByVal value As Double)
      ' The spinner is updated even while hidden, so switching Spin later shows the same number.
      txtNumericBox.Value = CDec(value)
      ' MoneyFormat fixes two decimals and skips CustomFormat, e.g. 3 becomes "3.00".
      If MoneyFormat Then
        txtTextBox.Text = Format(Trim(value), "0.00")
      Else
        txtTextBox.Text = Trim(value)

        If txtNumericBox.DecimalPlaces > 0 Then
          txtTextBox.Text = Format(NC(txtTextBox.Text), "0." & StrDup(txtNumericBox.DecimalPlaces, "0") & "#####")
        End If
        ' A non-blank CustomFormat replaces the text built just above.
        AssignCustomFormat()
      End If

    End Set
  End Property

  Public Property MoneyFormat() As Boolean
    Get
      Return pbolMoneyFormat
    End Get
    Set(ByVal Value As Boolean)
      pbolMoneyFormat = Value

      If pbolMoneyFormat Then
        ' Turning MoneyFormat on sets 2 decimal places; turning it off leaves DecimalPlaces as it
        ' was.
        txtNumericBox.DecimalPlaces = CInt(IIf(Value, 2, 0))
      End If
    End Set
  End Property

  ''' <summary>
  ''' Stored on the spinner, but it also drives the text box's formatting and CheckDouble's digit
  ''' limit, and txtNumericBox_ValueChanged can raise it.
  ''' </summary>
  Overloads Property DecimalPlaces() As Integer
    Get
      Return txtNumericBox.DecimalPlaces
    End Get
    Set(ByVal Value As Integer)
      txtNumericBox.DecimalPlaces = Value
    End Set
  End Property

  Property TextColor() As System.Drawing.Color
    Get
      Return txtNumericBox.ForeColor
    End Get
    Set(ByVal Value As System.Drawing.Color)
      txtNumericBox.ForeColor = Value
      txtTextBox.ForeColor = Value
    End Set
  End Property

  Property Spin() As clsControls.SpinType
    Get
      Return pintSpinType
    End Get
    Set(ByVal Value As clsControls.SpinType)
      ' Both editors are hidden first; Left_Spin and Right_Spin show the spinner with its arrows
      ' on that side, and any other value shows the plain text box.
      pintSpinType = Value
      txtTextBox.Visible = False
      txtNumericBox.Visible = False
      Select Case pintSpinType
        Case clsControls.SpinType.Left_Spin
          txtNumericBox.Visible = True
          txtNumericBox.UpDownAlign = LeftRightAlignment.Left
        Case clsControls.SpinType.Right_Spin
          txtNumericBox.Visible = True
          txtNumericBox.UpDownAlign = LeftRightAlignment.Right
        Case Else
          txtTextBox.Visible = True
      End Select
    End Set
  End Property

  Property SpinChange() As Double
    Get
      Return txtNumericBox.Increment
    End Get
    Set(ByVal Value As Double)
      txtNumericBox.Increment = CDec(Value)
    End Set
  End Property

  ''' <summary>
  ''' Used for clamping only while MinValue or MaxValue is non-zero; with both at 0 there is no
  ''' limit.
  ''' </summary>
  Property MaxValue() As Double
    Get
      Return pdblMaxValue
    End Get
    Set(ByVal Value As Double)
      pdblMaxValue = Value
    End Set
  End Property

  Property MinValue() As Double
    Get
      Return pdblMinValue
    End Get
    Set(ByVal Value As Double)
      pdblMinValue = Value
    End Set
  End Property

  Property FillColor() As System.Drawing.Color
    Get
      Return txtNumericBox.BackColor()

    End Get
    Set(ByVal value As System.Drawing.Color)
      txtNumericBox.BackColor = value
      txtTextBox.BackColor = value
    End Set
  End Property

  Property CustomFormat() As String
    Get
      Return m_strCustomFormat
    End Get
    Set(ByVal Value As String)
      m_strCustomFormat = Value
    End Set
  End Property

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Dim ufont As New Font("MicroSoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point) 'Original Font.

    BackColor = SystemColors.Window
    BorderStyle = Windows.Forms.BorderStyle.Fixed3D
    CustomFormat = ""
    Enabled = True
    FocusSelect = False
    ' The Font setter also runs ResizeBox, so the control's height follows this font.
    Font = ufont
    ForeColor = SystemColors.WindowText
    Locked = False
    MoneyFormat = False
    MouseIcon = Nothing
    Spin = clsControls.SpinType.No_Spin
    SpinChange = 1
    MaxValue = 0
    MinValue = 0
    ToolTip = ""
    ' Value is set last so its text is formatted with the settings assigned above.
    Value = 0


  End Sub

  Private Sub txtNumericBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumericBox.Click
    If m_blnEnterCell Then
      ' Str gives a positive number a leading space, and Trim removes it so the selection covers
      ' only the digits.
      txtNumericBox.Select(0, Len(Trim(Str(txtNumericBox.Value))))
      m_blnEnterCell = False
    End If
    RaiseEvent Click(UniqueID)
  End Sub

  Private Sub txtTextBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox.Click
    If m_blnEnterCell Then
      txtTextBox.Select(0, Len(txtTextBox.Text))
      m_blnEnterCell = False
    End If
    RaiseEvent Click(UniqueID)
  End Sub

  Private Sub txtNumericBox_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumericBox.DoubleClick
    RaiseEvent DblClick(UniqueID)
  End Sub

  Private Sub txtTextBox_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox.DoubleClick
    RaiseEvent DblClick(UniqueID)
  End Sub

  Private Sub txtNumericBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumericBox.Enter
    m_blnEnterCell = True
  End Sub

  Private Sub txtNumericBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumericBox.GotFocus
    If FocusSelect Then txtNumericBox.Select(0, Len(txtNumericBox.Value))
    RaiseEvent GotFocus(UniqueID)
  End Sub

  Private Sub txtTextBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox.Enter
    m_blnEnterCell = True
  End Sub

  Private Sub txtTextBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox.GotFocus
    If FocusSelect Then txtTextBox.Select(0, Len(txtTextBox.Text))
    RaiseEvent GotFocus(UniqueID)
  End Sub

  Private Sub txtNumericBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNumericBox.KeyDown
    RaiseEvent KeyDown(UniqueID, e)
  End Sub

  Private Sub txtNumericBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNumericBox.KeyPress
    RaiseEvent KeyPress(UniqueID, Asc(e.KeyChar))
  End Sub

  Private Sub txtNumericBox_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNumericBox.KeyUp
    RaiseEvent KeyUp(UniqueID, CInt(e.KeyCode), CInt(e.Shift))
  End Sub

  Private Sub txtTextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTextBox.KeyDown
    ' CheckDouble is given KeyAscii 0, so it judges only by key code here; a zero result
    ' suppresses the KeyPress that would follow.
    If (e.KeyCode = Asc(m_strDecimal) Or e.KeyCode = Keys.Subtract) AndAlso CheckDouble(0, CInt(e.KeyCode)) = 0 Then
      'The sign is already applied here, so no KeyPress follows
      e.SuppressKeyPress = True
    End If
    RaiseEvent KeyDown(UniqueID, e)
  End Sub

  Private Sub txtTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTextBox.KeyPress
    ' The main-keyboard minus is remembered because CheckDouble has already applied the sign and
    ' returns 0 for it.
    Dim blnMinus As Boolean = Asc(e.KeyChar) = 45
    e.KeyChar = Chr(CheckDouble(Asc(e.KeyChar), 0))
    ' Subscribers are briefly shown "-", and then the character is reset to 0 so the text box does
    ' not insert a second minus.
    If blnMinus Then e.KeyChar = "-"
    RaiseEvent KeyPress(UniqueID, Asc(e.KeyChar))
    If blnMinus Then e.KeyChar = Chr(0)
    ' A zero character marks the key as handled, so the text box ignores every key CheckDouble
    ' dropped.
    If Asc(e.KeyChar) = 0 Then e.Handled = True

  End Sub

  Private Sub txtTextBox_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTextBox.KeyUp
    RaiseEvent KeyUp(UniqueID, CInt(e.KeyCode), CInt(e.Shift))
  End Sub

  Private Sub txtTextBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox.LostFocus
    ' Clamping exits early because the Value setter has already rewritten and formatted the text,
    ' e.g. with MinValue 1 and MaxValue 10, typing 15 leaves "10".
    If (MinValue <> 0) Or (MaxValue <> 0) Then
      If Value < MinValue Then
        Value = MinValue
        Exit Sub
      ElseIf Value > MaxValue Then
        Value = MaxValue
        Exit Sub
      End If
    End If

    If MoneyFormat Then
      ' MoneyFormat reformats the raw text to two decimals; otherwise the text is rebuilt from the
      ' parsed Value.
      txtTextBox.Text = Format(txtTextBox.Text, "0.00")
    Else
      If txtNumericBox.DecimalPlaces > 0 Then
        txtTextBox.Text = Format(Value, "0." & StrDup(txtNumericBox.DecimalPlaces, "0") & "#####")
      End If
      AssignCustomFormat()
    End If
  End Sub

  Private Sub txtNumericBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtNumericBox.MouseDown
    RaiseEvent MouseDown(UniqueID, CInt(e.Button), e.X, e.Y)

  End Sub

  Private Sub txtNumericBox_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtNumericBox.MouseUp
    RaiseEvent MouseUp(UniqueID, CInt(e.Button), e.X, e.Y)
  End Sub

  Private Sub txtNumericBox_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumericBox.ValueChanged
    ' Setting Value writes the spinner again and can raise this handler once more with the clamped
    ' number; the early exit stops this pass from raising the change events.
    If (MinValue <> 0) Or (MaxValue <> 0) Then
      If Value < MinValue Then
        Value = MinValue
        txtNumericBox.Value = CDec(Value)
        Exit Sub
      ElseIf Value > MaxValue Then
        Value = MaxValue
        txtNumericBox.Value = CDec(Value)
        Exit Sub
      End If
    End If

    ' Widens the spinner's decimal places to show up to seven fractional digits, checking from the
    ' deepest, e.g. 2.125 gives 0 remainders at 10^7 through 10^4, then 2125 Mod 10 = 5 at 10^3,
    ' so 3 places; whole numbers leave DecimalPlaces unchanged, and it is never lowered here.
    If txtNumericBox.Value * 10000000 Mod 10 <> 0 Then
      txtNumericBox.DecimalPlaces = 7
    ElseIf txtNumericBox.Value * 1000000 Mod 10 <> 0 Then
      txtNumericBox.DecimalPlaces = 6
    ElseIf txtNumericBox.Value * 100000 Mod 10 <> 0 Then
      txtNumericBox.DecimalPlaces = 5
    ElseIf txtNumericBox.Value * 10000 Mod 10 <> 0 Then
      txtNumericBox.DecimalPlaces = 4
    ElseIf txtNumericBox.Value * 1000 Mod 10 <> 0 Then
      txtNumericBox.DecimalPlaces = 3
    ElseIf txtNumericBox.Value * 100 Mod 10 <> 0 Then
      txtNumericBox.DecimalPlaces = 2
    ElseIf txtNumericBox.Value * 10 Mod 10 <> 0 Then
      txtNumericBox.DecimalPlaces = 1
    End If

    ' The spinner raises ValueChanged, OnDataChanged and Change in that order, while text edits
    ' raise only Change and OnDataChanged.
    RaiseEvent ValueChanged(UniqueID)
    RaiseEvent OnDataChanged()
    RaiseEvent Change(Me.UniqueID)
  End Sub

  Private Sub txtTextBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtTextBox.MouseDown
    RaiseEvent MouseDown(UniqueID, CInt(e.Button), e.X, e.Y)
  End Sub

  Private Sub txtTextBox_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtTextBox.MouseMove
    RaiseEvent MouseMove(UniqueID, CInt(e.Button), e.X, e.Y)
  End Sub

  Private Sub txtTextBox_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtTextBox.MouseUp
    RaiseEvent MouseUp(UniqueID, CInt(e.Button), e.X, e.Y)
  End Sub

  Private Sub txtTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextBox.TextChanged
    RaiseEvent Change(UniqueID)
    RaiseEvent OnDataChanged()
  End Sub

  Private Sub ctlDoubleBox_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
    m_objToolTip.Dispose()
  End Sub

  ''' <summary>
  ''' Disposes only the two inner editors; the control itself and its tooltip remain until the
  ''' control is disposed.
  ''' </summary>
  Public Sub Unload()
    txtNumericBox.Dispose()
    txtTextBox.Dispose()
  End Sub

  Private Sub ctlDoubleBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    ResizeBox()
  End Sub

  ReadOnly Property FormattedText() As String
    Get
      Dim dblValue As Double
      Dim strValue As String

      ' The raw text is converted to Double implicitly, so empty or non-numeric text throws an
      ' InvalidCastException.
      dblValue = txtTextBox.Text
      ' Applies MoneyFormat or DecimalPlaces but not CustomFormat, e.g. "12.5" with 3 places gives
      ' "12.500".
      If MoneyFormat Then
        strValue = Format(Trim(CStr(dblValue)), "0.00")
      Else
        strValue = Trim(CStr(dblValue))
        If txtNumericBox.DecimalPlaces > 0 Then
          strValue = Format(dblValue, "0." & StrDup(txtNumericBox.DecimalPlaces, "0") & "#####")
        End If
      End If
      Return strValue
    End Get
  End Property

  Property Text() As String
    Get
      ' Returns the displayed text with any formatting, such as a trailing "%".
      Return txtTextBox.Text
    End Get
    Set(ByVal Value As String)
      ' Non-numeric strings are ignored; numeric ones go through Value, so the usual formatting is
      ' applied.
      If IsNumeric(Value) Then Me.Value = Val(Value)
    End Set
  End Property

  ''' <summary>
  ''' A key that reaches the control itself starts a new entry: both editors are replaced by that
  ''' character and the caret is placed after it, while a disabled control marks the key as handled.
  ''' </summary>
  Public Sub OnKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
    If Enabled = True Then
      txtNumericBox.Value = CDec(e.KeyChar.ToString)
      txtTextBox.Text = CStr(e.KeyChar.ToString)
      txtTextBox.SelectionStart = 1
    Else
      e.Handled = True
    End If
  End Sub
End Class
