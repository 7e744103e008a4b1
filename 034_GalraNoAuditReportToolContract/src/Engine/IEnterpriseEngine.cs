using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.Core;

namespace GalraNo.AuditReportTool.Contract.Engine
{
    public interface IEnterpriseEngine : IDisposable
    {
        Task<List<Enterprise>> GetAllEnterprises();
        Task<List<Enterprise>> GetUserEnterprises(int userId);
        List<Enterprise> GetEnterprisesByIds(List<string> ids);
    }
}
