/*
 * Client-side wrapper that forwards user and security-group administration calls through the
 * IntranetProxyBase of IUserAdminManager. The constructor opens a channel from the base address
 * and optional credentials. Each method then passes an operation name string and its own arguments
 * to the base Invoke.
 */
using System.Collections.Generic;
using GalraNo.iFX.Proxy;
using GalraNo.Contract.UserAdmin;

namespace GalraNo.Proxy.UserAdmin
{
    public class UserAdminProxy : IntranetProxyBase<IUserAdminManager>
    {
        /// <summary>
        /// Passes null for the credentials to the two-argument constructor.
        /// </summary>
        public UserAdminProxy(string baseAddress)
            : this(baseAddress, null)
        { }       

        public UserAdminProxy(string baseAddress, ServerCredentials credentials)
        {
            // The channel is opened here, before any Invoke call, so the methods below can be
            // called right after construction.
            OpenChannel(baseAddress, credentials);
        }

        public UserResponse CreateUser(User user, int groupId)
        {
            // Each operation name is a string literal, so renaming a C# method does not change the
            // name sent to Invoke.
            return base.Invoke<UserResponse>("CreateUser", user, groupId);
        }

        public void UpdatePassword(UpdatePasswordRequest updatePasswordRequest )
        {
            // Operations without a result use the non-generic Invoke.
            base.Invoke("UpdatePassword", updatePasswordRequest);
        }

        public IEnumerable<SecurityGroup> GetAllSecurityGroups()
        {
            return base.Invoke<IEnumerable<SecurityGroup>>("GetAllSecurityGroups");
        }

        public SecurityGroupResponse CreateSecurityGroup( SecurityGroup securityGroup)
        {
            return base.Invoke<SecurityGroupResponse>("CreateSecurityGroup", securityGroup);
        }

        public User GetUser(string loginId, string enterpriseId, string practiceId)
        {
            return base.Invoke<User>("GetUser", loginId, enterpriseId, practiceId);
        }

        public User GetUserByPinId(string pinId)
        {
            return base.Invoke<User>("GetUserByPinId", pinId);
        }

        public void UpdateUser( User user, int groupId )
        {
            base.Invoke("UpdateUser", user, groupId);
        }

        public IEnumerable<User> GetUsers(User filter)
        {
            // The filter is passed as a whole User object, not as separate fields.
            return base.Invoke<IEnumerable<User>>("GetUsers", filter);
        }
    }
}
