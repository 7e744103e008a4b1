using System;
using System.Security.Cryptography;
using System.Text;

namespace GalraNo.RTS.Cryptography
{
    /// <summary>
    /// Encrypts the RTS interface password stored in rts_info: AES-128 (CBC, PKCS7), a random IV
    /// in front of the cipher text, base64; the cipher key is the MD5 hash of the key text
    /// (the form GalraNo.Core NGEncrypt reads). The key value is a placeholder: the real one is not in this tree.
    /// </summary>
    public static class CryptoHelper
    {
        private const string Key = "<rts-key>";

        public static string Encrypt(string plainText)
        {
            using (var md5 = MD5.Create())
            using (var aes = Aes.Create())
            {
                aes.Key = md5.ComputeHash(Encoding.UTF8.GetBytes(Key));
                aes.GenerateIV();
                byte[] data = Encoding.UTF8.GetBytes(plainText ?? string.Empty);
                using (ICryptoTransform encryptor = aes.CreateEncryptor())
                {
                    byte[] cipher = encryptor.TransformFinalBlock(data, 0, data.Length);
                    byte[] result = new byte[aes.IV.Length + cipher.Length];
                    aes.IV.CopyTo(result, 0);
                    cipher.CopyTo(result, aes.IV.Length);
                    return Convert.ToBase64String(result);
                }
            }
        }
    }
}
