using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("practice_location_xref")]
    public class PracticeLocationXref
    {
        public string practice_id { get; set; }

        public Guid location_id { get; set; }
    }
}
