using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Model.AuditReport;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Manager.AuditReport
{
    public class ExternalSystemsManager : IExternalSystemsManager, IDisposable
    {
        #region Values

        private IExternalSystemsEngine m_ExternalSystemsEngine;

        #endregion
        #region constructor

        public ExternalSystemsManager(IExternalSystemsEngine externalSystemsEngine)
        {
            m_ExternalSystemsEngine = externalSystemsEngine;
        }

        #endregion
        /// <summary>
        /// Gets the external systems
        /// </summary>
        /// <param name="productName">The product name</param>
        /// <returns>List of external systems, ordered by name</returns>
        public async Task<List<ExternalSystem>> GetExternalSystems(string productName)
        {
            return await m_ExternalSystemsEngine.GetExternalSystems(productName);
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
            if (m_ExternalSystemsEngine != null)
            {
                m_ExternalSystemsEngine.Dispose();
                m_ExternalSystemsEngine = null;
            }
        }
        #endregion
    }
}
