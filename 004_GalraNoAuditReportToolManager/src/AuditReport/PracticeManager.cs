using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Model.Dto;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Manager.AuditReport
{
    public class PracticeManager : IPracticeManager, IDisposable
    {
        #region Values

        private IPracticeEngine m_PracticeEngine;

        #endregion
        #region constructor

        public PracticeManager(IPracticeEngine practiceEngine)
        {
            m_PracticeEngine = practiceEngine;
        }

        #endregion
        /// <summary>
        /// Gets the practices of a user in the given enterprises
        /// </summary>
        /// <param name="enterpriseIds">The enterprise identifiers</param>
        /// <param name="practiceNameFilter">Part of the practice name, or empty for all</param>
        /// <param name="userId">The user identifier</param>
        /// <returns>List of practices</returns>
        public async Task<List<PracticeDto>> GetUserPractices(List<string> enterpriseIds, string practiceNameFilter, int userId)
        {
            return await m_PracticeEngine.GetUserPractices(enterpriseIds, practiceNameFilter, userId);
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
            if (m_PracticeEngine != null)
            {
                m_PracticeEngine.Dispose();
                m_PracticeEngine = null;
            }
        }
        #endregion
    }
}
