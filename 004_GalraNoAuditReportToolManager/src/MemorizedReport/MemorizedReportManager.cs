using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics.CodeAnalysis;
using Microsoft.Practices.Unity;
using GalraNo.AuditReportTool.Contract.MemorizedReport;
using GalraNo.AuditReportTool.Model.MemorizedReport;

namespace GalraNo.AuditReportTool.Manager.MemorizedReport
{
    /// <summary>
    /// Class which implements memorize report manager.
    /// </summary>
    public class MemorizedReportManager : IMemorizedReportManager, IDisposable
    {
        #region Dependencies        

        /// <summary>
        /// Filled by Unity through the mReportEngine property below, not through a constructor, so
        /// it stays null until the container resolves this instance.
        /// </summary>
        private IMemorizedReportEngine _mReportEngine;

        /// <summary>
        /// Gets or sets the report engine.
        /// </summary>
        /// <value>The report engine.</value>
        [Dependency]
        public IMemorizedReportEngine mReportEngine
        {
            get
            {
                return _mReportEngine;
            }
            set
            {
                _mReportEngine = value;
            }
        }

        #endregion        

        #region [ Dispose ]        

        /// <summary>
        /// Dispose Remaining resources.
        /// </summary>        
        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            // Releases the engine, then tells the GC no finalizer work is left for this instance.
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Release all resources used by an instance of the <see cref="MemorizedReportManager"/> class.
        /// </summary>
        /// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged resources.</param>
        [ExcludeFromCodeCoverage]
        protected virtual void Dispose(bool disposing)
        {
            // The field is cleared after disposal, so a second Dispose call skips the engine and
            // does nothing.
            if (disposing && _mReportEngine != null)
            {
                _mReportEngine.Dispose();
                _mReportEngine = null;
            }
        }

        #endregion

        #region IReportManager Members

        /// <summary>
        /// Get list of all memorized reports
        /// </summary>
        /// <returns>List of memorized report</returns>
        public ObservableCollection<MemorizedReportDTO> GetAllReports(string practiceId)
        {
            // Each member below passes its arguments to the engine unchanged; filtering by
            // practice, user or report id is left to the engine.
            return _mReportEngine.GetAllReports(practiceId);
        }

        /// <summary>
        /// Get all memorized report based upon user id
        /// </summary>
        /// <param name="userId">User Id</param>
        /// <returns>Obervable List of MemorizedReport.</returns>
        public ObservableCollection<MemorizedReportDTO> GetReportByUserId(int userId, string practiceId)
        {
            return _mReportEngine.GetReportByUserId(userId,practiceId);
        }

        /// <summary>
        /// Get memorized Report by its Id
        /// </summary>
        /// <param name="reportId">Report Id</param>
        /// <returns>List of Memorized Report</returns>
        public MemorizedReportDTO GetReportByReportId(Guid reportId)
        {
            return _mReportEngine.GetReportByReportId(reportId);
        }

        /// <summary>
        /// Save a memorized report to the database
        /// </summary>
        /// <param name="report">memorized report</param>
        public string SaveMemorizedReport(MemorizedReportDTO report)
        {
            // The returned string comes straight from the engine and is not interpreted here.
            return _mReportEngine.SaveMemorizedReport(report);
        }

        /// <summary>
        /// Gets the type of all report.
        /// </summary>
        /// <returns>Collection of report type dto</returns>
        public ObservableCollection<ReportTypeDTO> GetAllReportType(string practiceId)
        {
            return _mReportEngine.GetAllReportType(practiceId);
        }

        /// <summary>
        /// Delete a value in database
        /// </summary>
        /// <param name="report">memorized report entity</param>
        /// <returns>Bool – True if success else False</returns>
        public bool DeleteMemoirzedReport(MemorizedReportDTO report)
        {
            return _mReportEngine.DeleteMemoirzedReport(report);
        }

        /// <summary>
        /// Update a value in database
        /// </summary>
        /// <param name="report">memorized report entity</param>
        /// <returns>Bool – True if success else False</returns>
        public bool UpdateMemorizedReport(MemorizedReportDTO report)
        {
            return _mReportEngine.UpdateMemorizedReport(report);
        }

        /// <summary>
        /// Update a value in database
        /// </summary>
        /// <param name="userId">User Id</param>
        /// <param name="reportId">report Id</param>
        /// <returns>Bool – True if success else False</returns>
        public bool UpdateLastRunByMemorizedReport(int userId, Guid reportId)
        {
            // Records the last run of a saved report for the given user; the bool result comes
            // from the engine.
            return _mReportEngine.UpdateLastRunByMemorizedReport(userId, reportId);
        }

        #endregion
    }
}
