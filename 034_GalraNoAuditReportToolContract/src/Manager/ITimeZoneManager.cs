using System;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface ITimeZoneManager : IDisposable
    {
    }
}
