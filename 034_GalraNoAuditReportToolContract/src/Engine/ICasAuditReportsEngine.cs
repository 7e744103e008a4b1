using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.Audit.Cas.Authentication.Models;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Requests;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.AuditReportTool.Contract.Engine
{
    public interface ICasAuditReportsEngine : IDisposable
    {
        Task<string> GetQueryId(SearchAuditEvents filterCriteria, AuthResponse casAuthTokens, string invokeUrl);
        Task<List<AuditEvent>> GetAuditEventsByQueryId(string queryId, AuthResponse casAuthTokens, string invokeUrl, int pollingTime);
        List<CasAuditEvent> GetAuditRecords(string queryId, AuthResponse casAuthTokens, string invokeUrl, int pollingTime);
        Task<AwsSecretsModel> GetCasAuthenticationSetting();
        Task<int> GetCasReleaseMode();
        Task<Dictionary<string, string>> ConfigurationOptions(string appName, string instanceName);
        Task<AuditAllergyDetail> GetAllergyDetail(Guid uniqueId, string practiceId);
        Task<AuditDiagnosisDetail> GetDiagnosisDetail(Guid uniqueId);
        Task<AuditProcedureDetail> GetProcedureDetail(Guid uniqueId);
        Task<AuditOrderDetail> GetOrderDetail(Guid uniqueId);
        Task<AuditMedicationDetail> GetMedicationDetail(Guid uniqueId, AuditAction actionId);
        Task<AuditPaqDetail> GetPaqDetail(Guid eventId, EventPaqDetails eventPaqDetail);
    }
}
