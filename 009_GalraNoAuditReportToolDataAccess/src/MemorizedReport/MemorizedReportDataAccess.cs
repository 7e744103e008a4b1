/*
 * Reads and writes memorized report definitions, their filters, per-user access rows and report
 * types through a fresh DatabaseClient that each call opens on InstanceMgr.ProcessInstance; no
 * state is shared between calls. Reads build SQL text, fill a SmartDataTable and map each DataRow
 * into a DTO, which is added to an ObservableCollection. SaveMemorizedReport writes a report, its
 * access rows and its filter under one new id inside a TransactionScope, so the three tables hold
 * matching mem_rpt_id values. The other save methods insert filter or access rows for an id the
 * caller supplies. Every method catches its own exceptions, logs them, plays the system Hand
 * sound, passes them to ExceptionHandler with ShowGUI set, and then returns a fallback value.
 */
namespace GalraNo.AuditReportTool.DataAccess.MemorizedReport
{
    using GalraNo.AuditReportTool.Contract.MemorizedReport;
    using GalraNo.AuditReportTool.Model.MemorizedReport;
    using GalraNo.Core;
    using GalraNo.Core.ExceptionHandling;
    using GalraNo.Core.Logging;
    using GalraNo.Data;
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Data;
    using System.Data.SqlClient;
    using System.Media;
    using System.Text;
    using System.Transactions;

    /// <summary>
    /// Implements IMemorizedReportDataAccess and keeps no fields, so one instance can serve any
    /// number of calls, each with its own connection.
    /// </summary>
    public class MemorizedReportDataAccess: IMemorizedReportDataAccess
    {

        #region Public

        /// <summary>
        /// Returns access rows for one user, or every access row in the table when userId is 0,
        /// because 0 skips the WHERE clause.
        /// </summary>
        public ObservableCollection<MemorizedReportUserAccessDTO> GetMemorizedReportUserAccessByUserId(int userId)
        {
            ObservableCollection<MemorizedReportUserAccessDTO> result = new();
            StringBuilder sql = new();
            sql.Append("SELECT * from mem_rpt_user_acc");
            if (userId != 0)
            {
                // The id is placed in the SQL text as a quoted literal, for example userId 42
                // gives " WHERE user_id = '42'", and the database converts it for the comparison.
                sql.Append(" WHERE user_id = '" + userId + "'");
            }
            try
            {
                // Declared in this order, these are disposed in reverse: the data table first,
                // then the SmartDataTable, then the client.
                using var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                using var dt = new SmartDataTable(sql.ToString(), false, dbClient);
                using var execTable = dt.DataTable;
                if (execTable.Rows.Count > 0)
                {
                    foreach (DataRow dataRow in execTable.Rows)
                    {
                        // The three permission columns are unboxed with a direct bool cast, so a
                        // DBNull or non-bit value throws InvalidCastException. That lands in the
                        // catch below, and the rows already added are still returned.
                        MemorizedReportUserAccessDTO memorizedReport = new MemorizedReportUserAccessDTO
                        {
                            Id = Convert.ToInt32(dataRow["mem_rpt_user_acc_id"].ToString()),
                            UserId = Convert.ToInt32(dataRow["user_id"]),
                            ReportId = new Guid(dataRow["mem_rpt_id"].ToString()),
                            AllowToRun = (bool)dataRow["allwd_run"],
                            AllowToModified = (bool)dataRow["allwd_modify"],
                            AllowToSave = (bool)dataRow["allwd_save"],
                            CreatedBy = Convert.ToInt32(dataRow["created_by"]),
                            CreatedDate = Convert.ToDateTime(dataRow["create_timestamp"]),
                            ModifiedBy = Convert.ToInt32(dataRow["modified_by"]),
                            ModifiedDate = Convert.ToDateTime(dataRow["modify_timestamp"]),
                        };
                        result.Add(memorizedReport);
                    }
                }
            }
            catch (Exception e)
            {
                // Any failure, whether connecting, querying or mapping a row, comes here. The
                // collection is returned as filled up to that point, so it may be empty or
                // partial.
                Logger.Info(LogLevel.Diagnostic.ToString() + ": Method:GetMemorizedReportUserAccessByUserId SQL EXCEPTION: " + e);
                SystemSounds.Hand.Play();
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }

            // The collection is never null; an empty one means no rows matched or the first step
            // failed.
            return result;
        }

        /// <summary>
        /// Same mapping as GetMemorizedReportUserAccessByReportId's sibling by user, but keyed on
        /// the report id; Guid.Empty drops the WHERE clause and returns all access rows.
        /// </summary>
        public ObservableCollection<MemorizedReportUserAccessDTO> GetMemorizedReportUserAccessByReportId(Guid reportId)
        {
            ObservableCollection<MemorizedReportUserAccessDTO> result = new();
            StringBuilder sql = new();
            sql.Append("SELECT * from mem_rpt_user_acc");
            if (Guid.Empty != reportId)
            {
                // The Guid is written in its default "D" form, for example
                // '3f2504e0-4f89-11d3-9a0c-0305e82c3301', inside quotes.
                sql.Append(" WHERE mem_rpt_id = '" + reportId + "'");
            }
            try
            {
                using var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                using var dt = new SmartDataTable(sql.ToString(), false, dbClient);
                using var execTable = dt.DataTable;
                if (execTable.Rows.Count > 0)
                {
                    foreach (DataRow dataRow in execTable.Rows)
                    {
                        MemorizedReportUserAccessDTO memorizedReport = new MemorizedReportUserAccessDTO
                        {
                            Id = Convert.ToInt32(dataRow["mem_rpt_user_acc_id"].ToString()),
                            UserId = Convert.ToInt32(dataRow["user_id"]),
                            ReportId = new Guid(dataRow["mem_rpt_id"].ToString()),
                            AllowToRun = (bool)dataRow["allwd_run"],
                            AllowToModified = (bool)dataRow["allwd_modify"],
                            AllowToSave = (bool)dataRow["allwd_save"],
                            CreatedBy = Convert.ToInt32(dataRow["created_by"]),
                            CreatedDate = Convert.ToDateTime(dataRow["create_timestamp"]),
                            ModifiedBy = Convert.ToInt32(dataRow["modified_by"]),
                            ModifiedDate = Convert.ToDateTime(dataRow["modify_timestamp"]),
                        };
                        result.Add(memorizedReport);
                    }
                }
            }
            catch (Exception e)
            {
                Logger.Info(LogLevel.Diagnostic.ToString() + ": Method:GetMemorizedReportUserAccessByReportId SQL EXCEPTION: " + e);
                SystemSounds.Hand.Play();
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }

            return result;
        }

        /// <summary>
        /// Returns filter rows for any of the given report ids, or every filter row when the list
        /// is empty. The list's Count is read before the try block, so a null list throws to the
        /// caller instead of reaching the handler below.
        /// </summary>
        public ObservableCollection<ReportFiltersDTO> GetMemorizedReportFilters(List<Guid> reportId)
        {
            ObservableCollection<ReportFiltersDTO> result = new();
            StringBuilder sql = new();
            sql.Append("SELECT * from mem_rpt_filter");
            if (reportId.Count > 0)
            {
                // Joining with "','" and wrapping the result in quotes yields one quoted literal
                // per id; ids a and b give " WHERE mem_rpt_id in ('a','b')".
                string ids = string.Join("','", reportId);
                sql.Append(string.Format(" WHERE mem_rpt_id in ('{0}')", ids));
            }
            try
            {
                using var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                using var dt = new SmartDataTable(sql.ToString(), false, dbClient);
                using var execTable = dt.DataTable;
                if (execTable.Rows.Count > 0)
                {
                    foreach (DataRow dataRow in execTable.Rows)
                    {
                        // start_date, stop_date and result_limit are parsed from their text form,
                        // so a NULL in any of them becomes an empty string and the Convert call
                        // throws.
                        ReportFiltersDTO filter = new ReportFiltersDTO
                        {
                            Id = Convert.ToInt32(dataRow["mem_rpt_filter_id"].ToString()),
                            ReportId = new Guid(dataRow["mem_rpt_id"].ToString()),
                            SelectedEnterpriseIds = dataRow["enterprise_ids"].ToString(),
                            SelectedPracticeIds = dataRow["practice_ids"].ToString(),
                            SelectedUserIds = dataRow["user_ids"].ToString(),
                            SelectedPersonIds = dataRow["person_ids"].ToString(),
                            SelectedEncounterIds = dataRow["encounter_ids"].ToString(),
                            SelectedActions = dataRow["action_ids"].ToString(),
                            FilterStartDate = Convert.ToDateTime(dataRow["start_date"].ToString()),
                            FilterStopDate = Convert.ToDateTime(dataRow["stop_date"].ToString()),
                            ResultLimit = Convert.ToInt32(dataRow["result_limit"].ToString()),
                            CreatedBy = Convert.ToInt32(dataRow["created_by"]),
                            CreatedDate = Convert.ToDateTime(dataRow["create_timestamp"]),
                            ModifiedBy = Convert.ToInt32(dataRow["modified_by"]),
                            ModifiedDate = Convert.ToDateTime(dataRow["modify_timestamp"]),
                        };
                        result.Add(filter);
                    }
                }
            }
            catch (Exception e)
            {
                Logger.Info(LogLevel.Diagnostic.ToString() + ": Method:GetMemorizedReportFilters SQL EXCEPTION: " + e);
                SystemSounds.Hand.Play();
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }

            return result;
        }

        /// <summary>
        /// Returns reports joined to their filter rows, narrowed by practice, by report ids, or
        /// both. Because of the inner join, a report with no filter row is left out, and a report
        /// with two filter rows appears twice, each with a different Filter.
        /// </summary>
        public ObservableCollection<MemorizedReportDTO> GetMemorizedReport(List<Guid> reportIds,string practiceId)
        {
            ObservableCollection<MemorizedReportDTO> result = new();
            StringBuilder sql = new();
            List<SmartParam> smartParams = new();
            // The WHERE keyword is added once, and only when at least one condition follows. With
            // neither condition the query returns every joined row.
            sql.Append("SELECT * from mem_rpt R Inner Join mem_rpt_filter F On R.mem_rpt_id = F.mem_rpt_id");
            if (practiceId != null || reportIds.Count > 0)
            {
                sql.Append(" WHERE ");
            }
            if (practiceId != null)
            {
                // The practice condition always ends in "AND" on the assumption that an id clause
                // will follow; the else branch below removes it when none does.
                sql.Append(" R.practice_id in (@practice_id) AND");
                smartParams.Add(new SmartParam("@practice_id", practiceId));
            }
            // Like GetMemorizedReportFilters, a null reportIds throws before the try block because
            // Count is read here.
            if (reportIds.Count > 0)
            {
                string ids = string.Join("','", reportIds);
                sql.Append(string.Format(" R.mem_rpt_id in ('{0}')", ids));
            }
            else
            {
                // Replace removes every "AND" in the text. The base query holds no other uppercase
                // "AND", so only the dangling one goes. With practiceId "P1" and no ids, the SQL
                // ends "WHERE  R.practice_id in (@practice_id) ".
                sql.Replace("AND", "");
            }
            try
            {
                using var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                using var dt = new SmartDataTable(sql.ToString(), false, dbClient, smartParams.ToArray());
                using var execTable = dt.DataTable;
                if (execTable.Rows.Count > 0)
                {
                    foreach (DataRow dataRow in execTable.Rows)
                    {
                        // The filter is built from the same joined row as the report, so each
                        // report carries the filter row it was matched with.
                        ReportFiltersDTO filter = new ReportFiltersDTO
                        {
                            Id = Convert.ToInt32(dataRow["mem_rpt_filter_id"].ToString()),
                            ReportId = new Guid(dataRow["mem_rpt_id"].ToString()),
                            SelectedEnterpriseIds = dataRow["enterprise_ids"].ToString(),
                            SelectedPracticeIds = dataRow["practice_ids"].ToString(),
                            SelectedUserIds = dataRow["user_ids"].ToString(),
                            SelectedPersonIds = dataRow["person_ids"].ToString(),
                            SelectedEncounterIds = dataRow["encounter_ids"].ToString(),
                            SelectedActions = dataRow["action_ids"].ToString(),
                            FilterStartDate = Convert.ToDateTime(dataRow["start_date"].ToString()),
                            FilterStopDate = Convert.ToDateTime(dataRow["stop_date"].ToString()),
                            ResultLimit = Convert.ToInt32(dataRow["result_limit"].ToString()),
                            CreatedBy = Convert.ToInt32(dataRow["created_by"]),
                            CreatedDate = Convert.ToDateTime(dataRow["create_timestamp"]),
                            ModifiedBy = Convert.ToInt32(dataRow["modified_by"]),
                            ModifiedDate = Convert.ToDateTime(dataRow["modify_timestamp"]),
                        };
                        MemorizedReportDTO report = new MemorizedReportDTO
                        {
                            ReportId = new Guid(dataRow["mem_rpt_id"].ToString()),
                            PracticeId = Convert.ToString(dataRow["practice_id"]),
                            Description = Convert.ToString(dataRow["description"]),
                            Version = Convert.ToString(dataRow["version"]),
                            ReportTypeId = new Guid(dataRow["report_type_id"].ToString()),
                            ReportType = Convert.ToString(dataRow["report_type"]),                        
                        };
                        // Only the exact text "Y" marks a report deleted; "N", NULL or anything
                        // else reads as not deleted. This mirrors the 'Y'/'N' value that
                        // SaveMemorizedReport writes.
                        report.IsDeleted = Convert.ToString(dataRow["delete_ind"]) == "Y" ? true : false;
                        report.CreatedBy = Convert.ToInt32(dataRow["created_by"]);
                        report.CreatedDate = Convert.ToDateTime(dataRow["create_timestamp"]);
                        report.ModifiedBy = Convert.ToInt32(dataRow["modified_by"]);
                        report.ModifiedDate = Convert.ToDateTime(dataRow["modify_timestamp"]);
                        // A report that was never run has NULL here; it maps to 0 and
                        // DateTime.MinValue rather than to a missing value, so callers test for
                        // those.
                        report.LastRunBy = dataRow["last_run_by_user_id"].Equals(DBNull.Value) ? 0 : Convert.ToInt32(dataRow["last_run_by_user_id"]);
                        report.LastRunOn = dataRow["last_run_by_timestamp"].Equals(DBNull.Value) ? default(DateTime) : Convert.ToDateTime(dataRow["last_run_by_timestamp"]);
                        report.Filter = filter;
                        result.Add(report);
                    }
                }
            }
            catch (Exception e)
            {
                Logger.Info(LogLevel.Diagnostic.ToString() + ": Method:GetMemorizedReport SQL EXCEPTION: " + e);
                SystemSounds.Hand.Play();
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }

            return result;
        }

        /// <summary>
        /// Inserts a complete report with its access rows and filter and returns the new id as a
        /// string, or null if anything failed.
        /// </summary>
        public string SaveMemorizedReport(MemorizedReportDTO report)
        {
            try
            {
                // A fresh id is generated for every call, and any ReportId already on the DTO is
                // not used, so calling this twice with the same DTO creates two separate reports.
                string reportId = Guid.NewGuid().ToString();
                // Commit happens only after the report, every access row and the filter row have
                // been written. The client's connection opens inside the scope and so joins it; any
                // exception before Complete leaves the scope uncompleted and it rolls back.
                using var transaction = new TransactionScope();
                // Disposed before the transaction because it is declared after it. Its connection
                // is released while the scope is still open, and the scope then commits or rolls
                // back.
                using var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                List<SmartParam> smartParams = new();
                string sql = "insert into mem_rpt (mem_rpt_id,practice_id,description,version,created_by,modified_by,create_timestamp,modify_timestamp,report_type_id,report_type,delete_ind,last_run_by_user_id,last_run_by_timestamp) VALUES (@mem_rpt_id,@practice_id,@description,@version,@created_by,@modified_by,@create_timestamp,@modify_timestamp,@report_type_id,@report_type,@delete_ind,@last_run_by_user_id,@last_run_by_timestamp)";
                smartParams.Add(new SmartParam("@mem_rpt_id", reportId));
                smartParams.Add(new SmartParam("@practice_id", report.PracticeId));
                smartParams.Add(new SmartParam("@description", report.Description));
                smartParams.Add(new SmartParam("@version", report.Version));
                smartParams.Add(new SmartParam("@created_by", report.CreatedBy));
                smartParams.Add(new SmartParam("@modified_by", report.ModifiedBy));
                smartParams.Add(new SmartParam("@create_timestamp", report.CreatedDate));
                smartParams.Add(new SmartParam("@modify_timestamp", report.ModifiedDate));
                smartParams.Add(new SmartParam("@report_type_id", report.ReportTypeId));
                smartParams.Add(new SmartParam("@report_type", report.ReportType));
                // Stored as a single character, 'Y' or 'N', matching the "Y" test in
                // GetMemorizedReport.
                smartParams.Add(new SmartParam("@delete_ind", report.IsDeleted ? 'Y' : 'N'));
                smartParams.Add(new SmartParam("@last_run_by_user_id", report.LastRunBy));
                // LastRunOn is sent as is; for a report never run it is DateTime.MinValue, which
                // some SQL date types cannot hold, and the insert would then fail and roll back.
                smartParams.Add(new SmartParam("@last_run_by_timestamp", report.LastRunOn));
                dbClient.ExecuteNonQuery(sql, smartParams.ToArray());

                sql = string.Empty;
                // Each access row takes its report id from the new id and its audit fields from
                // the report, not from the DTO. The list must not be null, or the exception rolls
                // back the report insert above.
                foreach (MemorizedReportUserAccessDTO dto in report.UserAccess)
                {
                    sql = "insert into mem_rpt_user_acc (mem_rpt_id,user_id,allwd_run,allwd_modify,allwd_save,created_by,modified_by,create_timestamp,modify_timestamp) VALUES (@mem_rpt_id,@user_id,@allwd_run,@allwd_modify,@allwd_save,@created_by,@modified_by,@create_timestamp,@modify_timestamp)";
                    // The same list is reused for every statement, so it is cleared before each
                    // one to keep parameters from earlier statements out.
                    smartParams.Clear();
                    smartParams.Add(new SmartParam("@mem_rpt_id", reportId));
                    smartParams.Add(new SmartParam("@user_id", dto.UserId));
                    smartParams.Add(new SmartParam("@allwd_run", dto.AllowToRun));
                    smartParams.Add(new SmartParam("@allwd_modify", dto.AllowToModified));
                    smartParams.Add(new SmartParam("@allwd_save", dto.AllowToSave));
                    smartParams.Add(new SmartParam("@created_by", report.CreatedBy));
                    smartParams.Add(new SmartParam("@modified_by", report.ModifiedBy));
                    smartParams.Add(new SmartParam("@create_timestamp", report.CreatedDate));
                    smartParams.Add(new SmartParam("@modify_timestamp", report.ModifiedDate));
                    dbClient.ExecuteNonQuery(sql, smartParams.ToArray());
                    sql = string.Empty;
                }

                sql = "insert into mem_rpt_filter (mem_rpt_id,enterprise_ids,practice_ids,user_ids,person_ids,encounter_ids,action_ids,start_date,stop_date,result_limit,created_by,modified_by,create_timestamp,modify_timestamp) VALUES (@mem_rpt_id,@enterprise_ids,@practice_ids,@user_ids,@person_ids,@encounter_ids,@action_ids,@start_date,@stop_date,@result_limit,@created_by,@modified_by,@create_timestamp,@modify_timestamp)";
                smartParams.Clear();
                smartParams.Add(new SmartParam("@mem_rpt_id", reportId));
                // Null filter selections become empty strings so the filter columns receive text
                // rather than NULL. A null report.Filter throws here and undoes the whole save.
                smartParams.Add(new SmartParam("@enterprise_ids", report.Filter.SelectedEnterpriseIds ?? string.Empty));
                smartParams.Add(new SmartParam("@practice_ids", report.Filter.SelectedPracticeIds ?? string.Empty));
                smartParams.Add(new SmartParam("@user_ids", report.Filter.SelectedUserIds ?? string.Empty));
                smartParams.Add(new SmartParam("@person_ids", report.Filter.SelectedPersonIds ?? string.Empty));
                smartParams.Add(new SmartParam("@encounter_ids", report.Filter.SelectedEncounterIds ?? string.Empty));
                smartParams.Add(new SmartParam("@action_ids", report.Filter.SelectedActions ?? string.Empty));
                smartParams.Add(new SmartParam("@start_date", report.Filter.FilterStartDate));
                smartParams.Add(new SmartParam("@stop_date", report.Filter.FilterStopDate));
                smartParams.Add(new SmartParam("@result_limit", report.Filter.ResultLimit));
                smartParams.Add(new SmartParam("@created_by", report.CreatedBy));
                smartParams.Add(new SmartParam("@modified_by", report.ModifiedBy));
                smartParams.Add(new SmartParam("@create_timestamp", report.CreatedDate));
                smartParams.Add(new SmartParam("@modify_timestamp", report.ModifiedDate));
                dbClient.ExecuteNonQuery(sql, smartParams.ToArray());
                sql = string.Empty;
                // Complete is the last database step. Any exception thrown before it means nothing
                // from this call is kept.
                transaction.Complete();
                return reportId;
            }
            catch (Exception e)
            {
                Logger.Info(LogLevel.Diagnostic.ToString() + ": Method:SaveMemorizedReport SQL EXCEPTION: " + e);
                SystemSounds.Hand.Play();
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }

            // Reached only after the catch block, so null tells the caller no report was saved.
            return null;
        }

        /// <summary>
        /// Inserts one filter row and returns the affected-row count, normally 1, or 0 after a
        /// failure. It runs outside any transaction.
        /// </summary>
        public int SaveMemorizedFilters(ReportFiltersDTO filter)
        {
            try
            {
                using var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                // The filter row is stored under the report id it carries, so the report joins in
                // GetMemorizedReport return it with that report.
                string reportId = filter.ReportId.ToString();
                List<SmartParam> smartParams = new();
                // Only the filter columns are written; the created_by, modified_by and timestamp
                // columns are left to their database defaults or NULL. Null selections are passed
                // through unchanged, unlike in SaveMemorizedReport.
                string sql = "insert into mem_rpt_filter (mem_rpt_id,enterprise_ids,practice_ids,user_ids,person_ids,encounter_ids,action_ids,start_date,stop_date,result_limit) VALUES (@mem_rpt_id,@enterprise_ids,@practice_ids,@user_ids,@person_ids,@encounter_ids,@action_ids,@start_date,@stop_date,@result_limit)";
                smartParams.Add(new SmartParam("@mem_rpt_id", reportId));
                smartParams.Add(new SmartParam("@enterprise_ids", filter.SelectedEnterpriseIds));
                smartParams.Add(new SmartParam("@practice_ids", filter.SelectedPracticeIds));
                smartParams.Add(new SmartParam("@user_ids", filter.SelectedUserIds));
                smartParams.Add(new SmartParam("@person_ids", filter.SelectedPersonIds));
                smartParams.Add(new SmartParam("@encounter_ids", filter.SelectedEncounterIds));
                smartParams.Add(new SmartParam("@action_ids", filter.SelectedActions));
                smartParams.Add(new SmartParam("@start_date", filter.FilterStartDate));
                smartParams.Add(new SmartParam("@stop_date", filter.FilterStopDate));
                smartParams.Add(new SmartParam("@result_limit", filter.ResultLimit));                
                return dbClient.ExecuteNonQuery(sql, smartParams.ToArray());
            }
            catch (Exception e)
            {
                Logger.Info(LogLevel.Diagnostic.ToString() + ": Method:SaveMemorizedFilters SQL EXCEPTION: " + e);
                SystemSounds.Hand.Play();
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }

            return 0;
        }

        /// <summary>
        /// Inserts one access row per DTO, each under its own ReportId and with its own audit
        /// fields, and returns the summed affected-row count. For example, three DTOs each
        /// inserting one row give 3.
        /// </summary>
        public int SaveMemorizedUserPermission(List<MemorizedReportUserAccessDTO> userAccess)
        {
            try
            {
                using var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                List<SmartParam> smartParams = new();
                // Without a transaction, a failure on the third DTO leaves the first two rows
                // written, yet the method returns 0 from the catch path.
                int result = 0;
                // An empty list inserts nothing and returns 0, although a client is still created.
                // A null list throws inside the try block and also yields 0.
                foreach (MemorizedReportUserAccessDTO dto in userAccess)
                {
                    smartParams.Clear();
                    smartParams.Add(new SmartParam("@mem_rpt_id", dto.ReportId));
                    smartParams.Add(new SmartParam("@user_id", dto.UserId));
                    smartParams.Add(new SmartParam("@allwd_run", dto.AllowToRun));
                    smartParams.Add(new SmartParam("@allwd_modify", dto.AllowToModified));
                    smartParams.Add(new SmartParam("@allwd_save", dto.AllowToSave));
                    smartParams.Add(new SmartParam("@created_by", dto.CreatedBy));
                    smartParams.Add(new SmartParam("@modified_by", dto.ModifiedBy));
                    smartParams.Add(new SmartParam("@create_timestamp", dto.CreatedDate));
                    smartParams.Add(new SmartParam("@modify_timestamp", dto.ModifiedDate));
                    string sql = "insert into mem_rpt_user_acc (mem_rpt_id,user_id,allwd_run,allwd_modify,allwd_save,created_by,modified_by,create_timestamp,modify_timestamp) VALUES (@mem_rpt_id,@user_id,@allwd_run,@allwd_modify,@allwd_save,@created_by,@modified_by,@create_timestamp,@modify_timestamp)";

                    result += dbClient.ExecuteNonQuery(sql, smartParams.ToArray());
                }
                return result;
            }
            catch (Exception e)
            {
                Logger.Info(LogLevel.Diagnostic.ToString() + ": Method:SaveMemorizedUserPermission SQL EXCEPTION: " + e);
                SystemSounds.Hand.Play();
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }

            return 0;
        }

        /// <summary>
        /// Lists report types as id and description. A null or empty practiceId returns every row,
        /// including those whose delete_ind is not 'N'.
        /// </summary>
        public ObservableCollection<ReportTypeDTO> GetAllReportType(string practiceId)
        {
            ObservableCollection<ReportTypeDTO> result = new();
            StringBuilder sql = new();
            List<SmartParam> smartParams = new();
            sql.Append("SELECT * from report_type_mstr");
            if (!string.IsNullOrEmpty(practiceId))
            {
                // Both conditions apply only when a practice is given; the practice id is passed
                // as a parameter, not written into the text.
                sql.Append(" WHERE practice_id in (@practice_id) and delete_ind ='N' ");
                smartParams.Add(new SmartParam("@practice_id", practiceId));
            }
            try
            {
                using var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
                using var dt = new SmartDataTable(sql.ToString(), false, dbClient, smartParams.ToArray());
                using var execTable = dt.DataTable;
                if (execTable.Rows.Count > 0)
                {
                    foreach (DataRow dataRow in execTable.Rows)
                    {
                        // Only the id and description are mapped; other columns in the row are
                        // ignored.
                        ReportTypeDTO report = new ReportTypeDTO
                        {
                            ReportTypeId = new Guid(dataRow["report_type_id"].ToString()),
                            Description = Convert.ToString(dataRow["description"]),
                        };
                        result.Add(report);
                    }
                }
            }
            catch (Exception e)
            {
                Logger.Info(LogLevel.Diagnostic.ToString() + ": Method:GetAllReportType SQL EXCEPTION: " + e);
                SystemSounds.Hand.Play();
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }

            return result;
        }

        /// <summary>
        /// Runs the given text as a non-query and reports whether it changed at least one row. The
        /// full statement is written to the SQL log first.
        /// </summary>
        public bool ExecuteScript(StringBuilder sql)
        {
            Logger.Info(LogLevel.VerboseDebug.ToString() + "Entering ExecuteScript: ExecuteScript ");
            try
            {
                // default for int is 0, so a path that skipped the assignment would count as
                // nothing affected.
                int result = default;
                Logger.SQL("Execute Script: " + sql.ToString());
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    result = dbClient.ExecuteNonQuery(sql.ToString());
                }
                Logger.Info(LogLevel.VerboseDebug.ToString() + "Leaving ExecuteScript: ExecuteScript ");
                // Any count of zero or less becomes false, even when the statement ran without
                // error. An exception also yields false, from the catch path.
                return result > 0 ? true : false;
            }
            catch (Exception e)
            {
                Logger.Info(LogLevel.Diagnostic.ToString() + ": Method:ExecuteScript SQL EXCEPTION: " + e);
                SystemSounds.Hand.Play();
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }

            return false;
        }

        /// <summary>
        /// Runs the given text as a query and returns the DataTable filled by SmartDataTable, or
        /// null if it failed.
        /// </summary>
        public DataTable ExecuteSelectStmt(StringBuilder query)
        {
            try
            {
                Logger.SQL("Execute Script: " + query.ToString());
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    // The SmartDataTable and the client are both disposed as the return leaves
                    // their scopes; only the DataTable reference is handed back.
                    using var dt = new SmartDataTable(query.ToString(), false, dbClient);
                    return dt.DataTable;
                }
            }
            catch (Exception e)
            {
                Logger.Info(LogLevel.Diagnostic.ToString() + ": Method:ExecuteSelectStmt SQL EXCEPTION: " + e);
                SystemSounds.Hand.Play();
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }

            // Only the catch path reaches here, so null means the query did not run or could not
            // be read.
            return null;
        }
        #endregion
    }
}
