using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.AuditReport;

namespace GalraNo.AuditReportTool.Contract.Engine
{
    public interface IUserGroupEngine : IDisposable
    {
        Task<List<UserGroup>> GetUserGroups();
    }
}
