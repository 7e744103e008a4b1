/*
 * Finds one time zone record for a UTC offset on a background task, using an injected repository
 * that the engine disposes along with itself, so lookups must come before Dispose.
 */
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Extensions;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.TimeZones;
using System;
using System.Linq;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    public class TimeZoneEngine : ITimeZoneEngine, IDisposable
    {
        private ITimeZoneRepository m_TimeZoneRepository = null;
        public Task<TimeZoneDetail> GetTimeZones(double utcOffset)
        {
            return Task.Factory.StartNew(() =>
            {
                // Offset filtering comes before AsEnumerable, while ordering and grouping run in
                // memory. GroupBy keeps name order, so LastOrDefault returns the zone whose name
                // sorts last, or null if none match: names A and B at offset 5.5 yield B.
                return m_TimeZoneRepository.GetZones()
                                            .IsNotExpired()
                                            .Where(x => x.UtcOffset == utcOffset)
                                            .AsEnumerable()
                                            .OrderBy(z => z.ZoneName)
                                            .ThenBy(z => z.UtcOffset)
                                            .GroupBy(z => z.ZoneName)
                                            .Select(g =>
                                            {
                                                // Within one name, the record with the smallest
                                                // UntillYear wins.
                                                return g.OrderBy(z => z.UntillYear).FirstOrDefault();
                                            }).LastOrDefault();
            });
        }
        public TimeZoneEngine(ITimeZoneRepository timeZoneRepository)
        {
            m_TimeZoneRepository = timeZoneRepository;
        }
        public void Dispose()
        {
            Dispose(true); GC.SuppressFinalize(this);
        }
        protected virtual void Dispose(bool disposing)
        {
            if (!disposing) { return; }
            if (m_TimeZoneRepository != null)
            {
                m_TimeZoneRepository.Dispose();
                // Clearing the field makes a repeated Dispose skip the repository.
                m_TimeZoneRepository = null;
            }
        }
    }
}
