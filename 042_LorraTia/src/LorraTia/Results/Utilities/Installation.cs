using System;
using System.IO;
using Microsoft.Win32;
using Universal_Installer;

namespace LorraTia.Results.Utilities
{
	/// <summary>
	/// Lays out an install of Results Desktop from the payload: the program files and uninstall.exe,
	/// the data folder with its results.ini, the desktop shortcut, the Start-menu folder and the
	/// Uninstall registry key that the uninstaller removes again.
	/// </summary>
	public class Installation
	{
		public const string ProgramID = "{94ef7b56-c90d-4847-be2f-9fa471a6238f}";

		public delegate void ErrorEncountered (Exception error, bool fatal);

		public delegate void NotifyProgress ();

		public SQLConfiguration DatabaseConfiguration;
		public string ProgramFilesDirectory;
		public string DataFolder;
		public string ShareServer;
		public string ShareUser;
		public string SharePassword;
		public string ShareDomain;
		public bool CreateShortcut;
		public bool EncryptDBValues;

		public void Install (InstallResources resources, NotifyProgress progress, ErrorEncountered error)
		{
			foreach (byte[] zip in new[] { resources.ProgramFilesOne, resources.ProgramFilesTwo, resources.ProgramFilesThree, resources.ProgramFilesFour, resources.ProgramFilesFive }) {
				using (var extractor = new ZipExtractor (zip, error)) {
					extractor.Extract (ProgramFilesDirectory, progress);
				}
			}
			string uninstaller = Path.Combine (ProgramFilesDirectory, "uninstall.exe");
			File.WriteAllBytes (uninstaller, resources.Uninstaller);

			Directory.CreateDirectory (DataFolder);
			string ini = Path.Combine (DataFolder, "results.ini");
			if (File.Exists (ini)) {
				INIUpdater.UpdateINI (ini, this);
			} else {
				var db = DatabaseConfiguration;
				File.WriteAllText (ini, new DefaultINIFile (DataFolder, ProgramFilesDirectory, db.Server, db.Database, db.Username, db.Password, db.WindowsAuth, false, EncryptDBValues).ToString ());
			}

			string shortcut = Path.Combine (Environment.GetFolderPath (Environment.SpecialFolder.DesktopDirectory), "Results.desktop");
			string entry = "[Desktop Entry]\nType=Application\nName=Results\nExec=mono \"" + Path.Combine (ProgramFilesDirectory, "Results.exe") + "\"\n";
			if (CreateShortcut) {
				Directory.CreateDirectory (Path.GetDirectoryName (shortcut));
				File.WriteAllText (shortcut, entry);
			}
			string startMenu = Path.Combine (Environment.GetFolderPath (Environment.SpecialFolder.CommonStartMenu), "Programs", "Results");
			Directory.CreateDirectory (startMenu);
			File.WriteAllText (Path.Combine (startMenu, "Results.desktop"), entry);

			using (RegistryKey key = Registry.LocalMachine.CreateSubKey (@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" + ProgramID)) {
				key.SetValue ("DisplayName", "Results Desktop");
				key.SetValue ("InstallLocation", ProgramFilesDirectory);
				key.SetValue ("UninstallString", "\"" + uninstaller + "\" \"" + ProgramFilesDirectory + "\" \"" + shortcut + "\"");
			}
		}
	}
}
