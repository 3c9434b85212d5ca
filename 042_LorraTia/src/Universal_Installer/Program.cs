using System;
using System.Windows.Forms;
using LorraTia.Results.Utilities;
using Universal_Installer.Properties;

namespace Universal_Installer
{
    static class Program
    {
        /// <summary>
        /// Unpacks the payload, asks an APC machine which edition to install (only Results Desktop
        /// is installed here), takes the folders and SQL settings from AdvancedInstallForm and
        /// installs.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            using (var resources = new InstallResources(Resources.install))
            {
                if (Access.IsAPC() && !new APCProcedurePicker().ShowDialog(null))
                {
                    return;
                }
                var form = new AdvancedInstallForm(resources);
                Application.Run(form);
                if (!form.InstallReady)
                {
                    return;
                }
                var install = new Installation
                {
                    DatabaseConfiguration = form.SqlConfig,
                    ProgramFilesDirectory = form.ProgramFilesDirectory,
                    DataFolder = form.DataFilesDirectory,
                    CreateShortcut = form.CreateShortcut,
                    EncryptDBValues = form.EncryptDBValues
                };
                try
                {
                    install.Install(resources, null, ShowError);
                    MessageBox.Show("Results was installed.", "Results Installation", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                catch (Exception ex)
                {
                    ShowError(ex, true);
                }
            }
        }

        private static void ShowError(Exception error, bool fatal)
        {
            MessageBox.Show(error.Message, "Results Installation", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }
}
