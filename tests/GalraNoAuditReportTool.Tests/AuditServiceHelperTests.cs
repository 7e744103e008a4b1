using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Common;
using AuditEvent = GalraNo.AuditReportTool.Model.AuditReport.AuditEvent;
using AuditReportResult = GalraNo.AuditReportTool.Common.AuditReportResult;
using GalraNo.AuditReportTool.Service;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Reporting;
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
