using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.Contract.Engine
{
    public interface IPracticeEngine : IDisposable
    {
        Task<List<PracticeDto>> GetPracticesByEnterpriseIds(List<string> enterpriseIds);
        Task<Practice> GetPracticeDetails(string practiceId);
        List<Practice> GetPracticesById(List<string> ids);
        Task<List<PracticeDto>> GetUserPractices(List<string> enterpriseIds, string practiceNameFilter, int userId);
    }
}
