using System.Runtime.Serialization;

namespace GalraNo.iFX.Contract
{
    /// <summary>
    /// A user's sign-in: login id and the encrypted PIN or password (see ProxyHelpers).
    /// </summary>
    [DataContract]
    public class GalraNoCredentials
    {
        [DataMember]
        public string LoginId { get; set; }

        [DataMember]
        public string EncryptedPin { get; set; }

        [DataMember]
        public string EncryptedPassword { get; set; }
    }
}
