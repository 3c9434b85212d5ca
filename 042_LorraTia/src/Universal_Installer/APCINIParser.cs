/*
 * Reads a key=value settings file into an APCINIConfig, doubling backslashes in each recognised
 * value. If the file sets dbencryptvalues=Y, the server, database, user and both password fields
 * are decoded after the scan. The NetSuite ID is then taken as the first run of digits in the data
 * directory. Keys match regardless of case, a later duplicate overwrites an earlier one, and lines
 * with no '=' are ignored.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data.SqlClient;
using System.Linq;
using System.Windows.Forms;
using System.IO;

namespace Universal_Installer
{
    public class APCINIParser
    {
        public static string ShareServer;
        public static string ShareName;

        public static APCINIConfig ParseINI(string path)
        {

            APCINIConfig config = new APCINIConfig();
            string s = File.ReadAllText(path);
            bool encryptVal = false;
            // CRLF is normalised to LF before splitting so either line ending works, and blank or
            // whitespace-only lines are dropped.
            var lines = s.Replace("\r\n", "\n").Split('\n').Where(x => !string.IsNullOrWhiteSpace(x)).ToArray();
            foreach (string v in lines)
            {
                // Splitting into at most two parts keeps any '=' inside a value, so
                // 'dbpassword=a=b' gives the value 'a=b'.
                string[] values = v.Split(new char[] { '=' }, 2).Select(x => x.Trim()).ToArray();
                if (values.Length == 2)
                {
                    string key = values[0].ToLower();
                    string value = values[1];
                    switch (key)
                    {
                        case "dir_data":
                            config.DataDir = sanitize(value);
                            break;
                        case "sqlservername":
                            config.DBServer = sanitize(value);
                            break;
                        case "dbuserid":
                            config.DBUser = sanitize(value);
                            break;
                        case "dbpassword":
                            config.DBPassword = sanitize(value);
                            break;
                        case "sqlserverdb":
                            config.DBName = sanitize(value);
                            break;
                        case "apppassword":
                            config.AppPassword = sanitize(value);
                            break;
                        // Only an exact uppercase 'Y' turns decoding on. Decoding runs after the
                        // loop, so this key may come before or after the values it affects.
                        case "dbencryptvalues":
                            config.Encrypt = value == "Y";
                            encryptVal = (value == "Y");
                            break;
                    }
                }
            }

            //Decrypt encrypted values
            if (encryptVal)
            {
                // DataDir is not decoded, and each decoded value goes through sanitize a second
                // time.
                config.AppPassword = sanitize(r4w_uncrypt(config.AppPassword));
                config.DBServer = sanitize(r4w_uncrypt(config.DBServer));
                config.DBUser = sanitize(r4w_uncrypt(config.DBUser));
                config.DBPassword = sanitize(r4w_uncrypt(config.DBPassword));
                config.DBName = sanitize(r4w_uncrypt(config.DBName));
            }

            try
            {
                //Parse NetSuite ID from DirData filename
                string digits = "";
                // Stops at the first non-digit after a digit run, so 'D:\Site0425x\9' yields
                // '0425'. A path with no digits yields an empty ID.
                foreach (char c in config.DataDir)
                {
                    if ("0123456789".Contains(c))
                    {
                        digits = digits + c.ToString();
                    }
                    else if (digits.Length > 0)
                    {
                        break;
                    }
                }
                config.NetSuiteID = digits;
            }
            catch
            {
                // Reached when DataDir is null, because enumerating a null string throws.
                config.NetSuiteID = "";
            }

            return config;
        }



        //R4W UnCrypt
        private static string r4w_uncrypt(string word)
        {
            // Walks the trimmed text using 1-based positions. Two characters that parse as an
            // integer become one character with code number + 23, so '42x' gives 'A' (42 + 23 =
            // 65) followed by 'x'. Any other character is copied unchanged.
            word = Strings.Trim(word);
            string text = "";
            int num = Strings.Len(word);
            int num2 = 1;
            int num3 = 0;
            while (num2 <= num)
            {
                if (int.TryParse(Strings.Mid(word, num2, 2), out num3))
                {
                    text += Conversions.ToString(Strings.Chr(num3 + 23));
                    num2 += 2;
                }
                else
                {
                    text += Strings.Mid(word, num2, 1);
                    num2++;
                }
            }
            return text;
        }

        private static string sanitize(string src)
        {
            // Doubles every backslash, so C:\Data becomes C:\\Data.
            return src.Replace(@"\", @"\\");
        }
    }
}
