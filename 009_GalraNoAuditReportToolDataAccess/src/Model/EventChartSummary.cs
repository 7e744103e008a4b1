using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("event_chart_summary")]
    public class EventChartSummary
    {
        [Key]
        public Guid event_id { get; set; }

        public Guid unique_id { get; set; }
    }
}
