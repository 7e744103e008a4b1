// Stand-in for kernel32.dll GetWindowsDirectoryA, GetTempPathA, GetShortPathNameA, GetTempFileNameA and advapi32.dll
// GetUserNameA.
using System;
using System.IO;

namespace Kernel32
{
    /// <summary>
    /// The system look-ups 021's database start (ReadIniSettings, DBInitEnvironment, DBInitDSN) and its temp
    /// files (GetTempFile) make, written into the caller's fixed-length buffer as the Windows functions do:
    /// the text, a NUL, and the rest of the buffer as it was.
    /// </summary>
    public static class SystemApi
    {
        /// <summary>
        /// The folder the shared INI files live in: the Windows folder, or on a system without one the
        /// application folder (where 032's IniHelper looks next). Returns the path's length, or the size
        /// needed (NUL included) when nSize is too small.
        /// </summary>
        public static int GetWindowsDirectory(ref string lpBuffer, int nSize)
        {
            var folder = Environment.GetFolderPath(Environment.SpecialFolder.Windows);
            if (folder.Length == 0)
                folder = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);
            return FillPath(ref lpBuffer, folder, nSize);
        }

        /// <summary>
        /// The signed-in user's name. Nonzero on success, with nSize set to the length NUL included; 0 with
        /// nSize set to the size needed when the buffer is too small.
        /// </summary>
        public static int GetUserName(ref string lpBuffer, ref int nSize)
        {
            var name = Environment.UserName;
            var needed = name.Length + 1;
            var fits = needed <= nSize;
            if (fits)
                lpBuffer = Fill(lpBuffer, name);
            nSize = needed;
            return fits ? 1 : 0;
        }

        /// <summary>
        /// The temp folder, with its closing separator. Returns the path's length, or the size needed (NUL
        /// included) when nBufferLength is too small.
        /// </summary>
        public static int GetTempPath(int nBufferLength, ref string lpBuffer)
        {
            return FillPath(ref lpBuffer, Path.GetTempPath(), nBufferLength);
        }

        /// <summary>
        /// The short (8.3) form of the path: on a system without 8.3 names, the path itself. Returns its
        /// length, or the size needed (NUL included) when cchBuffer is too small.
        /// </summary>
        public static int GetShortPathName(string lpszLongPath, ref string lpszShortPath, int cchBuffer)
        {
            return FillPath(ref lpszShortPath, lpszLongPath, cchBuffer);
        }

        /// <summary>
        /// With wUnique 0 (as every caller passes it): names the file &lt;path&gt;&lt;first three characters of
        /// the prefix&gt;&lt;hex number&gt;.TMP, the number taken from the clock and counted up past names
        /// already taken, creates it empty and returns the number; 0 when the file cannot be created.
        /// </summary>
        public static int GetTempFileName(string lpszPath, string lpPrefixString, int wUnique, ref string lpTempFileName)
        {
            var folder = lpszPath.Split('\0')[0];
            var prefix = lpPrefixString.Length > 3 ? lpPrefixString.Substring(0, 3) : lpPrefixString;
            var unique = Environment.TickCount & 0xFFFF;
            for (var tries = 0; tries < 0xFFFF; tries++)
            {
                unique = unique % 0xFFFF + 1;
                var name = Path.Combine(folder, prefix + unique.ToString("X") + ".TMP");
                if (File.Exists(name))
                    continue;
                try
                {
                    new FileStream(name, FileMode.CreateNew).Dispose();
                }
                catch (IOException)
                {
                    return 0;
                }
                lpTempFileName = Fill(lpTempFileName, name);
                return unique;
            }
            return 0;
        }

        /// <summary>
        /// Writes the path into the buffer and returns its length, or returns the size needed (NUL included)
        /// when the buffer is too small.
        /// </summary>
        private static int FillPath(ref string buffer, string path, int size)
        {
            if (path.Length + 1 > size)
                return path.Length + 1;
            buffer = Fill(buffer, path);
            return path.Length;
        }

        private static string Fill(string buffer, string text)
        {
            buffer = buffer ?? string.Empty;
            return text + "\0" + (buffer.Length > text.Length + 1 ? buffer.Substring(text.Length + 1) : string.Empty);
        }
    }
}
