using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Text;
using GalraNo.AuditReportTool.Model.MemorizedReport;

namespace GalraNo.AuditReportTool.Contract.MemorizedReport
{
    public interface IMemorizedReportDataAccess
    {
        ObservableCollection<MemorizedReportUserAccessDTO> GetMemorizedReportUserAccessByUserId(int userId);
        ObservableCollection<MemorizedReportUserAccessDTO> GetMemorizedReportUserAccessByReportId(Guid reportId);
        ObservableCollection<ReportFiltersDTO> GetMemorizedReportFilters(List<Guid> reportId);
        ObservableCollection<MemorizedReportDTO> GetMemorizedReport(List<Guid> reportIds, string practiceId);
        string SaveMemorizedReport(MemorizedReportDTO report);
        int SaveMemorizedFilters(ReportFiltersDTO filter);
        int SaveMemorizedUserPermission(List<MemorizedReportUserAccessDTO> userAccess);
        ObservableCollection<ReportTypeDTO> GetAllReportType(string practiceId);
        bool ExecuteScript(StringBuilder sql);
        DataTable ExecuteSelectStmt(StringBuilder query);
    }
}
