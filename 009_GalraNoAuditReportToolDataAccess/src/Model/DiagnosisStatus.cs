using GalraNo.AuditReportTool.Model.Interfaces;
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    /// <summary>
    /// Used to assess problem status in patients's problem list.
    /// </summary>
    [Table("diagnosis_status_mstr")]
    public class DiagnosisStatus: IDeleteIndicator
    {
        public DiagnosisStatus()
        {
        }

        /// <summary>
        /// The Guid key identifies a status row. Implementing IDeleteIndicator exposes delete_ind
        /// for soft-delete filtering.
        /// </summary>
        [Key]
        [Column("status_id",Order = 1)]
        [Required]
        /// <summary>
        /// status_id
        /// </summary>
        public Guid status_id { get; set; }
        
        [Column("description")]
        [StringLength(60)]
        /// <summary>
        /// description
        /// </summary>
        public string description { get; set; }
        
        [Column("note")]
        [StringLength(255)]
        /// <summary>
        /// note
        /// </summary>
        public string note { get; set; }
        
        /// <summary>
        /// Required but may be empty, so "" passes validation and null does not.
        /// </summary>
        [Column("delete_ind")]
        [StringLength(1)]
        [Required(AllowEmptyStrings = true)]
        /// <summary>
        /// delete_ind
        /// </summary>
        public string delete_ind { get; set; }
    }
}
