using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("practice")]
    public class Practice
    {
        [Key]
        public string practice_id { get; set; }

        public string enterprise_id { get; set; }

        public string practice_name { get; set; }

        public string national_provider_id { get; set; }

        public string address_line_1 { get; set; }

        public string address_line_2 { get; set; }

        public string city { get; set; }

        public string state { get; set; }

        public string zip { get; set; }

        public string phone { get; set; }

        public string fax { get; set; }

        public string delete_ind { get; set; }
    }
}
