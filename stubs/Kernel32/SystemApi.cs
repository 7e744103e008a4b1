// Stand-in for kernel32.dll GetWindowsDirectoryA and advapi32.dll GetUserNameA.
using System;
using System.IO;

namespace Kernel32
{
    /// <summary>
    /// The two system look-ups 021's database start (ReadIniSettings, DBInitEnvironment) makes, written
    /// into the caller's fixed-length buffer as the Windows functions do: the text, a NUL, and the rest of
    /// the buffer as it was.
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
            if (folder.Length + 1 > nSize)
                return folder.Length + 1;
            lpBuffer = Fill(lpBuffer, folder);
            return folder.Length;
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

        private static string Fill(string buffer, string text)
        {
            buffer = buffer ?? string.Empty;
            return text + "\0" + (buffer.Length > text.Length + 1 ? buffer.Substring(text.Length + 1) : string.Empty);
        }
    }
}
