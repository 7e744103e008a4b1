using System;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    public class AuditApplicationAccessDetail
    {
        public Guid Id { get; set; }

        public int AttemptNumber { get; set; }

        public string InvalidLoginId { get; set; }

        public string InvalidPassword { get; set; }

        public string InvalidPinId { get; set; }

        public bool WasSuccessful { get; set; }
    }
}
