using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("practice_defaults")]
    public class PracticeDefault
    {
        [Key]
        public string practice_id { get; set; }

        public int? def_lab_id { get; set; }

        public int? def_rad_id { get; set; }

        public int? def_registry_id { get; set; }
    }
}
