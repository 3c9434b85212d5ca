using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

// The uninstaller (024) on an install made for the run: program folder, shortcut, the Uninstall
// key in Mono's registry and the Start-menu folder (CommonStartMenu is empty on Mono, so
// "Programs/Results" lies under the current folder).
public class UninstallerTests
{
    const string Key = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{94ef7b56-c90d-4847-be2f-9fa471a6238f}";
    static readonly Type Program = typeof(Uninstaller.LandingForm).Assembly.GetType("Uninstaller.Program");

    class Install
    {
        public string Root, ProgramDir, Shortcut, StartMenu;

        public Install(bool withProgramDir)
        {
            Root = Path.Combine(Path.GetTempPath(), "un" + Guid.NewGuid().ToString("N"));
            ProgramDir = Path.Combine(Root, "Results");
            Shortcut = Path.Combine(Root, "Results.desktop");
            StartMenu = Path.Combine(Root, "Programs", "Results");
            Directory.CreateDirectory(StartMenu);
            File.WriteAllText(Path.Combine(StartMenu, "Results.desktop"), "");
            if (withProgramDir)
            {
                Directory.CreateDirectory(Path.Combine(ProgramDir, "bin"));
                File.WriteAllText(Path.Combine(ProgramDir, "bin", "Results.exe"), "");
            }
            File.WriteAllText(Shortcut, "");
            using (var key = Registry.LocalMachine.CreateSubKey(Key)) key.SetValue("DisplayName", "Results Desktop");
            Environment.CurrentDirectory = Root;
        }

        public void AssertRemoved()
        {
            Assert.False(Directory.Exists(ProgramDir));
            Assert.False(File.Exists(Shortcut));
            Assert.False(Directory.Exists(StartMenu));
            Assert.Null(Registry.LocalMachine.OpenSubKey(Key));
        }
    }

    static void Main(params string[] args)
    {
        Program.GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { args });
    }

    [Fact]
    public void SilentRunRemovesFolderShortcutKeyAndStartMenu()
    {
        var install = new Install(true);
        Main(install.ProgramDir, install.Shortcut, "--silent");
        install.AssertRemoved();
    }

    [Fact]
    public void SilentRunOnMissingFolderStillRemovesTheRest()
    {
        var install = new Install(false);
        Main(install.ProgramDir, install.Shortcut, "--silent");
        install.AssertRemoved();
    }

    [Fact]
    public void FormYesRemovesTheInstallAndNoKeepsIt()
    {
        var install = new Install(true);
        Program.GetField("ProgramPath").SetValue(null, install.ProgramDir);
        Program.GetField("ShortcutPath").SetValue(null, install.Shortcut);

        var no = new Uninstaller.LandingForm();
        Assert.NotNull(no.Icon);
        no.Controls["ButtonNo"].GetType().GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(no.Controls["ButtonNo"], new object[] { EventArgs.Empty });
        Assert.True(Directory.Exists(install.ProgramDir));

        for (int i = 0; i < 5; i++) Application.DoEvents(); // takes the quits that earlier Application.Exit calls left
        var shown = new System.Collections.Generic.List<string>();
        EventHandler idle = (s, e) =>
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Visible && !(f is Uninstaller.LandingForm)).ToList())
            {
                shown.Add(f.Text);
                f.Close();
            }
        };
        Application.Idle += idle;
        try
        {
            var yes = new Uninstaller.LandingForm();
            yes.Show();
            yes.GetType().GetMethod("ButtonYes_Click", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(yes, new object[] { yes, EventArgs.Empty });
        }
        finally { Application.Idle -= idle; }
        Assert.Equal(new[] { "Uninstall Done" }, shown);
        install.AssertRemoved();
    }
}
