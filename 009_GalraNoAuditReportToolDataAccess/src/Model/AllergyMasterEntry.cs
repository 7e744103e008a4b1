/*
 * Maps one row of the allergy_mstr table, with column sizes capped by StringLength. The key spans
 * three columns, so two entries may share an allergy_id as long as their type or description
 * differs.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    /// <summary>
    /// Contains Allergens, Non drug Sensitivities and reactions and adverse syndromes.
    /// </summary>
    [Table("allergy_mstr")]
    public class AllergyMasterEntry
    {
        public AllergyMasterEntry()
        {
        }

        /// <summary>
        /// allergy_id, allergy_type_id and description each carry [Key]. Their Column Order values
        /// 1 to 3 set the order of the parts of the composite key.
        /// </summary>
        [Key]
        [Column("allergy_id", Order = 1)]
        [StringLength(12)]
        [Required(AllowEmptyStrings = true)]
        /// <summary>
        /// allergy_id
        /// </summary>
        public string allergy_id { get; set; }

        [Key]
        [Column("allergy_type_id", Order = 2)]
        [Required]
        /// <summary>
        /// allergy_type_id
        /// </summary>
        public int allergy_type_id { get; set; }

        [Key]
        [Column("description", Order = 3)]
        [StringLength(100)]
        [Required(AllowEmptyStrings = true)]
        /// <summary>
        /// description
        /// </summary>
        public string description { get; set; }

        [Column("drug_allergy_id")]
        [StringLength(2)]
        /// <summary>
        /// drug_allergy_id
        /// </summary>
        public string drug_allergy_id { get; set; }

        [Column("note")]
        [StringLength(255)]
        /// <summary>
        /// note
        /// </summary>
        public string note { get; set; }

        [Column("snomed_concept_id")]
        [StringLength(9)]
        /// <summary>
        /// snomed_concept_id
        /// </summary>
        public string snomed_concept_id { get; set; }

        /// <summary>
        /// AllowEmptyStrings lets validation accept an empty string here, while a null still fails
        /// the Required check. The value is at most one character long.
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
