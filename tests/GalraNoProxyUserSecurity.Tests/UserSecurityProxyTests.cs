using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.UserSecurity;
using GalraNo.Proxy.UserSecurity;
using GalraNo.Tests;
using Xunit;

namespace GalraNo.Proxy.UserSecurity.Tests
{
    public class UserSecurityProxyTests
    {
        [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
        private class Service : IUserSecurityManager
        {
            public string Call;

            private bool Record(params string[] args)
            {
                Call = string.Join(",", args);
                return true;
            }

            public bool Login(string loginId, string encryptedPassword, string enterpriseId, string practiceId) => Record("Login", loginId, encryptedPassword, enterpriseId, practiceId);
            public bool Login(string encryptedPinId, string enterpriseId, string practiceId) => Record("LoginWithPin", encryptedPinId, enterpriseId, practiceId);
            public bool Login(string loginId, string encryptedPassword) => Record("LoginWithoutPractice", loginId, encryptedPassword);
            public bool Login(string encryptedPinId) => Record("LoginWithPinWithoutPractice", encryptedPinId);
            public IEnumerable<EnterpriseOption> GetEnterpriseOptions() => null;
            public bool SelectEnterprisePractice(string enterpriseId, string practiceId) => Record("SelectEnterprisePractice", enterpriseId, practiceId);
            public bool VerifyLogin(string userId, string stationId, string enterpriseId, string practiceId) => Record("VerifyLogin", userId, stationId, enterpriseId, practiceId);
            public bool TokenLogin(string token, string enterpriseId, string practiceId) => Record("TokenLogin", token, enterpriseId, practiceId);
            public string[] RawPermissions() => new[] { "1" };
            public void Logout() => Record("Logout");
            public void UpdatePassword(string originalEncryptedPassword, string updatedEncryptedPassword) => Record("UpdatePassword", originalEncryptedPassword, updatedEncryptedPassword);
            public bool OperationAllowed(PermissionType permType, PermissionTokenType permTokenType, int permPos) => Record("OperationAllowed", permPos.ToString());
        }

        [Fact]
        public void TokenLoginSendsTheToken()
        {
            var service = new Service();
            using (LocalService.Open<IUserSecurityManager>(service, out var address))
            {
                Assert.True(new UserSecurityProxy(address).TokenLogin("token-1", "0001", "0002"));
                Assert.Equal("TokenLogin,token-1,0001,0002", service.Call);
            }
        }

        [Fact]
        public void EachLoginOverloadReachesItsOwnOperation()
        {
            var service = new Service();
            using (LocalService.Open<IUserSecurityManager>(service, out var address))
            {
                var proxy = new UserSecurityProxy(address);
                proxy.Login("pin");
                Assert.Equal("LoginWithPinWithoutPractice,pin", service.Call);
                proxy.Login("id", "pw");
                Assert.Equal("LoginWithoutPractice,id,pw", service.Call);
                proxy.Login("pin", "e", "p");
                Assert.Equal("LoginWithPin,pin,e,p", service.Call);
                proxy.Login("id", "pw", "e", "p");
                Assert.Equal("Login,id,pw,e,p", service.Call);
            }
        }
    }
}
