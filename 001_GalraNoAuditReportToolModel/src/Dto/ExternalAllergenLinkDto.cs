/*
 * Links an allergy id and type under a coding system id to an external code and description; the
 * three ids are decimals.
 */
namespace GalraNo.AuditReportTool.Model.Dto
{
    public class ExternalAllergenLinkDto
    {
        public decimal allergy_id { get; set; }
        public decimal allergy_type_id { get; set; }
        public decimal coding_system_id { get; set; }
        public string externalId { get; set; }
        public string externalDescription { get; set; }
    }
}
