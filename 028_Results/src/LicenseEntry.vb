Imports LorraTia.Results.Licensing.Client

''' <summary>
''' Asks for the licence key when none is stored. OK checks the key with the licensing server; only a
''' key the server accepts is stored, with valid set and properties holding the licence's values.
''' </summary>
Public Class LicenseEntry
    Inherits System.Windows.Forms.Form

    Public valid As Boolean = False
    Public properties As Dictionary(Of String, Object)

    Friend WithEvents txtKey As New TextBox With {.Width = 320}
    Friend WithEvents cmdOK As New Button With {.Text = "OK"}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel"}
    Friend WithEvents lblMessage As New Label With {.AutoSize = True, .MaximumSize = New Size(340, 0), .ForeColor = Color.Red}

    Public Sub New()
        Text = "License Key"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim panel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(10)}
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange({cmdOK, cmdCancel})
        panel.Controls.AddRange({New Label With {.Text = "Please enter your Results license key:", .AutoSize = True}, txtKey, buttons, lblMessage})
        Controls.Add(panel)
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim strKey As String = Trim(txtKey.Text)
        If strKey = "" Then Exit Sub
        Try
            properties = LicensingClient.getLicenseProperties(strKey)
            LicensingClient.setLicenseKey(strKey)
            valid = True
            Close()
        Catch ex As Exception
            lblMessage.Text = "The license key could not be validated: " & ex.Message
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        valid = False
        Close()
    End Sub

End Class
