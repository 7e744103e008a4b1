using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("security_groups")]
    public class SecurityGroup
    {
        [Key]
        public int group_id { get; set; }

        public string enterprise_id { get; set; }

        public string practice_id { get; set; }

        public string group_name { get; set; }

        public string description { get; set; }

        public string restrict_market_ind { get; set; }

        public string restrict_location_ind { get; set; }

        public string restrict_practice_ind { get; set; }

        public string restrict_employer_ind { get; set; }

        public string restrict_payer_ind { get; set; }

        public string restrict_diagnosis_ind { get; set; }
    }
}
