/*
 * Describes one row of audit report output, with who acted, what was done, when and where, the
 * event message, a data-trail count and a tamper flag. A derived class adds an event id for the
 * detailed report.
 */
using System;

namespace GalraNo.AuditReportTool.Common
{
    public class ReportModel
    {
        public string User { get; set; }
        public string Category { get; set; }
        public string Action { get; set; }
        public string ActionType { get; set; }
        public DateTime Timestamp { get; set; }
        public string Timezone { get; set; }
        public string Person { get; set; }
        public string Enterprise { get; set; }
        public string Practice { get; set; }
        public string Station { get; set; }
        public string Application { get; set; }
        public string EventMessage { get; set; }
        public int DataTrailCount { get; set; }
        /// <summary>
        /// Nullable, so a row can carry no tamper result at all rather than false.
        /// </summary>
        public bool? IsRecordTampered { get; set; }
        public string AuditDetails { get; set; }
    }

    /// <summary>
    /// Same columns as ReportModel plus the event id as a string.
    /// </summary>
    public class DetailedReportModel : ReportModel
    {
        public string Event_Id { get; set; }
    }
}
