using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("patient_diagnosis")]
    public class PatientDiagnosis
    {
        [Key]
        public Guid uniq_id { get; set; }

        public string icd9cm_code_id { get; set; }

        public string date_onset_sympt { get; set; }

        public string date_diagnosed { get; set; }

        public string date_resolved { get; set; }

        public Guid? location_id { get; set; }

        public Guid? provider_id { get; set; }

        public Guid? severity_id { get; set; }

        public Guid? status_id { get; set; }

        public string note { get; set; }

        public DateTime modify_timestamp { get; set; }
    }
}
