using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("event_audit_mstr")]
    public class EventAuditMasterEntry
    {
        [Key]
        public Guid event_id { get; set; }

        public int category_id { get; set; }

        public int action_id { get; set; }

        public int? action_type { get; set; }

        public string source_product_description { get; set; }

        public string station_id { get; set; }

        public string event_message { get; set; }

        public DateTime event_timestamp { get; set; }

        public short? event_timestamp_timezone { get; set; }

        public string enterprise_id { get; set; }

        public string practice_id { get; set; }

        public Guid? location_id { get; set; }

        public Guid person_id { get; set; }

        public int created_by { get; set; }

        public string hash_code { get; set; }

        public string hash_version { get; set; }

        public int process_id { get; set; }

        public Guid? site_id { get; set; }
    }
}
