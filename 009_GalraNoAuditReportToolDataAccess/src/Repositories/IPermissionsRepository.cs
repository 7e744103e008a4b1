/*
 * Contract for permission data: PermissionDto rows and the SecurityItem entities, whose key
 * includes delete_ind.
 */
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Login;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
   public interface IPermissionsRepository : IDisposable
    {
        IQueryable<PermissionDto> GetPermissions();
        IQueryable<SecurityItem> GetSecurityItems();
    }
}
