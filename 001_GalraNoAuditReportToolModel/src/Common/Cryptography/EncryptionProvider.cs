/*
 * Encrypts and decrypts data with AES keys derived from fixed passphrases, and decrypts license
 * and password strings through one shared Blowfish instance. The string methods Base64-encode the
 * ciphertext after encrypting and Base64-decode it before decrypting. The object methods serialize
 * through ToByteArray before encrypting and can deserialize through FromByteArray after
 * decrypting. EncryptInternal and DecryptInternal derive key and IV the same way from a passphrase
 * and a fixed salt, so data encrypted under one key constant decrypts only under that same
 * constant.
 */
using GalraNo.AuditReportTool.Model.Blowfish;
using System;
using System.IO;
using System.Security.Cryptography;
using GalraNo.AuditReportTool.Model.Extensions;
using System.Text;

namespace GalraNo.AuditReportTool.Model.Common.Cryptography
{
    public class EncryptionProvider : IEncryptionProvider
    {
        /// <summary>
        /// Static like m_Blowfish, so one lock serializes Blowfish calls from every
        /// EncryptionProvider instance and thread.
        /// </summary>
        private static readonly object m_PadLock = new object();
        private static readonly NGBlowFish m_Blowfish = new NGBlowFish();

        private const string NG_USER_KEY = "USER_KEY_PLACEHOLDER";
        private const string NG_PASSWORD_KEY = "PASSWORD_KEY_PLACEHOLDER";
        private const string LICENSE_ENCRYPTION_KEY = "LICENSE_KEY_PLACEHOLDER";

        public EncryptionProvider()
        {
        }

        /// <summary>
        /// The text is turned into bytes with the caller's encoding, so DecryptWithPasswordKey must
        /// be given the same encoding to get the text back.
        /// </summary>
        public string EncryptWithPasswordKey(string data, Encoding encoding)
        {
            var encryptedData = encoding.GetBytes(data);
            return Convert.ToBase64String(EncryptInternal(encryptedData, NG_PASSWORD_KEY));
        }

        /// <summary>
        /// The object is serialized with BinaryFormatter, so Decrypt(byte[]) with deserialization
        /// on is the matching reverse path.
        /// </summary>
        public byte[] EncryptWithPasswordKey(object data)
        {
            var encryptedData = data.ToByteArray();
            return EncryptInternal(encryptedData, NG_PASSWORD_KEY);
        }

        /// <summary>
        /// Deserializes by default, so bytes from EncryptWithPasswordKey(object) come back as the
        /// original object graph.
        /// </summary>
        public object Decrypt(byte[] data)
        {
            return Decrypt(data, true);
        }

        /// <summary>
        /// The input must be valid Base64, or Convert.FromBase64String throws FormatException
        /// before any decryption runs.
        /// </summary>
        public string DecryptWithUserKey(string data, Encoding encoding)
        {
            var encryptedData = Convert.FromBase64String(data);
            var decryptedData = DecryptInternal(encryptedData, NG_USER_KEY);
            return encoding.GetString(decryptedData);
        }

        public string DecryptWithPasswordKey(string data, Encoding encoding)
        {
            var encryptedData = Convert.FromBase64String(data);
            var decryptedData = DecryptInternal(encryptedData, NG_PASSWORD_KEY);
            return encoding.GetString(decryptedData);
        }

        /// <summary>
        /// Rfc2898DeriveBytes yields one continuous byte stream, so the first 32 bytes become the
        /// key and the next 16 the IV. DecryptInternal must request them in the same order and
        /// sizes, or it derives different material.
        /// </summary>
        private byte[] EncryptInternal(byte[] data, string password)
        {
            using (var rfc = new Rfc2898DeriveBytes(password, new byte[] { 0x00, 0x01, 0x02, 0x03, 0x04, 0x05, 0x06, 0x07, 0x08, 0x09, 0x0a, 0x0b, 0x0c }))
            {
                using (var aes = Aes.Create())
                {
                    // Aes.Create can return null, and then the caller gets null rather than an
                    // exception.
                    if (aes == null)
                    {
                        return null;
                    }
                    aes.Key = rfc.GetBytes(32);
                    aes.IV = rfc.GetBytes(16);

                    using (var ms = new MemoryStream())
                    {
                        using (var cs = new CryptoStream(ms, aes.CreateEncryptor(), CryptoStreamMode.Write))
                        {
                            cs.Write(data, 0, data.Length);
                            // Closing the CryptoStream writes the final padded block; ms.ToArray
                            // still returns the contents after the MemoryStream is closed.
                            cs.Close();
                        }
                        ms.Close();
                        return ms.ToArray();
                    }
                }
            }
        }

        private byte[] DecryptInternal(byte[] data, string password)
        {
            using (var rfc = new Rfc2898DeriveBytes(password, new byte[] { 0x00, 0x01, 0x02, 0x03, 0x04, 0x05, 0x06, 0x07, 0x08, 0x09, 0x0a, 0x0b, 0x0c }))
            {
                using (var aes = Aes.Create())
                {
                    if (aes == null)
                    {
                        return null;
                    }
                    aes.Key = rfc.GetBytes(32);
                    aes.IV = rfc.GetBytes(16);

                    using (var ms = new MemoryStream())
                    {
                        // The ciphertext is written in and the plaintext collects in ms. A wrong
                        // key or damaged data surfaces as a CryptographicException about padding
                        // when the stream is closed.
                        using (var cs = new CryptoStream(ms, aes.CreateDecryptor(), CryptoStreamMode.Write))
                        {
                            cs.Write(data, 0, data.Length);
                            cs.Close();
                        }
                        ms.Close();
                        return ms.ToArray();
                    }
                }
            }
        }

        /// <summary>
        /// Locked because the NGBlowFish instance is shared by all callers.
        /// </summary>
        public string DecryptLicenseKey(string encryptedLicense)
        {
            lock (m_PadLock)
            {
                return m_Blowfish.DecryptString(encryptedLicense, LICENSE_ENCRYPTION_KEY);
            }
        }

        /// <summary>
        /// With deserialize false, the decrypted byte array itself is returned, boxed as object.
        /// </summary>
        public object Decrypt(byte[] data, bool deserialize)
        {
            var encryptedData = DecryptInternal(data, NG_PASSWORD_KEY);
            return deserialize ? encryptedData.FromByteArray() : encryptedData;
        }

        /// <summary>
        /// Uses the Blowfish path under the lock, not the AES routine that the other password-key
        /// methods use.
        /// </summary>
        public string DecryptPassword(string encryptedPassword)
        {
            lock (m_PadLock)
            {
                return m_Blowfish.DecryptString(encryptedPassword, NG_PASSWORD_KEY);
            }
        }
    }
}
