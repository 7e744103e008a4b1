using System;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.TimeZones;

namespace GalraNo.AuditReportTool.Contract.Engine
{
    public interface ITimeZoneEngine : IDisposable
    {
        Task<TimeZoneDetail> GetTimeZones(double utcOffset);
    }
}
