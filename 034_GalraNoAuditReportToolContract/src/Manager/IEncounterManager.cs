using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Login;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface IEncounterManager : IDisposable
    {
        Task<List<PatientEncounterSummary>> GetPatientEncounters(Guid personId, string encounterNumber, DateTime encFromDate, DateTime encToDate, ApiUser loggedInUser);
    }
}
