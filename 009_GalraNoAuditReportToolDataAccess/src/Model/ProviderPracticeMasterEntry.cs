using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("provider_practice_mstr")]
    public class ProviderPracticeMasterEntry
    {
        public Guid provider_id { get; set; }

        public string practice_id { get; set; }

        public string enterprise_id { get; set; }

        public string attending_ind { get; set; }

        public string delete_ind { get; set; }
    }
}
