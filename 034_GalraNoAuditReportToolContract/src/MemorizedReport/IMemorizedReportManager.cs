using System;
using System.Collections.ObjectModel;
using GalraNo.AuditReportTool.Model.MemorizedReport;

namespace GalraNo.AuditReportTool.Contract.MemorizedReport
{
    public interface IMemorizedReportManager : IDisposable
    {
        ObservableCollection<MemorizedReportDTO> GetAllReports(string practiceId);
        ObservableCollection<MemorizedReportDTO> GetReportByUserId(int userId, string practiceId);
        MemorizedReportDTO GetReportByReportId(Guid reportId);
        ObservableCollection<ReportTypeDTO> GetAllReportType(string practiceId);
        string SaveMemorizedReport(MemorizedReportDTO report);
        bool DeleteMemoirzedReport(MemorizedReportDTO report);
        bool UpdateMemorizedReport(MemorizedReportDTO report);
        bool UpdateLastRunByMemorizedReport(int userId, Guid reportId);
    }
}
