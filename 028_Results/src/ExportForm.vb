' Collects export settings from the user and passes them to one Exporter instance, which the form
' keeps for its lifetime. The combo box and checkbox handlers push the source table, target format
' and header choice into the exporter. The save dialog sets the target file name and a flag that
' the Export button checks. Export checks the target and record count, asks for confirmation, then
' writes each row of the exporter's first data table through startTextFile, WriteTextFileLine and
' EndTextFile while advancing a progress bar.
Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class ExportForm
    ''' <summary>
    ''' One Exporter is shared by every handler, so settings persist between exports while the form
    ''' stays open.
    ''' </summary>
    Dim _exporter As New Exporter()
    ''' <summary>
    ''' True only after a file was accepted in the save dialog since the last source-table change;
    ''' Export refuses to run while it is False.
    ''' </summary>
    Dim _targetSelectedFlag As Boolean


    ''' <summary>
    '''     Flag to indicate if using field names in the first line of the file. 
    ''' </summary>
    Private Sub cbHeaders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHeaders.CheckedChanged
        ' The checkbox state is passed straight through; the exporter decides how field names are
        ' written.
        _exporter.FieldNames = cbHeaders.Checked
    End Sub

    Private Sub cboSourceTable_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSourceTable.SelectedIndexChanged
        ' Changing the source discards the earlier target choice, so a file must be picked again
        ' before Export will run.
        Me.lblTargetFile_Text.Text = "<< select target file >>"
        _targetSelectedFlag = False
        _exporter.SourceTable = Me.cboSourceTable.Text

    End Sub

    Private Sub cboTargetFormat_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTargetFormat.SelectedIndexChanged
        _exporter.TargetType = Me.cboTargetFormat.Text
    End Sub

    Private Sub cmdExit_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdExport_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExport.Click
        ' execute the export process here.
        Dim i As Integer
        ' Either condition alone blocks the export: a target name still set to "none", or no file
        ' chosen since the last source change.
        If _exporter.TargetName = "none" Or _targetSelectedFlag = False Then
            MsgBox("You need to select a target file, before you can export the data.", MsgBoxStyle.OkOnly, "Need a Target File")
            Exit Sub
        End If
        If _exporter.SourceCount = 0 Then
            MsgBox("No records where found in the source table for exporting.", MsgBoxStyle.Exclamation, "Export Cancelled")
            Exit Sub
        End If
        ' Str pads positive numbers with a leading space, so 12 records reads "A total of  12
        ' Record(s)". The two CR/LF pairs leave a blank line before the question.
        If MsgBox("A total of " & Str(_exporter.SourceCount) & " Record(s) " & "are ready to be exported." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Do you want to proceed with the export?", MsgBoxStyle.YesNo, "Export Ready to Begin") = MsgBoxResult.No Then
            Exit Sub
        End If

        ' set up the progress bar
        progressBar.Maximum = _exporter.ExportDataSet.Tables(0).Rows.Count
        ' Maximum equals the row count, so setting i + 1 after row i ends exactly at Maximum. For
        ' example, 3 rows give the values 1, 2 and 3.
        progressBar.Minimum = 0
        progressBar.Step = 1
        progressBar.Visible = True


        ' execute the export.
        Try
            ' The Finally block makes EndTextFile run even if a line write throws. The exception
            ' still propagates, so the completion message is skipped and the bar stays visible.
            _exporter.startTextFile()
            For i = 0 To _exporter.ExportDataSet.Tables(0).Rows.Count - 1
                _exporter.WriteTextFileLine(i)
                progressBar.Value = i + 1
            Next
            progressBar.Value = _exporter.ExportDataSet.Tables(0).Rows.Count
        Finally
            _exporter.EndTextFile()
        End Try
        MsgBox("Export Complete.", MsgBoxStyle.Exclamation, "Export Complete")
        progressBar.Visible = False

    End Sub
    Private Sub cmdHelp_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        SWUtilities.ResultsHelp(Me)
    End Sub
    Private Sub cmdSelectFields_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Dim aDialog As New CheckListDialogForm
        Dim selectedFields As New ArrayList
        Dim i As Integer
        'load the fields into a checklistbox, then
        'present it as a dialog.
        _exporter.LoadSourceData()
        aDialog.lblHead.Text = "Select Fields for Export"
        aDialog.Text = _exporter.SourceTable
        For i = 0 To _exporter.SourceFields.Count - 1
            aDialog.CheckedListBox.Items.Add(_exporter.SourceFields.Item(i), True)
        Next

        If aDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub

        End If

        If aDialog.All Or aDialog.None Then
            Exit Sub
        End If

    End Sub
    Private Sub cmdSelectRecords_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub
    Private Sub cmdSelectTarget_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectTarget.Click
        Dim tname As String

        ' set the file name
        tname = "Export_" & VB6.Format(Now, "YYMMDD") & "_" & Trim(Security.ProperUserID) & "_" & Replace(Strings.Left(cboSourceTable.Text, InStr(1, cboSourceTable.Text, " -- ", CompareMethod.Text) - 1), " ", "", 1, -1, CompareMethod.Text)

        ' The dialog opens in the configured export directory, preloaded with the exporter's
        ' current name and filter. Of the repeated CheckPathExists assignments, the last one
        ' (False) is in effect.
        With Me.dlgExportSave
            .InitialDirectory = Sys.Configuration.ExportDirectory
            .FilterIndex = 1
            .OverwritePrompt = True
            .CheckPathExists = True
            .CheckPathExists = True
            .CheckFileExists = False
            .CheckPathExists = False
            .CheckPathExists = False
            .FileName = _exporter.TargetName
            .Filter = _exporter.TargetFilter
            If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                ' An empty name returns early, leaving the previous target and flag unchanged.
                If Len(.FileName) = 0 Then Exit Sub
                _exporter.TargetName = .FileName
                lblTargetFile_Text.Text = _exporter.TargetName
                _targetSelectedFlag = True
            End If


        End With
        ' Moving focus to Export lets Enter start the export next.
        cmdExport.Focus()

    End Sub
    Private Sub ExportForm_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Starts from the incoming Cancel value so a cancel already requested is kept; only a No
        ' answer sets it.
        Dim Cancel As Boolean = eventArgs.Cancel

        If MsgBox("Do you want to exit Data Export?", MsgBoxStyle.YesNo, "Exit Data Export") = MsgBoxResult.No Then
            Cancel = True
        End If

        eventArgs.Cancel = Cancel

    End Sub

    Private Sub ExportForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Modifier keys sit in the high word of KeyData (Shift &H10000, Control &H20000, Alt
        ' &H40000). Dividing by &H10000 gives the bit mask 1, 2 or 4; for example, Ctrl+F1 yields
        ' 2.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' F1 opens the same help as the title-bar help button.
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            SWUtilities.ResultsHelp(Me)
            KeyCode = 0
        End If

    End Sub

    Private Sub ExportForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' set-up variables, objects, etc. for execution

        progressBar.Visible = False
        ' Filling the lists selects index 0 in each, which raises SelectedIndexChanged and pushes
        ' the first table and format into the exporter before the flag is cleared.
        LoadSourceTable()
        LoadTargetFormat()
        _targetSelectedFlag = False

    End Sub

    Private Sub HelpButton_Clicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        SWUtilities.ResultsHelp(Me)

    End Sub

    Private Sub LoadSourceTable()
        With cboSourceTable
            Dim i As Integer

            .Items.Clear()
            For i = 0 To _exporter.sourceList.Count - 1
                .Items.Add(_exporter.sourceList.Item(i))
            Next
            ' Setting SelectedIndex to 0 throws if sourceList is empty. Otherwise it fires
            ' cboSourceTable_SelectedIndexChanged, which resets the target label.
            .SelectedIndex = 0
        End With
    End Sub
    Private Sub LoadTargetFormat()
        With cboTargetFormat
            Dim i As Integer

            .Items.Clear()
            For i = 0 To _exporter.Formatlist.Count - 1
                .Items.Add(_exporter.Formatlist.Item(i))
            Next
            ' The change event copies the first format into TargetType, so the exporter has a
            ' format even if the user never touches the list.
            .SelectedIndex = 0
        End With
    End Sub

End Class
