/*
 * Exposes SecurityGroup entities as a composable query of user groups.
 */
using GalraNo.AuditReportTool.DataAccess.Model;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
   public interface IUserGroupRepository : IDisposable
    {
        IQueryable<SecurityGroup> GetUserGroups();
    }
}
