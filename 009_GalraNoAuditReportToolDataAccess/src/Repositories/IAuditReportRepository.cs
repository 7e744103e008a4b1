/*
 * Contract for audit report data: one IQueryable per kind of audit event, from event master
 * entries and data trail items to encounters, templates and the other event types. Callers can add
 * filters and paging that run when the query is enumerated. The two Check members take no input
 * and return nothing, so callers see their effect only through side effects or exceptions.
 */
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.AuditReport;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IAuditReportRepository : IDisposable
    {
        IQueryable<EventAuditMasterEntry> GetEventAudits();
        IQueryable<EventApplicationAccess> GetEventApplicationAccessInstances();
        IQueryable<EventSecurityItem> GetEventSecurityTrail();
        IQueryable<EventAccount> GetEventAccounts();
        IQueryable<EventChartSummary> GetEventChartSummaries();
        IQueryable<AuditDataTrailItem> GetEventDataTrail();
        IQueryable<EventEncounter> GetEventEncounters();
        IQueryable<EventIcs> GetEventIcsSet();
        IQueryable<EventInterfaceHoldingTank> GetEventInterfaceHoldingTanks();
        IQueryable<EventInteroperability> GetEventInteroperabilitySet();
        IQueryable<EventPaq> GetEventPaqSet();
        IQueryable<EventPatientEducation> GetEventPatientEducationSet();
        IQueryable<EventRosetta> GetEventRosettas();
        IQueryable<EventTemplate> GetEventTemplates();
        void CheckEventAuditsPerformance();
        void CheckDataTrailPerformance();
    }
}
