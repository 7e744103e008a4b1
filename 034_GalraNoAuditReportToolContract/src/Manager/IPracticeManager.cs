using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface IPracticeManager : IDisposable
    {
        Task<List<PracticeDto>> GetUserPractices(List<string> enterpriseIds, string practiceNameFilter, int userId);
    }
}
