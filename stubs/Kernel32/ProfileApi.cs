// Stand-in for kernel32.dll GetPrivateProfileInt, GetPrivateProfileString and WritePrivateProfileString.
using System;
using System.Text;
using GalraNo.Epm.Utilities;

namespace Kernel32
{
    /// <summary>
    /// The profile functions handed on to GalraNo.Epm.Utilities.IniHelper, which reads and writes INI
    /// files as Windows does.
    /// </summary>
    public static class ProfileApi
    {
        /// <summary>The leading digits of the value as a number (0 when none), or nDefault when the key is missing.</summary>
        public static int GetPrivateProfileInt(string lpApplicationName, string lpKeyName, int nDefault, string lpFileName)
        {
            var value = IniHelper.ReadString(lpApplicationName, lpKeyName, null, lpFileName);
            if (value == null)
                return nDefault;

            var digits = 0;
            while (digits < value.Length && (char.IsDigit(value[digits]) || (digits == 0 && value[0] == '-')))
                digits++;
            int.TryParse(value.Substring(0, digits), out var result);
            return result;
        }

        /// <summary>Copies the value (or lpDefault) cut to nSize - 1 characters and returns its length.</summary>
        public static int GetPrivateProfileString(string lpApplicationName, string lpKeyName, string lpDefault, StringBuilder lpReturnedString, int nSize, string lpFileName)
        {
            var value = IniHelper.ReadString(lpApplicationName, lpKeyName, lpDefault ?? "", lpFileName);
            if (value.Length > nSize - 1)
                value = value.Substring(0, Math.Max(nSize - 1, 0));
            lpReturnedString.Clear().Append(value);
            return value.Length;
        }

        /// <summary>Nonzero on success.</summary>
        public static int WritePrivateProfileString(string lpApplicationName, string lpKeyName, string lpString, string lpFileName)
        {
            return IniHelper.WriteString(lpApplicationName, lpKeyName, lpString, lpFileName) ? 1 : 0;
        }
    }
}
