using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("gperms")]
    public class GroupPermission
    {
        public int group_id { get; set; }

        public int seqno { get; set; }

        public string info { get; set; }
    }
}
