using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using LorraTia.Results.Framework;
using Results;
using Xunit;

// The desktop's start behind the licence check, step by step as Program.InitializeSystem and Startup
// join them: INI settings, the database connection, MainForm and the login of a user in the database.
public class StartupTests
{
    [Fact]
    public void Startup_reads_the_ini_connects_logs_a_user_in_and_builds_the_main_form()
    {
        Program.InitializationMessages = new List<InitializationMessage>();
        Program.ConfigurationDictionary = new Dictionary<string, FieldInfo>();
        Program.DefaultConfigurationValues();
        Program.DefaultGeneralGlobals();
        Program.SetCriticalVariables();
        Program.Sys.INIPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Results.ini");
        Program.LoadINIParameters();
        Program.ValidateINIParameters();
        Program.ConnectToDatabase();
        Assert.False(Program.AbortStartup);

        // The framework API's start points DatabaseHelper at the same server (APIInitialization).
        var cfg = Program.Sys.Configuration;
        DatabaseHelper.init(cfg.SqlServer, cfg.SqlDatabase, cfg.SqlUsername, cfg.SqlPassword);
        var user = new Dictionary<string, object> { { "@u", "TSTART" }, { "@f4", SWUtilities.xx_crypt("TSTART") },
            { "@f6", SWUtilities.xx_crypt("SECRET") }, { "@f1", SWUtilities.xx_crypt("7") } };
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = @u", user);
        DatabaseHelper.Command("INSERT INTO SecUsers (UserID, Field1, Field4, Field6, Field8, LoginAllowed, Department) VALUES (@u, @f1, @f4, @f6, 'Y', 'Y', 'SALES')", user);

        var main = new MainForm();
        Program._mainForm = main;
        using (var login = new SecurityLoginForm())
        {
            login.ctlPasswordMain.txtUserID.Text = "TSTART";
            login.ctlPasswordMain.txtPassword.Text = "wrong";
            typeof(PasswordControl).GetMethod("cmdOK_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(login.ctlPasswordMain, new object[] { null, EventArgs.Empty });
            Assert.False(login.LoginSucceeded);
            login.ctlPasswordMain.txtPassword.Text = "secret";
            typeof(PasswordControl).GetMethod("cmdOK_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(login.ctlPasswordMain, new object[] { null, EventArgs.Empty });
            Assert.True(login.LoginSucceeded);
        }
        // ReadUserConfiguration, the next step, checks the user's rights against the licence object
        // (Program.license), which only a passed licence check creates.
        Assert.Equal("TSTART", Program.Security.UserID);
        Assert.Equal(7, Program.Security.UserNbr);
        Assert.Equal("SALES", Program.CurrentUserDepartment);
        Assert.Same(main, Program.MainForm);
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = @u", user);
    }
}
