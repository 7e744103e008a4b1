using GalraNo.AuditReportTool.Model.Interfaces;
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    /// <summary>
    /// Used to assess problem severity in patients's problem list.
    /// </summary>
    [Table("diagnosis_severity_mstr")]
    public class DiagnosisSeverity: IDeleteIndicator
    {
        public DiagnosisSeverity()
        {
        }

        /// <summary>
        /// The Guid key identifies a severity row. Implementing IDeleteIndicator exposes delete_ind
        /// for soft-delete filtering.
        /// </summary>
        [Key]
        [Column("severity_id",Order = 1)]
        [Required]
        /// <summary>
        /// severity_id
        /// </summary>
        public Guid severity_id { get; set; }
        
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
