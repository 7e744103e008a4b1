using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.AuditReport;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface IUserGroupManager : IDisposable
    {
        Task<List<UserGroup>> GetUserGroups();
    }
}
