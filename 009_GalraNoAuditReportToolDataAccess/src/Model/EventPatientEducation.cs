using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("event_patient_education")]
    public class EventPatientEducation
    {
        [Key]
        public Guid event_id { get; set; }

        public Guid provider_id { get; set; }
    }
}
