' Drives a critical-update form: the update button warns repeatedly while
' EnsureOutlookIsNotRunningCheck returns True, then starts either the endpoint-based or the
' local-path update depending on shared flags. The release-notes link reads a URL from the
' endpoint's JSON response and opens it in the browser. The CloseNotif field links the click
' handler and the Closing handler. While it is False, any attempt to close the form asks the user
' to confirm, and confirming exits the whole application rather than only this form.
Imports System.ComponentModel
Imports System.IO
Imports ResultsBusinessLogic
Imports ResultsFramework
Imports System.Configuration
Imports Newtonsoft.Json

Public Class FrameworkUpdate

    ''' <summary>
    ''' When True, the Closing handler skips its confirmation prompt. It is set when the user
    ''' cancels at the Outlook warning or confirms closing at the prompt.
    ''' </summary>
    Dim CloseNotif As Boolean

    Private Sub FrameworkUpdate_Closed(sender As Object, e As EventArgs) Handles Me.Closed

    End Sub

    Private Sub FrameworkUpdate_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.CenterToScreen()
        Me.LinkLabelProductInfo.TabStop = False
        ResultsLogo.BorderStyle = BorderStyle.None

        If QuickAdd OrElse AutoQBI Then
            Me.Close()
        Else
            lblCopyrightStatement.Text = "Copyright © 2002-" & Date.Now.Year & " Northwind Traders"
        End If
    End Sub

    ''' <summary>
    ''' chooseToUpdate is set first so that the update routine runs after the check loop unless the
    ''' user backs out.
    ''' </summary>
    Private Sub ButtonUpdate_Click(sender As System.Object, e As System.EventArgs) Handles ButtonUpdate.Click
        chooseToUpdate = True

        ' The loop repeats while the check reports True. Pressing OK rechecks, so the user can
        ' close the program and retry; pressing Cancel leads to a Yes/No prompt whose two answers
        ' both leave the loop.
        Do While EnsureOutlookIsNotRunningCheck() = True
            Dim OutlookWarning = MessageBox.Show("Outlook appears to be running on your system. This can interfere with the installation. Press Cancel to cancel the installation, or close Outlook and press Okay to continue the installation.", "Outlook is Running",
                   MessageBoxButtons.OKCancel, MessageBoxIcon.Information)

            If OutlookWarning = Windows.Forms.DialogResult.Cancel Then
                ' CloseNotif is set before the Yes branch calls Application.Exit, so the Closing
                ' handler does not ask again while the application shuts down.
                CloseNotif = True
                chooseToUpdate = False

                Dim confirmation As DialogResult = MessageBox.Show(
                    "Since this is a critical update, if you do not update Results will close. " &
                    "Press No to go back and update (Make sure Outlook is not running). Press Yes to close Results and update later.",
                    "Close Results?",
                    MessageBoxButtons.YesNo
                )

                'Click "Yes" closes results and doesn't update. Click "No" goes back to previous page
                If confirmation = Windows.Forms.DialogResult.Yes Then
                    Application.Exit()
                    Exit Do
                ElseIf confirmation = Windows.Forms.DialogResult.No Then
                    ' No returns the user to this form. CloseNotif is cleared so a later close is
                    ' confirmed again, and chooseToUpdate stays False so this click starts no
                    ' update.
                    CloseNotif = False
                    Exit Do
                End If

            End If
        Loop

        Dim form As String
        ' Form names are upper-cased before comparison, so both update forms match whatever the
        ' case of their Name property.
        If CloseNotif Then
            For i = 0 To Application.OpenForms.Count - 1
                form = UCase(Application.OpenForms.Item(i).Name)
                If form = "FRAMEWORKOPTIONALUPDATE" OrElse form = "FRAMEWORKUPDATE" Then
                    Application.OpenForms.Item(i).Close()
                End If
            Next
        End If


        ' The endpoint update runs only when the download flag is set. If the user backed out,
        ' chooseToUpdate is False and neither update runs.
        If chooseToUpdate = True AndAlso autoUpdateDownloaded = True Then
            UpdateWithEndpoint()
        ElseIf chooseToUpdate = True Then
            UpdateWithLocalPath()

        End If

    End Sub

    Private Sub LinkLabelProductInfo_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelProductInfo.LinkClicked
        Dim frmProdInfo As New ProductInformation
        frmProdInfo.ShowDialog(Me)
    End Sub

    Private Sub LinkLabelReleaseNotes_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelReleaseNotes.LinkClicked
        Dim strAppBasePath As String = Sys.Configuration.DataDirectory
        Dim strAutoUpdatePath As String
        strAppBasePath = Path.Combine(strAppBasePath, "")

        strAutoUpdatePath = System.IO.Directory.CreateDirectory(strAppBasePath).FullName
        ' The response is parsed untyped, so versionNumber is a late-bound JSON object and its
        ' ReleaseNotes entry is read by key.
        Dim response As String = endpointAccess()
        Dim versionNumber = JsonConvert.DeserializeObject(response)

        Dim strReleaseNotesPath As String = versionNumber("ReleaseNotes").ToString
        Dim releaseNotesUri As Uri = Nothing
        ' Only absolute http or https addresses are handed to the shell to open. A relative path
        ' or another scheme, such as file, is ignored without a message.
        If Uri.TryCreate(strReleaseNotesPath, UriKind.Absolute, releaseNotesUri) AndAlso
            (releaseNotesUri.Scheme = Uri.UriSchemeHttp OrElse releaseNotesUri.Scheme = Uri.UriSchemeHttps) Then
            System.Diagnostics.Process.Start(releaseNotesUri.AbsoluteUri)
        End If
    End Sub

    Private Sub FrameworkUpdate_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' CloseNotif is False for an ordinary close, so the user must confirm. True means the
        ' decision was already made, and the form closes without asking.
        If CloseNotif = False Then

            Dim confirmation As DialogResult = MessageBox.Show(
                    "Since this is a critical update, if you do not update Results will close. " &
                    "Press Ok to close Results or Cancel to go back.",
                    "Close Results?",
                    MessageBoxButtons.OKCancel
                )

            If confirmation = Windows.Forms.DialogResult.OK Then
                ' CloseNotif is set before Application.Exit so that the exit's own close of this
                ' form does not prompt a second time.
                CloseNotif = True
                Application.Exit()
            Else
                ' Cancelling the close keeps the form open, so the update button can still be
                ' used.
                e.Cancel = True
            End If
        End If
    End Sub


End Class
