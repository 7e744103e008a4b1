using System.Security.Cryptography;
using GalraNo.AuditReportTool.Model.Extensions;
using System.Text;

namespace GalraNo.AuditReportTool.Model.Common.Cryptography
{
    public class DefaultHashProvider : IHashProvider
    {
        private const int PREFERRED_KEY_SIZE = 64;
        private readonly byte[] m_Key;

        public DefaultHashProvider(IKeyGenerator keyGenerator)
        {
            m_Key = keyGenerator.GetBytes(PREFERRED_KEY_SIZE);
        }

        public DefaultHashProvider()
        {
            var keyGenerator = new DefaultKeyGenerator();
            m_Key = keyGenerator.GetBytes(PREFERRED_KEY_SIZE);
        }

        public int HmacLength => new HMACSHA256().HashSize / 8;

        public byte[] HmacHash(byte[] data)
        {
            using (var algo = new HMACSHA256(m_Key))
            {
                return algo.ComputeHash(data);
            }
        }

        public string Md5(string value)
        {
            var bytes = Encoding.UTF8.GetBytes(value);

            // Create a new instance of the MD5 object.
            using (var md5 = MD5.Create())
            {
                // Compute the hash of the input bytes.
                var data = md5.ComputeHash(bytes);

                // Create a new Stringbuilder to collect the bytes
                // and create a string.
                var sBuilder = new StringBuilder();

                // Loop through each byte of the hashed data 
                // and format each one as a hexadecimal string.
                foreach (var dataByte in data)
                {
                    sBuilder.Append(dataByte.ToString("x2"));
                }

                // Return the hexadecimal string.
                return sBuilder.ToString();
            }
        }

        public byte[] HmacHash(string data)
        {
            return HmacHash(Encoding.UTF8.GetBytes(data));
        }

        public string Hash(string value)
        {
            var bytes = Encoding.UTF8.GetBytes(value);
            using (var sha256 = new SHA256Managed())
            {
                return sha256.ComputeHash(bytes).ToHex();
            }
        }

        public string HmacHash(byte[] value, byte[] key)
        {
            using (var hmac = new HMACSHA256(key))
            {
                return hmac.ComputeHash(value).ToHex();
            }
        }

        public string Sha1(string value)
        {
            var bytes = Encoding.UTF8.GetBytes(value);

            // Create a new instance of the SHA1 object.
            using (var sha1 = SHA1.Create())
            {
                // Compute the hash of the input bytes.
                var data = sha1.ComputeHash(bytes);

                // Create a new Stringbuilder to collect the bytes
                // and create a string.
                var sBuilder = new StringBuilder();

                // Loop through each byte of the hashed data 
                // and format each one as a hexadecimal string.
                foreach (var dataByte in data)
                {
                    sBuilder.Append(dataByte.ToString("X2"));
                }

                // Return the hexadecimal string.
                return sBuilder.ToString();
            }
        }
        public string HashBytesToHex(byte[] bytes)
        {
            using (var sha256 = new SHA256Managed())
            {
                return sha256.ComputeHash(bytes).ToHex();
            }
        }
        public string HashBytesToBase64(byte[] bytes)
        {
            using (var sha256 = new SHA256Managed())
            {
                return System.Convert.ToBase64String(sha256.ComputeHash(bytes));
            }
        }

        public byte[] HashEpcsSignature(string value)
        {
            using (var sha1Hash = SHA1.Create())
            {
                return sha1Hash.ComputeHash(Encoding.Default.GetBytes(value));
            }
        }
    }
}
