using System;
using System.Text;

namespace GalraNo.Shared.Crypto
{
    /// <summary>How SHA1.GetHash writes the digest.</summary>
    public enum HashType
    {
        /// <summary>Hex digits, as SHA1 (010's licence hash).</summary>
        ngString = 0,
        /// <summary>Hex digits, one or two per byte ("X1"), the form the user tables store (015 NgSha1, 043 ProxyHelpers).</summary>
        SHA1 = 1,
        /// <summary>Base64 of the digest bytes.</summary>
        Base64 = 2
    }

    /// <summary>SHA-1 of a string's UTF-8 bytes, for passwords and PINs (028) and the licence (010).</summary>
    public class SHA1
    {
        public string GetHash(string sData, HashType eType = HashType.SHA1)
        {
            byte[] digest;
            using (var sha1 = System.Security.Cryptography.SHA1.Create())
            {
                digest = sha1.ComputeHash(Encoding.UTF8.GetBytes(sData ?? string.Empty));
            }
            if (eType == HashType.Base64) return Convert.ToBase64String(digest);
            var text = new StringBuilder();
            foreach (var b in digest) text.Append(b.ToString("X1"));
            return text.ToString();
        }
    }
}
