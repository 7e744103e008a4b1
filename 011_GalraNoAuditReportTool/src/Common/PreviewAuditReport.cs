using System;

namespace GalraNo.AuditReportTool.Common
{
    /// <summary>
    /// One audit event as written into the print preview XML.
    /// </summary>
    public class PreviewAuditReport
    {
        public Guid EventId { get; set; }
        public string UserName { get; set; }
        public string Category { get; set; }
        public string Action { get; set; }
        public string ActionType { get; set; }
        public string TimeStamp { get; set; }
        public string TimeZoneAbbreviation { get; set; }
        public string PersonName { get; set; }
        public string EnterpriseName { get; set; }
        public string LocationName { get; set; }
        public string PracticeName { get; set; }
        public string StationId { get; set; }
        public string ApplicationId { get; set; }
        public string EventMessage { get; set; }
        public string HashCode { get; set; }
    }
}
