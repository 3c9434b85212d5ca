' Shows, edits or prints one set of notes in an HTML editor control, and the calling code talks to
' it through its public fields. The caller sets Notes, PrintOnly and the add or view flags before
' showing the form, and reads OK2Save and Notes after it closes. On load, the plain-text notes are
' escaped into HTML. The form then either prints them off-screen and closes, or shows them in add,
' view or plain edit mode. After loading ends, any edit enables Save, and closing while Save is
' still enabled asks whether to save.
Option Strict Off
Option Explicit On

Imports Solberix.Components.Desktop.pinEdit

Friend Class NotesForm
	Inherits System.Windows.Forms.Form
	
    Public ContactID As Integer
    Public DisplayName As String
    Public Notes As String
    Public OK2Save As Boolean
    Public PrintOnly As Boolean

    ''' <summary>
    ''' In add mode the editor gets a date and user stamp, and Save also closes the form. In view
    ''' mode Save is hidden, keys typed into the editor are dropped and closing never prompts.
    ''' </summary>
    Public m_blnAddToExistingNote, m_blnViewNoteOnly As Boolean

    ''' <summary>
    ''' Stays True until Load finishes, so Changed events raised while Load fills the editor do not
    ''' enable Save.
    ''' </summary>
    Private _isLoading As Boolean = True

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        LocalInitializeEditor()
    End Sub


    Private Sub cmdExit_ClickEvent(sender As Object, e As EventArgs) Handles cmdExit.Click
        ' --- if we are adding to a note and not saving the note exit without the txtnotes data
        If Not cmdSave.Enabled And m_blnAddToExistingNote Then
            txtNotes.Text = ""
            cmdSave.Enabled = False
        End If
        ' --- Close
        Me.Close()
    End Sub
    Private Sub cmdPrint_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        ' -- print the notes being displayed
        Print()
    End Sub
    Private Sub cmdSave_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' --- set save state of form that is read by calling form
        OK2Save = True
        ' The caller receives the editor's content as Text returns it, not the unescaped string
        ' that was passed in on load.
        Notes = txtNotes.Text
        If m_blnAddToExistingNote Then
            ' Save must be disabled before Close, because FormClosing prompts whenever Save is
            ' enabled.
            cmdSave.Enabled = False
            txtNotes.TextMode = pinEditWinFormControl.enTextMode.HTML
            Me.Close()
        Else
            ' Outside add mode the form stays open, and Save stays off until the next edit.
            cmdSave.Enabled = False
        End If


    End Sub
    Private Sub HelpButton_Clicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        SWUtilities.ResultsHelp(Me)
    End Sub
    Private Sub NotesForm_FormClosing(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancel keeps the incoming value unless the user answers Cancel below.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        ' Select Case True runs the first Case whose expression is True; when Save is disabled or
        ' the form is view-only, nothing happens and the close goes ahead.
        Select Case True
            Case cmdSave.Enabled And Not m_blnViewNoteOnly
                ' --- Note has been edited but has not been saved
                ' -- Confirm Save of modifications

                Select Case MsgBox("Changes have been made on this Note." & vbCrLf & vbCrLf & "Do you wish to save your changes?", MsgBoxStyle.YesNoCancel, "Save Changes")
                    Case MsgBoxResult.Yes
                        ' Yes goes through the same handler as the button, so OK2Save and Notes
                        ' are set exactly as a click would set them.
                        cmdSave_ClickEvent(cmdSave, New System.EventArgs())

                    Case MsgBoxResult.No
                        Cancel = False
                        ' No discards the editor text, while OK2Save keeps whatever an earlier
                        ' save set.
                        txtNotes.Text = ""

                    Case MsgBoxResult.Cancel
                        Cancel = True
                End Select

        End Select

        eventArgs.Cancel = Cancel
    End Sub

    Private Sub NotesForm_KeyDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Integer division moves the modifier bits down, so Shift gives 1, Control gives 2 and Alt
        ' gives 4; for example, Ctrl+F1 (&H20070) gives 2.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        'Get help on F1
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            KeyCode = 0
            SWUtilities.ResultsHelp(Me)
        End If
    End Sub
    Private Sub NotesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only SetNoteStart turns the timer on, so it must start disabled here.
        tmrInit.Enabled = False

        ' --- Set OK to save flag as False (No Changes)
        OK2Save = False
        cmdSave.Enabled = False

        txtNotes.TextMode = pinEditWinFormControl.enTextMode.HTML

        ' --- Strip out CR Line feeds and feed ido Notes Field on screen
        Dim strNotes As String
        strNotes = Notes
        ' The editor takes HTML, so line breaks and spaces are converted to survive display. For
        ' example, "a" CR LF "  b" becomes "a<BR>&nbsp;&nbsp;b".
        strNotes = Replace(strNotes, "&", "&amp;")
        ' The ampersand is escaped first; escaping it later would turn "&lt;" into "&amp;lt;".
        strNotes = Replace(strNotes, "<", "&lt;")
        strNotes = Replace(strNotes, ">", "&gt;")
        ' Dropping CR and then mapping LF means both CRLF and a lone LF become one break, while a
        ' lone CR vanishes.
        strNotes = Replace(strNotes, Chr(13), "")
        strNotes = Replace(strNotes, Chr(10), "<BR>")
        strNotes = Replace(strNotes, Chr(32), "&nbsp;")

        txtNotes.Text = strNotes
        ' --- if only printing returns, exit after sending printer the information
        If PrintOnly Then
            ' The form must be shown for printing, so it is moved left past its own width plus
            ' 1000 pixels to keep it off-screen; the print dialog still appears.
            Me.Show()
            Me.Left = 0 - Me.Width - 1000
            QBIMain.MyDoEvents()
            Me.Print()
            Me.Close()
        Else
            ' --- if call by telephone to create note, let screen load, set focus, etc
            txtNotes.Show()
            ' --- set exit properties
            Me.CenterToScreen()
            Me.Show()
            ' SetNoteStart replaces the editor's text, so in add mode the editor holds only the
            ' stamp and the new entry, not the loaded notes.
            If m_blnAddToExistingNote Then
                ' -- set start of note text and set focus to this content
                SetNoteStart()
                cmdExit.Text = "Cancel"
                ' "&&" shows a literal ampersand on the button.
                cmdSave.Text = "Save && Exit"
                Me.Text = "Enter a note, placed at the top of the Notes field"

            ElseIf m_blnViewNoteOnly Then
                ' --- View only note
                ' --- set exit properties
                cmdExit.Text = "OK"
                cmdSave.Visible = False
                Me.Text = "View A Note"

            End If

        End If

        ' From here on, any change in the editor enables Save.
        _isLoading = False

    End Sub
	Private Sub Print()

        Try
            ' --- Set Printer settings
            ' --- Set Printer parameters
            PrintDialog1.AllowSomePages = True
            PrintDialog1.ShowHelp = True

            PrintDialog1.Document = PrintDocument1
            If PrintDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                PrintDocument1.Print()
            End If

        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

	Private Sub PrintDocument_PrintPage(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Zero-based character offset where the next page starts; being Static, it survives
        ' between PrintPage calls for the same job.
        Static intPtr As Integer
        Dim PrintFont As Font = Me.txtNotes.Font
        Dim printHeight, printWidth, leftMargin, topMargin, yPerPage As Integer
        Dim layoutRectangle As RectangleF
        Dim strFormat As Drawing.StringFormat
        Dim linesFilled, charsFitted As Integer
        With Me.PrintDocument1.DefaultPageSettings
            printHeight = .PaperSize.Height - .Margins.Top - .Margins.Bottom
            printWidth = .PaperSize.Width - .Margins.Left - .Margins.Right
            leftMargin = .Margins.Left
            topMargin = .Margins.Top
        End With

        ' PaperSize is given in portrait, so width and height are swapped for landscape.
        If Me.PrintDocument1.DefaultPageSettings.Landscape Then
            Dim tmpSize As Integer = printHeight
            printHeight = printWidth
            printWidth = tmpSize
        End If

        yPerPage = CInt(printHeight / PrintFont.Height)

        layoutRectangle = New RectangleF(leftMargin, topMargin, printWidth, printHeight)

        ' LineLimit lays out only whole lines, so charsFitted leaves any partly fitting last line
        ' for the next page.
        strFormat = New Drawing.StringFormat(Drawing.StringFormatFlags.LineLimit)

        ' Mid is one-based, hence the +1. For example, with 5000 characters and 1800 fitting,
        ' intPtr becomes 1800 and the next page starts at character 1801.
        e.Graphics.MeasureString(Mid(Me.txtNotes.Text, intPtr + 1), PrintFont, New SizeF(printWidth, printHeight), strFormat, charsFitted, linesFilled)

        e.Graphics.DrawString(Mid(Me.txtNotes.Text, intPtr + 1), PrintFont, System.Drawing.Brushes.Black, layoutRectangle, strFormat)

        intPtr = intPtr + charsFitted

        If intPtr < Me.txtNotes.Text.Length Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' Resetting the offset lets the next print job start again at the beginning of the
            ' text.
            intPtr = 0
        End If
    End Sub

    Private Sub txtNotes_Change(ByVal uniqueID As Object)
    End Sub
    Private Sub txtNotes_Changed(sender As Object) Handles txtNotes.Changed
        If Not _isLoading Then
            cmdSave.Enabled = True
        End If

    End Sub
    Public Sub SetNoteStart()
        Dim strNewIntro As String

        ' --- set Note text and Focus on Text Entry
        strNewIntro = WinAPIUtilities.DPS_Date(Now, "GENERAL")
        strNewIntro = strNewIntro & " (" & Program.Security.ProperUserID & ") "
        txtNotes.Text = strNewIntro

        txtNotes.Focus()
        ' The timer fires about 1.95 seconds later to move the caret past the stamp.
        tmrInit.Enabled = True
		tmrInit.Interval = 1950

    End Sub
    Private Sub txtNotes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNotes.KeyDown
        ' In view mode every key press in the editor is suppressed; in other modes keys pass
        ' through.
        e.SuppressKeyPress = m_blnViewNoteOnly

    End Sub

    ''*******************************************************************************************************************
    ''*
    ''* INITIALIZE EDITOR
    ''*
    ''*******************************************************************************************************************
    Private Function LocalInitializeEditor() As Boolean

        ' --- Initializes the Solberix Html Editor
        Dim strToolbarConfig As String
        Dim strSpell As String
        Dim editorResult As Boolean

        strToolbarConfig = Program.Sys.Dir_EXE & "editor\toolbar-notes.xml"
        strSpell = Program.Sys.Dir_EXE & "editor\add-on\spell\us-english.dict"
        ' The editor's toolbar layout is loaded from a file under the program's folder.
        editorResult = EmailSupport.InitializePinHTMLEditor(txtNotes, strToolbarConfig, "", 0, True)

        Return editorResult
    End Function
    Private Sub tmrInit_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrInit.Tick
        ' SendKeys goes to whichever control has focus at that moment, which SetNoteStart set to
        ' the editor.
        System.Windows.Forms.SendKeys.Send("{END}")
        ' The timer is disabled after its first tick, so End is sent only once.
        tmrInit.Enabled = False


    End Sub

End Class
