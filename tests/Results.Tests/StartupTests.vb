Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' The desktop's start behind the licence check, step by step as Program.InitializeSystem and Startup
' join them: INI settings, the database connection, MainForm and the login of a user in the database.
Public Class StartupTests
    <Fact>
    Public Sub Startup_reads_the_ini_connects_logs_a_user_in_and_builds_the_main_form()
        Program.InitializationMessages = New List(Of InitializationMessage)()
        Program.ConfigurationDictionary = New Dictionary(Of String, FieldInfo)()
        Program.DefaultConfigurationValues()
        Program.DefaultGeneralGlobals()
        Program.SetCriticalVariables()
        Program.Sys.INIPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Results.ini")
        Program.LoadINIParameters()
        Program.ValidateINIParameters()
        Program.ConnectToDatabase()
        Assert.False(Program.AbortStartup)

        ' The framework API's start points DatabaseHelper at the same server (APIInitialization).
        Dim cfg = Program.Sys.Configuration
        DatabaseHelper.init(cfg.SqlServer, cfg.SqlDatabase, cfg.SqlUsername, cfg.SqlPassword)
        Dim user = New Dictionary(Of String, Object) From {{"@u", "TSTART"}, {"@f4", SWUtilities.xx_crypt("TSTART")},
            {"@f6", SWUtilities.xx_crypt("SECRET")}, {"@f1", SWUtilities.xx_crypt("7")}}
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = @u", user)
        DatabaseHelper.Command("INSERT INTO SecUsers (UserID, Field1, Field4, Field6, Field8, LoginAllowed, Department) VALUES (@u, @f1, @f4, @f6, 'Y', 'Y', 'SALES')", user)

        ' Startup's QBI cache reads the data directory's XML and XML\QBOE folders, as the build lays them out (once a process).
        Dim cacheThread = GetType(QBIOptimization).GetField("_xmlCacheThread", BindingFlags.NonPublic Or BindingFlags.Static)
        If cacheThread.GetValue(Nothing) Is Nothing Then QBIOptimization.Init()
        DirectCast(cacheThread.GetValue(Nothing), Threading.Thread).Join(60000)
        Assert.False(QBIOptimization.DisableQBIOptimization)

        Dim main = New MainForm()
        Program._mainForm = main
        Using login = New SecurityLoginForm()
            login.ctlPasswordMain.txtUserID.Text = "TSTART"
            login.ctlPasswordMain.txtPassword.Text = "wrong"
            GetType(PasswordControl).GetMethod("cmdOK_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(login.ctlPasswordMain, New Object() {Nothing, EventArgs.Empty})
            Assert.False(login.LoginSucceeded)
            login.ctlPasswordMain.txtPassword.Text = "secret"
            GetType(PasswordControl).GetMethod("cmdOK_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(login.ctlPasswordMain, New Object() {Nothing, EventArgs.Empty})
            Assert.True(login.LoginSucceeded)
        End Using
        ' ReadUserConfiguration, the next step, checks the user's rights against the licence object
        ' (Program.license), which only a passed licence check creates.
        Assert.Equal("TSTART", Program.Security.UserID)
        Assert.Equal(7, Program.Security.UserNbr)
        Assert.Equal("SALES", Program.CurrentUserDepartment)
        Assert.Same(main, Program.MainForm)
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = @u", user)
    End Sub
End Class
