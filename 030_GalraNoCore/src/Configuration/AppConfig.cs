using System;
using System.IO;
using GalraNo.Core.Cryptography;

namespace GalraNo.Core.Configuration
{
    /// <summary>
    /// Reads the configuration INI file (NGConfig.ini by default). Entries are named "Section/Key";
    /// section and key names are matched without regard to case, as the Windows profile functions do.
    /// </summary>
    public class AppConfig
    {
        private const string DataSourcesSection = "Data Sources";
        private const string DefaultSourceKey = "Source1";

        private AppConfig()
        {
        }

        public static AppConfig Instance { get; } = new AppConfig();

        /// <summary>
        /// A bare file name is looked for in the Windows folder, then in the application folder.
        /// </summary>
        public string INI_FileName { get; set; } = "NGConfig.ini";

        public NGValue this[string entry]
        {
            get
            {
                int slash = entry.IndexOf('/');
                return new NGValue(slash < 0 ? string.Empty : Read(entry.Substring(0, slash), entry.Substring(slash + 1)));
            }
        }

        /// <summary>The data source named by Source1 in [Data Sources].</summary>
        public string GetDSN()
        {
            return Read(DataSourcesSection, DefaultSourceKey);
        }

        public string GetUID()
        {
            return GetUID(GetDSN());
        }

        public string GetUID(string dsn)
        {
            return Decode(Read(dsn, "UID"), NGEncrypt.sNG_USER_KEY);
        }

        public string GetPWD()
        {
            return GetPWD(GetDSN());
        }

        public string GetPWD(string dsn)
        {
            return Decode(Read(dsn, "PWD"), NGEncrypt.sNG_PASSWORD_KEY);
        }

        /// <summary>A value that starts with "~" is stored encrypted.</summary>
        private static string Decode(string value, string key)
        {
            return value.StartsWith("~") ? NGEncrypt.DecryptAES(value.Substring(1), key) : value;
        }

        internal string FilePath
        {
            get
            {
                if (Path.IsPathRooted(INI_FileName)) return INI_FileName;
                string inWindows = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), INI_FileName);
                return File.Exists(inWindows) ? inWindows : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, INI_FileName);
            }
        }

        private string Read(string section, string key)
        {
            string path = FilePath;
            if (!File.Exists(path)) return string.Empty;
            bool inSection = false;
            foreach (string raw in File.ReadAllLines(path))
            {
                string line = raw.Trim();
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    inSection = string.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase);
                    continue;
                }
                int eq = line.IndexOf('=');
                if (!inSection || eq <= 0 || line.StartsWith(";")) continue;
                if (string.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase))
                {
                    string value = line.Substring(eq + 1).Trim();
                    return value.Length > 1 && value[0] == '"' && value[value.Length - 1] == '"' ? value.Substring(1, value.Length - 2) : value;
                }
            }
            return string.Empty;
        }
    }
}
