/*
 * Maps one row of dur_audit: an event record with its own uniq_id key and a separate audit_id. It
 * carries numeric action, source and event type codes, free-text fields, and create and modify
 * stamps. Required value-type columns always hold a value, while the string columns and the two
 * _tz columns may be null.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("dur_audit")]
    public class DurAudit
    {
        public DurAudit()
        {
        }

        /// <summary>
        /// Only uniq_id is the key, so this mapping lets several rows share one audit_id.
        /// </summary>
        [Key]
        [Column("uniq_id",Order = 1)]
        [Required]
        /// <summary>
        /// uniq_id
        /// </summary>
        public Guid uniq_id { get; set; }
        
        [Column("audit_id")]
        [Required]
        /// <summary>
        /// audit_id
        /// </summary>
        public Guid audit_id { get; set; }
        
        /// <summary>
        /// create_timestamp and modify_timestamp are non-nullable DateTime values, so an unset one
        /// holds DateTime.MinValue rather than null.
        /// </summary>
        [Column("create_timestamp")]
        [Required]
        /// <summary>
        /// create_timestamp
        /// </summary>
        public DateTime create_timestamp { get; set; }
        
        [Column("created_by")]
        [Required]
        /// <summary>
        /// created_by
        /// </summary>
        public int created_by { get; set; }
        
        [Column("dur_action")]
        [Required]
        /// <summary>
        /// dur_action
        /// </summary>
        public int dur_action { get; set; }
        
        [Column("dur_source")]
        [Required]
        /// <summary>
        /// dur_source
        /// </summary>
        public int dur_source { get; set; }
        
        [Column("event_type_id")]
        [Required]
        /// <summary>
        /// event_type_id
        /// </summary>
        public int event_type_id { get; set; }
        
        [Column("modified_by")]
        [Required]
        /// <summary>
        /// modified_by
        /// </summary>
        public int modified_by { get; set; }
        
        [Column("modify_timestamp")]
        [Required]
        /// <summary>
        /// modify_timestamp
        /// </summary>
        public DateTime modify_timestamp { get; set; }
        
        /// <summary>
        /// StringLength caps causative_agent at 80 characters. event_data (40), event_text (80) and
        /// override_text (255) are checked the same way.
        /// </summary>
        [Column("causative_agent")]
        [StringLength(80)]
        /// <summary>
        /// causative_agent
        /// </summary>
        public string causative_agent { get; set; }
        
        /// <summary>
        /// The nullable short accepts any value from -32768 to 32767, which is the whole range of
        /// the type, and is null when nothing is stored.
        /// </summary>
        [Column("create_timestamp_tz")]
        /// <summary>
        /// create_timestamp_tz
        /// </summary>
        /// <remarks>
        /// Valid Range:-32768 - 32767.
        /// </remarks>
        public short? create_timestamp_tz { get; set; }
        
        [Column("event_data")]
        [StringLength(40)]
        /// <summary>
        /// event_data
        /// </summary>
        public string event_data { get; set; }
        
        [Column("event_text")]
        [StringLength(80)]
        /// <summary>
        /// event_text
        /// </summary>
        public string event_text { get; set; }
        
        [Column("modify_timestamp_tz")]
        /// <summary>
        /// modify_timestamp_tz
        /// </summary>
        /// <remarks>
        /// Valid Range:-32768 - 32767.
        /// </remarks>
        public short? modify_timestamp_tz { get; set; }
        
        [Column("override_text")]
        [StringLength(255)]
        /// <summary>
        /// override_text
        /// </summary>
        public string override_text { get; set; }
    }
}
