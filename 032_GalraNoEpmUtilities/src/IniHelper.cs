using System;
using System.Collections.Generic;
using System.IO;

namespace GalraNo.Epm.Utilities
{
    /// <summary>
    /// Reads and writes INI files as the Windows profile functions do: section and key names match
    /// without regard to case, values are trimmed, and a write adds the section or key when missing.
    /// A file name without a folder is looked for in the Windows folder, then in the application folder.
    /// </summary>
    public static class IniHelper
    {
        private const string NgConfigFileName = "NGConfig.ini";

        /// <summary>The full path of NGConfig.ini.</summary>
        public static string GetNgConfigIniFileName()
        {
            return Resolve(NgConfigFileName);
        }

        public static string ReadString(string sSection, string sKey, string sDefaultValue, string sFileName)
        {
            string path = Resolve(sFileName);
            if (!File.Exists(path)) return sDefaultValue;
            string[] lines = File.ReadAllLines(path);
            int index = FindKey(lines, sSection, sKey, out _);
            if (index < 0) return sDefaultValue;
            string value = lines[index].Substring(lines[index].IndexOf('=') + 1).Trim();
            return value.Length > 1 && value[0] == '"' && value[value.Length - 1] == '"' ? value.Substring(1, value.Length - 2) : value;
        }

        public static string ReadNgConfigString(string sSection, string sKey, string sDefaultValue)
        {
            return ReadString(sSection, sKey, sDefaultValue, GetNgConfigIniFileName());
        }

        public static bool WriteString(string sSection, string sKey, string sValue, string sFileName)
        {
            try
            {
                string path = Resolve(sFileName);
                var lines = new List<string>(File.Exists(path) ? File.ReadAllLines(path) : new string[0]);
                int index = FindKey(lines.ToArray(), sSection, sKey, out int sectionEnd);
                string entry = sKey + "=" + sValue;
                if (index >= 0)
                {
                    lines[index] = entry;
                }
                else if (sectionEnd >= 0)
                {
                    lines.Insert(sectionEnd, entry);
                }
                else
                {
                    lines.Add("[" + sSection + "]");
                    lines.Add(entry);
                }
                File.WriteAllLines(path, lines);
                return true;
            }
            catch (IOException)
            {
                return false;
            }
            catch (UnauthorizedAccessException)
            {
                return false;
            }
        }

        /// <summary>
        /// The line of the key in the section, or -1; sectionEnd is where a new key of the section
        /// goes (after its last entry), or -1 when the section is missing.
        /// </summary>
        private static int FindKey(string[] lines, string section, string key, out int sectionEnd)
        {
            sectionEnd = -1;
            bool inSection = false;
            for (int i = 0; i < lines.Length; i++)
            {
                string line = lines[i].Trim();
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    inSection = string.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase);
                    if (inSection) sectionEnd = i + 1;
                    continue;
                }
                if (!inSection || line.Length == 0 || line.StartsWith(";")) continue;
                sectionEnd = i + 1;
                int eq = line.IndexOf('=');
                if (eq > 0 && string.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase)) return i;
            }
            return -1;
        }

        private static string Resolve(string fileName)
        {
            fileName = fileName.Replace('\\', Path.DirectorySeparatorChar);
            if (Path.IsPathRooted(fileName) || fileName.IndexOf(Path.DirectorySeparatorChar) >= 0) return fileName;
            string inWindows = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), fileName);
            return File.Exists(inWindows) ? inWindows : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, fileName);
        }
    }
}
