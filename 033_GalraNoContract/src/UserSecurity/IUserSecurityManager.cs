using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ServiceModel;

namespace GalraNo.Contract.UserSecurity
{
    /// <summary>
    /// User sign-in and permission service.
    /// </summary>
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface IUserSecurityManager
    {
        [OperationContract]
        bool Login(string loginId, string encryptedPassword, string enterpriseId, string practiceId);

        [OperationContract(Name = "LoginWithPin")]
        bool Login(string encryptedPinId, string enterpriseId, string practiceId);

        [OperationContract(Name = "LoginWithoutPractice")]
        bool Login(string loginId, string encryptedPassword);

        [OperationContract(Name = "LoginWithPinWithoutPractice")]
        bool Login(string encryptedPinId);

        [OperationContract]
        IEnumerable<EnterpriseOption> GetEnterpriseOptions();

        [OperationContract]
        bool SelectEnterprisePractice(string enterpriseId, string practiceId);

        [OperationContract]
        bool VerifyLogin(string userId, string stationId, string enterpriseId, string practiceId);

        [OperationContract]
        bool TokenLogin(string token, string enterpriseId, string practiceId);

        [OperationContract]
        string[] RawPermissions();

        [OperationContract]
        void Logout();

        [OperationContract]
        void UpdatePassword(string originalEncryptedPassword, string updatedEncryptedPassword);

        [OperationContract]
        bool OperationAllowed(PermissionType permType, PermissionTokenType permTokenType, int permPos);
    }

    [DataContract]
    public class EnterpriseOption
    {
    }

    public enum PermissionType
    {
    }

    public enum PermissionTokenType
    {
    }
}
