/*
 * Pairs the audit events of one report with a string hash returned alongside them.
 */
namespace GalraNo.AuditReportTool.Model.Results
{
    using System.Collections.Generic;

    using GalraNo.AuditReportTool.Model.AuditReport;

    public class AuditReportResult
    {
        public string ReportHash { get; set; }
        public List<AuditEvent> AuditEvents { get; set; }
    }
}
