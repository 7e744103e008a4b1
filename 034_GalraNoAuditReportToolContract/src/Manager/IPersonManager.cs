using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Requests;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface IPersonManager : IDisposable
    {
        Task<List<Person>> GetPersonLookup(ApiUser loggedInUser, PersonLookupRequest criteria);
    }
}
