/*
 * Maps encounter_notes rows, pairing an encounter id with a description of up to 255 characters.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("encounter_notes")]
    public class EncounterNote
    {
        public EncounterNote()
        {
        }

        /// <summary>
        /// enc_id alone is the key, so this mapping allows one note row per encounter.
        /// </summary>
        [Key]
        [Column("enc_id",Order = 1)]
        [Required]
        /// <summary>
        /// enc_id
        /// </summary>
        public Guid enc_id { get; set; }
        
        [Column("description")]
        [StringLength(255)]
        /// <summary>
        /// description
        /// </summary>
        public string description { get; set; }
    }
}
