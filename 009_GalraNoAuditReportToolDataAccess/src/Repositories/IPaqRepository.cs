/*
 * Gives Paq signoff history as PaqSignoffHistoryDto rows. The PaqSignoffHistory entity is keyless,
 * so EF Core cannot track or save those rows.
 */
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Dto;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IPaqRepository : IDisposable
    {
        IQueryable<PaqSignoffHistoryDto> GetPaqSignoffHistoriesForAudit();

    }
}
