/*
 * Holds one allergy master row: a string id, type name and numeric type id, an optional legacy
 * type id, and two description texts.
 */
namespace GalraNo.AuditReportTool.Model.Dto
{
    public class AllergyMasterFileDto
    {
        public string allergy_id { get; set; }
        public string allergy_type { get; set; }
        public string description { get; set; }
        public int allergy_type_id { get; set; }
        public int? legacy_type_id { get; set; }
        public string fdb_allergy_description { get; set; }
    }
}
