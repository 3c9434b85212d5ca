// Stand-in for kernel32.dll's GetPrivateProfileString and WritePrivateProfileString (Windows INI files), which Mono on
// Linux lacks: the same rules on the same text files. Sections and keys ignore case; a missing file, section or key
// gives the default; writing creates the file and the section as needed.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Win32Api
{
    public static class Kernel32
    {
        private static bool IsSection(string line, out string name)
        {
            var t = line.Trim();
            name = t.StartsWith("[") && t.Contains("]") ? t.Substring(1, t.IndexOf(']') - 1).Trim() : null;
            return name != null;
        }

        /// <summary>Copies the value (or the default, without trailing blanks) into lpReturnedString, cut to nSize - 1
        /// characters; returns the number of characters copied.</summary>
        public static int GetPrivateProfileString(string lpApplicationName, string lpKeyName, string lpDefault, ref string lpReturnedString, int nSize, string lpFileName)
        {
            string value = (lpDefault ?? "").TrimEnd(' ');
            if (File.Exists(lpFileName))
            {
                bool inSection = false;
                foreach (var line in File.ReadAllLines(lpFileName))
                {
                    if (IsSection(line, out var name)) { inSection = string.Equals(name, lpApplicationName, StringComparison.OrdinalIgnoreCase); continue; }
                    int eq = line.IndexOf('=');
                    if (inSection && eq > 0 && string.Equals(line.Substring(0, eq).Trim(), lpKeyName, StringComparison.OrdinalIgnoreCase))
                    {
                        value = line.Substring(eq + 1).Trim();
                        if (value.Length > 1 && (value[0] == '"' || value[0] == '\'') && value[value.Length - 1] == value[0]) value = value.Substring(1, value.Length - 2);
                        break;
                    }
                }
            }
            if (value.Length > nSize - 1) value = value.Substring(0, Math.Max(0, nSize - 1));
            lpReturnedString = value;
            return value.Length;
        }

        /// <summary>The same read into a buffer (the Declare form with a StringBuilder).</summary>
        public static int GetPrivateProfileString(string lpApplicationName, string lpKeyName, string lpDefault, System.Text.StringBuilder lpReturnedString, int nSize, string lpFileName)
        {
            string value = null;
            int n = GetPrivateProfileString(lpApplicationName, lpKeyName, lpDefault, ref value, nSize, lpFileName);
            lpReturnedString.Clear().Append(value);
            return n;
        }

        /// <summary>Sets the key in the section; returns nonzero on success.</summary>
        public static int WritePrivateProfileString(string lpApplicationName, string lpKeyName, string lpString, string lpFileName)
        {
            var lines = File.Exists(lpFileName) ? File.ReadAllLines(lpFileName).ToList() : new List<string>();
            int start = lines.FindIndex(l => IsSection(l, out var n) && string.Equals(n, lpApplicationName, StringComparison.OrdinalIgnoreCase));
            if (start < 0) { lines.Add("[" + lpApplicationName + "]"); start = lines.Count - 1; }
            int end = start + 1;
            while (end < lines.Count && !IsSection(lines[end], out _)) end++;
            int at = lines.FindIndex(start + 1, end - start - 1, l => l.IndexOf('=') > 0 && string.Equals(l.Substring(0, l.IndexOf('=')).Trim(), lpKeyName, StringComparison.OrdinalIgnoreCase));
            if (at >= 0) lines[at] = lpKeyName + "=" + lpString;
            else lines.Insert(end, lpKeyName + "=" + lpString);
            File.WriteAllLines(lpFileName, lines);
            return 1;
        }
    }
}
