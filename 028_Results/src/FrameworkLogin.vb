Imports LorraTia.Results.Licensing.Client

''' <summary>
''' The login of the framework start: the user name and password are checked by the framework API
''' (SecUsers' bcrypt hash), the licence server then confirms the user's seat, and the user's
''' security and configuration are loaded. Cancel ends the program.
''' </summary>
Public Class FrameworkLogin
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtUserID As New TextBox With {.Width = 200}
    Friend WithEvents txtPassword As New TextBox With {.Width = 200, .UseSystemPasswordChar = True}
    Friend WithEvents cmdLogin As New Button With {.Text = "Login"}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel"}
    Friend WithEvents lblMessage As New Label With {.AutoSize = True, .MaximumSize = New Size(320, 0), .ForeColor = Color.Red}

    Public Sub New()
        Text = "Results Login"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim grid As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Padding = New Padding(10)}
        grid.Controls.Add(New Label With {.Text = "User ID:", .AutoSize = True}, 0, 0)
        grid.Controls.Add(txtUserID, 1, 0)
        grid.Controls.Add(New Label With {.Text = "Password:", .AutoSize = True}, 0, 1)
        grid.Controls.Add(txtPassword, 1, 1)
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange({cmdLogin, cmdCancel})
        grid.Controls.Add(buttons, 1, 2)
        grid.Controls.Add(lblMessage, 1, 3)
        Controls.Add(grid)
        AcceptButton = cmdLogin
        CancelButton = cmdCancel
        txtUserID.Text = Program.DefaultUsername
    End Sub

    Private Sub cmdLogin_Click(sender As Object, e As EventArgs) Handles cmdLogin.Click
        Dim user As LorraTia.Results.BusinessLogic.ResultsUser
        Try
            user = DirectCast(Program.api.EmbeddedLogin(Trim(txtUserID.Text), txtPassword.Text, New Dictionary(Of String, Object)), LorraTia.Results.BusinessLogic.ResultsUser)
        Catch ex As Exception
            lblMessage.Text = If(TryCast(ex, LorraTia.Results.Framework.ApiException)?.user, ex.Message)
            Exit Sub
        End Try
        If Not Program.DisableLicensing AndAlso Not LicensingClient.ValidateLicense(user.userName) Then Exit Sub
        ' The start's framework login, which in FENMEDOR mode also signs its integration in (subscriptions, "login" event).
        ResultsAPIController.LoginAPI(Trim(txtUserID.Text), txtPassword.Text)
        Program.Security = New ResultsSecurity With {
            .UserID = UCase(user.userName),
            .ProperUserID = user.userName,
            .UserNbr = CInt(Val(user.userNumber)),
            .FirstName = user.firstName,
            .LastName = user.lastName,
            .LastContactID = user.lastContactID,
            .Group = user.group,
            .Password = UCase(txtPassword.Text),
            .LimitToAssigned = user.limitToAssigned,
            .OverridePrivateFlag = user.overridePrivate,
            .QBI = user.QBI,
            .WAM = user.WAM}
        Program.ReadUserConfiguration()
        Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Program.SystemExit(True, Program.SystemExitType.NORMAL)
    End Sub

End Class
