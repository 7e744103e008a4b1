using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Model.AuditReport;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Manager.AuditReport
{
    public class UserGroupManager : IUserGroupManager, IDisposable
    {
        #region Values

        private IUserGroupEngine m_UserGroupEngine;

        #endregion
        #region constructor

        public UserGroupManager(IUserGroupEngine userGroupEngine)
        {
            m_UserGroupEngine = userGroupEngine;
        }

        #endregion
        /// <summary>
        /// Gets the user groups
        /// </summary>
        /// <returns>List of user groups, ordered by name</returns>
        public async Task<List<UserGroup>> GetUserGroups()
        {
            return await m_UserGroupEngine.GetUserGroups();
        }

        #region Dispose

        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        [ExcludeFromCodeCoverage]
        private void Dispose(bool disposing)
        {
            if (!disposing)
            {
                return;
            }
            if (m_UserGroupEngine != null)
            {
                m_UserGroupEngine.Dispose();
                m_UserGroupEngine = null;
            }
        }
        #endregion
    }
}
