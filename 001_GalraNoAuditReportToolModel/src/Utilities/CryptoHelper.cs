using GalraNo.AuditReportTool.Model.Blowfish;

namespace GalraNo.AuditReportTool.Model.Utilities
{
    public static class CryptoHelper
    {
        /// <summary>
        /// Blowfish decryption of a stored password; the caller passes the key it was encrypted
        /// with (the user name for the central audit service setting).
        /// </summary>
        public static string DecryptPassword(string encryptedPassword, string key)
        {
            return new NGBlowFish().DecryptString(encryptedPassword, key);
        }
    }
}
