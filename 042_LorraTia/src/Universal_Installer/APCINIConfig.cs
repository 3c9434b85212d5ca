namespace Universal_Installer
{
	/// <summary>
	/// The settings that APCINIParser reads from an APC results.ini.
	/// </summary>
	public class APCINIConfig
	{
		public string DBServer;
		public string DBName;
		public string DBUser;
		public string DBPassword;
		public string AppPassword;
		public string DataDir;
		public string NetSuiteID;
		public bool Encrypt;
	}
}
