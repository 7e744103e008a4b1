using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Common;
using AuditEvent = GalraNo.AuditReportTool.Model.AuditReport.AuditEvent;
using AuditAccountDetail = GalraNo.AuditReportTool.Model.AuditReport.AuditAccountDetail;
using AuditSecurityDetail = GalraNo.AuditReportTool.Model.AuditReport.AuditSecurityDetail;
using EventAuditMasterEntry = GalraNo.AuditReportTool.DataAccess.Model.EventAuditMasterEntry;
using EventAccount = GalraNo.AuditReportTool.DataAccess.Model.EventAccount;
using EventSecurityItem = GalraNo.AuditReportTool.DataAccess.Model.EventSecurityItem;
using AuditReportResult = GalraNo.AuditReportTool.Common.AuditReportResult;
using GalraNo.AuditReportTool.Service;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.Contract.PersonLookup;
using Core = GalraNo.AuditReportTool.DataAccess.Model;
using Xunit;
using static GalraNoAuditReportTool.Tests.TestEnvironment;

namespace GalraNoAuditReportTool.Tests
{
    public class AuditServiceHelperTests
    {
        [Theory]
        [InlineData("PW", false, true)]
        [InlineData("XX", false, false)]
        [InlineData("PW", true, false)]
        public async Task AuthenticateUser_GoesThroughTheAuthorizationFilter(string givenPassword, bool locked, bool accepted)
        {
            Init();
            Users.User = new GalraNo.AuditReportTool.Model.Login.ApiUser { Id = 3, Password = "PW", AccountLocked = locked };
            AuditServiceHelper.Instance.SetApiEncryptedPassword("Tester", givenPassword);

            var user = await AuditServiceHelper.Instance.AuthenticateUser(false);

            Assert.Equal(accepted, user != null);
        }

        [Fact]
        public async Task AuthorizationFilter_RefusesARightlySignedLoginTimeAnHourOld()
        {
            Init();
            Users.User = new GalraNo.AuditReportTool.Model.Login.ApiUser { Id = 3, Password = "PW" };
            var hash = Microsoft.Practices.Unity.UnityContainerExtensions.Resolve<GalraNo.AuditReportTool.Model.Common.Cryptography.IHashProvider>(GalraNo.AuditReportTool.BootStrapper.BootStrapper.Container);
            string loginTime = DateTime.UtcNow.AddHours(-1).ToString("o");
            string signature = hash.HmacHash(System.Text.Encoding.UTF8.GetBytes("tester" + loginTime + "ARTGET" + hash.Md5("Authentication").ToUpper()), System.Text.Encoding.UTF8.GetBytes("PW"));

            Assert.Null(await new AuthorizationFilter().AuthenticateUser("Tester", signature, null, null, loginTime));
        }

        [Theory]
        [InlineData(true, false)]
        [InlineData(false, true)]
        public async Task GenerateReport_PassesTheFilterToTheManager_AndReturnsItsEvents(bool useStart, bool useStop)
        {
            Init();
            var start = new DateTime(2024, 1, 2, 8, 0, 0);
            var stop = new DateTime(2024, 3, 4, 17, 0, 0);
            Reports.Events = new List<AuditEvent> { new AuditEvent { Id = Guid.NewGuid(), HashCode = "a" }, new AuditEvent { Id = Guid.NewGuid(), HashCode = "b" } };
            var filter = new AuditFilterData
            {
                EnterpriseNames = new[] { new Enterprise { Id = "E1", Name = "North" } },
                PracticeNames = new[] { new Practice { Id = "P1", EnterpriseId = "E1", Name = "Alpha" } },
                Users = new[] { new UserWithGroups { UserId = 12 } },
                Persons = new[] { new PersonResult { PersonId = Guid.NewGuid(), Name = "Doe, Jo" } },
                Actions = new[] { AuditAction.PrintAuditReport, AuditAction.ViewAuditReport },
                StartDate = start,
                StopDate = stop,
                UseStartDate = useStart,
                UseStopDate = useStop,
                LimitResultCount = 500
            };

            AuditReportResult result = await AuditServiceHelper.Instance.GenerateReport(filter);

            var search = Reports.LastSearch;
            Assert.Equal(new[] { "E1" }, search.EnterpriseIds);
            Assert.Equal(new[] { "P1" }, search.PracticeIds);
            Assert.Equal(new[] { 12 }, search.UserIds);
            Assert.Equal(filter.Persons[0].PersonId, Assert.Single(search.PersonIds));
            Assert.Equal(new[] { (int)AuditAction.PrintAuditReport, (int)AuditAction.ViewAuditReport }, search.Actions);
            Assert.Equal(useStart ? start : (DateTime?)null, search.StartDate);
            Assert.Equal(useStop ? stop : (DateTime?)null, search.EndDate);
            Assert.Equal(500, search.RestrictReportBy);
            Assert.Equal("HASH", result.ReportHash);
            Assert.Equal(Reports.Events, result.AuditEvents);
        }

        [Fact]
        public void GenerateReport_OnTheAuditDatabase_FindsAccountAndSecurityEvents_WhoseDetailTheManagerReads()
        {
            using (var backend = new Backend())
            {
                Guid account = Guid.NewGuid(), security = Guid.NewGuid();
                backend.AddAudit(
                    new EventAuditMasterEntry { event_id = account, category_id = (int)AuditCategory.Account, action_id = (int)AuditAction.AccountView, action_type = (int)ActionType.Change, event_timestamp = DateTime.Now, hash_code = "a" },
                    new EventAuditMasterEntry { event_id = security, category_id = (int)AuditCategory.Security, action_id = (int)AuditAction.SecurityPermissionSet, action_type = (int)ActionType.Delete, event_timestamp = DateTime.Now.AddMinutes(-1), hash_code = "s" },
                    new EventAccount { event_id = account, acct_id = "A-17" },
                    new EventSecurityItem { event_id = security, perm_pos = 12, permission_type = "W" });
                backend.AddCore(new Core.UserMasterEntry { user_id = 5, login_id = "ann", password = "PW", delete_ind = "N" },
                    new Core.SecurityGroup { group_id = 10, enterprise_id = "E1", practice_id = "P1" }, new Core.UserGroupXref { user_id = 5, group_id = 10 });
                Task.Run(() => LogIn("P1")).Wait();

                var found = Task.Run(() => AuditServiceHelper.Instance.GenerateReport(new AuditFilterData { Actions = new[] { AuditAction.AccountView, AuditAction.SecurityPermissionSet }, LimitResultCount = 10 })).Result.AuditEvents;
                var details = found.Select(e => Task.Run(() => AuditServiceHelper.Instance.GetAuditRecordDetail(e.Id, e.CategoryId, e.ActionId, false)).Result).ToArray();

                Assert.Equal(new[] { account, security }, found.Select(e => e.Id));
                Assert.Equal("A-17", Assert.IsType<AuditAccountDetail>(details[0]).AccountId);
                Assert.Equal(12, Assert.IsType<AuditSecurityDetail>(details[1]).PermPos);
            }
        }

        [Fact]
        public async Task GetAuditRecordDetailFromCAS_ReadsTheSnakeCaseDetailThroughTheCategorysResolver()
        {
            Init();
            var auditEvent = new AuditEvent
            {
                CategoryId = AuditCategory.ApplicationAccess,
                AuditEventDetails = "{\"attempt_number\":3,\"successful\":true,\"invalid_password\":\"pw\",\"invalid_login_id\":\"jdoe\"}"
            };

            var detail = Assert.IsType<ApplicationAccessDetail>(await AuditServiceHelper.Instance.GetAuditRecordDetailFromCAS(auditEvent, false));

            Assert.Equal(new object[] { 3, true, "pw", "jdoe" }, new object[] { detail.AttemptNumber, detail.SuccessfulIndicator, detail.InvalidPasswordId, detail.InvalidLoginId });
        }

        [Fact]
        public void Login_MakesTheChosenEnterpriseAndPracticeTheContextOfThePersonLookup()
        {
            using (var backend = new Backend())
            {
                Guid first = Guid.NewGuid(), second = Guid.NewGuid();
                backend.AddCore(new Core.UserMasterEntry { user_id = 5, login_id = "ann", password = "PW", delete_ind = "N" },
                    new Core.SecurityGroup { group_id = 10, enterprise_id = "E1", practice_id = "P1" },
                    new Core.SecurityGroup { group_id = 11, enterprise_id = "E1", practice_id = "P2" },
                    new Core.UserGroupXref { user_id = 5, group_id = 10 }, new Core.UserGroupXref { user_id = 5, group_id = 11 },
                    Backend.Person(first, "Anna", "Parker"), Backend.Person(second, "Bert", "Palmer"),
                    new Core.Patient { person_id = first, enterprise_id = "E1", practice_id = "P1", med_rec_nbr = "1" },
                    new Core.Patient { person_id = second, enterprise_id = "E1", practice_id = "P2", med_rec_nbr = "2" });

                Assert.Equal(new[] { first }, Task.Run(() => LogInAndLookUp("P1")).Result);
                Assert.Equal(new[] { second }, Task.Run(() => LogInAndLookUp("P2")).Result);
            }
        }

        /// <summary>
        /// As the login window and the person lookup call the helper.
        /// </summary>
        private static async Task<IEnumerable<Guid>> LogInAndLookUp(string practiceId)
        {
            await LogIn(practiceId);
            return (await AuditServiceHelper.Instance.GetPersons(new FilterCriteria { LastName = "P" })).Select(p => p.PersonId);
        }

        private static async Task LogIn(string practiceId)
        {
            var helper = AuditServiceHelper.Instance;
            helper.SetApiEncryptedPassword("ann", "PW");
            AuditServiceHelper.userId = (await helper.AuthenticateUser(false)).Id;
            Assert.True(await helper.SetEnterpriseAndPractice("E1", practiceId));
        }

        [Fact]
        public async Task GetAuditRecordDetailFromCAS_ReadsAccountAndSecurityRows_AndTheDetailIsHeadedByTheTamperFlag()
        {
            Init();
            var account = Assert.IsType<AccountDetail>(await AuditServiceHelper.Instance.GetAuditRecordDetailFromCAS(new AuditEvent { CategoryId = AuditCategory.Account, AuditEventDetails = "{\"account_id\":\"A-17\"}" }, false));
            var security = Assert.IsType<SecurityDetailMap>(await AuditServiceHelper.Instance.GetAuditRecordDetailFromCAS(new AuditEvent { CategoryId = AuditCategory.Security, AuditEventDetails = "{\"permission_position\":12,\"permission_type\":\"W\"}" }, false));
            Assert.Equal(new object[] { "A-17", 12, "W" }, new object[] { account.AccountId, security.PermPos, security.PermissionType });

            using (var control = new GalraNo.AuditReportTool.Controls.AuditDetailControl())
            {
                control.DisplayAudit(account, null, true);
                var nodes = Field<GalraNo.AuditReportTool.Controls.TreeListViewExtended>(control, "_auditDisplayControl").Nodes;
                Assert.Equal("Is Record Tampered", nodes.First()[0]);
            }
        }
    }
}
