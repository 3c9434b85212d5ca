using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Windows.Forms;
using LorraTia.Results.Framework;
using Results;
using Xunit;

// The security jobs behind the licence check: the startup of StartupTests, then a user logged in
// through PasswordControl, then what ProcessMenuOption's security options call.
public class SecurityTests
{
    static Dictionary<string, object> P(params object[] kv)
    {
        var d = new Dictionary<string, object>();
        for (int i = 0; i < kv.Length; i += 2) d[(string)kv[i]] = kv[i + 1];
        return d;
    }

    static bool started;

    static void Start()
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
        // The QBI INI cache (Program.2's startup step) also loads the data directory's XML\QBOE templates.
        Directory.CreateDirectory(Path.Combine(Program.Sys.Configuration.DataDirectory, "XML", "QBOE"));
        if (!QBIOptimization.DisableQBIOptimization && !started) QBIOptimization.Init();
        started = true;
        var cfg = Program.Sys.Configuration;
        DatabaseHelper.init(cfg.SqlServer, cfg.SqlDatabase, cfg.SqlUsername, cfg.SqlPassword);
        // What a passed licence check leaves behind: an unlocked licence object.
        Program.license = (License)FormatterServices.GetUninitializedObject(typeof(License));
    }

    static bool Login(string user, string password)
    {
        using (var login = new SecurityLoginForm())
        {
            login.ctlPasswordMain.txtUserID.Text = user;
            login.ctlPasswordMain.txtPassword.Text = password;
            typeof(PasswordControl).GetMethod("cmdOK_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(login.ctlPasswordMain, new object[] { null, EventArgs.Empty });
            return login.LoginSucceeded;
        }
    }

    // Answers each message box Yes or OK, as the user would.
    static Timer AnswerDialogs()
    {
        var timer = new Timer { Interval = 200 };
        timer.Tick += (s, e) =>
        {
            foreach (Form f in Application.OpenForms)
                foreach (Control c in f.Controls)
                    if (c is Button b && (b.Text.Replace("&", "") == "Yes" || b.Text.Replace("&", "") == "OK")) { b.PerformClick(); return; }
        };
        return timer;
    }

    static void AddUser(string user, string password, int nbr, int group)
    {
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = @u", P("@u", user));
        DatabaseHelper.Command("INSERT INTO SecUsers (UserID, Field1, Field4, Field6, Field8, Field9, LoginAllowed) VALUES (@u, @f1, @f4, @f6, 'Y', @f9, 'Y')",
            P("@u", user, "@f1", SWUtilities.xx_crypt(nbr.ToString()), "@f4", SWUtilities.xx_crypt(user), "@f6", SWUtilities.xx_crypt(password), "@f9", SWUtilities.xx_crypt(group.ToString())));
    }

    [Fact]
    public void Password_reset_form_stores_the_new_password_for_the_next_login()
    {
        Start();
        AddUser("TPASS", "OLDPASS", 31, 0);
        var done = typeof(PasswordReset).GetMethod("ButtonDone_Click", BindingFlags.NonPublic | BindingFlags.Instance);
        var timer = AnswerDialogs();
        using (var reset = new PasswordReset("TPASS", "newpass99"))
        {
            // An empty confirmation is refused with a notice and changes nothing.
            timer.Start();
            done.Invoke(reset, new object[] { null, EventArgs.Empty });
            timer.Stop();
            Assert.False(reset.Success);
            Assert.True(Login("TPASS", "oldpass"));
            reset.TextBoxPassword2.Text = "newpass99";
            done.Invoke(reset, new object[] { null, EventArgs.Empty });
            Assert.True(reset.Success);
        }
        Assert.False(Login("TPASS", "oldpass"));
        Assert.True(Login("TPASS", "newpass99"));
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = @u", P("@u", "TPASS"));
    }

    [Fact]
    public void Menu_rights_come_from_the_users_groups_and_make_administrators()
    {
        Start();
        AddUser("TRIGHTS", "PW", 41, 0);
        string grp = SWUtilities.xx_crypt("9"), n1 = SWUtilities.xx_crypt("901"), n2 = SWUtilities.xx_crypt("902");
        DatabaseHelper.Command("DELETE FROM SecNodes WHERE Field1 IN (@n1, @n2)", P("@n1", n1, "@n2", n2));
        DatabaseHelper.Command("DELETE FROM SecAccess WHERE Field2 = @g", P("@g", grp));
        DatabaseHelper.Command("DELETE FROM SecGroupUsers WHERE Field1 = @g", P("@g", grp));
        DatabaseHelper.Command("INSERT INTO SecNodes (Field1, Field3) VALUES (@n1, @a), (@n2, @b)",
            P("@n1", n1, "@n2", n2, "@a", SWUtilities.xx_crypt("&Activities Management"), "@b", SWUtilities.xx_crypt("&Users Maintenance")));
        DatabaseHelper.Command("INSERT INTO SecAccess (Field1, Field2, Field3) VALUES (@n1, @g, @y)", P("@n1", n1, "@g", grp, "@y", SWUtilities.xx_crypt("Y")));
        DatabaseHelper.Command("INSERT INTO SecGroupUsers (Field1, Field2) VALUES (@g, @u)", P("@g", grp, "@u", SWUtilities.xx_crypt("41")));
        Assert.True(Login("TRIGHTS", "pw"));

        // A view-only right ("Y") gives Readonly; no right at all gives None.
        Assert.Equal(AccessRightType.Readonly, Program.AccessRights("Activities", "D", true, false));
        Assert.Equal(AccessRightType.None, Program.AccessRights("Expenses", "D", true, false));
        Assert.False(Program.Security.IsAdministrator);

        DatabaseHelper.Command("UPDATE SecAccess SET Field3 = @n WHERE Field2 = @g", P("@n", SWUtilities.xx_crypt("N"), "@g", grp));
        DatabaseHelper.Command("INSERT INTO SecAccess (Field1, Field2, Field3) VALUES (@n2, @g, @n)", P("@n2", n2, "@g", grp, "@n", SWUtilities.xx_crypt("N")));
        Assert.Equal(AccessRightType.Write, Program.AccessRights("Activities", "D", true, false));
        Assert.True(Program.Security.IsAdministrator);

        DatabaseHelper.Command("DELETE FROM SecAccess WHERE Field2 = @g", P("@g", grp));
        DatabaseHelper.Command("DELETE FROM SecGroupUsers WHERE Field1 = @g", P("@g", grp));
        DatabaseHelper.Command("DELETE FROM SecNodes WHERE Field1 IN (@n1, @n2)", P("@n1", n1, "@n2", n2));
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = @u", P("@u", "TRIGHTS"));
    }

    [Fact]
    public void Clearing_record_locks_removes_only_the_current_users_locks_unless_an_administrator_clears_all()
    {
        Start();
        var main = Program._mainForm = new MainForm();
        AddUser("TLOCK", "PW", 51, 0);
        DatabaseHelper.Command("DELETE FROM LockTable WHERE StaID IN ('TLOCK', 'TOTHER')", null);
        DatabaseHelper.Command("INSERT INTO LockTable (TableName, LockID, StaID, OpName) VALUES ('Results_Contacts', '1', 'TLOCK', 'T'), ('Results_Contacts', '2', 'TOTHER', 'O')", null);
        Assert.True(Login("TLOCK", "pw"));
        var timer = AnswerDialogs();
        var menu = typeof(MainForm).GetMethod("ProcessMenuOption", BindingFlags.NonPublic | BindingFlags.Instance);
        Func<string, int> count = who => Convert.ToInt32(DatabaseHelper.CommandScalar("SELECT COUNT(*) FROM LockTable WHERE StaID = @s", P("@s", who)));
        timer.Start();
        menu.Invoke(main, new object[] { "Clear all Record Locks for All Users", 0 });
        Assert.Equal(1, count("TLOCK"));
        Assert.Equal(1, count("TOTHER"));
        menu.Invoke(main, new object[] { "Clear all Record Locks for Current User", 0 });
        timer.Stop();
        Assert.Equal(0, count("TLOCK"));
        Assert.Equal(1, count("TOTHER"));
        DatabaseHelper.Command("DELETE FROM LockTable WHERE StaID = 'TOTHER'", null);
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = 'TLOCK'", null);
    }

    [Fact]
    public void A_logged_in_user_gets_the_rights_of_their_SecUsers_row()
    {
        Start();
        Program._mainForm = new MainForm();
        AddUser("TCONF", "PW", 61, 0);
        DatabaseHelper.Command("UPDATE SecUsers SET EMailUser = 'tconf@example.com', EMailPassword = '', Department = 'OPS', DisableDelete = 'Y', AllowMassUpdate = 'Y', AllowExport = 'N', AllowCombineContacts = 'N' WHERE UserID = 'TCONF'", null);
        Assert.True(Login("TCONF", "pw"));
        Program.ReadUserConfiguration();
        Assert.Equal("tconf@example.com", Program.Sys.Configuration.MailUserName);
        Assert.Equal("OPS", Program.CurrentUserDepartment);
        Assert.Equal("Y", Program.AllowMassUpdateForUser);
        Assert.Equal("N", Program.AllowExportForUser);
        Assert.Equal("Y", Program.DisableRecordDeletionForUser);
        DatabaseHelper.Command("DELETE FROM SecUsers WHERE UserID = 'TCONF'", null);
    }
}
