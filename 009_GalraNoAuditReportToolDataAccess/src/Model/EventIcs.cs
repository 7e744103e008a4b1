using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("event_ics")]
    public class EventIcs
    {
        [Key]
        public Guid event_id { get; set; }

        public Guid document_id { get; set; }

        public Guid page_id { get; set; }
    }
}
