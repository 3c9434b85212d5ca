/*
 * Reads a key=value text file into an Installation passed by reference, filling its SQL settings
 * and file-share details, and at the end turns the share name into a UNC path.
 */
using System;
using System.IO;
using System.Linq;

namespace LorraTia.Results.Utilities
{
	public class AzureINIParser
	{
		public static string ShareServer;

		public static string ShareName;

		public static void ParseINI(string path, ref Installation install)
		{
			string[] lines = (from x in File.ReadAllText(path).Replace("\r\n", "\n").Split('\n')
							  where !String.IsNullOrWhiteSpace(x)
							  select x).ToArray();

			install.DatabaseConfiguration = new SQLConfiguration();
			foreach (string line in lines)
			{
				// Splits only on the first '=', so a value such as a password may itself contain
				// '='. Lines with no '=' are skipped, and keys match case-insensitively.
				var read = (from x in line.Split(new[] { '=' }, 2)
							select x.Trim()).ToArray();

				if (read.Length < 2)
				{
					continue;
				}

				string lc = read[0].ToLower();
				string val = read[1];
				switch (lc)
				{
					case "sql server":
						install.DatabaseConfiguration.Server = val;
						break;
					case "sql username":
						install.DatabaseConfiguration.Username = val;
						break;
					case "sql password":
						install.DatabaseConfiguration.Password = val;
						break;
					case "sql database":
						install.DatabaseConfiguration.Database = val;
						break;

					case "share user":
						// A value like CORP\bob splits into domain CORP and user bob; only the
						// first two parts are kept.
						if (val.Contains('\\'))
						{
							install.ShareDomain = val.Split('\\')[0];
							install.ShareUser = val.Split('\\')[1];
						}
						else
						{
							install.ShareUser = val;
						}
						break;
					case "share server":
						install.ShareServer = val;
						break;
					case "share password":
						install.SharePassword = val;
						break;
					case "share name":
						install.DataFolder = val;
						break;
				}
			}

			// Runs after every line is read, so key order doesn't matter: share server=srv and
			// share name=data give \\srv\data.
			install.DataFolder = "\\\\" + install.ShareServer + "\\" + install.DataFolder;
		}
	}
}
