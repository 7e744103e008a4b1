/*
 * Serves memorized reports through a data-access object: it reads reports and fills each one's
 * user-access list, saves new reports, and updates, soft-deletes or stamps the last run by
 * building SQL text that the data access executes. Unity assigns the data access through a
 * property rather than a constructor, so it must be injected before any method runs. Every public
 * method catches any exception, logs its message and returns the value it started with (an empty
 * collection, a blank DTO, null or false), so a failure shows up only as that value plus an error
 * log entry. String values placed in the SQL text pass through EscapeSqlValue.
 */
using GalraNo.AuditReportTool.Contract.MemorizedReport;
using GalraNo.AuditReportTool.Model.MemorizedReport;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using System.Text;
using GalraNo.AuditReportTool.Model.Utilities;
using GalraNo.Core.Logging;
using System.Diagnostics.CodeAnalysis;
using Microsoft.Practices.Unity;

namespace GalraNo.AuditReportTool.Engine.MemorizedReport
{
    public class MemorizedReportEngine : IMemorizedReportEngine, IDisposable
    {
        /// <summary>
        /// Backing field for the injected data access; Dispose sets it to null, and every method
        /// reads it directly.
        /// </summary>
        private IMemorizedReportDataAccess _mDataAccess;
        /// <summary>
        /// Unity fills this through the setter after construction, because no constructor assigns
        /// the field.
        /// </summary>
        [Dependency]
        public IMemorizedReportDataAccess mReportDataAccess
        {
            get
            {
                return _mDataAccess;
            }
            set { _mDataAccess = value; }
        }

        public ObservableCollection<MemorizedReportDTO> GetAllReports(string practiceId)
        {
            ObservableCollection<MemorizedReportDTO> allReports = new ObservableCollection<MemorizedReportDTO>();
            try
            {
                var currentMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");
                // Called with an empty id list, and the result is used as the practice's complete
                // report list.
                allReports = _mDataAccess.GetMemorizedReport(new List<Guid>(), practiceId);
                // Makes one extra data-access call per report to fill UserAccess, so 10 reports
                // cost 11 calls; ToList is there only to reach List.ForEach.
                allReports.ToList().ForEach(x =>
                {
                    x.UserAccess = _mDataAccess.GetMemorizedReportUserAccessByReportId(x.ReportId).ToList();
                });
                Logger.Info("End of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");

            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Unable to get AllReports. Error: {0}", ex.Message));
            }
            return allReports;
        }
        public ObservableCollection<MemorizedReportDTO> GetReportByUserId(int userId, string practiceId)
        {
            ObservableCollection<MemorizedReportDTO> collectionReports = new ObservableCollection<MemorizedReportDTO>();
            List<Guid> reportIds = new List<Guid>();
            try
            {
                var currentMethod = MethodBase.GetCurrentMethod();
                // First source: reports on which the user holds an access entry.
                var usersFromPermissions = _mDataAccess.GetMemorizedReportUserAccessByUserId(userId).ToList();

                // Second source: reports the user created, filtered in memory out of the full
                // practice list.
                var createdByUserIdReport = _mDataAccess.GetMemorizedReport(new List<Guid>(), practiceId).Where(x => x.CreatedBy == userId).ToList();

                // Ids from both sources go into one list, so a report the user both created and
                // holds access to is added twice.
                usersFromPermissions.ForEach(x => {
                    reportIds.Add(x.ReportId);
                });

                createdByUserIdReport.ForEach(x => {
                    reportIds.Add(x.ReportId);
                });


                // A user with neither access entries nor created reports skips the fetch and gets
                // the empty collection. Example: access on reports A and B and creator of C gives
                // ids [A, B, C], then one fetch and one access lookup per returned report.
                if (reportIds.Count > 0)
                {
                    collectionReports = _mDataAccess.GetMemorizedReport(reportIds, practiceId);
                    collectionReports.ToList().ForEach(x =>
                    {
                        x.UserAccess = _mDataAccess.GetMemorizedReportUserAccessByReportId(x.ReportId).ToList();
                    });
                }
                Logger.Info("End of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");

            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Unable to Get Report By ReportId. Error: {0}", ex.Message));
            }
            return collectionReports;
        }
        public MemorizedReportDTO GetReportByReportId(Guid reportId)
        {
            MemorizedReportDTO collectionReports = new MemorizedReportDTO();
            try
            {
                MethodBase currentMethod = MethodBase.GetCurrentMethod();
                List<Guid> reportIds = new List<Guid>();

                // An empty Guid skips the lookup, and the blank DTO created above is returned.
                if (reportId != default(Guid))
                {
                    reportIds.Add(reportId);
                    // A null practice id is passed because the lookup is by report id alone.
                    collectionReports = _mDataAccess.GetMemorizedReport(reportIds, null).FirstOrDefault();
                    collectionReports.UserAccess = _mDataAccess.GetMemorizedReportUserAccessByReportId(reportId).ToList();
                }
                Logger.Info("End of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");

            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Unable to Get Report By ReportId. Error: {0}", ex.Message));
            }
            return collectionReports;
        }
        public ObservableCollection<ReportTypeDTO> GetAllReportType(string practiceId)
        {
            ObservableCollection<ReportTypeDTO> listReportTypes = new ObservableCollection<ReportTypeDTO>();
            try
            {
                MethodBase currentMethod = MethodBase.GetCurrentMethod();
                listReportTypes = _mDataAccess.GetAllReportType(practiceId);
                Logger.Info("End of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");
            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Unable to Get ReportTypes. Error: {0}", ex.Message));
            }
            return listReportTypes;
        }

        public string SaveMemorizedReport(MemorizedReportDTO report)
        {
            string reportId = null;
            try
            {
                var currentMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");
                // The id string comes back from the data access; it stays null if the save throws.
                reportId = _mDataAccess.SaveMemorizedReport(report);
                Logger.Info("End of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");

            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Unable to Save MemoirzedReport. Error: {0}", ex.Message));
            }
            return reportId;
        }
       
        /// <summary>
        /// Soft delete: the row is kept and flagged with delete_ind 'Y' along with who changed it
        /// and when.
        /// </summary>
        public bool DeleteMemoirzedReport(MemorizedReportDTO report)
        {
            StringBuilder sqlQuery = new StringBuilder();
            bool isDeleted = false;
            try
            {
                var currentMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");
                // DateTime.Now is written in the current culture's default text form. Only
                // ModifiedBy is escaped, and the Guid is written in its default string form.
                sqlQuery.Append(string.Format("Update mem_rpt Set delete_ind = 'Y', modify_timestamp = '{0}' , modified_by = '{1}' where mem_rpt_id = '{2}'", DateTime.Now, EscapeSqlValue(report.ModifiedBy), report.ReportId));

                Logger.SQL("Execute Script: " + sqlQuery.ToString());
                // The method's result is whatever ExecuteScript reports.
                isDeleted = _mDataAccess.ExecuteScript(sqlQuery);
                Logger.Info("End of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");


            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Unable to Delete MemoirzedReport. Error: {0}", ex.Message));
            }
            return isDeleted;
        }

        /// <summary>
        /// Runs three phases in order: the filter row, then the report row, then one statement per
        /// user-access entry. Each statement executes on its own, so an exception part way through
        /// leaves the earlier updates applied while the method returns false.
        /// </summary>
        public bool UpdateMemorizedReport(MemorizedReportDTO report)
        {
            StringBuilder sqlQuery = new StringBuilder();
            try
            {
                MethodBase currentMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");
                // The filter row's modified_by and timestamp come from the filter's own ModifiedBy
                // and ModifiedDate, not from the report's.
                ReportFiltersDTO filters = report.Filter;
                sqlQuery.Append("UPDATE mem_rpt_filter SET ");
                // The id lists are escaped as text; the dates and the result limit go in through
                // their default ToString.
                sqlQuery.Append(string.Format("enterprise_ids = '{0}', practice_ids ='{1}', user_ids ='{2}', person_ids ='{3}', encounter_ids ='{4}', action_ids ='{5}', start_date ='{6}', stop_date ='{7}', result_limit ='{8}'", EscapeSqlValue(filters.SelectedEnterpriseIds), EscapeSqlValue(filters.SelectedPracticeIds), EscapeSqlValue(filters.SelectedUserIds), EscapeSqlValue(filters.SelectedPersonIds), EscapeSqlValue(filters.SelectedEncounterIds), EscapeSqlValue(filters.SelectedActions), filters.FilterStartDate, filters.FilterStopDate, filters.ResultLimit));
                
                sqlQuery.Append(string.Format(",modified_by='{0}', modify_timestamp='{1}' WHERE mem_rpt_id = '{2}'", EscapeSqlValue(filters.ModifiedBy), filters.ModifiedDate, report.ReportId));
                
                Logger.SQL("Execute Script: " + sqlQuery.ToString());
                
                // The ExecuteScript result is ignored here; only an exception makes the method
                // return false.
                _mDataAccess.ExecuteScript(sqlQuery);
                // Clearing the builder lets the next statement be built from scratch instead of
                // being appended to the previous one.
                sqlQuery.Clear();
                sqlQuery.Append("UPDATE mem_rpt SET ");
                sqlQuery.Append(string.Format("description ='{0}', version ='{1}', modified_by='{2}', modify_timestamp='{3}', report_type_id='{4}', report_type='{5}' WHERE mem_rpt_id = '{6}'",EscapeSqlValue(report.Description),EscapeSqlValue(report.Version),EscapeSqlValue(report.ModifiedBy),report.ModifiedDate,EscapeSqlValue(report.ReportTypeId),EscapeSqlValue(report.ReportType),report.ReportId));
                Logger.SQL("Execute Script: " + sqlQuery.ToString());

                _mDataAccess.ExecuteScript(sqlQuery);
                sqlQuery.Clear();
                // The existing access rows are read after the report updates and decide, per user,
                // whether to insert or update.
                ObservableCollection<MemorizedReportUserAccessDTO> listOfUserPermission = _mDataAccess.GetMemorizedReportUserAccessByReportId(report.ReportId);

                foreach (MemorizedReportUserAccessDTO user in report.UserAccess)
                {
                    // A user is inserted when no rows exist or none match both UserId and
                    // ReportId. Example: existing rows for users 5 and 7 and incoming users 5 and
                    // 9 mean 5 is updated and 9 is inserted, while 7 is left as it is.
                    if (listOfUserPermission == null || listOfUserPermission.Count <= 0 || !listOfUserPermission.Any(x => x.UserId == user.UserId && x.ReportId == report.ReportId))
                    {
                        // New rows take both their created and modified stamps from the report's
                        // modifier and date; the caller's DTO is changed in place.
                        user.ModifiedBy = user.CreatedBy = report.ModifiedBy;
                        user.ModifiedDate= user.CreatedDate = report.ModifiedDate;
                        user.ReportId = report.ReportId;
                        _mDataAccess.SaveMemorizedUserPermission(new List<MemorizedReportUserAccessDTO> { user });
                    }
                    else
                    {
                        user.ModifiedBy = report.ModifiedBy;
                        user.ModifiedDate = report.ModifiedDate;
                        sqlQuery.Append("UPDATE mem_rpt_user_acc SET ");
                        // The three permission booleans are written as 1 or 0.
                        sqlQuery.Append(string.Format("allwd_run={0}, allwd_modify={1},allwd_save={2}, modified_by='{3}', modify_timestamp='{4}' WHERE mem_rpt_id='{5}' AND user_id = '{6}' ",user.AllowToRun?1:0, user.AllowToModified?1:0,user.AllowToSave?1:0, EscapeSqlValue(user.ModifiedBy), user.ModifiedDate,report.ReportId,EscapeSqlValue(user.UserId)));
                        Logger.SQL("Execute Script: " + sqlQuery.ToString());
                        _mDataAccess.ExecuteScript(sqlQuery);
                        // The builder is cleared after each user, so every update runs as its own
                        // statement.
                        sqlQuery.Clear();

                    }

                }



                Logger.Info("End of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");

                // True means every statement ran without an exception.
                return true;
            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Unable to Update MemoirzedReport. Error: {0}", ex.Message));
            }
            return false;
        }

        public bool UpdateLastRunByMemorizedReport(int userId, Guid reportId)
        {
            StringBuilder sqlQuery = new StringBuilder();
            try
            {
                MethodBase currentMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");
                sqlQuery.Append("UPDATE mem_rpt SET ");
                // The timestamp is taken from the local clock at call time, and the Guid is
                // written in its default string form.
                sqlQuery.Append(string.Format("last_run_by_user_id = '{0}', last_run_by_timestamp ='{1}' WHERE mem_rpt_id = '{2}'",userId,DateTime.Now,reportId.ToString()));       
                
                Logger.SQL("Execute Script: " + sqlQuery.ToString());
                
                _mDataAccess.ExecuteScript(sqlQuery);
                sqlQuery.Clear();
                Logger.Info("End of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " ");

                return true;
            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Unable to Update MemoirzedReport. Error: {0}", ex.Message));
            }
            return false;
        }

        /// <summary>
        /// Doubles each single quote so the text can sit inside a quoted SQL literal, for example
        /// it's becomes it''s. Null returns null, which string.Format renders as empty text, so the
        /// column receives ''.
        /// </summary>
        private static string EscapeSqlValue(object value)
        {
            if (value == null)
                return null;

            return value.ToString().Replace("'", "''");
        }

        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        [ExcludeFromCodeCoverage]
        private void Dispose(bool disposing)
        {
            if (disposing == false)
                return;

            // Releasing only clears the reference; after that, any method call throws inside its
            // try block and returns its initial value.
            if (_mDataAccess != null)
            {
                _mDataAccess = null;
            }
        }
    }
}
