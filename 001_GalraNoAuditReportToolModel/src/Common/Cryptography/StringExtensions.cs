/*
 * Provides string and byte-array helpers: truncation, uppercase hex encoding, hex-to-UTF-8
 * decoding, and BinaryFormatter round-tripping of objects that EncryptionProvider uses before
 * encrypting and after decrypting.
 */
using System;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;

namespace GalraNo.AuditReportTool.Model.Common.Cryptography
{
    public static class StringExtensions
    {
        /// <summary>
        /// A null value, or one no longer than length, comes back unchanged. A longer string with a
        /// negative length throws from Substring.
        /// </summary>
        public static string Truncate(this string value, int length)
        {
            return (value == null || value.Length <= length) ? value : value.Substring(0, length);
        }

        /// <summary>
        /// Each byte becomes two uppercase digits, e.g. {0x0A, 0xFF} gives "0AFF"; an empty array
        /// gives an empty string.
        /// </summary>
        public static string ToHex(this byte[] bytes)
        {
            var sBuilder = new StringBuilder();

            // Loop through each byte of the hashed data 
            // and format each one as a hexadecimal string.
            foreach (var dataByte in bytes)
            {
                sBuilder.Append(dataByte.ToString("X2"));
            }

            // Return the hexadecimal string.
            return sBuilder.ToString();
        }

        /// <summary>
        /// Reads digit pairs and decodes the bytes as UTF-8, e.g. "4142" gives "AB". An odd
        /// trailing digit is dropped because Length / 2 rounds down.
        /// </summary>
        public static string FromHex(this string hexString)
        {
            var bytes = new byte[hexString.Length / 2];

            for (var index = 0; index < bytes.Length; ++index)
            {
                bytes[index] = Convert.ToByte(hexString.Substring(index * 2, 2), 16);
            }

            return Encoding.UTF8.GetString(bytes);
        }

        /// <summary>
        /// A null value maps to null, so FromByteArray can reverse it.
        /// </summary>
        public static byte[] ToByteArray(this object value)
        {
            if (value == null)
            {
                return null;
            }

            using (var ms = new MemoryStream())
            {
                var bf = new BinaryFormatter();
                bf.Serialize(ms, value);
                return ms.ToArray();
            }
        }

        public static object FromByteArray(this byte[] value)
        {
            if (value == null)
            {
                return null;
            }

            using (var ms = new MemoryStream(value))
            {
                var bf = new BinaryFormatter();
                return bf.Deserialize(ms);
            }
        }
    }
}
