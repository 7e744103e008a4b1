/*
 * Contract for provider details looked up by a provider Guid. The global variant and the plain
 * variant share one signature, and both return composable ProviderDto queries.
 */
using GalraNo.AuditReportTool.Model.Dto;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IProviderRepository : IDisposable
    {
        IQueryable<ProviderDto> GetGlobalProviderDetails(Guid providerId);
        IQueryable<ProviderDto> GetProviderDetails(Guid providerId);
    }
}
