' Runs one file import by walking the user through a single Importer object that it shares with an
' ImportSelectFieldsForm. Load creates both objects and links them. The format combo then sets the
' importer's file type, Select Source picks and validates a file, and Select Fields reads that
' file and shows the field-mapping dialog. Import runs SetupImport and then imports records First
' through Last. Two flags make sure the file read and the field-list load happen once per chosen
' source file, and buttons are enabled in sequence so each step follows a successful earlier one.
Imports Results.DPS
Imports Results.WinAPIUtilities

Friend Class ImportForm
    Inherits System.Windows.Forms.Form
    '********************************************************
    '   ImportForm.vb - a form controller class
    '
    '   Last Update: 11/03/2000
    '********************************************************

    ' VARIABLES ------------------------------------------------ 
    '  A reference to the importer object to manipulate the
    '  data.

    Dim _importer As Importer
    ''' <summary>
    ''' True means OpenASCII still has to read the source file before the fields dialog is shown; it
    ''' is set again whenever a new source file is accepted.
    ''' </summary>
    Dim _loadSourceDataFlag As Boolean = True
    ''' <summary>
    ''' True means the fields dialog must reload its source and target field lists; it is reset
    ''' together with the flag above so a new file does not show the old lists.
    ''' </summary>
    Dim _loadTargetFieldsFlag As Boolean = True
    ''' <summary>
    ''' Created once in Load and reused for every showing, then closed by Exit.
    ''' </summary>
    Dim _selectFieldsForm As ImportSelectFieldsForm

    Private Sub cboSourceFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSourceFormat.SelectedIndexChanged
        ' The importer's type is the combo's display text; Select Source reads it back to choose
        ' the open dialog's filter.
        _importer.FileType = cboSourceFormat.Text()
    End Sub

    Private Sub cmdExit_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        ' The fields dialog closes first; Me.Close then raises FormClosing, which may ask the user
        ' to confirm.
        _selectFieldsForm.Close()
        Me.Close() 'Unload Me
    End Sub

    Private Sub cmdHelp_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        SWUtilities.ResultsHelp(Me)
    End Sub

    Private Sub cmdImport_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click
        Dim counter, i, rv As Integer

        counter = 0
        ' The checks run in order (source file, then SetupImport, then contact type), and each one
        ' stops the import with a message. SetupImport returns -1 when no target field is mapped.
        If Not _importer.SourceFileNameSelected() Then
            MsgBox("You need to select a Source File, before you can import the data.", MsgBoxStyle.OkOnly, "Need a Source File")
            Exit Sub
        End If
        rv = _importer.SetupImport()
        If rv = -1 Then 'no fields selected
            MsgBox("No target fields selected.", MsgBoxStyle.OkOnly, "Need Target Fields")
            Exit Sub
        End If
        If _importer.ContactType = "none" Then 'no contact type selected
            MsgBox("No Contact Type selected.", MsgBoxStyle.OkOnly, "Need Contact Type")
            Exit Sub
        End If
        ' Maximum is set before Minimum and Value takes each record index, so the bar tracks i
        ' directly. With First = 1 and Last = 50, the loop imports 50 records and counter ends at
        ' 50.
        ProgressBar.Maximum = _importer.Last
        ProgressBar.Minimum = _importer.First
        ProgressBar.Step = 1
        ProgressBar.Visible = True
        lblCount.Visible = True
        lblCounter.Visible = True
        For i = _importer.First To _importer.Last
            _importer.ImportRecord(i)
            counter = counter + 1
            ProgressBar.Value = i
            lblCount.Text = counter.ToString
        Next
        MsgBox("Records imported: " & counter.ToString, MsgBoxStyle.OkOnly, "Import Complete")
        ' Disabling all three action buttons ends the workflow on this form after one run.
        Me.cmdSelectSource.Enabled = False
        Me.cmdSelectFields.Enabled = False
        Me.cmdImport.Enabled = False
        _importer.FileName = "none"
        ProgressBar.Visible = False
        lblCount.Visible = False
        lblCounter.Visible = False
    End Sub

    Private Sub cmdSelectFields_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectFields.Click
        If Not _importer.SourceFileNameSelected() Then
            MsgBox("You need to select a source file, before you can import the data.", MsgBoxStyle.OkOnly, "Need a Source File")
        Else

            ' OpenASCII runs only on the first Select Fields click after a source is chosen. If it
            ' fails, its ErrorMessage is shown and the flag stays True, so the next click tries
            ' again.
            If _loadSourceDataFlag Then
                If _importer.OpenASCII() Then
                    _loadSourceDataFlag = False
                Else
                    MessageBox.Show(_importer.ErrorMessage)
                    Exit Sub
                End If
            End If

            ' The field lists load only after the file has been read, once per source file.
            If _loadTargetFieldsFlag Then
                _selectFieldsForm.LoadSourceTargetFields()
                _loadTargetFieldsFlag = False
            End If

            ' Only OK from the fields dialog enables Import; Cancel leaves the Import button as it
            ' was.
            If _selectFieldsForm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.cmdImport.Enabled = True
                cmdImport.Focus()
            End If
        End If
    End Sub

    Private Sub cmdSelectSource_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectSource.Click
        With Me.dlgImportOpen
            .InitialDirectory = Program.Sys.Configuration.DataDirectory

            ' The filter and file name follow the importer's FileType; any other value leaves the
            ' dialog's earlier settings in place.
            Select Case _importer.FileType
                Case "TEXT TAB SEP"
                    .Filter = "Text -- Tab Delimited|*.TSV;*.TXT"
                    .FileName = ""
                    .FilterIndex = 1
                Case "TEXT COMMA SEP"
                    .Filter = "Text/ASCII--Comma Delimited (*.CSV)|*.CSV"
                    .FileName = "*.CSV"
                    .FilterIndex = 2
            End Select

            ' Cancelling clears the displayed file name and disables the later steps, but it
            ' leaves the importer's FileName unchanged.
            If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Me.cmdSelectFields.Enabled = False
                Me.cmdImport.Enabled = False
                lblSourceFile_Text.Text = ""
            Else
                ' An invalid file only shows a message; the previous source, buttons and flags
                ' stay as they were.
                Dim validSource As Boolean = _importer.IsValidSource(.FileName)
                If Not validSource Then
                    MsgBox("The import file you selected does not match" & Chr(13) & "the selected format. Please select another!")
                Else
                    _importer.FileName = .FileName
                    _importer.FileType = cboSourceFormat.Text()

                    lblSourceFile_Text.Text = DPS_FixLabelText(_importer.FileName)
                    Me.cmdSelectFields.Enabled = True
                    cmdSelectFields.Focus()
                    ' Setting both flags makes the next Select Fields click read this new file and
                    ' reload the field lists.
                    _loadSourceDataFlag = True
                    _loadTargetFieldsFlag = True
                End If
            End If

        End With
    End Sub

    Private Sub HelpButton_Clicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        SWUtilities.ResultsHelp(Me)
    End Sub

    Private Sub ImportForm_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As CloseReason = eventArgs.CloseReason


        Dim response As MsgBoxResult

        ' The user is asked to confirm only while the importer reports a selected source file;
        ' answering No cancels the close.
        If _importer.SourceFileNameSelected Then
            response = MsgBox("Do you want to exit Data Import?", MsgBoxStyle.YesNo, "Exit Data Import")
            If response = MsgBoxResult.No Then
                Cancel = True
            End If
        End If

        eventArgs.Cancel = Cancel
    End Sub

    Private Sub ImportForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' Key code 112 is F1, which opens the same help as the help button.
        If (KeyCode = 112) Then
            SWUtilities.ResultsHelp(Me)
            KeyCode = 0
        End If
    End Sub

    Private Sub ImportForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '******************************************
        '   Initialize variables and screen
        '******************************************

        ProgressBar.Visible = False
        lblCount.Visible = False
        lblCounter.Visible = False

        ' The importer must exist before the combo's SelectedIndex is set, because setting it
        ' raises SelectedIndexChanged, which writes FileType.
        _importer = New Importer

        With cboSourceFormat
            .Items.Clear()
            .Items.Add("Text -- Tab Delimited")
            .Items.Add("Text -- Comma Delimited (.CSV)")
            .SelectedIndex = 0
        End With
        cmdSelectSource.Enabled = True
        cmdSelectFields.Enabled = False
        cmdImport.Enabled = False
        ' The fields form is given this same importer instance, so both forms work on one shared
        ' import state; FillCombos runs only after that link is made.
        _selectFieldsForm = New ImportSelectFieldsForm
        _selectFieldsForm.Visible = False
        _selectFieldsForm.Importer = _importer
        _loadSourceDataFlag = True
        _loadTargetFieldsFlag = True
        _selectFieldsForm.FillCombos()
        lblSourceFile_Text.Text = ""

    End Sub

End Class
