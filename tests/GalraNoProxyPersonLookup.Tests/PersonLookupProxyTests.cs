using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using GalraNo.Contract.PersonLookup;
using GalraNo.Tests;
using Xunit;

namespace GalraNo.Proxy.PersonLookup.Tests
{
    public class PersonLookupProxyTests
    {
        [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
        private class Service : IPersonLookupManager
        {
            public string Call;

            public IEnumerable<LookupResult> Find(FilterCriteria criteria)
            {
                Call = "Find " + criteria.LastName + ", " + criteria.FirstName;
                return new[] { new LookupResult(), new LookupResult() };
            }

            public IEnumerable<LookupResult> FindBySSN(string ssn) => null;
            public IEnumerable<LookupResult> FindByHomePhone(string homePhone) => null;
            public LookupResult FindByMedicalRecordNumber(string medicalRecordNumber) => null;
            public LookupResult FindByPersonNumber(string personNumber) => null;
            public LookupResult FindByOtherId(string otherId) => null;

            public LookupResult FindByEncounterNumber(int encounterNumber)
            {
                Call = "FindByEncounterNumber " + encounterNumber;
                return new LookupResult();
            }

            public PersonLookUpDisplay GetSettings() => new PersonLookUpDisplay();
        }

        [Fact]
        public void LookupsReachTheServiceWithTheirArguments()
        {
            var service = new Service();
            using (LocalService.Open<IPersonLookupManager>(service, out var address))
            {
                var proxy = new PersonLookupProxy(address);
                Assert.Equal(2, proxy.Find(new FilterCriteria { FirstName = "Ann", LastName = "Lee" }).Count());
                Assert.Equal("Find Lee, Ann", service.Call);
                Assert.NotNull(proxy.FindByEncounterNumber(42));
                Assert.Equal("FindByEncounterNumber 42", service.Call);
                Assert.NotNull(proxy.GetSettings());
            }
        }
    }
}
