/*
 * Loads an existing settings file into the advanced install form's fields. A separate method
 * checks whether a SQL configuration holds encoded values and decodes them in place. Both methods
 * treat lines the same way: CRLF is normalised, blank lines are dropped, and each line is split
 * once on '=' with both sides trimmed and the key matched regardless of case. Values are used as
 * read, without backslash doubling.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data.SqlClient;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using LorraTia.Results.Utilities;

namespace Universal_Installer
{
    public class OnPremiseINIParser
    {

        public static string ShareServer;
        public static string ShareName;

        public static void ParseINI(string path, AdvancedInstallForm form)
        {

            var lines = File.ReadAllText(path).Replace("\r\n", "\n").Split('\n').Where(x => !string.IsNullOrWhiteSpace(x)).ToArray();
            bool encryptVal = false;
            foreach (string v in lines)
            {
                string[] values = v.Split(new char[] { '=' }, 2).Select(x => x.Trim()).ToArray();
                if (values.Length == 2)
                {
                    string key = values[0].ToLower();
                    string value = values[1];
                    switch (key)
                    {
                        case "filedir_dataref":
                            // The install path is the folder holding the reference database file,
                            // not the file itself.
                            form.TextBoxInstallPath.Text = Path.GetDirectoryName(value);
                            break;
                        case "dir_data":
                            form.TextBoxDataFolder.Text = value;
                            break;
                        case "sqlservername":
                            form.TextBoxSQLServer.Text = value;
                            break;
                        case "dbuserid":
                            form.TextBoxSQLUsername.Text = value;
                            break;
                        case "dbpassword":
                            form.TextBoxSQLPassword.Text = value;
                            break;
                        case "sqlserverdb":
                            form.TextBoxSQLDatabase.Text = value;
                            break;
                        case "sqlservertrusted":
                            // The check box is ticked for SQL authentication whenever the trusted
                            // flag is anything other than an exact 'Y'.
                            form.CheckBoxSqlAuthentication.Checked = value != "Y";
                            break;
                        case "dbtypename":
                            // An Access database ends the whole process after the message.
                            // Environment.Exit(0) stops it even if Application.Exit would let this
                            // loop continue, so no further keys are read.
                            if (value == "ACCESS")
                            {
                                MessageBox.Show("This Results installation appears to be using a Microsoft Access database. Please email support@vendor-help.example to schedule a Database Upgrade before updating Results.", "Database Update Required", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                                Application.Exit();
                                Environment.Exit(0);
                            }
                            break;
                        case "dbencryptvalues":
                            // The flag is stored in form.EncryptDBValues as well as shown in the
                            // check box.
                            form.CheckboxEncryptDB.Checked = value == "Y";
                            form.EncryptDBValues = form.CheckboxEncryptDB.Checked;
                            encryptVal = (value == "Y");
                            break;
                    }
                }
            }

            //Decrypt encrypted values
            if (encryptVal)
            {
                // Decoding runs after the whole file is read, so key order does not matter. The
                // input is read from form.SqlConfig rather than from the text just parsed, and the
                // decoded results are written back into the text boxes.
                form.TextBoxSQLDatabase.Text = r4w_uncrypt(form.SqlConfig.Database);
                form.TextBoxSQLServer.Text = r4w_uncrypt(form.SqlConfig.Server);
                form.TextBoxSQLUsername.Text = r4w_uncrypt(form.SqlConfig.Username);
                form.TextBoxSQLPassword.Text = r4w_uncrypt(form.SqlConfig.Password);
            }
        }

        /// <summary>
        /// At the first dbencryptvalues=Y line, decodes the four connection fields of config in
        /// place and returns true without reading further. With no such line, config is left
        /// unchanged and the method returns false. The match on 'Y' is case-sensitive.
        /// </summary>
        public static bool parseAutoUpdate(string path, SQLConfiguration config)
        {
            var lines = File.ReadAllText(path).Replace("\r\n", "\n").Split('\n').Where(x => !string.IsNullOrWhiteSpace(x)).ToArray();
            foreach (string v in lines)
            {
                string[] values = v.Split(new char[] { '=' }, 2).Select(x => x.Trim()).ToArray();
                if (values.Length == 2)
                {
                    string key = values[0].ToLower();
                    string value = values[1];
                    if (key == "dbencryptvalues" && value == "Y")
                    {
                        config.Server = r4w_uncrypt(config.Server);
                        config.Database = r4w_uncrypt(config.Database);
                        config.Username = r4w_uncrypt(config.Username);
                        config.Password = r4w_uncrypt(config.Password);
                        return true;
                    }
                }
            }
            return false;
        }

        //R4W UnCrypt
        private static string r4w_uncrypt(string word)
        {
            // Decodes the same way as the APC parser: digit pairs become the character with code
            // number + 23, and other characters pass through. For example, '50' becomes 'I' (50 +
            // 23 = 73). A lone final digit is read as a one-digit number.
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
    }

}
