using System;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Login;

namespace GalraNo.AuditReportTool.Contract.Engine
{
    public interface IChartEngine : IDisposable
    {
        BasicPatientInformation CheckPatientRestriction(Guid personId, bool isEnterpriseChartEnabled,
            string patientShareType, string exceptionMessage, ApiUser loggedInUser);
    }
}
