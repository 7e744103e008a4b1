using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using static Kernel32.ProfileApi;

namespace GalraNo.Enterprise.UserLogin
{
    public class IniHelper
    {
        private const int MaxEntry = 32768; //Maximim length of entry.

        
        public static string GetNgConfigIniFileName()
        {
            return "ngconfig.ini";
        }

        
        public static int ReadInteger(string sSection, string sKey, int iDefaultValue, string sFileName)
        {
            return GetPrivateProfileInt(sSection, sKey, iDefaultValue, sFileName);
        }

        
        public static string ReadString(string sSection, string sKey, string sDefaultValue, string sFileName)
        {
            //returns trimmed string value
            StringBuilder st = new StringBuilder(MaxEntry);
            GetPrivateProfileString(sSection, sKey, sDefaultValue, st, MaxEntry, sFileName);

            return st.ToString().Trim();
        }

        
        public static bool WriteInteger(string sSection, string sKey, int iValue, string sFileName)
        {
            return WriteString(sSection, sKey, iValue.ToString(), sFileName);
        }

        
        public static bool WriteString(string sSection, string sKey, string sValue, string sFileName)
        {
            return (WritePrivateProfileString(sSection, sKey, sValue, sFileName) != 0);
        }




        // ------------------------------ ngconfig.ini profile support ----------------

        /// <summary> Read an integer value from the ngconfig.ini file (application profile)</summary>
        /// <remarks> WRAPPER FOR INI file notation: [section] xxx=1 </remarks>
        /// <param name="sSection">INI file profile section name that you want to read. Do NOT put brackets</param>
        /// <param name="sKey">INI file profile entry key xxx that want to read within sSection</param>
        /// <param name="iDefaultValue">Return value if the section or key are not found</param>
        /// <returns>Integer value found or iDefaultValue if not found</returns>
        public static int ReadNgConfigInteger(string sSection, string sKey, int iDefaultValue)
        {
            return ReadInteger(sSection, sKey, iDefaultValue, IniHelper.GetNgConfigIniFileName());
        }

        /// <summary> Read a string value from the ngconfig.ini file (profile)</summary>
        /// <remarks>WRAPPER to call generic INI file methods with file name. INI file notation: [section] xxx="12"</remarks>
        /// <param name="sSection">INI file profile section name that you want to read. Do NOT put brackets</param>
        /// <param name="sKey">INI file profile entry key xxx that want to read within sSection</param>
        /// <param name="sDefaultValue">Return value if the section or key are not found</param>
        /// <returns>String value or sDefaultValue if no values found</returns>
        public static string ReadNgConfigString(string sSection, string sKey, string sDefaultValue)
        {
            return ReadString(sSection, sKey, sDefaultValue, IniHelper.GetNgConfigIniFileName());
        }

        /// <summary> Writes an integer value to the ngconfig.ini file (profile)</summary>
        /// <remarks> WRAPPER to call generic INI file methods with file name. Preserves calls and profile portability</remarks>
        /// <param name="sSection">INI file profile section name that you want to write. Do NOT put brackets</param>
        /// <param name="sKey">INI file profile entry key xxx that want to write within sSection</param>
        /// <param name="iValue">Integer value to write</param>
        /// <returns>True if successful</returns>
        public static bool WriteNgConfigInteger(string sSection, string sKey, int iValue)
        {
            return WriteInteger(sSection, sKey, iValue, IniHelper.GetNgConfigIniFileName());
        }

        /// <summary> Writes a string value to the ngconfig.ini file (profile)</summary>
        /// <remarks> WRAPPER to call generic INI file methods with file name. Preserves calls and profile portability</remarks>
        /// <param name="sSection">INI file profile section name that you want to write. No brackets</param>
        /// <param name="sKey">INI Profile entry key xxx that want to write within sSection</param>
        /// <param name="sValue">String value to write</param>
        /// <returns>True if successful</returns>
        public static bool WriteNgConfigString(string sSection, string sKey, string sValue)
        {
            return WriteString(sSection, sKey, sValue, IniHelper.GetNgConfigIniFileName());
        }
    }
}
