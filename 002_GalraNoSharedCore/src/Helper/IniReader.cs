/*
 * Reads one value from NgConfig.ini through the Win32 GetPrivateProfileString call. GetIniValue
 * asks NgConfigEngine where the file is, reads the key into a buffer of the given size and trims
 * the result. It can also require the value to name an existing directory.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace GalraNo.Shared.Core.Helper
{
    public class IniReader
    {
        [DllImport("kernel32", CharSet = CharSet.Unicode, EntryPoint = "GetPrivateProfileString")]
        static extern int GetPrivateProfileString(string section, string key, string defaultVal, StringBuilder retVal, int size, string filePath);

        /// <summary>
        /// Returns the default when the API copies nothing, e.g. a missing key with an empty
        /// default. For a missing key with a non-empty default, the API copies that default, which
        /// is trimmed and put through the same directory check.
        /// </summary>
        public static string GetIniValue(string section, string key, string defaultValue, int size, bool checkDirectory = false)
        {
            string ret = defaultValue;
            var val = new StringBuilder(size);
            var config = new NgConfigEngine();
            string errorMsg;
            // The error message is ignored: if no file is found, the last path tried is still
            // passed on and the read falls back to the default.
            string ngConfigPath = config.FindNgConfig(System.String.Empty, out errorMsg);

            // The API returns the number of characters copied; size limits the value, so a longer
            // value is cut to fit the buffer.
            if (GetPrivateProfileString(section, key, defaultValue, val, size, ngConfigPath) > 0)
            {
                string tmpVal = val.ToString();
                if (tmpVal.Trim() != System.String.Empty)
                {
                    ret = tmpVal.Trim();
                    if (checkDirectory)
                    {
                        if (Directory.Exists(ret) == false)
                        {
                            throw new DirectoryNotFoundException($"Unable to locate {key}: {ret}");
                        }
                    }
                }
                else
                {
                    // A value made only of whitespace is an error, not a reason to fall back to
                    // the default.
                    throw new Exception($"The value {section}: {key} is empty.");
                }
            }

            return ret;
        }
    }

    class NgConfigEngine
    {
        private const string MissingNgConfigFileErrorMessage = "Unable to locate the NgConfig.ini at: ";

        /// <summary>
        /// Never returns null: when no candidate exists, it returns the last path tried and sets
        /// errorMessage.
        /// </summary>
        internal string FindNgConfig(string path, out string errorMessage)
        {
            string ngConfigPathAndFile;
            var windowsFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.Windows) + "\\";
            errorMessage = string.Empty;

            // Empty path: look for NGConfig.ini in the Windows folder first, then under the
            // current user's AppData\Local\Windows.
            if (System.String.IsNullOrWhiteSpace(path))
            {
                ngConfigPathAndFile = windowsFolderPath + "NGConfig.ini";
                if (System.IO.File.Exists(ngConfigPathAndFile))
                {
                    return ngConfigPathAndFile;
                }

                ngConfigPathAndFile = @"c:\Users\" + Environment.UserName + @"\AppData\Local\Windows\NgConfig.ini";
                if (System.IO.File.Exists(ngConfigPathAndFile))
                {
                    return ngConfigPathAndFile;
                }

                errorMessage = MissingNgConfigFileErrorMessage + ngConfigPathAndFile;
            }
            else if (!path.Contains(@"\"))
            {
                // A bare file name with no backslash is looked up in the same two folders.
                ngConfigPathAndFile = windowsFolderPath + path;
                if (System.IO.File.Exists(ngConfigPathAndFile))
                {
                    return ngConfigPathAndFile;
                }

                ngConfigPathAndFile = @"c:\Users\" + Environment.UserName + @"\AppData\Local\Windows\" + path;
                if (System.IO.File.Exists(ngConfigPathAndFile))
                {
                    return ngConfigPathAndFile;
                }

                errorMessage = MissingNgConfigFileErrorMessage + ngConfigPathAndFile;
            }
            else
            {
                // A path containing a backslash is a folder unless it already ends in ngconfig.ini
                // in any case: "D:\cfg" and "D:\cfg\" both become "D:\cfg\ngconfig.ini".
                if (path.ToLower().EndsWith(@"ngconfig.ini"))
                {
                    ngConfigPathAndFile = path;
                }
                else
                {
                    ngConfigPathAndFile = path + (path.EndsWith(@"\") ? @"ngconfig.ini" : @"\ngconfig.ini");
                }

                if (System.IO.File.Exists(ngConfigPathAndFile))
                {
                    return ngConfigPathAndFile;
                }

                errorMessage = MissingNgConfigFileErrorMessage + ngConfigPathAndFile;
            }

            return ngConfigPathAndFile;
        }
    }
}
