using System.Text;
using GalraNo.AuditReportTool.Model.Common.Cryptography;

namespace GalraNo.AuditReportTool.Model.Utilities
{
    /// <summary>
    /// Values kept encrypted in configuration_options, such as the audit database connection
    /// string, are stored base64 and encrypted with the password key.
    /// </summary>
    public static class Configuration
    {
        public static string DecryptConnectionString(string encryptedConnectionString)
        {
            return new EncryptionProvider().DecryptWithPasswordKey(encryptedConnectionString, Encoding.UTF8);
        }
    }
}
