using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.Tests;
using Xunit;

namespace GalraNo.Proxy.Audit.Reporting.Tests
{
    public class AuditReportingProxyTests
    {
        [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
        private class Service : Contract.Audit.Reporting.IAuditReportingManager
        {
            public string Call;

            public AuditReportResult GenerateReport(IEnumerable<string> enterpriseNames, IEnumerable<string> practiceNames, IEnumerable<int> userIds, IEnumerable<Guid> personIds, IEnumerable<Guid> locationIds, IEnumerable<AuditAction> actions, DateTime startDate, DateTime endDate, int restrictReportBy)
            {
                Call = string.Join(",", enterpriseNames.Concat(practiceNames).Concat(userIds.Select(x => x.ToString())).Concat(actions.Select(x => x.ToString())))
                    + " " + startDate.ToString("yyyy-MM-dd") + ".." + endDate.ToString("yyyy-MM-dd") + " " + restrictReportBy;
                return new AuditReportResult();
            }

            public AccountDetail GetAccountDetail(Guid eventId) => new AccountDetail { AccountId = "A-" + eventId.ToString().Substring(0, 4) };
            public IEnumerable<string> GetExternalSystems() => new[] { "Lab", "Rx" };
            public SystemDetail GetSystemDetail(Guid eventId) => null;
            public ApplicationAccessDetail GetApplicationAccessDetail(Guid eventId) => null;
            public SecurityDetail GetSecurityDetail(Guid eventId) => null;
            public ChartSummaryDetail GetChartSummaryDetail(Guid eventId) => null;
            public ChartDetail GetChartDetail(Guid eventId) => null;
            public EncounterDetail GetEncounterDetail(Guid eventId) => null;
            public PersonDetail GetPersonDetail(Guid eventId) => null;
            public IcsDetail GetICSDetail(Guid eventId) => null;
            public AllergyDetail GetAllergyDetail(Guid eventId) => null;
            public ProcedureDetail GetProcedureDetail(Guid eventId) => null;
            public DiagnosisDetail GetDiagnosisDetail(Guid eventId) => null;
            public MedicationDetail GetMedicationDetail(Guid eventId) => null;
            public TemplateDetail GetTemplateDetail(Guid eventId) => null;
            public PatientDocumentDetail GetPatientDocumentDetail(Guid eventId) => null;
            public PatientImageDetail GetPatientImageDetail(Guid eventId) => null;
            public PatientGraphDetail GetPatientGraphDetail(Guid eventId) => null;
            public InterfaceHoldingTankDetail GetInterfaceHoldingTankDetail(Guid eventId) => null;
            public PaqDetail GetPaqDetail(Guid eventId) => null;
            public PatientEducationDetail GetPatientEducationDetail(Guid eventId) => null;
            public OrderDetail GetOrderDetail(Guid eventId) => null;
            public ReferralDetail GetReferralDetail(Guid eventId) => null;
            public RosettaDetail GetRosettaDetail(Guid eventId) => null;
            public InteroperabilityDetail GetInteroperabilityDetail(Guid eventId) => null;
            public ProblemDetail GetProblemDetail(Guid eventId) => null;
            public PracticePrefsDetail GetPracticePrefsDetail(Guid eventId) => null;
            public EnterprisePrefsDetail GetEnterprisePrefsDetail(Guid eventId) => null;
            public OrderSettingsDetail GetOrderSettingsDetail(Guid eventId) => null;
            public OnlinePracticeSettingsDetail GetOnlinePracticeSettingsDetail(Guid eventId) => null;
        }

        [Fact]
        public void ReportsAndDetailsComeFromTheService()
        {
            var service = new Service();
            using (LocalService.Open<Contract.Audit.Reporting.IAuditReportingManager>(service, out var address))
            {
                var proxy = new AuditReportingProxy(address, TimeSpan.FromSeconds(30));
                var start = new DateTime(2024, 1, 1);
                var end = new DateTime(2024, 1, 31);

                Assert.NotNull(proxy.GenerateReport(new[] { "E1" }, new[] { "P1" }, new[] { 5 }, new Guid[0], new Guid[0], new[] { AuditAction.ViewAuditReport }, start, end, 1));
                Assert.Equal("E1,P1,5,ViewAuditReport 2024-01-01..2024-01-31 1", service.Call);

                var pending = proxy.BeginGenerateReport(new[] { "E2" }, new string[0], new int[0], new Guid[0], new Guid[0], new[] { AuditAction.PrintAuditReport }, start, end, 2, null, null);
                Assert.NotNull(proxy.EndGenerateReport(pending));
                Assert.Equal("E2,PrintAuditReport 2024-01-01..2024-01-31 2", service.Call);

                Assert.Equal("A-1234", proxy.GetAccountDetail(new Guid("12345678-0000-0000-0000-000000000000")).AccountId);
                Assert.Equal(new[] { "Lab", "Rx" }, proxy.GetExternalSystems());
            }
        }
    }
}
