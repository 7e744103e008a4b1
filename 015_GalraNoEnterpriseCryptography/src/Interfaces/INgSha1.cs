namespace GalraNo.Enterprise.Cryptography.Interfaces
{
    /// <summary>
    /// Implementations throw on null, empty or whitespace input and return an empty string for hash
    /// types they do not support.
    /// </summary>
    public interface INgSha1
    {
        /// <summary>
        /// Get a hash of the given string
        /// </summary>
        /// <param name="hashData"></param>
        /// <param name="hashType"></param>
        /// <returns></returns>
        string GetHash(string hashData, HashType hashType);
    }
}

namespace GalraNo.Enterprise.Cryptography
{
    /// <summary>
    /// Hash Types
    /// </summary>
    public enum HashType
    {
        ngMd5,
        ngSha1
    }
}
