/*
 * Contract for location data with three queries: location master rows, user-to-location rows and
 * practice-to-location rows. Each query yields a DTO the caller can filter further.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface ILocationRepository : IDisposable
    {
        IQueryable<LocationMasterDto> GetLocations();
        IQueryable<UserLocationDto> GetUserLocations();
        IQueryable<PracticeLocationDto> GetPracticeLocations();
    }
}
