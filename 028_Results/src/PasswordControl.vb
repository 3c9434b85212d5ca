Imports LorraTia.Results.Framework

''' <summary>
''' The user ID and password entry of the login form. OK checks the pair against SecUsers (Field4 holds
''' the user ID and Field6 the password, both in their xx_crypt form; Field8 = "N" means no password is needed),
''' fills Security on success and raises CommandExit; Cancel raises CommandExit with
''' LoginSucceeded False.
''' </summary>
Public Class PasswordControl
    Inherits System.Windows.Forms.UserControl

    Public Enum DSNBoolean
        DSNFALSE
        DSNTRUE
    End Enum

    Public Event CommandExit(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    Public Property AdminMSAccessName As String
    Public Property AdminODBCDSNName As String
    Public Property AdminODBCPassword As String
    Public Property AdminODBCUserID As String
    Public Property DefaultAdminID As String = "ADMIN"
    Public Property DefaultAdminPassword As String
    Public Property MSAccessName As String
    Public Property ODBCDSN As String
    Public Property ODBCPassword As String
    Public Property ODBCUserID As String
    Public Property ShowDSN As DSNBoolean
    Public Property LoginSucceeded As Boolean
    Public Property Security As ResultsSecurity
    Public Property CommonDB As CommonDBLayer.clsCommonDBLayer
    Public Property RefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public Property DBType As Integer

    Friend WithEvents txtUserID As New TextBox With {.CharacterCasing = CharacterCasing.Upper, .Width = 160}
    Friend WithEvents txtPassword As New TextBox With {.UseSystemPasswordChar = True, .Width = 160}
    Friend WithEvents cmdOK As New Button With {.Text = "OK"}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel"}
    Friend WithEvents lblMessage As New Label With {.AutoSize = True, .ForeColor = Color.Red}

    Public Sub New()
        Dim grid As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Dock = DockStyle.Fill}
        grid.Controls.Add(New Label With {.Text = "User ID:", .AutoSize = True}, 0, 0)
        grid.Controls.Add(txtUserID, 1, 0)
        grid.Controls.Add(New Label With {.Text = "Password:", .AutoSize = True}, 0, 1)
        grid.Controls.Add(txtPassword, 1, 1)
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange({cmdOK, cmdCancel})
        grid.Controls.Add(buttons, 1, 2)
        grid.Controls.Add(lblMessage, 1, 3)
        Controls.Add(grid)
    End Sub

    ''' <summary>
    ''' Starts a new attempt: nothing is logged in, the last user name is offered and the password is empty.
    ''' </summary>
    Public Sub Init()
        LoginSucceeded = False
        Security = Nothing
        txtUserID.Text = Program.DefaultUsername
        txtPassword.Text = ""
        lblMessage.Text = ""
        If ParentForm IsNot Nothing Then
            ParentForm.AcceptButton = cmdOK
            ParentForm.CancelButton = cmdCancel
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        LoginSucceeded = False
        RaiseEvent CommandExit(Me, EventArgs.Empty)
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim userID As String = UCase(Trim(txtUserID.Text))
        Dim rows = DatabaseHelper.Read("SELECT Field1, Field2, Field3, Field6, Field8, Field9, LimitToAssigned, OverRidePrivateFlag, LastContactID, UserID, QBI, WAM, Department, LoginAllowed FROM SecUsers WHERE Field4 = @user",
                                       New Dictionary(Of String, Object) From {{"@user", SWUtilities.xx_crypt(userID)}})
        If rows.Count = 0 Then
            lblMessage.Text = "Invalid User ID or Password."
            Exit Sub
        End If
        Dim row = rows(0)
        If Not SWUtilities.CharacterCheck(row("LoginAllowed")).Equals("Y") Then
            lblMessage.Text = "Login Error - Login not allowed."
            Exit Sub
        End If
        If UCase(SWUtilities.CharacterCheck(row("Field8"))) <> "N" AndAlso
           UCase(SWUtilities.xx_uncrypt(SWUtilities.CharacterCheck(row("Field6")))) <> UCase(txtPassword.Text) Then
            lblMessage.Text = "Invalid User ID or Password."
            Exit Sub
        End If
        Security = New ResultsSecurity With {
            .UserID = userID,
            .ProperUserID = SWUtilities.CharacterCheck(row("UserID")),
            .UserNbr = CInt(Val(SWUtilities.xx_uncrypt(CStr(SWUtilities.NumericCheck(row("Field1")))))),
            .FirstName = SWUtilities.xx_uncrypt(SWUtilities.CharacterCheck(row("Field2"))),
            .LastName = SWUtilities.xx_uncrypt(SWUtilities.CharacterCheck(row("Field3"))),
            .Group = CInt(Val(SWUtilities.xx_uncrypt(SWUtilities.CharacterCheck(row("Field9"))))),
            .LastContactID = CInt(SWUtilities.NumericCheck(row("LastContactID"))),
            .Password = UCase(txtPassword.Text),
            .LimitToAssigned = (SWUtilities.CharacterCheck(row("LimitToAssigned")) <> "N"),
            .OverridePrivateFlag = (SWUtilities.CharacterCheck(row("OverRidePrivateFlag")) <> "N"),
            .QBI = (SWUtilities.NumericCheck(row("QBI")) <> 0),
            .WAM = (SWUtilities.NumericCheck(row("WAM")) <> 0)}
        Program.CurrentUserDepartment = SWUtilities.CharacterCheck(row("Department"))
        LoginSucceeded = True
        RaiseEvent CommandExit(Me, EventArgs.Empty)
    End Sub
End Class
