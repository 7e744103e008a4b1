using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("practice_preferences")]
    public class PracticePreference
    {
        [Key]
        public string practice_id { get; set; }
    }
}
