using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("patient_encounter")]
    public class PatientEncounter
    {
        [Key]
        public Guid enc_id { get; set; }

        public string enterprise_id { get; set; }

        public string practice_id { get; set; }

        public Guid person_id { get; set; }

        public decimal enc_nbr { get; set; }

        public DateTime? enc_timestamp { get; set; }

        public short? enc_timestamp_tz { get; set; }

        public string enc_status { get; set; }

        public Guid? location_id { get; set; }

        public Guid? rendering_provider_id { get; set; }

        public Guid? refer_provider_id { get; set; }

        public DateTime? checkin_datetime { get; set; }

        public short? checkin_datetime_tz { get; set; }

        public DateTime? checkout_datetime { get; set; }

        public short? checkout_datetime_tz { get; set; }

        public string print_stmt_ind { get; set; }

        public string sens_encounter_ind { get; set; }

        public string sens_suppress_portal_ind { get; set; }

        public string sens_suppress_outreach_ind { get; set; }
    }
}
