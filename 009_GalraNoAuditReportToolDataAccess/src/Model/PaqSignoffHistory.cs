using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("paq_signoff_history")]
    public class PaqSignoffHistory
    {
        public Guid unique_id { get; set; }

        public string item_type { get; set; }

        public string item_name { get; set; }

        public string signoff_desc { get; set; }

        public Guid? provider_id { get; set; }

        public DateTime? modify_timestamp { get; set; }
    }
}
