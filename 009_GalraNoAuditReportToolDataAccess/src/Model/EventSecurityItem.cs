using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("event_security_item")]
    public class EventSecurityItem
    {
        [Key]
        public Guid event_id { get; set; }

        public int? perm_pos { get; set; }

        public string item_type { get; set; }

        public int? group_id { get; set; }

        public string permission_type { get; set; }

        public string allowed_ind { get; set; }
    }
}
