/*
 * Gives the UI one shared access point to the memorized-report manager resolved from the Unity
 * container. Each public method forwards to that manager. Any failure is rewrapped in a new
 * Exception that keeps the original message and inner exception. Loading a user's reports also
 * shows a status form while the call runs on the thread pool. A static cancellation source can be
 * cancelled and replaced by a click handler.
 */
using Microsoft.Practices.Unity;
using GalraNo.AuditReportTool.Contract.MemorizedReport;
using GalraNo.AuditReportTool.Controls;
using GalraNo.AuditReportTool.Model.MemorizedReport;
using GalraNo.Core.Logging;
using System;
using System.Collections.ObjectModel;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Threading;

namespace GalraNo.AuditReportTool.Service
{
    public class ManagerHelper : IDisposable
    {
        private IMemorizedReportManager _mReportManager;
        private static ManagerHelper _currentInstance = null;
        /// <summary>
        /// Created on first access. The private constructor resolves the manager, so
        /// BootStrapper.BootStrapper.Container must be configured by then.
        /// </summary>
        public static ManagerHelper Instance
        {
            get
            {
                if (_currentInstance == null)
                {
                    _currentInstance = new ManagerHelper();
                }

                return _currentInstance;
            }
        }
        /// <summary>
        /// Clears the shared instance so the next access resolves the manager again.
        /// </summary>
        public static void DisposeInstance()
        {
            if (_currentInstance != null)
            {
                _currentInstance.Dispose();
                _currentInstance = null;
            }

        }
        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        [ExcludeFromCodeCoverage]
        protected virtual void Dispose(bool disposing)
        {
            
        }
        /// <summary>
        /// Static, so it is shared by all instances and survives DisposeInstance.
        /// </summary>
        private static CancellationTokenSource cts = new CancellationTokenSource();
        private ManagerHelper()
        {
            if (_mReportManager == null)
            {
                _mReportManager = BootStrapper.BootStrapper.Container.Resolve<IMemorizedReportManager>();
            }
           
        }
        /// <summary>
        /// Cancels the current source, then installs a new one so later work starts with an
        /// uncancelled token. A failure is logged and rethrown with a message taken from the
        /// resources.
        /// </summary>
        private void OnLoadCancelClicked(object sender, EventArgs e)
        {
            try
            {
                cts.Cancel();
                cts = new CancellationTokenSource();
            }
            catch (Exception ex)
            {
                Logger.Info("Cancel Loading Failed " + ex.Message);
                throw new Exception(String.Format(CultureInfo.CurrentCulture, Properties.Resources.ExceptionFailedToCancelRequest, ex));
            }
        }

        //GetAllMemorizedReportByUserId
        public ObservableCollection<MemorizedReportDTO> GetReportByUserid(int userId, string practiceId)
        {
            ObservableCollection<MemorizedReportDTO> reportList = new ObservableCollection<MemorizedReportDTO>();
            // The cancel button is hidden, so the load cannot be cancelled from this form.
            StatusForm lsForm = new StatusForm("Loading Reports...", false);
            lsForm.CancelButton.Visible = false;
            try
            {
                if (!lsForm.Visible)
                {                  
                    lsForm.Show();
                }
               
                // Runs the manager call on the thread pool and blocks this thread on Result until
                // it ends. A failure arrives as an AggregateException, which the catch wraps once
                // more.
                reportList = System.Threading.Tasks.Task.Run(() => _mReportManager.GetReportByUserId(userId, practiceId)).Result;
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
            finally
            {
                // Disposed on success and failure alike, which closes the status form.
                lsForm.Dispose();
                lsForm = null;
            }
            return reportList;
        }

        //SaveMemorizedReport
        public string SaveMemorizedReport(MemorizedReportDTO report)
        {
            try
            {
                // Passes the manager's returned string through unchanged.
                return _mReportManager.SaveMemorizedReport(report);
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
        }

        //GetAllReports
        public ObservableCollection<MemorizedReportDTO> GetAllReports(string practiceId)
        {
            try
            {
                // Returns the manager's collection as is; no status form is shown for this load.
                return _mReportManager.GetAllReports(practiceId);
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
        }

        //GetAllReportType
        public ObservableCollection<ReportTypeDTO> GetAllReportType(string practiceId)
        {
            try
            {
                return _mReportManager.GetAllReportType(practiceId);
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
        }

        //DeleteMemoirzedReport
        public bool DeleteMemoirzedReport(MemorizedReportDTO report)
        {
            try
            {
                return _mReportManager.DeleteMemoirzedReport(report);
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
        }

        //UpdateMemoirzedReport
        public bool UpdateMemoirzedReport(MemorizedReportDTO report)
        {
            try
            {
                return _mReportManager.UpdateMemorizedReport(report);
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
        }

        //UpdateLastRunByMemorizedReport
        public bool UpdateLastRunByMemorizedReport(int userId, Guid reportId)
        {
            // Forwards both IDs to the manager's last-run update and returns its result.
            try
            {
                return _mReportManager.UpdateLastRunByMemorizedReport(userId, reportId);
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
        }
    }

}
