Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' The security jobs behind the licence check: the startup of StartupTests, then a user logged in
' through PasswordControl, then what ProcessMenuOption's security options call.
Public Class SecurityTests
    Private Shared Function P(ParamArray kv As Object()) As Dictionary(Of String, Object)
        Dim d = New Dictionary(Of String, Object)()
        For i As Integer = 0 To kv.Length - 1 Step 2
            d(DirectCast(kv(i), String)) = kv(i + 1)
        Next
        Return d
    End Function

    Private Shared started As Boolean

    Private Shared Sub Start()
        Program.InitializationMessages = New List(Of InitializationMessage)()
        Program.ConfigurationDictionary = New Dictionary(Of String, FieldInfo)()
        Program.DefaultConfigurationValues()
        Program.DefaultGeneralGlobals()
        Program.SetCriticalVariables()
        Program.Sys.INIPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Results.ini")
        Program.LoadINIParameters()
        Program.ValidateINIParameters()
        Program.ConnectToDatabase()
        If Not QBIOptimization.DisableQBIOptimization AndAlso Not started Then QBIOptimization.Init()
        started = True
        Dim cfg = Program.Sys.Configuration
        DatabaseHelper.init(cfg.SqlServer, cfg.SqlDatabase, cfg.SqlUsername, cfg.SqlPassword)
        ' What a passed licence check leaves behind: an unlocked licence object.
        Program.license = DirectCast(FormatterServices.GetUninitializedObject(GetType(License)), License)
    End Sub

    Private Shared Function Login(user As String, password As String) As Boolean
        Using loginForm = New SecurityLoginForm()
            loginForm.ctlPasswordMain.txtUserID.Text = user
            loginForm.ctlPasswordMain.txtPassword.Text = password
            GetType(PasswordControl).GetMethod("cmdOK_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(loginForm.ctlPasswordMain, New Object() {Nothing, EventArgs.Empty})
            Return loginForm.LoginSucceeded
        End Using
    End Function

    ' Answers each message box Yes or OK, as the user would.
    Private Shared Function AnswerDialogs() As Timer
        Dim timer = New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub(s, e)
                For Each f As Form In Application.OpenForms
                    For Each c As Control In f.Controls
                        Dim b = TryCast(c, Button)
                        If b IsNot Nothing AndAlso (b.Text.Replace("&", "") = "Yes" OrElse b.Text.Replace("&", "") = "OK") Then b.PerformClick() : Return
                    Next
                Next
            End Sub
        Return timer
    End Function

    Private Shared Sub AddUser(user As String, password As String, nbr As Integer, group As Integer)
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = @u", P("@u", user))
        DatabaseHelper.Command("INSERT INTO SecUsers (UserID, Field1, Field4, Field6, Field8, Field9, LoginAllowed) VALUES (@u, @f1, @f4, @f6, 'Y', @f9, 'Y')",
            P("@u", user, "@f1", SWUtilities.xx_crypt(nbr.ToString()), "@f4", SWUtilities.xx_crypt(user), "@f6", SWUtilities.xx_crypt(password), "@f9", SWUtilities.xx_crypt(group.ToString())))
    End Sub

    <Fact>
    Public Sub Password_reset_form_stores_the_new_password_for_the_next_login()
        Start()
        AddUser("TPASS", "OLDPASS", 31, 0)
        Dim done = GetType(PasswordReset).GetMethod("ButtonDone_Click", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim timer = AnswerDialogs()
        Using reset = New PasswordReset("TPASS", "newpass99")
            ' An empty confirmation is refused with a notice and changes nothing.
            timer.Start()
            done.Invoke(reset, New Object() {Nothing, EventArgs.Empty})
            timer.Stop()
            Assert.False(reset.Success)
            Assert.True(Login("TPASS", "oldpass"))
            reset.TextBoxPassword2.Text = "newpass99"
            done.Invoke(reset, New Object() {Nothing, EventArgs.Empty})
            Assert.True(reset.Success)
        End Using
        Assert.False(Login("TPASS", "oldpass"))
        Assert.True(Login("TPASS", "newpass99"))
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = @u", P("@u", "TPASS"))
    End Sub

    <Fact>
    Public Sub Menu_rights_come_from_the_users_groups_and_make_administrators()
        Start()
        AddUser("TRIGHTS", "PW", 41, 0)
        Dim grp As String = SWUtilities.xx_crypt("9"), n1 As String = SWUtilities.xx_crypt("901"), n2 As String = SWUtilities.xx_crypt("902")
        DatabaseHelper.Command("DELETE FROM SecNodes WHERE Field1 IN (@n1, @n2)", P("@n1", n1, "@n2", n2))
        DatabaseHelper.Command("DELETE FROM SecAccess WHERE Field2 = @g", P("@g", grp))
        DatabaseHelper.Command("DELETE FROM SecGroupUsers WHERE Field1 = @g", P("@g", grp))
        DatabaseHelper.Command("INSERT INTO SecNodes (Field1, Field3) VALUES (@n1, @a), (@n2, @b)",
            P("@n1", n1, "@n2", n2, "@a", SWUtilities.xx_crypt("&Activities Management"), "@b", SWUtilities.xx_crypt("&Users Maintenance")))
        DatabaseHelper.Command("INSERT INTO SecAccess (Field1, Field2, Field3) VALUES (@n1, @g, @y)", P("@n1", n1, "@g", grp, "@y", SWUtilities.xx_crypt("Y")))
        DatabaseHelper.Command("INSERT INTO SecGroupUsers (Field1, Field2) VALUES (@g, @u)", P("@g", grp, "@u", SWUtilities.xx_crypt("41")))
        Assert.True(Login("TRIGHTS", "pw"))

        ' A view-only right ("Y") gives Readonly; no right at all gives None.
        Assert.Equal(AccessRightType.Readonly, Program.AccessRights("Activities", "D", True, False))
        Assert.Equal(AccessRightType.None, Program.AccessRights("Expenses", "D", True, False))
        Assert.False(Program.Security.IsAdministrator)

        DatabaseHelper.Command("UPDATE SecAccess SET Field3 = @n WHERE Field2 = @g", P("@n", SWUtilities.xx_crypt("N"), "@g", grp))
        DatabaseHelper.Command("INSERT INTO SecAccess (Field1, Field2, Field3) VALUES (@n2, @g, @n)", P("@n2", n2, "@g", grp, "@n", SWUtilities.xx_crypt("N")))
        Assert.Equal(AccessRightType.Write, Program.AccessRights("Activities", "D", True, False))
        Assert.True(Program.Security.IsAdministrator)

        DatabaseHelper.Command("DELETE FROM SecAccess WHERE Field2 = @g", P("@g", grp))
        DatabaseHelper.Command("DELETE FROM SecGroupUsers WHERE Field1 = @g", P("@g", grp))
        DatabaseHelper.Command("DELETE FROM SecNodes WHERE Field1 IN (@n1, @n2)", P("@n1", n1, "@n2", n2))
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = @u", P("@u", "TRIGHTS"))
    End Sub

    <Fact>
    Public Sub Clearing_record_locks_removes_only_the_current_users_locks_unless_an_administrator_clears_all()
        Start()
        Dim main = New MainForm()
        Program._mainForm = main
        AddUser("TLOCK", "PW", 51, 0)
        DatabaseHelper.Command("DELETE FROM LockTable WHERE StaID IN ('TLOCK', 'TOTHER')", Nothing)
        DatabaseHelper.Command("INSERT INTO LockTable (TableName, LockID, StaID, OpName) VALUES ('Results_Contacts', '1', 'TLOCK', 'T'), ('Results_Contacts', '2', 'TOTHER', 'O')", Nothing)
        Assert.True(Login("TLOCK", "pw"))
        Dim timer = AnswerDialogs()
        Dim menu = GetType(MainForm).GetMethod("ProcessMenuOption", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim count As Func(Of String, Integer) = Function(who) Convert.ToInt32(DatabaseHelper.CommandScalar("SELECT COUNT(*) FROM LockTable WHERE StaID = @s", P("@s", who)))
        timer.Start()
        menu.Invoke(main, New Object() {"Clear all Record Locks for All Users", 0})
        Assert.Equal(1, count("TLOCK"))
        Assert.Equal(1, count("TOTHER"))
        menu.Invoke(main, New Object() {"Clear all Record Locks for Current User", 0})
        timer.Stop()
        Assert.Equal(0, count("TLOCK"))
        Assert.Equal(1, count("TOTHER"))
        DatabaseHelper.Command("DELETE FROM LockTable WHERE StaID = 'TOTHER'", Nothing)
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = 'TLOCK'", Nothing)
    End Sub

    <Fact>
    Public Sub A_logged_in_user_gets_the_rights_of_their_SecUsers_row()
        Start()
        Program._mainForm = New MainForm()
        AddUser("TCONF", "PW", 61, 0)
        DatabaseHelper.Command("UPDATE SecUsers SET EMailUser = 'tconf@example.com', EMailPassword = '', Department = 'OPS', DisableDelete = 'Y', AllowMassUpdate = 'Y', AllowExport = 'N', AllowCombineContacts = 'N' WHERE UserID = 'TCONF'", Nothing)
        Assert.True(Login("TCONF", "pw"))
        Program.ReadUserConfiguration()
        Assert.Equal("tconf@example.com", Program.Sys.Configuration.MailUserName)
        Assert.Equal("OPS", Program.CurrentUserDepartment)
        Assert.Equal("Y", Program.AllowMassUpdateForUser)
        Assert.Equal("N", Program.AllowExportForUser)
        Assert.Equal("Y", Program.DisableRecordDeletionForUser)
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = 'TCONF'", Nothing)
    End Sub

    ' A user limited to assigned records who searches with an OR still sees none of another user's contacts.
    <Fact>
    Public Sub A_search_with_or_keeps_a_limited_user_to_the_assigned_contacts()
        Start()
        AddUser("TLIMIT", "PW", 81, 0)
        DatabaseHelper.Command("UPDATE SecUsers SET LimitToAssigned = 'Y', OverRidePrivateFlag = 'N' WHERE UserID = 'TLIMIT'", Nothing)
        DatabaseHelper.Command("DELETE FROM Results_Contacts WHERE ContactID IN (9631, 9632)", Nothing)
        DatabaseHelper.Command("INSERT INTO Results_Contacts (ContactID, AssignedTo, Private) VALUES (9631, 'TLIMIT', 'N'), (9632, 'TOTHER', 'N')", Nothing)
        Try
            Assert.True(Login("TLIMIT", "pw"))
            Dim where = SWResults.GetRecordRestrictions(Program.G_con_intTableContacts, "ContactID = 9632 OR ContactID = 9631")
            Dim rows = DatabaseHelper.Read("SELECT ContactID FROM Results_Contacts WHERE " & where)
            Assert.Equal(New Integer() {9631}, rows.Select(Function(r) Convert.ToInt32(r("ContactID"))).ToArray())
        Finally
            DatabaseHelper.Command("DELETE FROM Results_Contacts WHERE ContactID IN (9631, 9632)", Nothing)
            DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = 'TLIMIT'", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub A_user_whose_login_is_not_allowed_is_refused()
        Start()
        AddUser("TALLOW", "PW", 71, 0)
        DatabaseHelper.Command("UPDATE SecUsers SET LoginAllowed = 'N' WHERE UserID = 'TALLOW'", Nothing)
        Assert.False(Login("TALLOW", "pw"))
        DatabaseHelper.Command("UPDATE SecUsers SET LoginAllowed = 'Y' WHERE UserID = 'TALLOW'", Nothing)
        Assert.True(Login("TALLOW", "pw"))
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = 'TALLOW'", Nothing)
    End Sub

    <Fact>
    Public Sub The_framework_login_shows_the_APIs_text_for_a_wrong_password_and_takes_the_right_one()
        Desk.Start()
        If Program.api Is Nothing Then Desk.Run(Sub()
            ResultsAPIController.InitializeAPI()
            ResultsAPIController._apiInitialized.WaitOne(30000)
        End Sub)
        Dim wrong As String = Nothing, right As Exception = Nothing, rightText As String = Nothing, busy As Boolean = False
        Desk.Run(Sub() Program.ShowLogin(False), Function(f)
            Dim login = TryCast(f, FrameworkLogin)
            If login Is Nothing Then Return False
            If busy Then Return True
            busy = True
            ' The user's clicks, from the dialog's own message loop.
            login.BeginInvoke(New Action(Sub()
                login.txtUserID.Text = "ADMIN" : login.txtPassword.Text = "WRONG"
                login.cmdLogin.PerformClick()
                wrong = login.lblMessage.Text
                login.lblMessage.Text = "" : login.txtPassword.Text = "PW"
                right = Record.Exception(Sub() login.cmdLogin.PerformClick())
                rightText = login.lblMessage.Text
                login.Close()
            End Sub))
            Return True
        End Function)
        Assert.Equal("The provided username and/or password was incorrect.", wrong)
        ' The right password passes the API's check and goes on to the licence client's seat check, which refuses here (never activated).
        Assert.Equal("", rightText)
        Assert.Equal("First time activation without internet.", right?.Message)
    End Sub
End Class
