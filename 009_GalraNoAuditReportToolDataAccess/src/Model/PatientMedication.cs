using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("patient_medication")]
    public class PatientMedication
    {
        [Key]
        public Guid uniq_id { get; set; }

        public decimal? medid { get; set; }

        public Guid? enc_id { get; set; }

        public Guid? location_id { get; set; }

        public Guid? provider_id { get; set; }

        public string start_date { get; set; }

        public string date_stopped { get; set; }

        public string sig_desc { get; set; }

        public string rx_quantity { get; set; }

        public string rx_refills { get; set; }

        public string rx_units { get; set; }

        public string rx_comment { get; set; }
    }
}
