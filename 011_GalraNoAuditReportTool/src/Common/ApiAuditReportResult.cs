/*
 * Holds one audit report result: a report hash string together with the list of audit events.
 */
using GalraNo.AuditReportTool.Model.AuditReport;
using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Common
{
    public class ApiAuditReportResult
    {
        public string ReportHash { get; set; }

        public List<AuditEvent> AuditEvents { get; set; }
    }
}
