using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.UserAdmin;
using GalraNo.Tests;
using Xunit;

namespace GalraNo.Proxy.UserAdmin.Tests
{
    public class UserAdminProxyTests
    {
        [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
        private class Service : IUserAdminManager
        {
            public string Call;

            public UserResponse CreateUser(User user, int groupId)
            {
                Call = "CreateUser " + groupId;
                return new UserResponse();
            }

            public void UpdatePassword(UpdatePasswordRequest updatePasswordRequest) => Call = "UpdatePassword";
            public IEnumerable<SecurityGroup> GetAllSecurityGroups() => new[] { new SecurityGroup() };
            public SecurityGroupResponse CreateSecurityGroup(SecurityGroup securityGroup) => null;

            public User GetUser(string loginId, string enterpriseId, string practiceId)
            {
                Call = string.Join(",", "GetUser", loginId, enterpriseId, practiceId);
                return new User();
            }

            public User GetUserByPinId(string pinId) => null;
            public void UpdateUser(User user, int groupId) => Call = "UpdateUser " + groupId;
            public IEnumerable<User> GetUsers(User filter) => null;
        }

        [Fact]
        public void UserCallsReachTheServiceWithTheirArguments()
        {
            var service = new Service();
            using (LocalService.Open<IUserAdminManager>(service, out var address))
            {
                var proxy = new UserAdminProxy(address);
                Assert.NotNull(proxy.CreateUser(new User(), 7));
                Assert.Equal("CreateUser 7", service.Call);
                Assert.NotNull(proxy.GetUser("jdoe", "0001", "0002"));
                Assert.Equal("GetUser,jdoe,0001,0002", service.Call);
                proxy.UpdateUser(new User(), 3);
                Assert.Equal("UpdateUser 3", service.Call);
            }
        }
    }
}
