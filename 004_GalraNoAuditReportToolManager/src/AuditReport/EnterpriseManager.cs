using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Model.Core;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Manager.AuditReport
{
    public class EnterpriseManager : IEnterpriseManager, IDisposable
    {
        #region Values

        private IEnterpriseEngine m_EnterpriseEngine;

        #endregion
        #region constructor

        public EnterpriseManager(IEnterpriseEngine enterpriseEngine)
        {
            m_EnterpriseEngine = enterpriseEngine;
        }

        #endregion
        /// <summary>
        /// Gets every enterprise that is not deleted
        /// </summary>
        /// <returns>List of enterprises</returns>
        public async Task<List<Enterprise>> GetAllEnterprises()
        {
            return await m_EnterpriseEngine.GetAllEnterprises();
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
            if (m_EnterpriseEngine != null)
            {
                m_EnterpriseEngine.Dispose();
                m_EnterpriseEngine = null;
            }
        }
        #endregion
    }
}
