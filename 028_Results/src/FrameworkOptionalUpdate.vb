''' <summary>
''' A dialog that offers an optional update. On load it shows the new-release message and a Later
''' button, unless Program.QuickAdd or Program.AutoQBI is set, in which case it closes before
''' appearing. Update sets Program.chooseToUpdate, waits until Outlook is no longer detected or the
''' user cancels, then starts either the endpoint or the local-path update depending on
''' Program.CheckUser. Later reads the endpoint JSON. If its "Important" field equals 1, the form
''' switches to a recommendation view with a Skip button; otherwise it clears chooseToUpdate and
''' closes.
''' </summary>
Public Class FrameworkOptionalUpdate

    Private Sub FrameworkUpdate_Closed(sender As Object, e As System.EventArgs) Handles Me.Closed


    End Sub

    Private Sub FrameworkOptionalUpdate_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.CenterToScreen()
        Me.LinkLabelProductInfo.TabStop = False
        Me.ResultsLogo.BorderStyle = BorderStyle.None

        ' Closing inside Load ends the dialog before it is shown, so these automated modes never
        ' see the prompt.
        If Program.QuickAdd OrElse Program.AutoQBI Then

            Me.Close()
            Return

        End If

        ' In the default view, the release message and Later are visible, while the recommendation
        ' labels, Skip and the Important link stay hidden until ButtonLater_Click swaps them.
        Me.lblNewReleaseMsg.Visible = True
        Me.LinkLabelReleaseNotes.Visible = True

        Me.lblReccomendMsg1.Visible = False
        Me.lblRecommnedMsg2.Visible = False
        Me.lblReccomendMsg3.Visible = False
        Me.btnSkipUpdate.Visible = False
        Me.linklabelImportant.Visible = False

        Me.lblBold.Visible = True
        Me.ButtonLater.Visible = True

        ' The year comes from the clock at load time, so the end of the range follows the current
        ' year.
        Me.lblCopyrightStatement.Text = "Copyright © 2002-" & System.DateTime.Now.Year & " Belnetor Data Systems, Inc."

    End Sub

    ''' <summary>
    ''' Serves both the release-notes link and the Important link by reading the "ReleaseNotes"
    ''' field from the JSON that Program.endpointAccess returns.
    ''' </summary>
    Private Sub LinkLabelReleaseNotes_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelReleaseNotes.LinkClicked, linklabelImportant.LinkClicked

        Dim DataDirectory As String = Program.Sys.Configuration.DataDirectory
        Dim path As String = IO.Directory.CreateDirectory(IO.Path.Combine(DataDirectory, "")).FullName
        Dim sJsonString = Program.endpointAccess()
        Dim jsonvalue = Newtonsoft.Json.JsonConvert.DeserializeObject(sJsonString)
        Dim link As String

        link = jsonvalue("ReleaseNotes").ToString

        Dim releaseNotesUri As Uri = Nothing
        ' Only an absolute http or https address is passed to the shell; any other value is
        ' ignored without a message.
        If Uri.TryCreate(link, UriKind.Absolute, releaseNotesUri) AndAlso
            (releaseNotesUri.Scheme = Uri.UriSchemeHttp OrElse releaseNotesUri.Scheme = Uri.UriSchemeHttps) Then
            Process.Start(releaseNotesUri.AbsoluteUri)
        End If

    End Sub

    Private Sub ButtonUpdate_Click(sender As System.Object, e As System.EventArgs) Handles ButtonUpdate.Click

        Program.chooseToUpdate = True

        'Determine whether or not Outlook is running
        Dim Temp As Boolean = False

        Program.chooseToUpdate = True
        ' The check returns True while Outlook is detected, which keeps the loop going.
        While (Program.EnsureOutlookIsNotRunningCheck())
            Dim ans As Integer = MessageBox.Show("Outlook appears to be running on your system. This can interfere with the installation. Press Cancel to cancel the installation, or close Outlook and press Okay to continue the installation.", "Outlook is Running", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
            ' OK falls through and the loop checks Outlook again, so the prompt repeats until
            ' Outlook is closed or the user cancels.
            If ans = System.Windows.Forms.DialogResult.Cancel Then
                ' Temp records the cancel so that the cleanup below runs after the loop exits.
                Temp = True
                Program.chooseToUpdate = False
                Exit While
            End If
        End While

        If Temp = True Then
            Program.chooseToUpdate = False

            Dim formName As String

            ' Matches on upper-cased form names, so a cancel closes this dialog or the
            ' FrameworkUpdate form, whichever is open.
            For i = 0 To Application.OpenForms.Count - 1
                formName = UCase(Application.OpenForms.Item(i).Name)

                If formName = "FRAMEWORKOPTIONALUPDATE" OrElse formName = "FRAMEWORKUPDATE" Then
                    Application.OpenForms.Item(i).Close()
                End If

            Next
        End If

        ' If the update was chosen and not cancelled, CheckUser returning True selects the
        ' endpoint update; otherwise the local-path update runs.
        If Program.chooseToUpdate Then
            If Program.CheckUser() = True Then
                Program.UpdateWithEndpoint()
            Else
                Program.UpdateWithLocalPath()
            End If
        Else
            Exit Sub
        End If


    End Sub

    Private Sub ButtonLater_Click(sender As System.Object, e As System.EventArgs) Handles ButtonLater.Click

        Dim DataDirectory As String = Program.Sys.Configuration.DataDirectory
        Dim path As String = IO.Directory.CreateDirectory(IO.Path.Combine(DataDirectory, "")).FullName
        Dim sJsonString = Program.endpointAccess()
        Dim jsonvalue = Newtonsoft.Json.JsonConvert.DeserializeObject(sJsonString)
        Dim important As String

        important = jsonvalue("Important").ToString

        ' important is a string compared with the number 1, so VB converts it numerically. For
        ' example, "1" matches, "0" falls to Else, and non-numeric text throws on conversion.
        If (important = 1) Then

            ' For an important release, the first Later does not close the form. It shows the
            ' recommendation text and replaces Later with Skip, so the user must press Skip or
            ' Update to leave.
            Me.lblNewReleaseMsg.Visible = False
            Me.LinkLabelReleaseNotes.Visible = False

            Me.lblReccomendMsg1.Visible = True
            Me.lblRecommnedMsg2.Visible = True
            Me.lblReccomendMsg3.Visible = True
            Me.ButtonLater.Visible = False
            Me.lblBold.Visible = False
            Me.linklabelImportant.Visible = True
            Me.btnSkipUpdate.Visible = True

        Else

            ' For a non-important release, Later behaves like Skip: it clears the flag and closes.
            Me.ButtonLater.Visible = True
            Me.btnSkipUpdate.Visible = False
            Program.chooseToUpdate = False
            Me.Close()

        End If

    End Sub

    Private Sub LinkLabelProductInfo_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelProductInfo.LinkClicked

        ' Shown modally with this form as owner, so the update dialog waits until it closes.
        Dim frmProduct As New ProductInformation
        frmProduct.ShowDialog(Me)

    End Sub

    Private Sub btnSkipUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnSkipUpdate.Click

        Program.chooseToUpdate = False
        Me.Close()

    End Sub

    Private Sub linklabelImportant_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linklabelImportant.LinkClicked

    End Sub
End Class
