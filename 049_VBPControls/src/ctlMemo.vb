''' <summary>
''' Wraps a RichTextBox (rtfMemo) and an optional formatting toolbar (barMain) into a memo control
''' that re-raises the text box's events, each tagged with the caller-set UniqueID. Most properties
''' pass straight through to rtfMemo, while UseRTF shows or hides the bar, fills its font lists and
''' lays the control out again. Toolbar handlers apply fonts through SetFont or set the alignment,
''' and RefreshBar copies the selection's formatting back onto the bar after key-up, mouse-up and
''' font or text changes. Printing goes through PrintMemo, which shows a dialog and pages the plain
''' text in PrintDocument1_PrintPage using a static character offset.
''' </summary>
Public Class ctlMemo

#Region "Events"
    ''' <summary>
    ''' Change is raised for typed edits and also for every toolbar formatting action, so hosts see
    ''' a formatting change as an edit.
    ''' </summary>
    Public Event Change(ByVal UniqueID As Object)
    Public Event Click(ByVal UniqueID As Object)
    Public Event DblClick(ByVal UniqueID As Object)
    Public Event GotFocus(ByVal UniqueID As Object)
    ''' <summary>
    ''' Handlers get the same KeyEventArgs object rtfMemo uses, so setting Handled or
    ''' SuppressKeyPress on it reaches the text box. Assigning a new object to e does not.
    ''' </summary>
    Public Event KeyDown(ByVal UniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs)
    ''' <summary>
    ''' Handlers may change KeyAscii to replace the typed character, or set it to 0 to swallow it.
    ''' rtfMemo_KeyPress applies the result.
    ''' </summary>
    Public Event KeyPress(ByVal UniqueID As Object, ByRef KeyAscii As Integer)
    ''' <summary>
    ''' Shift comes from the Boolean e.Shift, so VB conversion makes it -1 when Shift is held and 0
    ''' otherwise.
    ''' </summary>
    Public Event KeyUp(ByVal UniqueID As Object, ByVal KeyCode As Integer, ByVal Shift As Integer)
    ''' <summary>
    ''' Button is the MouseButtons flag value converted to Integer, for example 1048576 for the left
    ''' button.
    ''' </summary>
    Public Event MouseDown(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Event MouseMove(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Public Event MouseUp(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    ''' <summary>
    ''' The default stream type is RichText, so loading a plain text file needs PlainText passed in.
    ''' The file loads whatever UseRTF is set to.
    ''' </summary>
    Public Sub LoadFile(ByVal v_strFileName As String, Optional ByVal v_intFileType As System.Windows.Forms.RichTextBoxStreamType = RichTextBoxStreamType.RichText)
        rtfMemo.LoadFile(v_strFileName, v_intFileType)
    End Sub
    ''' <summary>
    ''' Nothing prints unless the dialog returns OK. PrintDocument1 then calls the PrintPage handler
    ''' once per page.
    ''' </summary>
    Private Sub PrintMemo()
        If PrintDialog1.ShowDialog = DialogResult.OK Then PrintDocument1.Print()
    End Sub
    ''' <summary>
    ''' Each call takes the text still unprinted, measures how much fits in the page box, draws it,
    ''' and moves the static offset forward.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Static keeps the count of characters already printed across the per-page calls of one
        ' print job. It is reset to 0 after the last page so the next job starts at the beginning.
        Static c As Integer
        Dim fntPrint As Font
        'Set the font to be used.
        fntPrint = New Font("Verdana", 14)
        'Calculate the number of rows that'll fit on a page.
        'This has to be done before rendering the text, otherwise
        'we would have to save the contents of the area covered
        'by the text.
        Dim pgsettings As Printing.PageSettings = PrintDocument1.DefaultPageSettings
        ' Sizes are in hundredths of an inch. A paper size of 850 by 1100 with margins of 100
        ' gives a printable area 650 wide and 900 high.
        Dim printableHeight As Integer = pgsettings.PaperSize.Height - pgsettings.Margins.Top - pgsettings.Margins.Bottom
        Dim printableWidth As Integer = pgsettings.PaperSize.Width - pgsettings.Margins.Left - pgsettings.Margins.Right
        Dim marginLeft As Integer = pgsettings.Margins.Left
        Dim marginTop As Integer = pgsettings.Margins.Top
        pgsettings = Nothing

        ' PaperSize is reported in portrait, so landscape swaps the two figures. The 650 by 900
        ' example becomes 900 wide and 650 high.
        If PrintDocument1.DefaultPageSettings.Landscape Then
            Dim temp As Integer
            temp = printableHeight
            printableHeight = printableWidth
            printableWidth = temp
        End If
        Dim linesPerPage As Integer = printableHeight / fntPrint.Height()


        Dim printableArea As System.Drawing.RectangleF
        printableArea = New System.Drawing.RectangleF(marginLeft, marginTop, printableWidth, printableHeight)


        ' LineLimit makes both measuring and drawing lay out only whole lines. charsFittedInBox
        ' then ends at a line boundary and the next page does not repeat a clipped line.
        Dim sf As StringFormat = New StringFormat(StringFormatFlags.LineLimit)
        Dim linesFilled As Integer
        Dim charsFittedInBox As Integer

        ' Mid is 1-based, so c + 1 skips the c characters already printed. If the first page fits
        ' 1200 characters, the second page starts at character 1201.
        e.Graphics.MeasureString(Mid(rtfMemo.Text, c + 1), _
            fntPrint, New SizeF(printableWidth, printableHeight), sf, _
            charsFittedInBox, linesFilled)

        ' The same text, font, box size and format are used as in MeasureString, so the characters
        ' drawn match those counted.
        e.Graphics.DrawString(Mid$(rtfMemo.Text, c + 1), fntPrint, _
            Brushes.Black, printableArea, sf)
        sf.Dispose()
        fntPrint.Dispose()

        c += charsFittedInBox

        'See if there are more lines to print than will fit on a page.
        If c < rtfMemo.Text.Length Then
            ' True makes PrintDocument1 raise PrintPage again for the next page.
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' Clearing the offset here lets a later print job start from the first character.
            c = 0
        End If
    End Sub
    ''' <summary>
    ''' With the default RichText type the formatting is written even when UseRTF is false.
    ''' </summary>
    Public Sub SaveFile(ByVal v_strFileName As String, Optional ByVal v_intFlags As System.Windows.Forms.RichTextBoxStreamType = RichTextBoxStreamType.RichText)
        rtfMemo.SaveFile(v_strFileName, v_intFlags)
    End Sub
    ''' <summary>
    ''' Goes through PrintMemo, so the print dialog is shown and the whole plain text is paged.
    ''' </summary>
    Public Sub SelPrint(ByVal v_lngHDC As Long)
        PrintMemo()
    End Sub
    Private Sub cboFont_SelectedIndexChanged(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles cboFont.SelectedIndexChanged
        ' A blank font name is ignored, so neither the font nor Change is touched.
        If Trim(Me.cboFont.Text) <> "" Then
            SetFont()
            RaiseEvent Change(UniqueID)
        End If
    End Sub
    Private Sub cboFontSize_SelectedIndexChanged(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles cboFontSize.SelectedIndexChanged
        ' Val returns 0 for empty or non-numeric text, so such entries are ignored. "10.5" passes
        ' as 10.5.
        If Val(Me.cboFontSize.Text) > 0 Then
            SetFont()
            RaiseEvent Change(UniqueID)
        End If
    End Sub
    Private Sub cmdBold_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cmdBold.Click
        ' SetFont reads cmdBold.Checked, so the button's checked state when this handler runs
        ' decides the style.
        SetFont()
        RaiseEvent Change(UniqueID)
    End Sub
    Private Sub cmdItalic_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cmdItalic.Click
        SetFont()
        RaiseEvent Change(UniqueID)
    End Sub
    Private Sub cmdUnderline_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cmdUnderline.Click
        SetFont()
        RaiseEvent Change(UniqueID)
    End Sub
    ''' <summary>
    ''' Builds a style from the three toggle buttons and applies it with the chosen name and size to
    ''' the selection. It then re-syncs the bar from the font the selection really has.
    ''' </summary>
    Private Sub SetFont()
        Dim fntStyle As System.Drawing.FontStyle
        fntStyle = New System.Drawing.FontStyle
        ' Determine the selected font style.
        If cmdBold.Checked Then fntStyle = FontStyle.Bold
        If cmdItalic.Checked Then fntStyle = fntStyle Or FontStyle.Italic
        If cmdUnderline.Checked Then fntStyle = fntStyle Or FontStyle.Underline
        ' Both a font name and a positive size are needed; otherwise the selection keeps its font
        ' and only the bar is refreshed.
        If Len(Trim(Me.cboFont.Text)) > 0 AndAlso Val(Me.cboFontSize.Text) > 0 Then
            ' SelectionFont is Nothing when the selection mixes fonts, so the control font's unit
            ' is used then.
            rtfMemo.SelectionFont = New System.Drawing.Font(Me.cboFont.Text, Val(Me.cboFontSize.Text), fntStyle, If(rtfMemo.SelectionFont Is Nothing, rtfMemo.Font.Unit, rtfMemo.SelectionFont.Unit))
        End If
        RefreshBar()
    End Sub
    Private Sub cmdLeftAlign_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cmdLeftAlign.Click
        rtfMemo.SelectionAlignment = HorizontalAlignment.Left
        RefreshBar()
        RaiseEvent Change(UniqueID)
    End Sub
    Private Sub cmdCenterAlign_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cmdCenterAlign.Click
        rtfMemo.SelectionAlignment = HorizontalAlignment.Center
        RefreshBar()
        RaiseEvent Change(UniqueID)
    End Sub
    Private Sub cmdRightAlign_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cmdRightAlign.Click
        rtfMemo.SelectionAlignment = HorizontalAlignment.Right
        RefreshBar()
        RaiseEvent Change(UniqueID)
    End Sub
    Private Sub cmdPrint_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cmdPrint.Click
        PrintMemo()
    End Sub
    ''' <summary>
    ''' Skipped while the selection spans several fonts (SelectionFont is Nothing), which leaves the
    ''' toggles, alignment buttons and font boxes as they were.
    ''' </summary>
    Private Sub RefreshBar()
        If IsNothing(rtfMemo.SelectionFont) = False Then
            cmdBold.Checked = rtfMemo.SelectionFont.Bold
            cmdItalic.Checked = rtfMemo.SelectionFont.Italic
            cmdUnderline.Checked = rtfMemo.SelectionFont.Underline
            cmdLeftAlign.Checked = rtfMemo.SelectionAlignment = HorizontalAlignment.Left
            cmdCenterAlign.Checked = rtfMemo.SelectionAlignment = HorizontalAlignment.Center
            cmdRightAlign.Checked = rtfMemo.SelectionAlignment = HorizontalAlignment.Right
            Me.cboFont.Text = rtfMemo.SelectionFont.Name
            ' The Single size is converted to text implicitly, for example 10 becomes "10".
            Me.cboFontSize.Text = rtfMemo.SelectionFont.Size
        End If
    End Sub
    ''' <summary>
    ''' Runs every time UseRTF is set to True. Both lists are cleared first, so repeated calls do
    ''' not duplicate entries.
    ''' </summary>
    Private Sub InitializeBar()
        Dim i As Integer
        Dim FontFamilies As System.Drawing.Text.InstalledFontCollection
        With Me.cboFontSize
            .Items.Clear()
            .Items.Add("8")
            .Items.Add("9")
            .Items.Add("10")
            .Items.Add("11")
            .Items.Add("12")
            .Items.Add("14")
            .Items.Add("16")
            .Items.Add("18")
            .Items.Add("20")
            .Items.Add("22")
            .Items.Add("24")
            .Items.Add("26")
            .Items.Add("28")
            .Items.Add("36")
            .Items.Add("48")
            .Items.Add("72")
            ' The default name and size are set before the font list is filled. The two lines sit
            ' inside the With block but address the combo boxes directly.
            Me.cboFontSize.Text = "10"
            Me.cboFont.Text = "Microsoft Sans Serif"

            ' Obtain an array of FontFamily objects for all
            ' of the installed fonts.
            FontFamilies = New System.Drawing.Text.InstalledFontCollection

            ' Add the names of the font families
            ' installed on this computer to cboFont.
            Me.cboFont.Items.Clear()
            ' Adds one name per installed font family, in the order InstalledFontCollection
            ' returns them.
            For i = 0 To (FontFamilies.Families.Length - 1)
                Me.cboFont.Items.Add(FontFamilies.Families(i).Name)
            Next
            ' Resets the memo to 10 point Microsoft Sans Serif, keeping its current style, so it
            ' matches the defaults just put in the boxes.
            Me.rtfMemo.Font = New Drawing.Font("Microsoft Sans Serif", 10, Me.rtfMemo.Font.Style, GraphicsUnit.Point)
        End With
    End Sub
#End Region
#Region "RTF Box Events"
    Private Sub rtfMemo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfMemo.TextChanged
        RaiseEvent Change(UniqueID)
    End Sub
    Private Sub rtfMemo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfMemo.Click
        RaiseEvent Click(UniqueID)
    End Sub
    Private Sub rtfMemo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfMemo.DoubleClick
        RaiseEvent DblClick(UniqueID)
    End Sub
    Private Sub rtfMemo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfMemo.GotFocus
        ' With FocusSelect on, entering the memo selects all of its text so typing replaces it.
        If FocusSelect = True Then
            Me.rtfMemo.SelectAll()
        End If
        RaiseEvent GotFocus(UniqueID)
    End Sub
    Private Sub rtfMemo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtfMemo.KeyDown
        RaiseEvent KeyDown(UniqueID, e)
    End Sub
    Private Sub rtfMemo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles rtfMemo.KeyPress
        ' Converts the character to a code the handler can change. After the event, 0 cancels the
        ' key and any other new code replaces it, so 65 in place of "a" inserts "A".
        Dim intKeyAscii As Integer = Asc(e.KeyChar)
        RaiseEvent KeyPress(UniqueID, intKeyAscii)
        If intKeyAscii = 0 Then
            e.Handled = True
        ElseIf intKeyAscii <> Asc(e.KeyChar) Then
            e.KeyChar = Chr(intKeyAscii)
        End If
    End Sub
    Private Sub rtfMemo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtfMemo.KeyUp
        ' Refreshing on key-up keeps the bar in step when the caret moves by keyboard, for example
        ' with arrow keys.
        RefreshBar()
        RaiseEvent KeyUp(UniqueID, e.KeyCode, e.Shift)
    End Sub
    Private Sub rtfMemo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtfMemo.MouseDown
        RaiseEvent MouseDown(UniqueID, e.Button, e.X, e.Y)
    End Sub
    Private Sub rtfMemo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtfMemo.MouseMove
        RaiseEvent MouseMove(UniqueID, e.Button, e.X, e.Y)
    End Sub
    Private Sub rtfMemo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtfMemo.MouseUp
        RefreshBar()
        RaiseEvent MouseUp(UniqueID, e.Button, e.X, e.Y)
    End Sub
#End Region
    ''' <summary>
    ''' The unique key used to identify the instance of the memo control on a page. Usually will be GetNextPosition
    ''' or GetCurrentPosition of a record.
    ''' </summary>
    Public UniqueID As Object
    Private m_blnFocusSelect As Boolean
    Private m_blnUseRTF As Boolean
    Private StringToPrint As String
    ''' <summary>
    ''' The control owns this ToolTip and disposes it in ctlMemo_Disposed.
    ''' </summary>
    Private m_ToolTip As New System.Windows.Forms.ToolTip
    Private Sub ctlMemo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        m_ToolTip.Dispose()
    End Sub
    Private Sub ctlMemo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ResizeMemo()
    End Sub
    Public Sub New()
        ' InitializeComponent has to run before the defaults below, because each property setter
        ' touches rtfMemo or barMain.
        MyBase.New()
        InitializeComponent()
        Dim locFont As System.Drawing.Font
        locFont = New System.Drawing.Font("MicroSoft Sans Serif", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

        'Initialize all control attributes here  
        'that are not defaulted in the InitializeComponent() routine.
        'Starting Attributes
        BackColor = System.Drawing.SystemColors.Window
        Enabled = True
        ' The Font setter also calls RefreshBar, so the bar fields follow this 8 point font.
        Font = locFont
        FocusSelect = False
        Locked = False
        ' The MaxLength setter maps 0 to Int32.MaxValue, so the memo starts with no practical
        ' length limit.
        MaxLength = 0
        ScrollBars = RichTextBoxScrollBars.None
        Text = ""
        ToolTipText = ""
        ' Setting False hides the bar and calls ResizeMemo, so the memo fills the whole control.
        ' InitializeBar is not run here.
        UseRTF = False
        'End of Starting Attributes

    End Sub
    ''' <summary>
    ''' When UseRTF is on, the memo sits below the bar. A height of 200 with a 25-high bar places
    ''' the memo at y 25 with height 175. Nothing is laid out if the control is not taller than the
    ''' bar.
    ''' </summary>
    Private Sub ResizeMemo()
        If Me.Height > CInt(IIf(UseRTF, Me.barMain.Height, 0)) Then
            rtfMemo.SetBounds(0, CInt(IIf(UseRTF, Me.barMain.Height, 0)), Me.Width, Me.Height - CInt(IIf(UseRTF, Me.barMain.Height, 0)))
            Me.barMain.SetBounds(0, 0, Me.Width, Me.barMain.Height)
        End If
    End Sub
    Public Property BackColor() As System.Drawing.Color
        Get
            BackColor = rtfMemo.BackColor
        End Get
        Set(ByVal nValue As System.Drawing.Color)

            rtfMemo.BackColor = nValue

        End Set
    End Property
    Public Property FocusSelect() As Boolean
        Get
            FocusSelect = m_blnFocusSelect
        End Get
        Set(ByVal nValue As Boolean)

            m_blnFocusSelect = nValue

        End Set
    End Property
    Public Property Locked() As Boolean
        Get
            Locked = rtfMemo.ReadOnly
        End Get
        Set(ByVal nValue As Boolean)

            rtfMemo.ReadOnly = nValue

        End Set
    End Property
    Public Property MaxLength() As Long
        Get
            MaxLength = rtfMemo.MaxLength
        End Get
        Set(ByVal nValue As Long)
            ' 0 means no limit and maps to Int32.MaxValue. A value above that overflows CInt and
            ' throws OverflowException.
            If nValue = 0 Then
                rtfMemo.MaxLength = 2147483647
            Else
                rtfMemo.MaxLength = CInt(nValue)
            End If

        End Set
    End Property

    Public Shadows Property ScrollBars() As System.Windows.Forms.RichTextBoxScrollBars
        Get
            ScrollBars = rtfMemo.ScrollBars
        End Get
        Set(ByVal nValue As System.Windows.Forms.RichTextBoxScrollBars)

            rtfMemo.ScrollBars = nValue

        End Set
    End Property
    Public Shadows Property ToolTipText() As String
        Get
            Dim locToolTip As System.Windows.Forms.ToolTip
            locToolTip = m_ToolTip
            ' The tooltip is attached to rtfMemo, so it appears while the pointer is over the text
            ' area.
            ToolTipText = locToolTip.GetToolTip(Me.rtfMemo)
        End Get
        Set(ByVal nValue As String)

            Dim locToolTip As System.Windows.Forms.ToolTip
            locToolTip = m_ToolTip
            locToolTip.SetToolTip(Me.rtfMemo, nValue)

        End Set
    End Property
    Public Shadows Property Text() As String
        Get
            ' With UseRTF the text comes back as RTF markup, so a value read here can be set back
            ' through the setter with its formatting intact.
            If UseRTF Then
                Text = rtfMemo.Rtf
            Else
                Text = rtfMemo.Text
            End If
        End Get
        Set(ByVal nValue As String)
            If UseRTF Then
                ' A value starting with "{" is loaded as RTF markup when it is valid RTF; anything
                ' else is loaded as plain text.
                If Strings.Left(nValue, 1) = "{" Then
                    Try
                        rtfMemo.Rtf = nValue
                    Catch ex As ArgumentException
                        rtfMemo.Text = nValue
                    End Try
                Else
                    rtfMemo.Text = nValue
                End If
                ' Syncs the bar with the formatting at the caret of the newly loaded content.
                RefreshBar()
            Else
                ' In plain mode an RTF string is stored as literal text, markup included.
                rtfMemo.Text = nValue
            End If
        End Set
    End Property
    Public Shadows Property Font() As System.Drawing.Font
        Get
            Font = rtfMemo.Font
        End Get
        Set(ByVal nValue As System.Drawing.Font)

            rtfMemo.Font = nValue
            ' Keeps the bar's toggles and font boxes in line with the new font.
            RefreshBar()

        End Set
    End Property
    Public Property SelStart() As Long
        Get
            SelStart = rtfMemo.SelectionStart
        End Get
        Set(ByVal nValue As Long)

            ' CInt throws OverflowException for values beyond the Integer range.
            rtfMemo.SelectionStart = CInt(nValue)

        End Set
    End Property
    Public Shadows Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
        Get
            ContextMenuStrip = rtfMemo.ContextMenuStrip
        End Get
        Set(ByVal nValue As System.Windows.Forms.ContextMenuStrip)

            rtfMemo.ContextMenuStrip = nValue

        End Set
    End Property
    Public Property SelLength() As Integer
        Get
            SelLength = rtfMemo.SelectionLength
        End Get
        Set(ByVal nValue As Integer)

            rtfMemo.SelectionLength = nValue

        End Set
    End Property
    Public Property SelText() As String
        Get
            SelText = rtfMemo.SelectedText
        End Get
        Set(ByVal nValue As String)

            rtfMemo.SelectedText = nValue

        End Set
    End Property
    Public Overloads Property Enabled() As Boolean
        Get
            Enabled = rtfMemo.Enabled
        End Get
        Set(ByVal nValue As Boolean)

            ' Only rtfMemo is enabled or disabled; the formatting bar keeps its own state.
            rtfMemo.Enabled = nValue
        End Set
    End Property
    ''' <summary>
    ''' Set this property to true in order to use the Rich Text Box text formatting features.
    ''' </summary>
    ''' <value>When this property is set to false, the Rich Text Edit Box can only display plain text.</value>
    ''' <returns>True if the standard formatting bar is visible, false if not.</returns>
    ''' <remarks>When UseRTF is true, the form loads the standard formatting bar.</remarks>
    Public Property UseRTF() As Boolean
        Get
            UseRTF = m_blnUseRTF
        End Get
        Set(ByVal Value As Boolean)
            ' The order matters: store the flag, show or hide the bar, fill its lists when turning
            ' it on, then lay out again so the memo moves below the bar or takes its space back.
            m_blnUseRTF = Value
            barMain.Visible = m_blnUseRTF
            barMain.Visible = m_blnUseRTF
            ' Turning the bar on also resets the memo font to 10 point through InitializeBar.
            If m_blnUseRTF Then InitializeBar()
            ResizeMemo()
        End Set
    End Property
End Class
