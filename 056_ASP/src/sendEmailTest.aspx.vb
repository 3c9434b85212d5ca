' Clicking the page's button builds one fixed plain-text message and sends it through a named SMTP
' server with explicit credentials, then releases the message and client.
Imports System.Net.Mail

Public Class sendEmailTest
    Inherits System.Web.UI.Page

    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Protected Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        

        Dim message As New MailMessage
        Dim client As New SmtpClient()

        Try
            ' Set before Credentials, because assigning UseDefaultCredentials replaces whatever
            ' Credentials holds.
            client.UseDefaultCredentials = False
            client.Credentials = New Net.NetworkCredential("SMTP_USERNAME", "SMTP_PASSWORD")
            client.Host = "smtp.mail.example"
            client.DeliveryMethod = SmtpDeliveryMethod.Network
            client.Port = 25

            message.From = New MailAddress("sender@mail.example", "Sample Sender")
            message.To.Add(New MailAddress("recipient@mail.example"))

            message.Subject = "Hello"
            message.Body = "This is a test"

            client.Send(message)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            ' Runs whether Send succeeded or threw, so both objects are released on either path.
            message.Dispose()
            client.Dispose()
        End Try

    End Sub

End Class
