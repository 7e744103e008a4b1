/*
 * Maps each row of audit_queues to a server name and a load number, plus who created and last
 * changed the row and when, with the timestamps held as ints.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("audit_queues")]
    public class AuditQueue
    {
        /// <summary>
        /// The server name alone is the key, so each server has at most one row.
        /// </summary>
        [Key]
        [Column("msmq_server")]
        [StringLength(100)]
        [Required(AllowEmptyStrings = true)]
        public string Server { get; set; }

        [Column("queue_load")]
        [Required]
        public int Load { get; set; }

        [Column("created_by")]
        [Required]
        public int CreatedBy { get; set; }

        [Column("modified_by")]
        [Required]
        public int ModifiedBy { get; set; }

        [Column("create_timestamp")]
        [Required]
        public int CreateTimestamp { get; set; }

        [Column("modify_timestamp")]
        [Required]
        public int ModifyTimestamp { get; set; }
    }
}
