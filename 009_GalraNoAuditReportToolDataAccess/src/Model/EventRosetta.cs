using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("event_rosetta")]
    public class EventRosetta
    {
        [Key]
        public Guid event_id { get; set; }

        public string agent_name { get; set; }

        public string agent_type { get; set; }
    }
}
