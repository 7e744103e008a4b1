using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("event_template")]
    public class EventTemplate
    {
        [Key]
        public Guid event_id { get; set; }

        public int template_id { get; set; }

        public Guid? encounter_id { get; set; }

        public Guid? case_id { get; set; }

        public Guid? group_id { get; set; }

        public Guid? group_encounter_id { get; set; }

        public Guid? extended_popup_id { get; set; }

        public Guid? sequence_id { get; set; }

        public string practice_id { get; set; }
    }
}
