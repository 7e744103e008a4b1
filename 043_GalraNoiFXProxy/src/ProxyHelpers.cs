using System.Security.Cryptography;
using System.Text;

namespace GalraNo.iFX.Proxy
{
    /// <summary>
    /// Encrypts a PIN or password the way the user tables store them: an SHA1 hash (hex digits as
    /// GalraNo.Enterprise.Cryptography.NgSha1 writes them) of "nghash" and the PIN, or of the lower-case
    /// login id, "nghash" and the password.
    /// </summary>
    public static class ProxyHelpers
    {
        private const string NgHash = "nghash";

        public static string EncryptPin(string pin)
        {
            return Hash(NgHash + pin.Trim());
        }

        public static string EncryptPassword(string loginId, string password)
        {
            return Hash(loginId.ToLower() + NgHash + password);
        }

        private static string Hash(string value)
        {
            using (var sha1 = SHA1.Create())
            {
                var text = new StringBuilder();
                foreach (var b in sha1.ComputeHash(Encoding.UTF8.GetBytes(value)))
                {
                    text.Append(b.ToString("X1"));
                }
                return text.ToString();
            }
        }
    }
}
