/*
 * Holds one allergy row: a string id, type name and numeric type id, an optional legacy type id,
 * and two decimal codes.
 */
namespace GalraNo.AuditReportTool.Model.Dto
{
    public class AllergyBaseIngredientDto
    {
        public string allergy_id { get; set; }
        public string allergy_type { get; set; }
        public int allergy_type_id { get; set; }
        public int? legacy_type_id { get; set; }
        public decimal hic_seqn { get; set; }
        public decimal dam_concept_id { get; set; }
    }
}
