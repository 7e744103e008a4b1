using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("patient_procedure")]
    public class PatientProcedure
    {
        [Key]
        public Guid uniq_id { get; set; }

        public string service_item_desc { get; set; }

        public string service_date { get; set; }

        public Guid? location_id { get; set; }

        public Guid? provider_id { get; set; }

        public string modifier_id_1 { get; set; }

        public string modifier_id_2 { get; set; }

        public string modifier_id_3 { get; set; }

        public string modifier_id_4 { get; set; }

        public string diagnosis_code_id_1 { get; set; }

        public string diagnosis_code_id_2 { get; set; }

        public string diagnosis_code_id_3 { get; set; }

        public string diagnosis_code_id_4 { get; set; }

        public string diagnosis_code_id_5 { get; set; }

        public string diagnosis_code_id_6 { get; set; }

        public string diagnosis_code_id_7 { get; set; }

        public string diagnosis_code_id_8 { get; set; }

        public string diagnosis_code_id_9 { get; set; }

        public string diagnosis_code_id_10 { get; set; }

        public string diagnosis_code_id_11 { get; set; }

        public string diagnosis_code_id_12 { get; set; }

        public string place_of_service { get; set; }

        public decimal? units { get; set; }

        public decimal? amount { get; set; }

        public string note { get; set; }

        public DateTime? modify_timestamp { get; set; }
    }
}
