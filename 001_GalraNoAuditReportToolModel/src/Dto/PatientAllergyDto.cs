using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class PatientAllergyDto
    {
        public Guid uniq_id { get; set; }

        public string allergy_id { get; set; }

        public string allergy_type { get; set; }

        public string allergy_comment { get; set; }

        public string date_onset { get; set; }

        public string date_resolved { get; set; }

        public string rxn_desc { get; set; }

        public string location_name { get; set; }

        public string provider_first_name { get; set; }

        public string provider_last_name { get; set; }

        public DateTime? modify_timestamp { get; set; }
    }
}
