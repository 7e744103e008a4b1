using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using System;
using System.Diagnostics.CodeAnalysis;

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
