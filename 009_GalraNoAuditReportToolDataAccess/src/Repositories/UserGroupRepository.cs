/*
 * Exposes every security group as a queryable over the injected context, which this repository
 * disposes once and then releases.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public class UserGroupRepository : IUserGroupRepository, IDisposable
    {
        private CoreDbContext m_Context;

        public UserGroupRepository(CoreDbContext context)
        {
            m_Context = context;
        }
        
        public IQueryable<SecurityGroup> GetUserGroups()
        {
            // No filter is applied here. Every security group row is reachable through the
            // returned set, so any narrowing must be composed onto it.
            return m_Context.SecurityGroups;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            if (!disposing)
            {
                return;
            }

            if (m_Context != null)
            {
                m_Context.Dispose();
                m_Context = null;
            }
        }
    }
}
