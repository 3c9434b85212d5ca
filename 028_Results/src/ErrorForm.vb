''' <summary>
''' Error dialog that shows the caller's FormattedMessage with license details and opens a mail
''' message addressed to the clicked link text. Callers set FormattedMessage before showing it,
''' since Load copies it only once.
''' </summary>
Public Class ErrorForm

    Public Property FormattedMessage As String = ""

    Public Property Message As String = ""

    Public Property StackTrace As String = ""
    Private Sub EmailLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles EmailLinkLabel.LinkClicked
        ' Only the span marked as the link is taken, not the whole label text.
        Dim LinkText As String = EmailLinkLabel.Text.Substring(e.Link.Start, e.Link.Length)
        Dim MailToString As String = "mailto:" & LinkText & "?subject=Results Issue"

        'Open the built Mail To String
        OpenAnyFile(MailToString)

    End Sub

    Private Sub ErrorForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.ErrorMessageTextBox.Text = FormattedMessage

        Me.lblLicensedTo.Text = DPS_FixLabelText(Trim(Sys.LIC_RegCompany))
        ' Blank or whitespace-only serials show the placeholder; otherwise the untrimmed serial is
        ' shown.
        Me.lblSerial.Text = IIf(Len(Trim(Sys.LIC_Serial)) > 0, Sys.LIC_Serial, "-Not Available-")

        Me.MessageLabel.Select()

        'if the error is an 'object reference not set' error message, close the form with the Ignore result.
        If InStr(ErrorMessageTextBox.Text, "Object reference not set to an instance") <> 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.Ignore
        End If

    End Sub

    Private Sub WebSiteLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        ShowWebSite("https://www.vendor.example/support")
    End Sub
End Class
