/*
 * Rewrites an existing settings file in place for one installation. Relative reference, config,
 * conversion, main data and license paths are replaced by default absolute paths under the
 * installation's program files or data folder. DBTYPENAME=SQL and DBPROVIDER=SQLOLEDB are appended
 * when those keys are absent. Blank lines are dropped, and the file is written back with the
 * platform line ending.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using System.Net.Mime;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using LorraTia.Results.Utilities;
using Universal_Installer.Properties;

namespace Universal_Installer
{
    public class INIUpdater
    {
        public static void UpdateINI(string path, Installation config)
        {
            var contents = File.ReadAllText(path).Replace("\r\n", "\n");
            var makeRef = false;
            var makeConfig = false;
            var lines = contents.Split('\n').Where(x => !String.IsNullOrWhiteSpace(x)).ToArray();
            int index;
            for (index = 0; index < lines.Length; index++)
            {
                string[] keyValue = (from x in lines[index].Split(new char[]
                {
                    '='
                }, 2)
                    select x.Trim()).ToArray();
                if (keyValue.Length == 2)
                {
                    string key = keyValue[0].ToLower();
                    string value = keyValue[1];
                    switch (key)
                    {
                        // These two keys only record that they exist. Their line is still
                        // rewritten below with an uppercase key and the existing value.
                        case "dbtypename":
                            makeRef = true;
                            break;
                        case "dbprovider":
                            makeConfig = true;
                            break;
                        case "filedir_dataref":
                            // A relative or empty value is replaced by a fixed file name in the
                            // target folder, not combined with the old value. For example,
                            // 'data\x.mdb' becomes <ProgramFilesDirectory>\ResultsRef.mdb.
                            if (!Path.IsPathRooted(value))
                            {
                                value = Path.Combine(config.ProgramFilesDirectory, "ResultsRef.mdb");
                            }
                            break;
                        case "filedir_config":
                            if (!Path.IsPathRooted(value))
                            {
                                value = Path.Combine(config.ProgramFilesDirectory, "ResultsConfig.mdb");
                            }
                            break;
                        case "filedir_dconv":
                            if (!Path.IsPathRooted(value))
                            {
                                value = Path.Combine(config.ProgramFilesDirectory, "ResultsDConv.mdb");
                            }
                            break;
                        case "filedir_datamain":
                            if (!Path.IsPathRooted(value))
                            {
                                value = Path.Combine(config.DataFolder, "Results.mdb");
                            }
                            break;
                        case "filedir_license":
                            if (!Path.IsPathRooted(value))
                            {
                                value = Path.Combine(config.DataFolder, "Results.lic");
                            }
                            break;
                        default:
                            // Skips the rewrite, so unrecognised keys keep their original spacing
                            // and case.
                            continue;
                    }
                    // Handled keys are normalised to UPPERCASE=value with no spaces around '='.
                    lines[index] = key.ToUpper() + "=" + value;
                }
            }
            string[] newLines;
            if (!makeRef || !makeConfig)
            {
                // Adds one slot per missing key. With 10 lines and both keys missing there are 12
                // slots: DBTYPENAME goes to index 10 and DBPROVIDER to 11. With one key missing,
                // both index expressions point at the single extra slot.
                newLines = new string[lines.Length + (makeRef ? 0 : 1) + (makeConfig ? 0 : 1)];
                lines.CopyTo(newLines, 0);
            }
            else
            {
                newLines = lines;
            }

            if (!makeRef)
            {
                newLines[lines.Length] = "DBTYPENAME=SQL";
            }

            if (!makeConfig)
            {
                newLines[newLines.Length - 1] = "DBPROVIDER=SQLOLEDB";
            }

            File.WriteAllLines(path, newLines);
        }

    }
}
