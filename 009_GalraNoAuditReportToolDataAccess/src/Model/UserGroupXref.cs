using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("user_group_xref")]
    public class UserGroupXref
    {
        public int user_id { get; set; }

        public int group_id { get; set; }
    }
}
