using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface IPracticeManager : IDisposable
    {
        Task<List<PracticeDto>> GetPracticesByEnterpriseIds(List<string> enterpriseIds);
        Task<Practice> GetPracticeDetails(string practiceId);
        Task<List<PracticeDto>> GetUserPractices(List<string> enterpriseIds, string practiceNameFilter, int userId);
    }
}
