using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Model.TimeZones;
using System;
using System.Diagnostics.CodeAnalysis;
using System.Threading.Tasks;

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
        /// <summary>
        /// Gets the time zone of the given UTC offset
        /// </summary>
        /// <param name="utcOffset">The UTC offset in hours</param>
        /// <returns>The time zone detail, or null when none has that offset</returns>
        public async Task<TimeZoneDetail> GetTimeZones(double utcOffset)
        {
            return await m_TimeZoneEngine.GetTimeZones(utcOffset);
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
            if (m_TimeZoneEngine != null)
            {
                m_TimeZoneEngine.Dispose();
                m_TimeZoneEngine = null;
            }
        }
        #endregion
    }
}
