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
            var str = File.ReadAllText(path).Replace("\r\n", "\n");
            var makeRef = false;
            var makeConfig = false;
            // Blank lines are removed, so the rewritten file comes back without them.
            var array = str.Split('\n').Where(x => !String.IsNullOrWhiteSpace(x)).ToArray();
            int num;
            for (num = 0; num < array.Length; num++)
            {
                string[] array2 = (from x in array[num].Split(new char[]
                {
                    '='
                }, 2)
                    select x.Trim()).ToArray<string>();
                if (array2.Length == 2)
                {
                    string s = array2[0].ToLower();
                    string text = array2[1];
                    // Only the keys listed here are rewritten; every other line keeps its original
                    // case and spacing.
                    switch (s)
                    {
                        case "dbtypename":
                            makeRef = true;
                            break;
                        case "dbprovider":
                            makeConfig = true;
                            break;
                        case "filedir_dataref":
                            // Rooted paths are kept; a relative or empty value is replaced with
                            // the default file under the chosen folder.
                            if (!Path.IsPathRooted(text))
                            {
                                text = Path.Combine(config.ProgramFilesDirectory, "ResultsRef.mdb");
                            }
                            break;
                        case "filedir_config":
                            if (!Path.IsPathRooted(text))
                            {
                                text = Path.Combine(config.ProgramFilesDirectory, "ResultsConfig.mdb");
                            }
                            break;
                        case "filedir_dconv":
                            if (!Path.IsPathRooted(text))
                            {
                                text = Path.Combine(config.ProgramFilesDirectory, "ResultsDConv.mdb");
                            }
                            break;
                        case "filedir_datamain":
                            if (!Path.IsPathRooted(text))
                            {
                                text = Path.Combine(config.DataFolder, "Results.mdb");
                            }
                            break;
                        case "filedir_license":
                            if (!Path.IsPathRooted(text))
                            {
                                text = Path.Combine(config.DataFolder, "Results.lic");
                            }
                            break;
                        default:
                            continue;
                    }
                    // Matched keys are written back upper-cased with no spaces around '='.
                    array[num] = s.ToUpper() + "=" + text;
                }
            }
            string[] array3;
            if (!makeRef || !makeConfig)
            {
                // Room for up to two new lines, e.g. 10 lines with both keys missing gives 12
                // slots.
                array3 = new string[array.Length + (makeRef ? 0 : 1) + (makeConfig ? 0 : 1)];
                array.CopyTo(array3, 0);
            }
            else
            {
                array3 = array;
            }

            if (!makeRef)
            {
                // DBTYPENAME takes the first new slot right after the copied lines.
                int num2 = array.Length;
                array3[num2] = "DBTYPENAME=SQL";
            }

            if (!makeConfig)
            {
                // DBPROVIDER takes the last slot; when only it is missing, that is also the first
                // new slot, so the two never overwrite each other.
                array3[array3.Length - 1] = "DBPROVIDER=SQLOLEDB";
            }

            File.WriteAllLines(path, array3);
        }

    }
}
