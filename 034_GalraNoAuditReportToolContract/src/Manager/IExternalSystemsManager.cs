using System;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface IExternalSystemsManager : IDisposable
    {
    }
}
