/*
 * Filters time zone detail rows by validity year and by trimmed zone name.
 */
using GalraNo.AuditReportTool.Model.TimeZones;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class TimeZoneExtensions
    {
        public static IQueryable<TimeZoneDetail> IsNotExpired(this IQueryable<TimeZoneDetail> query)
        {
            // A zone whose last year equals the current local year still counts as not expired.
            return query.Where(a => a.UntillYear >= DateTime.Now.Year); 
        }

        public static IQueryable<TimeZoneDetail> WithZoneName(this IQueryable<TimeZoneDetail> query, string zoneName)
        {
            zoneName = zoneName?.Trim();
            return query.Where(a => a.ZoneName.Trim() == zoneName);
        }
    }
}
