using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("user_person_filter")]
    public class UserPersonFilter
    {
        public string practice_id { get; set; }

        public Guid person_id { get; set; }

        public int user_id { get; set; }

        public string enterprise_id { get; set; }

        public string incl_ind { get; set; }

        public string excl_ind { get; set; }
    }
}
