using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("fdb_allergy_type_mstr")]
    public class FdbAllergyTypeMasterEntry
    {
        [Key]
        public int allergy_type_id { get; set; }

        public string description { get; set; }
    }
}
