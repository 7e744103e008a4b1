using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("sys_info")]
    public class SystemPreference
    {
        [Key]
        public byte[] row_timestamp { get; set; }

        public string ng_audit_enabled_ind { get; set; }
    }
}
