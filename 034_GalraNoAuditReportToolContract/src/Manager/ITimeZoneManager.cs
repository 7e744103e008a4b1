using System;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.TimeZones;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface ITimeZoneManager : IDisposable
    {
        Task<TimeZoneDetail> GetTimeZones(double utcOffset);
    }
}
