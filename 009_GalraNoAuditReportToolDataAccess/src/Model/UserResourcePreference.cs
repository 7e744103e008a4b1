using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("user_resource_preference")]
    public class UserResourcePreference
    {
        public Guid resource_id { get; set; }
    }
}
