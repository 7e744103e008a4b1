using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("provider_mstr")]
    public class ProviderMasterEntry
    {
        [Key]
        public Guid provider_id { get; set; }

        public string first_name { get; set; }

        public string last_name { get; set; }

        public string middle_name { get; set; }

        public string description { get; set; }

        public string degree { get; set; }

        public string national_provider_id { get; set; }

        public string attending_ind { get; set; }

        public string delete_ind { get; set; }
    }
}
