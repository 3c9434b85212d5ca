' A WinForms TextBox subclass for entering a double. Key presses pass through CheckDouble, which
' lets in only digits, one leading minus sign and one decimal separator, and refuses digits beyond
' DecimalPlaces. The Value getter parses the text back into a number. Its setter writes formatted
' text, applying MoneyFormat or DecimalPlaces first and then CustomFormat through
' AssignCustomFormat. On losing focus the box enforces MinValue and MaxValue and reformats the
' text, and base mouse, key and text events are re-raised carrying the caller-set UniqueID.
Imports System.Drawing
Imports System.Windows.Forms

Public Class clsDoubleBox
    Inherits TextBox

#Region "Events"
    Public Event Change(ByVal UniqueID As Object)
    Public Event Click(ByVal UniqueID As Object)
    Public Event DblClick(ByVal UniqueID As Object)
    Public Event GotFocus(ByVal UniqueID As Object)
    Public Event KeyDown(ByVal UniqueID As Object, ByRef e As KeyEventArgs)
    Public Event KeyPress(ByVal UniqueID As Object, ByRef KeyAscii As Integer)
    Public Event KeyUp(ByVal UniqueID As Object, ByVal KeyCode As Integer, ByVal Shift As Integer)
    Public Event MouseDown(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Event MouseMove(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Event MouseUp(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Event ValueChanged(ByVal UniqueID As Object)
    Public Event OnDataChanged()
#End Region
#Region "Variables"
    ''' <summary>
    ''' Blank means no custom formatting. "PERCENT" or any text containing % selects the percent
    ''' path in AssignCustomFormat, and anything else is handed to Format as a pattern.
    ''' </summary>
    Dim m_strCustomFormat As String
    Dim pbolMoneyFormat As Boolean
    Dim pdblMaxValue As Double
    Dim pdblMinValue As Double
    Dim pbolFocusSelect As Boolean
    ''' <summary>
    ''' Unless this is No_Spin, the Value getter ignores the text and parses "0" instead.
    ''' </summary>
    Dim pintSpinType As clsControls.SpinType
#End Region

    ''' <summary>
    ''' Set by the owner and only passed along as the first argument of the raised events, so one
    ''' handler can serve several boxes.
    ''' </summary>
    Public UniqueID As Object

    'set below to blank or comma if your regional settings are not
    'United States format. Only one decimal point
    Dim m_strDecimal = "."

    ' The following trick allows the control to behave as
    ' one entity when TAB'n through a form
    Dim m_blnEnterCell As Boolean = False

    ''' <summary>
    ''' Number of digits allowed after the separator. A value of 0 turns off both the typing limit
    ''' and fixed-decimal reformatting, and MoneyFormat forces it to 2.
    ''' </summary>
    Dim m_intDecimalPlaces As Integer

    Private Sub AssignCustomFormat()

        If Len(Trim(CustomFormat)) > 0 Then
            Dim intValue As Double
            ' Value is read before the text is overwritten because the getter parses MyBase.Text.
            ' The getter strips "%", so rerunning this on "12.50%" reads 12.5, and the EndsWith
            ' check keeps the suffix single.
            intValue = Value

            ' Change this to reflect properties
            If (UCase(CustomFormat) = "PERCENT" Or InStr(CustomFormat, "%") > 0) Then
                If DecimalPlaces > 0 Then
                    ' Percent text keeps the fixed decimal count: Value 12.5 with DecimalPlaces 2
                    ' becomes "12.50" and then "12.50%". With 0 places the existing text is kept
                    ' and only the suffix is added.
                    MyBase.Text = Format(Value, "0." & StrDup(DecimalPlaces, "0"))
                End If
                If Not MyBase.Text.EndsWith("%") Then
                    MyBase.Text = MyBase.Text & "%"
                End If
                Exit Sub
            End If

            ' Any other non-blank pattern goes to Format, e.g. "#,##0.00" turns 1234.5 into
            ' "1,234.50" under US settings, and the Value getter strips the comma again when
            ' reading.
            MyBase.Text = Format(intValue, CustomFormat)

        Else
            Exit Sub
        End If

    End Sub

    ' This subroutine will filter out any keys pressed which are not
    ' numeric or a decimal. It also insures that there is only one
    ' decimal point. Finally, it will enforce auto decimal place if selected

    Private Function CheckDouble(KeyAscii As Integer, KeyCode As Integer) As Integer

        ' Returns the code to let through, or 0 to refuse the key. KeyPress calls it with KeyCode
        ' 0, so the result is the possibly zeroed KeyAscii, and KeyDown calls it with KeyAscii 0,
        ' so the result is the key code unless refused.
        Dim intCnt As Integer, intNumDecimals As Integer, intDecimal As Integer

        ' The following statement filters out all non-numeric characters

        If (((KeyAscii >= 48) And (KeyAscii <= 57)) Or _
            KeyAscii = 45 Or KeyCode = Keys.Subtract) Or _
                (KeyAscii = Asc(m_strDecimal) Or _
                (KeyCode = Keys.Decimal And m_strDecimal = ".")) Then

            ' A separator is refused once the text already holds one.
            If ((KeyAscii = 46) Or (KeyCode = Asc(m_strDecimal))) Then

                If (InStr(MyBase.Text, CStr(m_strDecimal)) > 0 Or (DecimalPlaces = 0 And DecimalPlaces > 0)) Then
                    KeyAscii = 0
                    KeyCode = 0
                End If

            ElseIf KeyAscii = Asc("-") Or KeyCode = Keys.Subtract Then

                ' A minus sign is accepted only into an empty or all-blank box, so it can only
                ' lead the number; with "12" present, "-" is refused.
                If Len(Trim(MyBase.Text)) > 0 Then
                    KeyAscii = 0
                    KeyCode = 0
                End If

            End If

            ' The following code looks for the decimal and enforces DecimalPlaces
            ' if set

            If (((KeyAscii >= 48) And _
                (KeyAscii <=
                57)) And (DecimalPlaces > 0 Or DecimalPlaces > 0)) Then
                ' intDecimal is the zero-based index of the separator, or -1 if it is absent, and
                ' intNumDecimals counts the characters after it. With text "3.14" and
                ' DecimalPlaces 2, InStr gives 2, so intNumDecimals is 2 and a third digit is
                ' refused because 3 > 2. Without a separator, any number of digits is taken.
                intDecimal = InStr(MyBase.Text, CStr(m_strDecimal)) - 1
                intNumDecimals = -1
                If intDecimal = -1 Then
                    intCnt = Len(MyBase.Text)
                Else
                    intNumDecimals = Len(MyBase.Text) - InStr(MyBase.Text, CStr(m_strDecimal))
                End If

                If intNumDecimals > -1 And (intDecimal + 1) >= InStr(MyBase.Text, CStr(m_strDecimal)) Then
                    If intNumDecimals + 1 > DecimalPlaces Then
                        KeyAscii = 0
                        KeyCode = 0
                    End If
                End If

            ElseIf (KeyAscii = Asc(m_strDecimal) Or KeyCode = Keys.Decimal) Then
                'this code prevents people from being able to put reverse commas in such as
                '  in German systems

                If InStr(MyBase.Text, CStr(m_strDecimal)) > 0 Then
                    KeyAscii = 0
                    KeyCode = 0
                End If

            End If
            ' This code traps nonvalid characters - just pass it through
        ElseIf KeyCode <> Keys.Delete And KeyAscii <> Keys.Back Then
            ' Everything else is refused except Delete and Backspace (code 8), so editing keys
            ' keep working.
            KeyAscii = 0
            KeyCode = 0
        End If
        ' A refused key has both codes zeroed, so the result is 0 whichever branch IIf takes.
        CheckDouble = IIf(KeyCode = 0, KeyAscii, KeyCode)
    End Function

#Region "Properties"

    ''' <summary>
    ''' These Overloads properties pass straight through to the TextBox members of the same name.
    ''' </summary>
    Overloads Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
        End Set
    End Property

    Overloads Property BorderStyle() As BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            MyBase.BorderStyle = Value
        End Set
    End Property

    Overloads Property ContextMenuStrip() As ContextMenuStrip
        Get
            Return MyBase.ContextMenuStrip
        End Get
        Set(ByVal Value As ContextMenuStrip)
            MyBase.ContextMenuStrip = Value
        End Set
    End Property

    Overloads Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    Public Property FocusSelect() As Boolean
        Get
            Return pbolFocusSelect
        End Get
        Set(ByVal value As Boolean)
            pbolFocusSelect = value
        End Set
    End Property

    Overloads Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As Font)
            MyBase.Font = Value
        End Set
    End Property

    Overloads Property ForeColor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal Value As Color)
            MyBase.ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Locked maps to ReadOnly: the text can still be selected and copied but not typed into.
    ''' </summary>
    Public Property Locked() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            MyBase.ReadOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' MouseIcon is the base Cursor under another name.
    ''' </summary>
    Overloads Property MouseIcon() As Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal Value As Cursor)
            MyBase.Cursor = Value
        End Set
    End Property

    Overloads Property ToolTip() As String
        Get
            Dim tti As New ToolTip
            Return tti.GetToolTip(Me)
        End Get
        Set(ByVal Value As String)
            Dim tti As New ToolTip
            tti.SetToolTip(Me, Value)
        End Set
    End Property

    Property Value() As Double
        Get

            Dim i As Integer
            Dim strValue As String
            Dim dblValue As Double

            strValue = "0"
            dblValue = 0.0

            ' Only with No_Spin is the text parsed. Any other spin type leaves strValue at "0", so
            ' Value reads 0.
            If Spin = clsControls.SpinType.No_Spin Then strValue = MyBase.Text
            If UCase(CustomFormat) = "CURRENCY" Then

                ' When CustomFormat is "CURRENCY", numeric text is passed through Format with
                ' "Currency" and converted back with CDbl instead of being stripped.
                If IsNumeric(strValue) Then dblValue = CDbl(Format(strValue, "Currency"))

            Else

                ' Remove all bad characters
                For i = 1 To Len("~`!@#$%^&*()_+=}{][':;><?/|\,.")
                    ' Every listed mark except the active separator is deleted, so "1,234.5"
                    ' becomes "1234.5" and "12.5%" becomes "12.5". The minus sign is not in the
                    ' list and survives.
                    If Mid("~`!@#$%^&*()_+=}{][':;><?/|\,.", i, 1) <> m_strDecimal Then
                        strValue = Replace(strValue, Mid("~`!@#$%^&*()_+=}{][':;><?/|\,.", i, 1), "")
                    End If
                Next i

                ' Text that is still not numeric after stripping, such as "abc", or that ends up
                ' empty, yields 0.
                If IsNumeric(strValue) And Len(strValue) > 0 Then
                    ' With "." as the separator, Val parses independently of regional settings.
                    ' Any other separator relies on CDbl reading it under the current culture.
                    If m_strDecimal = "." Then
                        dblValue = Val(strValue)
                    Else
                        dblValue = CDbl(strValue)
                    End If
                End If
            End If

            Return dblValue
        End Get
        Set(ByVal Value As Double)
            ' Money mode writes two decimals and skips AssignCustomFormat, so CustomFormat has no
            ' effect while MoneyFormat is on.
            If MoneyFormat = True Then
                MyBase.Text = Format(Trim(Value), "0.00")
            Else
                MyBase.Text = Trim(Value)
                If DecimalPlaces > 0 Then
                    ' Fixed decimals are applied before the custom format, so the percent path
                    ' sees text that is already padded.
                    MyBase.Text = Format(Utility.NC(MyBase.Text), "0." & StrDup(DecimalPlaces, "0"))
                End If
                AssignCustomFormat()
            End If

        End Set
    End Property

    Property MoneyFormat() As Boolean
        Get
            Return pbolMoneyFormat
        End Get
        Set(ByVal Value As Boolean)

            ' Force 2 decimal places
            pbolMoneyFormat = Value
            ' Turning MoneyFormat off leaves DecimalPlaces at 2; set it explicitly if fewer places
            ' are wanted.
            If pbolMoneyFormat Then
                DecimalPlaces = IIf(Value, 2, 0)
            End If
        End Set
    End Property

    Property DecimalPlaces() As Integer
        Get
            Return m_intDecimalPlaces
        End Get
        Set(ByVal Value As Integer)
            m_intDecimalPlaces = Value
        End Set
    End Property

    Public Property TextColor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal Value As Color)
            MyBase.ForeColor = Value
        End Set
    End Property

    Property Spin() As clsControls.SpinType
        Get
            Return pintSpinType
        End Get
        Set(ByVal Value As clsControls.SpinType)
            pintSpinType = Value
            ' Default to no spin button

            Select Case pintSpinType
                Case clsControls.SpinType.Left_Spin
                    Debug.Print("Left Spine")
                Case clsControls.SpinType.Right_Spin
                    Debug.Print("Right Spin")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Assignments are discarded and reads always return 0.
    ''' </summary>
    Property SpinChange() As Double
        Get
            Return 0
        End Get
        Set(ByVal Value As Double)

        End Set
    End Property

    ''' <summary>
    ''' MaxValue and MinValue both at 0 means no range check when focus leaves the box.
    ''' </summary>
    Public Property MaxValue() As Double
        Get
            Return pdblMaxValue
        End Get
        Set(ByVal Value As Double)
            pdblMaxValue = Value
        End Set
    End Property

    Public Property MinValue() As Double
        Get
            Return pdblMinValue
        End Get
        Set(ByVal Value As Double)
            pdblMinValue = Value
        End Set
    End Property

    ''' <summary>
    ''' FillColor and TextColor are alternate names for BackColor and ForeColor.
    ''' </summary>
    Public Property FillColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
        End Set
    End Property

    Public Property CustomFormat() As String
        Get
            Return m_strCustomFormat

        End Get
        Set(ByVal Value As String)
            m_strCustomFormat = Value
        End Set
    End Property
#End Region

#Region "Methods"

    '   Substitute Major Events with Others
    Public Sub New()
        ' Defaults go through the public properties so their side effects run. CustomFormat is
        ' blanked before Value, so setting Value 0 writes "0" and AssignCustomFormat exits at
        ' once. Min and Max of 0 disable the range check.
        With Me
            .BackColor = SystemColors.Window
            .BorderStyle = BorderStyle.Fixed3D
            .CustomFormat = ""
            .Enabled = True
            .FocusSelect = False
            .Font = New Font("MicroSoft Sans Serif", 8, FontStyle.Regular)
            .ForeColor = SystemColors.WindowText
            .Locked = False
            .MoneyFormat = False
            .MouseIcon = Nothing

            .Spin = clsControls.SpinType.No_Spin

            .SpinChange = 1
            .MaxValue = 0
            .MinValue = 0
            .ToolTip = ""
            .Value = 0

        End With
    End Sub

    'Substituted from TextBox1_Click
    Private Sub txtTextBox_Click(sender As Object, e As System.EventArgs) Handles MyBase.Click

        ' Reset variable used in superdatagrid to track cell changes
        ' when tabbing through grid
        If m_blnEnterCell Then m_blnEnterCell = False

        ' A click clears the flag that Enter sets, before Click is raised.
        RaiseEvent Click(UniqueID)
    End Sub

    'Substituted from TextBox1_DblClick
    Private Sub txtTextBox_DoubleClick(sender As Object, e As System.EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick(UniqueID)
    End Sub

    'Substituted from TextBox1_Enter
    Private Sub txtTextBox_Enter(sender As Object, e As System.EventArgs) Handles Me.Enter
        m_blnEnterCell = True
    End Sub

    'Substituted from TextBox1_KeyDown
    Private Sub txtTextBox_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Only key codes equal to the separator's character code, or the keypad minus, are run
        ' through CheckDouble here; typed characters are filtered in KeyPress.
        If e.KeyCode = Asc(m_strDecimal) Or e.KeyCode = Keys.Subtract Then
            ' Try to handle keypad - by going through a filter - since we are handling a charaters
            If CheckDouble(0, e.KeyCode) = 0 Then e.Handled = False
        End If

        RaiseEvent KeyDown(UniqueID, e) ' don't pass through vb.keycodeconstants
    End Sub

    'Substituted from TextBox1_KeyPress
    Private Sub txtTextBox_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' A refused character is replaced by Chr(0). An accepted one comes back unchanged because
        ' CheckDouble returns KeyAscii when called with KeyCode 0.
        e.KeyChar = Chr(CheckDouble(Asc(e.KeyChar), 0))

        ' The handler receives a copy of the filtered code, so changes it makes to the ByRef
        ' argument do not reach e.KeyChar.
        RaiseEvent KeyPress(UniqueID, Asc(e.KeyChar))
    End Sub

    'Substituted from TextBox1_KeyUp
    Private Sub txtTextBox_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' CInt on the Shift flag gives -1 when Shift is down and 0 otherwise.
        RaiseEvent KeyUp(UniqueID, e.KeyCode, CInt(e.Shift))
    End Sub

    'Substituted from TextBox1_LostFocus
    Private Sub txtTextBox_LostFocus(sender As Object, e As System.EventArgs) Handles Me.LostFocus

        ' Min/Max Stuff
        ' (MinValue=0 and MaxValue=0) mean don't check them

        If Not (MinValue = 0 And MaxValue = 0) Then
            ' Once either bound is nonzero, both apply, so with MinValue 5 and MaxValue 0 an entry
            ' of 7 is reset to 0. Clamping goes through the Value setter, which formats the text,
            ' and the early exit skips the formatting below.
            If Value < MinValue Then
                MsgBox("Value must be greater than or equal to the minumum value of " & CStr(MinValue) & "!", MsgBoxStyle.Exclamation, "Numeric")
                Value = MinValue
                Exit Sub
            ElseIf Value > MaxValue Then
                MsgBox("Value must be less than or equal to the maximum value of " & CStr(MaxValue) & "!", MsgBoxStyle.Exclamation, "Numeric")
                Value = MaxValue
                Exit Sub
            End If
        End If
        ' End Min / Max

        ' Money always comes before anything else
        If MoneyFormat Then
            ' Money mode reformats the text and returns before AssignCustomFormat, matching what
            ' the Value setter does.
            MyBase.Text = Format(MyBase.Text, "0.00")
            Exit Sub
        ElseIf DecimalPlaces > 0 Then
            ' For example, text "3.1" with DecimalPlaces 2 becomes "3.10" before any custom format
            ' is applied.
            MyBase.Text = Format(Value, "0." & StrDup(DecimalPlaces, "0"))
        End If

        AssignCustomFormat()

    End Sub

    'Substituted from TextBox1_MouseDown
    Private Sub txtTextBox_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        RaiseEvent MouseDown(UniqueID, e.Button, e.X, e.Y)
    End Sub

    'Substituted from TextBox1_MouseMove
    Private Sub txtTextBox_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        RaiseEvent MouseMove(UniqueID, e.Button, e.X, e.Y)
    End Sub

    ' Substituted from TextBox1_MouseUp
    Private Sub txtTextBox_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        RaiseEvent MouseUp(UniqueID, e.Button, e.X, e.Y)
    End Sub

    ' Substituted from TextBox1_TextChanged
    Private Sub txtTextBox_TextChanged(sender As Object, e As System.EventArgs) Handles Me.TextChanged

        ' TextChanged also fires when code writes the text, so the Value setter and the focus-loss
        ' formatting raise Change and OnDataChanged as well.
        RaiseEvent Change(UniqueID)    ' Fire control change event
        RaiseEvent OnDataChanged()     ' If using control data_connector, notify of change
    End Sub

    Private Sub ctlDoubleBox_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed

    End Sub

    ''' <summary>
    ''' Disposes the control; the caller must not use it afterwards.
    ''' </summary>
    Public Sub Unload()
        ' Handle it normally since NET doesn't set it to nothing
        Dispose()
    End Sub

    Private Sub ctlDoubleBox_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize

    End Sub

    ReadOnly Property FormattedText() As String
        Get

            Dim intValue As Double

            ' Unlike Value, this converts the text with CDbl without stripping characters, so the
            ' text must convert directly, and a failed conversion throws to the caller. The result
            ' ignores CustomFormat.
            intValue = CDbl(MyBase.Text)

            ' So that it will not write data we do it manually

            If MoneyFormat = True Then
                Return Format(Trim(intValue), "0.00")
            Else
                Dim txt As String = Trim(intValue)
                If DecimalPlaces > 0 Then
                    txt = Format(intValue, "0." & StrDup(DecimalPlaces, "0"))
                End If
                Return txt
            End If

        End Get
    End Property

    Overloads Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            ' Only numeric strings are applied, through Val and the Value setter, so assigning
            ' "3.1" with DecimalPlaces 2 shows "3.10". Non-numeric strings leave the box
            ' unchanged.
            If IsNumeric(Value) Then Me.Value = Val(Value)
        End Set
    End Property

    Public Sub OnKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Replaces the whole text with the pressed character and places the caret after it.
        MyBase.Text = e.KeyChar.ToString
        MyBase.SelectionStart = 1
    End Sub
#End Region

End Class
