/*
 * Pairs a report hash string with the audit events returned for that report.
 */
using GalraNo.AuditReportTool.Model.AuditReport;

namespace GalraNo.AuditReportTool.Common
{
    public class AuditReportResult
    {
        public string ReportHash { get; set; }

        public AuditEvent[] AuditEvents { get; set; }
    }
}
