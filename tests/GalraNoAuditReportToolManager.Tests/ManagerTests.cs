using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Common.Cryptography;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Requests;
using Xunit;

namespace GalraNo.AuditReportTool.Tests
{
    /// <summary>
    /// The managers as the program resolves them, over their engines and SQLite databases.
    /// </summary>
    public class ManagerTests : IDisposable
    {
        private static readonly ApiUser User = new ApiUser { Id = 5, EnterpriseId = "E1", PracticeId = "P1", FirstName = "Ann", LastName = "Adams" };
        private readonly Backend m_Backend = new Backend();

        public ManagerTests()
        {
            m_Backend.AddCore(
                new Enterprise { enterprise_id = "E2", enterprise_name = "South", delete_ind = "N" },
                new Enterprise { enterprise_id = "E1", enterprise_name = "North", delete_ind = "N" },
                new Enterprise { enterprise_id = "E3", enterprise_name = "Old", delete_ind = "Y" },
                new Practice { practice_id = "P1", enterprise_id = "E1", practice_name = "Main Street", delete_ind = "N" },
                new Practice { practice_id = "P2", enterprise_id = "E1", practice_name = "Harbour", delete_ind = "N" },
                new Practice { practice_id = "P3", enterprise_id = "E1", practice_name = "Closed", delete_ind = "Y" },
                new SecurityGroup { group_id = 10, enterprise_id = "E1", practice_id = "P1", group_name = "Nurses", restrict_practice_ind = "Y" },
                new SecurityGroup { group_id = 11, enterprise_id = "E1", practice_id = "P2", group_name = "Clerks", restrict_practice_ind = "y" },
                new UserMasterEntry { user_id = 5, first_name = "Ann", last_name = "Adams", delete_ind = "N" },
                new SecurityGroup { group_id = 12, enterprise_id = "E2", practice_id = "P9", group_name = "South" },
                new UserGroupXref { user_id = 5, group_id = 10 }, new UserGroupXref { user_id = 6, group_id = 12 });
        }

        public void Dispose() => m_Backend.Dispose();

        private T Manager<T>() where T : IDisposable => m_Backend.Resolve<T>();

        [Fact]
        public void ReportHashCoversEveryEventHashSoAChangedRecordShows()
        {
            var day = new DateTime(2024, 3, 10);
            m_Backend.AddAudit(
                new EventAuditMasterEntry { event_id = Guid.NewGuid(), enterprise_id = "E1", practice_id = "P1", created_by = 5, action_id = 100, event_timestamp = day, hash_code = "AA" },
                new EventAuditMasterEntry { event_id = Guid.NewGuid(), enterprise_id = "E1", practice_id = "P1", created_by = 5, action_id = 100, event_timestamp = day.AddHours(1), hash_code = "BB" });
            var filter = new SearchAuditEvents { EnterpriseIds = new List<string> { "E1" }, PracticeIds = new List<string> { "P1" } };

            string first;
            using (var manager = Manager<IAuditReportsManager>())
            {
                var result = manager.GetAuditEvents(filter, User).Result;
                Assert.Equal(2, result.AuditEvents.Count);
                Assert.Equal(new DefaultHashProvider().HashBytesToBase64(Encoding.ASCII.GetBytes("BBAA")), result.ReportHash);
                first = result.ReportHash;
            }
            using (var context = m_Backend.Audit())
            {
                context.EventAudits.Single(e => e.hash_code == "AA").hash_code = "AX";
                context.SaveChanges();
            }
            using (var manager = Manager<IAuditReportsManager>())
            {
                Assert.NotEqual(first, manager.GetAuditEvents(filter, User).Result.ReportHash);
                Assert.Empty(manager.GetAuditEvents(new SearchAuditEvents { UserIds = new List<int> { 9 } }, User).Result.ReportHash);
                Assert.Throws<ArgumentNullException>(() => manager.GetAuditEvents(null, User).GetAwaiter().GetResult());
            }
        }

        [Fact]
        public void DetailLookupsRefuseOrSkipAnEmptyId()
        {
            using (var manager = Manager<IAuditReportsManager>())
            {
                Assert.Null(manager.GetAllergyDetail(Guid.Empty, "P1").Result);
                Assert.Null(manager.GetOrderDetail(Guid.Empty).Result);
                Assert.Throws<ArgumentException>(() => manager.GetAccountDetail(Guid.Empty).GetAwaiter().GetResult());
                Assert.Throws<ArgumentException>(() => manager.GetDataTrail(Guid.Empty).GetAwaiter().GetResult());
            }
            using (var manager = Manager<ICasAuditReportsManager>())
                Assert.Throws<ArgumentNullException>(() => manager.GetQueryId(null, null, "http://127.0.0.1:1").GetAwaiter().GetResult());
        }

        [Fact]
        public void EncounterManagerStopsAtTheChartCheck()
        {
            Guid own = Guid.NewGuid(), other = Guid.NewGuid();
            DateTime day = new DateTime(2024, 3, 10);
            m_Backend.AddCore(Backend.Person(own, "Pat", "Private"), Backend.Person(other, "Pia", "Elsewhere"),
                new Patient { person_id = own, enterprise_id = "E1", practice_id = "P1", med_rec_nbr = "1", privacy_level = 3 },
                new Patient { person_id = other, enterprise_id = "E1", practice_id = "P2", med_rec_nbr = "2" });
            OptionRows.Serve(m_Backend.Container);

            using (var manager = Manager<IEncounterManager>())
            {
                Assert.Throws<ArgumentException>(() => manager.GetPatientEncounters(Guid.Empty, null, day, day, User).GetAwaiter().GetResult());
                Assert.Null(manager.GetPatientEncounters(other, null, day, day, User).Result);
                Assert.Equal("Patient is restricted for the current user.",
                    Assert.Throws<UnauthorizedAccessException>(() => manager.GetPatientEncounters(own, null, day, day, User).GetAwaiter().GetResult()).Message);
            }
        }

        [Fact]
        public void UserManagerChecksItsArgumentsAndTheUser()
        {
            using (var manager = Manager<IUserManager>())
            {
                Assert.Throws<ArgumentException>(() => manager.SetLoginDefaults(5, " ", "P1", Guid.Empty, Guid.Empty, null).GetAwaiter().GetResult());
                Assert.False(manager.SetLoginDefaults(99, "E1", "P1", Guid.Empty, Guid.Empty, null).Result);
                Assert.Null(manager.GetLoginDefaults(99, User).Result);
                Assert.Throws<ArgumentNullException>(() => manager.GetUserLookup(null).GetAwaiter().GetResult());
            }
        }

        [Fact]
        public void EnterpriseAndPracticeManagersListWhatTheUserMayPick()
        {
            using (var manager = Manager<IEnterpriseManager>())
                Assert.Equal(new[] { "North", "South" }, manager.GetAllEnterprises().Result.Select(e => e.Name));
            using (var manager = Manager<IPracticeManager>())
            {
                Assert.Empty(manager.GetUserPractices(new List<string> { "E1" }, "Harb", 5).Result);
                Assert.Equal("P1", manager.GetUserPractices(new List<string> { "E1" }, "Main", 5).Result.Single().practice_id);
            }
        }

        [Theory]
        [InlineData("Y", true)]
        [InlineData("N", false)]
        public void PersonManagerSearchesWithTheUsersChartOption(string enterpriseChart, bool found)
        {
            Guid person = Guid.NewGuid();
            m_Backend.AddCore(Backend.Person(person, "Pat", "Patient"),
                new Patient { person_id = person, enterprise_id = "E1", practice_id = "P2", med_rec_nbr = "7" });
            OptionRows.Serve(m_Backend.Container, new Option { Name = "enterprise_chart_ind", Value = enterpriseChart });

            using (var manager = Manager<IPersonManager>())
            {
                var persons = manager.GetPersonLookup(User, new PersonLookupRequest { LastName = "Pat", SearchPatientsOnly = true }).Result;
                Assert.Equal(found, persons.Any(p => p.Id == person));
            }
        }
    }
}
