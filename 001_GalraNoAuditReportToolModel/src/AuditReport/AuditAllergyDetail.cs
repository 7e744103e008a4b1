using System;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    public class AuditAllergyDetail
    {
        public Guid Id { get; set; }

        public string AllergyId { get; set; }

        public string AllergyType { get; set; }

        public string Comments { get; set; }

        public DateTime? DateOnset { get; set; }

        public DateTime? DateResolved { get; set; }

        public string Reaction { get; set; }

        public string LocationName { get; set; }

        public string ProviderFirstName { get; set; }

        public string ProviderLastName { get; set; }

        public DateTime? Timestamp { get; set; }
    }
}
