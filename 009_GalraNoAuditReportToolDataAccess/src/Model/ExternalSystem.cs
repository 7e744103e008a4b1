using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("external_system")]
    public class ExternalSystem
    {
        [Key]
        public int external_system_id { get; set; }

        public string external_system_name { get; set; }

        public string external_type { get; set; }
    }
}
