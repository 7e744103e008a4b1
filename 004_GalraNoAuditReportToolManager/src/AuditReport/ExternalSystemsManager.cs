using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using System;
using System.Diagnostics.CodeAnalysis;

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
