/*
 * Shows a yes/no confirmation dialog and, on Yes, removes the install folder, the shortcut file,
 * the uninstall registry entries in both the native and WOW6432Node views, and the common Start
 * menu folder, using the paths that Program.Main stored before creating the form. Each step has
 * its own try, so a failed step does not stop the later ones.
 */
using Microsoft.Win32;
using Uninstaller.Properties;
using System;
using System.IO;
using System.Windows.Forms;

namespace Uninstaller
{
    public partial class LandingForm : Form
    {
        public LandingForm()
        {
            InitializeComponent();
        }

        private void LandingForm_Load(object sender, EventArgs e)
        {
        }

        private void ButtonNo_Click(object sender, EventArgs e) => Close();

        private void ButtonYes_Click(object sender, EventArgs e)
        {
            // Hides the form while the deletions run; it still serves as owner of the message box
            // shown afterward.
            Visible = false;
            try { Directory.Delete(Program.ProgramPath, recursive: true); } catch { }
            try { File.Delete(Program.ShortcutPath); } catch { }
            try { Registry.LocalMachine.DeleteSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" + Resources.ProgramID); } catch { }
            try { Registry.LocalMachine.DeleteSubKey(@"SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall\" + Resources.ProgramID); } catch { }
            try
            {
                if (Directory.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonStartMenu), "Programs", "Results")))
                {
                    Directory.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonStartMenu), "Programs", "Results"), true);
                }
            }
            catch { }

            MessageBox.Show(this, "Done", "Uninstall Done", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            Application.Exit();
        }
    }
}
