/*
 * Exposes TimeZoneDetail rows, keyed by zone, offset and UntillYear, as a composable query.
 */
using GalraNo.AuditReportTool.Model.TimeZones;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface ITimeZoneRepository : IDisposable
    {
        IQueryable<TimeZoneDetail> GetZones();
    }
}
