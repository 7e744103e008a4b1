/*
 * Contract for option settings and system information. GetEnterpriseOptions returns a materialised
 * List, while GetAllOptions returns a query the caller can still filter. The alias pins
 * SystemPreference to the data access entity.
 */
using GalraNo.AuditReportTool.Model.Common;
using System;
using System.Collections.Generic;
using System.Linq;

using SystemPreference = GalraNo.AuditReportTool.DataAccess.Model.SystemPreference;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IOptionsRepository : IDisposable
    {
        List<Option> GetEnterpriseOptions(string enterpriseId);
        IQueryable<Option> GetAllOptions(string enterpriseId, string practiceId);
        void UpdateSystemInformation(SystemPreference systemPreference);
        
    }
}
