using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("event_account")]
    public class EventAccount
    {
        [Key]
        public Guid event_id { get; set; }

        public string acct_id { get; set; }

        public Guid? encounter_id { get; set; }
    }
}
