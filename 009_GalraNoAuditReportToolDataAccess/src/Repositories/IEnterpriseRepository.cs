/*
 * Gives enterprises as EnterpriseDto queries: one over all of them and one named for the user's
 * enterprises, which takes no user argument.
 */
using GalraNo.AuditReportTool.Model.Dto;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IEnterpriseRepository : IDisposable
    {
        IQueryable<EnterpriseDto> GetEnterprises();
        IQueryable<EnterpriseDto> GetUserEnterprises();
    }
}
