/*
 * Filters location queries by a set of ids on the location master and by one id on practice
 * locations.
 */
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class LocationExtensions
    {
        public static IQueryable<LocationMasterDto> WithLocationIds(this IQueryable<LocationMasterDto> query, List<Guid> locationIds)
        {
            // A null list is treated as empty, which matches no rows, so callers get nothing
            // rather than every location.
            if(locationIds == null)
            {
                locationIds = new List<Guid>();
            }

            return query.Where(a => locationIds.Contains(a.location_id));
        }

        public static IQueryable<PracticeLocationDto> WithLocationId(this IQueryable<PracticeLocationDto> query, Guid locationId)
        {
            return query.Where(a => a.location_id == locationId);
        }
    }
}
