using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.Core;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface IEnterpriseManager : IDisposable
    {
        Task<List<Enterprise>> GetAllEnterprises();
    }
}
