using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("provider_location_xref")]
    public class ProviderLocationXref
    {
        [Key]
        public Guid provider_id { get; set; }

        public Guid location_id { get; set; }
    }
}
