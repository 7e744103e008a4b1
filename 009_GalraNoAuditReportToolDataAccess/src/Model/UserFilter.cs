using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("user_filter")]
    public class UserFilter
    {
        public string practice_id { get; set; }

        public int user_id { get; set; }
    }
}
