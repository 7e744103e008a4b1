using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using GalraNo.Contract.OrganizationalUnits;
using GalraNo.Contract.UserSettings;
using GalraNo.Tests;
using Xunit;

namespace GalraNo.Proxy.UserSettings.Tests
{
    public class UserSettingsProxyTests
    {
        [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
        private class Service : IUserSettingsManager
        {
            public string Call;

            public Contract.UserSettings.UserSettings Get() => new Contract.UserSettings.UserSettings();
            public IEnumerable<Enterprise> GetEnterprises() => new[] { new Enterprise(), new Enterprise() };

            public IEnumerable<Practice> GetPractices(IEnumerable<Enterprise> enterprises, string filter)
            {
                Call = "GetPractices " + enterprises.Count() + " " + filter;
                return new[] { new Practice() };
            }

            public IEnumerable<Location> GetLocations() => null;
        }

        [Fact]
        public void SettingsAndPracticesComeFromTheService()
        {
            var service = new Service();
            using (LocalService.Open<IUserSettingsManager>(service, out var address))
            {
                var proxy = new UserSettingsProxy(address);
                Assert.NotNull(proxy.Get());
                Assert.Single(proxy.GetPractices(proxy.GetEnterprises(), "North"));
                Assert.Equal("GetPractices 2 North", service.Call);
            }
        }
    }
}
