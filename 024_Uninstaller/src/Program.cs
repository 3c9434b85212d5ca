/*
 * Entry point of the uninstaller: it exits at once if the checked process is running, then stores
 * the install folder and shortcut path from the first two arguments in static fields that
 * LandingForm reads. With "--silent" at any position, it runs the same removal steps as the form's
 * Yes button with no window; otherwise it shows the confirmation form.
 */
using Microsoft.Win32;
using Uninstaller.Properties;
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Uninstaller
{
    static class Program
    {
        public static string ProgramPath;
        public static string ShortcutPath;

        [STAThread]
        static void Main(string[] args)
        {
            EnsureResultsIsNotRunning();
            // At least two arguments are needed, and fewer throw here, before anything is removed.
            ProgramPath = args[0];
            ShortcutPath = args[1];
            if (args.Contains("--silent"))
            {
                try { Directory.Delete(ProgramPath, recursive: true); } catch { }
                try { File.Delete(ShortcutPath); } catch { }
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
                Application.Exit();
                return;
            }

            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new LandingForm());
        }

        /// <summary>
        /// The process name is matched without the .exe extension; on a match the user is told, and
        /// the program ends with exit code 0 before any argument is read.
        /// </summary>
        private static void EnsureResultsIsNotRunning()
        {
            if (Process.GetProcessesByName("results").Length != 0)
            {
                MessageBox.Show("Results is currently running. Please close Results before running this uninstaller.", "Results is Running", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                Environment.Exit(0);
                Application.Exit();
            }
        }
    }
}
