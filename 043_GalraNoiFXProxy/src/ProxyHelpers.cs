using GalraNo.Shared.Crypto;

namespace GalraNo.iFX.Proxy
{
    /// <summary>
    /// Encrypts a PIN or password the way the user tables store them: GalraNo.Shared.Crypto's SHA1 hash
    /// of "nghash" and the PIN, or of the lower-case login id, "nghash" and the password.
    /// </summary>
    public static class ProxyHelpers
    {
        private const string NgHash = "nghash";

        public static string EncryptPin(string pin)
        {
            return Hash(NgHash + pin.Trim());
        }

        public static string EncryptPassword(string loginId, string password)
        {
            return Hash(loginId.ToLower() + NgHash + password);
        }

        private static string Hash(string value)
        {
            return new SHA1().GetHash(value, HashType.SHA1);
        }
    }
}
