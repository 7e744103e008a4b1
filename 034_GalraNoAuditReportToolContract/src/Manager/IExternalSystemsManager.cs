using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.AuditReport;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface IExternalSystemsManager : IDisposable
    {
        Task<List<ExternalSystem>> GetExternalSystems(string productName);
    }
}
