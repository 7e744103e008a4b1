using System;
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;

namespace GalraNo.AuditReportTool.Model.Extensions
{
    /// <summary> Extension methods for the String class. </summary>
    public static class StringExtensions
    {
        /// <summary> Truncates the string to the specified length if the the strings length is greater than the specified length. </summary>
        /// <param name="value">   The string. </param>
        /// <param name="length">  The desired length. </param>
        /// <returns> Returns the specified string with a maximum length equal to the specified length. </returns>
        public static string Truncate(this string value, int length)
        {
            if (value == null || value.Length <= length)
            {
                return value;
            }

            return value.Substring(0, length);
        }

        public static string ToHex(this byte[] bytes)
        {
            var sb = new StringBuilder();
            foreach (byte b in bytes)
            {
                sb.Append(b.ToString("X2"));
            }

            return sb.ToString();
        }

        public static string FromHex(this string hexString)
        {
            byte[] raw = new byte[hexString.Length / 2];
            for (int i = 0; i < raw.Length; i++)
            {
                raw[i] = Convert.ToByte(hexString.Substring(i * 2, 2), 16);
            }
            return Encoding.UTF8.GetString(raw);
        }

        public static byte[] ToByteArray(this object value)
        {
            if (value == null)
            {
                return null;
            }
            BinaryFormatter bf = new BinaryFormatter();
            using (var ms = new MemoryStream())
            {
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
            using (var memStream = new MemoryStream(value))
            {
                BinaryFormatter binForm = new BinaryFormatter();
                return binForm.Deserialize(memStream);
            }
        }

        public static T ToEnum<T>(this string value, T defaultValue) where T : struct
        {
            if (string.IsNullOrEmpty(value))
            {
                return defaultValue;
            }

            T result;
            if (!Enum.TryParse(value, true, out result))
            {
                return defaultValue;
            }

            return result;
        }

        /// <returns>true, if provided string in compareValues</returns>
        public static bool EqualsAny(this string value, StringComparison comparisonType, params string[] compareValues)
        {
            return compareValues.Any(c => string.Equals(value, c, comparisonType));
        }
    }
}
