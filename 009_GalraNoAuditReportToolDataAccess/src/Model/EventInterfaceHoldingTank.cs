using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("event_interface_holding_tank")]
    public class EventInterfaceHoldingTank
    {
        [Key]
        public Guid event_id { get; set; }

        public Guid queue_entry_id { get; set; }

        public string match_type { get; set; }

        public string message_type { get; set; }

        public string holding_tank_reason { get; set; }
    }
}
