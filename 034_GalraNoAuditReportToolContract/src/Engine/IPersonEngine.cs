using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Requests;

namespace GalraNo.AuditReportTool.Contract.Engine
{
    public interface IPersonEngine : IDisposable
    {
        Task<List<Person>> GetPersonLookup(ApiUser loggedInUser, PersonLookupRequest criteria, bool isEnterpriseChartEnabled, string patientShareType, int scopingLevel, bool addToInclusion);
    }
}
