using System;
using System.Security.Cryptography;

namespace GalraNo.AuditReportTool.Model.Common.Cryptography
{
    /// <summary>
    /// Derives key bytes from a key text; the same text and count always give the same bytes.
    /// Without a key text a random one is taken for the life of the instance.
    /// </summary>
    public class DefaultKeyGenerator : IKeyGenerator
    {
        private static readonly byte[] m_Salt = { 0x00, 0x01, 0x02, 0x03, 0x04, 0x05, 0x06, 0x07, 0x08, 0x09, 0x0a, 0x0b, 0x0c };
        private readonly string m_Key;

        public DefaultKeyGenerator() : this(Guid.NewGuid().ToString("N"))
        {
        }

        public DefaultKeyGenerator(string key)
        {
            m_Key = key;
        }

        public byte[] GetBytes(int count)
        {
            using (var rfc = new Rfc2898DeriveBytes(m_Key, m_Salt))
            {
                return rfc.GetBytes(count);
            }
        }
    }
}
