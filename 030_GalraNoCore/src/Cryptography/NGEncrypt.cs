using System;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace GalraNo.Core.Cryptography
{
    /// <summary>
    /// AES-128 (CBC, PKCS7) over base64 text whose first 16 bytes are the IV; the cipher key is the
    /// MD5 hash of the key text. The key values are placeholders: the real ones are not in this tree.
    /// </summary>
    public static class NGEncrypt
    {
        public const string sNG_USER_KEY = "<user-key>";
        public const string sNG_PASSWORD_KEY = "<password-key>";

        public static string DecryptAES(string encrypted, string key)
        {
            byte[] data = Convert.FromBase64String(encrypted);
            using (var md5 = MD5.Create())
            using (var aes = Aes.Create())
            {
                aes.Key = md5.ComputeHash(Encoding.UTF8.GetBytes(key));
                aes.IV = new ArraySegment<byte>(data, 0, 16).ToArray();
                using (ICryptoTransform decryptor = aes.CreateDecryptor())
                {
                    return Encoding.UTF8.GetString(decryptor.TransformFinalBlock(data, 16, data.Length - 16));
                }
            }
        }
    }
}
