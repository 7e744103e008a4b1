using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("event_application_access")]
    public class EventApplicationAccess
    {
        [Key]
        public Guid event_id { get; set; }

        public int attempt_number { get; set; }

        public string invalid_login_id { get; set; }

        public string invalid_password { get; set; }

        public string invalid_pin_id { get; set; }

        public string successful_ind { get; set; }
    }
}
