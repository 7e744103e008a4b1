using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using System;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.AuditReportTool.Manager.AuditReport
{
    public class TimeZoneManager : ITimeZoneManager, IDisposable
    {
        #region Values

        private ITimeZoneEngine m_TimeZoneEngine;

        #endregion
        #region constructor

        public TimeZoneManager(ITimeZoneEngine timeZoneEngine)
        {
            m_TimeZoneEngine = timeZoneEngine;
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
            if (m_TimeZoneEngine != null)
            {
                m_TimeZoneEngine.Dispose();
                m_TimeZoneEngine = null;
            }
        }
        #endregion
    }
}
