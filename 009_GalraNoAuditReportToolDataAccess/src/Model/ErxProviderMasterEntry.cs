using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("erx_provider_mstr")]
    public class ErxProviderMasterEntry
    {
        public string practice_id { get; set; }

        public Guid provider_id { get; set; }
    }
}
