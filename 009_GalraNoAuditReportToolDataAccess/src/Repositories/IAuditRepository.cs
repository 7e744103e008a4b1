/*
 * Exposes the AuditQueue entity set as a composable query.
 */
using GalraNo.AuditReportTool.DataAccess.Model;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IAuditRepository : IDisposable
    {
        IQueryable<AuditQueue> GetAuditQueues();
    }
}
