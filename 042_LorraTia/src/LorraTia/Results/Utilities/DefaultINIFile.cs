/*
 * Builds the text of an INI file with a single [GENERAL] section holding data folders, database
 * file locations and SQL Server connection settings; ToString returns that text. The first
 * constructor takes explicit SQL credentials and can encode them. The second writes
 * Windows-authenticated settings with empty credentials and bare database file names.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Microsoft.VisualBasic;

namespace LorraTia.Results.Utilities
{
	public class DefaultINIFile
	{
		private string text;

		public DefaultINIFile(string dataFilesPath, string programFilesPath, string sqlServer, string sqlDatabase, string sqlUsername, string sqlPassword, bool sqlWindowsAuth, bool localRef, bool encryptDB = false)
		{
			// Encoding happens before the dictionary is built, so the written values agree with
			// DBENCRYPTVALUES=Y.
			if (encryptDB)
			{
				sqlServer = r4w_crypt(sqlServer);
				sqlDatabase = r4w_crypt(sqlDatabase);
				sqlUsername = r4w_crypt(sqlUsername);
				sqlPassword = r4w_crypt(sqlPassword);
			}

			// DIR_DATA gets a trailing backslash if it lacks one, and the other folders keep
			// theirs from the literal: C:\Data gives C:\Data\ and C:\Data\_Attachments\. Database
			// and help files are split between the data and program folders.
			// CFG_USERESULTSREFINMAINDB is the inverse of localRef.
			var values = new Dictionary<string, string> {
				{ "DIR_DATA", (dataFilesPath.EndsWith("\\") ? dataFilesPath : dataFilesPath + "\\") },
				{ "DIR_ATTACHMENTS", Path.Combine(dataFilesPath, "_Attachments\\") },
				{ "DIR_DOCUMENTS", Path.Combine(dataFilesPath, "_Documents\\") },
				{ "DIR_EXPORT", Path.Combine(dataFilesPath, "_Export\\") },
				{ "DIR_REPORTS", Path.Combine(dataFilesPath, "_Reports\\") },

				{ "FILEDIR_DATAMAIN", Path.Combine(dataFilesPath, "Results.mdb") },
				{ "FILEDIR_DATAREF", Path.Combine(programFilesPath, "ResultsRef.mdb") },
				{ "FILEDIR_CONFIG", Path.Combine(programFilesPath, "ResultsConfig.mdb") },
				{ "FILEDIR_LICENSE", Path.Combine(dataFilesPath, "Results.lic") },
				{ "FILEDIR_DCONV", Path.Combine(programFilesPath, "ResultsDConv.mdb") },
				{ "FILEDIR_SPLASH", "" },
				{ "FILEDIR_HELP", Path.Combine(programFilesPath, "Results.chm") },

				{ "DBTYPENAME", "SQL" },
				{ "SQLSERVERDB", sqlDatabase},
				{ "SQLSERVERNAME", sqlServer},
				{ "SQLSERVERTRUSTED", (sqlWindowsAuth ? "Y" : "N") },
				{ "DBPROVIDER", "SQLOLEDB" },
				{ "DBUSERID", sqlUsername },
				{ "DBPASSWORD", sqlPassword },
				{ "SQLCONNECTIONSTRING", "" },

				{ "CFG_CONTINUOUSCONNECTION", "Y" },
				{ "DBENCRYPTVALUES", (encryptDB ? "Y" : "N") },
				{ "CFG_USERESULTSREFINMAINDB", (localRef ? "N" : "Y")}
			};

			// Each entry follows the section header as KEY=value with CRLF line endings.
			text = "[GENERAL]\r\n";
			foreach (KeyValuePair<string, string> kp in values)
			{
				text += kp.Key + "=" + kp.Value + "\r\n";
			}
		}

		public DefaultINIFile(string dataFilesPath, string programFilesPath, string sqlServer, string sqlDatabase, bool localRef)
		{
			var values = new Dictionary<string, string> {
				{ "DIR_DATA", (dataFilesPath.EndsWith("\\") ? dataFilesPath : dataFilesPath + "\\") },
				{ "DIR_ATTACHMENTS", Path.Combine(dataFilesPath, "_Attachments\\") },
				{ "DIR_DOCUMENTS", Path.Combine(dataFilesPath, "_Documents\\") },
				{ "DIR_EXPORT", Path.Combine(dataFilesPath, "_Export\\") },
				{ "DIR_REPORTS", Path.Combine(dataFilesPath, "_Reports\\") },

				{ "FILEDIR_DATAMAIN", "Results.mdb" },
				{ "FILEDIR_DATAREF", "ResultsRef.mdb" },
				{ "FILEDIR_CONFIG", "ResultsConfig.mdb" },
				{ "FILEDIR_LICENSE", "Results.lic" },
				{ "FILEDIR_DCONV", "ResultsDConv.mdb" },
				{ "FILEDIR_SPLASH", "" },
				{ "FILEDIR_HELP", Path.Combine(programFilesPath, "Results.chm") },

				{ "DBTYPENAME", "SQL" },
				{ "SQLSERVERDB", sqlDatabase},
				{ "SQLSERVERNAME", sqlServer},
				{ "SQLSERVERTRUSTED", "Y" },
				{ "DBPROVIDER", "SQLOLEDB" },
				{ "DBUSERID", "" },
				{ "DBPASSWORD", "" },
				{ "SQLCONNECTIONSTRING", "" },

				{ "CFG_CONTINUOUSCONNECTION", "Y" },
				{ "DBENCRYPTVALUES", "N" },
				{ "CFG_USERESULTSREFINMAINDB", (localRef ? "N" : "Y")}
			};

			text = "[GENERAL]\r\n";
			foreach (KeyValuePair<string, string> kp in values)
			{
				text += kp.Key + "=" + kp.Value + "\r\n";
			}
		}

		public override string ToString()
		{
			return text;
		}

		/// <summary>
		/// Trims the word, then turns each character with code 32 to 122 into two decimal digits
		/// (its code minus 23, zero-padded) and copies all other characters unchanged. For example
		/// 'A' (65) gives "42" and a space (32) gives "09", so "A B" encodes as "420943".
		/// </summary>
		private static string r4w_crypt(string word)
		{
			word = Strings.Trim(word);
			var encoded = new StringBuilder();
			foreach (char ch in word)
			{
				int code = Strings.Asc(ch);
				if (code > 31 && code < 123)
				{
					encoded.Append((code - 23).ToString("00"));
				}
				else
				{
					encoded.Append(ch);
				}
			}
			return encoded.ToString();
		}
	}
}
