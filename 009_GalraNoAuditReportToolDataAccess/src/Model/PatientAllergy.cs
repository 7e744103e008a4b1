using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("patient_allergy")]
    public class PatientAllergy
    {
        [Key]
        public Guid uniq_id { get; set; }

        public Guid person_id { get; set; }

        public string practice_id { get; set; }

        public string allergy_id { get; set; }

        public int allergy_type_id { get; set; }

        public string allergy_comment { get; set; }

        public string date_onset { get; set; }

        public string date_resolved { get; set; }

        public string rxn_desc { get; set; }

        public Guid? location_id { get; set; }

        public Guid? provider_id { get; set; }

        public DateTime? modify_timestamp { get; set; }
    }
}
