' Lets the user pick file and folder locations for the options dialog and controls how the form
' closes. One click handler serves every browse button: each button's Tag number selects either a
' file dialog (0–4, 9) or a folder dialog (5–8, 10), fills the dialog from the matching label or
' text box, and writes the chosen path back to that same control. OK saves and then hides the form
' through a Close overload that skips the save prompt. Cancel and the window's close box go
' through the normal close, where the FormClosing handler can ask to save and keep the form open.
Partial Friend Class ConfigOptionsForm
    Inherits System.Windows.Forms.Form

    Private Sub cmdBrowse_ClickEvent(sender As System.Object, e As System.EventArgs) Handles cmdBrowseReports.Click, cmdBrowseMainDataFile.Click, cmdBrowseHelpFile.Click, cmdBrowseExportedFiles.Click, cmdBrowseDocuments.Click, cmdBrowseConfigurationFile.Click, cmdBrowseAttachments.Click, cmdBrowseReferenceFile.Click, cmdEMailSigBrowse.Click, cmdBrowseSplashScreen.Click

        Dim intCall As Integer
        Dim strDir As String
        Dim strFile As String
        Dim strType As String

        ' Each button's Tag must hold a whole number; CInt throws if it is empty or not numeric.
        ' Numbers outside 0–10 go to the folder branch and match no case.
        intCall = CInt(CType(sender, Button).Tag)
        strDir = ""
        strFile = ""

        ' Tags 0–4 and 9 pick files; all other tags pick folders.
        If (intCall >= 0 And intCall <= 4) Or intCall = 9 Then
            With dlgFileBrowser
                .CheckFileExists = True
                .CheckPathExists = True
                Select Case intCall
                    Case 0
                        .Title = "Select/Identify Results Main Data File"
                        .FileName = Me.lblFileDirDataMain.Text
                        .Filter = "Results Main Data File (*.MDB)|*.MDB"

                    Case 1
                        .Title = "Select/Identify Results Reference File"
                        .FileName = Me.lblFileDirDataRef.Text
                        .Filter = "Results Reference File (*.MDB)|*.MDB"

                    Case 2
                        .Title = "Select/Identify Configuration File"
                        .FileName = Me.lblFileDirConfig.Text
                        .Filter = "Results Configuration File (*.MDB)|*.MDB"

                    Case 3
                        .Title = "Select/Identify Results Help File"
                        .FileName = Me.lblFileDirHelp.Text
                        .Filter = "Results Help File (*.CHM)|*.CHM"

                    Case 4
                        .Title = "Select/Identify Signature File"
                        ' The signature type follows the plain-text option: plain uses the TXT
                        ' box, otherwise the HTM box.
                        If Me.optEMailPlain.Checked Then
                            strType = "TXT"
                            .FileName = Me.txtEmailSigFile_0.Text
                        Else
                            strType = "HTM"
                            .FileName = Me.txtEmailSigFile_1.Text
                        End If
                        .Filter = "Results Signature File (*.CHM)|*.CHM"
                        ' The extension is swapped into the template, so plain text gives "Results
                        ' Signature File (*.TXT)|*.TXT".
                        .Filter = Replace(.Filter, "CHM", strType)
                        ' A signature file need not exist yet, so the user can type a new name.
                        .CheckFileExists = False
                    Case 9 ' Splash Image
                        .Title = "Select Splash Screen File"
                        .FileName = lblFileDirSplash.Text
                        .Filter = "Picture Files (*.bmp;*.ico;*.gif;*.jpg)|*.bmp;*.ico;*.gif;*.jpg"
                End Select

                .FilterIndex = 1
                .ShowReadOnly = False
                .AutoUpgradeEnabled = True

                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    strFile = .FileName
                End If

                ' Cancelling leaves strFile empty, and a name without a backslash is also
                ' rejected, so the control keeps its old value.
                If InStr(1, strFile, "\", CompareMethod.Text) = 0 Then Exit Sub
            End With
        Else
            With dlgFolderBrowser
                .ShowNewFolderButton = False
                .Description = "Please select a folder"
                Select Case intCall
                    Case 5
                        .SelectedPath = Me.lblDirAttachments.Text
                        .Description = .Description & " for Attachments"
                    Case 6
                        .SelectedPath = Me.lblDirDocuments.Text
                        .Description = .Description & " for Documents"
                    Case 7
                        .SelectedPath = Me.lblDirExport.Text
                        .Description = .Description & " for Export"
                    Case 8
                        .SelectedPath = Me.lblDirReports.Text
                        .Description = .Description & " for Reports"
                    Case 10
                        .SelectedPath = Me.lblDirData.Text
                        .Description = .Description & " for Data"
                End Select

                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' A trailing backslash is added only when missing: "C:\Data" becomes
                    ' "C:\Data\", while "C:\" stays as it is.
                    strDir = .SelectedPath & IIf(Strings.Right(.SelectedPath, 1) = "\", "", "\")
                End If

                ' Cancelling leaves strDir empty (length 0), so the method exits and the label is
                ' not changed.
                If Len(Trim(strDir)) <= 1 Then Exit Sub
            End With
        End If

        ' The result goes back into the same control that seeded the dialog.
        Select Case intCall
            Case 0
                Me.lblFileDirDataMain.Text = strFile
            Case 1
                Me.lblFileDirDataRef.Text = strFile
            Case 2
                Me.lblFileDirConfig.Text = strFile
            Case 3
                Me.lblFileDirHelp.Text = strFile
            Case 4
                If Me.optEMailPlain.Checked Then
                    Me.txtEmailSigFile_0.Text = strFile
                Else
                    Me.txtEmailSigFile_1.Text = strFile
                End If
            Case 5
                Me.lblDirAttachments.Text = strDir
            Case 6
                Me.lblDirDocuments.Text = strDir
            Case 7
                Me.lblDirExport.Text = strDir
            Case 8
                Me.lblDirReports.Text = strDir
            Case 9
                lblFileDirSplash.Text = strFile
            Case 10
                lblDirData.Text = strDir
        End Select

    End Sub

    Private Sub cmdCancel_ClickEvent(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        ' The standard Close raises FormClosing with UserClosing, so the user is asked whether to
        ' save.
        Me.Close()
    End Sub
    Private Sub cmdOK_ClickEvent(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        ' Changes are saved before closing, so this path needs no prompt.
        SaveChanges()
        ' CloseReason.None keeps the FormClosing handler from asking to save again.
        Close(CloseReason.None)
    End Sub

    Public Overloads Sub Close(ByVal e As System.Windows.Forms.CloseReason)
        ' Raises FormClosing directly so handlers still run. The form is then hidden whatever they
        ' set in Cancel.
        MyBase.OnFormClosing(New System.Windows.Forms.FormClosingEventArgs(e, False))
        Me.Hide()
    End Sub

    Private Sub ConfigOptionsForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            ' Only a Cancel answer to the prompt keeps the form open. The 1 or 0 from IIf becomes
            ' True or False in Cancel.
            e.Cancel = IIf(ConfigOptionsForm_PromptToSave() = vbCancel, 1, 0)
        End If
    End Sub
End Class
