using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [Table("event_data_trail")]
    public class AuditDataTrailItem
    {
        [Key]
        [Column("unique_id")]
        public Guid UniqueId { get; set; }

        [Column("event_id")]
        public Guid EventId { get; set; }

        [Column("location")]
        public string Location { get; set; }

        [Column("field")]
        public string Field { get; set; }

        [Column("description")]
        public string Description { get; set; }

        [Column("old_value")]
        public string OldValue { get; set; }

        [Column("new_value")]
        public string NewValue { get; set; }
    }
}
