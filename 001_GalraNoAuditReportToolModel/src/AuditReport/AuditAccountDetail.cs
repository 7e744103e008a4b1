using System;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    public class AuditAccountDetail
    {
        public Guid Id { get; set; }

        public string AccountId { get; set; }

        public Guid EncounterId { get; set; }
    }
}
