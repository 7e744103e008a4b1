using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.Audit.Cas.Authentication.Models;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Requests;
using GalraNo.AuditReportTool.Model.Results;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface ICasAuditReportsManager : IDisposable
    {
        Task<string> GetQueryId(SearchAuditEvents filterCriteria, AuthResponse casAuthTokens, string invokeUrl);
        Task<AuditReportResult> GetAuditEventsByQueryId(string queryId, SearchAuditEvents filterCriteria, AuthResponse casAuthTokens, string invokeUrl, int pillingTime, ApiUser loggedInUser);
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
