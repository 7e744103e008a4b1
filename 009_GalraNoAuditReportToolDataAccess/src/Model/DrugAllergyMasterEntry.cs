using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
namespace GalraNo.AuditReportTool.DataAccess.Model
{
    /// <summary>
    /// Contains the drug allergy cross reference information.  This data is used to cross reference a drug to an 
    /// allergy so we know that if a patient has a certain type of allergy they should not be prescribed certain drugs.
    /// </summary>
    [Table("dammstr")]
    public class DrugAllergyMasterEntry
    {
        public DrugAllergyMasterEntry()
        {
        }

        /// <summary>
        /// All three decimal columns together form the key, so the same hic_seqn can map to several
        /// allergy codes.
        /// </summary>
        [Key]
        [Column("hic_seqn", Order = 1)]
        [Required]
        /// <summary>
        /// hic_seqn
        /// </summary>
        public decimal hic_seqn { get; set; }
        
        /// <summary>
        /// Second part of the composite key. Order 2 fixes its position in the key.
        /// </summary>
        [Key]
        [Column("dam_agcsp", Order = 2)]
        [Required]
        /// <summary>
        /// dam_agcsp
        /// </summary>
        public decimal dam_agcsp { get; set; }

        [Key]
        [Column("dam_agccs", Order = 3)]
        [Required]
        /// <summary>
        /// dam_agccs
        /// </summary>
        public decimal dam_agccs { get; set; }
    }
}
