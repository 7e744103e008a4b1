using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ServiceModel;

namespace GalraNo.Contract.UserAdmin
{
    /// <summary>
    /// User and security group administration service.
    /// </summary>
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface IUserAdminManager
    {
        [OperationContract]
        UserResponse CreateUser(User user, int groupId);

        [OperationContract]
        void UpdatePassword(UpdatePasswordRequest updatePasswordRequest);

        [OperationContract]
        IEnumerable<SecurityGroup> GetAllSecurityGroups();

        [OperationContract]
        SecurityGroupResponse CreateSecurityGroup(SecurityGroup securityGroup);

        [OperationContract]
        User GetUser(string loginId, string enterpriseId, string practiceId);

        [OperationContract]
        User GetUserByPinId(string pinId);

        [OperationContract]
        void UpdateUser(User user, int groupId);

        [OperationContract]
        IEnumerable<User> GetUsers(User filter);
    }

    [DataContract]
    public class User
    {
    }

    [DataContract]
    public class UserResponse
    {
    }

    [DataContract]
    public class UpdatePasswordRequest
    {
    }

    [DataContract]
    public class SecurityGroup
    {
    }

    [DataContract]
    public class SecurityGroupResponse
    {
    }
}
