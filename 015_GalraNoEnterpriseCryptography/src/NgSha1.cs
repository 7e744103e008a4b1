using GalraNo.Enterprise.Cryptography.Interfaces;
using System;
using System.Security.Cryptography;
using System.Text;

namespace GalraNo.Enterprise.Cryptography
{
    /// <summary>
    /// GalraNo.Enterprise.Cryptography.NgSha1
    /// </summary>
    public class NgSha1 : INgSha1
    {
        private static string GetHash(HashAlgorithm hashAlgorithm, string input)
        {
            // Convert the input string to a byte array and compute the hash.
            byte[] data = hashAlgorithm.ComputeHash(Encoding.UTF8.GetBytes(input));
            var sBuilder = new StringBuilder();

            foreach (byte byteInList in data)
            {
                sBuilder.Append(byteInList.ToString("X1"));
            }

            return sBuilder.ToString();
        }

        /// <summary>
        /// Get a hashed string from the given string value.
        /// </summary>
        /// <param name="hashData"></param>
        /// <param name="hashType"></param>
        /// <returns></returns>
        public string GetHash(string hashData, HashType hashType)
        {
            // Whitespace-only input is rejected too, so callers get an ArgumentException rather
            // than a hash of blanks.
            if (string.IsNullOrWhiteSpace(hashData))
            {
                throw new ArgumentException("Null and empty strings are not allowed");
            }

            // Any hash type without a case below, including ngMd5, returns this empty string
            // instead of throwing.
            var hash = "";
            switch (hashType)
            {
                case HashType.ngSha1:
                    // A new SHA1 instance per call keeps the shared singleton free of shared
                    // hashing state.
                    var sha1 = SHA1.Create();
                    hash = GetHash(sha1, hashData);
                    sha1.Dispose();
                    break;
            }
            return hash;
        }
    }
}
