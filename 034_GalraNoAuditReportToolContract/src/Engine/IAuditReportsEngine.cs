using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Requests;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.AuditReportTool.Contract.Engine
{
    public interface IAuditReportsEngine : IDisposable
    {
        Task<List<AuditEvent>> GetAuditEvents(SearchAuditEvents filterCriteria);
        Task<AuditAccountDetail> GetAccountDetail(Guid eventId);
        Task<AuditAllergyDetail> GetAllergyDetail(Guid uniqueId, string practiceId);
        Task<AuditApplicationAccessDetail> GetApplicationAccessDetail(Guid eventId);
        Task<AuditDiagnosisDetail> GetDiagnosisDetail(Guid uniqueId);
        Task<AuditEncounterDetail> GetEncounterDetail(Guid eventId);
        Task<AuditIcsDetail> GetIcsDetail(Guid eventId);
        Task<AuditInterfaceHoldingTankDetail> GetInterfaceHoldingTankDetail(Guid eventId);
        Task<AuditInteroperabilityDetail> GetInteroperabilityDetail(Guid eventId);
        Task<AuditMedicationDetail> GetMedicationDetail(Guid uniqueId, AuditAction actionId);
        Task<AuditOrderDetail> GetOrderDetail(Guid uniqueId);
        Task<AuditPatientEducationDetail> GetPatientEducationDetail(Guid eventId);
        Task<EventPaqDetails> GetEventPaqDetail(Guid eventId);
        Task<AuditPaqDetail> GetPaqDetail(Guid eventId, EventPaqDetails eventPaqDetail);
        Task<AuditProcedureDetail> GetProcedureDetail(Guid uniqueId);
        Task<AuditRosettaDetail> GetRosettaDetail(Guid eventId);
        Task<AuditTemplateDetail> GetTemplateDetail(Guid eventId);
        Task<AuditSecurityDetail> GetSecurityDetail(Guid eventId);
        Task<List<AuditDataTrailItem>> GetDataTrail(Guid eventId);
        Task<Guid> GetUniqueIdFromChartSummary(Guid eventId);
    }
}
