using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class PatientDiagnosisDto
    {
        public Guid uniq_id { get; set; }

        public string icd9cm_code_id { get; set; }

        public string date_onset_sympt { get; set; }

        public string date_diagnosed { get; set; }

        public string date_resolved { get; set; }

        public string location_name { get; set; }

        public string provider_first_name { get; set; }

        public string provider_last_name { get; set; }

        public string severity_desc { get; set; }

        public string status_desc { get; set; }

        public string note { get; set; }

        public DateTime modify_timestamp { get; set; }
    }
}
