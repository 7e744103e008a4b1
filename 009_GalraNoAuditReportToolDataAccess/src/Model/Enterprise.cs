/*
 * Maps each enterprise row to its id, its name and a one-character delete indicator.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("enterprise")]
    public class Enterprise
    {
        public Enterprise()
        {
        }

        /// <summary>
        /// The key is a string of at most five characters. AllowEmptyStrings lets validation pass
        /// an empty id or name, while null fails the Required check.
        /// </summary>
        [Key]
        [Column("enterprise_id",Order = 1)]
        [StringLength(5)]
        [Required(AllowEmptyStrings = true)]
        /// <summary>
        /// enterprise_id
        /// </summary>
        public string enterprise_id { get; set; }
        
        [Column("enterprise_name")]
        [StringLength(40)]
        [Required(AllowEmptyStrings = true)]
        /// <summary>
        /// enterprise_name
        /// </summary>
        public string enterprise_name { get; set; }
        
        [Column("delete_ind")]
        [StringLength(1)]
        [Required(AllowEmptyStrings = true)]
        /// <summary>
        /// delete_ind
        /// </summary>
        public string delete_ind { get; set; }
    }


}
