''' <summary>
''' A plain new e-mail: To, CC, subject and text. Send hands it to MAPIHelper.SendMail (SMTP) and
''' closes with OK when it went out.
''' </summary>
Public Class EmailNewMessageForm
    Inherits System.Windows.Forms.Form

    Friend txtTo As New TextBox With {.Width = 420}
    Friend txtCC As New TextBox With {.Width = 420}
    Friend txtSubject As New TextBox With {.Width = 420}
    Friend txtBody As New TextBox With {.Width = 480, .Height = 260, .Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents cmdSend As New Button With {.Text = "Send"}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "New Message"
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim grid As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Padding = New Padding(8)}
        grid.Controls.Add(New Label With {.Text = "To:", .AutoSize = True}, 0, 0)
        grid.Controls.Add(txtTo, 1, 0)
        grid.Controls.Add(New Label With {.Text = "CC:", .AutoSize = True}, 0, 1)
        grid.Controls.Add(txtCC, 1, 1)
        grid.Controls.Add(New Label With {.Text = "Subject:", .AutoSize = True}, 0, 2)
        grid.Controls.Add(txtSubject, 1, 2)
        grid.Controls.Add(txtBody, 1, 3)
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange({cmdSend, cmdCancel})
        grid.Controls.Add(buttons, 1, 4)
        Controls.Add(grid)
        CancelButton = cmdCancel
    End Sub

    Private Sub cmdSend_Click(sender As Object, e As EventArgs) Handles cmdSend.Click
        If MAPIHelper.SendMail(txtTo.Text, txtSubject.Text, txtBody.Text, "", Nothing, True, "", txtCC.Text) Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

End Class
