using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("event_interoperability")]
    public class EventInteroperability
    {
        [Key]
        public Guid event_id { get; set; }

        public Guid? cqm_provider_id { get; set; }

        public string external_system_id { get; set; }

        public string external_enterprise_id { get; set; }

        public string external_practice_id { get; set; }

        public string external_user_id { get; set; }

        public string external_patient_id { get; set; }

        public string message { get; set; }
    }
}
