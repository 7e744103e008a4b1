/*
 * Exposes the SystemPreference entity set as a composable query.
 */
using GalraNo.AuditReportTool.DataAccess.Model;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface ICommonRepository : IDisposable
    {
        IQueryable<SystemPreference> GetSystemPreferences();
    }
}
