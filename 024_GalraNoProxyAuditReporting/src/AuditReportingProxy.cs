/*
 * Exposes the audit reporting service as ordinary C# methods, each of which forwards its arguments
 * to the inherited Invoke helper along with an operation name string and the expected result type.
 * Each constructor first passes the service address to the base class's OpenChannel, so every
 * later call uses the channel set up there. Most methods take one event Guid and return the detail
 * object for that event. GenerateReport runs a filtered report, and BeginGenerateReport with
 * EndGenerateReport split the same report into a start call and a finish call.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Proxy;

namespace GalraNo.Proxy.Audit.Reporting
{
    /// <summary>
    /// Typed by the IAuditReportingManager in this namespace, which adds the asynchronous report
    /// pair on top of the shared reporting contract.
    /// </summary>
    public class AuditReportingProxy : IntranetProxyBase<IAuditReportingManager>
    {
        /// <summary>
        /// Passes only the address to OpenChannel, with no credentials or timeout.
        /// </summary>
        public AuditReportingProxy(string baseAddress)
        {
            base.OpenChannel(baseAddress);
        }

        /// <summary>
        /// Like the address-only constructor, but also passes the server credentials to
        /// OpenChannel.
        /// </summary>
        public AuditReportingProxy(string baseAddress, ServerCredentials credentials)
        {
            base.OpenChannel(baseAddress, credentials);
        }

        /// <summary>
        /// Passes a timeout instead of credentials. None of the three constructors passes both.
        /// </summary>
        public AuditReportingProxy(string baseAddress, TimeSpan timeOut)
        {
            base.OpenChannel(baseAddress, timeOut);
        }

        /// <summary>
        /// Every per-event getter follows this shape: the name string has the same text as the
        /// method name, and the type argument matches the return type. For example, GetICSDetail
        /// passes "GetICSDetail" and asks for IcsDetail, so a new getter should copy both parts of
        /// this pattern.
        /// </summary>
        public SystemDetail GetSystemDetail(Guid eventId)
        {
            return Invoke<SystemDetail>("GetSystemDetail", eventId);
        }

        public ApplicationAccessDetail GetApplicationAccessDetail(Guid eventId)
        {
            return Invoke<ApplicationAccessDetail>("GetApplicationAccessDetail", eventId);
        }

        public SecurityDetail GetSecurityDetail(Guid eventId)
        {
            return Invoke<SecurityDetail>("GetSecurityDetail", eventId);
        }

        public ChartSummaryDetail GetChartSummaryDetail(Guid eventId)
        {
            return Invoke<ChartSummaryDetail>("GetChartSummaryDetail", eventId);
        }

        public ChartDetail GetChartDetail(Guid eventId)
        {
            return Invoke<ChartDetail>("GetChartDetail", eventId);
        }

        public AccountDetail GetAccountDetail(Guid eventId)
        {
            return Invoke<AccountDetail>("GetAccountDetail", eventId);
        }

        public EncounterDetail GetEncounterDetail(Guid eventId)
        {
            return Invoke<EncounterDetail>("GetEncounterDetail", eventId);
        }

        public PersonDetail GetPersonDetail(Guid eventId)
        {
            return Invoke<PersonDetail>("GetPersonDetail", eventId);
        }

        public IcsDetail GetICSDetail(Guid eventId)
        {
            return Invoke<IcsDetail>("GetICSDetail", eventId);
        }

        public AllergyDetail GetAllergyDetail(Guid eventId)
        {
            return Invoke<AllergyDetail>("GetAllergyDetail", eventId);
        }

        public ProcedureDetail GetProcedureDetail(Guid eventId)
        {
            return Invoke<ProcedureDetail>("GetProcedureDetail", eventId);
        }

        public DiagnosisDetail GetDiagnosisDetail(Guid eventId)
        {
            return Invoke<DiagnosisDetail>("GetDiagnosisDetail", eventId);
        }

        public MedicationDetail GetMedicationDetail(Guid eventId)
        {
            return Invoke<MedicationDetail>("GetMedicationDetail", eventId);
        }

        public TemplateDetail GetTemplateDetail(Guid eventId)
        {
            return Invoke<TemplateDetail>("GetTemplateDetail", eventId);
        }

        public PatientDocumentDetail GetPatientDocumentDetail(Guid eventId)
        {
            return Invoke<PatientDocumentDetail>("GetPatientDocumentDetail", eventId);
        }

        public PatientImageDetail GetPatientImageDetail(Guid eventId)
        {
            return Invoke<PatientImageDetail>("GetPatientImageDetail", eventId);
        }

        public PatientGraphDetail GetPatientGraphDetail(Guid eventId)
        {
            return Invoke<PatientGraphDetail>("GetPatientGraphDetail", eventId);
        }

        public InterfaceHoldingTankDetail GetInterfaceHoldingTankDetail(Guid eventId)
        {
            return Invoke<InterfaceHoldingTankDetail>("GetInterfaceHoldingTankDetail", eventId);
        }

        public PaqDetail GetPaqDetail(Guid eventId)
        {
            return Invoke<PaqDetail>("GetPaqDetail", eventId);
        }

        public PatientEducationDetail GetPatientEducationDetail(Guid eventId)
        {
            return Invoke<PatientEducationDetail>("GetPatientEducationDetail", eventId);
        }

        /// <summary>
        /// The filters are forwarded in declaration order: enterprise and practice names, user ids,
        /// person and location Guids, audit actions, the start and end dates, and restrictReportBy.
        /// It returns the AuditReportResult directly, unlike the Begin/End pair below, which takes
        /// the same filters.
        /// </summary>
        public AuditReportResult GenerateReport(IEnumerable<string> enterpriseNames, IEnumerable<string> practiceNames, IEnumerable<int> userIds, IEnumerable<Guid> personIds, IEnumerable<Guid> locationIds, IEnumerable<AuditAction> actions, DateTime startDate, DateTime endDate, int restrictReportBy)
        {
            return Invoke<AuditReportResult>("GenerateReport", enterpriseNames, practiceNames, userIds, personIds, locationIds, actions, startDate, endDate, restrictReportBy);
        }

        /// <summary>
        /// The only operation here that takes no arguments, so only the name is passed to Invoke.
        /// </summary>
        public IEnumerable<string> GetExternalSystems()
        {
            return Invoke<IEnumerable<string>>("GetExternalSystems");
        }

        public OrderDetail GetOrderDetail(Guid eventId)
        {
            return Invoke<OrderDetail>("GetOrderDetail", eventId);
        }

        public ReferralDetail GetReferralDetail(Guid eventId)
        {
            return Invoke<ReferralDetail>("GetReferralDetail", eventId);
        }

        public RosettaDetail GetRosettaDetail(Guid eventId)
        {
            return Invoke<RosettaDetail>("GetRosettaDetail", eventId);
        }

        public InteroperabilityDetail GetInteroperabilityDetail(Guid eventId)
        {
            return Invoke<InteroperabilityDetail>("GetInteroperabilityDetail", eventId);
        }

        public ProblemDetail GetProblemDetail(Guid eventId)
        {
            return Invoke<ProblemDetail>("GetProblemDetail", eventId);
        }

        public PracticePrefsDetail GetPracticePrefsDetail(Guid eventId)
        {
            return Invoke<PracticePrefsDetail>("GetPracticePrefsDetail", eventId);
        }

        public EnterprisePrefsDetail GetEnterprisePrefsDetail(Guid eventId)
        {
            return Invoke<EnterprisePrefsDetail>("GetEnterprisePrefsDetail", eventId);
        }

        public OrderSettingsDetail GetOrderSettingsDetail(Guid eventId)
        {
            return Invoke<OrderSettingsDetail>("GetOrderSettingsDetail", eventId);
        }

        public OnlinePracticeSettingsDetail GetOnlinePracticeSettingsDetail(Guid eventId)
        {
            return Invoke<OnlinePracticeSettingsDetail>("GetOnlinePracticeSettingsDetail", eventId);
        }

        /// <summary>
        /// Forwards the callback and state object after the same filters as GenerateReport. The
        /// IAsyncResult it returns is what EndGenerateReport needs to get the report.
        /// </summary>
        public IAsyncResult BeginGenerateReport(IEnumerable<string> enterpriseNames, IEnumerable<string> practiceNames, IEnumerable<int> userIds, IEnumerable<Guid> personIds, IEnumerable<Guid> locationIds, IEnumerable<AuditAction> actions, DateTime startDate, DateTime endDate, int restrictReportBy, AsyncCallback asyncCallBack, object state)
        {
            return Invoke<IAsyncResult>("BeginGenerateReport", enterpriseNames, practiceNames, userIds, personIds, locationIds, actions, startDate, endDate, restrictReportBy, asyncCallBack, state);
        }

        /// <summary>
        /// Takes the IAsyncResult from BeginGenerateReport and returns the finished
        /// AuditReportResult.
        /// </summary>
        public AuditReportResult EndGenerateReport(IAsyncResult result)
        {
            return Invoke<AuditReportResult>("EndGenerateReport", result);
        }
    }
}
