using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("patient")]
    public class Patient
    {
        public Guid person_id { get; set; }

        public string practice_id { get; set; }

        public string enterprise_id { get; set; }

        public string med_rec_nbr { get; set; }

        public int? privacy_level { get; set; }
    }
}
